' Runs six block updates of the 2023 economic classification table through ActualizacoesFuncoes.
' All six are tagged with this update's version text and the flag 'G'.
Imports InovarDal
Imports Inovar.PortalBaseModels
Imports MilaLia.Core
Imports ContabilidadeDAL.DAL


Friend Class Cont_2012564
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String

    Public Sub New()
        _LogVersao = "Atualizacao 2012.564"
    End Sub

    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        ' The first four calls share '02.02.20A' with fifth argument 'A0' and vary the sixth among
        ' 'B0', 'B9', 'C0' and 'C9'. The last two use '02.02.20E' with 'E0' and vary the sixth
        ' between 'A0' and 'A9'. Each pair needs its own call.
        ActualizacoesFuncoes.UpdateBlocoTabelaClassificacaoEconomica("02", "02", "20A", "02.02.20A", "A0", "B0", 2023, _LogVersao, "G")
        ActualizacoesFuncoes.UpdateBlocoTabelaClassificacaoEconomica("02", "02", "20A", "02.02.20A", "A0", "B9", 2023, _LogVersao, "G")
        ActualizacoesFuncoes.UpdateBlocoTabelaClassificacaoEconomica("02", "02", "20A", "02.02.20A", "A0", "C0", 2023, _LogVersao, "G")
        ActualizacoesFuncoes.UpdateBlocoTabelaClassificacaoEconomica("02", "02", "20A", "02.02.20A", "A0", "C9", 2023, _LogVersao, "G")
        ActualizacoesFuncoes.UpdateBlocoTabelaClassificacaoEconomica("02", "02", "20E", "02.02.20E", "E0", "A0", 2023, _LogVersao, "G")
        ActualizacoesFuncoes.UpdateBlocoTabelaClassificacaoEconomica("02", "02", "20E", "02.02.20E", "E0", "A9", 2023, _LogVersao, "G")

    End Sub

    Public Overrides Function Version() As String
        Return "2012.564"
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
