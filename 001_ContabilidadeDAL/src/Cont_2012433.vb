' Creates two revenue items through the inherited CriaNovaRubricaReceitaEstado and tags them with
' this step's log text. They share the same classification code, description and short name, and
' differ only in the first code passed, 121 or 121019.
Imports ContabilidadeDAL.DAL

Friend Class Cont_2012433
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.433"
    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        CriaNovaRubricaReceitaEstado("121", 5, "16.01.05.01.10", "Saldo - Na posse do serviço - Correntes", "Saldo P/ Serviço", 2019, _LogVersao)
        CriaNovaRubricaReceitaEstado("121019", 5, "16.01.05.01.10", "Saldo - Na posse do serviço - Correntes", "Saldo P/ Serviço", 2019, _LogVersao)

        ValidaContas("0", 2019, True)
    End Sub
    Private Sub ValidaContas(ByVal Conta As String, ByVal Ano As Integer, ByVal SoCriarNovos As Boolean)

    End Sub

#Region "Metodos de Update"
    Public Overrides Function Version() As String
        Return "2012.433"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2019, 11, 22, 16, 30, 0)
        End Get
    End Property

    ''' <summary>
    ''' Delegates to the inherited MotherRun with the school key.
    ''' </summary>
    Public Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
#End Region
End Class
