' Strips the time of day from DataLancamento on M_LancamentoPOC rows of one AnoEconomico and
' stamps ModifiedBy with this step's label; Run hands off to the inherited MotherRun.
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core
Class Cont_2012272 : Inherits AtualizacaoHelper : Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.272"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        Dim strSQL As String
        ' DATEADD(D, DATEDIFF(D,0,x), 0) is midnight of x's day, so only rows with a nonzero time
        ' match; the integer day count assigned back converts to that midnight, e.g. an entry at
        ' 14:30 becomes 00:00 of the same day.
        strSQL = "update M_LancamentoPOC set DataLancamento  =DATEDIFF(D,0,DataLancamento), ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' where (DataLancamento <> DATEADD(D, DATEDIFF(D,0,DataLancamento), 0)) and (AnoEconomico=2017) "
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
    End Sub


    Public Overrides Function Version() As String
        Return "2012.272"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 9, 4, 16, 0, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
