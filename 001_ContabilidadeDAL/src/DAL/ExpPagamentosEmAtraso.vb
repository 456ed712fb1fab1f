' Stands in for the missing ExpPagamentosEmAtraso: the IGEFE file of overdue payments (AgregadorExportacaoIgefe).

Namespace DAL
    Public Class ExpPagamentosEmAtraso

        ''' <summary>
        ''' Pagamentos em atraso: as obrigações por pagar (ExpObrigacoesPorPagar.Build, o mesmo ficheiro) cuja fatura tem mais de 90 dias
        ''' no fim do período (último dia do mês periodo do ano), com ant_div nos dias de atraso da fatura.
        ''' </summary>
        Public Function Build(dt_ext As String, sw_ver As String, uo As String, ano As Integer, periodo As Integer) As JS_ObrigacoesPorPagar
            Dim Obrigacoes = New ExpObrigacoesPorPagar().Build(dt_ext, sw_ver, uo, ano, periodo)
            Dim res As New JS_ObrigacoesPorPagar(dt_ext, sw_ver, uo, ano, periodo)
            Dim Mes As Integer = Math.Max(1, Math.Min(periodo, 12))
            Dim FimPeriodo As New Date(ano, Mes, Date.DaysInMonth(ano, Mes))

            For Each vrb In Obrigacoes.p_vrb
                Dim LstAtraso As New List(Of JS_ObrigacoesPorPagar.PCmp)
                For Each cmp In vrb.p_cmp
                    Dim DataFatura As Date
                    If Not Date.TryParseExact(cmp.dt_fat, "dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, DataFatura) Then Continue For
                    Dim Dias As Integer = CInt((FimPeriodo - DataFatura.Date).TotalDays)
                    If Dias <= 90 Then Continue For
                    cmp.ant_div = Dias
                    LstAtraso.Add(cmp)
                Next
                If LstAtraso.Count > 0 Then res.p_vrb.Add(New JS_ObrigacoesPorPagar.PVrb(vrb.n_atr, vrb.dt_compr, vrb.n_compr, LstAtraso))
            Next

            Return res
        End Function

    End Class
End Namespace
