' Reads and records data about needs relations for a school and fiscal year, using the accounting,
' ASE and identity databases. One method saves a log of product ids that were not associated,
' packed into a single bracketed text field. Two methods group extra line data (supplier, economic
' classification label, product name, commitment number) by needs-relation id. The first gets it
' from one joined accounting query; the second reads ASE rows and then looks up classification and
' supplier names in separate queries against other databases. A last method maps accounting or ASE
' relation keys to their relation dates; the methods share no state and need no call order.
Imports InovarDal
Imports System.Linq

Imports InovarServices.ServiceSASE
Imports InovarServices.ServiceSASE.RelacoesNecesidades
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs

Imports InovarServices
Imports InovarServices.DALDTOsSASE
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core

Namespace DAL
Partial Public Class RelacaoNecessidadesService
#Region "INV-1416 e TP-50696"
    ''' <summary>
    ''' Returns 0 and saves nothing when the list is empty; otherwise it returns the key of the
    ''' saved log row, and the charge link is always stored as 0.
    ''' </summary>
    Public Function GravaLogProdutosInovarSIGE_NaoAssociados(pkLog As Integer, idEscola As Integer, anoEconomico As Integer, fk_RelNecASE As Integer, lstIdsProdutosNaoAssociados As List(Of Integer), utilizadorLOG As String) As Integer
        If lstIdsProdutosNaoAssociados.Count = 0 Then Return 0
        Dim logProdInovarSIGE As New M_LogProdInovarSIGE(pkLog)
        logProdInovarSIGE.Fk_Escola = idEscola
        logProdInovarSIGE.AnoEconomico = anoEconomico
        logProdInovarSIGE.Fk_EncargoASE = 0
        ' Ids are joined in list order without spaces, so {3, 7, 12} is stored as "[3,7,12]";
        ' duplicates are kept as given.
        logProdInovarSIGE.IdsProdutosNaoAssociado = "[" + String.Join(",", lstIdsProdutosNaoAssociados) + "]"
        logProdInovarSIGE.Fk_RelNecASE = fk_RelNecASE
        logProdInovarSIGE.Save(utilizadorLOG)
        Return logProdInovarSIGE.PK_LogProdInovarSIGE
    End Function
#End Region

#Region "Obter Dados Extra RelNec"

    ''' <summary>
    ''' Obter dados extra das relações de necessidades com encargos associados
    ''' </summary>
    ''' <returns> key= fk_relacaoNecessidades. Value= Lista de dados extra correspondentes as linhas de Encargos Associadas</returns>
    Public Function GetDadosExtaRN(idEscola As Integer, anoEconomico As Integer) As Dictionary(Of Integer, List(Of DALDTOs.DTORelacaoNecessidades.DadosExtra))
        ' Keyed by needs-relation id; each key gets one entry per returned row, so a value line
        ' tied to several charge products appears once per charge product.
        Dim dicComValor As New Dictionary(Of Integer, List(Of DALDTOs.DTORelacaoNecessidades.DadosExtra))
        '  P_produto -> M_RelacaoNecessidades -> M_EncargoProdutoRelNecessidadeValor ->  M_EncargoProduto -< M_Encargo

        'TP-50696
        Dim sqlText = "Select M_RelacaoNecessidadesValores.FK_Produto, P_Produto.Nome," _
        & "M_RelacaoNecessidadesValores.FK_ClassificacaoEconomica, D_ClassificacaoEconomica.Classificacao  AS NomeClassificacao," _
        & "M_Encargo.NumeroCompromisso,M_Encargo.NumeroRDF,D_ClassificacaoEconomica.Alinea,D_ClassificacaoEconomica.SubAlinea," _
        & "M_Encargo.Fk_Fornecedor,M_RelacaoNecessidadesValores.Fk_RelacaoNecessidades AS FkRelNec, F_Fornecedor.Nome AS Fornecedor From " _
        & "M_RelacaoNecessidadesValores " _
        & "Inner join M_RelacaoNecessidades on M_RelacaoNecessidades.pk_relacaoNecessidades=M_RelacaoNecessidadesValores.Fk_RelacaoNecessidades " _
        & "Inner Join P_Produto on P_Produto.PK_Produto=M_RelacaoNecessidadesValores.FK_Produto " _
        & "Left Outer Join D_ClassificacaoEconomica on D_ClassificacaoEconomica.PK_ClassificacaoEconomica=M_RelacaoNecessidadesValores.FK_ClassificacaoEconomica " _
        & "Left Outer Join M_EncargoProdutoRelNecessidadesValor on M_EncargoProdutoRelNecessidadesValor.FK_RelacaoNecessidadesValor=M_RelacaoNecessidadesValores.PK_RelacaoNecessidadesValor " _
        & "Left Outer Join M_EncargoProduto on M_EncargoProduto.PK_EncargoProduto=M_EncargoProdutoRelNecessidadesValor.FK_EncargoProduto " _
        & "Left Outer Join M_Encargo on M_Encargo.PK_Encargo=M_EncargoProduto.FK_Encargo " _
        & "left Outer join F_Fornecedor on F_Fornecedor.pk_fornecedor=M_Encargo.Fk_Fornecedor " _
        & "where M_RelacaoNecessidades.anoEconomico=@anoEconomico and M_RelacaoNecessidades.fk_escola=@idEscola " _
        & "and M_Encargo.AnoEconomico=@anoEconomico and M_Encargo.FK_Escola=@idEscola"

        ' The WHERE clause also tests M_Encargo columns, so value lines with no linked charge
        ' carry NULLs there and are dropped; only lines tied to a charge of the same school and
        ' year come back.
        Dim dtEnc As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlText, SQL.Parameter("anoEconomico", anoEconomico), SQL.Parameter("idEscola", idEscola))
        For Each row As DataRow In dtEnc.Rows
            ' Try supplies the given default when a column is NULL, so rows missing a
            ' classification or supplier yield empty strings and a missing commitment number
            ' yields 0.
            Dim classificacao As String = row.Try(Of String)("NomeClassificacao", "")
            Dim numCompromisso As Int32 = row.Try("NumeroCompromisso", 0)
            Dim nomeProduto As String = row.Try(Of String)("Nome", "")
            Dim fk_Fornecedor As Int32 = row.Try("Fk_Fornecedor", 0)
            Dim fkRelNec As Int32 = row.Try("FkRelNec", 0)
            Dim nomeFornecedor As String = row.Try(Of String)("Fornecedor", "")
            Dim alinea As String = row.Try(Of String)("Alinea", "")
            Dim subAlinea As String = row.Try(Of String)("SubAlinea", "")

            ' Before 2023 the label is built by plain concatenation: classification "X" with
            ' alinea "A" and subalinea "B" gives "X AB", but with an empty alinea it gives "XB"
            ' with no space. From 2023 on, the parts are formatted by the shared UI helper
            ' instead.
            If anoEconomico < 2023 Then
                If alinea <> "" Then
                    classificacao += " " + alinea
                End If
                If subAlinea <> "" Then
                    classificacao += subAlinea
                End If
            Else
                classificacao = UiExtensions.CLEconomicaToDotFormat_C1C2C3ALSA(classificacao, alinea, subAlinea)
            End If

            ' The list is created the first time a relation id is seen, so every key in the result
            ' has at least one entry.
            If Not dicComValor.ContainsKey(fkRelNec) Then
                dicComValor.Add(fkRelNec, New List(Of DALDTOs.DTORelacaoNecessidades.DadosExtra))
            End If
            dicComValor(fkRelNec).Add(New DALDTOs.DTORelacaoNecessidades.DadosExtra(fkRelNec, nomeFornecedor, classificacao, nomeProduto, numCompromisso))
        Next
        Return dicComValor
    End Function


    ''' <summary>
    ''' Obter dados extra das relações de necessidades com encargos associados do ASE
    ''' </summary>
    ''' <returns> key= fk_relacaoNecessidades. Value= Lista de dados extra correspondentes as linhas de Encargos Associadas</returns>
    Public Function GetDadosExtaRN_DoASE(idEscola As Integer, anoEconomico As Integer) As Dictionary(Of Integer, List(Of DALDTOs.DTORelacaoNecessidades.DadosExtra))
        ' Same result shape as GetDadosExtaRN, but the base rows come from the ASE database and
        ' names are resolved afterwards in batch queries.
        Dim dicComValor As New Dictionary(Of Integer, List(Of DALDTOs.DTORelacaoNecessidades.DadosExtra))
        '  P_produto -> M_RelacaoNecessidades -> M_EncargoProdutoRelNecessidadeValor ->  M_EncargoProduto -< M_Encargo

        Dim sqlText = "Select R_RelacaoNecessidadesProdutos.FK_Produto, P_Produto.NomeProduto AS Nome," _
        & "R_RelacaoNecessidades.FK_ClEconomica AS FK_ClassificacaoEconomica,R_RelacaoNecessidades.ClEconomica AS NomeClassificacao," _
        & "M_Encargo.NumeroDeCompromisso AS NumeroCompromisso,M_Encargo.NumeroRDF,ISNULL(M_Encargo.Fk_Fornecedor,0) AS Fk_Fornecedor,R_RelacaoNecessidadesProdutos.Fk_RelacaoNecessidade AS FkRelNec From " _
        & "R_RelacaoNecessidadesProdutos " _
        & "Inner join R_RelacaoNecessidades on R_RelacaoNecessidades.pk_relacaoNecessidade=R_RelacaoNecessidadesProdutos.Fk_RelacaoNecessidade " _
        & "Inner Join P_Produto on P_Produto.PK_Produto=R_RelacaoNecessidadesProdutos.FK_Produto " _
        & "Left Outer Join M_EncargoProdutoRelNecessidadesProduto on M_EncargoProdutoRelNecessidadesProduto.FK_RelacaoNecessidadesValor=R_RelacaoNecessidadesProdutos.PK_RelacaoNecessidadeProduto " _
        & "Left Outer Join M_EncargoProduto on M_EncargoProduto.PK_EncargoProduto=M_EncargoProdutoRelNecessidadesProduto.FK_EncargoProduto " _
        & "Left Outer Join M_Encargo on M_Encargo.PK_Encargo=M_EncargoProduto.FK_Encargo " _
        & "where R_RelacaoNecessidades.anoEconomico=@anoEconomico and R_RelacaoNecessidades.fk_escola=@idEscola " _
        & "and M_Encargo.AnoEconomico=@anoEconomico and M_Encargo.FK_Escola=@idEscola"

        ' The ASE query returns supplier 0 through ISNULL and carries the classification text
        ' stored on the ASE relation as a fallback label; the M_Encargo tests in its WHERE clause
        ' drop lines without a linked charge, as in the accounting version.
        Dim dtEnc As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, sqlText, SQL.Parameter("anoEconomico", anoEconomico), SQL.Parameter("idEscola", idEscola))
        ' Para cada coluna vou buscar os valores para a coleçao
        Dim lstIdsFornecedores As List(Of Integer) = dtEnc.ColumnAsList(Of Integer)("Fk_Fornecedor")
        ' Rows without a supplier are removed so they trigger no lookup; repeated supplier ids are
        ' not removed and go into the IN list as they are.
        lstIdsFornecedores.RemoveAll(Function(x) x = 0)
        Dim lstIdsClEconomica As List(Of Integer) = dtEnc.ColumnAsList(Of Integer)("FK_ClassificacaoEconomica").Distinct.ToList
        Dim dicNomesClEconomica As New Dictionary(Of Integer, String)
        ' Both lookups are skipped when there are no ids, so no query is built with an empty IN
        ' list.
        If lstIdsClEconomica.Count > 0 Then
            sqlText = DB.Select(D_ClassificacaoEconomica.Columns.PK_ClassificacaoEconomica, D_ClassificacaoEconomica.Columns.Classificacao, D_ClassificacaoEconomica.Columns.Alinea, D_ClassificacaoEconomica.Columns.SubAlinea).From(D_ClassificacaoEconomica.Schema).BuildSqlStatement()
            sqlText &= "WHERE " & D_ClassificacaoEconomica.Columns.PK_ClassificacaoEconomica & " IN " & UtilService.BuildIN(lstIdsClEconomica, "")
            ' Classification names are read from the accounting database even though the rows came
            ' from ASE.
            Dim dtClEconomica As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlText, SQL.EmptyParam)
            For Each row As DataRow In dtClEconomica.Rows
                Dim idClEcon As Integer = row.Try(D_ClassificacaoEconomica.Columns.PK_ClassificacaoEconomica, 0)
                Dim cl As String = row.Try(D_ClassificacaoEconomica.Columns.Classificacao, "")
                Dim alinea As String = row.Try(D_ClassificacaoEconomica.Columns.Alinea, "")
                Dim subAlinea As String = row.Try(D_ClassificacaoEconomica.Columns.SubAlinea, "")
                Dim nomeClEconomica As String = ""
                ' Unlike GetDadosExtaRN, the space is always inserted here, so classification "X"
                ' with an empty alinea and subalinea "B" gives "X B".
                If anoEconomico < 2023 Then
                    nomeClEconomica = cl + " " + alinea + subAlinea
                Else
                    nomeClEconomica = UiExtensions.CLEconomicaToDotFormat_C1C2C3ALSA(cl, alinea, subAlinea)
                End If
                ' Indexer assignment lets a repeated key overwrite the earlier entry instead of
                ' throwing.
                dicNomesClEconomica(idClEcon) = nomeClEconomica
            Next
        End If

        Dim dic_NomesFornecedores As New Dictionary(Of Integer, String)
        If lstIdsFornecedores.Count > 0 Then
            sqlText = DALIDENT.DB.Select(DALIDENT.Fornecedor.Columns.Pk_Fornecedor, DALIDENT.Fornecedor.Columns.Nome).From(DALIDENT.Fornecedor.Schema).BuildSqlStatement()
            sqlText &= "WHERE " & DALIDENT.Fornecedor.Columns.Pk_Fornecedor & " IN " & UtilService.BuildIN(lstIdsFornecedores, "")

            Dim dtNomesFornecedor As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Ident, sqlText, SQL.EmptyParam)
            ' Supplier names come from the identity database, keyed by supplier primary key.
            dic_NomesFornecedores = dtNomesFornecedor.ToDictionary(DALIDENT.Fornecedor.Columns.Pk_Fornecedor, DALIDENT.Fornecedor.Columns.Nome)
        End If

        For Each row As DataRow In dtEnc.Rows
            Dim classificacao As String = row.Try(Of String)("NomeClassificacao", "")
            Dim numCompromisso As Int32 = row.Try("NumeroCompromisso", 0)
            Dim nomeProduto As String = row.Try(Of String)("Nome", "")
            Dim fk_Fornecedor As Int32 = row.Try("Fk_Fornecedor", 0)
            Dim fkRelNec As Int32 = row.Try("FkRelNec", 0)
            ' A supplier id of 0, or one not found in the identity lookup, yields an empty
            ' supplier name.
            Dim nomeFornecedor As String = If(dic_NomesFornecedores.ContainsKey(fk_Fornecedor), dic_NomesFornecedores(fk_Fornecedor), "")
            Dim fk_classificacao As Int32 = row.Try("FK_ClassificacaoEconomica", 0)
            ' The formatted accounting label replaces the ASE text only when the classification id
            ' was found; otherwise the ASE row's own text is kept unchanged.
            If dicNomesClEconomica.ContainsKey(fk_classificacao) Then
                classificacao = dicNomesClEconomica(fk_classificacao)
            End If
            If Not dicComValor.ContainsKey(fkRelNec) Then
                dicComValor.Add(fkRelNec, New List(Of DALDTOs.DTORelacaoNecessidades.DadosExtra))
            End If
            dicComValor(fkRelNec).Add(New DALDTOs.DTORelacaoNecessidades.DadosExtra(fkRelNec, nomeFornecedor, classificacao, nomeProduto, numCompromisso))
        Next

        Return dicComValor
    End Function
#End Region

#Region "Obter Datas Relações Necessidades"
    ''' <summary>
    ''' With doASE false the keys are accounting relation primary keys; with true they are ASE
    ''' relation ids matched through the SASE foreign key stored on accounting relations. Requested
    ''' keys with no matching row are simply absent from the result.
    ''' </summary>
    Public Function GetDatasRelNecessidade(lstPKS As List(Of Integer), doASE As Boolean) As Dictionary(Of Integer, Date)
        Dim dicComValor As New Dictionary(Of Integer, Date)
        ' An empty key list returns an empty dictionary before any SQL is built.
        If lstPKS.Count = 0 Then Return New Dictionary(Of Integer, Date)
        Dim sqlText As String = ""

        If Not doASE Then
            ' DISTINCT is prefixed to the first column name so it ends up directly after SELECT in
            ' the generated statement.
            sqlText = DB.Select("DISTINCT " & M_RelacaoNecessidades.Columns.PK_RelacaoNecessidades, M_RelacaoNecessidades.Columns.DataRelacao).From(M_RelacaoNecessidades.Schema).BuildSqlStatement()
            sqlText &= "WHERE " & M_RelacaoNecessidades.Columns.PK_RelacaoNecessidades & " IN " & UtilService.BuildIN(lstPKS, "")

            Dim dtInfo As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlText, SQL.EmptyParam)

            For Each row As DataRow In dtInfo.Rows
                Dim pk_relnec As Int32 = row.Try(M_RelacaoNecessidades.Columns.PK_RelacaoNecessidades, 0)
                ' A NULL relation date is returned as Date.MinValue rather than being left out.
                Dim dataValidacao As Date = row.Try(M_RelacaoNecessidades.Columns.DataRelacao, Date.MinValue)
                dicComValor(pk_relnec) = dataValidacao
            Next
            Return dicComValor
        Else
            sqlText = DB.Select("DISTINCT " & M_RelacaoNecessidades.Columns.FK_RelacaoNecessidadeSASE, M_RelacaoNecessidades.Columns.DataRelacao).From(M_RelacaoNecessidades.Schema).BuildSqlStatement()
            ' The >0 condition excludes accounting relations with no ASE link, which store 0
            ' there.
            sqlText &= "WHERE " & M_RelacaoNecessidades.Columns.FK_RelacaoNecessidadeSASE & " IN " & UtilService.BuildIN(lstPKS, "") _
            & " AND " & M_RelacaoNecessidades.Columns.FK_RelacaoNecessidadeSASE & ">0 "
            Dim dtInfo As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlText, SQL.EmptyParam)
            For Each row As DataRow In dtInfo.Rows
                Dim pk_relnec As Int32 = row.Try(M_RelacaoNecessidades.Columns.FK_RelacaoNecessidadeSASE, 0)
                Dim dataValidacao As Date = row.Try(M_RelacaoNecessidades.Columns.DataRelacao, Date.MinValue)
                ' If several accounting relations point to the same ASE id with different dates,
                ' DISTINCT still returns each pair, and the last row read decides the date in the
                ' dictionary.
                dicComValor(pk_relnec) = dataValidacao
            Next
            Return dicComValor
        End If

    End Function

#End Region

End Class
End Namespace
