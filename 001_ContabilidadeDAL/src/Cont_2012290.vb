' ChildRun creates a new ContabilidadeDAL.DAL.AnoEconomicoConfService and calls
' CheckUpdatesNovoAno_2018 with the year 2018 and the _LogVersao label. Everything ChildRun
' changes is therefore decided inside that service.
Imports ContabilidadeDAL.DAL

Class Cont_2012290
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.290"
    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim objSC As New ContabilidadeDAL.DAL.AnoEconomicoConfService()
        objSC.CheckUpdatesNovoAno_2018(2018, _LogVersao)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.290"
    End Function

    ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2017, 12, 19, 9, 20, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Call MotherRun(pkEscola)
    End Sub
End Class
