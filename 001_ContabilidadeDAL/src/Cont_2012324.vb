' Adds an INT column FK_EncargoASE with default 0 to M_EncargoIRSTipoB through the inherited
' CriaCampo; pkEscola is not read.
Imports MilaLia.Core
Imports SubSonic

Class Cont_2012324
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.324"


    Public Overrides Sub ChildRun(pkEscola As Integer)

        CriaCampo("FK_EncargoASE", "M_EncargoIRSTipoB", "INT", "0")

    End Sub

    Public Overrides Function Version() As String
        Return "2012.324"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            ' A fixed timestamp of this update, not the time it runs.
            Return New Date(2018, 3, 21, 10, 30, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub
End Class
