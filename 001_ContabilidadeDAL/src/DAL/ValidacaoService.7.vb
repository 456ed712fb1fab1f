' Runs three validation checks on cash sheets (folhas de cofre) and the POC ledger entries linked
' to them, for one economic year. Each check builds SQL against the year-specific entries table
' returned by UtilsSNCService.GetTableNameLancamentosPOC and runs it with MilaLia.Core.SQL.Q. It
' then drops annulled entries with RemovePksAnulacoesFromDataTable before filtering the rows in
' memory. Each returns a list of DTOs naming the offending entries. The bank-movement check also
' appends the results of ValidacaoServiceNew, and the credit-account check builds its DTOs through
' ContasService using the class field _DcContas.
Imports InovarDal.DALSASE
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core.Extensions

Namespace DAL
Partial Public Class ValidacaoService

    ''' <summary>
    ''' Reports column 5/6 receipt entries posted to a bank account (12) whose cash sheet has no ASE
    ''' receipt record of movement type 1 in M_ReceitasNaoCobradas, except entries whose description
    ''' contains "AC DGESTE".
    ''' </summary>
    Private Function Check_EntradasFolhaCofreCol56ComContaBanco(ByVal IDEscola As Integer, ByVal AnoEconomico As Integer) As List(Of DTOValidadorDadosGerais)
        Dim toReturn As New List(Of DTOValidadorDadosGerais)

        ' tn supplies both the table name for the year and the prefix used to qualify its columns,
        ' so every column reference below must go through _NomeTabelaPCampos.
        Dim tn = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

        Dim sqlMovimentos As String = ""
        sqlMovimentos &= "SELECT " & tn._NomeTabelaPCampos & "PK_LancamentoPOC, " & tn._NomeTabelaPCampos & "DescricaoLancamento, " & tn._NomeTabelaPCampos & "NumeroLancamento, " & M_FolhaCofre.DataColumn.QualifiedName & ", " & M_FolhaCofre.DescricaoColumn.QualifiedName & ", " & M_FolhaCofre.NumeroDocumentoColumn.QualifiedName & ", " & M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName & " "
        sqlMovimentos &= "FROM " & tn._NomeTabela & " "
        sqlMovimentos &= "INNER JOIN "
        sqlMovimentos &= DALContab.Tables.M_FolhaCofre & " ON " & tn._NomeTabelaPCampos & "FK_FolhaCofre = " & M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName & " "
        ' The two accepted entry codes come from
        ' OrigemLancamento.FCRECCOL5/FCRECCOL6.NomeReduzido. The LEFT(...,2) = '12' test keeps
        ' only entries whose account code starts with 12, and annulling entries themselves are
        ' excluded.
        sqlMovimentos &= "WHERE  (" & tn._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND (" & tn._NomeTabelaPCampos & "CodigoTipoLancamento IN ('" & OrigemLancamento.FCRECCOL5.NomeReduzido & "', '" & OrigemLancamento.FCRECCOL6.NomeReduzido & "')) "
        sqlMovimentos &= "AND (" & tn._NomeTabelaPCampos & "FK_FolhaCofre > 0) AND (LEFT(" & tn._NomeTabelaPCampos & "ContaPOC,2) = '12') "
        sqlMovimentos &= "AND (" & tn._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL)"

        Dim dtMovimentos As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlMovimentos, MilaLia.Core.SQL.Parameter("AnoEconomico", AnoEconomico))
        ' Annulled entries are removed before the distinct sheet keys are taken, so a sheet whose
        ' only entries were annulled is never queried or reported.
        UtilsSNCService.RemovePksAnulacoesFromDataTable(dtMovimentos, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_FolhaCofreSaseContab, "", "")
        Dim allFkFolhasCofreFromMovimentos As List(Of Integer) = MilaLia.Core.Extensions.Data.DataTables.Distinct(dtMovimentos, "PK_FolhaCofre").ToList()

        ' Returning here keeps the IN list built below from ever being empty.
        If allFkFolhasCofreFromMovimentos.Count = 0 Then Return toReturn

        sqlMovimentos = "SELECT " & M_ReceitasNaoCobradas.FK_FolhaCofreColumn.QualifiedName & " "
        sqlMovimentos &= "FROM " & DALContab.Tables.M_ReceitasNaoCobradas & " "
        ' A sheet key appears in the result only if it has at least one row with RegistoASE
        ' non-zero and FK_TipoMovimentoFolhaCofreASE = 1. Only those sheets are exempt from the
        ' error.
        sqlMovimentos &= "WHERE  (" & M_ReceitasNaoCobradas.FK_FolhaCofreColumn.QualifiedName & " IN " & UtilService.BuildIN(allFkFolhasCofreFromMovimentos, "") & ") AND (" & M_ReceitasNaoCobradas.RegistoASEColumn.QualifiedName & " <> 0 ) AND (" & M_ReceitasNaoCobradas.FK_TipoMovimentoFolhaCofreASEColumn.QualifiedName & " = 1) "

        Dim dtMovimentos2 As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlMovimentos, MilaLia.Core.SQL.EmptyParam)
        Dim allFkFolhasCofre As List(Of Integer) = MilaLia.Core.Extensions.Data.DataTables.Distinct(dtMovimentos2, "FK_FolhaCofre").ToList()

        ' One error is produced per remaining entry row, not per sheet, so a sheet with two bank
        ' entries yields two errors.
        For Each dr As DataRow In dtMovimentos.Rows
            Dim pk As Integer = MilaLia.Core.Extensions.Data.DataRows.Try(Of Integer)(dr, "PK_FolhaCofre", 0)
            ' Se tiver movimentos associados não dá erro (uma folha com movimentos de sase ou alunos têm de ter conta banco obrigatoriamente)
            If allFkFolhasCofre.Contains(pk) Then Continue For

            Dim pkLancamentoPOC As Integer = MilaLia.Core.Extensions.Data.DataRows.Try(Of Integer)(dr, "PK_LancamentoPOC", 0)
            Dim descLanc As String = MilaLia.Core.Extensions.Data.DataRows.Try(Of String)(dr, "DescricaoLancamento", "")

            ' The text match is case-sensitive and looks anywhere in the entry description.
            If descLanc.Contains("AC DGESTE") Then Continue For
            ' A missing date prints as 01/01/1900 and a missing document number as 0.
            Dim descErro As String = "Folha Cofre Dia " & MilaLia.Core.Extensions.Data.DataRows.Try(Of Date)(dr, "Data", #01/01/1900#).To_ddmmyyyy_ZeroPadded() & " Nº " & MilaLia.Core.Extensions.Data.DataRows.Try(Of String)(dr, "NumeroDocumento", "0") & " - " & MilaLia.Core.Extensions.Data.DataRows.Try(Of String)(dr, "Descricao", "") & ""

            toReturn.Add(New DTOValidadorDadosGerais(pkLancamentoPOC, "Lancamento POC Nº " & MilaLia.Core.Extensions.Data.DataRows.Try(Of String)(dr, "NumeroLancamento", "0"), descErro))

        Next

        Return toReturn
    End Function

    ''' <summary>
    ''' Reports cash-sheet bank movements that have no matching counter entry on account 12 (or 118
    ''' from 2018). It also reports FCPRDF entries posted to disallowed accounts, then appends the
    ''' V2 check for entries not already reported.
    ''' </summary>
    Private Function Check_FolhaCofreBancoComMovimentosPOCInvalidos(ByVal IDEscola As Integer, ByVal AnoEconomico As Integer) As List(Of DTOValidadorDadosGerais)
        Dim toReturn As New List(Of DTOValidadorDadosGerais)

        Dim tn = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

        Dim sqlMovimentos As String = ""
        sqlMovimentos &= "SELECT " & tn._NomeTabelaPCampos & "PK_LancamentoPOC, " & tn._NomeTabelaPCampos & "FK_FolhaCofre, " & tn._NomeTabelaPCampos & "ContaPOC, " & tn._NomeTabelaPCampos & "ValorCredito, " & M_FolhaCofre.Columns.Data & ", " & M_FolhaCofre.Columns.Descricao & ", " & M_FolhaCofre.Columns.NumeroDocumento & " "
        sqlMovimentos &= ", " & tn._NomeTabelaPCampos & "ValorDebito, " & M_FolhaCofre.CaixaCreditoColumn.QualifiedName & ", " & M_FolhaCofre.CaixaDebitoColumn.QualifiedName & ", " & tn._NomeTabelaPCampos & "NumeroLancamento "
        sqlMovimentos &= "FROM " & tn._NomeTabela & " INNER JOIN "
        ' The join uses the sheet's FK_FolhaCofreInicial, so every sheet sharing the same initial
        ' sheet contributes its CaixaDebito/CaixaCredito to rows of that entry.
        sqlMovimentos &= DALContab.Tables.M_FolhaCofre & " ON " & tn._NomeTabelaPCampos & "FK_FolhaCofre = " & M_FolhaCofre.FK_FolhaCofreInicialColumn.QualifiedName & " "
        sqlMovimentos &= "WHERE  (" & tn._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) "
        sqlMovimentos &= "AND ((" & M_FolhaCofre.CaixaDebitoColumn.QualifiedName & " > 0) OR (" & M_FolhaCofre.CaixaCreditoColumn.QualifiedName & " > 0)) AND (" & tn._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL) "
        sqlMovimentos &= "AND (" & tn._NomeTabelaPCampos & "FK_FolhaCofre > 0) "
        sqlMovimentos &= "ORDER BY " & tn._NomeTabelaPCampos & "NumeroLancamento "

        Dim dtMovimentos As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlMovimentos, MilaLia.Core.SQL.Parameter("AnoEconomico", AnoEconomico))
        UtilsSNCService.RemovePksAnulacoesFromDataTable(dtMovimentos, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_FolhaCofreContab, "", "")

        '  DTOValidadorDadosGerais
        For Each dr As DataRow In dtMovimentos.Rows
            Dim fk_FolhaCofre As Integer = MilaLia.Core.Extensions.Data.DataRows.Try(Of Integer)(dr, "FK_FolhaCofre", 0)
            Dim valDebito As Double = MilaLia.Core.Extensions.Data.DataRows.Try(Of Double)(dr, "CaixaDebito", 0)
            Dim valCredito As Double = MilaLia.Core.Extensions.Data.DataRows.Try(Of Double)(dr, "CaixaCredito", 0)
            Dim dataStr As String = MilaLia.Core.Extensions.Data.DataRows.Try(Of Date)(dr, "Data", #01/01/1900#).To_ddmmyyyy_ZeroPadded
            Dim numDoc As Integer = MilaLia.Core.Extensions.Data.DataRows.Try(Of Integer)(dr, "NumeroDocumento", 0)
            ' The value used as the error key is the entry's NumeroLancamento, so the duplicate
            ' test below and the label both work on entry numbers.
            Dim pk_LancamentoPOC As Integer = MilaLia.Core.Extensions.Data.DataRows.Try(Of Integer)(dr, "NumeroLancamento", 0)
            Dim descErro As String = "Folha Cofre Dia " & dataStr & " Nº " & numDoc & " - " & MilaLia.Core.Extensions.Data.DataRows.Try(Of String)(dr, "Descricao", "") & ""

            'Se já existir erro para este PK_LancCaixa nao adiciona mais na lista sqFcPocNotOK :)
            If toReturn.Exists(Function(x) x.PK_Registo = pk_LancamentoPOC) Then Continue For

            ' A cash credit needs some row of the same sheet with a non-zero ValorDebito on an
            ' account starting with 12, or with 118 when the year is 2018 or later. For example,
            ' rows "118.1" debit 20 and "11" debit 0 give an error in 2017 but pass in 2018.
            If valCredito <> 0 Then
                Dim toReturnError As Boolean = False
                Dim drsLancsSameFolha() As DataRow = dtMovimentos.Select("FK_FolhaCofre = " & fk_FolhaCofre & "")

                For Each dr1 As DataRow In drsLancsSameFolha

                    Dim contaMov As String = MilaLia.Core.Extensions.Data.DataRows.Try(Of String)(dr1, "ContaPOC", "")
                    Dim valMov As Double = MilaLia.Core.Extensions.Data.DataRows.Try(Of Double)(dr1, "ValorDebito", 0)

                    'A partir de 2015 (SNC_TP), os movim de debito de banco tem de ser sempre com Conta 12. Se não existir notifica erro.
                    If contaMov.StartsWith("12") Then
                        If valMov <> 0 Then
                            toReturnError = False
                            Exit For
                        End If
                    Else
                        'Para alem das contas 12, pode existir contas 118 ( juros e custos)
                        If Not AnoEconomico < 2018 Then
                            If contaMov.StartsWith("118") Then
                                If valMov <> 0 Then
                                    toReturnError = False
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                    ' Reached only when the current row did not match, so after the loop the flag
                    ' is True exactly when no row of the sheet matched. A match leaves the loop
                    ' early with it False.
                    toReturnError = True
                Next

                If toReturnError Then
                    toReturn.Add(New DTOValidadorDadosGerais(pk_LancamentoPOC, "Lancamento POC Nº " & pk_LancamentoPOC, descErro))
                End If
            End If

            ' Mirror of the credit test: a cash debit needs a matching non-zero ValorCredito on
            ' 12, or on 118 from 2018.
            If valDebito <> 0 Then
                Dim toReturnError As Boolean = False
                Dim drsLancsSameFolha() As DataRow = dtMovimentos.Select("FK_FolhaCofre = " & fk_FolhaCofre & "")

                For Each dr1 As DataRow In drsLancsSameFolha

                    Dim contaMov As String = MilaLia.Core.Extensions.Data.DataRows.Try(Of String)(dr1, "ContaPOC", "")
                    Dim valMov As Double = MilaLia.Core.Extensions.Data.DataRows.Try(Of Double)(dr1, "ValorCredito", 0)

                    'A partir de 2015 (SNC_TP), os movim de credito de banco tem de ser sempre com Conta 12. Se não existir notifica erro.
                    If contaMov.StartsWith("12") Then
                        If valMov <> 0 Then
                            toReturnError = False
                            Exit For
                        End If
                    Else
                        'Para alem das contas 12, pode existir contas 118 ( juros e custos)
                        If Not AnoEconomico < 2018 Then
                            If contaMov.StartsWith("118") Then
                                If valMov <> 0 Then
                                    toReturnError = False
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                    toReturnError = True
                Next

                If toReturnError Then
                    toReturn.Add(New DTOValidadorDadosGerais(pk_LancamentoPOC, "Lancamento POC Nº " & pk_LancamentoPOC, descErro))
                End If
            End If

        Next


        ' Second pass: FCPRDF entries for this school and year whose account falls outside the
        ' allowed range, each tied to a regular or SASE cash sheet.
        sqlMovimentos = "SELECT " & tn._NomeTabelaPCampos & "PK_LancamentoPOC, " & tn._NomeTabelaPCampos & "NumeroLancamento, " & tn._NomeTabelaPCampos & "ContaPOC, " & tn._NomeTabelaPCampos & "FK_FolhaCofre, " & tn._NomeTabelaPCampos & "FK_FolhaCofreSASE "
        sqlMovimentos &= "FROM " & tn._NomeTabela & "  "
        sqlMovimentos &= "WHERE (" & tn._NomeTabelaPCampos & "CodigoTipoLancamento = 'FCPRDF') "
        If Not AnoEconomico < 2018 Then
            sqlMovimentos &= "AND (LEFT(" & tn._NomeTabelaPCampos & "ContaPOC, 1) = '1') "
            sqlMovimentos &= " AND (LEFT(REPLACE(" & tn._NomeTabelaPCampos & "ContaPOC, '.', ''), 2) NOT IN ('11','12') ) AND "
        Else
            sqlMovimentos &= "AND (LEFT(" & tn._NomeTabelaPCampos & "ContaPOC, 1) = '2') "
            sqlMovimentos &= " AND (LEFT(REPLACE(" & tn._NomeTabelaPCampos & "ContaPOC, '.', ''), 3) <> '252') AND "
        End If
        sqlMovimentos &= "(" & tn._NomeTabelaPCampos & "FK_Escola = @IDEscola) AND (" & tn._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) "
        sqlMovimentos &= "AND (" & tn._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL) "

        dtMovimentos = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlMovimentos, MilaLia.Core.SQL.Parameter("IDEscola", IDEscola), MilaLia.Core.SQL.Parameter("AnoEconomico", AnoEconomico))
        UtilsSNCService.RemovePksAnulacoesFromDataTable(dtMovimentos, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CodigoLancamento, "FCPRDF", "")

        '  DTOValidadorDadosGerais
        For Each dr As DataRow In dtMovimentos.Rows
            Dim numLancPoc As Integer = MilaLia.Core.Extensions.Data.DataRows.Try(Of Integer)(dr, "NumeroLancamento", 0)
            Dim contaPoc As String = MilaLia.Core.Extensions.Data.DataRows.Try(Of String)(dr, "ContaPOC", "")
            Dim fk_FolhaCofre As Integer = MilaLia.Core.Extensions.Data.DataRows.Try(Of Integer)(dr, "FK_FolhaCofre", 0)
            Dim fk_FolhaCofreSASE As Integer = MilaLia.Core.Extensions.Data.DataRows.Try(Of Integer)(dr, "FK_FolhaCofreSASE", 0)

            ' Entries linked to neither kind of sheet are not reported.
            If fk_FolhaCofre = 0 AndAlso fk_FolhaCofreSASE = 0 Then Continue For

            Dim str As String = ""

            If fk_FolhaCofre <> 0 Then
                ' The regular sheet takes priority when both keys are set. A key whose object
                ' comes back with IsNew set is skipped, so no error is raised for it.
                Dim fc As New M_FolhaCofre(CObj(fk_FolhaCofre))
                If fc.IsNew Then Continue For
                str = "Folha Cofre Nº " & fc.NumeroDocumento & " (" & fc.Data.ToShortDateString & ")"
            Else
                Dim fcSase As New FolhaCofreMovimento(CObj(fk_FolhaCofreSASE))
                If fcSase.IsNew Then Continue For
                str = "Folha Cofre Nº " & fcSase.NumDoc & " (Sase)"
            End If

            ' The account code is shown in the label, and the key is again NumeroLancamento.
            toReturn.Add(New DTOValidadorDadosGerais(numLancPoc, "Lanc POC Nº " & numLancPoc & " (" & contaPoc & ")", str))
        Next

        ' Every entry number reported by both passes above is passed to the V2 check, and whatever
        ' it returns is appended to the same list.
        Dim allPksMovim As List(Of Integer) = toReturn.Select(Function(x) x.PK_Registo).Distinct.ToList()
        toReturn.AddRange(New ValidacaoServiceNew().Check_FolhaCofreBancoComMovimentosPOCInvalidos_V2(IDEscola, AnoEconomico, allPksMovim))

        Return toReturn
    End Function

    ''' <summary>
    ''' Lists column 5/6 receipt entries credited to accounts starting with 11, leaving out those
    ''' whose cash sheet has a negative total. The survivors are converted into
    ''' DTOLancamentoContaPOC.
    ''' </summary>
    Private Function Check_EntradasFolhaCofreCol56ContaCredito(ByVal IDEscola As Integer, ByVal AnoEconomico As Integer) As List(Of DTOLancamentoContaPOC)
        Dim toReturn As New List(Of DTOLancamentoContaPOC)

        Dim svcContas As New ContasService()
        Dim tn = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

        Dim sqlMovimentos As String = ""
        sqlMovimentos &= "SELECT * "
        sqlMovimentos &= "FROM " & tn._NomeTabela & " "
        ' Here the two entry codes are literal strings and only rows with ValorCredito > 0 are
        ' taken. Rows are ordered by FK_GuiaMaterial, and that order carries into the result.
        sqlMovimentos &= "WHERE  (" & tn._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND (" & tn._NomeTabelaPCampos & "CodigoTipoLancamento IN ('FCRECCOL5', 'FCRECCOL6')) AND (" & tn._NomeTabelaPCampos & "ValorCredito > 0 ) AND (LEFT(" & tn._NomeTabelaPCampos & "ContaPOC,2) = '11') AND (" & tn._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL) "
        sqlMovimentos &= "ORDER BY " & tn._NomeTabelaPCampos & "FK_GuiaMaterial "

        Dim dtMovimentos As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlMovimentos, MilaLia.Core.SQL.Parameter("AnoEconomico", AnoEconomico))
        ' The annulment filter receives the same code list as an SQL IN fragment, matching the
        ' WHERE clause above.
        UtilsSNCService.RemovePksAnulacoesFromDataTable(dtMovimentos, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CodigoLancamento_IN, "('FCRECCOL5', 'FCRECCOL6')", "")
        If dtMovimentos.Rows.Count = 0 Then Return toReturn

        Dim allFkFolhasCofre As List(Of Integer) = MilaLia.Core.Extensions.Data.DataTables.Distinct(dtMovimentos, "FK_FolhaCofre").ToList()
        ' -1 keeps the list non-empty so BuildIN always produces a value for the IN clause.
        If allFkFolhasCofre.Count = 0 Then allFkFolhasCofre.Add(-1)

        ' Total adds the four sheet amounts. For example, EscolaDebito 0, EscolaCredito 0,
        ' CaixaDebito 100 and CaixaCredito -150 give -50, which excludes the sheet's entries
        ' below.
        sqlMovimentos = "SELECT " & M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName & ", (" & M_FolhaCofre.EscolaDebitoColumn.QualifiedName & " + " & M_FolhaCofre.EscolaCreditoColumn.QualifiedName & " + " & M_FolhaCofre.CaixaDebitoColumn.QualifiedName & " + " & M_FolhaCofre.CaixaCreditoColumn.QualifiedName & ") AS Total "
        sqlMovimentos &= "FROM " & DALContab.Tables.M_FolhaCofre & " "
        sqlMovimentos &= "WHERE (" & M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName & " IN " & UtilService.BuildIN(allFkFolhasCofre, "") & ") "

        Dim dtValoresFc As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlMovimentos, MilaLia.Core.SQL.EmptyParam)

        For Each dr As DataRow In dtMovimentos.Rows
            Dim pkFc As Integer = MilaLia.Core.Extensions.Data.DataRows.Try(Of Integer)(dr, "FK_FolhaCofre", 0)

            Dim dr1() As DataRow = dtValoresFc.Select("PK_FolhaCofre = " & pkFc & "")

            ' Only a found sheet with a negative total is skipped. An entry whose sheet is not
            ' found, or whose total is zero or positive, is still reported.
            If dr1 IsNot Nothing AndAlso dr1.Count > 0 Then
                If MilaLia.Core.Extensions.Data.DataRows.Try(Of Double)(dr1(0), "Total", 0) < 0 Then
                    Continue For
                End If
            End If

            ' The whole entry row goes to BuildDTOLancamentoPOC, which is why the query selects
            ' every column.
            toReturn.Add(svcContas.BuildDTOLancamentoPOC(_DcContas, dr))
        Next

        Return toReturn
    End Function

End Class

End Namespace
