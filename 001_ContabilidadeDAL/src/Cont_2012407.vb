' Adds a float Saldo column to M_RelacaoNecessidadesValoresLOG through the inherited CriaCampo,
' with 0 as the fourth argument. Run defers to the inherited MotherRun, and Version matches the
' suffix of _LogVersao.
Imports MilaLia.Core

Friend Class Cont_2012407
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.407"

    Public Overrides Sub ChildRUN(pkEscola As Integer)
        CriaCampo("Saldo", "M_RelacaoNecessidadesValoresLOG", "FLOAT NULL", "0")
    End Sub

    Public Overrides Function Version() As String
        Return "2012.407"
    End Function

    ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2019, 5, 20, 16, 10, 0)
        End Get
    End Property

    Public Overloads Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
