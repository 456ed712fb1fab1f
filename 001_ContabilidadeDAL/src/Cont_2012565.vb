Imports InovarDal
Imports Inovar.PortalBaseModels
Imports MilaLia.Core


''' <summary>
''' Same pattern as the other update steps: Run hands off to MotherRun, and ChildRun holds the
''' single delete.
''' </summary>
Friend Class Cont_2012565
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String

    Public Sub New()
        _LogVersao = "Atualizacao 2012.565"
    End Sub

    ''' <summary>
    ''' pkEscola is not read, and the DELETE uses the Contabilidade connection. SQL.EmptyParam is
    ''' passed because the year and account codes are literals in the statement.
    ''' </summary>
    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        ' Removes accounts 221111 and 221112 from the 2023 chart only, so other AnoCivil years
        ' keep them. A rerun finds nothing to delete.
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, "DELETE FROM D_ContasPOC WHERE AnoCivil=2023 AND CodigoConta IN ('221111','221112')", SQL.EmptyParam)
    End Sub

    ''' <summary>
    ''' Keep this equal to the number in _LogVersao.
    ''' </summary>
    Public Overrides Function Version() As String
        Return "2012.565"
    End Function

    ''' <summary>
    ''' A fixed timestamp, rebuilt on each read.
    ''' </summary>
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Dim date_temp As New Date(2023, 4, 17, 11, 10, 0)
            Return date_temp
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
