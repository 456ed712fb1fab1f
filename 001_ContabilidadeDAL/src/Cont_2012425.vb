''' <summary>
''' Update step 2012.425. ChildRun passes account "0" and year 2019 to the local ValidaContas.
''' </summary>
Friend Class Cont_2012425
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Label text for this step, carrying the same number that Version returns.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.425"
    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        ' Both arguments are fixed literals, so the call is the same on every run whatever
        ' pkEscola is.
        ValidaContas("0", 2019)
    End Sub
    Private Sub ValidaContas(ByVal Conta As String, ByVal Ano As Integer)
    End Sub

#Region "Metodos de Update"
    Public Overrides Function Version() As String
        ' Matches the number in _LogVersao, so the version and the label name the same step.
        Return "2012.425"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            ' Constant creation timestamp exposed through IUpdateBD, identical on every read.
            Return New DateTime(2019, 9, 20, 15, 0, 0)
        End Get
    End Property

    Public Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        ' The IUpdateBD entry point only forwards pkEscola to the inherited MotherRun; the
        ' step-specific work sits in ChildRun.
        MotherRun(pkEscola)
    End Sub
#End Region
End Class
