' Creates state revenue rubric 02.02.99.01.10 for 2019, then relabels the existing 2019 "DE"
' rubric and the budget rubrics that carry its old label as "Apostas cota DE - Outros". Both
' relabels filter on the old text, so running them again changes nothing.
Option Explicit On

Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers

Friend Class Cont_2012391
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.391"
    Public Overrides Sub ChildRun(pkEscola As Integer)

        ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("123", 5, "02.02.99.01.10", "Impostos Indiretos Diversos - Apostas desportivas à cota", "Apostas cota DE", 2019, _LogVersao)

        Dim sSQL As String
        ' Matches on rubric, year and the old abbreviation together. Once renamed, a row no longer
        ' satisfies the WHERE clause.
        sSQL = "UPDATE D_ReceitasEstado SET Abreviatura = 'Apostas cota DE - Outros', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (AnoEconomico = 2019) AND (Rubrica = '02.02.99.DE.00') AND (Abreviatura = 'Apostas à cota DE'); "
        ' Budget rubrics are found by their description text, not by key. FK_ReceitaEstado <> 0
        ' limits the rename to ones linked to a state revenue.
        sSQL &= "UPDATE  D_RubricasOrcamentais SET Descricao = 'Apostas cota DE - Outros', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (AnoEconomico = 2019) AND (Descricao = 'Apostas à cota DE') AND (FK_ReceitaEstado <> 0)"

        ' Uses the fully qualified name because this file does not import MilaLia.Core.
        MilaLia.Core.SQL.X(Contabilidade, sSQL, MilaLia.Core.SQL.EmptyParam)

    End Sub

    Public Overrides Function Version() As String

        Return "2012.391"

    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return #3/14/2019 7:20:00 PM#
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
