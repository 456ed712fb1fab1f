' Calls ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo once with code '75211', the value 0,
' this update's log text and year 2018. All the work happens in that shared routine.
Imports ContabilidadeDAL.DAL

Class Cont_2012359
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.359"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("75211", 0, _LogVersao, 2018)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.359"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2018, 10, 16, 17, 40, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
