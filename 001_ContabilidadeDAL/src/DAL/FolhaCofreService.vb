' Reads rows of the M_FolhaCofre table for one school and economic year and turns them into DTOs.
' It serves a row search by amount, opening balances before a given day, balances per column code,
' the distinct dates of a month and the highest document number. Most methods build SQL text from
' the generated column and table names, bind the school and year as parameters, run it through
' MilaLia.Core.SQL.Q on the Contabilidade connection and fold the returned DataTable into Double
' totals. Opening balances start from the year's initial balances and then add movements dated
' before the given day. None of these methods reads or writes a field, so they can be called in
' any order.
Imports ContabilidadeDAL.DALContab
Imports SubSonic
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Generic
Namespace DAL
Partial Public Class FolhaCofreService

    ''' <summary>
    ''' Returns the school/year rows where any one of the four amount columns equals Valor,
    ''' optionally limited to one month and ordered by document number. Each DTO is marked as
    ''' reconciled when its ID appears in the list from GetRegistosFolhaCofreContabilidadeSase.
    ''' </summary>
    Public Function FindValorFolhaCofre(IDEscola As Integer, AnoEconomico As Integer, Valor As Double, Mes As Integer) As List(Of DALDTOs.DTOFolhaCofre)
        Dim uS As New UtilService
        Dim lst As New List(Of DALDTOs.DTOFolhaCofre)
        Dim sSQL As String = "SELECT " & M_FolhaCofre.Columns.PK_FolhaCofre & ", " & M_FolhaCofre.Columns.Data & ", " & M_FolhaCofre.Columns.Descricao & ", " &
        M_FolhaCofre.Columns.NumeroDocumento & ", " & M_FolhaCofre.Columns.ColunaCaixa & ", "
        sSQL += M_FolhaCofre.Columns.EscolaDebito & ", " & M_FolhaCofre.Columns.EscolaCredito & ", " &
                    M_FolhaCofre.Columns.CaixaDebito & ", " & M_FolhaCofre.Columns.CaixaCredito & ", " & M_FolhaCofre.Columns.NumMovimento & " "
        sSQL += "FROM " & Tables.M_FolhaCofre & " "
        ' Valor is written into the SQL as a literal rather than a parameter. Replace turns the
        ' Double into text and swaps a decimal comma for a dot, so 12,5 under a comma culture
        ' becomes 12.5 in the query.
        sSQL += "WHERE (" & M_FolhaCofre.Columns.FK_Escola & " = @IDEscola) AND (" & M_FolhaCofre.Columns.AnoEconomico & " = @AnoEconomico) and ((" & M_FolhaCofre.Columns.EscolaDebito & " = " & Replace(Valor, ",", ".") & ") OR (" & M_FolhaCofre.Columns.EscolaCredito & " = " & Replace(Valor, ",", ".") & ") OR (" & M_FolhaCofre.Columns.CaixaDebito & " = " & Replace(Valor, ",", ".") & ") OR (" & M_FolhaCofre.Columns.CaixaCredito & " = " & Replace(Valor, ",", ".") & ")) "
        ' Mes = 0 means every month. Any other value adds a MONTH filter, so Mes = 3 keeps only
        ' rows whose Data falls in March.
        If Mes <> 0 Then
            sSQL += "AND (MONTH(" & M_FolhaCofre.DataColumn.QualifiedName & ") = " & Mes & ") "
        End If
        sSQL += "ORDER BY " & M_FolhaCofre.Columns.NumeroDocumento
        Dim DT As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, MilaLia.Core.SQL.Parameter(Of Integer)("IDEscola", IDEscola), MilaLia.Core.SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))

        ' The reconciled IDs are fetched once, for the distinct PK_FolhaCofre values of the whole
        ' result. The check for each row below is then a list lookup instead of a query.
        Dim lstCCreconciliados As List(Of Integer) = GetRegistosFolhaCofreContabilidadeSase(MilaLia.Core.Extensions.Data.DataTables.Distinct(DT, "PK_FolhaCofre")).ToList
        For Each oRow As DataRow In DT.Rows

            Dim ID As Integer = uS.TryGetValue(Of Integer)(oRow("PK_FolhaCofre"), 0)
            ' A null Data falls back to the current date, and the date is kept as a short-date
            ' string in the current culture.
            Dim sData As String = uS.TryGetValue(Of Date)(oRow("Data"), Date.Now).ToShortDateString
            Dim sDescricao As String = uS.TryGetValue(Of String)(oRow("Descricao"), "")
            Dim iNumero As Integer = uS.TryGetValue(Of Integer)(oRow("NumeroDocumento"), 0)
            Dim sColunaCaixa As String = uS.TryGetValue(Of String)(oRow("ColunaCaixa"), "")
            Dim fEscolaDebito As Double = uS.TryGetValue(Of Double)(oRow("EscolaDebito"), 0)
            Dim fEscolaCredito As Double = uS.TryGetValue(Of Double)(oRow("EscolaCredito"), 0)
            Dim fCaixaDebito As Double = uS.TryGetValue(Of Double)(oRow("CaixaDebito"), 0)
            Dim fCaixaCredito As Double = uS.TryGetValue(Of Double)(oRow("CaixaCredito"), 0)
            ' Positional constructor: the 17th argument is the reconciled flag, and the 18th is
            ' NumMovimento, read with an empty-string default when the column is missing or null.
            lst.Add(New DALDTOs.DTOFolhaCofre(ID, 0, "", sData, iNumero, sDescricao, sColunaCaixa, fEscolaDebito, fEscolaCredito, fCaixaDebito, fCaixaCredito, 0, "", False, "", "", lstCCreconciliados.Contains(ID), MilaLia.Core.Extensions.Data.DataRows.Try(Of String)(oRow, "NumMovimento", ""), ""))

        Next
        Return lst
    End Function

    ''' <summary>
    ''' Opening balance up to Dia. The school debit total is seeded with SaldoInicialDebito and the
    ''' cash credit total with SaldoInicialCredito, both taken from D_AnoEconomico. One aggregate
    ''' query then adds the movements dated before Dia.
    ''' </summary>
    Public Function GetSaldoAnteriorFolhaCofre(IDEscola As Integer, AnoEconomico As Integer, Dia As String, Optional ContarComProprioDia As Boolean = False) As DALDTOs.DTOFolhaCofre

        Dim FEscolaDebito As Double = 0
        Dim FEscolaCredito As Double = 0
        Dim fSaldoEscola As Double = 0
        Dim fCaixaDebito As Double = 0
        Dim fCaixaCredito As Double = 0
        Dim fSaldoCaixa As Double = 0

        'SI
        Dim DTAnoEconomico As DataTable = DB.Select(D_AnoEconomico.Columns.SaldoInicialDebito, D_AnoEconomico.Columns.SaldoInicialCredito).From(D_AnoEconomico.Schema) _
                                                        .Where(D_AnoEconomico.Columns.FK_Escola).IsEqualTo(IDEscola).And(D_AnoEconomico.Columns.Ano).IsEqualTo(AnoEconomico).ExecuteDataSet.Tables(0)
        ' The row count is used as a Boolean, so any non-zero count is True. Only the first row is
        ' read.
        If DTAnoEconomico.Rows.Count Then
            If DTAnoEconomico.Rows(0)("SaldoInicialDebito") IsNot DBNull.Value Then
                FEscolaDebito = DTAnoEconomico.Rows(0)("SaldoInicialDebito")
            End If
            If DTAnoEconomico.Rows(0)("SaldoInicialCredito") IsNot DBNull.Value Then
                fCaixaCredito = DTAnoEconomico.Rows(0)("SaldoInicialCredito")
            End If
        End If

        'operador da data a usar
        Dim sDataOp As String = "<"
        ' With ContarComProprioDia the movements of Dia itself are included (<=). By default they
        ' are excluded (<).
        If ContarComProprioDia Then sDataOp = "<="

        ' A single query returns one row with four sums. The outer SELECT sums EscolaDebito over
        ' codes D3 to D7, and three scalar subqueries sum EscolaCredito over C3 to C7, CaixaDebito
        ' over D8 and CaixaCredito over C8. All four use the same school, year and date filter.
        Dim sSQL As String = "SELECT SUM(" & M_FolhaCofre.Columns.EscolaDebito & ") AS EscolaDebito, "
        sSQL += "(SELECT SUM(" & M_FolhaCofre.Columns.EscolaCredito & ") AS Total "
        sSQL += "FROM " & Tables.M_FolhaCofre & " "
        ' CONVERT style 105 reads @Dia as dd-mm-yyyy, so Dia must arrive in that form, for example
        ' "15-03-2023".
        sSQL += "WHERE (" & M_FolhaCofre.Columns.FK_Escola & " = @IDEscola) AND (" & M_FolhaCofre.Columns.AnoEconomico & " = @AnoEconomico) AND (" & M_FolhaCofre.Columns.ColunaCaixa & " IN ('C3', 'C4', 'C5', 'C6', 'C7')) AND (" & M_FolhaCofre.Columns.Data & " " & sDataOp & " CONVERT(DATETIME,@Dia,105))) AS EscolaCredito, "
        sSQL += "(SELECT SUM(" & M_FolhaCofre.Columns.CaixaDebito & ") AS Total "
        sSQL += "FROM " & Tables.M_FolhaCofre & " "
        sSQL += "WHERE (" & M_FolhaCofre.Columns.FK_Escola & " = @IDEscola) AND (" & M_FolhaCofre.Columns.AnoEconomico & " = @AnoEconomico) AND (" & M_FolhaCofre.Columns.ColunaCaixa & " IN ('D8')) AND (" & M_FolhaCofre.Columns.Data & " " & sDataOp & " CONVERT(DATETIME,@Dia,105))) AS CaixaDebito, "
        sSQL += "(SELECT SUM(" & M_FolhaCofre.Columns.CaixaCredito & ") AS Total "
        sSQL += "FROM " & Tables.M_FolhaCofre & " "
        sSQL += "WHERE (" & M_FolhaCofre.Columns.FK_Escola & " = @IDEscola) AND (" & M_FolhaCofre.Columns.AnoEconomico & " = @AnoEconomico) AND (" & M_FolhaCofre.Columns.ColunaCaixa & " IN ('C8')) AND (" & M_FolhaCofre.Columns.Data & " " & sDataOp & " CONVERT(DATETIME,@Dia,105))) AS CaixaCredito "
        sSQL += "FROM " & Tables.M_FolhaCofre & " "
        sSQL += "WHERE (" & M_FolhaCofre.Columns.FK_Escola & " = @IDEscola) AND (" & M_FolhaCofre.Columns.AnoEconomico & " = @AnoEconomico) AND (" & M_FolhaCofre.Columns.ColunaCaixa & " IN ('D3', 'D4', 'D5', 'D6', 'D7')) AND (" & M_FolhaCofre.Columns.Data & " " & sDataOp & " CONVERT(DATETIME,@Dia,105)) "

        ' A null Dia is bound as an empty string.
        DTAnoEconomico = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, MilaLia.Core.SQL.Parameter(Of Integer)("IDEscola", IDEscola), MilaLia.Core.SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico), MilaLia.Core.SQL.Parameter(Of String)("Dia", If(Dia, "")))
        ' SUM over no rows gives NULL, hence the DBNull checks. A missing sum leaves the seeded
        ' value unchanged.
        If DTAnoEconomico.Rows.Count Then
            If DTAnoEconomico.Rows(0)("EscolaDebito") IsNot DBNull.Value Then
                FEscolaDebito = FEscolaDebito + DTAnoEconomico.Rows(0)("EscolaDebito")
            End If
            If DTAnoEconomico.Rows(0)("EscolaCredito") IsNot DBNull.Value Then
                FEscolaCredito = FEscolaCredito + DTAnoEconomico.Rows(0)("EscolaCredito")
            End If

            If DTAnoEconomico.Rows(0)("CaixaDebito") IsNot DBNull.Value Then
                fCaixaDebito = fCaixaDebito + DTAnoEconomico.Rows(0)("CaixaDebito")
            End If
            If DTAnoEconomico.Rows(0)("CaixaCredito") IsNot DBNull.Value Then
                fCaixaCredito = fCaixaCredito + DTAnoEconomico.Rows(0)("CaixaCredito")
            End If
        End If

        ' The school balance is debit minus credit and the cash balance is credit minus debit,
        ' both rounded to 2 decimals. Example: seed debit 1000, movement debit 200 and credit 450
        ' give 1000 + 200 - 450 = 750.
        fSaldoEscola = UtilService.Arredonda(FEscolaDebito - FEscolaCredito, 2)
        fSaldoCaixa = UtilService.Arredonda(fCaixaCredito - fCaixaDebito, 2)
        ' Returned as a synthetic row with ID 0 and description "SALDO ANTERIOR". The school
        ' balance goes in the EscolaDebito slot, the cash balance in the CaixaCredito slot, and
        ' the 14th argument is True.
        Dim oDTO As New DALDTOs.DTOFolhaCofre(0, 0, "", Dia, 0, "SALDO ANTERIOR", "", fSaldoEscola, 0, 0, fSaldoCaixa, 0, "", True, "", "", False, "", "")

        Return oDTO

    End Function

    ''' <summary>
    ''' This overload builds the balance from two sources: the caller's lstLancSI entries, then
    ''' ledger entries of accounts 11 and 12 dated before dia. Each entry gets a column code, and
    ''' its signed amount counts only when the show flag for that code is set.
    ''' </summary>
    Public Function GetSaldoAnteriorFolhaCofre(IDEscola As Integer, anoEconomico As Integer, dia As String, mostraMovEscola As Boolean, mostraMovASE As Boolean, mostraMovColuna6 As Boolean, lstLancSI As List(Of DALDTOs.DTOLancamentoContaPOC)) As DALDTOs.DTOFolhaCofre
        Dim FEscolaDebito As Double = 0
        Dim FEscolaCredito As Double = 0
        Dim datadia As Date = UtilService.CDateMinha(dia)

        For Each oLanc As DALDTOs.DTOLancamentoContaPOC In lstLancSI


            ' Entries whose description contains "Extra Orçamental" skip the code parsing and are
            ' treated as extra.
            Dim boolExtra As Boolean = oLanc._DescricaoLancamento.Contains("Extra Orçamental")
            Dim codigoCol As String = ""

            If Not boolExtra Then
                ' The code is read from the part of ContaPOC after '#', split on '_'. If the first
                ' piece has 6 characters, its last 3 are the code ("X#ABC017" gives "017").
                ' Otherwise, if there are exactly 4 pieces, the fourth is the code ("X#a_b_c_019"
                ' gives "019").
                Dim vals() As String = oLanc._ContaPOC.Split("#")
                If vals.Length > 1 Then
                    Dim vals1() As String = vals(1).Split("_")
                    Dim vals10 As String = vals1(0)
                    If vals10.Length = 6 Then
                        codigoCol = Microsoft.VisualBasic.Right(vals10, 3)
                    ElseIf vals1.Length = 4 Then
                        codigoCol = vals1(3)
                    End If
                End If
            End If
            ' When no code could be parsed, the entry falls into the extra group.
            If codigoCol = "" Then
                boolExtra = True
            End If

            Dim fTotal As Double = 0

            ' The branches are tried in order and each entry lands in at most one. Extra entries
            ' count only under mostraMovColuna6, "019" only under mostraMovASE, and "017"/"102"
            ' only under mostraMovEscola. Anything else adds 0.
            If mostraMovColuna6 AndAlso boolExtra Then
                fTotal = UtilService.Arredonda(oLanc._ValorDebito - oLanc._ValorCredito, 2)
            ElseIf mostraMovASE AndAlso codigoCol = "019" Then
                fTotal = UtilService.Arredonda(oLanc._ValorDebito - oLanc._ValorCredito, 2)
            ElseIf mostraMovEscola AndAlso {"017", "102"}.Contains(codigoCol) Then
                fTotal = UtilService.Arredonda(oLanc._ValorDebito - oLanc._ValorCredito, 2)
            End If

            ' fTotal is added to FEscolaDebito for every entry, and also to FEscolaCredito when
            ' the account starts with "12".
            If oLanc._ContaPOC.StartsWith("12") Then
                FEscolaCredito += fTotal
            End If
            FEscolaDebito += fTotal

        Next

        Dim FCaixaDebito As Double = 0
        Dim FCaixaCredito As Double = 0
        ' The ledger table name and field prefix for anoEconomico come from
        ' UtilsSNCService.GetTableNameLancamentosPOC. The prefix is put in front of every field
        ' name in the query below.
        Dim oTablePOCAnoSeguinte As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(anoEconomico)
        Dim sNomeAnoSeguinte = oTablePOCAnoSeguinte._NomeTabelaPCampos
        ' Keeps accounts whose first two characters are 11 or 12, dated strictly before dia
        ' (inlined through ToSqlDate). It leaves out entries whose CodigoTipoLancamento equals the
        ' SALDOSINICIASV2 short name, which is bound as a parameter.
        Dim sSQLAnoSeguinte As String = "SELECT " + sNomeAnoSeguinte & "ValorDebito, " + sNomeAnoSeguinte & "ValorCredito, " + sNomeAnoSeguinte & "ContaPOC, " + sNomeAnoSeguinte & "DescricaoLancamento, " + sNomeAnoSeguinte & "PK_LancamentoPOC, " + sNomeAnoSeguinte & "AnulacaoDePK_LancamentoPOC, " + sNomeAnoSeguinte & "CodigoTipoLancamento FROM " & oTablePOCAnoSeguinte._NomeTabela &
                                        " WHERE LEFT(" & sNomeAnoSeguinte & "ContaPOC,2) IN('11','12') AND " & sNomeAnoSeguinte & "DataLancamento<'" + datadia.ToSqlDate() + "'" +
                                        " AND " & sNomeAnoSeguinte & "CodigoTipoLancamento<>@OrigemLancamento "
        Dim dtAnoSeguinte As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQLAnoSeguinte, MilaLia.Core.SQL.Parameter(Of String)("OrigemLancamento", OrigemLancamento.SALDOSINICIASV2.NomeReduzido))

        For Each oRowAnoSeguinte As DataRow In dtAnoSeguinte.Rows
            Dim sContaPOC As String = MilaLia.Core.Extensions.Data.DataRows.Try(Of String)(oRowAnoSeguinte, "ContaPOC", "")
            Dim ValorDebito As Double = MilaLia.Core.Extensions.Data.DataRows.Try(Of Double)(oRowAnoSeguinte, "Valordebito", 0)
            Dim ValorCredito As Double = MilaLia.Core.Extensions.Data.DataRows.Try(Of Double)(oRowAnoSeguinte, "ValorCredito", 0)
            Dim sDescricaoLanc As String = MilaLia.Core.Extensions.Data.DataRows.Try(Of String)(oRowAnoSeguinte, "DescricaoLancamento", "")
            Dim boolExtra As Boolean = sDescricaoLanc.Contains("Extra Orçamental")

            Dim coluna As String = MilaLia.Core.Extensions.Data.DataRows.Try(Of String)(oRowAnoSeguinte, "CodigoTipoLancamento", "")
            Dim codigoCol As String = ""
            ' Entries from the FCREQPES origin get code "017" directly, and ContaPOC parsing is
            ' skipped for them.
            If {OrigemLancamento.FCREQPES.NomeReduzido}.Contains(coluna) Then
                codigoCol = "017"
            End If
            ' The parsing is the same as for lstLancSI and runs only when no code was set by
            ' origin and the entry is not extra.
            If codigoCol = "" AndAlso Not boolExtra Then
                Dim vals() As String = sContaPOC.Split("#")
                If vals.Length > 1 Then
                    Dim vals1() As String = vals(1).Split("_")
                    Dim vals10 As String = vals1(0)
                    If vals10.Length = 6 Then
                        codigoCol = Microsoft.VisualBasic.Right(vals10, 3)
                    ElseIf vals1.Length = 4 Then
                        codigoCol = vals1(3)
                    End If
                End If
            End If
            If codigoCol = "" Then
                boolExtra = True
            End If

            Dim fTotal As Double = 0

            ' Same branch order as for lstLancSI: the first flag that matches decides, and an
            ' entry no branch accepts adds 0.
            If mostraMovColuna6 AndAlso boolExtra Then
                fTotal = UtilService.Arredonda(ValorDebito - ValorCredito, 2)
            ElseIf mostraMovASE AndAlso codigoCol = "019" Then
                fTotal = UtilService.Arredonda(ValorDebito - ValorCredito, 2)
            ElseIf mostraMovEscola AndAlso {"017", "102"}.Contains(codigoCol) Then
                fTotal = UtilService.Arredonda(ValorDebito - ValorCredito, 2)
            End If

            ' Accounts starting with 11 add to the debit total and those starting with 12 to the
            ' credit total. No other prefix can reach here because of the query filter.
            If sContaPOC.StartsWith("11") Then 'conta debito devedores
                FCaixaDebito += fTotal
            ElseIf sContaPOC.StartsWith("12") Then
                FCaixaCredito += fTotal
            End If

        Next
        ' fTotal already carries its sign, so the totals are added rather than subtracted. The
        ' school figure is FEscolaCredito + FCaixaCredito, and the cash figure is FCaixaCredito +
        ' FCaixaDebito + FEscolaDebito.
        Dim fSaldoEscola As Double = UtilService.Arredonda(FEscolaCredito + FCaixaCredito, 2)
        Dim fSaldoCaixa As Double = UtilService.Arredonda(FCaixaCredito + FCaixaDebito + FEscolaDebito, 2)
        ' fSaldoCaixa is passed in the 8th position and fSaldoEscola in the 11th, the opposite of
        ' where the first overload puts its school and cash figures.
        Dim oDTO As New DALDTOs.DTOFolhaCofre(0, 0, "", dia, 0, "SALDO ANTERIOR", "", fSaldoCaixa, 0, 0, fSaldoEscola, 0, "", True, "", "", False, "", "")

        Return oDTO

    End Function

    ''' <summary>
    ''' Balances per column code before Dia. D3 to D7 and D8 are seeded from the year's carried
    ''' balances (SaldoColuna3 to SaldoColuna7 and SaldoDeposito from PreencheDTOSaldos), then the
    ''' grouped movements are added to the matching C or D total.
    ''' </summary>
    Public Function GetSaldoAnteriorFolhaCofreColunas(IDEscola As Integer, AnoEconomico As Integer, Dia As String) As DALDTOs.DTOSaldosAnoEconomico
        Dim C3 As Double = 0
        Dim C4 As Double = 0
        Dim C5 As Double = 0
        Dim C6 As Double = 0
        Dim C7 As Double = 0
        Dim C8 As Double = 0

        Dim D3 As Double = 0
        Dim D4 As Double = 0
        Dim D5 As Double = 0
        Dim D6 As Double = 0
        Dim D7 As Double = 0
        Dim D8 As Double = 0


        'SI
        Dim AnoService As New AnoEconomicoConfService
        Dim uS As New UtilService
        Dim oSI As DALDTOs.DTOSaldosAnoEconomico = AnoService.PreencheDTOSaldos(AnoEconomico, IDEscola)

        'saldos transitados
        D3 = oSI.SaldoColuna3
        D4 = oSI.SaldoColuna4
        D5 = oSI.SaldoColuna5
        D6 = oSI.SaldoColuna6
        D7 = oSI.SaldoColuna7
        D8 = oSI.SaldoDeposito

        'movimentos
        Dim sSQL As String = "SELECT SUM(" & M_FolhaCofre.Columns.EscolaDebito & ") AS EscolaDebito, SUM(" & M_FolhaCofre.Columns.EscolaCredito & ") AS EscolaCredito, SUM(" & M_FolhaCofre.Columns.CaixaDebito & ") AS CaixaDebito, SUM(" & M_FolhaCofre.Columns.CaixaCredito & ") AS CaixaCredito, " & M_FolhaCofre.Columns.ColunaCaixa & " "
        sSQL += "FROM " & Tables.M_FolhaCofre & " "
        ' The date condition text comes from UtilService.SQLDateLess, given only the date part of
        ' Dia as parsed by CDateMinha.
        sSQL += "WHERE (" & M_FolhaCofre.Columns.FK_Escola & " = @IDEscola) AND (" & M_FolhaCofre.Columns.AnoEconomico & " = @AnoEconomico) AND (" & uS.SQLDateLess(M_FolhaCofre.Columns.Data, UtilService.CDateMinha(Dia).Date) & ") "
        ' GROUP BY gives one row per ColunaCaixa value, so each DT.Select below returns at most
        ' one row.
        sSQL += "GROUP BY " & M_FolhaCofre.Columns.ColunaCaixa

        Dim DT As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, MilaLia.Core.SQL.Parameter(Of Integer)("IDEscola", IDEscola), MilaLia.Core.SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))

        ' C3 to C7 read EscolaCredito, C8 reads CaixaCredito, D3 to D7 read EscolaDebito and D8
        ' reads CaixaDebito. Codes outside these twelve are ignored.
        For Each oRow As DataRow In DT.Select("ColunaCaixa = 'C3'")
            If oRow("EscolaCredito") IsNot DBNull.Value Then
                C3 = C3 + oRow("EscolaCredito")
            End If
        Next

        For Each oRow As DataRow In DT.Select("ColunaCaixa = 'C4'")
            If oRow("EscolaCredito") IsNot DBNull.Value Then
                C4 = C4 + oRow("EscolaCredito")
            End If
        Next

        For Each oRow As DataRow In DT.Select("ColunaCaixa = 'C5'")
            If oRow("EscolaCredito") IsNot DBNull.Value Then
                C5 = C5 + oRow("EscolaCredito")
            End If
        Next

        For Each oRow As DataRow In DT.Select("ColunaCaixa = 'C6'")
            If oRow("EscolaCredito") IsNot DBNull.Value Then
                C6 = C6 + oRow("EscolaCredito")
            End If
        Next

        For Each oRow As DataRow In DT.Select("ColunaCaixa = 'C7'")
            If oRow("EscolaCredito") IsNot DBNull.Value Then
                C7 = C7 + oRow("EscolaCredito")
            End If
        Next

        For Each oRow As DataRow In DT.Select("ColunaCaixa = 'C8'")
            If oRow("CaixaCredito") IsNot DBNull.Value Then
                C8 = C8 + oRow("CaixaCredito")
            End If
        Next


        For Each oRow As DataRow In DT.Select("ColunaCaixa = 'D3'")
            If oRow("EscolaDebito") IsNot DBNull.Value Then
                D3 = D3 + oRow("EscolaDebito")
            End If
        Next

        For Each oRow As DataRow In DT.Select("ColunaCaixa = 'D4'")
            If oRow("EscolaDebito") IsNot DBNull.Value Then
                D4 = D4 + oRow("EscolaDebito")
            End If
        Next

        For Each oRow As DataRow In DT.Select("ColunaCaixa = 'D5'")
            If oRow("EscolaDebito") IsNot DBNull.Value Then
                D5 = D5 + oRow("EscolaDebito")
            End If
        Next

        For Each oRow As DataRow In DT.Select("ColunaCaixa = 'D6'")
            If oRow("EscolaDebito") IsNot DBNull.Value Then
                D6 = D6 + oRow("EscolaDebito")
            End If
        Next

        For Each oRow As DataRow In DT.Select("ColunaCaixa = 'D7'")
            If oRow("EscolaDebito") IsNot DBNull.Value Then
                D7 = D7 + oRow("EscolaDebito")
            End If
        Next

        For Each oRow As DataRow In DT.Select("ColunaCaixa = 'D8'")
            If oRow("CaixaDebito") IsNot DBNull.Value Then
                D8 = D8 + oRow("CaixaDebito")
            End If
        Next

        ' Each column balance is D minus C. Example: D3 seeded at 100, plus 50 of D3 movements,
        ' minus 30 of C3 movements, gives 120.
        Dim fSaldoCaixa As Double = D8 - C8
        ' The deposit figure is C8 alone, with no seed.
        Dim fSaldoDeposito As Double = C8
        Dim fSaldoEscola3 As Double = D3 - C3
        Dim fSaldoEscola4 As Double = D4 - C4
        Dim fSaldoEscola5 As Double = D5 - C5
        Dim fSaldoEscola6 As Double = D6 - C6
        Dim fSaldoEscola7 As Double = D7 - C7
        ' Balances are rounded to 2 decimals here, while C8 and D8 are also passed unrounded in
        ' later positions.
        Dim oSaldos As New DALDTOs.DTOSaldosAnoEconomico(0, 0, False, UtilService.Arredonda(fSaldoCaixa, 2), UtilService.Arredonda(fSaldoDeposito, 2), 0, UtilService.Arredonda(fSaldoEscola3, 2), UtilService.Arredonda(fSaldoEscola4, 2), UtilService.Arredonda(fSaldoEscola5, 2), UtilService.Arredonda(fSaldoEscola6, 2), UtilService.Arredonda(fSaldoEscola7, 2), C8, D8, 0, 0, 0)

        Return oSaldos

    End Function

    ''' <summary>
    ''' Lists the distinct Data values of one month as short-date strings, with a "--" entry always
    ''' first.
    ''' </summary>
    Public Function GetDatasFolhaCofreDoMes(IDEscola As Integer, AnoEconomico As Integer, Mes As Integer) As List(Of String)

        Dim lstDatasFolhaCofre As New List(Of String)
        lstDatasFolhaCofre.Add("--")
        Dim sSQL As String = "SELECT " & M_FolhaCofre.Columns.Data & " "
        sSQL += "FROM " & Tables.M_FolhaCofre & " "
        ' The year filter is YEAR(Data), the calendar year of the date, not the AnoEconomico
        ' column used by the other methods.
        sSQL += "WHERE (" & M_FolhaCofre.Columns.FK_Escola & " = @IDEscola) AND (YEAR(" & M_FolhaCofre.Columns.Data & ") = @AnoEconomico) AND (MONTH(" & M_FolhaCofre.Columns.Data & ") = @Mes) "
        ' Grouping on the full Data value gives each distinct stored value once, ordered by date.
        sSQL += "GROUP BY " & M_FolhaCofre.Columns.Data & " "
        sSQL += "ORDER BY " & M_FolhaCofre.Columns.Data & " "
        Dim DT As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, MilaLia.Core.SQL.Parameter(Of Integer)("IDEscola", IDEscola), MilaLia.Core.SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico), MilaLia.Core.SQL.Parameter(Of Integer)("Mes", Mes))
        For Each oRow As DataRow In DT.Rows
            ' The value is converted to text with CStr and parsed back with CDateMinha before
            ' formatting.
            Dim Data As Date = UtilService.CDateMinha(CStr(oRow("Data")))
            lstDatasFolhaCofre.Add(Data.ToShortDateString)
        Next

        Return lstDatasFolhaCofre

    End Function

    ''' <summary>
    ''' Returns the highest NumeroDocumento among rows of the year dated up to and including Dia.
    ''' The query filters only by year and date, through SQLDateLessOrEqual on the date part.
    ''' </summary>
    Public Function GetUltimoNumeroFolhaCofre(AnoEconomico As Integer, Dia As Date, UsaGalmelioASE As Boolean) As Integer
        Dim numero As Integer = 0
        Dim uS As New UtilService
        Dim sSQl As String = "SELECT MAX(" & M_FolhaCofre.Columns.NumeroDocumento & ") AS Ultimo "
        sSQl += "FROM " & Tables.M_FolhaCofre & " "
        sSQl += "WHERE (" & M_FolhaCofre.Columns.AnoEconomico & " = @AnoEconomico) AND " & uS.SQLDateLessOrEqual(M_FolhaCofre.Columns.Data, Dia.Date) & " "
        Dim DT As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQl, MilaLia.Core.SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))
        ' MAX over no rows gives NULL, so a year or day with no rows returns 0.
        If DT.Rows.Count Then
            If Not DT.Rows(0)(0) Is DBNull.Value Then
                numero = DT.Rows(0)(0)
            End If
        End If
        Return numero
    End Function

End Class
End Namespace
