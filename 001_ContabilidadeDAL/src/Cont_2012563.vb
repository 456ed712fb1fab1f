' Adds the BIT column ClassifAA to D_ClassificacaoEconomica, then saves the 2023 economic
' classifications through ActualizacoesFuncoes. Both steps are tagged with this update's version
' text.
Imports InovarDal
Imports Inovar.PortalBaseModels
Imports MilaLia.Core
Imports ContabilidadeDAL.DAL


Friend Class Cont_2012563
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String

    Public Sub New()
        _LogVersao = "Atualizacao 2012.563"
    End Sub

    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        ' The column is created first, so it exists before the classification save for 2023 runs.
        CriaCampo("ClassifAA", "D_ClassificacaoEconomica", "BIT", "0")
        ActualizacoesFuncoes.GravaClassificacoesEconomicasPorFicheiro(2023, _LogVersao)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.563"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Dim date_temp As New Date(2023, 4, 12, 18, 10, 0)
            Return date_temp
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
