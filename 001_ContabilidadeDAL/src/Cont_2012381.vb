''' <summary>
''' Update 2012.381 passes revenue heading 119 to ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado
''' for economic year 2019, tagged with _LogVersao, and then calls ValidaContas with "0". Version
''' and CreatedOn identify the update, and Run, the IUpdateBD entry point, hands off to the
''' inherited MotherRun.
''' </summary>
Friend Class Cont_2012381
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.381"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        'Esta rubrica tinha uma descrição errada.
        Call ContabilidadeDAL.DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("119", 5, "06.03.01.OD.00", "Transferências Correntes - Administração Central - Estado", "Admin. Central", 2019, _LogVersao)

        'Vamos actualizar as contas POC
        Call ValidaContas("0") 'Vai a 2012381

    End Sub

#Region "Funções auxiliares"

    Private Sub ValidaContas(ByVal Conta As String)

    End Sub

#End Region

    Public Overrides Function Version() As String
        Return "2012.381"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2019, 1, 29, 13, 0, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
