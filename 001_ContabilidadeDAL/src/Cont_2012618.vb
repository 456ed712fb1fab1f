''' <summary>
''' Extends the 2024 accounting data in two steps through ActualizacoesFuncoes helpers. It first
''' creates the column-5 rubric 06.03.11.01.78 for FF 513017 and FF 513019, using the texts that
''' 2012.615 used for FF 483102. It then adds two economic-classification records for code
''' 02.02.25M. Each call carries _LogVersao, and Version returns the matching number.
''' </summary>
Class Cont_2012618
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.618"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' Creates the rubric that 2012.615 made for FF 483102, here for FF 513017 and FF 513019.
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("513017", 5, "06.03.11.01.78", "RPE/AE - Adm. Central/SFA-Partic. comunitária em projetos cofinanciados", "SFA-Partic. comunitária em projetos cofinanciados", 2024, _LogVersao)
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("513019", 5, "06.03.11.01.78", "RPE/AE - Adm. Central/SFA-Partic. comunitária em projetos cofinanciados", "SFA-Partic. comunitária em projetos cofinanciados", 2024, _LogVersao)

        ' The two 02.02.25M records differ in the description, in the argument "00" versus "09",
        ' and in the last argument, 0 versus 1.
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "25M", "02.02.25M", "Consultas Medicina do Trabalho", "MT", "00", 2024, _LogVersao, "G", 0)
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "25M", "02.02.25M", "Consultas Medicina do Trabalho (AA)", "MT", "09", 2024, _LogVersao, "G", 1)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.618"
    End Function

    ''' <summary>
    ''' The value is built from constants on each read, with no clock involved, so it is the same on
    ''' every run.
    ''' </summary>
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2024, 11, 18, 9, 50, 0)
        End Get
    End Property
    Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub
End Class
