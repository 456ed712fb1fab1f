' Corrects the folio and economic classification of commitments created by budget closing, then
' rebuilds their accounting entries, in one version for the main encargo model and one for the ASE
' model. Each correction loads the record and returns silently for an unsaved record, a year
' before 2020 or a commitment not created by closing. It applies the new values to both the stored
' record and a service copy, regenerates the opening-commitment entries from that copy, and checks
' that the accounts are valid and the entries balance. Only then does it save the record, cancel
' the earlier entries and save the new ones.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports InovarDal
Imports InovarDal.DALSASE
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports InovarServices.DALDTOsSASE
Imports SubSonic

Namespace DAL
    Partial Public Class EncargosService


        ''' <summary>
        ''' Creates a supplier account from the first non-annulled entry whose account starts with
        ''' "2". Example: "22.1.123456789#x" is cut at "#" to "22.1.123456789", the dots are removed
        ''' to give "221123456789", and the last nine characters, "123456789", are checked as the
        ''' NIF.
        ''' </summary>
        Private Sub GravaContaFornecedor(IdEscola As Integer, AnoEconomico As Integer, LstLancamPOC As List(Of DTOLancamentoContaPOC), NomeFornecedor As String, UtilizadorLOG As String)

                ' Years before 2018 are skipped without error.
                If (AnoEconomico < 2018) Then Return

                Dim lstlancamentos = Global.ContabilidadeDAL.DAL.ContasService.GetLancamentosSemAnulacoes(LstLancamPOC)
                ' Ends quietly when no entries remain after filtering.
                If lstlancamentos.Count = 0 Then Return

                Dim lancPoc = lstlancamentos.Find(Function(x) x._ContaPOC.StartsWith("2"))

                If lancPoc Is Nothing Then Return

                Dim s = lancPoc._ContaPOC.Split("#"c)
                Dim contaMovimento = s(0).Replace(".", "")
                ' Right returns the whole string when it has fewer than nine characters, so short
                ' accounts reach the NIF check unchanged.
                Dim nif As String = Right(contaMovimento, 9)

                ' An invalid NIF throws with the supplier name, and no account is created.
                If Not UtilService.ValidaNIF(nif, False) Then
                    Throw New Exception("O NIF {0} do fornecedor {1} não é válido ".FormatWith(nif, NomeFornecedor))
                End If


                Dim contasService = New ContasSNCService
                contasService.CriarContaFornecedor(AnoEconomico, IdEscola, contaMovimento, NomeFornecedor, UtilizadorLOG)

        End Sub

        Public Sub CorrigeFolioCompromissosEncerrados(IdEncargo As Integer, FkFolio As Integer, FkClEconomica As Integer, DataLancamento As Date, UtilizadorLOG As String)

            ' For an Integer, Nothing is 0, so an id of zero returns at once.
            If IdEncargo = Nothing Then Return

            Dim encargo = New M_Encargo(IdEncargo)

            If encargo.IsNew() Then Return

            If encargo.AnoEconomico < 2020 Then Return

            'Verifica se compromisso foi criado pelo encerramento
            Dim encService = New EncerramentoOrcamentalService()
            ' Commitments not created by closing are left untouched.
            If encService.VerificaSeCompromissoCriadoPeloEncerramento(IdEncargo, False) = False Then
                Return
            End If

            Dim validacoesBaseService = New ValidacaoService()

            ' The service copy is what ProcessaLancamentosAberturaCompromisso reads, so it must
            ' receive the same folio and classification as the stored record.
            Dim encargoServiceSNC = GetEncargo(IdEncargo)

            'Set no folio e no Cl económica
            encargo.FK_Folio = FkFolio
            encargo.FK_ClassificacaoEconomica = FkClEconomica

            encargoServiceSNC.FK_Folio = FkFolio
            encargoServiceSNC.FK_ClassificacaoEconomica = FkClEconomica

            Dim contasService = New ContasService()
            Dim comprSrv As New ContasEncerramentoOrcamentalService2020
            'Faz lançamentos do Compromisso

            Dim lancarRDF = encargoServiceSNC.Numero_RDF > 0
            Dim contaFornecedorTexto As String = "RDF Nº " & encargoServiceSNC.Numero_RDF & " - " & encargoServiceSNC.Nome_Fornecedor
            ' The main model goes in the first encargo argument, with Nothing for the ASE slot and
            ' False as the flag.
            Dim lstLancamentos = comprSrv.ProcessaLancamentosAberturaCompromisso(encargo.FK_Escola, encargoServiceSNC, Nothing, encargoServiceSNC.PK_Encargo, DataLancamento, False, lancarRDF, contaFornecedorTexto, "")


            ' Each distinct account is checked once; any error code aborts before anything is
            ' saved.
            Dim lstCodigosErro = validacoesBaseService.CheckContasPocValidas(encargo.AnoEconomico, lstLancamentos.Select(Function(x) x._ContaPOC).Distinct.ToList)

            If lstCodigosErro.Count > 0 Then
                Throw New Exception("Não foi possivel corrigir fólio. Contas inválidas: " & vbCrLf & String.Join(vbCrLf, lstCodigosErro))
            End If

            Dim totalDebito = lstLancamentos.Sum(Function(x) CDec(x._ValorDebito))
            Dim totalCredito = lstLancamentos.Sum(Function(x) CDec(x._ValorCredito))

            ' An unbalanced set of entries throws and shows both totals, again before any save.
            If totalDebito <> totalCredito Then
                Throw New Exception("O Total débito (" & totalDebito & ") é diferente to total de crédito (" & totalCredito & ")")
            End If

            ' The record is saved only after both checks pass.
            encargo.Save(UtilizadorLOG)

            ' Earlier entries of these eight origins are cancelled before the regenerated set is
            ' saved, so the two sets do not both stay active.
            contasService.CancelLancamentoPOC_Encargos(IdEncargo, DataLancamento, {OrigemLancamento.RDF.NomeReduzido, OrigemLancamento.RDFTRANSFARM.NomeReduzido, OrigemLancamento.RDFLIBERTMONT.NomeReduzido, OrigemLancamento.RDFAUT.NomeReduzido, OrigemLancamento.RDFRELNEC.NomeReduzido, OrigemLancamento.ANALITICA.NomeReduzido, OrigemLancamento.COMPROMENCERRAMENTOREQ.NomeReduzido, OrigemLancamento.COMPROMENCERRAMENTO.NomeReduzido}.ToList, UtilizadorLOG, False)

            Dim lstExtras = New SNCCompromissoService().CreateLancamentoPocExtra(DataLancamento.Year, IdEncargo, lstLancamentos, False)

            ' The new entries are saved together with the extra entries built from them.
            contasService.SaveLancamentoPOC(1, encargo.AnoEconomico, lstLancamentos, True, UtilizadorLOG, lstExtras)

        End Sub

        ''' <summary>
        ''' ASE version: it also sets FF, Atividade, ClEconomica and the sector, and it loads the
        ''' service copy by school and id.
        ''' </summary>
        Public Sub CorrigeFolioCompomissoEncerradosASE(IdEncargo As Integer, FkFolio As Integer, FkClEconomica As Integer, FF As String, Atividade As String, ClEconomica As String, DataLancamento As Date, FkSetor As Integer, UtilizadorLOG As String)
            If IdEncargo = Nothing Then Return

            Dim encargo = New Encargo(IdEncargo)

            If encargo.IsNew() Then Return

            If encargo.AnoEconomico < 2020 Then Return

            'Verifica se compromisso foi criado pelo encerramento
            If New EncerramentoOrcamentalService().VerificaSeCompromissoCriadoPeloEncerramento(IdEncargo, True) = False Then
                Return
            End If

            Dim bd = New ContasService
            Dim c = New ContasEncerramentoOrcamentalService2020
            Dim s = New ValidacaoService
            Dim encsrv = New InovarServices.SASE.EncargosService()
            Dim enc = encsrv.GetEncargo(encargo.Fk_Escola, IdEncargo)

            'Set no folio e no Cl económica
            encargo.Fk_Folio = FkFolio
            encargo.Ff = FF
            encargo.Atividade = Atividade
            encargo.ClEconomica = ClEconomica
            encargo.Fk_ClEconomica = FkClEconomica
            encargo.Fk_Setor = FkSetor


            enc.FKFolio = FkFolio
            enc.FF = FF
            enc.Atividade = Atividade
            enc.ClEconomica = ClEconomica
            enc.FKClEconomica = FkClEconomica
            enc.FK_Setor = FkSetor

            Dim lancarRDF = enc.Numero_RDF > 0
            Dim contaFornecedorTexto As String = "RDF Nº " & enc.Numero_RDF & " - " & enc.Nome_Fornecedor
            ' Here the ASE copy goes in the second encargo argument and the flag is True.
            Dim lstLancamentos = c.ProcessaLancamentosAberturaCompromisso(encargo.Fk_Escola, Nothing, enc, enc.PK_Encargo, DataLancamento, True, lancarRDF, contaFornecedorTexto, "")


            Dim lstCodigosErro = s.CheckContasPocValidas(encargo.AnoEconomico, lstLancamentos.Select(Function(x) x._ContaPOC).Distinct.ToList)

            If lstCodigosErro.Count > 0 Then
                Throw New Exception("Não foi possivel corrigir fólio. Contas inválidas: " & vbCrLf & String.Join(vbCrLf, lstCodigosErro))
            End If

            Dim totalDebito = lstLancamentos.Sum(Function(x) CDec(x._ValorDebito))
            Dim totalCredito = lstLancamentos.Sum(Function(x) CDec(x._ValorCredito))

            If totalDebito <> totalCredito Then
                ' Unlike the main version, this message does not include the totals.
                Throw New Exception("O Total débito é diferente to total de crédito")
            End If


            encargo.Save(UtilizadorLOG)

            'Para definir o Folio
            Dim encargoMilaLia As New M_Encargo(M_Encargo.Columns.FK_EncargoSASE, encargo.Pk_Encargo)


            ' A linked main-model encargo, if one exists, gets the same folio and classification.
            If Not encargoMilaLia.IsNew Then
                encargoMilaLia.FK_Folio = FkFolio
                encargoMilaLia.FK_ClassificacaoEconomica = FkClEconomica
                encargoMilaLia.Save(UtilizadorLOG)
            End If


            ' Extras are built before the cancellation here, while the main version builds them
            ' after it.
            Dim lstExtras = New SNCCompromissoService().CreateLancamentoPocExtra_ASE(DataLancamento.Year, IdEncargo, lstLancamentos)

            bd.CancelLancamentoPOC_EncargosSASE(IdEncargo, DataLancamento, {OrigemLancamento.RDF.NomeReduzido, OrigemLancamento.RDFTRANSFARM.NomeReduzido, OrigemLancamento.RDFLIBERTMONT.NomeReduzido, OrigemLancamento.RDFAUT.NomeReduzido, OrigemLancamento.RDFRELNEC.NomeReduzido, OrigemLancamento.ANALITICA.NomeReduzido, OrigemLancamento.COMPROMENCERRAMENTOREQ.NomeReduzido, OrigemLancamento.COMPROMENCERRAMENTO.NomeReduzido}.ToList, UtilizadorLOG)

            ' Most numeric arguments are zero; the school, year, supplier text and encargo id
            ' identify the entries.
            bd.SaveLancamentoContasPOC(0, 0, 0, 0, 0, 0, 0, encargo.Fk_Escola, encargo.AnoEconomico, lstLancamentos, contaFornecedorTexto, UtilizadorLOG, 0, 0, 0, 0, 0, IdEncargo, 0, 0, 0, 0, 0, 0, 0, 0, lstExtras)

        End Sub

    End Class
End Namespace
