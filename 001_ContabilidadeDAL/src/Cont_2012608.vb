Imports MilaLia.Core

Class Cont_2012608
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Not referenced anywhere in this class; the update's version is exposed only through Version.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.608"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' Deletes only the zero-value rows for module 3, project 751601 and FF 483102. Rows that
        ' carry a value are kept.
        Dim strSql As String = "DELETE FROM G_GuiaReceitaModulo WHERE modulo=3 AND codigo='751601' AND ff='483102' AND valor=0"
        ' Runs the statement against the Contabilidade provider with SQL.EmptyParam, because every
        ' value is written as a literal inside the SQL text.
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)

    End Sub

    ''' <summary>
    ''' Returns the number that follows "Atualizacao " in _LogVersao; the two literals are kept
    ''' separately, so changing one needs the other.
    ''' </summary>
    Public Overrides Function Version() As String
        Return "2012.608"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2024, 5, 14, 10, 18, 0)
        End Get
    End Property
    ''' <summary>
    ''' IUpdateBD entry point; it passes pkEscola unchanged to the base class's MotherRun.
    ''' </summary>
    Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub
End Class
