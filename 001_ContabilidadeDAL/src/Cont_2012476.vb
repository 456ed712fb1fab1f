Imports MilaLia.Core.Extensions

Class Cont_2012476
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    ''' <summary>
    ''' Every DAL call in ChildRun receives this text, so each change carries the same version
    ''' label.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.476"
    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' The same helper is called with 1 here and with 0 for 082 below, both for the year 2020.
        Call DAL.ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("28222", 1, _LogVersao, 2020)
        ' 082 is changed before 0821 and 0822 are created. Both new accounts pass "082" and the
        ' year 2020, like the two calls above.
        Call DAL.ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("082", 0, _LogVersao, 2020)
        ' The two new records differ only in code and description; both have "R", 0 and every
        ' empty-string argument in the same positions.
        Call DAL.ActualizacoesFuncoes.CriaNovoRegistoTabela_ContasPOC("0821", "Desempenho orçamental do período", 1, 2020, "", "", "", "", "082", 0, "R", "", "", 0, _LogVersao)
        Call DAL.ActualizacoesFuncoes.CriaNovoRegistoTabela_ContasPOC("0822", "Desempenho orçamental de períodos anteriores", 1, 2020, "", "", "", "", "082", 0, "R", "", "", 0, _LogVersao)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.476"
    End Function

    ''' <summary>
    ''' This is a fixed value and is never read from the clock.
    ''' </summary>
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2021, 2, 2, 14, 20, 0)
        End Get
    End Property

    ''' <summary>
    ''' Delegates straight to the inherited MotherRun.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub
End Class
