Imports MilaLia.Core

Class Cont_2012609
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.609"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' Renames every remaining module 3 row for project 751601 and FF 483102, whatever its
        ' value. The zero-value rows are deleted by 2012.608.
        Dim strSql As String = "UPDATE g_guiaReceitamodulo SET DescricaoProjeto='CTE Informática', ModifiedOn=GETDATE(), ModifiedBy=@ut WHERE Codigo='751601' AND ff='483102' AND modulo=3"
        ' The label goes in as a named parameter while the codes stay as literals; GETDATE() takes
        ' the timestamp from the database server, not from the client.
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("ut", _LogVersao))

    End Sub

    Public Overrides Function Version() As String
        Return "2012.609"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2024, 5, 20, 9, 50, 0)
        End Get
    End Property
    ''' <summary>
    ''' Passes pkEscola unchanged to the base class's MotherRun.
    ''' </summary>
    Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub
End Class
