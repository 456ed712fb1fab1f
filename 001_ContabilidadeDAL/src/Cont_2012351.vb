' Update step 2012.351. For 2018 it swaps two account pairs per entry type. FCGUIASPES entries
' move from 07192 to 07922 and from 07912 to 07292. FCPAGFOLHASV entries move from 07292 to 07192
' and from 07922 to 07912. Four UPDATEs run in sequence.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.SubSonicHelper
Imports ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers
Imports MilaLia.Core

Friend Class Cont_2012351
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.351"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' The two FCGUIASPES statements have distinct sources and targets, so a row moved by the
        ' first is not caught by the second. The type filter keeps these rows away from the
        ' FCPAGFOLHASV statements.
        Dim cmdText As String = "UPDATE M_LancamentoPOC SET ContaPOC = '07922', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '07192') AND (AnoEconomico = 2018) AND (CodigoTipoLancamento = 'FCGUIASPES') "
        SQL.X(Contabilidade, cmdText, SQL.EmptyParam)

        cmdText = "UPDATE M_LancamentoPOC SET ContaPOC = '07292', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '07912') AND (AnoEconomico = 2018) AND (CodigoTipoLancamento = 'FCGUIASPES') "
        SQL.X(Contabilidade, cmdText, SQL.EmptyParam)

        ' Each UPDATE matches the whole ContaPOC value, so longer account strings that merely
        ' contain these codes are untouched. Step three's output, 07192, is not the source of step
        ' four.
        cmdText = "UPDATE M_LancamentoPOC SET ContaPOC = '07192', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '07292') AND (AnoEconomico = 2018) AND (CodigoTipoLancamento = 'FCPAGFOLHASV') "
        SQL.X(Contabilidade, cmdText, SQL.EmptyParam)

        cmdText = "UPDATE M_LancamentoPOC SET ContaPOC = '07912', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '07922') AND (AnoEconomico = 2018) AND (CodigoTipoLancamento = 'FCPAGFOLHASV') "
        SQL.X(Contabilidade, cmdText, SQL.EmptyParam)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.351"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Dim d As New Date(2018, 8, 2, 8, 50, 0)
            Return d
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
