''' <summary>
''' ChildRun passes 'Pessoal', 'E_Orcamento', the SQL type BIT and '0' to the inherited CriaCampo.
''' Version returns the tag '2012.164', and Run forwards the school key to MotherRun.
''' </summary>
Friend Class Cont_2012164
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Public Overrides Sub ChildRun(pkEscola As Integer)
        CriaCampo("Pessoal", "E_Orcamento", "BIT", "0")
    End Sub
    Public Overrides Function Version() As String
        Return "2012.164"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2016, 9, 21, 14, 30, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
