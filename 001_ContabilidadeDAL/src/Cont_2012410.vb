' Renames the label 'Familias' to 'Manuais Esc.' in two reference tables for one economic year.
' Each changed row is stamped with _LogVersao, and both statements go to SQL.X in one string.
Imports ContabilidadeDAL.SubSonicHelper
Imports MilaLia.Core

Friend Class Cont_2012410

    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.410"

    Public Overrides Sub ChildRUN(pkEscola As Integer)
        Dim strSQL As String = ""

        ' The old label is part of each filter, so a second run finds no matching rows and changes
        ' nothing.
        strSQL = "UPDATE D_ReceitasEstado SET Abreviatura = 'Manuais Esc.', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (AnoEconomico = 2019) AND (Rubrica = '06.08.01.M1.00') AND (Abreviatura = 'Familias'); "
        ' FK_ReceitaEstado <> 0 also excludes rows where that column is NULL, because a comparison
        ' with NULL is never true.
        strSQL &= "UPDATE  D_RubricasOrcamentais SET Descricao = 'Manuais Esc.', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (AnoEconomico = 2019) AND (Descricao = 'Familias') AND (Coluna = 5) AND (FK_ReceitaEstado <> 0)"

        SQL.X(SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.410"
    End Function

    ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2019, 6, 26, 14, 16, 0)
        End Get
    End Property

    Public Overloads Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
