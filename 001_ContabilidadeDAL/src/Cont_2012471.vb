Imports MilaLia.Core
Imports MilaLia.Core.Extensions

Class Cont_2012471
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    Private _LogVersao As String = "Atualizacao 2012.471"
    ''' <summary>
    ''' Runs two DELETE statements one after the other on the Contabilidade connection. Neither
    ''' statement uses pkEscola, so the same rows go whatever value is passed.
    ''' </summary>
    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim strSQL As String
        ' Deletes only the 2021 year links of classification 07.02.02 with alinea and subalinea
        ' 00; the D_ClassificacaoEconomica row itself stays.
        strSQL = "DELETE FROM D_ClassificacaoEcAnoEc FROM D_ClassificacaoEconomica INNER JOIN D_ClassificacaoEcAnoEc on FK_Classificacao_Economica=Pk_ClassificacaoEconomica WHERE AnoEconomico=2021 AND Classificacao='07.02.02' AND Alinea='00' AND SubAlinea='00'"
        ' The WHERE values are written as literals in the statement text, so SQL.EmptyParam is
        ' passed and no parameters are bound.
        Dim obj = SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
        ' Same for 07.03.02; a second run matches no rows and deletes nothing.
        strSQL = "DELETE FROM D_ClassificacaoEcAnoEc FROM D_ClassificacaoEconomica INNER JOIN D_ClassificacaoEcAnoEc on FK_Classificacao_Economica=Pk_ClassificacaoEconomica WHERE AnoEconomico=2021 AND Classificacao='07.03.02' AND Alinea='00' AND SubAlinea='00'"
        ' This statement matches the first except for the classification code.
        obj = SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.471"
    End Function

    ''' <summary>
    ''' Built from constants, so the value never depends on when the update runs.
    ''' </summary>
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2021, 1, 6, 16, 50, 0)
        End Get
    End Property

    ''' <summary>
    ''' Entry point for IUpdateBD; passes the same pkEscola to the inherited MotherRun.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub
End Class
