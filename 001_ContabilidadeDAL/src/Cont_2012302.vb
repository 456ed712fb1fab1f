' Brings budget rows in E_Orcamento back into line with their folio. For each non-personnel budget
' from 2017 onward whose activity or funding source differs from the linked D_Folio row, it copies
' the folio's FK_Atividade and FK_FonteFinanciamento onto the budget. Each correction also writes
' a D_LOG entry with the old and the new keys. A row corrected once no longer matches the mismatch
' filter, so a re-run finds nothing to change.
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core
Imports ContabilidadeDAL.PlanoContabilidade
Imports ContabilidadeDAL.Models
Imports ContabilidadeDAL.LancamentosContabilidade
Imports ContabilidadeDAL.SaftPt.Models
Imports ContabilidadeDAL.SaftPt
Imports ContabilidadeDAL.Orcamento
Imports ContabilidadeDAL.FluxoEconomico
Imports ContabilidadeDAL.DAL.AtualizacaoSNC
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.Aquisicoes
Imports ContabilidadeDAL.Utils
Imports ContabilidadeDAL.Models.LigacoesFornecedores
Imports ContabilidadeDAL.Models.GuiasCompRec

Friend Class Cont_2012302
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.302"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        Dim sqlSelect = "SELECT E_Orcamento.PK_Orcamento, E_Orcamento.Fk_Folio, E_Orcamento.FK_Atividade, E_Orcamento.FK_FonteFinanciamento, D_Folio.FK_Atividade AS FKAtivCorreto, D_Folio.FK_FonteFinanciamento AS FKFFCorreto "
        sqlSelect += "FROM D_Folio INNER JOIN "
        sqlSelect += "E_Orcamento ON D_Folio.PK_Folio = E_Orcamento.Fk_Folio "
        ' ISNULL(Pessoal,0) = 0 treats a NULL Pessoal as non-personnel. A NULL key makes its <>
        ' comparison unknown, so that comparison alone cannot select a row.
        sqlSelect += "WHERE (E_Orcamento.AnoEconomico >= 2017) and (isnull(E_Orcamento.Pessoal,0) = 0) and ((E_Orcamento.FK_Atividade <>  D_Folio.FK_Atividade) OR (E_Orcamento.FK_FonteFinanciamento <> D_Folio.FK_FonteFinanciamento)) "

        Dim dtOrcs = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlSelect, SQL.EmptyParam)

        For Each rowOrc As DataRow In dtOrcs.Rows
            Dim pkOrc = rowOrc.Try(Of Integer)("PK_Orcamento", 0)
            Dim fkFolio = rowOrc.Try(Of Integer)("Fk_Folio", 0)
            Dim fkAtividade = rowOrc.Try(Of Integer)("FK_Atividade", 0)
            Dim fkFF = rowOrc.Try(Of Integer)("FK_FonteFinanciamento", 0)
            Dim fkAtividadeCorreto = rowOrc.Try(Of Integer)("FKAtivCorreto", 0)
            Dim fkFFCorreto = rowOrc.Try(Of Integer)("FKFFCorreto", 0)

            ' For example, a budget with FK_Atividade 5 under a folio with FK_Atividade 7 is set
            ' to 7. Its funding source is also overwritten with the folio's, even when only one of
            ' the two keys differed.
            sqlSelect = "UPDATE E_Orcamento SET FK_Atividade = " & fkAtividadeCorreto & ", FK_FonteFinanciamento = " & fkFFCorreto & ", ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (PK_Orcamento = " & pkOrc & ") "
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlSelect, SQL.EmptyParam)

            sqlSelect = "INSERT INTO D_LOG (AnoEconomico, TipoLOG, RegistoLOG, AnexoLOG, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
            ' The log text records the budget PK, the folio and the current and corrected keys,
            ' for example 'FKAtivAtual:5; … FKAtivCorreto:7', and puts the version label in both
            ' CreatedBy and ModifiedBy.
            sqlSelect += "VALUES (2018, 'ATUALIZACAO CORRIGIR FF ATIV ORCAMENTO','Atualizou Registo PK:" & pkOrc & "; FKFolio:" & fkFolio & "; FKAtivAtual:" & fkAtividade & "; FKFFAtual:" & fkFF & "; FKAtivCorreto:" & fkAtividadeCorreto & "; FKFFCorreto:" & fkFFCorreto & "', NULL, GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "') "
            SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlSelect, SQL.EmptyParam)
        Next

    End Sub

    Public Overrides Function Version() As String
        Return "2012.302" '<-Colocar a versao a atualizar
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2018, 1, 10, 15, 0, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
