''' <summary>
''' Update step 2012.528: its ChildRun registers two economic classification entries, 02.01.05 and
''' 02.01.06, for year 2023 through
''' ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica, and Run defers to the
''' inherited MotherRun.
''' </summary>
Friend Class Cont_2012528
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.528"

#Region "Actualizações"
    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        ' The arguments are the three code parts and their dotted join, a description, two "00"
        ' values, the year, _LogVersao as the log label, and "G".
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "01", "05", "02.01.05", "Alimentaçao-Refeiçoes confeccionadas", "00", "00", 2023, _LogVersao, "G")
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "01", "06", "02.01.06", "Alimentaçao-Géneros para confeccionar", "00", "00", 2023, _LogVersao, "G")
    End Sub

    Public Overrides Function Version() As String
        Return "2012.528"
    End Function
    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2023, 1, 11, 9, 35, 0)
        End Get
    End Property
    Public Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
#End Region

End Class
