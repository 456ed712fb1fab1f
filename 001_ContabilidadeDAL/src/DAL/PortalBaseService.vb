' Builds a school's monthly procurement execution reports from paid charges, turning each charge
' into one relatorioexecucao2018Type record wrapped in a DTOPortalBASE. The charges come from the
' accounting database and, when the school has the ASE flag, also from the ASE database. The
' private GetDataTable fetches one row per charge product, the four-argument GetDados folds those
' rows into one record per charge, and the six-argument GetDados merges both sources sorted by
' NumRDF. Callers then export the records to a DataTable, serialise them to XML checked by a
' remote validation endpoint, or post them over HTTP with RestSharp. Enviar saves each record
' through SavePortalBase and writes one log row through SaveLog, and GetPortalBase lays saved
' procedure ids over freshly computed records.
Imports ContabilidadeDAL.DALContab
Imports MilaLia.Core.Extensions.Collections
Imports MilaLia.Core.Extensions.Dates
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core
Imports System.Xml.Serialization
Imports System.IO
Imports Inovar.PortalBaseModels
Imports ContabilidadeDAL.ServiceReferencePortalBASE
Imports RestSharp
Imports DALSASE = InovarDal.DALSASE

Namespace DAL
Public Class PortalBaseService
    ''' <summary>
    ''' Key placed inside every JSON payload (RelatorioExec, MotivoAlteracao) and on each XML
    ''' `create` request, so every call to the remote endpoints carries the same value.
    ''' </summary>
    Public Const APIkey As String = "YOUR-PORTALBASE-API-KEY"

    Public Sub New()
    End Sub

    '--> CRIACAO CÓDIGO
    Public Function GetNomeTipoLOG(ByVal Mes As Integer) As String
        ' The month is appended without padding, so Mes 3 gives "EX_PORTALBASE3" and Mes 11 gives
        ' "EX_PORTALBASE11".
        Return "EX_PORTALBASE" & Mes
    End Function

    ''' <summary>
    ''' Maps an ASE need-relation id to the local relation type id, read from the local relations
    ''' that carry an ASE link. The ASE branch of GetDataTable uses the keys to restrict its query,
    ''' and GetDados uses the values to recover each ASE row's type, because the ASE query returns a
    ''' constant 0 for the type column.
    ''' </summary>
    Private Function GetDicIdRelASE_TipoRelacao() As Dictionary(Of Integer, Integer)
        Dim Dic As New Dictionary(Of Integer, Integer)
        'selecionar os tipos de relação
        Dim StrSql As String = DB.Select(M_RelacaoNecessidades.Columns.FK_RelacaoNecessidadeSASE, M_RelacaoNecessidades.Columns.FK_TipoRelacaoNecessidades).From(M_RelacaoNecessidades.Schema).BuildSqlStatement
        ' Keeps only rows with a positive ASE link and a positive type. ISNULL(...,0) makes a
        ' missing link count as 0, so it is excluded as well.
        StrSql &= "WHERE ISNULL(" & M_RelacaoNecessidades.Columns.FK_RelacaoNecessidadeSASE & ",0)>0 AND " & M_RelacaoNecessidades.Columns.FK_TipoRelacaoNecessidades & ">0"
        Dim DT As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.EmptyParam)
        ' With no linked relations the caller receives an empty dictionary and therefore an empty
        ' key list for its IN clause.
        If DT.Rows.Count = 0 Then
            Return Dic
        End If
        For Each row As DataRow In DT.Rows
            Dim IdSASE As Integer = row.Try(M_RelacaoNecessidades.Columns.FK_RelacaoNecessidadeSASE, 0)
            Dim IdTipoRel As Integer = row.Try(M_RelacaoNecessidades.Columns.FK_TipoRelacaoNecessidades, 0)
            ' On a duplicate ASE id the first row wins. If two local relations point at ASE id 40
            ' with types 1 and 3, whichever row the query returns first decides the type, since
            ' the query sets no order.
            If Not Dic.ContainsKey(IdSASE) Then
                Dic.Add(IdSASE, IdTipoRel)
            End If
        Next
        Return Dic
    End Function

    ''' <summary>
    ''' Both branches produce the same column names and aliases (PkRN, NomeProduto, ClEconomica,
    ''' FK_Aluno, FK_Pessoal, CodigoCPV), so GetDados can read either result with the same code.
    ''' Each row is one product of one charge, so a charge with three products appears three times.
    ''' </summary>
    Private Function GetDataTable(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal Mes As Integer, ByVal RegistoDoASE As Boolean) As DataTable
        Dim DT As New DataTable
        If Not RegistoDoASE Then
            'Pedidos de cabimentação
            Dim StrSql As String = "SELECT " & M_Encargo.PK_EncargoColumn.QualifiedName & "," & M_Encargo.NumeroRDFColumn.QualifiedName
            StrSql &= "," & M_RelacaoNecessidades.DataAutorizacaoColumn.QualifiedName
            ' The relation key is aliased PkRN so that GetDados reads the same name in both
            ' branches.
            StrSql &= "," & M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn.QualifiedName & " AS PkRN"
            StrSql &= "," & M_RelacaoNecessidades.FK_TipoRelacaoNecessidadesColumn.QualifiedName
            StrSql &= "," & M_Encargo.FK_AlunoColumn.QualifiedName
            StrSql &= "," & M_Encargo.FK_FornecedorColumn.QualifiedName
            StrSql &= "," & M_Encargo.FK_PessoalColumn.QualifiedName
            StrSql &= "," & M_Encargo.DataPagamentoColumn.QualifiedName
            StrSql &= "," & M_Encargo.ValorTotalComIvaColumn.QualifiedName
            StrSql &= "," & P_Produto.CodigoCPVColumn.QualifiedName
            StrSql &= "," & P_Produto.NomeColumn.QualifiedName & " AS NomeProduto"
            StrSql &= "," & D_ClassificacaoEconomica.ClassificacaoColumn.QualifiedName & " AS ClEconomica"
            StrSql &= "," & M_EncargoProduto.PrecoSemIvaColumn.QualifiedName
            StrSql &= " FROM " & Tables.M_Encargo
            StrSql &= " INNER JOIN " & Tables.M_EncargoProduto & " ON " & M_EncargoProduto.FK_EncargoColumn.QualifiedName & "=" & M_Encargo.PK_EncargoColumn.QualifiedName
            StrSql &= " INNER JOIN " & Tables.M_EncargoProdutoRelNecessidadesValor & " ON " & M_EncargoProdutoRelNecessidadesValor.FK_EncargoProdutoColumn.QualifiedName & "=" & M_EncargoProduto.PK_EncargoProdutoColumn.QualifiedName
            StrSql &= " INNER JOIN " & Tables.M_RelacaoNecessidadesValores & " ON " & M_RelacaoNecessidadesValores.PK_RelacaoNecessidadesValorColumn.QualifiedName & "=" & M_EncargoProdutoRelNecessidadesValor.FK_RelacaoNecessidadesValorColumn.QualifiedName
            StrSql &= " INNER JOIN " & Tables.M_RelacaoNecessidades & " ON " & M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn.QualifiedName & "=" & M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn.QualifiedName
            StrSql &= " INNER JOIN " & Tables.P_Produto & " ON " & P_Produto.PK_ProdutoColumn.QualifiedName & "=" & M_EncargoProduto.FK_ProdutoColumn.QualifiedName
            StrSql &= " INNER JOIN " & Tables.D_ClassificacaoEconomica & " ON " & D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn.QualifiedName & "=" & M_Encargo.FK_ClassificacaoEconomicaColumn.QualifiedName
            ' Charges must belong to the given year and school and have a payment date in month
            ' Mes. Unpaid charges (null DataPagamento) never appear. The month is matched without
            ' checking the payment date's year, so only the charge's AnoEconomico bounds the year.
            StrSql &= " WHERE " & M_Encargo.AnoEconomicoColumn.QualifiedName & "=@AnoEconomico AND " & M_Encargo.FK_EscolaColumn.QualifiedName & "=@IdEscola AND " & M_Encargo.DataPagamentoColumn.QualifiedName & " is not null AND MONTH(" & M_Encargo.DataPagamentoColumn.QualifiedName & ")=@Mes"
            ' Only relation types 1 and 2 pass this filter. GetDados tests the same two values
            ' when it fills descricao and idtipoprocedimento, so local rows always get "1" there.
            StrSql &= " AND " & M_RelacaoNecessidades.FK_TipoRelacaoNecessidadesColumn.QualifiedName & " IN(1,2) "
            DT = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("IdEscola", IdEscola), SQL.Parameter("Mes", Mes))
        Else
            '1- Obter a lista de relações que interessam
            Dim DicRelacoes As Dictionary(Of Integer, Integer) = GetDicIdRelASE_TipoRelacao()
            ' The keys become the IN list below, which limits ASE charges to relations that have a
            ' local counterpart.
            Dim LstIDsRel As List(Of Integer) = DicRelacoes.Keys.ToList
            Dim StrSql As String = "SELECT " & DALSASE.Encargo.Pk_EncargoColumn.QualifiedName & "," & DALSASE.Encargo.NumeroRDFColumn.QualifiedName
            StrSql &= "," & DALSASE.RelacaoNecessidade.DataAutorizacaoColumn.QualifiedName
            StrSql &= "," & DALSASE.RelacaoNecessidade.Pk_RelacaoNecessidadeColumn.QualifiedName & " AS PkRN"
            ' The ASE tables have no type, student, staff or CPV columns, so constants fill those
            ' places. Type 0 is replaced later from DicRelacoes. Student and staff 0 leave the
            ' supplier id as the only candidate in the Max in GetDados. The empty CPV produces CPV
            ' entries with a blank code, which GetDataTableExcel drops.
            StrSql &= ",0 AS FK_TipoRelacaoNecessidades"
            StrSql &= "," & "0" & " AS FK_Aluno"
            StrSql &= "," & DALSASE.Encargo.Fk_FornecedorColumn.QualifiedName
            StrSql &= "," & "0" & " AS FK_Pessoal"
            StrSql &= "," & DALSASE.Encargo.DataPagamentoColumn.QualifiedName
            StrSql &= "," & DALSASE.Encargo.ValorTotalComIvaColumn.QualifiedName
            StrSql &= "," & "''" & " AS CodigoCPV"
            StrSql &= "," & DALSASE.Produto.NomeProdutoColumn.QualifiedName & " AS NomeProduto"
            StrSql &= "," & DALSASE.Encargo.ClEconomicaColumn.QualifiedName & " AS ClEconomica"
            StrSql &= "," & DALSASE.EncargoProduto.PrecoSemIvaColumn.QualifiedName
            StrSql &= " FROM " & DALSASE.Tables.Encargo
            StrSql &= " INNER JOIN " & DALSASE.Tables.EncargoProduto & " ON " & DALSASE.EncargoProduto.Fk_EncargoColumn.QualifiedName & "=" & DALSASE.Encargo.Pk_EncargoColumn.QualifiedName
            StrSql &= " INNER JOIN " & DALSASE.Tables.EncargoProdutoRelNecessidadesProduto & " ON " & DALSASE.EncargoProdutoRelNecessidadesProduto.Fk_EncargoProdutoColumn.QualifiedName & "=" & DALSASE.EncargoProduto.Pk_EncargoProdutoColumn.QualifiedName
            StrSql &= " INNER JOIN " & DALSASE.Tables.RelacaoNecessidadesProduto & " ON " & DALSASE.RelacaoNecessidadesProduto.Pk_RelacaoNecessidadeProdutoColumn.QualifiedName & "=" & DALSASE.EncargoProdutoRelNecessidadesProduto.Fk_RelacaoNecessidadesValorColumn.QualifiedName
            StrSql &= " INNER JOIN " & DALSASE.Tables.RelacaoNecessidade & " ON " & DALSASE.RelacaoNecessidade.Pk_RelacaoNecessidadeColumn.QualifiedName & "=" & DALSASE.RelacaoNecessidadesProduto.Fk_RelacaoNecessidadeColumn.QualifiedName
            StrSql &= " INNER JOIN " & DALSASE.Tables.Produto & " ON " & DALSASE.Produto.Pk_ProdutoColumn.QualifiedName & "=" & DALSASE.EncargoProduto.Fk_ProdutoColumn.QualifiedName
            StrSql &= " WHERE " & DALSASE.Encargo.AnoEconomicoColumn.QualifiedName & "=@AnoEconomico AND " & DALSASE.Encargo.Fk_EscolaColumn.QualifiedName & "=@IdEscola AND " & DALSASE.Encargo.DataPagamentoColumn.QualifiedName & " is not null AND MONTH(" & DALSASE.Encargo.DataPagamentoColumn.QualifiedName & ")=@Mes"
            ' Filters on the ASE relation key itself, which is the same key later looked up in
            ' DicRelacoes through PkRN.
            StrSql &= " AND " & DALSASE.RelacaoNecessidade.Pk_RelacaoNecessidadeColumn.QualifiedName & " IN " & UtilService.BuildIN(LstIDsRel, "")
            ' Same parameters as the local branch, but the query runs against the ASE connection
            ' provider instead of the accounting one.
            DT = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.GalmelioAse, StrSql, SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("IdEscola", IdEscola), SQL.Parameter("Mes", Mes))
        End If
        Return DT
    End Function

    ''' <summary>
    ''' Produces one DTOPortalBASE per distinct charge. The first row seen for a charge supplies its
    ''' header values (supplier, total, dates, classification, relation), and every row of that
    ''' charge supplies the product names and CPV entries.
    ''' </summary>
    Private Function GetDados(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal Mes As Integer, ByVal RegistoASE As Boolean) As List(Of DTOPortalBASE)
        Dim Lst As New List(Of DTOPortalBASE)

        'obter os dados
        Dim DT As DataTable = GetDataTable(IdEscola, AnoEconomico, Mes, RegistoASE)

        'obter os fornecedores
        Dim DicFornecedores As Dictionary(Of Integer, DTOFornecedor) = GetDicFornecedores(IdEscola, RegistoASE)

        'controlo para só agrupar um encargo por RN
        Dim HS As New HashSet(Of Integer)
        'obter relacoes ASE e id_tipo_relacao
        Dim DicRelacoes As New Dictionary(Of Integer, Integer)
        ' Local rows already carry their relation type, so only ASE rows need this lookup.
        If RegistoASE Then
            DicRelacoes = GetDicIdRelASE_TipoRelacao()
        End If

        'Iterar os registos. Cada linha é 1 registo com 1 produto
        For Each Row As DataRow In DT.Rows
            ' Columns are read by literal name. DataTable column lookup falls back to a
            ' case-insensitive match, so "pk_encargo" still finds the charge-key column.
            Dim IdEncargo As Integer = Row.Try("pk_encargo", 0)
            ' Later rows of an already built charge are skipped here, because DT.Select below has
            ' already gathered all of its products.
            If HS.Contains(IdEncargo) Then
                'ja foi tratado este encargo
                Continue For
            End If
            HS.Add(IdEncargo)
            Dim rdf As New relatorioexecucao2018Type
            Dim IdRN As Integer = Row.Try("PkRN", 0)
            Dim IdFornecedor As Integer = Row.Try("Fk_Fornecedor", 0)
            Dim IdAluno As Integer = Row.Try("Fk_Aluno", 0)
            Dim IdPessoal As Integer = Row.Try("FK_Pessoal", 0)
            ' Whichever of the three ids is largest becomes the key into the supplier dictionary.
            ' With supplier 0, staff 0 and student 57 the key is 57. If two are non-zero, for
            ' example 12 and 40, the key is 40.
            Dim IdFornecedor_ID_Aluno_ID_Pessoal As Integer = Enumerable.Max(New Integer() {IdFornecedor, IdPessoal, IdAluno})
            Dim NumRDF As Integer = Row.Try("NumeroRDF", 0)
            Dim ValorTotalPagar As Double = Row.Try("ValorTotalComIva", Convert.ToDouble(0))
            'Data de fecho do contrato: data do pagamento
            rdf.datafechocontrato = Row.Try("DataPagamento", DateTime.MinValue)

            'Adjudicatário
            Dim NIF_Fornecedor As String = ""
            Dim Nome_Fornecedor As String = ""
            ' When no supplier matches, the name and NIF stay empty, which also makes setorpublico
            ' False further down.
            If DicFornecedores.ContainsKey(IdFornecedor_ID_Aluno_ID_Pessoal) Then
                Dim Fornec As DTOFornecedor = DicFornecedores(IdFornecedor_ID_Aluno_ID_Pessoal)
                NIF_Fornecedor = Fornec.NIF_Fornecedor
                Nome_Fornecedor = Fornec.Nome_Fornecedor
            End If
            rdf.adjudicatario = New adjudicatario2018Type
            rdf.adjudicatario.adjudicatario = New entidade2018Type
            rdf.adjudicatario.adjudicatario.descricao = Nome_Fornecedor
            rdf.adjudicatario.adjudicatario.idpais = "PT"
            rdf.adjudicatario.adjudicatario.nif = NIF_Fornecedor
            'Agrupamento de entidades: não há agrupamento
            rdf.adjudicatario.agrupamento = False
            ' No grouping is declared, so the grouping type is left empty.
            rdf.adjudicatario.idtipoagrupamento = ""

            Dim LstMembrosAgrupamento As New List(Of membroagrupamento2018Type)
            Dim LstTipoContrato As New List(Of String)
            Dim LstCpvS As New List(Of cpvcontrato2018Type)
            Dim HSProdutos As New HashSet(Of String)
            rdf.descricaoservico = ""

            'Adicionar a descrição (nome dos produtos) e os CPV de cada produto do encargo
            Dim RowsEncargo As DataRow() = DT.Select(DALSASE.Encargo.Columns.Pk_Encargo & "=" & IdEncargo)
            For Each row2 As DataRow In RowsEncargo
                Dim NomeProduto As String = row2.Try("NomeProduto", "")
                ' Repeated product names are kept once, so two rows named "Papel" add only one
                ' name to descricaoservico.
                If Not HSProdutos.Contains(NomeProduto) Then
                    HSProdutos.Add(NomeProduto)
                End If
                Dim o As New cpvcontrato2018Type
                o.objectoprincipal = False
                ' Each entry carries the unit price without VAT with quantity 1. A row with
                ' PrecoSemIva 120.5 gives valorbase 120.5, and no entry is marked as the main
                ' object.
                o.valorbase = row2.Try("PrecoSemIva", Convert.ToDouble(0))
                o.vocabularioprincipal = row2.Try("CodigoCPV", "")
                o.vocabulariosuplementar = ""
                o.quantidade = 1
                LstCpvS.Add(o)
            Next
            ' The product names are joined with ";", for example "Papel;Toner".
            rdf.descricaoservico = String.Join(";", HSProdutos)

            'Tipo de contrato conforme a classificação económica
            Dim ClEconomica As String = Row.Try("ClEconomica", "")
            ' The contract type depends on the first two characters of the economic
            ' classification. "02.01.21" gives "02", which maps to AQUISICAO_SERVICOS; "07.01"
            ' maps to AQUISICAO_BENS; "06" and any empty or shorter value fall through to OUTROS.
            Dim TopClEconomica As String = Left(ClEconomica, 2)
            Dim Contrato As String = "OUTROS"
            If IsIn(TopClEconomica, "01", "07") Then
                Contrato = "AQUISICAO_BENS"
            Else
                If IsIn(TopClEconomica, "02", "04") Then
                    Contrato = "AQUISICAO_SERVICOS"
                End If
            End If

            ' LstTipoContrato is created fresh for each charge and receives one value, so
            ' idstipocontrato always has exactly one element.
            If Not LstTipoContrato.Contains(Contrato) Then
                LstTipoContrato.Add(Contrato)
            End If
            rdf.cpvscontrato = LstCpvS.ToArray
            rdf.contratosreservados = False
            rdf.contratosreservadosinfo = ""
            ' With the Specified flag False, XmlSerializer omits contratosreservados from the XML.
            rdf.contratosreservadosSpecified = False

            'Data da autorização da relação de necessidades --> decisão de contratar e de adjudicação
            Dim DataAutorizacao As DateTime = Row.Try("DataAutorizacao", DateTime.MinValue)
            ' DateTime.MinValue stands for a missing authorisation date. In that case both
            ' decision dates stay unset and their Specified flags stay False, so the XML omits
            ' them and GetDataTableExcel shows blanks.
            If DataAutorizacao <> DateTime.MinValue Then
                rdf.datadecisaoadjudicacao = DataAutorizacao
                rdf.datadecisaoadjudicacaoSpecified = True
                rdf.datadecisaocontratar = DataAutorizacao
                rdf.datadecisaocontratarSpecified = True
            End If

            '** Fundamentação
            Dim TipoRel As Integer = Row.Try("FK_TipoRelacaoNecessidades", 0)
            If RegistoASE Then
                TipoRel = DicRelacoes.Try(IdRN, 0)
            End If
            ' Types 1 and 2 give "1" and anything else gives an empty string. This means only ASE
            ' rows whose mapped type is outside 1 and 2 end up blank.
            rdf.descricao = If(IsIn(TipoRel, 1, 2), "1", "")
            rdf.gestorprocedimento = ""
            rdf.idprocedimento = 0 'o id do procedimento é devolvido pela plataforma após o envio
            rdf.idstipocontrato = LstTipoContrato.ToArray
            rdf.idtipofundamentacaocontratacao = "1"
            rdf.idtiponaturezacontrato = 2
            rdf.idtipoprocedimento = If(IsIn(TipoRel, 1, 2), "1", "")
            rdf.idtiporegimecontratacao = "41"
            rdf.investigacaodesenvolvimento = ""
            rdf.outrainformacaorelevante = ""
            ' The total comes from the charge's own VAT-inclusive total on the first row, not from
            ' the sum of the product prices.
            rdf.precototalefectivo = ValorTotalPagar
            ' Public sector is decided only by whether the supplier's NIF starts with "6". An
            ' empty NIF gives False.
            rdf.setorpublico = NIF_Fornecedor.StartsWith("6")
            rdf.setorpublicoSpecified = True

            'Adicionar o DTO
            Dim PBase As New DTOPortalBASE(0, IdEncargo, IdRN, NumRDF, RegistoASE, rdf)
            Lst.Add(PBase)
        Next 'row

        Return Lst
    End Function

    ''' <summary>
    ''' Returns suppliers keyed by PK_Fornecedor in the local DTOFornecedor shape, whichever source
    ''' they come from, so GetDados can handle both registers the same way.
    ''' </summary>
    Private Function GetDicFornecedores(ByVal IdEscola As Integer, ByVal RegistoDoASE As Boolean) As Dictionary(Of Integer, DTOFornecedor)
        Dim Dic As New Dictionary(Of Integer, DTOFornecedor)
        If RegistoDoASE = True Then
            Dim Serv As New InovarServices.GLOBAL_.FornecedoresService
            Dim DicFornecASE As Dictionary(Of Integer, InovarServices.DALDTOs.DTOFornecedor) = Serv.GetDicionarioFornecedores(IdEscola, False)
            For Each key As Integer In DicFornecASE.Keys
                ' Each ASE supplier is copied field by field into the local DTO; the two fields
                ' the ASE DTO does not supply are set to 0 and "". Dic.Add raises an exception if
                ' two source entries share the same PK_Fornecedor.
                Dim Fornec As InovarServices.DALDTOs.DTOFornecedor = DicFornecASE(key)
                '--> Obter os fornecedores
                Dic.Add(Fornec.PK_Fornecedor, New DTOFornecedor(Fornec.PK_Fornecedor, Fornec.Tipo_Fornecedor, Fornec.Fornecedor_Activo, Fornec.Nome_Fornecedor, Fornec.NIF_Fornecedor, Fornec.NISS_Fornecedor, Fornec.Morada_Fornecedor, Fornec.FK_CodigoPostal, Fornec.CodigoPostal_CP4, Fornec.CodigoPostal_CP3, Fornec.CodigoPostal_Localidade, Fornec.NIB_Fornecedor, Fornec.Numero_Telemovel, Fornec.Numero_Telefone, Fornec.Numero_Fax, Fornec.Email_Fornecedor, Fornec.Validade_SS, Fornec.Validade_Financas, Fornec.Observacoes_Fornecedor, 0, "", Fornec.IBAN, Fornec.SWIFT_BIC, Fornec.PK_Fornecedor))
            Next
        Else
            Dim FornecService As New FornecedorService
            Dim Lst As List(Of DTOFornecedor) = FornecService.GetListaFornecedores(IdEscola, False)
            For Each fornec As DTOFornecedor In Lst
                ' In the local branch a duplicate PK_Fornecedor is skipped, so the first supplier
                ' in the list wins.
                If Not Dic.ContainsKey(fornec.PK_Fornecedor) Then
                    '--> Obter os fornecedores
                    Dic.Add(fornec.PK_Fornecedor, fornec)
                End If
            Next
        End If
        Return Dic
    End Function


    ''' <summary>
    ''' Local records always come first, and ASE records are appended only when TemASE is set.
    ''' </summary>
    Private Function GetDados(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal Mes As Integer, ByVal TemASE As Boolean, ByVal NomeEscola As String, ByVal NIFEscola As String) As List(Of DTOPortalBASE)
        Dim Lst As List(Of DTOPortalBASE) = GetDados(IdEscola, AnoEconomico, Mes, False)
        '--> Caso tenha ASE 
        If TemASE Then
            Lst.AddRange(GetDados(IdEscola, AnoEconomico, Mes, True))
        End If
        ' LINQ ordering is stable, so when a local and an ASE record share a NumRDF, the local one
        ' stays first.
        Lst = (From x In Lst Order By x.NumRDF).ToList
        Return Lst
    End Function

    ''' <summary>
    ''' Constrói a DataTable para exportação a partir da lista de DTOPortalBASE
    ''' </summary>
    ''' <param name="LstDados"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDataTableExcel(ByVal LstDados As List(Of DTOPortalBASE)) As DataTable
        ' Every column is typed String, so numeric values such as idprocedimento and
        ' precototalefectivo are converted to text when the row is added. The 19 columns must stay
        ' in the same order as the object array passed to DT.Rows.Add below.
        Dim DT As New DataTable
        DT.Columns.Add("ID_procedimento", GetType(String))
        DT.Columns.Add("Entidades adjudicantes", GetType(String)) '1
        DT.Columns.Add("Adjudicatario", GetType(String))
        DT.Columns.Add("Preço total", GetType(String))
        DT.Columns.Add("Data fecho contrato", GetType(String))
        DT.Columns.Add("Id tipo procedimeno", GetType(String))
        DT.Columns.Add("Tipo contrato", GetType(String))
        DT.Columns.Add("Reg contratação", GetType(String))
        DT.Columns.Add("descrição", GetType(String))
        DT.Columns.Add("Gestor procedimento", GetType(String))
        DT.Columns.Add("ID_Fundamentação", GetType(String))
        DT.Columns.Add("CPVs Contrato", GetType(String))
        DT.Columns.Add("Outra informação", GetType(String))
        DT.Columns.Add("Descrição serviço", GetType(String))
        DT.Columns.Add("Setor publico", GetType(String))
        DT.Columns.Add("Investigação desenvolvimento", GetType(String))
        DT.Columns.Add("Data decisão contratar", GetType(String))
        DT.Columns.Add("Data decisão adjudicação", GetType(String))
        DT.Columns.Add("Contratos reservados", GetType(String))
        DT.AcceptChanges()
        'Iterar os dados para preencher a datatable
        For Each dto As DTOPortalBASE In LstDados
            Dim rdf As relatorioexecucao2018Type = dto.PBase
            Dim Adjudicantes As String = ""
            ' GetDados never fills entidadesadjudicantes, so records built there leave this column
            ' empty.
            If rdf.entidadesadjudicantes IsNot Nothing Then
                'mostrar so o nome
                Adjudicantes = String.Join("; ", rdf.entidadesadjudicantes.Select(Function(x) x.membroagrupamento.descricao))
            End If
            ' Entries with a blank CPV code are dropped, which removes every entry coming from ASE
            ' rows, since those always carry an empty code.
            Dim LstCPV_Principal As List(Of cpvcontrato2018Type) = (From x In rdf.cpvscontrato Where x.vocabularioprincipal <> "").ToList()

            'Concatenar os codigos cpvs do item princpal
            Dim StrCpvPrincipal As String = String.Join("; ", LstCPV_Principal.Select(Function(x) x.vocabularioprincipal))

            ' Empty contract types are dropped before the remaining ones are joined with "; ".
            Dim LstTipos As List(Of String) = (From x In rdf.idstipocontrato Where x <> "").ToList
            Dim StrTipos As String = String.Join("; ", LstTipos)
            ' The closing date is blank when it is DateTime.MinValue. The two decision dates are
            ' blank whenever their Specified flag is False, which keeps them in step with what the
            ' XML would contain.
            DT.Rows.Add(New Object() {rdf.idprocedimento, Adjudicantes, rdf.adjudicatario.adjudicatario.descricao, rdf.precototalefectivo, If(rdf.datafechocontrato <> DateTime.MinValue, rdf.datafechocontrato.To_ddmmyyyy_ZeroPadded, ""), rdf.idtipoprocedimento, StrTipos, rdf.idtiporegimecontratacao, rdf.descricao, rdf.gestorprocedimento, rdf.idtipofundamentacaocontratacao, StrCpvPrincipal, rdf.outrainformacaorelevante, rdf.descricaoservico, If(rdf.setorpublico, "Sim", "Não"), rdf.investigacaodesenvolvimento, If(rdf.datadecisaocontratarSpecified, rdf.datadecisaocontratar.To_ddmmyyyy_ZeroPadded, ""), If(rdf.datadecisaoadjudicacaoSpecified, rdf.datadecisaoadjudicacao.To_ddmmyyyy_ZeroPadded, ""), If(rdf.contratosreservados, "Sim", "Não")})
        Next
        ' Marks the added rows as unchanged, so the table reaches the exporter with no pending row
        ' states.
        DT.AcceptChanges()
        Return DT
    End Function

    ''' <summary>
    ''' Computes the records with the same merge that GetPortalBase uses, then shapes them for
    ''' export.
    ''' </summary>
    Public Function GetDataTable(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal Mes As Integer, ByVal TemASE As Boolean, ByVal NomeEscola As String, ByVal NIFEscola As String) As DataTable
        Dim LstDados As List(Of DTOPortalBASE) = GetDados(IdEscola, AnoEconomico, Mes, TemASE, NomeEscola, NIFEscola)
        Return GetDataTableExcel(LstDados)
    End Function

    ''' <summary>
    ''' Posts each record separately and collects errors as text instead of throwing. Every record
    ''' is saved through SavePortalBase whatever the outcome, but idprocedimento is only overwritten
    ''' on success, so a failed fresh record is saved with 0. After the loop, one log row lists all
    ''' the saved keys and the collected errors.
    ''' </summary>
    Public Function Enviar(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal Mes As Integer, ByRef LstDados As List(Of DTOPortalBASE), ByVal FicheiroZIP As Byte(), ByVal NomeFicheiro As String, ByVal VersaoSoftWare As String, ByVal EnderecoIP As String, ByVal UtilizadorLOG As String) As List(Of String)
        Dim LstRet As New List(Of String)
        Dim client = New RestClient("http://localhost:1508")
        Dim request = New RestRequest("api/PortalBase/Enviar", Method.POST)
        request.RequestFormat = DataFormat.Json
        client.Authenticator = New RestSharp.Authenticators.HttpBasicAuthenticator("123456789", "xxxxxx")
        '--> enviar para a api, guardar id procedimento e registar no log
        For Each PortalBase As DTOPortalBASE In LstDados
            Dim sf As String = ServiceStack.Text.JsonSerializer.SerializeToString(Of RelatorioExec)(New RelatorioExec(PortalBase.PBase, APIkey))
            ' The request object is reused across iterations. Without removing the previous body,
            ' each post would carry every earlier payload as well.
            request.Parameters.RemoveAll(Function(p) p.Type = ParameterType.RequestBody)
            request.AddParameter("application/json", sf, ParameterType.RequestBody)
            Dim response = client.Execute(Of APIResponse(Of Long))(request)
            ' A non-OK status adds one message, and the data check below can add a second message
            ' for the same record.
            If response.StatusCode <> Net.HttpStatusCode.OK Then
                LstRet.Add("Erro, status code: " & response.StatusCode.ToString)
            End If
            If response.Data Is Nothing OrElse response.Data.Success = False Then
                '--> ERRO
                LstRet.Add("Erro no envio de dados RDF nº " & PortalBase.NumRDF & ", detalhes: " & If(response.Data IsNot Nothing, response.Data.Message, response.ErrorMessage))
            Else
                ' The returned id is written onto the record object held in the caller's list, so
                ' the caller sees the new procedure ids after the call.
                PortalBase.PBase.idprocedimento = response.Data.Dados
            End If
            '--> Registar na base de dados
            Dim PkPortalBase As Integer = SavePortalBase(IdEscola, AnoEconomico, Mes, PortalBase, UtilizadorLOG)
            PortalBase.PkPortalBase = PkPortalBase
        Next
        '--> Registar log
        Dim TipoLog As String = "CREATE"
        ' Distinct keeps each saved key once in the log's id list.
        Dim LstPkPortalBase As List(Of Integer) = LstDados.Select(Function(x) x.PkPortalBase).Distinct.ToList
        Dim DTOLog As New DTOPortalBASE_LOG(0, VersaoSoftWare, True, FicheiroZIP, NomeFicheiro, DateTime.Now.To_ddmmyyyyhhmmss, EnderecoIP, UtilizadorLOG, LstPkPortalBase, TipoLog, LstRet, "Envio de dados")
        SaveLog(AnoEconomico, Mes, DTOLog, UtilizadorLOG)
        Return LstRet
    End Function

    ''' <summary>
    ''' Sends one record with a change reason and returns error messages. Nothing is saved to the
    ''' database and no log row is written here.
    ''' </summary>
    Public Function Atualizar(ByVal Dados As DTOPortalBASE, ByVal MotivoAlteracao As String) As List(Of String)
        Dim LstRet As New List(Of String)
        Dim client = New RestClient("http://localhost:1508")
        Dim request = New RestRequest("api/PortalBase/Atualizar", Method.POST)
        request.RequestFormat = DataFormat.Json
        client.Authenticator = New RestSharp.Authenticators.HttpBasicAuthenticator("123456789", "xxxxxx")
        '--> enviar para a api
        Dim sf As String = ServiceStack.Text.JsonSerializer.SerializeToString(Of Inovar.PortalBaseModels.MotivoAlteracao)(New Inovar.PortalBaseModels.MotivoAlteracao(Dados.PBase, MotivoAlteracao, APIkey))
        request.AddParameter("application/json", sf, ParameterType.RequestBody)
        Dim response = client.Execute(Of APIResponse(Of String))(request)
        If response.StatusCode <> Net.HttpStatusCode.OK Then
            LstRet.Add("Erro, status code: " & response.StatusCode.ToString)
        End If
        If response.Data Is Nothing OrElse response.Data.Success = False Then
            '--> ERRO
            LstRet.Add("Erro na atualização de dados IdProcedimento: " & Dados.PBase.idprocedimento & ", detalhes: " & If(response.Data IsNot Nothing, response.Data.Message, response.ErrorMessage))
        End If
        Return LstRet
    End Function

    ''' <summary>
    ''' Result of CreateXML for one record: the serialised XML stream, the file name, and the
    ''' validation errors, which are headed by a file-specific line when any exist.
    ''' </summary>
    Public Class DetalhesXML
        Public Property Ficheiro As MemoryStream
        Public Property NomeFicheiro As String
        Public Property ListaErros As List(Of String)
        Public Sub New(ByVal Ficheiro As MemoryStream, ByVal NomeFicheiro As String, ByVal ListaErros As List(Of String))
            Me.Ficheiro = Ficheiro
            Me.ListaErros = ListaErros
            Me.NomeFicheiro = NomeFicheiro
        End Sub
    End Class

    ''' <summary>
    ''' Returns one DetalhesXML per record, and an empty list when there are no records. A record
    ''' that fails validation is still included, with its errors attached.
    ''' </summary>
    Public Function CreateXML(ByVal LstDados As List(Of DTOPortalBASE)) As List(Of DetalhesXML)
        Dim LstRet As New List(Of DetalhesXML)
        'Preparar o XML
        Dim PBase As New create
        If LstDados.Count = 0 Then
            Return LstRet
        End If

        Dim DicFicheiros As New Dictionary(Of String, Stream)
        For Each Dado As DTOPortalBASE In LstDados
            ' A single `create` object is reused for every record. This works because each record
            ' is serialised before Item is replaced in the next pass.
            DirectCast(PBase, request2018).apikey = APIkey
            PBase.Item = Dado.PBase

            'Escrever o xml na memoria
            Dim xstream As New MemoryStream
            Dim Serializer As New XmlSerializer(GetType(create))
            Serializer.Serialize(xstream, PBase)
            Dim SXML As String = ""
            ' The StreamReader is never disposed, so xstream stays open for DetalhesXML.
            Dim SR As New StreamReader(xstream)
            ' Serialising leaves the position at the end of the stream, so it is rewound before
            ' reading. After ReadToEnd the position is back at the end, so whoever consumes
            ' Ficheiro has to rewind it again.
            xstream.Position = 0
            SXML = SR.ReadToEnd
            Dim LstErros As List(Of String) = ValidarXML(SXML)
            ' IdEncargo 15 with NumRDF 7 gives "PBase-IdEnc15_RDF7.xml".
            Dim NomeFicheiro As String = "PBase-IdEnc" & Dado.IdEncargo & "_RDF" & Dado.NumRDF & ".xml"
            If LstErros.Count > 0 Then
                LstErros.Insert(0, "Erros encontrados na validação do ficheiro " & NomeFicheiro)
            End If
            LstRet.Add(New DetalhesXML(xstream, NomeFicheiro, LstErros))
        Next 'PBase
        Return LstRet
    End Function

    ''' <summary>
    ''' Shared cache filled on the first call and reused by every instance for the rest of the
    ''' process.
    ''' </summary>
    Private Shared DicCodigoCPVPrincipal_Descricao As Dictionary(Of String, String)
    Public Function GetDicCodigoCPVPrincipal_Descricao() As Dictionary(Of String, String)
        If DicCodigoCPVPrincipal_Descricao IsNot Nothing Then
            Return DicCodigoCPVPrincipal_Descricao
        End If
        ' Each line is "code;description". The loop stops at UBound - 1, so the last split element
        ' is never read; when the file ends with CRLF that element is empty. A non-blank line
        ' without ";" has no Partes(1) and raises an exception, and a repeated code keeps its
        ' first description.
        Dim Lst As String() = Split(EmbededResourceLoader.LoadEmbeddedText("CPVPrincipal.csv", System.Text.Encoding.UTF8), vbCrLf)
        Dim Dic As New Dictionary(Of String, String)
        For i As Integer = 0 To UBound(Lst) - 1
            If Trim(Lst(i)) <> "" Then
                Dim Partes As String() = Split(Lst(i), ";")
                Dim Codigo As String = Partes(0)
                Dim Descricao As String = Partes(1)
                If Not Dic.ContainsKey(Codigo) Then
                    Dic.Add(Codigo, Descricao)
                End If
            End If
        Next
        DicCodigoCPVPrincipal_Descricao = Dic
        Return Dic
    End Function

    ''' <summary>
    ''' Stores the fields that tie a record to its procedure id, then writes the saved key back onto
    ''' the DTO so that later calls reuse it. UtilizadorLOG is not written to the row here.
    ''' </summary>
    Public Function SavePortalBase(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal Mes As Integer, ByRef Dados As DTOPortalBASE, ByVal UtilizadorLOG As String) As Integer
        Dim NewRow As New D_PortalBASE(Dados.PkPortalBase)
        NewRow.FK_Escola = IdEscola
        NewRow.AnoEconomico = AnoEconomico
        NewRow.IdProcedimento = Dados.PBase.idprocedimento
        NewRow.IdEncargo = Dados.IdEncargo
        NewRow.RegistoDoASE = Dados.RegistoDoASE
        NewRow.IdRelacao = Dados.IdRelacao
        NewRow.Mes = Mes
        NewRow.Save()
        Dados.PkPortalBase = NewRow.PK_PortalBASE
        Return NewRow.PK_PortalBASE
    End Function

    ''' <summary>
    ''' Saves each record in turn, and each one receives its key through the single-record overload.
    ''' </summary>
    Public Sub SavePortalBase(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal Mes As Integer, ByRef LstDados As List(Of DTOPortalBASE), ByVal UtilizadorLOG As String)
        For Each Dados As DTOPortalBASE In LstDados
            SavePortalBase(IdEscola, AnoEconomico, Mes, Dados, UtilizadorLOG)
        Next
    End Sub

    ''' <summary>
    ''' Saved rows come first, each matched by IdEncargo with a freshly computed record whose report
    ''' is reused with the stored procedure id. Computed records with no saved row are appended
    ''' afterwards.
    ''' </summary>
    Public Function GetPortalBase(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal Mes As Integer, ByVal TemASE As Boolean, ByVal NomeEscola As String, ByVal NIFEscola As String) As List(Of DTOPortalBASE)
        Dim Lst As New List(Of DTOPortalBASE)
        'Obter os dados deste ano económico, o GetDados já calcula o rdf
        Dim LstOriginal As List(Of DTOPortalBASE) = GetDados(IdEscola, AnoEconomico, Mes, TemASE, NomeEscola, NIFEscola)
        'Obter os dados gravados
        Dim DT As DataTable = DB.Select().From(D_PortalBASE.Schema).Where(D_PortalBASE.Columns.AnoEconomico).IsEqualTo(AnoEconomico).And(
                                                                       D_PortalBASE.Columns.FK_Escola).IsEqualTo(IdEscola).And(
                                                                       D_PortalBASE.Columns.Mes).IsEqualTo(Mes).ExecuteDataSet.Tables(0)
        Dim HS As New HashSet(Of Integer)
        For Each Row As DataRow In DT.Rows
            Dim PK_PortalBase As Integer = Row.Try(D_PortalBASE.Columns.PK_PortalBASE, 0)
            Dim IdEncargo As Integer = Row.Try(D_PortalBASE.Columns.IdEncargo, 0)
            Dim IdRelacao As Integer = Row.Try(D_PortalBASE.Columns.IdRelacao, 0)
            ' Saved entries always get NumRDF 0, even when a computed record for the same charge
            ' has a number.
            Dim NumRDF As Integer = 0
            Dim RegistoDoASE As Boolean = Row.Try(Of Boolean)(D_PortalBASE.Columns.RegistoDoASE, False)
            Dim IdProcedimento As Long = Row.Try(Of Long)(D_PortalBASE.Columns.IdProcedimento, 0)
            ' Find returns the first computed record with that IdEncargo, without regard to
            ' RegistoDoASE.
            Dim PBase As DTOPortalBASE = LstOriginal.Find(Function(x) x.IdEncargo = IdEncargo)
            Dim rdf As New relatorioexecucao2018Type
            ' When no computed record matches, the entry carries an empty report whose only value
            ' is the stored procedure id.
            If PBase Is Nothing Then
                rdf = New relatorioexecucao2018Type
            Else
                ' The report object is shared with LstOriginal, so setting idprocedimento below
                ' also changes that computed record. This is harmless because HS then keeps the
                ' computed record out of the result.
                rdf = PBase.PBase
            End If
            rdf.idprocedimento = IdProcedimento
            Dim DTO As New DTOPortalBASE(PK_PortalBase, IdEncargo, IdRelacao, NumRDF, RegistoDoASE, rdf)
            Lst.Add(DTO)
            HS.Add(IdEncargo)
        Next
        For Each Rdf As DTOPortalBASE In LstOriginal
            If Not HS.Contains(Rdf.IdEncargo) Then
                Lst.Add(Rdf)
            End If
        Next
        Return Lst
    End Function

    Public Function GetLog(ByVal Ano As Integer, ByVal Mes As Integer) As List(Of DTOPortalBASE_LOG)
        Dim Lst As New List(Of DTOPortalBASE_LOG)
        ' Log rows are filtered by month and by year, with no school filter.
        Dim DT As DataTable = DB.Select().From(D_PortalBASE_LOG.Schema).Where(D_PortalBASE_LOG.Columns.Mes).IsEqualTo(Mes).And(D_LOG.Columns.AnoEconomico).IsEqualTo(Ano).ExecuteDataSet.Tables(0)
        For Each Row As DataRow In DT.Rows
            'Data,UtilizadorLOG,Ficheiro,ListaErros,VersaoSoftware,TemFicheiro
            Dim Data As String = Row.Try(Of DateTime)(D_PortalBASE_LOG.Columns.CreatedOn, New DateTime(1900, 1, 1)).To_ddmmyyyyhhmmss
            Dim UtilizadorLOG As String = Row.Try(Of String)(D_PortalBASE_LOG.Columns.CreatedBy, "")
            Dim Ficheiro As Byte() = Nothing : Dim TemFicheiro As Boolean = False
            ' A DBNull file leaves Ficheiro as Nothing and TemFicheiro False.
            If Row(D_PortalBASE_LOG.Columns.Ficheiro) IsNot DBNull.Value Then
                Ficheiro = CType(Row(D_PortalBASE_LOG.Columns.Ficheiro), Byte())
                TemFicheiro = True
            End If
            Dim S_LstErros As String = Row.Try(Of String)(D_PortalBASE_LOG.Columns.Erros, "")
            ' The errors and ids were stored as JSON by SaveLog. A result of Nothing, for example
            ' from an empty column, is replaced with an empty list.
            Dim LstErros As List(Of String) = ServiceStack.Text.JsonSerializer.DeserializeFromString(Of List(Of String))(S_LstErros)
            If LstErros Is Nothing Then LstErros = New List(Of String)

            Dim S_LstIdsRegisto As String = Row.Try(Of String)(D_PortalBASE_LOG.Columns.IdsRegisto, "")
            Dim LstIdsRegisto As List(Of Integer) = ServiceStack.Text.JsonSerializer.DeserializeFromString(Of List(Of Integer))(S_LstIdsRegisto)
            If LstIdsRegisto Is Nothing Then LstIdsRegisto = New List(Of Integer)

            Dim VersaoSoftware As String = Row.Try(Of String)(D_PortalBASE_LOG.Columns.VersaoSoftware, "")
            Dim NomeFicheiro As String = Row.Try(Of String)(D_PortalBASE_LOG.Columns.NomeFicheiro, "")
            Dim EnderecoIP As String = Row.Try(Of String)(D_PortalBASE_LOG.Columns.EnderecoIP, "")
            Dim Tipo As String = Row.Try(Of String)(D_PortalBASE_LOG.Columns.Tipo, "")
            Dim Descricao As String = Row.Try(Of String)(D_PortalBASE_LOG.Columns.Descricao, "")
            ' Rebuilds the log DTO from the stored columns, with 0 as its first argument.
            Dim Log As New DTOPortalBASE_LOG(0, VersaoSoftware, TemFicheiro, Ficheiro, NomeFicheiro, Data, EnderecoIP, UtilizadorLOG, LstIdsRegisto, Tipo, LstErros, Descricao)
            Lst.Add(Log)
        Next
        ' Newest entries come first. CDate parses the formatted date string again, so the order
        ' relies on the current culture reading that format.
        Lst = (From x In Lst Order By CDate(x.Data) Descending).ToList
        Return Lst
    End Function

    ''' <summary>
    ''' Lists are stored as JSON strings, which is the form GetLog deserialises. The DTO's own date
    ''' and user fields are not written here; the user is passed to Save instead.
    ''' </summary>
    Public Sub SaveLog(ByVal AnoEconomico As Integer, ByVal Mes As Integer, ByVal Dados As DTOPortalBASE_LOG, ByVal UtilizadorLOG As String)
        Dim NewRow As New D_PortalBASE_LOG
        NewRow.AnoEconomico = AnoEconomico
        NewRow.Mes = Mes
        NewRow.Tipo = Dados.Tipo
        NewRow.VersaoSoftware = Dados.Versao_Software
        NewRow.Erros = ServiceStack.Text.JsonSerializer.SerializeToString(Of List(Of String))(Dados.LstErros)
        NewRow.Ficheiro = Dados.Ficheiro
        NewRow.NomeFicheiro = Dados.NomeFicheiro
        NewRow.EnderecoIP = Dados.Endereco_IP
        NewRow.IdsRegisto = ServiceStack.Text.JsonSerializer.SerializeToString(Of List(Of Integer))(Dados.LstIdsRegisto)
        NewRow.Descricao = Dados.Descricao
        NewRow.Save(UtilizadorLOG)
    End Sub

    ''' <summary>
    ''' Wraps the XML in a DadosXml body and posts it to the validation endpoint. A non-OK status
    ''' returns one message. Otherwise the endpoint's list is returned, and CreateXML treats it as
    ''' having errors whenever the list is not empty.
    ''' </summary>
    Public Function ValidarXML(ByVal Xml As String) As List(Of String)
        Dim client = New RestClient("http://localhost:1508")
        Dim request = New RestRequest("api/PortalBase/xml/Validar", Method.POST)
        request.RequestFormat = DataFormat.Json
        client.Authenticator = New RestSharp.Authenticators.HttpBasicAuthenticator("123456789", "xxxxxx")
        Dim PrecisoAutenticar As New Inovar.PortalBaseModels.DadosXml With {.Xml = Xml}
        Dim sf As String = ServiceStack.Text.JsonSerializer.SerializeToString(Of Inovar.PortalBaseModels.DadosXml)(PrecisoAutenticar)
        request.AddParameter("application/json", sf, ParameterType.RequestBody)
        Dim response = client.Execute(Of DALDTOs.APIResponse(Of List(Of String)))(request)
        If response.StatusCode <> Net.HttpStatusCode.OK Then
            Return (New String() {"Erro, status code: " & response.StatusCode.ToString}).ToList
        End If
        Return response.Data.Dados
    End Function

End Class
End Namespace
