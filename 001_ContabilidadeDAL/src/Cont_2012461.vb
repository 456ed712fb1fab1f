' Update step whose ChildRun only calls AtualizarRegistosGravados, which returns at once when
' M_LancamentoPOC_2020 is absent. Version and CreatedOn identify the step through IUpdateBD, and
' Run delegates to the inherited MotherRun.
Imports MilaLia.Core

Friend Class Cont_2012461
    Inherits AtualizacaoHelper
    Implements IUpdateBD

#Region "Constantes"

    Private _LogVersao As String = "Atualizacao 2012.461"
#End Region

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Me.AtualizarRegistosGravados()

    End Sub

    Private Sub AtualizarRegistosGravados()
        If Not VerificaExisteTabela("M_LancamentoPOC_2020") Then
            Exit Sub
        End If

    End Sub

#Region "IUpdateBD"

    Public Overrides Function Version() As String
        Return "2012.461"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2020, 9, 2, 17, 0, 0)
        End Get
    End Property

#Region "RUN"

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

#End Region

#End Region

End Class
