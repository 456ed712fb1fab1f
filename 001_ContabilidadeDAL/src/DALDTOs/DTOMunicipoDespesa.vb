' Groups the expense lines of one municipality report and turns them into a table that ends with a
' subtotal row. Callers fill Linhas and then call AtualizaSubTotal to compute the per-month
' subtotals and the budget, total and balance subtotals. ToDataTable or ToDataTable_ComDecimais
' then copy each line and those stored subtotals into a 21-column DataTable, and ToExcel turns the
' string version into bytes. The export methods do not recompute subtotals, so AtualizaSubTotal
' has to run after the last change to Linhas, or the subtotal row shows outdated values or zeros.
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core.Extensions.Data

Namespace DALDTOs
Public Class DTOMunicipoDespesa
    Public Sub New()

        ' Both constructors create the list and the twelve month keys, so exporting an empty
        ' report works and yields only a subtotal row of zeros.
        Linhas = New List(Of DTOMunicipoDespesaLinha)
        'tenho de inicializar uma hash com todos os meses para caso dê erro aparecer logo...
        HashSubTotMeses = New Dictionary(Of Integer, Double)
        For i As Integer = 1 To 12
            HashSubTotMeses.Add(i, 0.0)
        Next
    End Sub

    ''' <summary>
    ''' Ano, MesInicial, MesFinal and Folio are only stored here; none of the calculations in this
    ''' class read them.
    ''' </summary>
    Sub New(Ano As Integer, MesInicial As Integer, MesFinal As Integer, Folio As String)

        Me.Ano = Ano
        Me.MesInicial = MesInicial
        Me.MesFinal = MesFinal
        Me.Folio = Folio
        Linhas = New List(Of DTOMunicipoDespesaLinha)
        'tenho de inicializar uma hash com todos os meses para caso dê erro aparecer logo...
        HashSubTotMeses = New Dictionary(Of Integer, Double)
        For i As Integer = 1 To 12
            HashSubTotMeses.Add(i, 0.0)
        Next

    End Sub

    ''' <summary>
    ''' Each month subtotal sums that month across all lines, so every line must hold keys 1 to 12
    ''' or the indexer throws; the line constructors always create them. All twelve months are
    ''' summed regardless of MesInicial and MesFinal.
    ''' </summary>
    Sub AtualizaSubTotal()
        For i As Integer = 1 To 12
            HashSubTotMeses(i) = UtilService.Arredonda(Linhas.Sum(Function(x) x.HashValorMeses(i)), 2)
        Next

        STotalOrcIni = UtilService.Arredonda(Linhas.Sum(Function(x) x.OrcInicial), 2)
        STotalOrcMod = UtilService.Arredonda(Linhas.Sum(Function(x) x.OrcModificacoes), 2)

        ' The year total adds the monthly subtotals that have already gone through Arredonda, not
        ' the lines' own Total values.
        STotalTot = HashSubTotMeses.Values.Sum
        ' Two lines with OrcInicial 100 and 50, OrcModificacoes 10 and 0, and monthly sums
        ' totalling 30 and 20 give STotalSaldo 150 + 10 - 50 = 110. STotalTransf is not set here
        ' and keeps whatever the caller assigned.
        STotalSaldo = STotalOrcIni + STotalOrcMod - STotalTot

    End Sub

    Public Enum Tipo
        DespesaPaga
        CompromissosAssumidos
    End Enum


    ''' <summary>
    ''' Converte os dados para Um datatable para gerar o excel
    ''' </summary>
    ''' <returns></returns>
    Function ToDataTable() As DataTable
        ' Every column is a string, so amounts are written as text formatted with "0.00", using
        ' the current culture's decimal separator.
        Dim dt As New DataTable
        dt.Columns.Add("Designação", GetType(String))
        dt.Columns.Add("Fólio", GetType(String))
        dt.Columns.Add("Atividade", GetType(String))
        dt.Columns.Add("Medida", GetType(String))
        dt.Columns.Add("Orçamento I.", GetType(String))
        dt.Columns.Add("Mod. Orç.", GetType(String))
        dt.Columns.Add("Jan", GetType(String))
        dt.Columns.Add("Fev", GetType(String))
        dt.Columns.Add("Mar", GetType(String))
        dt.Columns.Add("Abr", GetType(String))
        dt.Columns.Add("Mai", GetType(String))
        dt.Columns.Add("Jun", GetType(String))
        dt.Columns.Add("Jul", GetType(String))
        dt.Columns.Add("Ago", GetType(String))
        dt.Columns.Add("Set", GetType(String))
        dt.Columns.Add("Out", GetType(String))
        dt.Columns.Add("Nov", GetType(String))
        dt.Columns.Add("Dez", GetType(String))
        dt.Columns.Add("Total", GetType(String))
        dt.Columns.Add("Transferido", GetType(String))
        dt.Columns.Add("Saldo", GetType(String))
        dt.AcceptChanges()

        ' Values are passed by position and must stay in the same order as the 21 columns added
        ' above. GetValorMes returns 0 for a missing month instead of throwing.
        For Each lin In Linhas
            dt.Rows.Add(lin.Descricao, lin.Folio, lin.Atividade, lin.Medida, lin.OrcInicial.ToString("0.00"), lin.OrcModificacoes.ToString("0.00"),
                        lin.GetValorMes(1).ToString("0.00"),
                        lin.GetValorMes(2).ToString("0.00"),
                        lin.GetValorMes(3).ToString("0.00"),
                        lin.GetValorMes(4).ToString("0.00"),
                        lin.GetValorMes(5).ToString("0.00"),
                        lin.GetValorMes(6).ToString("0.00"),
                        lin.GetValorMes(7).ToString("0.00"),
                        lin.GetValorMes(8).ToString("0.00"),
                        lin.GetValorMes(9).ToString("0.00"),
                        lin.GetValorMes(10).ToString("0.00"),
                        lin.GetValorMes(11).ToString("0.00"),
                        lin.GetValorMes(12).ToString("0.00"),
                        lin.Total.ToString("0.00"), lin.Transferido.ToString("0.00"), lin.Saldo.ToString("0.00"))
        Next

        'colocar a linha de subtotais
        dt.Rows.Add("Sub Total", "", "", "", STotalOrcIni.ToString("0.00"), STotalOrcMod.ToString("0.00"),
                        HashSubTotMeses(1).ToString("0.00"),
                        HashSubTotMeses(2).ToString("0.00"),
                        HashSubTotMeses(3).ToString("0.00"),
                        HashSubTotMeses(4).ToString("0.00"),
                        HashSubTotMeses(5).ToString("0.00"),
                        HashSubTotMeses(6).ToString("0.00"),
                        HashSubTotMeses(7).ToString("0.00"),
                        HashSubTotMeses(8).ToString("0.00"),
                        HashSubTotMeses(9).ToString("0.00"),
                        HashSubTotMeses(10).ToString("0.00"),
                        HashSubTotMeses(11).ToString("0.00"),
                        HashSubTotMeses(12).ToString("0.00"), STotalTot.ToString("0.00"), STotalTransf.ToString("0.00"), STotalSaldo.ToString("0.00"))

        ' AcceptChanges marks every added row as Unchanged, so the returned table has no pending
        ' changes.
        dt.AcceptChanges()
        Return dt
    End Function

    ''' <summary>
    ''' Converte os dados para Um datatable para gerar o excel
    ''' </summary>
    ''' <returns></returns>
    Function ToDataTable_ComDecimais() As DataTable
        ' Same layout as ToDataTable, but the month, Total, Transferido and Saldo columns are
        ' Double so the spreadsheet receives numbers; the two budget columns stay formatted
        ' strings.
        Dim dt As New DataTable
        dt.Columns.Add("Designação", GetType(String))
        dt.Columns.Add("Fólio", GetType(String))
        dt.Columns.Add("Atividade", GetType(String))
        dt.Columns.Add("Medida", GetType(String))
        dt.Columns.Add("Orçamento I.", GetType(String))
        dt.Columns.Add("Mod. Orç.", GetType(String))
        dt.Columns.Add("Jan", GetType(Double))
        dt.Columns.Add("Fev", GetType(Double))
        dt.Columns.Add("Mar", GetType(Double))
        dt.Columns.Add("Abr", GetType(Double))
        dt.Columns.Add("Mai", GetType(Double))
        dt.Columns.Add("Jun", GetType(Double))
        dt.Columns.Add("Jul", GetType(Double))
        dt.Columns.Add("Ago", GetType(Double))
        dt.Columns.Add("Set", GetType(Double))
        dt.Columns.Add("Out", GetType(Double))
        dt.Columns.Add("Nov", GetType(Double))
        dt.Columns.Add("Dez", GetType(Double))
        dt.Columns.Add("Total", GetType(Double))
        dt.Columns.Add("Transferido", GetType(Double))
        dt.Columns.Add("Saldo", GetType(Double))
        dt.AcceptChanges()

        ' Each Double goes into its typed column as it is, so no rounding or formatting happens
        ' for these columns here.
        For Each lin In Linhas
            dt.Rows.Add(lin.Descricao, lin.Folio, lin.Atividade, lin.Medida, lin.OrcInicial.ToString("0.00"), lin.OrcModificacoes.ToString("0.00"),
                        lin.GetValorMes(1),
                        lin.GetValorMes(2),
                        lin.GetValorMes(3),
                        lin.GetValorMes(4),
                        lin.GetValorMes(5),
                        lin.GetValorMes(6),
                        lin.GetValorMes(7),
                        lin.GetValorMes(8),
                        lin.GetValorMes(9),
                        lin.GetValorMes(10),
                        lin.GetValorMes(11),
                        lin.GetValorMes(12),
                        lin.Total, lin.Transferido, lin.Saldo)
        Next

        'colocar a linha de subtotais
        dt.Rows.Add("Sub Total", "", "", "", STotalOrcIni.ToString("0.00"), STotalOrcMod.ToString("0.00"),
                        HashSubTotMeses(1),
                        HashSubTotMeses(2),
                        HashSubTotMeses(3),
                        HashSubTotMeses(4),
                        HashSubTotMeses(5),
                        HashSubTotMeses(6),
                        HashSubTotMeses(7),
                        HashSubTotMeses(8),
                        HashSubTotMeses(9),
                        HashSubTotMeses(10),
                        HashSubTotMeses(11),
                        HashSubTotMeses(12), STotalTot, STotalTransf, STotalSaldo)

        dt.AcceptChanges()
        Return dt
    End Function
    ''' <summary>
    ''' Exports the string-only table. ToArray copies the whole buffer regardless of the stream
    ''' position that ToExcelStream leaves.
    ''' </summary>
    Function ToExcel() As Byte()
        Dim dt As DataTable = ToDataTable()
        Dim ms As New IO.MemoryStream
        dt.ToExcelStream(ms)
        Return ms.ToArray
    End Function


    Property Ano As Integer
    Property MesInicial As Integer
    Property MesFinal As Integer
    Property Folio As String
    Property Linhas As List(Of DTOMunicipoDespesaLinha)

    'sub totais.
    Property STotalOrcIni As Double
    Property STotalOrcMod As Double
    ''' <summary>
    ''' STotalTransf is written to the subtotal row but changes only when a caller sets it.
    ''' </summary>
    Property STotalTransf As Double
    Property STotalSaldo As Double
    Property STotalTot As Double

    ''' <summary>
    ''' The constructors create keys 1 to 12, and the export methods index them directly.
    ''' </summary>
    Property HashSubTotMeses As Dictionary(Of Integer, Double)

End Class


End Namespace
