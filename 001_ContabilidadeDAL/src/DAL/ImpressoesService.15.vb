' Both functions build the row source for a needs-list print map: one row per value line, with
' product, quantity, cost, economic classification, funding, activity and two approval markers.
' ImprimirMapaC043 covers a single relation whose cabimento and authorization data the caller
' passes in. ImprimirMapaC043a queries every relation of a school in a date range and looks up
' each cabimento number itself. Both read lines through RelacaoNecessidadesService and apply the
' same marker, cost-fallback and classification-format rules.
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.SubSonicHelper
Namespace DAL
Partial Public Class ImpressoesService

    ''' <summary>
    ''' The date strings only act as flags here: when they are non-empty, the per-line acceptance is
    ''' shown. They are also copied unchanged into every row.
    ''' </summary>
    Public Function ImprimirMapaC043(PKRelNec As Integer, NumeroRelNecessidades As Integer, DataCabimento As String, DataAutorizacao As String, NumeroCabimento As Integer, anoEconomico As Integer) As DataTable

        Dim NecServ As New RelacaoNecessidadesService
        Dim dt As New DataTable
        dt.Columns.Add("Produto", GetType(String))
        dt.Columns.Add("Quantidade", GetType(Double))
        dt.Columns.Add("CustoAproximado", GetType(Double))
        dt.Columns.Add("ClassificacaoEconomica", GetType(String))
        dt.Columns.Add("FonteFinanciamento", GetType(String))
        dt.Columns.Add("Actividade", GetType(String))
        dt.Columns.Add("Cabimento", GetType(String))
        dt.Columns.Add("DataCabimento", GetType(String))
        dt.Columns.Add("Auto", GetType(String))
        dt.Columns.Add("DataAuto", GetType(String))
        dt.AcceptChanges()

        ' PKRelNec selects the lines. NumeroRelNecessidades is not read by this function.
        Dim ListaValores = NecServ.GetListaRelacaoNecessidadesValores(PKRelNec)
        For Each v As DTORelacaoNecessidadesValor In ListaValores
            Dim Cabimento As String = "--"
            Dim Auto As String = "--"

            ' A blank date leaves "--". Otherwise an accepted line shows the cabimento number,
            ' e.g. 17 becomes "17", and a refused line shows "Não".
            If DataCabimento <> "" Then
                If v.Cabimentacao_Aceite = True Then
                    Cabimento = NumeroCabimento
                Else
                    Cabimento = "Não"
                End If
            End If

            If DataAutorizacao <> "" Then
                If v.Autorizacao_Aceite = True Then
                    Auto = "Sim"
                Else
                    Auto = "Não"
                End If
            End If

            Dim TotalValor As Double = v.ValorTotal_ComIva
            ' A zero VAT-inclusive total falls back to quantity × unit price rounded to 2
            ' decimals, e.g. 3 × 1.25 = 3.75.
            If TotalValor = 0 Then
                TotalValor = Math.Round((v.Quantidade_Necessaria * v.Valor_Unitario), 2)
            End If

            Dim CLEcon As String = v.Nome_ClassificacaoEconomica
            ' From economic year 2023 on, the classification name is rebuilt from alínea and
            ' subalínea. Earlier years keep the stored name.
            If anoEconomico >= 2023 Then
                CLEcon = UiExtensions.CLEconomicaToDotFormat_C1C2C3ALSA(CLEcon, v._AlineaClassifEcon, v._SubAlineaClassifEcon)
            End If

            ' Values are positional, so their order must match the column order added above.
            dt.Rows.Add(v.Nome_Produto, v.Quantidade_Necessaria, TotalValor, CLEcon, v.Nome_FonteFinanciamento, v.Nome_Atividade, Cabimento, DataCabimento, Auto, DataAutorizacao)
        Next

        Return dt
    End Function

    ''' <summary>
    ''' This adds NumeroRelacao and DataRelacao columns so rows from different relations stay
    ''' distinguishable. Rows come out grouped by relation in ascending relation number.
    ''' </summary>
    Public Function ImprimirMapaC043a(IDEscola As Integer, DataInicio As Date, DataFim As Date) As DataTable
        Dim NecServ As New RelacaoNecessidadesService
        Dim UtilServ As New UtilService
        Dim dt As New DataTable
        dt.Columns.Add("Produto", GetType(String))
        dt.Columns.Add("Quantidade", GetType(Double))
        dt.Columns.Add("CustoAproximado", GetType(Double))
        dt.Columns.Add("ClassificacaoEconomica", GetType(String))
        dt.Columns.Add("FonteFinanciamento", GetType(String))
        dt.Columns.Add("Actividade", GetType(String))
        dt.Columns.Add("Cabimento", GetType(String))
        dt.Columns.Add("DataCabimento", GetType(String))
        dt.Columns.Add("Auto", GetType(String))
        dt.Columns.Add("DataAuto", GetType(String))
        dt.Columns.Add("NumeroRelacao", GetType(Integer))
        dt.Columns.Add("DataRelacao", GetType(Date))
        dt.AcceptChanges()

        ' Dates are written day first, whatever the current culture, and parsed with style 105
        ' (dd-mm-yyyy); BETWEEN includes both ends.
        Dim sqlRelNec = DALContab.DB.Select(DALContab.M_RelacaoNecessidades.Columns.PK_RelacaoNecessidades, DALContab.M_RelacaoNecessidades.Columns.DataCabimento, DALContab.M_RelacaoNecessidades.Columns.DataAutorizacao, DALContab.M_RelacaoNecessidades.Columns.DataRelacao, DALContab.M_RelacaoNecessidades.Columns.NumeroRelacao).
            From(DALContab.M_RelacaoNecessidades.Schema).BuildSqlStatement + " WHERE (" + DALContab.M_RelacaoNecessidades.Columns.FK_Escola + " = @IDEscola) AND (" + DALContab.M_RelacaoNecessidades.Columns.DataRelacao + " BETWEEN CONVERT(DATETIME,'" & DataInicio.ToString("dd-MM-yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "',105) AND CONVERT(DATETIME,'" & DataFim.ToString("dd-MM-yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "',105)) " _
            + " ORDER BY " + DALContab.M_RelacaoNecessidades.Columns.NumeroRelacao
        ' Only the school id is passed as a parameter. The dates are already embedded as text.
        Dim dtRelNec = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, sqlRelNec, MilaLia.Core.SQL.Parameter("IDEscola", IDEscola))


        ' The cabimento lookup is loaded once, before the loop, rather than once per relation.
        Dim dcCabimentos = NecServ.GetDcCabimentosContabilidade()
        For Each rowrelNec As DataRow In dtRelNec.Rows
            Dim idRelAb = UtilServ.TryGetValue(rowrelNec(DALContab.M_RelacaoNecessidades.Columns.PK_RelacaoNecessidades), 0)
            Dim DataC As String = UtilServ.TryGetValue(rowrelNec("DataCabimento"), "")
            Dim DataA As String = UtilServ.TryGetValue(rowrelNec("DataAutorizacao"), "")
            Dim numeroRel = UtilServ.TryGetValue(rowrelNec("NumeroRelacao"), 0)
            ' The fallback 1900-01-01 has a year below 2023, so a relation without a date keeps
            ' the unformatted classification. The time part is dropped.
            Dim dataRel = UtilServ.TryGetValue(rowrelNec("DataRelacao"), New Date(1900, 1, 1)).Date
            Dim NumeroCabimento As Integer = 0
            ' A relation with no entry in the lookup gets cabimento number 0. That is the value
            ' shown when its accepted lines have a cabimento date.
            If dcCabimentos.ContainsKey(idRelAb) Then NumeroCabimento = dcCabimentos.Item(idRelAb).NumeroCabimento

            Dim ListaValores = NecServ.GetListaRelacaoNecessidadesValores(rowrelNec("PK_RelacaoNecessidades"))
            For Each v As DTORelacaoNecessidadesValor In ListaValores
                Dim Cabimento As String = "--"
                Dim Auto As String = "--"

                ' These are the same marker rules as in ImprimirMapaC043, but they are driven by
                ' this relation's own stored dates.
                If DataC <> "" Then
                    If v.Cabimentacao_Aceite = True Then
                        Cabimento = NumeroCabimento
                    Else
                        Cabimento = "Não"
                    End If

                End If

                If DataA <> "" Then
                    If v.Autorizacao_Aceite = True Then
                        Auto = "Sim"
                    Else
                        Auto = "Não"
                    End If

                End If

                Dim TotalValor As Double = v.ValorTotal_ComIva
                If TotalValor = 0 Then
                    TotalValor = Math.Round((v.Quantidade_Necessaria * v.Valor_Unitario), 2)
                End If

                Dim CLEcon As String = v.Nome_ClassificacaoEconomica
                ' The threshold here uses the relation's date year instead of a caller-supplied
                ' economic year.
                If dataRel.Year >= 2023 Then
                    CLEcon = UiExtensions.CLEconomicaToDotFormat_C1C2C3ALSA(CLEcon, v._AlineaClassifEcon, v._SubAlineaClassifEcon)
                End If

                ' The last two values fill the extra relation columns and must stay in that
                ' position.
                dt.Rows.Add(v.Nome_Produto, v.Quantidade_Necessaria, TotalValor, CLEcon, v.Nome_FonteFinanciamento, v.Nome_Atividade, Cabimento, DataC, Auto, DataA, numeroRel, dataRel)
            Next
        Next

        Return dt
    End Function

End Class
End Namespace
