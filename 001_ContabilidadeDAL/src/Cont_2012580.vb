''' <summary>
''' Adds an INT column FkCargo to D_POCECargaHorariaPessoalValores through the inherited CriaCampo,
''' passing "0" as its last argument.
''' </summary>
Class Cont_2012580
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.580"

    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        CriaCampo("FkCargo", "D_POCECargaHorariaPessoalValores", "INT", "0")
    End Sub

    Public Overrides Function Version() As String

        Return "2012.580"

    End Function

    Public Shadows ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2023, 6, 28, 11, 5, 0)
        End Get
    End Property

    Public Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        ' Run delegates to the inherited MotherRun, and the column work itself sits in ChildRun.
        MotherRun(pkEscola)
    End Sub

End Class
