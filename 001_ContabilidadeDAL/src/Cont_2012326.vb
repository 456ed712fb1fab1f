' Adds an INT column FK_LogImpIGEFE with default 0 to E_Orcamento through the inherited CriaCampo;
' pkEscola is not read.
Imports MilaLia.Core
Imports SubSonic

Class Cont_2012326
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.326"


    Public Overrides Sub ChildRun(pkEscola As Integer)

        CriaCampo("FK_LogImpIGEFE", "E_Orcamento", "INT", "0")

    End Sub

    Public Overrides Function Version() As String
        Return "2012.326"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            ' A fixed timestamp that identifies this update, not the moment it runs.
            Return New Date(2018, 4, 6, 8, 45, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub
End Class
