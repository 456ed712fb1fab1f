Imports ContabilidadeDAL.DAL

Friend Class Cont_2012426
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Label text for this step, carrying the same number that Version returns.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.426"
    ''' <summary>
    ''' pkEscola is not read here: every argument to the heading call is a literal, so each run
    ''' sends identical values.
    ''' </summary>
    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        ' Adds revenue heading 16.01.03.CT.00 under code "123" for fiscal year 2019. _LogVersao is
        ' recorded as the author.
        CriaNovaRubricaReceitaEstado("123", 5, "16.01.03.CT.00", "Saldo - Na posse do serviço - Capital", "Saldo P/ Serviço", 2019, _LogVersao)

    End Sub

#Region "Metodos de Update"
    Public Overrides Function Version() As String
        ' Matches the number in _LogVersao, so the version and the label name the same step.
        Return "2012.426"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            ' Constant creation time returned through IUpdateBD.CreatedOn, later than the one in
            ' Cont_2012425, in step with its higher version number.
            Return New DateTime(2019, 9, 24, 18, 20, 0)
        End Get
    End Property

    Public Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        ' Forwards to the inherited MotherRun exactly as Cont_2012425 does; the two steps differ
        ' in ChildRun and their version data.
        MotherRun(pkEscola)
    End Sub
#End Region
End Class
