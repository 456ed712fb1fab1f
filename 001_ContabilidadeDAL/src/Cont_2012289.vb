''' <summary>
''' Adds the nullable integer column NumAlteracaoOrcamental to M_LancamentoPOCDadosExtra by calling
''' the inherited CriaCampo from ChildRun, and passes the default as the string "0" rather than a
''' number. Run passes control to the inherited MotherRun, and Version and CreatedOn identify this
''' update.
''' </summary>
Class Cont_2012289
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.289"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' Adds NumAlteracaoOrcamental as INT NULL, default 0, to M_LancamentoPOCDadosExtra.
        CriaCampo("NumAlteracaoOrcamental", "M_LancamentoPOCDadosExtra", "INT NULL", "0")
    End Sub

    Public Overrides Function Version() As String
        Return "2012.289"
    End Function

    ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2017, 12, 19, 9, 10, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Call MotherRun(pkEscola)
    End Sub
End Class
