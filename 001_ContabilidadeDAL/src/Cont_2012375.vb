' Adds a nonclustered index on D_ContasPOC over account code and civil year when it is absent,
' then calls ValidaContas for accounts 6 and 0.
Imports MilaLia.Core

Friend Class Cont_2012375
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.375"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        Try
            Dim strIDX As String
            ' The name lookup in sysindexes makes repeated runs skip creation. Any exception from
            ' this step is caught and ignored, so the ValidaContas calls still run.
            strIDX = "IF NOT EXISTS (SELECT name FROM sysindexes "
            strIDX += "WHERE name = 'idx_DContas_Codigo_AnoC') "
            strIDX += "CREATE NONCLUSTERED INDEX [idx_DContas_Codigo_AnoC] "
            strIDX += "ON [dbo].[D_ContasPOC] ([CodigoConta],[AnoCivil]) "

            SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strIDX, SQL.EmptyParam)
        Catch ex As Exception
            Dim esg = ""
        End Try

        ValidaContas("6")
        ValidaContas("0")


    End Sub

    Private Sub ValidaContas(Conta As String)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.375"
    End Function

    Public Overloads ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2019, 1, 16, 16, 0, 0)
        End Get
    End Property

    ''' <summary>
    ''' IUpdateBD entry point; it delegates to the inherited MotherRun.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
