' Calls the inherited UpdateContasPOC_Ativo_NAtivo for account 7512431 with the value 0, this
' step's log tag and a fixed year. No other work is done, and Run hands the school key to
' MotherRun.
Imports ContabilidadeDAL.DAL

Friend Class Cont_2012432
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.432"
    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        UpdateContasPOC_Ativo_NAtivo("7512431", 0, _LogVersao, 2019)
    End Sub

#Region "Metodos de Update"
    Public Overrides Function Version() As String
        Return "2012.432"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2019, 11, 20, 16, 55, 0)
        End Get
    End Property

    Public Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
#End Region
End Class
