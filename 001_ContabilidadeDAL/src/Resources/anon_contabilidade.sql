-- Irreversible anonymization of the personal data of the Contabilidade database; AnonimizadorBDs puts the procedure name in place of the format item.
IF OBJECT_ID('{0}', 'P') IS NOT NULL
    DROP PROCEDURE {0}
GO
CREATE PROCEDURE {0}
AS
BEGIN
    SET NOCOUNT ON

    -- Suppliers, also the deleted ones
    UPDATE dbo.F_Fornecedor SET
        Nome = dbo.fn_RGPD_Anonimiza(Nome, 'Fornecedor ', PK_Fornecedor),
        NIF = dbo.fn_RGPD_Anonimiza(NIF, '', PK_Fornecedor),
        Morada = dbo.fn_RGPD_Anonimiza(Morada, 'Morada ', PK_Fornecedor),
        NIB = dbo.fn_RGPD_Anonimiza(NIB, '', PK_Fornecedor),
        Telefone = dbo.fn_RGPD_Anonimiza(Telefone, '', PK_Fornecedor),
        Telemovel = dbo.fn_RGPD_Anonimiza(Telemovel, '', PK_Fornecedor),
        Fax = dbo.fn_RGPD_Anonimiza(Fax, '', PK_Fornecedor),
        Email = dbo.fn_RGPD_Anonimiza(Email, 'Email ', PK_Fornecedor),
        NISS = dbo.fn_RGPD_Anonimiza(NISS, '', PK_Fornecedor),
        IBAN = dbo.fn_RGPD_Anonimiza(IBAN, '', PK_Fornecedor)

    UPDATE dbo.F_FornecedorApagado SET
        Nome = dbo.fn_RGPD_Anonimiza(Nome, 'Fornecedor ', PK_FornecedorApagado),
        NIF = dbo.fn_RGPD_Anonimiza(NIF, '', PK_FornecedorApagado),
        Morada = dbo.fn_RGPD_Anonimiza(Morada, 'Morada ', PK_FornecedorApagado),
        NIB = dbo.fn_RGPD_Anonimiza(NIB, '', PK_FornecedorApagado),
        Telefone = dbo.fn_RGPD_Anonimiza(Telefone, '', PK_FornecedorApagado),
        Telemovel = dbo.fn_RGPD_Anonimiza(Telemovel, '', PK_FornecedorApagado),
        Fax = dbo.fn_RGPD_Anonimiza(Fax, '', PK_FornecedorApagado),
        Email = dbo.fn_RGPD_Anonimiza(Email, 'Email ', PK_FornecedorApagado)

    -- Clients, requesters and the entities named on receipts, charges, revenue and guides
    UPDATE dbo.M_Clientes SET
        Nome = dbo.fn_RGPD_Anonimiza(Nome, 'Cliente ', PK_Clientes),
        NIF = dbo.fn_RGPD_Anonimiza(NIF, '', PK_Clientes)

    UPDATE dbo.D_Requisitante SET
        NomeRequisitante = dbo.fn_RGPD_Anonimiza(NomeRequisitante, 'Requisitante ', PK_Requisitante)

    UPDATE dbo.M_Recibo SET
        NomeEntidade = dbo.fn_RGPD_Anonimiza(NomeEntidade, 'Entidade ', PK_Recibo),
        NIFEntidade = dbo.fn_RGPD_Anonimiza(NIFEntidade, '', PK_Recibo)

    UPDATE dbo.M_Encargo SET
        NomeEntidadeExtraOrcamental = dbo.fn_RGPD_Anonimiza(NomeEntidadeExtraOrcamental, 'Entidade ', PK_Encargo),
        NIFEntidadeExtraOrcamental = dbo.fn_RGPD_Anonimiza(NIFEntidadeExtraOrcamental, '', PK_Encargo),
        MoradaEntidadeExtraOrcamental = dbo.fn_RGPD_Anonimiza(MoradaEntidadeExtraOrcamental, 'Morada ', PK_Encargo)

    UPDATE dbo.M_EncargoIRSTipoB SET
        NIF = dbo.fn_RGPD_Anonimiza(NIF, '', PK_EncargoIRSTipoB)

    UPDATE dbo.M_ReceitasNaoCobradas SET
        NomeCliente = dbo.fn_RGPD_Anonimiza(NomeCliente, 'Cliente ', PK_ReceitaNaoCobrada),
        NIFCliente = dbo.fn_RGPD_Anonimiza(NIFCliente, '', PK_ReceitaNaoCobrada)

    UPDATE dbo.G_GuiaRepSaldos SET
        NomeEntidade = dbo.fn_RGPD_Anonimiza(NomeEntidade, 'Entidade ', PK_GuiaRepSaldos),
        NIFEntidade = dbo.fn_RGPD_Anonimiza(NIFEntidade, '', PK_GuiaRepSaldos),
        MoradaEntidade = dbo.fn_RGPD_Anonimiza(MoradaEntidade, 'Morada ', PK_GuiaRepSaldos)

    -- Staff, school officers, account managers, members at minutes and the MISI contact
    UPDATE dbo.D_POCECargaHorariaPessoalValores SET
        NomePessoal = dbo.fn_RGPD_Anonimiza(NomePessoal, 'Funcionario ', PK_CargaHorariaPessoalValores),
        NIF = dbo.fn_RGPD_Anonimiza(NIF, '', PK_CargaHorariaPessoalValores)

    UPDATE dbo.D_Escola SET
        NomeOrgaoGestao = dbo.fn_RGPD_Anonimiza(NomeOrgaoGestao, 'Diretor ', PK_Escola),
        NomeServicosAdm = dbo.fn_RGPD_Anonimiza(NomeServicosAdm, 'Chefe ', PK_Escola),
        Tesoureiro = dbo.fn_RGPD_Anonimiza(Tesoureiro, 'Tesoureiro ', PK_Escola)

    UPDATE dbo.M_ContaGerenciaResponsaveis SET
        Nome = dbo.fn_RGPD_Anonimiza(Nome, 'Responsavel ', PK_ContaGerenciaResponsavel),
        Morada = dbo.fn_RGPD_Anonimiza(Morada, 'Morada ', PK_ContaGerenciaResponsavel),
        Contato = dbo.fn_RGPD_Anonimiza(Contato, '', PK_ContaGerenciaResponsavel),
        Fax = dbo.fn_RGPD_Anonimiza(Fax, '', PK_ContaGerenciaResponsavel),
        Email = dbo.fn_RGPD_Anonimiza(Email, 'Email ', PK_ContaGerenciaResponsavel)

    UPDATE dbo.M_AtasOutrosElementos SET
        Nome = dbo.fn_RGPD_Anonimiza(Nome, 'Elemento ', PK_AtasOutrosElementos),
        EMail = dbo.fn_RGPD_Anonimiza(EMail, 'Email ', PK_AtasOutrosElementos)

    UPDATE dbo.D_ExportacaoMISI SET
        NomeResponsavel = dbo.fn_RGPD_Anonimiza(NomeResponsavel, 'Responsavel ', PK_ExportacaoMISI),
        EmailResponsavel = dbo.fn_RGPD_Anonimiza(EmailResponsavel, 'Email ', PK_ExportacaoMISI),
        TelefoneResponsavel = dbo.fn_RGPD_Anonimiza(TelefoneResponsavel, '', PK_ExportacaoMISI),
        FaxResponsavel = dbo.fn_RGPD_Anonimiza(FaxResponsavel, '', PK_ExportacaoMISI)

    -- E-mails sent: recipient, text, sender user and address
    UPDATE dbo.D_EmailEnviado SET
        EmailPara = dbo.fn_RGPD_Anonimiza(EmailPara, 'Email ', PK_EmailEnviado),
        NomeDestinatario = dbo.fn_RGPD_Anonimiza(NomeDestinatario, 'Destinatario ', PK_EmailEnviado),
        TextoEmail = dbo.fn_RGPD_Anonimiza(TextoEmail, 'Texto ', PK_EmailEnviado),
        NomeUtilizadorQueEnviou = dbo.fn_RGPD_Anonimiza(NomeUtilizadorQueEnviou, 'Utilizador ', PK_EmailEnviado),
        EnderecoIP = dbo.fn_RGPD_Anonimiza(EnderecoIP, '', PK_EmailEnviado)
END
