' Update 2012.384 passes revenue heading 129019 to CriaNovaRubricaReceitaEstado for 2019. It then
' moves POC entries of school 1 in 2019 from accounts carrying 0603016100000111 to the same
' accounts carrying 0603017700000111. Two SQL batches do the move: one for budget revenue entries,
' where FK_OrcamentoReceitaValor is set, and one for material fund requisition entries, where
' FK_ReqFundosMaterial is set. Every UPDATE names both the exact old account and a description
' prefix, so only the listed combinations change and a second run finds nothing left to update.
' Each changed row is stamped with the current time and _LogVersao.
Imports MilaLia.Core

Friend Class Cont_2012384
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' _LogVersao is written into ModifiedBy of each updated row, so the rows touched by this
    ''' update can be found later.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.384"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        'Esta rubrica tinha uma descrição errada.
        Call ContabilidadeDAL.DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("129019", 5, "06.03.01.OD.00", "Transferências Correntes - Administração Central - Estado", "Admin. Central", 2019, _LogVersao)

        ' StrSql collects many UPDATE statements separated by "; " and is sent as one command, so
        ' the database runs them one after another in a single round trip.
        Dim StrSql As String = ""

        'Portanto vamos também actualizar as contas POC com 06.02.03.C0.00
        StrSql = "UPDATE M_LancamentoPOC SET "
        ' Worked example: '011.0603016100000111#111_000_06.02.03.C0.00' becomes
        ' '011.0603017700000111#111_000_06.02.03.C0.00'. Only the two digits 61 after 060301 turn
        ' into 77, while the prefix before the dot and the text after '#' stay the same. Every
        ' statement in both batches follows this pattern.
        StrSql &= "ContaPoc = '011.0603017700000111#111_000_06.02.03.C0.00', "
        StrSql &= "ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' "
        ' FK_OrcamentoReceitaValor > 0 limits the first batch to entries tied to a revenue budget
        ' value. LIKE with a trailing % matches any description that starts with the given text,
        ' so entries whose text continues after 'Valor Inicial' are included.
        StrSql &= "WHERE (FK_OrcamentoReceitaValor > 0 ) AND (AnoEconomico = 2019) AND (FK_Escola = 1) AND (DescricaoLancamento LIKE 'Orçamento receita FF 111 Atividade 000 CE 06.02.03.C0.09 - Valor Inicial%') AND (ContaPOC = '011.0603016100000111#111_000_06.02.03.C0.00'); "

        ' For the 012. prefix, four statements cover the Anulacao, Crédito Especial, Reforco and
        ' Valor Inicial descriptions. An entry with the 012. account but any other description
        ' keeps its old account.
        StrSql &= "UPDATE M_LancamentoPOC SET "
        StrSql &= "ContaPoc = '012.0603017700000111#111_000_06.02.03.C0.00', "
        StrSql &= "ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' "
        StrSql &= "WHERE (FK_OrcamentoReceitaValor > 0 ) AND (AnoEconomico = 2019) AND (FK_Escola = 1) AND (DescricaoLancamento LIKE 'Orçamento receita FF 111 Atividade 000 CE 06.02.03.C0.09 - Anulacao%') AND (ContaPOC = '012.0603016100000111#111_000_06.02.03.C0.00'); "

        StrSql &= "UPDATE M_LancamentoPOC SET "
        StrSql &= "ContaPoc = '012.0603017700000111#111_000_06.02.03.C0.00', "
        StrSql &= "ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' "
        StrSql &= "WHERE (FK_OrcamentoReceitaValor > 0 ) AND (AnoEconomico = 2019) AND (FK_Escola = 1) AND (DescricaoLancamento LIKE 'Orçamento receita FF 111 Atividade 000 CE 06.02.03.C0.09 - Crédito Especial%') AND (ContaPOC = '012.0603016100000111#111_000_06.02.03.C0.00'); "

        StrSql &= "UPDATE M_LancamentoPOC SET "
        StrSql &= "ContaPoc = '012.0603017700000111#111_000_06.02.03.C0.00', "
        StrSql &= "ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' "
        StrSql &= "WHERE (FK_OrcamentoReceitaValor > 0 ) AND (AnoEconomico = 2019) AND (FK_Escola = 1) AND (DescricaoLancamento LIKE 'Orçamento receita FF 111 Atividade 000 CE 06.02.03.C0.09 - Reforco%') AND (ContaPOC = '012.0603016100000111#111_000_06.02.03.C0.00'); "

        StrSql &= "UPDATE M_LancamentoPOC SET "
        StrSql &= "ContaPoc = '012.0603017700000111#111_000_06.02.03.C0.00', "
        StrSql &= "ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' "
        ' This Valor Inicial statement differs from the first one only in the 012. prefix. Each
        ' prefix needs its own statement because the WHERE compares ContaPOC by equality.
        StrSql &= "WHERE (FK_OrcamentoReceitaValor > 0 ) AND (AnoEconomico = 2019) AND (FK_Escola = 1) AND (DescricaoLancamento LIKE 'Orçamento receita FF 111 Atividade 000 CE 06.02.03.C0.09 - Valor Inicial%') AND (ContaPOC = '012.0603016100000111#111_000_06.02.03.C0.00'); "

        ' The five-character prefixes come in pairs per description: 01311 and 01312 with Reforco,
        ' 01321 and 01322 with Anulacao, and 01331 and 01332 with Crédito Especial.
        StrSql &= "UPDATE M_LancamentoPOC SET "
        StrSql &= "ContaPoc = '01311.0603017700000111#111_000_06.02.03.C0.00', "
        StrSql &= "ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' "
        StrSql &= "WHERE (FK_OrcamentoReceitaValor > 0 ) AND (AnoEconomico = 2019) AND (FK_Escola = 1) AND (DescricaoLancamento LIKE 'Orçamento receita FF 111 Atividade 000 CE 06.02.03.C0.09 - Reforco%') AND (ContaPOC = '01311.0603016100000111#111_000_06.02.03.C0.00'); "

        StrSql &= "UPDATE M_LancamentoPOC SET "
        StrSql &= "ContaPoc = '01312.0603017700000111#111_000_06.02.03.C0.00', "
        StrSql &= "ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' "
        StrSql &= "WHERE (FK_OrcamentoReceitaValor > 0 ) AND (AnoEconomico = 2019) AND (FK_Escola = 1) AND (DescricaoLancamento LIKE 'Orçamento receita FF 111 Atividade 000 CE 06.02.03.C0.09 - Reforco%') AND (ContaPOC = '01312.0603016100000111#111_000_06.02.03.C0.00'); "

        StrSql &= "UPDATE M_LancamentoPOC SET "
        StrSql &= "ContaPoc = '01321.0603017700000111#111_000_06.02.03.C0.00', "
        StrSql &= "ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' "
        StrSql &= "WHERE (FK_OrcamentoReceitaValor > 0 ) AND (AnoEconomico = 2019) AND (FK_Escola = 1) AND (DescricaoLancamento LIKE 'Orçamento receita FF 111 Atividade 000 CE 06.02.03.C0.09 - Anulacao%') AND (ContaPOC = '01321.0603016100000111#111_000_06.02.03.C0.00'); "

        StrSql &= "UPDATE M_LancamentoPOC SET "
        StrSql &= "ContaPoc = '01322.0603017700000111#111_000_06.02.03.C0.00', "
        StrSql &= "ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' "
        StrSql &= "WHERE (FK_OrcamentoReceitaValor > 0 ) AND (AnoEconomico = 2019) AND (FK_Escola = 1) AND (DescricaoLancamento LIKE 'Orçamento receita FF 111 Atividade 000 CE 06.02.03.C0.09 - Anulacao%') AND (ContaPOC = '01322.0603016100000111#111_000_06.02.03.C0.00'); "

        StrSql &= "UPDATE M_LancamentoPOC SET "
        StrSql &= "ContaPoc = '01331.0603017700000111#111_000_06.02.03.C0.00', "
        StrSql &= "ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' "
        StrSql &= "WHERE (FK_OrcamentoReceitaValor > 0 ) AND (AnoEconomico = 2019) AND (FK_Escola = 1) AND (DescricaoLancamento LIKE 'Orçamento receita FF 111 Atividade 000 CE 06.02.03.C0.09 - Crédito Especial%') AND (ContaPOC = '01331.0603016100000111#111_000_06.02.03.C0.00'); "

        StrSql &= "UPDATE M_LancamentoPOC SET "
        StrSql &= "ContaPoc = '01332.0603017700000111#111_000_06.02.03.C0.00', "
        StrSql &= "ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' "
        StrSql &= "WHERE (FK_OrcamentoReceitaValor > 0 ) AND (AnoEconomico = 2019) AND (FK_Escola = 1) AND (DescricaoLancamento LIKE 'Orçamento receita FF 111 Atividade 000 CE 06.02.03.C0.09 - Crédito Especial%') AND (ContaPOC = '01332.0603016100000111#111_000_06.02.03.C0.00'); "

        ' The 014. prefix gets four statements, one per description type, the same spread as the
        ' 012. prefix.
        StrSql &= "UPDATE M_LancamentoPOC SET "
        StrSql &= "ContaPoc = '014.0603017700000111#111_000_06.02.03.C0.00', "
        StrSql &= "ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' "
        StrSql &= "WHERE (FK_OrcamentoReceitaValor > 0 ) AND (AnoEconomico = 2019) AND (FK_Escola = 1) AND (DescricaoLancamento LIKE 'Orçamento receita FF 111 Atividade 000 CE 06.02.03.C0.09 - Anulacao%') AND (ContaPOC = '014.0603016100000111#111_000_06.02.03.C0.00'); "

        StrSql &= "UPDATE M_LancamentoPOC SET "
        StrSql &= "ContaPoc = '014.0603017700000111#111_000_06.02.03.C0.00', "
        StrSql &= "ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' "
        StrSql &= "WHERE (FK_OrcamentoReceitaValor > 0 ) AND (AnoEconomico = 2019) AND (FK_Escola = 1) AND (DescricaoLancamento LIKE 'Orçamento receita FF 111 Atividade 000 CE 06.02.03.C0.09 - Crédito Especial%') AND (ContaPOC = '014.0603016100000111#111_000_06.02.03.C0.00'); "

        StrSql &= "UPDATE M_LancamentoPOC SET "
        StrSql &= "ContaPoc = '014.0603017700000111#111_000_06.02.03.C0.00', "
        StrSql &= "ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' "
        StrSql &= "WHERE (FK_OrcamentoReceitaValor > 0 ) AND (AnoEconomico = 2019) AND (FK_Escola = 1) AND (DescricaoLancamento LIKE 'Orçamento receita FF 111 Atividade 000 CE 06.02.03.C0.09 - Reforco%') AND (ContaPOC = '014.0603016100000111#111_000_06.02.03.C0.00'); "

        StrSql &= "UPDATE M_LancamentoPOC SET "
        StrSql &= "ContaPoc = '014.0603017700000111#111_000_06.02.03.C0.00', "
        StrSql &= "ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' "
        ' The final statement of the batch carries no trailing semicolon, which SQL Server accepts
        ' at the end of a batch.
        StrSql &= "WHERE (FK_OrcamentoReceitaValor > 0 ) AND (AnoEconomico = 2019) AND (FK_Escola = 1) AND (DescricaoLancamento LIKE 'Orçamento receita FF 111 Atividade 000 CE 06.02.03.C0.09 - Valor Inicial%') AND (ContaPOC = '014.0603016100000111#111_000_06.02.03.C0.00') "

        ' No statement sets an account that another statement filters on: new values hold
        ' 0603017700000111 and filters hold 0603016100000111. The order inside the batch therefore
        ' does not change the outcome.
        SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.EmptyParam)

        ' Assigning with = rather than &= starts a fresh batch. Appending would send the revenue
        ' statements a second time along with the requisition ones.
        StrSql = "UPDATE M_LancamentoPOC SET "
        StrSql &= "ContaPoc = '014.0603017700000111#111_000_06.02.03.C0.00', "
        StrSql &= "ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' "
        ' The second batch keys on FK_ReqFundosMaterial > 0 and uses a single description prefix
        ' for all four accounts: 014., 0152., 0153. and 0171.
        StrSql &= "WHERE (FK_ReqFundosMaterial > 0) AND (AnoEconomico = 2019) AND (FK_Escola = 1) AND (DescricaoLancamento LIKE 'Folha Cofre Registo Requisição Material - 06.02.03.C0.09%') AND (ContaPOC = '014.0603016100000111#111_000_06.02.03.C0.00'); "

        StrSql &= "UPDATE M_LancamentoPOC SET "
        StrSql &= "ContaPoc = '0152.0603017700000111#111_000_06.02.03.C0.00', "
        StrSql &= "ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' "
        StrSql &= "WHERE (FK_ReqFundosMaterial > 0) AND (AnoEconomico = 2019) AND (FK_Escola = 1) AND (DescricaoLancamento LIKE 'Folha Cofre Registo Requisição Material - 06.02.03.C0.09%') AND (ContaPOC = '0152.0603016100000111#111_000_06.02.03.C0.00'); "

        StrSql &= "UPDATE M_LancamentoPOC SET "
        StrSql &= "ContaPoc = '0153.0603017700000111#111_000_06.02.03.C0.00', "
        StrSql &= "ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' "
        StrSql &= "WHERE (FK_ReqFundosMaterial > 0) AND (AnoEconomico = 2019) AND (FK_Escola = 1) AND (DescricaoLancamento LIKE 'Folha Cofre Registo Requisição Material - 06.02.03.C0.09%') AND (ContaPOC = '0153.0603016100000111#111_000_06.02.03.C0.00'); "

        StrSql &= "UPDATE M_LancamentoPOC SET "
        StrSql &= "ContaPoc = '0171.0603017700000111#111_000_06.02.03.C0.00', "
        StrSql &= "ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' "
        StrSql &= "WHERE (FK_ReqFundosMaterial > 0) AND (AnoEconomico = 2019) AND (FK_Escola = 1) AND (DescricaoLancamento LIKE 'Folha Cofre Registo Requisição Material - 06.02.03.C0.09%') AND (ContaPOC = '0171.0603016100000111#111_000_06.02.03.C0.00') "

        ' Rows already moved no longer match the old account in any WHERE, so repeating this call
        ' updates nothing.
        SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.EmptyParam)

    End Sub

    ''' <summary>
    ''' Version returns the same number that appears in _LogVersao.
    ''' </summary>
    Public Overrides Function Version() As String
        Return "2012.384"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2019, 2, 6, 16, 12, 0)
        End Get
    End Property

    ''' <summary>
    ''' Run, the IUpdateBD entry point, hands off to MotherRun inherited from AtualizacaoHelper;
    ''' ChildRun above holds this update's own work.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
