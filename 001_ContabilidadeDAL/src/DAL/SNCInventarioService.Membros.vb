' Members of SNCInventarioService that the first commit calls and no file holds, written from their callers.
Imports ContabilidadeDAL.DALContab
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Partial Public Class SNCInventarioService

    ''' <summary>
    ''' Amortizações do período (AmortMesCorrente das amortizações gravadas de MesInicial a MesFinal do ano) somadas por classe
    ''' patrimonial. Lê D_POCEAmortizacoes/D_POCEAmortizacoesValores como OperNaoOrcamentaisService.CarregaAmortizacaoValoresPeriodo;
    ''' usada por ImprimirAtivosNaoCorrentes como as regularizações de cada conta.
    ''' </summary>
    Public Function GetDicContaAmortizacoesPeriodo(AnoEconomico As Integer, MesInicial As Integer, MesFinal As Integer) As Dictionary(Of String, Double)
        Dim dc As New Dictionary(Of String, Double)
        Dim SqlTxt As String = DB.Select(D_POCEAmortizacoesValores.ClPatrimonialColumn.QualifiedName, "SUM(" & D_POCEAmortizacoesValores.AmortMesCorrenteColumn.QualifiedName & ") AS Valor").
            From(D_POCEAmortizacoesValores.Schema).
            InnerJoin(D_POCEAmortizacoes.PK_POCEAmortizacoesColumn, D_POCEAmortizacoesValores.FK_POCEAmortizacoesColumn).BuildSqlStatement()
        SqlTxt &= " WHERE " & D_POCEAmortizacoes.AnoColumn.QualifiedName & "=@AnoEconomico AND " & D_POCEAmortizacoes.MesColumn.QualifiedName & ">=@MesInicial AND " &
                  D_POCEAmortizacoes.MesColumn.QualifiedName & "<=@MesFinal GROUP BY " & D_POCEAmortizacoesValores.ClPatrimonialColumn.QualifiedName
        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlTxt,
                                    SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico), SQL.Parameter(Of Integer)("MesInicial", MesInicial), SQL.Parameter(Of Integer)("MesFinal", MesFinal))
        For Each r As DataRow In dt.Rows
            Dim Conta As String = DataRows.Try(Of String)(r, D_POCEAmortizacoesValores.Columns.ClPatrimonial, "")
            If Conta = "" Then Continue For
            dc(Conta) = DataRows.Try(Of Double)(r, "Valor", 0)
        Next
        Return dc
    End Function

End Class
End Namespace
