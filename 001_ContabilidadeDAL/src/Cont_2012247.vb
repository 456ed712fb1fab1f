''' <summary>
''' Calls DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado once with fixed arguments, including
''' code 02.02.99.01.10, a long and a short name, and year 2017. Run delegates to the inherited
''' MotherRun, while Version and CreatedOn identify the update.
''' </summary>
Friend Class Cont_2012247
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.247"

    Public Overrides Sub ChildRun(ByVal pkEscola As Integer) 'Run Code Custom.

        DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("123", 5, "02.02.99.01.10", "Apostas Desportivas à Cota", "Apostas Cota", 2017, "")

    End Sub

    Public Overrides Function Version() As String
        Return "2012.247" 'Este numero pode ter 3 ou 4 digitos Exemplo "1.1.1.9" ou Exemplo "1.1.9"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 5, 31, 12, 20, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
