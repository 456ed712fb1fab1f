' Builds, for one school and economic year, a dictionary of opening balances keyed by account
' code, each wrapped in a DTOBalancetePOC whose movement fields are zero and whose initial debit
' and credit come from ContasSaldoFinalService. GetDcContaSaldosIniciais picks the path by year:
' from 2018 on it hands off to GetDcContaSaldosIniciaisAPartir2018, which remaps codes through
' GetEquivalenciaConta9, while earlier years filter records by month and the validation flag. In
' each path the first record for a code wins.
Imports ContabilidadeDAL.DALDTOs
Imports System.Web.Services.Protocols
Namespace DAL
#Disable Warning IDE0002 ' Simplificar acesso ao membro
Partial Public Class MapaBalanceteService

    ''' <summary>
    ''' Before 2018 the outcome depends on Mes and the flag: a month after January with the flag
    ''' False takes all records, and month 0 or 1 with the flag True takes only January-dated
    ''' records. Any other combination returns an empty dictionary, for example Mes = 3 with the
    ''' flag True, or Mes = 1 with the flag False.
    ''' </summary>
    Private Function GetDcContaSaldosIniciais(ByVal AnoEconomico As Integer, ByVal IdEscola As Integer, ByVal FKAnoEconomico As Integer, ByVal Mes As Integer, ByVal ValidarSaldosIniciaisForaJaneiro As Boolean, ByVal TemProgramaASE As Boolean) As Dictionary(Of String, DTOBalancetePOC)

        Dim RegDc As New Dictionary(Of String, DTOBalancetePOC)
        Dim CSFS As New ContasSaldoFinalService

        ' From 2018 on, ValidarSaldosIniciaisForaJaneiro and TemProgramaASE play no part in the
        ' result.
        If AnoEconomico >= 2018 Then
            Return GetDcContaSaldosIniciaisAPartir2018(AnoEconomico, IdEscola, FKAnoEconomico, Mes)
        Else
            If Mes > 1 AndAlso ValidarSaldosIniciaisForaJaneiro = False Then

                Dim CSF As List(Of DTOContaSaldoFinal)
                If AnoEconomico >= 2018 Then
                    CSF = CSFS.GetContasSaldosIniciais2018(IdEscola, AnoEconomico)
                Else
                    CSF = CSFS.GetContasPocSaldoFinal(IdEscola, FKAnoEconomico, False, TemProgramaASE)
                End If

                For Each ContaSaldoFinal As DTOContaSaldoFinal In CSF

                    If AnoEconomico = 2018 And Mes = 9 Then
                        If ContaSaldoFinal._ContaPoc = "951031" Then
                            ContaSaldoFinal._ContaPoc = "9510311"
                        ElseIf ContaSaldoFinal._ContaPoc = "951041" Then
                            ContaSaldoFinal._ContaPoc = "9510411"
                        End If
                    End If

                    ' Guarding Add keeps the first record per code, so a repeated code neither
                    ' throws nor has its balances summed.
                    If Not RegDc.ContainsKey(ContaSaldoFinal._ContaPoc) Then
                        RegDc.Add(ContaSaldoFinal._ContaPoc, New DTOBalancetePOC(0, ContaSaldoFinal._ContaPoc, ContaSaldoFinal._DescricaoConta, 0, 0, 0, 0, 0, 0, 0, 0, ContaSaldoFinal._SaldoInicialDebito, ContaSaldoFinal._SaldoInicialCredito, False, True))
                    End If

                Next
            ElseIf Mes = 1 Or Mes = 0 Then
                If ValidarSaldosIniciaisForaJaneiro = True Then
                    Dim CSF As List(Of DTOContaSaldoFinal)
                    If AnoEconomico >= 2018 Then
                        CSF = CSFS.GetContasSaldosIniciais2018(IdEscola, AnoEconomico)
                    Else
                        CSF = CSFS.GetContasPocSaldoFinal(IdEscola, FKAnoEconomico, False, TemProgramaASE)
                    End If

                    For Each ContaSaldoFinal As DTOContaSaldoFinal In CSF
                        ' Records dated outside January are skipped, so a record dated in March
                        ' adds nothing here.
                        If ContaSaldoFinal._Data.Month <> 1 Then Continue For
                        If Not RegDc.ContainsKey(ContaSaldoFinal._ContaPoc) Then
                            RegDc.Add(ContaSaldoFinal._ContaPoc, New DTOBalancetePOC(0, ContaSaldoFinal._ContaPoc, ContaSaldoFinal._DescricaoConta, 0, 0, 0, 0, 0, 0, 0, 0, ContaSaldoFinal._SaldoInicialDebito, ContaSaldoFinal._SaldoInicialCredito, False, True))
                        End If

                    Next
                End If
            End If
        End If

        Return RegDc

    End Function

    ''' <summary>
    ''' Mes matters here only as an input to GetEquivalenciaConta9.
    ''' </summary>
    Private Function GetDcContaSaldosIniciaisAPartir2018(ByVal AnoEconomico As Integer, ByVal IdEscola As Integer, ByVal FKAnoEconomico As Integer, ByVal Mes As Integer) As Dictionary(Of String, DTOBalancetePOC)

        Dim RegDc As New Dictionary(Of String, DTOBalancetePOC)
        Dim CSFS As New ContasSaldoFinalService

        Dim CSF As List(Of DTOContaSaldoFinal) = CSFS.GetContasSaldosIniciais2018_v2(IdEscola, AnoEconomico)

        For Each ContaSaldoFinal As DTOContaSaldoFinal In CSF
            ' A non-empty result replaces the record's code before it becomes the key, and this
            ' also changes the DTO inside the list the service returned.
            Dim CorrigirConta9 As String = GetEquivalenciaConta9(AnoEconomico, Mes, ContaSaldoFinal._ContaPoc)
            If CorrigirConta9 <> "" Then ContaSaldoFinal._ContaPoc = CorrigirConta9

            ' Because remapping happens first, two source codes mapped to the same target collapse
            ' into one entry, and the first one is kept.
            If Not RegDc.ContainsKey(ContaSaldoFinal._ContaPoc) Then

                RegDc.Add(ContaSaldoFinal._ContaPoc,
                          New DTOBalancetePOC(0, ContaSaldoFinal._ContaPoc, ContaSaldoFinal._DescricaoConta, 0, 0, 0, 0, 0, 0, 0, 0,
                                              ContaSaldoFinal._SaldoInicialDebito, ContaSaldoFinal._SaldoInicialCredito, False, True))
            End If
        Next

        Return RegDc

    End Function

End Class
#Enable Warning IDE0002 ' Simplificar acesso ao membro
End Namespace
