''' <summary>
''' Runs AnoEconomicoConfService2's checkReceitasFaltamRubOrcamentais for 2019 with _LogVersao as
''' the audit tag; ChildRun does not use pkEscola, which Run only forwards to the inherited
''' MotherRun.
''' </summary>
Class Cont_2012372
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.372"
    Public Overrides Sub ChildRun(pkEscola As Integer)
        'Rubricas das Receitas para o ano de 2019
        Dim SB As New DAL.AnoEconomicoConfService2
        SB.checkReceitasFaltamRubOrcamentais(2019, _LogVersao)
    End Sub
    Public Overrides Function Version() As String
        Return "2012.372"
    End Function
    ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2019, 1, 9, 11, 50, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
