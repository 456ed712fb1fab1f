' Reassigns the BLC_DR1 code on D_ContasPOC rows for two fixed calendar years. The new code
' depends on the leading digits of CodigoConta. Each row is stamped with GETDATE() and the update
' label, and all four UPDATEs go in one batch.
Imports MilaLia.Core

Friend Class Cont_2012394 : Inherits AtualizacaoHelper : Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.394"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim sqlstr As String

        ' Accounts starting with 21 get B15, except those starting with 218, which the next
        ' statement sets to B45. For example, 2111 becomes B15, while 2181 is skipped here and
        ' picked up there.
        sqlstr = "UPDATE D_ContasPOC SET BLC_DR1 = 'B15', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil IN (2018, 2019)) AND (LEFT(CodigoConta, 2) = '21') AND (LEFT(CodigoConta, 3) <> '218'); "
        sqlstr &= "UPDATE D_ContasPOC SET BLC_DR1 = 'B45', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil IN (2018, 2019)) AND (LEFT(CodigoConta, 3) = '218'); "
        sqlstr &= "UPDATE D_ContasPOC SET BLC_DR1 = 'B44', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil IN (2018, 2019)) AND (LEFT(CodigoConta, 4) IN ('2211', '2212')); "
        sqlstr &= "UPDATE D_ContasPOC SET BLC_DR1 = 'B38', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil IN (2018, 2019)) AND (LEFT(CodigoConta, 4) IN ('2711', '2712')); "

        SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstr, SQL.EmptyParam)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.394"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return #3/28/2019 6:30 PM#
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
