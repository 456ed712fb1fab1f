''' <summary>
''' Database update step that adds one column: the IUpdateBD entry point Run passes the school key
''' to the inherited MotherRun, while ChildRun holds this step's own schema change.
''' </summary>
Friend Class Cont_2012143
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' Adds the deposit bank account column ContaPOCBanco to R_Deposito as nullable
        ' VARCHAR(255).
        CriaCampo("ContaPOCBanco", "R_Deposito", "VARCHAR(255) NULL", "''")
    End Sub

    Public Overrides Function Version() As String
        ' Matches the digits of the class name with a dot after the first four.
        Return "2012.143"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2016, 5, 10, 12, 0, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        ' Delegates entirely to the base class rather than calling ChildRun directly.
        MotherRun(pkEscola)
    End Sub
End Class
