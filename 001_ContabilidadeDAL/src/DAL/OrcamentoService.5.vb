' Selects ledger entries for a budget expense line by account-code prefix and reduces them to net
' authorized and paid amounts, and deletes expense or revenue budgets. The two list builders match
' each entry's cabimento and compromisso codes against prefixes built from the classification and
' from the official codes. The same-named overloads then sum that list into a Double. Each delete
' logs the action, cancels every ledger entry package linked to the budget's value rows, and
' rewrites matching automatic payroll log records when they apply. It then removes the value rows
' before the budget header.
Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports ContabilidadeDAL.BD
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports GalmelioDTOs
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports SubSonic

Namespace DAL
Partial Public Class OrcamentoService

#Region "POC"

    ''' <summary>
    ''' Builds the prefix "252.11.&lt;folio&gt;.&lt;Classif&gt;" only when Classif has a folio
    ''' entry, then strips the dots. For example, folio "02" and Classif "01.01" give "25211020101".
    ''' Matches are appended, not de-duplicated. An entry whose cabimento and compromisso codes both
    ''' match, or that matches several official codes, appears more than once in the result.
    ''' </summary>
    Private Function GetOrcamentoDespesaLinha_Autorizacoes(Ano As Integer, DictClassifFolio As Dictionary(Of String, String), Classif As String, FKClassif As Integer, LPKsClassifPQEscolar As List(Of Integer), LPocEnc As List(Of DTOLancamentoContaPOC), CcOficial As List(Of String)) As List(Of DTOLancamentoContaPOC)
        Dim L As New List(Of DTOLancamentoContaPOC)
        Dim ccAux As String
        If LPKsClassifPQEscolar.Contains(FKClassif) Then
            If DictClassifFolio.ContainsKey(Classif) Then
                ccAux = "252.11." & DictClassifFolio(Classif) & "." & Classif
                L.AddRange(LPocEnc.Where(Function(x) x._ContaCabimentoCod.StartsWith(Replace(ccAux, ".", ""))))
                L.AddRange(LPocEnc.Where(Function(x) x._ContaCompromissoCod.StartsWith(Replace(ccAux, ".", ""))))
            End If
            For Each OC As String In CcOficial
                ' From 2017 on, the official code is used as given. Earlier years get the
                ' "252.11." prefix first. Dots and spaces are then removed, so Ano 2016 with
                ' "02.01" gives "252110201", and Ano 2018 with "02 01.03" gives "020103".
                Dim ccOficialLimpo = Replace(If(Ano >= 2017, OC, "252.11." & OC), ".", "").Replace(" ", "")
                L.AddRange(LPocEnc.Where(Function(x) x._ContaCabimentoCod.StartsWith(ccOficialLimpo)))
                L.AddRange(LPocEnc.Where(Function(x) x._ContaCompromissoCod.StartsWith(ccOficialLimpo)))
            Next
        Else
            If DictClassifFolio.ContainsKey(Classif) Then
                ccAux = "252.11." & DictClassifFolio(Classif) & "." & Classif
                L.AddRange(LPocEnc.Where(Function(x) x._ContaCabimentoCod.StartsWith(Replace(ccAux, ".", ""))))
                L.AddRange(LPocEnc.Where(Function(x) x._ContaCompromissoCod.StartsWith(Replace(ccAux, ".", ""))))
            End If
            For Each OC As String In CcOficial
                Dim ccOficialLimpo = Replace(If(Ano >= 2017, OC, "252.11." & OC), ".", "").Replace(" ", "")
                L.AddRange(LPocEnc.Where(Function(x) x._ContaCabimentoCod.StartsWith(ccOficialLimpo)))
                L.AddRange(LPocEnc.Where(Function(x) x._ContaCompromissoCod.StartsWith(ccOficialLimpo)))
            Next
        End If
        Return L
    End Function

    ''' <summary>
    ''' Net authorized is the credits of non-annulment entries, minus the debits of annulment
    ''' entries (AnulacaoDePK &gt; 0), minus the debits of non-annulment entries. With a 100 credit,
    ''' a 30 annulment debit and a non-annulment 10 debit, the result is 100 - 30 - 10 = 60. An
    ''' empty list gives 0.
    ''' </summary>
    Private Function GetOrcamentoDespesaLinha_Autorizacoes(L As List(Of DTOLancamentoContaPOC)) As Double
        Dim SumAutorizado As Double = 0
        SumAutorizado = L.Where(Function(x) x._AnulacaoDePK = 0).Sum(Function(x) x._ValorCredito)
        SumAutorizado -= L.Where(Function(x) x._AnulacaoDePK > 0).Sum(Function(x) x._ValorDebito)
        SumAutorizado -= L.Where(Function(x) x._AnulacaoDePK = 0 And x._ValorDebito <> 0).Sum(Function(x) x._ValorDebito)
        Return SumAutorizado
    End Function

    ''' <summary>
    ''' Uses the same prefix rules as the authorization builder, applied to LPocFC. The parameter
    ''' order differs: CcOficial comes before LPKsClassifPQEscolar.
    ''' </summary>
    Private Function GetOrcamentoDespesaLinha_Pagamentos(Ano As Integer, DictClassifFolio As Dictionary(Of String, String), Classif As String, FKClassif As Integer, LPocFC As List(Of DTOLancamentoContaPOC), CcOficial As List(Of String), LPKsClassifPQEscolar As List(Of Integer)) As List(Of DTOLancamentoContaPOC)
        Dim LPO As New List(Of DTOLancamentoContaPOC)
        If LPKsClassifPQEscolar.Contains(FKClassif) Then
            If DictClassifFolio.ContainsKey(Classif) Then
                Dim CC = "252.11." & DictClassifFolio(Classif) & "." & Classif
                LPO.AddRange(LPocFC.Where(Function(x) x._ContaCabimentoCod.StartsWith(Replace(CC, ".", ""))))
                LPO.AddRange(LPocFC.Where(Function(x) x._ContaCompromissoCod.StartsWith(Replace(CC, ".", ""))))
            End If
            For Each OC As String In CcOficial
                Dim CCOficialLimpo = Replace(If(Ano >= 2017, OC, "252.11." & OC), ".", "").Replace(" ", "")
                LPO.AddRange(LPocFC.Where(Function(x) x._ContaCabimentoCod.StartsWith(CCOficialLimpo)))
                LPO.AddRange(LPocFC.Where(Function(x) x._ContaCompromissoCod.StartsWith(CCOficialLimpo)))
            Next
        Else
            If DictClassifFolio.ContainsKey(Classif) Then
                Dim CC = "252.11." & DictClassifFolio(Classif) & "." & Classif
                LPO.AddRange(LPocFC.Where(Function(x) x._ContaCabimentoCod.StartsWith(Replace(CC, ".", ""))))
                LPO.AddRange(LPocFC.Where(Function(x) x._ContaCompromissoCod.StartsWith(Replace(CC, ".", ""))))
            End If
            For Each OC As String In CcOficial
                Dim CCOficialLimpo = Replace(If(Ano >= 2017, OC, "252.11." & OC), ".", "").Replace(" ", "")
                LPO.AddRange(LPocFC.Where(Function(x) x._ContaCabimentoCod.StartsWith(CCOficialLimpo)))
                LPO.AddRange(LPocFC.Where(Function(x) x._ContaCompromissoCod.StartsWith(CCOficialLimpo)))
            Next
        End If
        Return LPO
    End Function

    ''' <summary>
    ''' Mirrors the authorization sum with the sides swapped. Non-annulment debits, minus annulment
    ''' credits, minus non-annulment credits. For example, a 200 debit, a 50 annulment credit and a
    ''' 20 credit on a normal entry give 130.
    ''' </summary>
    Public Function GetOrcamentoDespesaLinha_Pagamentos(LPoc As List(Of DTOLancamentoContaPOC)) As Double
        Dim SumAutorizado As Double = 0
        SumAutorizado = LPoc.Where(Function(x) x._AnulacaoDePK = 0).Sum(Function(x) x._ValorDebito)
        SumAutorizado -= LPoc.Where(Function(x) x._AnulacaoDePK > 0).Sum(Function(x) x._ValorCredito)
        SumAutorizado -= LPoc.Where(Function(x) x._AnulacaoDePK = 0 And x._ValorCredito <> 0).Sum(Function(x) x._ValorCredito)
        Return SumAutorizado
    End Function


#End Region

    ''' <summary>
    ''' Cancels the ledger packages tied to the expense budget before deleting its rows. When
    ''' Pessoal is set, it also rewrites the automatic payroll log entries for the budget's funding
    ''' source and activity.
    ''' </summary>
    Public Sub DeleteOrcamentoDespesa(IDOrcamento As Integer, Pessoal As Boolean, UTilizadorLOG As String, DataPOC As Date)
        Dim BD As New UtilService
        Dim OrcDesp As New E_Orcamento(IDOrcamento)
        ' The ledger table is chosen from the budget's AnoEconomico, not from the year of DataPOC.
        Dim TAbPoc = UtilsSNCService.GetTableNameLancamentosPOC(OrcDesp.AnoEconomico)
        BD.SaveRegistoLOG(OrcDesp.AnoEconomico, "APAGOU ORÇAMENTO DESPESA", "Apagou o Registo PK:" & IDOrcamento & " FF:" & OrcDesp.FK_FonteFinanciamento & " Activ:" & OrcDesp.FK_Atividade & "", Nothing, UTilizadorLOG)
        ' Collects the distinct value-row keys of this budget. These keys are what the ledger rows
        ' point to through FK_OrcamentoDespesaValor.
        Dim dt = CType(DB.Select(E_OrcamentoValores.Columns.PK_OrcamentoValor).From(E_OrcamentoValores.Schema).Where(E_OrcamentoValores.Columns.FK_Orcamento).IsEqualTo(IDOrcamento).ExecuteDataSet().Tables(0).Distinct("PK_OrcamentoValor"), IEnumerable(Of Integer))
        Dim LPKsOrcVals As List(Of Integer) = dt.ToList()
        ' With no value rows, the ledger query is skipped, so no empty IN list is sent.
        If LPKsOrcVals.Count > 0 Then
            Dim CService As New ContasService
            ' Each entry number is read once even when several ledger rows of the same package
            ' reference the budget's values.
            Dim ds = DB.Select("DISTINCT " & TAbPoc._NomeTabelaPCampos & "NumeroLancamento").From(TAbPoc._NomeTabela).Where(TAbPoc._NomeTabelaPCampos & "[FK_OrcamentoDespesaValor]").In(LPKsOrcVals).ExecuteDataSet()
            For Each row As DataRow In ds.Tables(0).Rows
                ' Each package is annulled with DataPOC as the annulment date. A row without
                ' NumeroLancamento falls back to 0.
                CService.AnularPacoteLancamentos(DataPOC, OrcDesp.AnoEconomico, OrcDesp.FK_Escola, row.Try("NumeroLancamento", 0), UTilizadorLOG, Nothing)
            Next
        End If
        If Pessoal Then
            Dim FF As New D_FonteFinanciamento(OrcDesp.FK_FonteFinanciamento)
            Dim NumFF = FF.NumFonteFinanciamento
            Dim Atividade As New D_Atividade(OrcDesp.FK_Atividade)
            Dim NumAtividade = Atividade.NumAtividade
            Dim vs As New VencimentosService
            ' Returns the keys of log records written when this budget was inserted automatically
            ' for the year, funding source number and activity number.
            Dim LPKsLOG = vs.CheckJaInseriuOrcamentoDespPessoalAutomatico(OrcDesp.AnoEconomico, NumFF, NumAtividade)
            For Each PK In LPKsLOG
                ' Negates the numbers inside the stored text. "FF: 111 ATIV: 5" becomes "FF: -111
                ' ATIV: -5", which leaves the record in place but no longer carries the original
                ' pair.
                Dim cmd As String = "UPDATE D_LOG SET ModifiedON = GETDATE(), ModifiedBy = @UTilizadorLOG, RegistoLOG = REPLACE(RegistoLOG, @RegistoAntigo, @RegistoNovo) WHERE (PK_LOG = @pk)"
                SQL.X(SubsonicProviderHelpers.Contabilidade, cmd,
                       SQL.Parameter("UTilizadorLOG", UTilizadorLOG),
                       SQL.Parameter("RegistoAntigo", "FF: " & NumFF & " ATIV: " & NumAtividade),
                       SQL.Parameter("RegistoNovo", "FF: -" & NumFF & " ATIV: -" & NumAtividade),
                       SQL.Parameter("pk", PK))
            Next
        End If
        ' Value rows are removed before the header, so no value row is left pointing at a deleted
        ' budget.
        ActiveRecord(Of E_OrcamentoValores).Delete(E_OrcamentoValores.Columns.FK_Orcamento, IDOrcamento)
        ActiveRecord(Of E_Orcamento).Delete(IDOrcamento)
    End Sub


    ''' <summary>
    ''' Finds the school's revenue budget for the year and funding source, then follows the same
    ''' cancel, relabel and delete sequence as the expense delete.
    ''' </summary>
    Public Sub DeleteOrcamentoReceita(FKEscola As Integer, AnoEconomico As Integer, dtoFF As DTOFonteFinanciamento, UTilizadorLOG As String, DataPOC As Date)
        Dim BD As New UtilService
        Dim PKOrcRec = GetPKOrcamentoReceita(FKEscola, AnoEconomico, dtoFF.PK_FonteFinanciamento)
        ' With no revenue budget, the method returns before anything is logged or deleted.
        If PKOrcRec = 0 Then Exit Sub
        BD.SaveRegistoLOG(AnoEconomico, "APAGOU ORÇAMENTO RECEITA", "Apagou o Registo PK:" & PKOrcRec & " FF:" & dtoFF.Numero_FonteFianciamento & " ", Nothing, UTilizadorLOG)
        ' As in the expense delete, the ledger table here follows AnoEconomico.
        Dim TabPOC = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
        ' Collects the revenue value-row keys referenced by the ledger through
        ' FK_OrcamentoReceitaValor.
        Dim dt = CType(DB.Select(E_OrcamentoReceitaValores.Columns.PK_OrcamentoReceitaValor).From(E_OrcamentoReceitaValores.Schema).Where(E_OrcamentoReceitaValores.Columns.FK_OrcamentoReceita).IsEqualTo(PKOrcRec).ExecuteDataSet().Tables(0).Distinct("PK_OrcamentoReceitaValor"), IEnumerable(Of Integer))
        Dim LPKsOrcVals As List(Of Integer) = dt.ToList()
        If LPKsOrcVals.Count > 0 Then
            Dim CService As New ContasService
            Dim ds = DB.Select("DISTINCT " & TabPOC._NomeTabelaPCampos & "NumeroLancamento").From(TabPOC._NomeTabela).Where(TabPOC._NomeTabelaPCampos & "[FK_OrcamentoReceitaValor]").In(LPKsOrcVals).ExecuteDataSet()
            For Each row As DataRow In ds.Tables(0).Rows
                ' Each linked package is annulled under the school and year passed in, dated
                ' DataPOC.
                CService.AnularPacoteLancamentos(DataPOC, AnoEconomico, FKEscola, row.Try("NumeroLancamento", 0), UTilizadorLOG, Nothing)
            Next
        End If

        ' Log relabeling applies only when the funding source number equals one of the two numbers
        ' returned by the funding-source and payroll services for this year.
        If {FFService.GetFF_111(AnoEconomico, ""), VencimentosService.GetFF242(AnoEconomico)}.Contains(dtoFF.Numero_FonteFianciamento) Then
            Dim LPKsLOG = New VencimentosService().CheckJaInseriuOrcReceitaPessoalAutomatico(AnoEconomico, dtoFF.Numero_FonteFianciamento)
            For Each PK In LPKsLOG
                ' Replaces "FF: n" with "FF: -n" in each matched log record and stamps who
                ' modified it and when.
                Dim cmd As String = "UPDATE D_LOG SET ModifiedON = GETDATE(), ModifiedBy = @UTilizadorLOG, RegistoLOG = REPLACE(RegistoLOG, @RegistoAntigo, @RegistoNovo) WHERE (PK_LOG = @PK)"
                SQL.X(SubsonicProviderHelpers.Contabilidade, cmd,
                   SQL.Parameter("UTilizadorLOG", UTilizadorLOG),
                   SQL.Parameter("RegistoAntigo", "FF: " & dtoFF.Numero_FonteFianciamento),
                   SQL.Parameter("RegistoNovo", "FF: -" & dtoFF.Numero_FonteFianciamento),
                      SQL.Parameter("PK", PK))
            Next
        End If

        ' Child value rows go first, then the revenue header.
        ActiveRecord(Of E_OrcamentoReceitaValores).Delete(E_OrcamentoReceitaValores.Columns.FK_OrcamentoReceita, PKOrcRec)
        ActiveRecord(Of E_OrcamentoReceita).Delete(PKOrcRec)
    End Sub

End Class
End Namespace
