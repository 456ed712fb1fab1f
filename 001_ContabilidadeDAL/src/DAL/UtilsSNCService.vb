' Stands in for the UtilsSNCService members its callers use.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.DALContab

Namespace DAL
''' <summary>
''' SNC helpers: the per-year entry tables, the removal of annulled entries, the measure suffix of
''' the budget accounts and the official plan of accounts.
''' </summary>
Public Class UtilsSNCService

    ''' <summary>
    ''' Which annulments count, that is which condition the annulment entries of the year must meet.
    ''' </summary>
    Public Enum TiposRegistosParaAnulacao
        tipoReg_CodigoLancamento
        tipoReg_CodigoLancamento_IN
        tipoReg_CondicaoWhere
        tipoReg_DebitoCreditoNegativo
        tipoReg_EncargosContab
        tipoReg_EncargosSase
        tipoReg_EncargosSaseContab
        tipoReg_FKOrcamentoDespesa
        tipoReg_FKOrcamentoReceita
        tipoReg_FolhaCofreContab
        tipoReg_FolhaCofreSase
        tipoReg_FolhaCofreSaseContab
        tipoReg_FolhaVencimento
        tipoReg_RelNecSase
        tipoReg_RelNecSaseContab
    End Enum

#Region "Tabelas por ano"

    ''' <summary>
    ''' From 2019 on the entries of a year are in M_LancamentoPOC_&lt;Ano&gt; (see
    ''' MigracaoTabelasPorAno and LancamentoValidoParaTabela); earlier years are in M_LancamentoPOC.
    ''' </summary>
    Public Shared Function GetTableNameLancamentosPOC(Ano As Integer) As TabMLancPoc
        Dim Nome As String = If(Ano >= 2019, "M_LancamentoPOC_" & Ano, "M_LancamentoPOC")
        Return New TabMLancPoc(Nome, Nome & ".")
    End Function

    ''' <summary>
    ''' From 2019 on the extra data of a year is in M_LancamentoPOCDadosExtra_&lt;Ano&gt;; earlier
    ''' years are in M_LancamentoPOCDadosExtra.
    ''' </summary>
    Public Shared Function GetTableNameLancamentosPOCExtra(Ano As Integer) As TabMLancPocExtra
        Dim Nome As String = If(Ano >= 2019, "M_LancamentoPOCDadosExtra_" & Ano, "M_LancamentoPOCDadosExtra")
        Return New TabMLancPocExtra(Nome, Nome & ".")
    End Function

    ''' <summary>
    ''' The cost-accounting lines of every year are in D_Analitica (the callers filter by Ano).
    ''' </summary>
    Public Shared Function GetTableNameAnalitica(Ano As Integer) As TabDAnalit
        Return New TabDAnalit(Tables.D_Analitica, Tables.D_Analitica & ".")
    End Function

#End Region

#Region "Anulações"

    ''' <summary>
    ''' The condition the annulment entries must meet for the given kind; the column names carry
    ''' the table prefix. Valor is the entry code (tipoReg_CodigoLancamento, passed as @CodigoAnulacao)
    ''' or the caller's IN list (tipoReg_CodigoLancamento_IN); Condicao is the caller's condition
    ''' (tipoReg_CondicaoWhere).
    ''' </summary>
    Private Shared Function GetCondicaoAnulacoes(T As TabMLancPoc, Tipo As TiposRegistosParaAnulacao, Valor As String, Condicao As String) As String
        Dim P As String = T._NomeTabelaPCampos
        Select Case Tipo
            Case TiposRegistosParaAnulacao.tipoReg_CodigoLancamento
                Return "(" & P & "CodigoTipoLancamento = @CodigoAnulacao)"
            Case TiposRegistosParaAnulacao.tipoReg_CodigoLancamento_IN
                Return "(" & P & "CodigoTipoLancamento IN " & Valor & ")"
            Case TiposRegistosParaAnulacao.tipoReg_CondicaoWhere
                Return If(Trim(Condicao) = "", "(1 = 1)", "(" & Condicao & ")")
            Case TiposRegistosParaAnulacao.tipoReg_DebitoCreditoNegativo
                Return "((" & P & "ValorCredito < 0) OR (" & P & "ValorDebito < 0))"
            Case TiposRegistosParaAnulacao.tipoReg_EncargosContab
                Return "(" & P & "FK_Encargo > 0)"
            Case TiposRegistosParaAnulacao.tipoReg_EncargosSase
                Return "(" & P & "FK_EncargoSASE > 0)"
            Case TiposRegistosParaAnulacao.tipoReg_EncargosSaseContab
                Return "((" & P & "FK_Encargo > 0) OR (" & P & "FK_EncargoSASE > 0))"
            Case TiposRegistosParaAnulacao.tipoReg_FKOrcamentoDespesa
                Return "(" & P & "FK_OrcamentoDespesaValor > 0)"
            Case TiposRegistosParaAnulacao.tipoReg_FKOrcamentoReceita
                Return "(" & P & "FK_OrcamentoReceitaValor > 0)"
            Case TiposRegistosParaAnulacao.tipoReg_FolhaCofreContab
                Return "(" & P & "FK_FolhaCofre > 0)"
            Case TiposRegistosParaAnulacao.tipoReg_FolhaCofreSase
                Return "(" & P & "FK_FolhaCofreSASE > 0)"
            Case TiposRegistosParaAnulacao.tipoReg_FolhaCofreSaseContab
                Return "((" & P & "FK_FolhaCofre > 0) OR (" & P & "FK_FolhaCofreSASE > 0))"
            Case TiposRegistosParaAnulacao.tipoReg_FolhaVencimento
                Return "(" & P & "FK_FolhaVencimentos > 0)"
            Case TiposRegistosParaAnulacao.tipoReg_RelNecSase
                Return "(" & P & "FK_RelacaoNecessidadeSASE > 0)"
            Case TiposRegistosParaAnulacao.tipoReg_RelNecSaseContab
                Return "((" & P & "FK_RelacaoNecessidade > 0) OR (" & P & "FK_RelacaoNecessidadeSASE > 0))"
        End Select
        Return "(1 = 1)"
    End Function

    ''' <summary>
    ''' The annulment entries of the year that meet the kind's condition: PK_LancamentoPOC,
    ''' AnulacaoDePK_LancamentoPOC, the annulment's NumeroLancamento and the annulled entry's
    ''' (NumeroLancamentoAnulado).
    ''' </summary>
    Private Shared Function GetAnulacoes(Ano As Integer, Tipo As TiposRegistosParaAnulacao, Valor As String, Condicao As String) As DataTable
        Dim T As TabMLancPoc = GetTableNameLancamentosPOC(Ano)
        Dim P As String = T._NomeTabelaPCampos

        Dim sSQL As String = "SELECT " & P & "PK_LancamentoPOC, " & P & "AnulacaoDePK_LancamentoPOC, " & P & "NumeroLancamento, O.NumeroLancamento AS NumeroLancamentoAnulado "
        sSQL &= "FROM " & T._NomeTabela & " LEFT OUTER JOIN " & T._NomeTabela & " AS O ON O.PK_LancamentoPOC = " & P & "AnulacaoDePK_LancamentoPOC "
        sSQL &= "WHERE (" & P & "AnulacaoDePK_LancamentoPOC > 0) AND (" & P & "AnoEconomico = @AnoAnulacoes) "
        sSQL &= "AND " & GetCondicaoAnulacoes(T, Tipo, Valor, Condicao)

        Return SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("AnoAnulacoes", Ano), SQL.Parameter("CodigoAnulacao", If(Valor, "")))
    End Function

    ''' <summary>
    ''' Removes from Dt (in place) the rows of annulled entries and of the annulments themselves,
    ''' matched by PK_LancamentoPOC. Returns Dt.
    ''' </summary>
    Public Shared Function RemovePksAnulacoesFromDataTable(Dt As DataTable, Ano As Integer, Tipo As TiposRegistosParaAnulacao, Optional Valor As String = "", Optional Condicao As String = "") As DataTable
        If Dt Is Nothing OrElse Dt.Rows.Count = 0 OrElse Not Dt.Columns.Contains("PK_LancamentoPOC") Then Return Dt

        Dim Anulacoes As DataTable = GetAnulacoes(Ano, Tipo, Valor, Condicao)
        Dim Pks As New HashSet(Of Integer)
        For Each R As DataRow In Anulacoes.Rows
            Pks.Add(R.Try("PK_LancamentoPOC", 0))
            Pks.Add(R.Try("AnulacaoDePK_LancamentoPOC", 0))
        Next

        For i As Integer = Dt.Rows.Count - 1 To 0 Step -1
            If Pks.Contains(Dt.Rows(i).Try("PK_LancamentoPOC", 0)) Then Dt.Rows.RemoveAt(i)
        Next
        Return Dt
    End Function

    ''' <summary>
    ''' Removes from Dt (in place) the rows whose NumeroLancamento is that of an annulled entry or of
    ''' an annulment. Returns Dt.
    ''' </summary>
    Public Shared Function RemoveNumeroLancAnulacoesFromDataTable(Dt As DataTable, Ano As Integer, Tipo As TiposRegistosParaAnulacao, Optional Valor As String = "", Optional Condicao As String = "") As DataTable
        If Dt Is Nothing OrElse Dt.Rows.Count = 0 OrElse Not Dt.Columns.Contains("NumeroLancamento") Then Return Dt

        Dim Anulacoes As DataTable = GetAnulacoes(Ano, Tipo, Valor, Condicao)
        Dim Numeros As New HashSet(Of Integer)
        For Each R As DataRow In Anulacoes.Rows
            Numeros.Add(R.Try("NumeroLancamento", 0))
            Numeros.Add(R.Try("NumeroLancamentoAnulado", 0))
        Next

        For i As Integer = Dt.Rows.Count - 1 To 0 Step -1
            If Numeros.Contains(Dt.Rows(i).Try("NumeroLancamento", 0)) Then Dt.Rows.RemoveAt(i)
        Next
        Return Dt
    End Function

    ''' <summary>
    ''' The PKs of the entries annulled in the year by annulments that meet Condicao (columns with
    ''' the table prefix; empty for every annulment).
    ''' </summary>
    Public Shared Function GetLPKsAnulacoesLancPoc(Ano As Integer, Condicao As String) As List(Of Integer)
        Dim Anulacoes As DataTable = GetAnulacoes(Ano, TiposRegistosParaAnulacao.tipoReg_CondicaoWhere, "", Condicao)
        Return (From R As DataRow In Anulacoes.Rows Select R.Try("AnulacaoDePK_LancamentoPOC", 0)).Distinct().ToList()
    End Function

    ''' <summary>
    ''' A condition for the year's table: the entry is not annulled by an annulment that meets
    ''' Condicao (columns with the table prefix, which inside the subquery name the annulment).
    ''' </summary>
    Public Shared Function GetQuerySemAnulacoesLancPoc(Ano As Integer, Condicao As String) As String
        Dim T As TabMLancPoc = GetTableNameLancamentosPOC(Ano)
        Dim P As String = T._NomeTabelaPCampos
        Return "(" & P & "PK_LancamentoPOC NOT IN (SELECT " & P & "AnulacaoDePK_LancamentoPOC FROM " & T._NomeTabela & " " &
               "WHERE (" & P & "AnulacaoDePK_LancamentoPOC > 0) AND " & If(Trim(Condicao) = "", "(1 = 1)", Condicao) & "))"
    End Function

#End Region

#Region "Contas SNC"

    ''' <summary>
    ''' The measure suffix of a budget account: "_" and FFService.GetMedidaFF, or "" where the year
    ''' has no measure (before 2020).
    ''' </summary>
    Public Shared Function SetMedidaNaContaSNC(Ano As Integer, FF As String) As String
        Dim Medida As String = FFService.GetMedidaFF(Ano, If(FF, ""))
        If Medida = "" Then Return ""
        Return "_" & Medida
    End Function

    ''' <summary>
    ''' True for the school social support (ASE) source of the year, FFService.GetFF_119.
    ''' </summary>
    Public Function CheckFFAseParaSNC(FF As String, Ano As Integer) As Boolean
        Return FF = FFService.GetFF_119(Ano, "")
    End Function

    ''' <summary>
    ''' The revenue heading shown from 2019 on for a guide heading: the menu heading of the list line
    ''' whose guide heading is ClassEc, of the source FF first, then of any source; ClassEc when none.
    ''' </summary>
    Public Function GetRubricaReceitaParaVisualizacao(ClassEc As String, Lista As List(Of DTORubricasReceita2019), Ano As Integer, FF As String) As String
        If Lista Is Nothing Then Return ClassEc
        Dim Linha = Lista.FirstOrDefault(Function(x) x._RubricaParaGuia = ClassEc AndAlso x._FF = FF)
        If Linha Is Nothing Then Linha = Lista.FirstOrDefault(Function(x) x._RubricaParaGuia = ClassEc)
        If Linha Is Nothing OrElse String.IsNullOrEmpty(Linha._RubricaParaMenus) Then Return ClassEc
        Return Linha._RubricaParaMenus
    End Function

    ''' <summary>
    ''' Adds an account of the year to D_ContasPOC: ActualizacoesFuncoes.CriaNovoRegistoTabela_ContasPOC,
    ''' which skips a code the year already has.
    ''' </summary>
    Public Shared Sub CriaNovoRegistoTabela_ContasSNC_Atualizacoes(ByVal CodigoConta As String, ByVal DescricaoConta As String, ByVal Ativa As Integer, ByVal Ano As Integer, ByVal Classificacao As String,
                                               ByVal ClassificacaoAA As String, ByVal PCC As String, ByVal PCL As String, ByVal ContaIGEFEOficial As String, ByVal VidaUtilInventario As Double, ByVal TipoContaReceitaDespesa As String, ByVal BLC_DR1 As String,
                                               ByVal BLC_DR2 As String, ByVal SinalNegativo As Integer, VersaoAtualizacao As String)
        ActualizacoesFuncoes.CriaNovoRegistoTabela_ContasPOC(CodigoConta, DescricaoConta, Ativa, Ano, Classificacao, ClassificacaoAA, PCC, PCL, ContaIGEFEOficial, VidaUtilInventario,
                                                             TipoContaReceitaDespesa, BLC_DR1, BLC_DR2, SinalNegativo, VersaoAtualizacao)
    End Sub

    ''' <summary>
    ''' Adds each account of the list to the year, as the overload above (which writes the accounts
    ''' of school 1, the only school the callers pass).
    ''' </summary>
    Public Shared Sub CriaNovoRegistoTabela_ContasSNC_Atualizacoes(IdEscola As Integer, Ano As Integer, Contas As List(Of DTOContas), VersaoAtualizacao As String)
        For Each C As DTOContas In Contas
            CriaNovoRegistoTabela_ContasSNC_Atualizacoes(C._CodigoConta, C._DescricaoConta, If(C._ContaAtiva, 1, 0), Ano, C._Classificacao, C._ClassificacaoAA, "", "",
                                                         C.ContaOficialIGEFE, C._VidaUtil, C._TipoContaReceitaDespesa, C._RubricaBCL1, C._RubricaBCL2, If(C._RubricaNegativa, 1, 0), VersaoAtualizacao)
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the official accounts of the year in D_ContasPOC, as the 2018 opening and
    ''' MigracaoSNC_V1.InsereNovoPlano do: the rows the school never changed are deleted and the
    ''' official chart of the year is inserted again around the rows it changed.
    ''' </summary>
    Public Shared Sub DeleteAndCreateContas_Tabela(Ano As Integer, UtilizadorLOG As String)
        Dim strSQL As String = "DELETE FROM " & Tables.D_ContasPOC & " WHERE (AnoCivil = @Ano) AND (ISNULL(AlteracaoEscola,0) = 0)"
        SQL.X(SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter("Ano", Ano))
        Call New ContasSNCService().InsertPlanoContasSNCBaseDados(1, Ano, False, UtilizadorLOG, Nothing, 5000)
    End Sub

    ''' <summary>
    ''' The plan of accounts of the year: the accounts ContasService.GetContasEscola reads for school 1.
    ''' </summary>
    Public Shared Function LoadPlanoSNC_V2(Ano As Integer) As MapeadorPOC_Oficial.PlanoDeContas
        Return New MapeadorPOC_Oficial.PlanoDeContas(New ContasService().GetContasEscola(1, Ano).Values.ToList())
    End Function

#End Region

End Class
End Namespace
