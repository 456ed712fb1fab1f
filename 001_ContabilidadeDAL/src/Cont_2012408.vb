' Adds two VARCHAR(50) columns, FF and Ativ, to M_RelacaoNecessidadesValoresLOG through the
' inherited CriaCampo. The fourth argument is SQL text, so these text columns pass a quoted ''
' where the numeric Saldo column of the previous update passes a bare 0.
Imports MilaLia.Core

Friend Class Cont_2012408

    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.408"

    Public Overrides Sub ChildRUN(pkEscola As Integer)
        CriaCampo("FF", "M_RelacaoNecessidadesValoresLOG", "VARCHAR(50) NULL", "''")
        CriaCampo("Ativ", "M_RelacaoNecessidadesValoresLOG", "VARCHAR(50) NULL", "''")
    End Sub

    Public Overrides Function Version() As String
        Return "2012.408"
    End Function

    ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2019, 5, 22, 18, 50, 0)
        End Get
    End Property

    Public Overloads Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
