' Sets four financing-source columns in four tables to VARCHAR(10) through AlteraTipoCampoTabela.
' Cont_2012577 later writes a six-character code containing a letter into these same columns, so
' this step must run before it.
Imports MilaLia.Core

Class Cont_2012575
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.575"

    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        ' Arguments are the column, then the table, then the new SQL type.
        AlteraTipoCampoTabela("NumFonteFinanciamento", "D_FonteFinanciamento", "VARCHAR(10)")

        AlteraTipoCampoTabela("FonteFinanciamento", "M_ReceitasNaoCobradas", "VARCHAR(10)")

        AlteraTipoCampoTabela("FonteFinanciamento", "G_GuiaReceita", "VARCHAR(10)")

        AlteraTipoCampoTabela("FFReceitaNaoCobrada", "M_FolhaCofreApagada", "VARCHAR(10)")
    End Sub

    Public Overrides Function Version() As String

        Return "2012.575"

    End Function

    Public Shadows ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2023, 5, 22, 10, 30, 0)
        End Get
    End Property

    Public Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
