' Stands in for EstatisticaOrcamentoService, the budget statistics RelatorioCGservice reads.
Imports ContabilidadeDAL.DALContab
Imports MilaLia.Core
Namespace DAL
''' <summary>
''' Budget statistics for one school and year, beside EstatisticaReceitaService and EstatisticaDespesaService: the
''' budgeted values of the revenue lines (E_OrcamentoReceitaValores.ValorOrcamentado) and of the expense lines
''' (E_OrcamentoValores.Valor), under the keys RelatorioCGservice reads.
''' </summary>
Public Class EstatisticaOrcamentoService

    ''' <summary>
    ''' Year totals with keys "Orçamento da Receita" and "Orçamento da Despesa", each rounded to 2 decimals.
    ''' </summary>
    Public Function Get_Geral(Ano As Integer, IDEscola As Integer) As Dictionary(Of String, Double)
        Dim rValor As New Dictionary(Of String, Double)
        rValor.Add("Orçamento da Receita", UtilService.Arredonda(Get_PorFF(Ano, IDEscola, True).Values.Sum(), 2))
        rValor.Add("Orçamento da Despesa", UtilService.Arredonda(Get_PorFF(Ano, IDEscola, False).Values.Sum(), 2))
        Return rValor
    End Function

    ''' <summary>
    ''' Per funding source number: "Orçamento da Receita", "Orçamento da Despesa" and "Diferença" (revenue minus expense).
    ''' Sources with neither are left out, as in EstatisticaReceitaService.Get_FF.
    ''' </summary>
    Public Function Get_FF(Ano As Integer, IDEscola As Integer) As Dictionary(Of String, Dictionary(Of String, Double))
        Dim rDicionario As New Dictionary(Of String, Dictionary(Of String, Double))
        Dim dcReceita As Dictionary(Of String, Double) = Get_PorFF(Ano, IDEscola, True)
        Dim dcDespesa As Dictionary(Of String, Double) = Get_PorFF(Ano, IDEscola, False)

        For Each FF In dcReceita.Keys.Union(dcDespesa.Keys).OrderBy(Function(x) x)
            Dim Receita As Double = If(dcReceita.ContainsKey(FF), dcReceita(FF), 0)
            Dim Despesa As Double = If(dcDespesa.ContainsKey(FF), dcDespesa(FF), 0)
            If Receita = 0 AndAlso Despesa = 0 Then Continue For

            Dim rDictionary As New Dictionary(Of String, Double)
            rDictionary.Add("Orçamento da Receita", Receita)
            rDictionary.Add("Orçamento da Despesa", Despesa)
            rDictionary.Add("Diferença", UtilService.Arredonda(Receita - Despesa, 2))
            rDicionario.Add(FF, rDictionary)
        Next

        Return rDicionario
    End Function

    ''' <summary>
    ''' "Orçamento da Receita" and "Orçamento da Despesa" of the two prior years and the requested one (Get_Geral),
    ''' keyed by the year as text, as EstatisticaReceitaService.Get_Analogo.
    ''' </summary>
    Public Function Get_Analogo(Ano As Integer, IDEscola As Integer) As Dictionary(Of String, Dictionary(Of String, Double))
        Dim rDicionario As New Dictionary(Of String, Dictionary(Of String, Double))
        Dim Receita As New Dictionary(Of String, Double)
        Dim Despesa As New Dictionary(Of String, Double)

        For Each a In {Ano - 2, Ano - 1, Ano}
            Dim dOrcamento As Dictionary(Of String, Double) = Get_Geral(a, IDEscola)
            Receita.Add(a, dOrcamento("Orçamento da Receita"))
            Despesa.Add(a, dOrcamento("Orçamento da Despesa"))
        Next

        rDicionario.Add("Orçamento da Receita", Receita)
        rDicionario.Add("Orçamento da Despesa", Despesa)

        Return rDicionario
    End Function

    ''' <summary>
    ''' Budgeted value per funding source number of the school's revenue budgets (Receita) or expense budgets, rounded
    ''' to 2 decimals.
    ''' </summary>
    Private Function Get_PorFF(Ano As Integer, IDEscola As Integer, Receita As Boolean) As Dictionary(Of String, Double)
        Dim strQuery As String
        If Receita Then
            strQuery = "SELECT " & D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & " AS FF, SUM(" & E_OrcamentoReceitaValores.ValorOrcamentadoColumn.QualifiedName & ") AS Valor "
            strQuery &= "FROM " & Tables.E_OrcamentoReceita & " INNER JOIN "
            strQuery &= Tables.E_OrcamentoReceitaValores & " ON " & E_OrcamentoReceitaValores.FK_OrcamentoReceitaColumn.QualifiedName & " = " & E_OrcamentoReceita.PK_OrcamentoReceitaColumn.QualifiedName & " INNER JOIN "
            strQuery &= Tables.D_FonteFinanciamento & " ON " & D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & " = " & E_OrcamentoReceita.FK_FonteFinanciamentoColumn.QualifiedName & " "
            strQuery &= "WHERE (" & E_OrcamentoReceita.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & E_OrcamentoReceita.AnoEconomicoColumn.QualifiedName & " = @Ano) "
        Else
            strQuery = "SELECT " & D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & " AS FF, SUM(" & E_OrcamentoValores.ValorColumn.QualifiedName & ") AS Valor "
            strQuery &= "FROM " & Tables.E_Orcamento & " INNER JOIN "
            strQuery &= Tables.E_OrcamentoValores & " ON " & E_OrcamentoValores.FK_OrcamentoColumn.QualifiedName & " = " & E_Orcamento.PK_OrcamentoColumn.QualifiedName & " INNER JOIN "
            strQuery &= Tables.D_FonteFinanciamento & " ON " & D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & " = " & E_Orcamento.FK_FonteFinanciamentoColumn.QualifiedName & " "
            strQuery &= "WHERE (" & E_Orcamento.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & E_Orcamento.AnoEconomicoColumn.QualifiedName & " = @Ano) "
        End If
        strQuery &= "GROUP BY " & D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & " "
        strQuery &= "ORDER BY FF "

        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strQuery, SQL.Parameter(Of Integer)("IDEscola", IDEscola), New SqlClient.SqlParameter() {SQL.Parameter(Of Integer)("Ano", Ano)})

        Dim rValor As New Dictionary(Of String, Double)
        For Each r As DataRow In dt.Rows
            Dim FF As String = Extensions.Data.DataRows.Try(Of String)(r, "FF", "")
            Dim Valor As Double = UtilService.Arredonda(Extensions.Data.DataRows.Try(Of Double)(r, "Valor", 0), 2)
            If rValor.ContainsKey(FF) Then rValor(FF) = UtilService.Arredonda(rValor(FF) + Valor, 2) Else rValor.Add(FF, Valor)
        Next
        Return rValor
    End Function

End Class
End Namespace
