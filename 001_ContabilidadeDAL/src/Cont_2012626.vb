''' <summary>
''' Applies the 2025 economic classification changes through three DAL.ActualizacoesFuncoes calls in
''' order. GravaClassificacoesEconomicasPorFicheiro runs first.
''' CorrigeClassificacoesEconomicasDePara then receives the CI code group followed by the CJ group.
''' SetEmUsoClassifEconomica then gets False for a CI code ending in 09. All three are stamped with
''' _LogVersao.
''' </summary>
Friend Class Cont_2012626
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.626"
    Overrides Sub ChildRun(pkEscola As Integer)

        DAL.ActualizacoesFuncoes.GravaClassificacoesEconomicasPorFicheiro(2025, _LogVersao)
        DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2025, "06", "02", "03C", "CI", "00", "06", "02", "03C", "CJ", "00", _LogVersao, Nothing)
        DAL.ActualizacoesFuncoes.SetEmUsoClassifEconomica("06", "02", "03C", "CI", "09", 2025, _LogVersao, False)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.626"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2025, 1, 20, 11, 30, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
