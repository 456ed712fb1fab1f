' Adds a BIT column GuiaEstorno, with "0" passed as its default, to G_GuiaCompRec through the
' inherited CriaCampo. Version and CreatedOn identify this update, and Run hands over to
' MotherRun.
Imports MilaLia

Partial Class Cont_2012220
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.220"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        CriaCampo("GuiaEstorno", "G_GuiaCompRec", "BIT", "0")
    End Sub

    Public Overrides Function Version() As String
        Return "2012.220"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 3, 9, 11, 0, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)

    End Sub
End Class
