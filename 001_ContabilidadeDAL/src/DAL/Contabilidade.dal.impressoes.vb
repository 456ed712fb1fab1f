' Fills in the twelve monthly figures of one DTODescontosRetencoes row R for the account ContaIRS,
' taking each month either from rows already present in LL or from a second row R1. Each month is
' handled on its own in three steps. If LL has rows for that account and month, they are used.
' Otherwise the DcDesc amount for the month is moved from R1 to R, with EntregaDescontos choosing
' between the D-suffixed and the plain month fields. If neither applies, nothing changes. R and R1
' are modified in place, so callers see the results only through those two objects.
Imports System.Math
Imports InovarDal.Utils
Imports System.Data.SqlClient

Imports ContabilidadeDAL.DALDTOs

Namespace DAL
Partial Public Class ImpressoesService

#Region "Folhas de Férias"

    ''' <summary>
    ''' Both R and R1 are mutated. Calling it twice with the same R1 subtracts the DcDesc amount
    ''' twice for every month that takes the fallback path. DcDesc is read by keys 1 to 12, but only
    ''' for months that reach the fallback with a nonzero R1 value; if the key is missing there,
    ''' KeyNotFoundException is raised. LL is only read.
    ''' </summary>
    Private Sub CheckIRSPensoes(EntregaDescontos As Boolean, R1 As DTODescontosRetencoes, LL As List(Of DTODescontosRetencoes), R As DTODescontosRetencoes, _
                                DcDesc As Dictionary(Of Integer, Double), ContaIRS As String)
        ' Holds the matching January rows; each later month declares its own local list inside its
        ' block.
        Dim c As List(Of DTODescontosRetencoes)

        ' Rows are matched on both Conta and Mes, so rows of other accounts in LL are ignored. And
        ' evaluates both comparisons, which has no effect here since neither has side effects.
        If LL.Exists(Function(x) x.Conta = ContaIRS And x.Mes = 1) Then
            c = LL.FindAll(Function(x) x.Conta = ContaIRS And x.Mes = 1)
            ' Only the January fields of the matching rows are summed. The totals overwrite
            ' whatever R held in both the plain and D fields, and R1 is left untouched in this
            ' branch. Example: two rows with Janeiro 40 and 60 give R.Janeiro = 100.
            R.Janeiro = c.Sum(Function(x) x.Janeiro)
            R._JaneiroD = c.Sum(Function(x) x._JaneiroD)
        Else
            ' With no LL rows for the month, the amount comes from DcDesc instead.
            ' EntregaDescontos selects which R1 field decides whether there is anything to move
            ' and which R field receives the amount.
            If EntregaDescontos Then
                ' A zero R1 value means nothing is moved, and R keeps whatever January values it
                ' had on entry.
                If R1._JaneiroD <> 0 Then
                    R._JaneiroD = DcDesc(1)
                    ' The amount placed in R's D field is subtracted from R1's plain January
                    ' field, so R1._JaneiroD keeps its value.
                    R1.Janeiro -= R._JaneiroD
                End If
            Else
                ' Example: R1.Janeiro = 500 and DcDesc(1) = 120 give R.Janeiro = 120 and leave
                ' R1.Janeiro at 380, so the month's total across R and R1 is unchanged. The
                ' subtraction is not clamped, so a DcDesc value larger than R1's makes R1
                ' negative.
                If R1.Janeiro <> 0 Then
                    R.Janeiro = DcDesc(1)
                    R1.Janeiro -= R.Janeiro
                End If
            End If
        End If
        ' February through December repeat the January logic with their own Mes value, month
        ' fields and DcDesc key. A change to one month's rule has to be made in every block.
        If LL.Exists(Function(x) x.Conta = ContaIRS And x.Mes = 2) Then
            Dim s As List(Of DTODescontosRetencoes)

            s = LL.FindAll(Function(x) x.Conta = ContaIRS And x.Mes = 2)
            R.Fevereiro = s.Sum(Function(x) x.Fevereiro)
            R._FevereiroD = s.Sum(Function(x) x._FevereiroD)
        Else
            If EntregaDescontos Then
                If R1._FevereiroD <> 0 Then
                    R._FevereiroD = DcDesc(2)
                    R1.Fevereiro -= R._FevereiroD
                End If
            Else
                If R1.Fevereiro <> 0 Then
                    R.Fevereiro = DcDesc(2)
                    R1.Fevereiro -= R.Fevereiro
                End If
            End If
        End If
        If LL.Exists(Function(x) x.Conta = ContaIRS And x.Mes = 3) Then
            Dim s As List(Of DTODescontosRetencoes)

            s = LL.FindAll(Function(x) x.Conta = ContaIRS And x.Mes = 3)
            R.Marco = s.Sum(Function(x) x.Marco)
            R._MarcoD = s.Sum(Function(x) x._MarcoD)
        Else
            If EntregaDescontos Then
                If R1._MarcoD <> 0 Then
                    R._MarcoD = DcDesc(3)
                    R1.Marco -= R._MarcoD
                End If
            Else
                If R1.Marco <> 0 Then
                    R.Marco = DcDesc(3)
                    R1.Marco -= R.Marco
                End If
            End If
        End If
        If LL.Exists(Function(x) x.Conta = ContaIRS And x.Mes = 4) Then
            Dim s As List(Of DTODescontosRetencoes)

            s = LL.FindAll(Function(x) x.Conta = ContaIRS And x.Mes = 4)
            R.Abril = s.Sum(Function(x) x.Abril)
            R._AbrilD = s.Sum(Function(x) x._AbrilD)
        Else
            If EntregaDescontos Then
                If R1._AbrilD <> 0 Then
                    R._AbrilD = DcDesc(4)
                    R1.Abril -= R._AbrilD
                End If
            Else
                If R1.Abril <> 0 Then
                    R.Abril = DcDesc(4)
                    R1.Abril -= R.Abril
                End If
            End If
        End If
        If LL.Exists(Function(x) x.Conta = ContaIRS And x.Mes = 5) Then
            Dim s As List(Of DTODescontosRetencoes)

            s = LL.FindAll(Function(x) x.Conta = ContaIRS And x.Mes = 5)
            R.Maio = s.Sum(Function(x) x.Maio)
            R._MaioD = s.Sum(Function(x) x._MaioD)
        Else
            If EntregaDescontos Then
                If R1._MaioD <> 0 Then
                    R._MaioD = DcDesc(5)
                    R1.Maio -= R._MaioD
                End If
            Else
                If R1.Maio <> 0 Then
                    R.Maio = DcDesc(5)
                    R1.Maio -= R.Maio
                End If
            End If
        End If
        If LL.Exists(Function(x) x.Conta = ContaIRS And x.Mes = 6) Then
            Dim s As List(Of DTODescontosRetencoes)

            s = LL.FindAll(Function(x) x.Conta = ContaIRS And x.Mes = 6)
            R.Junho = s.Sum(Function(x) x.Junho)
            R._JunhoD = s.Sum(Function(x) x._JunhoD)
        Else
            If EntregaDescontos Then
                If R1._JunhoD <> 0 Then
                    R._JunhoD = DcDesc(6)
                    R1.Junho -= R._JunhoD
                End If
            Else
                If R1.Junho <> 0 Then
                    R.Junho = DcDesc(6)
                    R1.Junho -= R.Junho
                End If
            End If
        End If
        If LL.Exists(Function(x) x.Conta = ContaIRS And x.Mes = 7) Then
            Dim s As List(Of DTODescontosRetencoes)

            s = LL.FindAll(Function(x) x.Conta = ContaIRS And x.Mes = 7)
            R.Julho = s.Sum(Function(x) x.Julho)
            R._JulhoD = s.Sum(Function(x) x._JulhoD)
        Else
            If EntregaDescontos Then
                If R1._JulhoD <> 0 Then
                    R._JulhoD = DcDesc(7)
                    R1.Julho -= R._JulhoD
                End If
            Else
                If R1.Julho <> 0 Then
                    R.Julho = DcDesc(7)
                    R1.Julho -= R.Julho
                End If
            End If
        End If
        If LL.Exists(Function(x) x.Conta = ContaIRS And x.Mes = 8) Then
            Dim s As List(Of DTODescontosRetencoes)

            s = LL.FindAll(Function(x) x.Conta = ContaIRS And x.Mes = 8)
            R.Agosto = s.Sum(Function(x) x.Agosto)
            R._AgostoD = s.Sum(Function(x) x._AgostoD)
        Else
            If EntregaDescontos Then
                If R1._AgostoD <> 0 Then
                    R._AgostoD = DcDesc(8)
                    R1.Agosto -= R._AgostoD
                End If
            Else
                If R1.Agosto <> 0 Then
                    R.Agosto = DcDesc(8)
                    R1.Agosto -= R.Agosto
                End If
            End If
        End If
        ' September follows the same pattern: LL rows for Mes 9 take precedence over the DcDesc(9)
        ' fallback.
        If LL.Exists(Function(x) x.Conta = ContaIRS And x.Mes = 9) Then
            Dim s As List(Of DTODescontosRetencoes)
            s = LL.FindAll(Function(x) x.Conta = ContaIRS And x.Mes = 9)
            R.Setembro = s.Sum(Function(x) x.Setembro)
            R._SetembroD = s.Sum(Function(x) x._SetembroD)
        Else
            If EntregaDescontos Then
                If R1._SetembroD <> 0 Then
                    R._SetembroD = DcDesc(9)
                    R1.Setembro -= R._SetembroD
                End If
            Else
                If R1.Setembro <> 0 Then
                    R.Setembro = DcDesc(9)
                    R1.Setembro -= R.Setembro
                End If
            End If
        End If
        If LL.Exists(Function(x) x.Conta = ContaIRS And x.Mes = 10) Then
            Dim s As List(Of DTODescontosRetencoes)
            s = LL.FindAll(Function(x) x.Conta = ContaIRS And x.Mes = 10)
            R.Outubro = s.Sum(Function(x) x.Outubro)
            R._OutubroD = s.Sum(Function(x) x._OutubroD)
        Else
            If EntregaDescontos Then
                If R1._OutubroD <> 0 Then
                    R._OutubroD = DcDesc(10)
                    R1.Outubro -= R._OutubroD
                End If
            Else
                If R1.Outubro <> 0 Then
                    R.Outubro = DcDesc(10)
                    R1.Outubro -= R.Outubro
                End If
            End If
        End If
        If LL.Exists(Function(x) x.Conta = ContaIRS And x.Mes = 11) Then
            Dim s As List(Of DTODescontosRetencoes)

            s = LL.FindAll(Function(x) x.Conta = ContaIRS And x.Mes = 11)
            R.Novembro = s.Sum(Function(x) x.Novembro)
            R._NovembroD = s.Sum(Function(x) x._NovembroD)
        Else
            If EntregaDescontos Then
                If R1._NovembroD <> 0 Then
                    R._NovembroD = DcDesc(11)
                    R1.Novembro -= R._NovembroD
                End If
            Else
                If R1.Novembro <> 0 Then
                    R.Novembro = DcDesc(11)
                    R1.Novembro -= R.Novembro
                End If
            End If
        End If
        ' December is the last block. After it, each of R's twelve month values either came from
        ' LL, came from DcDesc, or was left as it was on entry.
        If LL.Exists(Function(x) x.Conta = ContaIRS And x.Mes = 12) Then
            Dim s As List(Of DTODescontosRetencoes)

            s = LL.FindAll(Function(x) x.Conta = ContaIRS And x.Mes = 12)
            R.Dezembro = s.Sum(Function(x) x.Dezembro)
            R._DezembroD = s.Sum(Function(x) x._DezembroD)
        Else
            If EntregaDescontos Then
                If R1._DezembroD <> 0 Then
                    ' Key 12 must be present in DcDesc whenever December falls back with a nonzero
                    ' R1._DezembroD.
                    R._DezembroD = DcDesc(12)
                    R1.Dezembro -= R._DezembroD
                End If
            Else
                If R1.Dezembro <> 0 Then
                    R.Dezembro = DcDesc(12)
                    R1.Dezembro -= R.Dezembro
                End If
            End If
        End If
    End Sub
#End Region

End Class
End Namespace
