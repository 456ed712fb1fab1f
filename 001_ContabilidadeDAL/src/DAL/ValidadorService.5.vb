' Cross-checks a school's cash sheets (Folha de Cofre) against fund requisitions and salary
' sheets, and returns one DTOValidadorBalanceteFolhaCofre for each mismatch it finds. Both
' functions build SQL text by hand, run it through MilaLia.Core.SQL.Q against the Contabilidade or
' Pessoal connection, and compare amounts rounded with UtilService.Arredonda. The requisition
' check runs month by month for a whole year, and adds a personnel pass only for years before
' 2023. The salary-sheet check works on one month and matches cash-sheet rows to salary-sheet
' descriptions by the sheet number parsed from the cash-sheet description. Option Compare Text
' makes the InStr search for that number's prefix case-insensitive.
Option Compare Text

Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.SubSonicHelper
Imports GalmelioServices
Imports GalmelioServices.Pessoal
Imports InovarServices.DALDTOs
Imports InovarDal
Imports MilaLia.Core.Extensions.Data
Imports SubSonic
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
Partial Public Class ValidadorService


#Region "Requisicão de Fundos / Folha de Cofre"
    ''' <summary>
    ''' Returns an empty list when nothing differs. The first phase checks material requisitions for
    ''' each month. The second phase, run only for years before 2023, checks personnel requisitions
    ''' referenced by cash-sheet entries.
    ''' </summary>
    Private Function Check_DiferencasRequisicaoFundosFolhaCofre(ByVal IDEscola As Integer, ByVal AnoCivil As Integer) As List(Of DTOValidadorBalanceteFolhaCofre)

        Dim SQL As String = ""
        Dim FolhasCofre As List(Of DTOValidadorBalanceteFolhaCofre) = New List(Of DTOValidadorBalanceteFolhaCofre)
        Dim UtilServ As New UtilService

        'Busca os valores de todas as requisições realizadas para a D3 (Requisição de Fundos)
        For nMes As Integer = 1 To 12

            ' Builds the IN list for the month column with the month plus three prefixed variants.
            ' For example, nMes = 3 gives "(3, 23, 33, 43)" and nMes = 10 gives "(10, 210, 310,
            ' 410)". All of them count as the same month here.
            Dim Meses As String = "(" & nMes & ", 2" & nMes & ", 3" & nMes & ", 4" & nMes & ")"

            ' Sums requisition rubric values per requisition and cash sheet. The cash sheet is
            ' joined a second time as M_FolhaCofre_1, through FK_FolhaCofreInicial, to pick up the
            ' follow-up sheets in column D4.
            SQL = "SELECT SUM(" & DALContab.M_RequisicaoFundosRubricas.ValorColumn.QualifiedName & ") AS TotalRequisicao,"
            SQL &= " " & DALContab.M_FolhaCofre.EscolaDebitoColumn.QualifiedName & " AS FolhaCofreValorD3, " & DALContab.M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName & ""
            SQL &= ",  M_FolhaCofre_1.EscolaDebito AS FolhaCofreValorD4, " & DALContab.M_RequisicaoFundos.NumeroRequisicaoColumn.QualifiedName & " "
            SQL &= ", M_FolhaCofre_1.NumeroDocumento "
            SQL &= "FROM " & DALContab.Tables.M_RequisicaoFundosRubricas & " INNER JOIN "
            SQL &= DALContab.Tables.M_FolhaCofreEntrada & " INNER JOIN "
            SQL &= DALContab.Tables.M_FolhaCofreEntradaReqFundos & " ON "
            SQL &= DALContab.M_FolhaCofreEntrada.PK_FolhaCofreEntradaColumn.QualifiedName & " = " & DALContab.M_FolhaCofreEntradaReqFundos.FK_FolhaCofreEntradaColumn.QualifiedName & " ON "
            SQL &= DALContab.M_RequisicaoFundosRubricas.PK_RequisicaoFundosRubricaColumn.QualifiedName & " = " & DALContab.M_FolhaCofreEntradaReqFundos.FK_RequisicaoFundosValorColumn.QualifiedName & " INNER JOIN "
            SQL &= DALContab.Tables.M_RequisicaoFundos & " ON "
            SQL &= DALContab.M_RequisicaoFundosRubricas.FK_RequisicaoFundosColumn.QualifiedName & " = " & DALContab.M_RequisicaoFundos.PK_RequisicaoFundosColumn.QualifiedName & " INNER JOIN "
            SQL &= DALContab.Tables.M_FolhaCofre & " ON "
            SQL &= DALContab.M_FolhaCofreEntrada.FK_FolhaCofreColumn.QualifiedName & " = " & DALContab.M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName & " INNER JOIN "
            SQL &= DALContab.Tables.M_FolhaCofre & " AS M_FolhaCofre_1 ON "
            SQL &= DALContab.M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName & " = M_FolhaCofre_1.FK_FolhaCofreInicial "

            ' The school and year are passed as parameters, but the month list is inlined. That is
            ' possible because it is built only from the loop's integer.
            SQL &= "WHERE (" & DALContab.M_RequisicaoFundos.FK_EscolaColumn.QualifiedName & " = @IDEscola) "
            SQL &= "AND (" & DALContab.M_RequisicaoFundos.AnoEconomicoColumn.QualifiedName & " = @AnoCivil) "
            SQL &= "AND (" & DALContab.M_RequisicaoFundos.MesColumn.QualifiedName & " IN " & Meses & ") "
            SQL &= "AND (M_FolhaCofre_1.ColunaCaixa = 'D4') "

            SQL &= "GROUP BY " & DALContab.M_RequisicaoFundos.NumeroRequisicaoColumn.QualifiedName & ""
            SQL &= ", " & DALContab.M_FolhaCofre.EscolaDebitoColumn.QualifiedName & ", " & DALContab.M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName & ", M_FolhaCofre_1.EscolaDebito "
            SQL &= ", M_FolhaCofre_1.NumeroDocumento "

            ' Runs one query per month, so this loop makes up to 12 round trips.
            Dim dt As DataTable = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.Parameter(Of Integer)("IDEscola", IDEscola), MilaLia.Core.SQL.Parameter(Of Integer)("AnoCivil", AnoCivil))
            If dt.Rows.Count = 0 Then Continue For

            'Lista de Folhas de Cofre
            Dim FolhasDeCofre As List(Of Integer) = dt.Distinct("PK_FolhaCofre").ToList

            For Each nFC As Integer In FolhasDeCofre

                Dim TotalRequisicao As Double = 0
                Dim FolhaCofreEscolaDebito As Double = 0
                Dim NumeroRequisicao As Integer = 0
                Dim ValorD3 As Double = 0

                'Determina os totais de cada Folha
                For Each drFC As DataRow In dt.Select("PK_FolhaCofre = " & nFC & "")

                    TotalRequisicao = drFC.Try("TotalRequisicao", 0.0)
                    NumeroRequisicao = drFC.Try("NumeroRequisicao", 0)
                    ValorD3 = drFC.Try("FolhaCofreValorD3", 0.0)
                    Dim ValorD4 As Double = drFC.Try("FolhaCofreValorD4", 0.0)
                    FolhaCofreEscolaDebito += ValorD4

                Next
                ' For example, D3 = 100, D4 rows 20 and 30, and a requisition total of 150 give
                ' 150 = 150, so nothing is reported. D4 rows 20 and 25 give 145, and an entry is
                ' added with 150 against 145.
                FolhaCofreEscolaDebito = UtilService.Arredonda(ValorD3 + FolhaCofreEscolaDebito, 2)

                If UtilService.Arredonda(TotalRequisicao, 2) <> FolhaCofreEscolaDebito Then
                    ' The entry carries the year, the month and its name, the rounded requisition
                    ' total, the cash-sheet total, 0, and a label naming the requisition as
                    ' material.
                    FolhasCofre.Add(New DTOValidadorBalanceteFolhaCofre(AnoCivil, nMes, UtilService.NomeDoMes(nMes), UtilService.Arredonda(TotalRequisicao, 2), FolhaCofreEscolaDebito, 0, "Req. Nº " & NumeroRequisicao & " (Material)"))
                End If

            Next

        Next

        'Cria nova verificação para verificação da falta do montante no Vencimento
        'Só vai buscar informação em Ano anteriores a 2023
        If AnoCivil < 2023 Then

            'Busca as Requisições de Pessoal
            SQL = "SELECT " & DALContab.M_FolhaCofreEntrada.FK_RequisicaoFundosPessoalColumn.QualifiedName & ", " & DALContab.M_FolhaCofre.EscolaDebitoColumn.QualifiedName & " "
            ' Lists the personnel requisition ids referenced by this school's cash-sheet entries
            ' for the year, together with the sheet's debit. The HAVING clause keeps only ids
            ' above 0, which drops entries that have no personnel requisition.
            SQL &= "FROM " & DALContab.Tables.M_FolhaCofreEntradaReqFundos & " INNER JOIN "
            SQL &= DALContab.Tables.M_FolhaCofreEntrada & " ON "
            SQL &= DALContab.M_FolhaCofreEntradaReqFundos.FK_FolhaCofreEntradaColumn.QualifiedName & " = " & DALContab.M_FolhaCofreEntrada.PK_FolhaCofreEntradaColumn.QualifiedName & " INNER JOIN "
            SQL &= DALContab.Tables.M_FolhaCofre & " ON "
            SQL &= DALContab.M_FolhaCofreEntrada.FK_FolhaCofreColumn.QualifiedName & " = " & DALContab.M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName & " "
            SQL &= "WHERE (" & DALContab.M_FolhaCofre.AnoEconomicoColumn.QualifiedName & " = @AnoCivil) "
            SQL &= "AND (" & DALContab.M_FolhaCofre.FK_EscolaColumn.QualifiedName & " = @IDEscola) "
            SQL &= "GROUP BY " & DALContab.M_FolhaCofreEntrada.FK_RequisicaoFundosPessoalColumn.QualifiedName & ", " & DALContab.M_FolhaCofre.EscolaDebitoColumn.QualifiedName & " "
            SQL &= "HAVING (" & DALContab.M_FolhaCofreEntrada.FK_RequisicaoFundosPessoalColumn.QualifiedName & " > 0) "
            Dim dt As DataTable = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.Parameter(Of Integer)("IDEscola", IDEscola), MilaLia.Core.SQL.Parameter(Of Integer)("AnoCivil", AnoCivil))
            ' These distinct ids feed the IN list of the personnel query. The comparison loop
            ' below still walks every row of dt.
            Dim Requisicoes As List(Of Integer) = dt.Distinct("FK_RequisicaoFundosPessoal").ToList

            ' Skipping the personnel query when there are no ids also avoids building an empty IN
            ' list.
            If Requisicoes.Count > 0 Then

                'Busca os valores de todas as requisições realizadas para a D3 (Requisição de Pessoal)
                SQL = "SELECT " & DALPESSOAL.RequisicaoFundo.Pk_RequisicaoFundosColumn.QualifiedName & ", " & DALPESSOAL.RequisicaoFundo.MesColumn.QualifiedName & ", " & DALPESSOAL.RequisicaoFundo.NumeroRequisicaoColumn.QualifiedName & ", "
                SQL &= "SUM(" & DALPESSOAL.RequisicaoFundosRubrica.Activ190ValorColumn.QualifiedName & " + " & DALPESSOAL.RequisicaoFundosRubrica.Activ191ValorColumn.QualifiedName & " + " & DALPESSOAL.RequisicaoFundosRubrica.Activ192ValorColumn.QualifiedName & " + " & DALPESSOAL.RequisicaoFundosRubrica.Activ197ValorColumn.QualifiedName & " "
                SQL &= "+ " & DALPESSOAL.RequisicaoFundosRubrica.Activ198ValorColumn.QualifiedName & " + " & DALPESSOAL.RequisicaoFundosRubrica.Activ199ValorColumn.QualifiedName & " + " & DALPESSOAL.RequisicaoFundosRubrica.Activ957ValorColumn.QualifiedName & ") AS Total "
                SQL &= "FROM " & DALPESSOAL.Tables.RequisicaoFundo & " INNER JOIN "
                SQL &= DALPESSOAL.Tables.RequisicaoFundosRubrica & " ON "
                SQL &= DALPESSOAL.RequisicaoFundo.Pk_RequisicaoFundosColumn.QualifiedName & " = " & DALPESSOAL.RequisicaoFundosRubrica.Fk_RequisicaoFundosColumn.QualifiedName & " "
                SQL &= "GROUP BY " & DALPESSOAL.RequisicaoFundo.NumeroRequisicaoColumn.QualifiedName & ", " & DALPESSOAL.RequisicaoFundo.MesColumn.QualifiedName & ", " & DALPESSOAL.RequisicaoFundo.Pk_RequisicaoFundosColumn.QualifiedName & " "
                ' The ids come from an integer list, so no parameters are needed and EmptyParam is
                ' passed.
                SQL &= "HAVING (" & DALPESSOAL.RequisicaoFundo.Pk_RequisicaoFundosColumn.QualifiedName & " IN " & UtilService.BuildIN(Requisicoes, "") & ") "
                Dim dtPessoal As DataTable = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Pessoal, SQL, MilaLia.Core.SQL.EmptyParam)

                ' dt is grouped by id and debit, so a requisition linked to sheets with two
                ' different debits is compared twice, once for each debit.
                For Each rwFC As DataRow In dt.Rows
                    Dim NumeroRequisicao As Integer = rwFC.Try("FK_RequisicaoFundosPessoal", 0)
                    Dim ValorD3 As Double = rwFC.Try("EscolaDebito", 0.0)
                    Dim TotalRequisicao As Double = 0
                    Dim Mes As Integer = 0
                    Dim NumeroRequisicaoSAGE As Integer = 0
                    ' When the requisition is not found in Pessoal, the total stays 0 and the
                    ' month stays 0. A mismatch is then reported unless the debit also rounds to
                    ' 0.
                    Dim drFC() As DataRow = dtPessoal.Select("Pk_RequisicaoFundos = " & NumeroRequisicao & "")
                    If drFC IsNot Nothing AndAlso drFC.Count > 0 Then
                        TotalRequisicao = drFC(0).Try("Total", 0.0)
                        NumeroRequisicaoSAGE = drFC(0).Try("NumeroRequisicao", 0)
                        Mes = drFC(0).Try("Mes", 0)
                    End If

                    ' Both sides are rounded for the comparison, but the entry stores the
                    ' unrounded totals, unlike the material phase.
                    If UtilService.Arredonda(ValorD3, 2) <> UtilService.Arredonda(TotalRequisicao, 2) Then
                        FolhasCofre.Add(New DTOValidadorBalanceteFolhaCofre(AnoCivil, Mes, UtilService.NomeDoMes(Mes), TotalRequisicao, ValorD3, 0, "Req. Nº " & NumeroRequisicaoSAGE & " (Pessoal)"))
                    End If
                Next

            End If

        End If

        ' Material entries come first, in month order, followed by any personnel entries.
        Return FolhasCofre

    End Function

#End Region

#Region "Folha de Vencimentos"

    ''' <summary>
    ''' Checks the cash sheets dated in one month against the salary-sheet descriptions for the
    ''' months whose sheets were paid in that month. It reports amount differences, cash sheets with
    ''' no matching description, and descriptions whose rubric parcels do not add up to the sheet
    ''' total.
    ''' </summary>
    Private Function Check_DiferencasFolhasVencimentos(ByVal IDEscola As Integer, ByVal AnoCivil As Integer, ByVal Mes As Integer) As List(Of DTOValidadorBalanceteFolhaCofre)

        Dim VencimentosServ As New VencimentosService
        Dim UtilServ As New UtilService
        Dim SQL As String = ""
        Dim FolhasCofre As List(Of DTOValidadorBalanceteFolhaCofre) = New List(Of DTOValidadorBalanceteFolhaCofre)
        Dim dt As New DataTable

        'Lista com as Folhas POSTAS no Mês
        Dim MesesRefVenct As List(Of Integer) = VencimentosServ.GetMesesFolhasPagasNoMes(IDEscola, AnoCivil, Mes)
        ' ListaDescricao gathers, across all reference months, the descriptions fetched with the
        ' flag False. DictDescricao keeps, per reference month, the descriptions fetched with the
        ' flag True, and supplies the original value reported on mismatches.
        Dim UtilFF As New InovarServices.Pessoal.UtilVencimentosFolhas
        Dim ListaDescricao As New List(Of DTOFolhaVencimentosDescricao)
        Dim DictDescricao As New Dictionary(Of Integer, List(Of DTOFolhaVencimentosDescricao))
        ' Maps each salary-sheet description whose payment date falls in Mes to the Mes of its
        ' salary sheet. It is filled by the query below.
        Dim dicFolhasAuxCof As New Dictionary(Of Integer, Integer)

        ' IDEscola is an integer, so it is concatenated into the text. The year and month are
        ' passed as parameters.
        SQL = "SELECT FolhasVencimentosDescricao.PK_FolhasVencimentosDescricao, FolhasVencimentos.Mes "
        SQL &= "FROM FolhasVencimentosDescricao INNER JOIN FolhasVencimentos ON FolhasVencimentosDescricao.FK_FolhaVencimentos = FolhasVencimentos.PK_FolhasVencimentos "
        SQL &= "WHERE (FolhasVencimentos.FK_Escola = " & IDEscola & ") AND (FolhasVencimentos.Ano = @AnoCivil) "
        SQL &= "AND (MONTH(FolhasVencimentosDescricao.DataPagamento) = @Mes) "

        dt = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Pessoal, SQL, MilaLia.Core.SQL.Parameter(Of Integer)("AnoCivil", AnoCivil), MilaLia.Core.SQL.Parameter(Of Integer)("Mes", Mes))
        For Each rwD As DataRow In dt.Rows
            ' A description already seen is skipped, so the first Mes read for it is kept.
            If Not dicFolhasAuxCof.ContainsKey(rwD("PK_FolhasVencimentosDescricao")) Then
                dicFolhasAuxCof.Add(rwD("PK_FolhasVencimentosDescricao"), rwD("Mes"))
            End If
        Next

        'Analisa todas as Folhas que entraram no Mês
        For cont As Integer = 0 To MesesRefVenct.Count - 1

            'Ano Civil em Vigor

            If AnoCivil >= 2015 Then

                ' From 2015 on, descriptions are fetched separately for each funding-source code.
                ' FF_111 and FF242 are always fetched, and the FF_123 extra-personnel code is
                ' added from 2021.
                ListaDescricao.AddRange(VencimentosServ.GetValoresFolhasVencimento(IDEscola, AnoCivil, MesesRefVenct(cont), False, FFService.GetFF_111(AnoCivil, "")))
                ListaDescricao.AddRange(VencimentosServ.GetValoresFolhasVencimento(IDEscola, AnoCivil, MesesRefVenct(cont), False, VencimentosService.GetFF242(AnoCivil)))
                If AnoCivil >= 2021 Then
                    ListaDescricao.AddRange(VencimentosServ.GetValoresFolhasVencimento(IDEscola, AnoCivil, MesesRefVenct(cont), False, FFService.GetFF_123_ExtraPessoal(AnoCivil, MesesRefVenct(cont), "")))
                End If

                'Verifica se já foi inserido o Mês
                If Not DictDescricao.ContainsKey(MesesRefVenct(cont)) Then
                    ' If a reference month appears twice in MesesRefVenct, its descriptions are
                    ' appended to ListaDescricao again, but DictDescricao is filled only the first
                    ' time.
                    DictDescricao.Add(MesesRefVenct(cont), VencimentosServ.GetValoresFolhasVencimento(IDEscola, AnoCivil, MesesRefVenct(cont), True, FFService.GetFF_111(AnoCivil, "")))
                    DictDescricao(MesesRefVenct(cont)).AddRange(VencimentosServ.GetValoresFolhasVencimento(IDEscola, AnoCivil, MesesRefVenct(cont), True, VencimentosService.GetFF242(AnoCivil)))
                    If AnoCivil >= 2021 Then
                        DictDescricao(MesesRefVenct(cont)).AddRange(VencimentosServ.GetValoresFolhasVencimento(IDEscola, AnoCivil, MesesRefVenct(cont), True, FFService.GetFF_123_ExtraPessoal(AnoCivil, MesesRefVenct(cont), "")))
                    End If
                End If

            Else

                ' Before 2015, a single fetch with the code "0" replaces the per-source fetches.
                ListaDescricao.AddRange(VencimentosServ.GetValoresFolhasVencimento(IDEscola, AnoCivil, MesesRefVenct(cont), False, "0"))
                'Verifica se já foi inserido o Mês
                If Not DictDescricao.ContainsKey(MesesRefVenct(cont)) Then
                    DictDescricao.Add(MesesRefVenct(cont), VencimentosServ.GetValoresFolhasVencimento(IDEscola, AnoCivil, MesesRefVenct(cont), True, "0"))
                End If

            End If
        Next

        'Varre as Folhas de Vencimentos para verificar se a Folha foi paga na Conta do Auxiliarar de Tesouraria
        Dim ListaAProcessarRemover As New List(Of DTOFolhaVencimentosDescricao)
        ' Candidates are collected first and removed in a second loop, because removing from
        ' ListaDescricao inside this For Each would throw InvalidOperationException.
        For Each fVencd As DTOFolhaVencimentosDescricao In ListaDescricao

            ' Data_Pagamento must contain at least one "#". Part 0 is read later as the sheet
            ' total, and part 1 decides removal here. Without a "#", tDados(1) throws.
            Dim tDados As String() = Split(fVencd.Data_Pagamento, "#")

            If tDados(1).Length = 0 Then
                'Folha Paga em Estabelecimento que faz Processamento na Frente do Tesoureiro
                ListaAProcessarRemover.Add(fVencd)
            Else
                'Folha Paga por outro Estabelecimento
                'Continua na lista
            End If

        Next

        'Remove Folhas já Processadas
        For cont2 As Integer = 0 To ListaAProcessarRemover.Count - 1
            ' Only descriptions with a non-empty second part remain. These are the ones that the
            ' matching and the parcel check below operate on.
            ListaDescricao.Remove(ListaAProcessarRemover(cont2))
        Next

        'NOVO VALIDADOR - Verificar se a requisição de fundos foi emitida
        SQL = DB.Select(M_FolhaCofreFolhasVenc.Columns.FK_FolhaVencDescricao _
                        , M_FolhaCofre.Columns.EscolaCredito _
                        , M_FolhaCofre.Columns.Data _
                        , M_FolhaCofre.Columns.NumeroDocumento _
                        , M_FolhaCofre.Columns.Data _
                        , M_FolhaCofre.Columns.Descricao _
                        , M_FolhaCofreFolhasVenc.Columns.ValorPago _
                        ).From(M_FolhaCofre.Schema).InnerJoin(M_FolhaCofreFolhasVenc.FK_FolhaCofreColumn, M_FolhaCofre.PK_FolhaCofreColumn).BuildSqlStatement

        ' BuildSqlStatement produces the SELECT and JOIN only, so the WHERE clause is appended as
        ' text. Data is selected twice.
        SQL &= "WHERE (" & M_FolhaCofre.Columns.FK_Escola & " = @IDEscola) "
        SQL &= "AND (YEAR(" & M_FolhaCofre.Columns.Data & ") = @AnoCivil) "
        SQL &= "AND (MONTH(" & M_FolhaCofre.Columns.Data & ") = @Mes)"

        ' Cash sheets are filtered by the calendar year and month of their Data column, not by an
        ' economic-year column.
        Dim dtFrenteTesoureiro As DataTable = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.Parameter(Of Integer)("IDEscola", IDEscola), MilaLia.Core.SQL.Parameter(Of Integer)("AnoCivil", AnoCivil), MilaLia.Core.SQL.Parameter(Of Integer)("Mes", Mes))

        ' Each cash sheet and salary-sheet link row can add up to two entries, one for the paid
        ' amount and one for the description match.
        For Each rwFolhaCofre As DataRow In dtFrenteTesoureiro.Rows

            Dim nNumeroFolha As Integer = 0
            Dim sDescricao As String = ""
            Dim valor_Folha As Double = 0
            Dim valor_JaPago As Double = 0
            ' Stays at DateTime.MinValue when Data is null, and that date then appears in the "not
            ' found" message.
            Dim dataFolha As DateTime = Nothing
            Dim lancamento As Integer = 0
            Dim mFolhaVencimentosDescricao As String = "Folha de Vencimentos nº "

            'Obtém o número da Folha de Vencimentos
            sDescricao = UtilServ.TryGetValue(Of String)(rwFolhaCofre("Descricao"), "")
            ' When the prefix is missing, nNumeroFolha stays 0, and the Find below looks for a
            ' description numbered 0.
            If InStr(sDescricao, mFolhaVencimentosDescricao) <> 0 Then
                ' Mid is 1-based, and the start position is the trailing space of the prefix. For
                ' example, "Folha de Vencimentos nº 57" gives " 57", which converts to 57. Any
                ' non-numeric text after the number makes this conversion throw.
                nNumeroFolha = Mid(sDescricao, InStr(sDescricao, mFolhaVencimentosDescricao) + mFolhaVencimentosDescricao.Length - 1, sDescricao.Length)
            End If

            ' ValorPago comes from the link row and EscolaCredito from the cash sheet. The two are
            ' compared unrounded below.
            valor_JaPago = UtilServ.TryGetValue(Of Double)(rwFolhaCofre("ValorPago"), 0)
            valor_Folha = UtilServ.TryGetValue(Of Double)(rwFolhaCofre("EscolaCredito"), 0)

            If rwFolhaCofre("Data") IsNot DBNull.Value Then
                dataFolha = UtilService.CDateMinha(CStr(rwFolhaCofre("Data")))
            End If
            lancamento = UtilServ.TryGetValue(Of Integer)(rwFolhaCofre("NumeroDocumento"), 0)
            ' This text of Data becomes the part before "#" in the last field of every entry added
            ' for this row.
            Dim dtAquisicao As String = UtilServ.TryGetValue(Of String)(rwFolhaCofre("Data"), "")

            If valor_Folha <> valor_JaPago Then
                ' Month 0 and this fixed label mark a paid-amount difference rather than a sheet
                ' mismatch.
                FolhasCofre.Add(New DTOValidadorBalanceteFolhaCofre(AnoCivil, 0, "Diferença entre Folha Cofre e Valor Pago", valor_JaPago, valor_Folha, 0, dtAquisicao & "#"))
            End If

            ' Takes the first remaining description with this number. Descriptions removed above
            ' can never match here.
            Dim dtAquidDescricao As DTOFolhaVencimentosDescricao = ListaDescricao.Find(Function(t) t.Numero_Folha = nNumeroFolha)

            If dtAquidDescricao IsNot Nothing Then

                If dtAquidDescricao.Valor_Folha <> valor_Folha Then

                    Dim nFolhaVencimento As Integer = 0
                    Dim valor_FolhaOriginal As Double = 0

                    ' nFolhaVencimento stays 0 when the description's payment date is not in Mes.
                    ' It is used as the entry's month and as the DictDescricao key.
                    If dicFolhasAuxCof.ContainsKey(dtAquidDescricao.PK_FolhaVencDescricao) Then
                        nFolhaVencimento = dicFolhasAuxCof(dtAquidDescricao.PK_FolhaVencDescricao)
                    End If

                    'Verifica o Valor Original no Mês da Folha
                    Dim tDados As String() = Split(dtAquidDescricao.Data_Pagamento, "#")
                    ' When no reference month matches, the original value is reported as 0.
                    If DictDescricao.ContainsKey(nFolhaVencimento) Then
                        Dim fvPago As DTOFolhaVencimentosDescricao = DictDescricao(nFolhaVencimento).Find(Function(t) t.Numero_Folha = dtAquidDescricao.Numero_Folha)
                        If fvPago IsNot Nothing Then
                            valor_FolhaOriginal = fvPago.Valor_Folha
                        End If
                    End If

                    ' The last field joins the cash-sheet date and the description's second
                    ' payment part with "#".
                    FolhasCofre.Add(New DTOValidadorBalanceteFolhaCofre(AnoCivil, nFolhaVencimento, "Folha Nº " & dtAquidDescricao.Numero_Folha, dtAquidDescricao.Valor_Folha, valor_Folha, valor_FolhaOriginal, dtAquisicao & "#" & tDados(1)))

                End If

            Else
                ' With no matching description, the description value is 0 and the label carries
                ' the document number and date.
                FolhasCofre.Add(New DTOValidadorBalanceteFolhaCofre(AnoCivil, 0, "Folha não encontrada - Doc. " & lancamento & " / " & dataFolha.ToShortDateString, 0, valor_Folha, 0, dtAquisicao & "#"))
            End If

        Next

        'Verifica se o Total da Folha é igual a Soma das Rúbricas Caixas e Bancos
        For Each mFVD As DTOFolhaVencimentosDescricao In ListaDescricao

            ' For example, rubrics of 120 and 80 give 200. Against a total part of "250", this
            ' adds "Diferença Parciais (200) Folha Nº n" with 250 as the value. CDbl parses
            ' tDados(0) with the current culture.
            Dim SomaParcelar As Double = 0
            Dim TotalFolha As Double = 0
            Dim tDados As String() = Split(mFVD.Data_Pagamento, "#")
            TotalFolha = CDbl(tDados(0))

            For Each tMAct As DTOFolhaVencDescrRubricas In mFVD.FolhaVencDescr_Rubricas
                SomaParcelar += tMAct.Valor_Total
            Next

            ' Only the rubric sum is rounded. TotalFolha is compared exactly as parsed.
            If UtilService.Arredonda(SomaParcelar, 2) <> TotalFolha Then
                FolhasCofre.Add(New DTOValidadorBalanceteFolhaCofre(AnoCivil, 0, "Diferença Parciais (" & UtilService.Arredonda(SomaParcelar, 2) & ") Folha Nº " & mFVD.Numero_Folha, TotalFolha, 0, 0, "#"))
            End If

        Next

        ' Entries appear in the order the checks run: cash-sheet rows first, then the parcel
        ' differences.
        Return FolhasCofre

    End Function

#End Region


End Class
End Namespace
