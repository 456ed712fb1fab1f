' Calls the inherited UpdateBlocoTabelaClassificacaoEconomica once with fixed classification
' codes, a year, the log tag and the letter G. The work itself is done in that helper, and Run
' passes the school key to MotherRun.
Imports ContabilidadeDAL.DAL

Friend Class Cont_2012430
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.430"
    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        UpdateBlocoTabelaClassificacaoEconomica("02", "02", "20C", "02.02.20C", "C0", "00", 2019, _LogVersao, "G")
    End Sub

#Region "Metodos de Update"
    Public Overrides Function Version() As String
        Return "2012.430"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2019, 10, 18, 17, 10, 0)
        End Get
    End Property

    Public Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
#End Region
End Class
