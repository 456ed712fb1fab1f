' Turns analytic cost summaries into a flat report table and nudges per-row cost figures so that
' they add up to a base line's amounts. GrupoDados holds a date range, a school year and a list of
' main lines. Its ToDataTable expands each main line through ToListaResumo and writes every
' summary as one row of formatted strings. Each indirect-cost code returned by
' GetDcCodigoCustoIndireto for that year adds a block of six columns. The RetificaDiferencaLinha
' routines move the gap between a base line's field and a given total onto a single row that has
' NumAlunos > 0. Arrendonda2casasDecimais rounds a summary's amount fields to two decimals.
Imports TribunalContasModels
Imports InovarDal
Imports InovarServices
Namespace DAL
Partial Public Class MapasAnaliticaService

    Public Class GrupoDados

        Public Property DataInicial As Date
        Public Property DataFinal As Date
        Public Property LinhasPrincipais As List(Of InfoLinhaPrincipal)
        Public Property AnoLetivo As Integer

        ''' <summary>
        ''' Stores the inputs as given; AnoLetivo is what ToDataTable later uses to pick the
        ''' indirect-cost codes.
        ''' </summary>
        Public Sub New(DataIni As Date, DataFim As Date, Lista As List(Of InfoLinhaPrincipal), AnoLetivo As Integer)

            Me.DataInicial = DataIni
            Me.DataFinal = DataFim
            Me.LinhasPrincipais = Lista
            Me.AnoLetivo = AnoLetivo
        End Sub

        ''' <summary>
        ''' Every cell is a string, and numbers are formatted with "0.000", so each shows three
        ''' decimals using the current culture's separator. The layout is 10 fixed columns, then 6
        ''' per indirect-cost code, then 2 closing totals; with two codes that is 10 + 12 + 2 = 24
        ''' columns.
        ''' </summary>
        Public Function ToDataTable() As DataTable

            Dim dt As New DataTable()
            dt.Columns.Add("CentroCustos", GetType(String))
            dt.Columns.Add("ContaPOC", GetType(String))
            dt.Columns.Add("NumAlunos", GetType(String))
            dt.Columns.Add("PD", GetType(String))
            dt.Columns.Add("PND", GetType(String))
            dt.Columns.Add("Func", GetType(String))
            dt.Columns.Add("A", GetType(String))
            dt.Columns.Add("O", GetType(String))
            dt.Columns.Add("Total", GetType(String))
            dt.Columns.Add("CustoPorUnidadeImputacao", GetType(String))
            ' Fetched once and enumerated twice, for the headers and for each row, so the cell
            ' values stay in the same order as the column names.
            Dim DcCodigoCustoIndireto = GetDcCodigoCustoIndireto(AnoLetivo)
            For Each Codigo In DcCodigoCustoIndireto.Keys
                dt.Columns.Add("PD " & Codigo, GetType(String))
                dt.Columns.Add("PND " & Codigo, GetType(String))
                dt.Columns.Add("Func " & Codigo, GetType(String))
                dt.Columns.Add("A " & Codigo, GetType(String))
                dt.Columns.Add("O " & Codigo, GetType(String))
                dt.Columns.Add("Total " & Codigo, GetType(String))
            Next
            dt.Columns.Add("TotalCustoIndireto", GetType(String))
            dt.Columns.Add("TotalCustoDiretoMaisIndireto", GetType(String))


            dt.AcceptChanges()
            For Each _grupoinfo In LinhasPrincipais

                ' Each main line expands into its own summary list, and each summary there becomes
                ' one table row.
                Dim lst = _grupoinfo.ToListaResumo()
                For Each _info In lst
                    Dim _listarow As New List(Of String)

                    _listarow.AddRange({_info.CentroCustos, _info.ContaPOC, _info.NumAlunos.ToString(), _info.PD.ToString("0.000"), _info.PND.ToString("0.000"), _info.Func.ToString("0.000"), _info.A.ToString("0.000"), _info.O.ToString("0.000"), _info.Total.ToString("0.000"), _info.CustoPorUnidadeImputacao.ToString("0.000")})
                    For Each Codigo In DcCodigoCustoIndireto.Keys
                        ' The lookup runs for every row, not only for 91 accounts, so each
                        ' summary's DcCIndireto must answer for every code of the year.
                        Dim ResumoCustoIndire = _info.DcCIndireto(Codigo)
                        ' Only accounts beginning with "91" carry indirect-cost values; for
                        ' example "9112" is filled and "6221" gets six empty strings, which keeps
                        ' the row as wide as the header.
                        If _info.ContaPOC.StartsWith("91") Then
                            _listarow.AddRange({ResumoCustoIndire.PD.ToString("0.000"), ResumoCustoIndire.PND.ToString("0.000"), ResumoCustoIndire.Func.ToString("0.000"), ResumoCustoIndire.A.ToString("0.000"), ResumoCustoIndire.O.ToString("0.000"), ResumoCustoIndire.Total.ToString("0.000")})
                        Else
                            _listarow.AddRange({"", "", "", "", "", ""})
                        End If
                    Next

                    ' The same "91" rule decides whether the two closing totals are written or
                    ' left blank.
                    If _info.ContaPOC.StartsWith("91") Then
                        _listarow.AddRange({_info.TotalCustoIndireto.ToString("0.000"), _info.TotalCustoDiretoMaisIndireto.ToString("0.000")})
                    Else
                        _listarow.AddRange({"", ""})
                    End If

                    ' The array length must equal the column count, 10 + 6 × codes + 2, or
                    ' Rows.Add rejects it.
                    dt.Rows.Add(_listarow.ToArray())
                Next
            Next

            ' Commits the added rows, so they report Unchanged instead of Added to any caller that
            ' checks RowState or GetChanges.
            dt.AcceptChanges()

            Return dt
        End Function

    End Class

    ''' <summary>
    ''' Only rows with NumAlunos &gt; 0 are touched, and nothing happens when there are none or when
    ''' LinhaBase is Nothing. The gap is LinhaBase.Func minus Total. A negative gap is taken from
    ''' the first row holding the largest Func; if that row would go negative, every selected row is
    ''' zeroed and that row takes the whole base value. For example, with base 100, Total 115 and
    ''' max 10, the row would drop to −5, so it becomes 100 and the others 0. A positive gap is
    ''' added to the first row holding the smallest Func.
    ''' </summary>
    Private Sub RetificaDiferencaLinhaFunc(ByRef LstInfo As List(Of DTOResumoAnalitica), LinhaBase As DTOResumoAnalitica, Total As Decimal)
        If LinhaBase Is Nothing Then Exit Sub
        Dim lstsel = LstInfo.FindAll(Function(x) x.NumAlunos > 0)
        If lstsel.Count = 0 Then Exit Sub
        Dim Diferenca = LinhaBase.Func - Total
        If Diferenca < 0 Then
            Dim maxA = lstsel.Max(Function(x) x.Func)

            Dim Info As DTOResumoAnalitica = lstsel.Find(Function(x) x.Func = maxA)

            Info.Func = Info.Func + Diferenca
            If Info.Func < 0 Then
                lstsel.ForEach(Sub(x) x.Func = 0)
                Info.Func = LinhaBase.Func
            End If
        ElseIf Diferenca > 0 Then
            Dim minA = lstsel.Min(Function(x) x.Func)
            Dim Info As DTOResumoAnalitica = lstsel.Find(Function(x) x.Func = minA)
            Info.Func = Info.Func + Diferenca
        End If
    End Sub

    ''' <summary>
    ''' Same rule as the Func routine, applied to A. For example, with base 50.00 and Total 50.01,
    ''' 0.01 is taken off the row with the largest A.
    ''' </summary>
    Private Sub RetificaDiferencaLinhaAmort(ByRef LstInfo As List(Of DTOResumoAnalitica), LinhaBase As DTOResumoAnalitica, Total As Decimal)
        If LinhaBase Is Nothing Then Exit Sub
        Dim lstsel = LstInfo.FindAll(Function(x) x.NumAlunos > 0)
        If lstsel.Count = 0 Then Exit Sub
        Dim Diferenca = LinhaBase.A - Total
        If Diferenca < 0 Then
            Dim maxA = lstsel.Max(Function(x) x.A)

            Dim Info As DTOResumoAnalitica = lstsel.Find(Function(x) x.A = maxA)

            Info.A = Info.A + Diferenca
            If Info.A < 0 Then
                lstsel.ForEach(Sub(x) x.A = 0)
                Info.A = LinhaBase.A
            End If
        ElseIf Diferenca > 0 Then
            Dim minA = lstsel.Min(Function(x) x.A)
            Dim Info As DTOResumoAnalitica = lstsel.Find(Function(x) x.A = minA)
            Info.A = Info.A + Diferenca
        End If
    End Sub

    ''' <summary>
    ''' Same rule, applied to O: a shortfall goes onto the smallest O row, and an excess is taken
    ''' off the largest.
    ''' </summary>
    Private Sub RetificaDiferencaLinhaOutros(ByRef LstInfo As List(Of DTOResumoAnalitica), LinhaBase As DTOResumoAnalitica, Total As Decimal)
        If LinhaBase Is Nothing Then Exit Sub
        Dim lstsel = LstInfo.FindAll(Function(x) x.NumAlunos > 0)
        If lstsel.Count = 0 Then Exit Sub
        Dim Diferenca = LinhaBase.O - Total
        If Diferenca < 0 Then
            Dim maxA = lstsel.Max(Function(x) x.O)

            Dim Info As DTOResumoAnalitica = lstsel.Find(Function(x) x.O = maxA)

            Info.O = Info.O + Diferenca
            If Info.O < 0 Then
                lstsel.ForEach(Sub(x) x.O = 0)
                Info.O = LinhaBase.O
            End If
        ElseIf Diferenca > 0 Then
            Dim minA = lstsel.Min(Function(x) x.O)
            Dim Info As DTOResumoAnalitica = lstsel.Find(Function(x) x.O = minA)
            Info.O = Info.O + Diferenca
        End If
    End Sub

    ''' <summary>
    ''' Same rule, applied to Total. For example, with base 200, Total 199.98 and row Totals 120 and
    ''' 79.98, the 0.02 goes to the 79.98 row, giving 80.
    ''' </summary>
    Private Sub RetificaDiferencaLinhaTotal(ByRef LstInfo As List(Of DTOResumoAnalitica), LinhaBase As DTOResumoAnalitica, Total As Decimal)
        If LinhaBase Is Nothing Then Exit Sub
        Dim lstsel = LstInfo.FindAll(Function(x) x.NumAlunos > 0)
        If lstsel.Count = 0 Then Exit Sub
        Dim Diferenca = LinhaBase.Total - Total
        If Diferenca < 0 Then
            Dim maxA = lstsel.Max(Function(x) x.Total)

            Dim Info As DTOResumoAnalitica = lstsel.Find(Function(x) x.Total = maxA)

            Info.Total = Info.Total + Diferenca
            If Info.Total < 0 Then
                lstsel.ForEach(Sub(x) x.Total = 0)
                Info.Total = LinhaBase.Total
            End If
        ElseIf Diferenca > 0 Then
            Dim minA = lstsel.Min(Function(x) x.Total)
            Dim Info As DTOResumoAnalitica = lstsel.Find(Function(x) x.Total = minA)
            Info.Total = Info.Total + Diferenca
        End If
    End Sub

    ''' <summary>
    ''' Same rule, applied to CustoPorUnidadeImputacao. Here the base per-unit figure is matched by
    ''' the sum of the rows' per-unit figures, because Total is whatever the caller passes.
    ''' </summary>
    Private Sub RetificaDiferencaLinhaCustoAl(ByRef LstInfo As List(Of DTOResumoAnalitica), LinhaBase As DTOResumoAnalitica, Total As Decimal)
        If LinhaBase Is Nothing Then Exit Sub
        Dim lstsel = LstInfo.FindAll(Function(x) x.NumAlunos > 0)
        If lstsel.Count = 0 Then Exit Sub
        Dim Diferenca = LinhaBase.CustoPorUnidadeImputacao - Total
        If Diferenca < 0 Then
            Dim maxA = lstsel.Max(Function(x) x.CustoPorUnidadeImputacao)

            Dim Info As DTOResumoAnalitica = lstsel.Find(Function(x) x.CustoPorUnidadeImputacao = maxA)

            Info.CustoPorUnidadeImputacao = Info.CustoPorUnidadeImputacao + Diferenca
            If Info.CustoPorUnidadeImputacao < 0 Then
                lstsel.ForEach(Sub(x) x.CustoPorUnidadeImputacao = 0)
                Info.CustoPorUnidadeImputacao = LinhaBase.CustoPorUnidadeImputacao
            End If
        ElseIf Diferenca > 0 Then
            Dim minA = lstsel.Min(Function(x) x.CustoPorUnidadeImputacao)
            Dim Info As DTOResumoAnalitica = lstsel.Find(Function(x) x.CustoPorUnidadeImputacao = minA)
            Info.CustoPorUnidadeImputacao = Info.CustoPorUnidadeImputacao + Diferenca
        End If
    End Sub

    ''' <summary>
    ''' Each of the seven fields is rounded on its own with UtilService.Arredonda, so Total is not
    ''' rebuilt from the rounded parts and may differ from their sum. A Nothing summary is skipped.
    ''' </summary>
    Private Sub Arrendonda2casasDecimais(ByRef Info As DTOResumoAnalitica)
        If Info Is Nothing Then Exit Sub
        Info.PD = UtilService.Arredonda(Info.PD, 2)
        Info.PND = UtilService.Arredonda(Info.PND, 2)
        Info.Func = UtilService.Arredonda(Info.Func, 2)
        Info.A = UtilService.Arredonda(Info.A, 2)
        Info.O = UtilService.Arredonda(Info.O, 2)
        Info.Total = UtilService.Arredonda(Info.Total, 2)
        Info.CustoPorUnidadeImputacao = UtilService.Arredonda(Info.CustoPorUnidadeImputacao, 2)
    End Sub

End Class
End Namespace
