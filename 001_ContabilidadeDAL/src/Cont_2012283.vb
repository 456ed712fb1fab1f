''' <summary>
''' A single schema step: it asks the inherited CriaCampo for an INT NULL column
''' FK_FolhaCofreMovimentoASE on M_FolhaCofreApagada with default "0". Run hands control to the
''' inherited MotherRun.
''' </summary>
Class Cont_2012283
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.283"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        CriaCampo("FK_FolhaCofreMovimentoASE", "M_FolhaCofreApagada", "INT NULL", "0")

    End Sub

    Public Overrides Function Version() As String
        Return "2012.283"
    End Function

    ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2017, 11, 15, 9, 10, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Call MotherRun(pkEscola)

    End Sub

End Class
