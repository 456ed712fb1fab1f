' Cross-checks accounting (POC) ledger entries against guides, payment authorizations and payroll
' sheets for a school and year, and returns one DTOValidadorDadosGerais warning per mismatch. Each
' check reads the year's POC table, named through UtilsSNCService.GetTableNameLancamentosPOC, and
' keeps only live entries: rows that are not cancellations themselves and have not been cancelled
' by a later row. It loads the reference rows from the Contabilidade or Pessoal database, then
' matches them in memory with DataTable.Select or list lookups. The checks are independent and
' share no state, so they can be called in any order.
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports InovarDal
Imports MilaLia.Core
Imports TribunalContasModels

Namespace DAL
    Partial Public Class ValidacaoService

        ''' <summary>
        ''' Reports material guides (compensation/revenue and balance replacement) whose value
        ''' differs from the sum of the debits posted in the ledger against them.
        ''' </summary>
        Private Function Check_GuiasComValoresDiferentesLancamentoPOC(IDEscola As Integer, AnoEconomico As Integer) As List(Of DTOValidadorDadosGerais)

            Dim lstDTODocumentos As New List(Of DTOValidadorDadosGerais)

            Dim CService As New ContasService
            ' objTable gives the POC table for the year and the prefix placed before each column
            ' name.
            Dim objTable = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

            Dim Query As String = ""

            ' Loads the live debit entries linked to a material guide. The IS NULL test drops the
            ' cancellation rows, and the NOT IN subquery drops the entries that such a row
            ' cancelled.
            Query = "SELECT " & objTable._NomeTabelaPCampos & "FK_GuiaMaterial, " & objTable._NomeTabelaPCampos & "ValorDebito, " & objTable._NomeTabelaPCampos & "CodigoTipoLancamento "
            Query &= "FROM " & objTable._NomeTabela & " "
            Query &= "WHERE  (" & objTable._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND (" & objTable._NomeTabelaPCampos & "FK_GuiaMaterial > 0) AND (" & objTable._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL) "
            Query &= "AND (" & objTable._NomeTabelaPCampos & "PK_LancamentoPOC NOT IN (SELECT DISTINCT " & objTable._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC "
            Query &= "FROM " & objTable._NomeTabela & " AS M1 "
            Query &= "WHERE  (" & objTable._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND (" & objTable._NomeTabelaPCampos & "FK_GuiaMaterial > 0) AND (" & objTable._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC > 0))) "
            Query &= "ORDER BY " & objTable._NomeTabelaPCampos & "FK_GuiaMaterial "

            ' Filtered by year only; the school restriction comes from matching these rows against
            ' dtGuias, which is filtered by school.
            Dim dtGuiaComDiferencas As DataTable = SQL.Q(Contabilidade, Query, SQL.Parameter("AnoEconomico", AnoEconomico))

            ' Both guide tables are merged with a literal Tipo column. That column must equal the
            ' ledger's CodigoTipoLancamento for a debit to count toward a guide.
            Query = "SELECT " & DALContab.G_GuiaCompRec.PK_GuiaCompRecColumn.QualifiedName & " AS PK, " & DALContab.G_GuiaCompRec.NGuiaColumn.QualifiedName & ", " & DALContab.G_GuiaCompRec.ValorColumn.QualifiedName & ", 'GUIASCOMPREC' AS Tipo "
            Query &= "FROM " & DALContab.Tables.G_GuiaCompRec & " "
            Query &= "WHERE (" & DALContab.G_GuiaCompRec.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & DALContab.G_GuiaCompRec.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) "
            Query &= "UNION "
            Query &= "SELECT " & DALContab.G_GuiaRepSaldos.PK_GuiaRepSaldosColumn.QualifiedName & " AS PK, " & DALContab.G_GuiaRepSaldos.NGuiaColumn.QualifiedName & ", " & DALContab.G_GuiaRepSaldos.ValorColumn.QualifiedName & ", 'GUIASREPSALDO' AS Tipo "
            Query &= "FROM " & DALContab.Tables.G_GuiaRepSaldos & " "
            Query &= "WHERE (" & DALContab.G_GuiaRepSaldos.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & DALContab.G_GuiaRepSaldos.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) "
            ' A UNION can only be ordered by an output column, so the bare NGuia name is used
            ' instead of a qualified one.
            Query &= "ORDER BY " & DALContab.G_GuiaCompRec.Columns.NGuia & " "
            Dim dtGuias As DataTable = SQL.Q(Contabilidade, Query, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoEconomico", AnoEconomico))

            For Each DRGrade As DataRow In dtGuias.Rows

                Dim PK As Integer = DRGrade.Try("PK", 0)
                Dim NGuia As Integer = DRGrade.Try("NGuia", 0)
                Dim Tipo As String = DRGrade.Try("Tipo", "")
                Dim ValorGuia As Double = DRGrade.Try("Valor", 0.0)
                Dim ValorPOC As Double = 0.0

                ' Matching on both the PK and the type keeps the two guide tables apart even when
                ' they share the same numeric key.
                For Each DRDebitos In dtGuiaComDiferencas.Select("FK_GuiaMaterial = " & PK & " AND CodigoTipoLancamento = '" & Tipo & "' ")
                    ValorPOC += DRDebitos.Try("ValorDebito", 0.0)
                Next

                ' Guide values can be stored negative, while debits are summed as positive. For
                ' example, a guide of -150.5 is compared as 150.5.
                If ValorGuia < 0 Then ValorGuia = -1 * ValorGuia

                ' Both sides are rounded to two decimals so floating-point residue is not
                ' reported. A guide of 150.5 against debits 100 + 50.5 gives no warning; 150.5
                ' against 100 produces one.
                If UtilService.Arredonda(ValorGuia, 2) <> UtilService.Arredonda(ValorPOC, 2) Then
                    Dim Designacao As String = "Guia Nº " & NGuia
                    Dim TipoGuia As String = If(Tipo = "GUIASREPSALDO", "(Reposição Saldos)", "(Compensação e Receita)")
                    Dim MsgAviso As String = TipoGuia & " Valor Guia = " & ValorGuia & "; Valor POC = " & ValorPOC

                    lstDTODocumentos.Add(New DTOValidadorDadosGerais(PK, Designacao, MsgAviso))
                End If


            Next


            Return lstDTODocumentos
        End Function
        ''' <summary>
        ''' Reports live ledger entries that still point to a material guide no longer found among
        ''' the school's guides for the year, or to a personnel guide no longer found among the
        ''' payroll payment guides.
        ''' </summary>
        Private Function Check_GuiasAnuladasSemAnulacaoPOC(IDEscola As Integer, AnoEconomico As Integer) As List(Of DTOValidadorDadosGerais)

            Dim lstDTODocumentos As New List(Of DTOValidadorDadosGerais)
            Dim objTable = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

            Dim Query As String = ""

            ' Total adds credit and debit so the message shows the entry's amount whichever side
            ' it was posted on.
            Query = "SELECT " & objTable._NomeTabelaPCampos & "NumeroLancamento, " & objTable._NomeTabelaPCampos & "CodigoTipoLancamento, " & objTable._NomeTabelaPCampos & "FK_GuiaMaterial, " & objTable._NomeTabelaPCampos & "FK_GuiaPessoal "
            Query &= ", " & objTable._NomeTabelaPCampos & "DataLancamento, " & objTable._NomeTabelaPCampos & "ValorCredito + " & objTable._NomeTabelaPCampos & "ValorDebito  AS Total "
            Query &= "FROM " & objTable._NomeTabela & " "
            Query &= "WHERE  (" & objTable._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND ((" & objTable._NomeTabelaPCampos & "FK_GuiaMaterial > 0) OR (" & objTable._NomeTabelaPCampos & "FK_GuiaPessoal > 0)) AND (" & objTable._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL) "
            Query &= "AND (" & objTable._NomeTabelaPCampos & "PK_LancamentoPOC NOT IN (SELECT DISTINCT " & objTable._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC "
            Query &= "FROM " & objTable._NomeTabela & " AS M1 "
            Query &= "WHERE  (" & objTable._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND ((" & objTable._NomeTabelaPCampos & "FK_GuiaMaterial > 0) OR (" & objTable._NomeTabelaPCampos & "FK_GuiaPessoal > 0)) AND (" & objTable._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC > 0))) "
            Query &= "ORDER BY " & objTable._NomeTabelaPCampos & "FK_GuiaMaterial "


            Dim dtGuiasAnuladas As DataTable = SQL.Q(Contabilidade, Query, SQL.Parameter("AnoEconomico", AnoEconomico))

            ' The personnel guide ids referenced by live entries limit the log query built below.
            Dim lstDistinctGuiaPessoal As List(Of Integer) = dtGuiasAnuladas.Distinct("FK_GuiaPessoal").ToList
            ' Keeps the IN list built from this list non-empty when no entry references a
            ' personnel guide.
            If lstDistinctGuiaPessoal.Count = 0 Then lstDistinctGuiaPessoal.Add(-99)

            Query = "SELECT " & DALContab.G_GuiaCompRec.PK_GuiaCompRecColumn.QualifiedName & " AS PK, 'GUIASCOMPREC' AS Tipo "
            Query &= "FROM " & DALContab.Tables.G_GuiaCompRec & " "
            Query &= "WHERE (" & DALContab.G_GuiaCompRec.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & DALContab.G_GuiaCompRec.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) "
            Query &= "UNION "
            Query &= "SELECT " & DALContab.G_GuiaRepSaldos.PK_GuiaRepSaldosColumn.QualifiedName & " AS PK, 'GUIASREPSALDO' AS Tipo "
            Query &= "FROM " & DALContab.Tables.G_GuiaRepSaldos & " "
            Query &= "WHERE (" & DALContab.G_GuiaRepSaldos.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & DALContab.G_GuiaRepSaldos.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) "
            Dim dtGuias As DataTable = SQL.Q(Contabilidade, Query, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoEconomico", AnoEconomico))

            ' Every existing personnel payment guide is loaded without a filter. A referenced id
            ' missing from this set counts as a removed guide.
            Query = "SELECT " & DALPESSOAL.GuiasVencimento.Pk_GuiaVencimentoColumn.QualifiedName & " AS PK "
            Query &= "FROM " & DALPESSOAL.Tables.GuiasVencimento & " "
            Dim dtFoPagamento As DataTable = SQL.Q(Pessoal, Query)
            Dim lstFoPagamento As List(Of Integer) = dtFoPagamento.Distinct("PK").ToList

            ' The log rows supply the description and initial number of removed personnel guides,
            ' so the warning can name the guide.
            Query = "SELECT " & DALPESSOAL.GuiasVencimentosLOG.Fk_GuiaVencimentoColumn.QualifiedName & " AS PK, " & DALPESSOAL.GuiasVencimentosLOG.DescricaoColumn.QualifiedName & ", " & DALPESSOAL.GuiasVencimentosLOG.ValorInicialColumn.QualifiedName & ", " & DALPESSOAL.GuiasVencimentosLOG.NumeroGuiaInicialColumn.QualifiedName & " "
            Query &= "FROM " & DALPESSOAL.Tables.GuiasVencimentosLOG & " "
            Query &= "WHERE (" & DALPESSOAL.GuiasVencimentosLOG.Fk_GuiaVencimentoColumn.QualifiedName & " IN " & UtilService.BuildIN(lstDistinctGuiaPessoal) & ") "
            Dim dtGuiasPessoalAnuladas As DataTable = SQL.Q(Pessoal, Query)

            For Each DRGrade As DataRow In dtGuiasAnuladas.Rows

                Dim GuiaPessoal As Integer = DRGrade.Try("FK_GuiaPessoal", 0)
                Dim GuiaMaterial As Integer = DRGrade.Try("FK_GuiaMaterial", 0)
                Dim TipoGuia As String = DRGrade.Try("CodigoTipoLancamento", "")
                Dim NumeroDOC As Integer = DRGrade.Try("NumeroLancamento", 0)
                Dim DataLancamento As String = DRGrade.Try("DataLancamento", New Date(1900, 1, 1)).To_ddmmyyyy_ZeroPadded()
                Dim Total As Double = UtilService.Arredonda(DRGrade.Try("Total", 0.0), 2)

                ' Rows with neither link are skipped.
                If GuiaMaterial = 0 AndAlso GuiaPessoal = 0 Then Continue For

                If GuiaMaterial <> 0 Then
                    ' No row with this PK and type means the referenced material guide is absent
                    ' for this school and year, while the entry that points to it is still live.
                    Dim res = dtGuias.Select("PK = " & GuiaMaterial & " AND Tipo = '" & TipoGuia & "'")

                    If res.Count = 0 Then
                        Dim Designacao As String = "Lanç. Nº " & NumeroDOC & " (" & DataLancamento & ")"
                        Dim TipoGuiaMensagem As String = If(TipoGuia = "GUIASREPSALDO", "Reposição Saldos ", "Compensação e Receita")
                        Dim MsgAviso As String = TipoGuiaMensagem & " » Valor = " & Total

                        ' The entry number, not the guide key, is used as the warning id for these
                        ' entries.
                        lstDTODocumentos.Add(New DTOValidadorDadosGerais(NumeroDOC, Designacao, MsgAviso))
                    End If

                End If


                ' An entry can carry both links and is then checked on both, so it may produce two
                ' warnings.
                If GuiaPessoal <> 0 Then
                    Dim res = dtFoPagamento.Select("PK = " & GuiaPessoal)
                    If res.Count = 0 Then
                        Dim resAnuladas = dtGuiasPessoalAnuladas.Select("PK = " & GuiaPessoal)

                        ' Only the first log row found for the guide is used. Without a log row, a
                        ' generic personnel message is written instead.
                        If resAnuladas IsNot Nothing AndAlso resAnuladas.Count > 0 Then
                            Dim Descricao As String = resAnuladas(0).Try("Descricao", "")
                            Dim NGuiaInicial As Integer = resAnuladas(0).Try("NumeroGuiaInicial", 0)

                            Dim Designacao As String = "Lanç. Nº " & NumeroDOC & " (" & DataLancamento & ")"
                            Dim MsgAviso As String = "Pessoal - " & Descricao & " - Nº " & NGuiaInicial & " » Valor = " & Total

                            lstDTODocumentos.Add(New DTOValidadorDadosGerais(NumeroDOC, Designacao, MsgAviso))
                        Else
                            Dim Designacao As String = "Lanç. Nº " & NumeroDOC & " (" & DataLancamento & ")"
                            Dim MsgAviso As String = "Pessoal » Valor = " & Total

                            lstDTODocumentos.Add(New DTOValidadorDadosGerais(NumeroDOC, Designacao, MsgAviso))
                        End If
                    End If
                End If


            Next

            Return lstDTODocumentos
        End Function

        ''' <summary>
        ''' Reports treasury sheets that paid personnel guides (FCGUIASPES entries) for which no
        ''' live payment-authorization entry (GUIASPAUTPAG) exists in the same year.
        ''' </summary>
        Private Function Check_GuiasPagasSemAutorizcaoPagamento(IDEscola As Integer, AnoEconomico As Integer) As List(Of DTOValidadorDadosGerais)
            Dim lstDTODocumentos As New List(Of DTOValidadorDadosGerais)
            Dim objTable = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

            Dim Query As String = ""
            ' The ledger row joins the sheet through its initial-sheet key, and the sheet joins
            ' its guides, giving one row per sheet and guide. Live-entry filtering works the same
            ' way as in the other checks.
            Query = "select distinct l.FK_FolhaCofre, l.NumeroLancamento,fg.FK_Guia,f.Descricao,f.NumeroDocumento,f.Data "
            Query &= "from " & objTable._NomeTabela & " AS L inner join M_FolhaCofre AS F on l.FK_FolhaCofre=f.FK_FolhaCofreInicial "
            Query &= "inner join M_FolhaCofreGuia AS FG on PK_FolhaCofre=fg.FK_FolhaCofre "
            Query &= "where (CodigoTipoLancamento='FCGUIASPES') and (l.AnoEconomico=@AnoEconomico) and (GuiaPessoal<>0)  AND (l.AnulacaoDePK_LancamentoPOC IS NULL) "
            Query &= "AND (l.PK_LancamentoPOC NOT IN (SELECT " & objTable._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC "
            Query &= "FROM " & objTable._NomeTabela & " AS M1 "
            Query &= "WHERE  (" & objTable._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND (CodigoTipoLancamento='FCGUIASPES')  AND (" & objTable._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC > 0))) "
            Query &= "ORDER BY f.NumeroDocumento "

            Dim dtGuiasPagas As DataTable = SQL.Q(Contabilidade, Query, SQL.Parameter("AnoEconomico", AnoEconomico))

            ' Builds the set of personnel guides that have a live payment authorization in the
            ' year.
            Query = "SELECT DISTINCT FK_GuiaPessoal "
            Query &= "FROM " & objTable._NomeTabela & " "
            Query &= "WHERE (AnoEconomico = @AnoEconomico) AND (FK_GuiaPessoal <> 0) AND (CodigoTipoLancamento = 'GUIASPAUTPAG') AND (" & objTable._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL) "
            Query &= "AND (" & objTable._NomeTabelaPCampos & "PK_LancamentoPOC NOT IN (SELECT " & objTable._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC "
            Query &= "FROM " & objTable._NomeTabela & " AS M1 "
            Query &= "WHERE  (" & objTable._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND (CodigoTipoLancamento='GUIASPAUTPAG')  AND (" & objTable._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC > 0))) "
            Dim dtAutorizacaoPagamento As DataTable = SQL.Q(Contabilidade, Query, SQL.Parameter("AnoEconomico", AnoEconomico))
            Dim lstAutorizacaoPagamento As List(Of Integer) = dtAutorizacaoPagamento.Distinct("FK_GuiaPessoal").ToList

            For Each DRGrade As DataRow In dtGuiasPagas.Rows


                Dim NGuia As Integer = DRGrade.Try("FK_Guia", 0)
                Dim NumeroDOC As Integer = DRGrade.Try("NumeroDocumento", 0)

                Dim Descricao As String = DRGrade.Try("Descricao", "")
                Dim Data As String = DRGrade.Try("Data", New Date(1900, 1, 1)).To_ddmmyyyy_ZeroPadded()


                ' A sheet row is reported only when its guide has no authorization. A sheet that
                ' paid several unauthorized guides produces one warning per guide.
                If lstAutorizacaoPagamento.Contains(NGuia) = True Then Continue For


                Dim Designacao As String = "F. Cofre Nº " & NumeroDOC & " (" & Data & ")"
                Dim MsgAviso As String = Descricao

                lstDTODocumentos.Add(New DTOValidadorDadosGerais(NumeroDOC, Designacao, MsgAviso))

            Next
            Return lstDTODocumentos
        End Function
        ''' <summary>
        ''' Lists the payroll sheets of a school in a date range that have no live ledger entry,
        ''' with one warning per sheet row, labelled with its month name and funding source.
        ''' </summary>
        Public Function Check_FolhasVencimentoNaoRegistadas(IDEscola As Integer, DataInicio As Date, DataFim As Date) As List(Of DTOValidadorDadosGerais)
            Dim lstDTODocumentos As New List(Of DTOValidadorDadosGerais)

            Dim Query As String = ""
            Dim utilsNR As New UtilService

            Query = "SELECT DISTINCT " & DALPESSOAL.FolhasVencimento.Columns.Pk_FolhasVencimentos & ", " & DALPESSOAL.FolhasVencimento.Columns.Mes & ", " & DALPESSOAL.FolhasVencimento.Columns.FonteFinanciamento & " "
            Query &= "FROM " & DALPESSOAL.Tables.FolhasVencimento & " INNER JOIN "
            Query &= " " & DALPESSOAL.Tables.FolhasVencimentosDescricao & " ON " &
                DALPESSOAL.FolhasVencimento.Pk_FolhasVencimentosColumn.QualifiedName & " = " &
                DALPESSOAL.FolhasVencimentosDescricao.Fk_FolhaVencimentosColumn.QualifiedName & " "
            ' A range covering exactly a calendar year is filtered directly on Ano. Any other
            ' range builds a date from Ano and Mes and compares it with the bounds.
            If DataInicio = New DateTime(DataInicio.Year, 1, 1) And DataFim = New DateTime(DataInicio.Year, 12, 31) Then
                Query &= "WHERE (" & DALPESSOAL.FolhasVencimento.Columns.Fk_Escola & " = @IDEscola) AND (" & DALPESSOAL.FolhasVencimento.Columns.Ano & " = " & DataInicio.Year & ") "
            Else
                Query &= "WHERE (" & DALPESSOAL.FolhasVencimento.Columns.Fk_Escola & " = @IDEscola) "
                ' Months above 12 keep only their last digit. With Ano 2022, Mes 23 becomes
                ' '20220301' (1 March) and Mes 5 becomes '20220501'. The bounds are inlined as
                ' yyyyMMdd strings.
                Query &= "AND (CAST(CAST(" & DALPESSOAL.FolhasVencimento.Columns.Ano & " AS Varchar(50)) + CASE WHEN RIGHT('0'+cast(" & DALPESSOAL.FolhasVencimento.Columns.Mes & " AS VARCHAR(10)),2) > 12 then '0'+RIGHT(" & DALPESSOAL.FolhasVencimento.Columns.Mes & ",1) ELSE RIGHT('0'+cast(" & DALPESSOAL.FolhasVencimento.Columns.Mes & " AS VARCHAR(10)),2) END + '01' AS datetime)  BETWEEN '" & utilsNR.ToYYYYMMDD(DataInicio) & "' AND '" & utilsNR.ToYYYYMMDD(DataFim) & "') "
            End If

            Query &= "ORDER BY " & DALPESSOAL.FolhasVencimento.Columns.Mes & " "

            Dim dt As DataTable = SQL.Q(Pessoal, Query, SQL.Parameter("IDEscola", IDEscola))

            Dim lstFolhasVencimento As List(Of Integer) = dt.Distinct("Pk_FolhasVencimentos").ToList
            ' With no payroll sheets there is nothing to check, so the ledger query is skipped.
            If lstFolhasVencimento.Count = 0 Then Return lstDTODocumentos

            ' The ledger table is chosen from the start year of the range.
            Dim objTable = UtilsSNCService.GetTableNameLancamentosPOC(DataInicio.Year)

            Query = "SELECT DISTINCT " & objTable._NomeTabelaPCampos & "PK_LancamentoPOC, " & objTable._NomeTabelaPCampos & "FK_FolhaVencimentos "
            Query &= "FROM " & objTable._NomeTabela & " "
            Query &= "WHERE (" & objTable._NomeTabelaPCampos & "FK_Escola = @IDEscola) "
            Query &= "AND (" & objTable._NomeTabelaPCampos & "FK_FolhaVencimentos IN " & UtilService.BuildIN(lstFolhasVencimento) & ") "
            ' Registered entries must also fall within the same date range by DataLancamento.
            Query &= "AND (" & utilsNR.SQLIsBetween("DataLancamento", DataInicio, DataFim) & ") "
            Query &= "AND (" & objTable._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL)  "
            Dim dtRegisted As DataTable = SQL.Q(Contabilidade, Query, SQL.Parameter("IDEscola", IDEscola))
            ' The return value is not used, so any effect of this helper falls on dtRegisted
            ' itself before the matching below.
            UtilsSNCService.RemovePksAnulacoesFromDataTable(dtRegisted, DataInicio.Year, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_FolhaVencimento)


            For Each DRGrade As DataRow In dt.Rows

                Dim Mes As Integer = DRGrade.Try("Mes", 0)
                Dim FF As Integer = DRGrade.Try("FonteFinanciamento", 0)

                ' Rows with codes above 12 are not reported on their own. They are only counted
                ' when the matching plain month is checked.
                If Mes > 12 Then
                    Continue For
                End If

                ' For the 2021 start year, funding sources with a three-digit code are left out of
                ' the check.
                If DataInicio.Year = 2021 AndAlso CStr(FF).Length = 3 Then Continue For

                ' Groups the month with its variants formed by prefixing 2, 3 or 4. Mes 5 gives
                ' (5, 25, 35, 45), and Mes 12 gives (12, 212, 312, 412).
                Dim concFV = "(" & Mes & ", 2" & Mes & ", 3" & Mes & ", 4" & Mes & ")"
                ' Collects every sheet in that month group with the same funding source. The
                ' current row always matches its own filter, so the list has at least one key.
                Dim lstFolhasVencimentoPorRegistar As List(Of Integer) = dt.Select("Mes IN " & concFV & " AND FonteFinanciamento = " & FF & "  ").Distinct("Pk_FolhasVencimentos").ToList

                ' The Replace turns the list's ';' separators into commas for the filter's IN
                ' clause. A registered entry for any sheet in the group clears the row.
                Dim res = dtRegisted.Select("FK_FolhaVencimentos IN (" & lstFolhasVencimentoPorRegistar.ToCSV().Replace(";", ",") & ")")
                If res.Count > 0 Then Continue For

                Dim NomeMes As String = UtilService.NomeDoMes(DRGrade.Try("Mes", 0))

                Dim MsgAviso As String = "FF: " & FF

                ' The warning carries id 0 and the month name. Two unregistered sheets with the
                ' same month and funding source produce two identical warnings.
                lstDTODocumentos.Add(New DTOValidadorDadosGerais(0, NomeMes, MsgAviso))
            Next

            Return lstDTODocumentos
        End Function


    End Class
End Namespace
