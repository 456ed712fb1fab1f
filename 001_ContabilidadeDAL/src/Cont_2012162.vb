''' <summary>
''' Rewrites every ContaPOC beginning with 261. so that it begins with 26111. instead. It then
''' creates a nonclustered index on D_ContasPOC.CodigoConta, including PK_ContaPOC and Ativa, unless
''' an index with that name already exists.
''' </summary>
Friend Class Cont_2012162
  Inherits AtualizacaoHelper
  Implements IUpdateBD

  Public Overrides Sub ChildRun(pkEscola As Integer)
    ' REPLACE changes every occurrence of 261. in the code; for example, 261.5 becomes 26111.5.
    Dim SQL As String = "update M_LancamentoPOC set ContaPOC = replace(ContaPOC,'261.','26111.'), ModifiedBy='Atualizacao 2012.162', ModifiedOn=GETDATE() "
    SQL += "WHERE (LEFT(ContaPOC, 4) = '261.')"
    MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.EmptyParam)

    ' Any error from the index step is swallowed, so the account rewrite above still stands.
    Try
      SQL = "IF NOT EXISTS (SELECT name FROM sysindexes "
      SQL += "WHERE name = '" & "Index_ContaPOCCodigoConta" & "') "
      SQL += "CREATE NONCLUSTERED INDEX [Index_ContaPOCCodigoConta] "
      SQL += "ON [dbo].[D_ContasPOC] ([CodigoConta]) "
      SQL += "INCLUDE ([PK_ContaPOC],[Ativa])"
      MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.EmptyParam)
    Catch ex As Exception
    End Try

  End Sub

  Public Overrides Function Version() As String
    Return "2012.162"
  End Function

  Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
    Get
      Return New Date(2016, 9, 6, 10, 30, 0)
    End Get
  End Property

  Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run

    MotherRun(pkEscola)

  End Sub
End Class
