' Checks accounting commitments, keyed by FK_Encargo and by FK_EncargoSASE, against their analytic
' rows for a date range, and returns a list of DTOValidadorDadosGerais findings.
' Check_CompromissosSemRegistoAnalitica queries the POC entry table that UtilsSNCService picks
' from DataInicio.Year. It collects class-9 totals, analytic totals and class-6 RDF totals, the
' last through GetValoresDosCompromissos. It then takes the commitments realised in the period
' from EncargosService. From these it reports value mismatches, entries without analytic rows, and
' ids with entries but no analytic rows. Dictionaries of already reported ids make each id of each
' kind appear at most once, under the first check that flags it.
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Imports ContabilidadeDAL.DAL.Validacao.Utils
Imports MilaLia.Core.Extensions.DateTimes
Imports MilaLia.Core.Extensions.Data
Imports Galmelio.PortalBase.Models.AcoesSocioEducativas
Imports Galmelio.PortalBase.Models.Contabilidade

Namespace DAL
Partial Public Class ValidacaoService

    '---------------------------------------------------------------------------------
    'Controlo na passagem do ASE 
    Private Sub GetValoresDosCompromissos(DataInicio As Date, DataFim As Date,
                                          ByRef DcLancContab As Dictionary(Of Integer, Double),
                                          ByRef DcLancSASE As Dictionary(Of Integer, Double))

        ' Used only for SQLIsBetween, which builds the DataLancamento range condition below.
        Dim util As New UtilService

        ' Quando passa dados ao ASE existem 3 situações a considerar para efeitos de escrita na Analitica.
        ' (1) - Descontos  (e correcção ) que inicialmente foram lançados na Contabilidade ao Nivel da Aluno
        '           Ex: Incorrecção nas tarifas nos chamados alunos já Exalunos            
        ' (2) - Diferença do valor do Compromisso Admitido vs Despesa Realizada.
        ' (3) - Compromisso gerado totalmente ao Nivel da Contabilidade e por Conta do ASE, ou seja para Pagamento de Eventuais avenças e serviços a fornercedores



        Dim TL As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(DataInicio.Year)

        'Vamos buscar o valor total dos compromissos agrupados por FK_Encargo, SASE e NumeroLancamento
        Dim SQL_Query As String = DALContab.DB.Select(TL._NomeTabelaPCampos & "FK_Encargo",
                                                      TL._NomeTabelaPCampos & "FK_EncargoSASE",
                                                      TL._NomeTabelaPCampos & "NumeroLancamento",
                                                      "SUM (" & TL._NomeTabelaPCampos & "ValorDebito - " & TL._NomeTabelaPCampos & "ValorCredito) AS Total").From(TL._NomeTabela).BuildSqlStatement

        ' The WHERE text is appended to the statement built by DALContab.DB.Select. Each fragment
        ' therefore ends with a space so that the next clause does not run into it.
        SQL_Query &= "WHERE (" & TL._NomeTabelaPCampos & "FK_EncargoSASE>0 OR " & TL._NomeTabelaPCampos & "FK_Encargo >0) "
        SQL_Query &= "AND " & util.SQLIsBetween("DataLancamento", DataInicio, DataFim) & " "
        SQL_Query &= "AND  " & TL._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL "
        ' Only accounts whose code starts with 6 and, on the next line, only entries of type RDF
        ' are summed. These totals become the "realised" value that the caller compares against
        ' the analytic sum.
        SQL_Query &= "AND LEFT(" & TL._NomeTabelaPCampos & "ContaPOC,1)='6' "
        SQL_Query &= "AND (" & TL._NomeTabelaPCampos & "CodigoTipoLancamento = 'RDF') "
        ' Grouping also includes NumeroLancamento, so one commitment can produce several rows. The
        ' loop below adds them back together per id.
        SQL_Query &= "GROUP BY " & TL._NomeTabelaPCampos & "FK_Encargo, " & TL._NomeTabelaPCampos & "FK_EncargoSASE, " & TL._NomeTabelaPCampos & "NumeroLancamento "

        ' Every row carries the signed sum debit minus credit. For example, 150 debit and 50
        ' credit in one entry give Total 100.
        Dim dtLanc As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL_Query, SQL.EmptyParam)

        ' The table is passed to RemoveNumeroLancAnulacoesFromDataTable before any row is read, so
        ' the totals come only from the rows it leaves.
        UtilsSNCService.RemoveNumeroLancAnulacoesFromDataTable(dtLanc, DataInicio.Year, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_EncargosSaseContab, "", "")

        For Each dRow As DataRow In dtLanc.Rows

            ' Try is given 0 as its default, so a row whose id column yields nothing is treated as
            ' having no id of that kind. The next line handles the other id the same way.
            Dim fk_Encargo As Integer = dRow.Try("FK_Encargo", 0)
            Dim fk_EncargoSASE As Integer = dRow.Try("FK_EncargoSASE", 0)
            Dim valor As Double = dRow.Try("Total", 0R)

            ' Totals of all NumeroLancamento groups for the same id are added. A row with both
            ' ids counts only under FK_EncargoSASE.
            If fk_EncargoSASE > 0 Then
                ' The dictionaries are filled in place and are not cleared. The caller passes
                ' fresh instances, so the values hold only this period's sums.
                If Not DcLancSASE.ContainsKey(fk_EncargoSASE) Then DcLancSASE.Add(fk_EncargoSASE, 0R)
                DcLancSASE(fk_EncargoSASE) += valor

            ElseIf fk_Encargo > 0 Then
                If Not DcLancContab.ContainsKey(fk_Encargo) Then DcLancContab.Add(fk_Encargo, 0R)
                DcLancContab(fk_Encargo) += valor

            End If

        Next


    End Sub


    ''' <summary>
    ''' Rotina que verifica se considerando os Compromissos do Mês face à realidade das Despesas Prevista (Diferido) existe algum compromisso que não tenha registo na Analitica.
    ''' </summary>
    Private Function Check_CompromissosSemRegistoAnalitica(IdEscola As Integer, DataInicio As Date, DataFim As Date, TemProgramaASE As Boolean) As List(Of DTOValidadorDadosGerais)

        ' The result list is returned even when empty. Callers get a list in every path.
        Dim Lret As New List(Of DTOValidadorDadosGerais)

        ' For periods starting or ending before 2016, the method returns the empty list without
        ' running any query.
        If DataInicio.Year < 2016 Or DataFim.Year < 2016 Then
            Return Lret
        End If

        Dim Util As New UtilService
        ' Every query in this method uses the table for DataInicio.Year. A range that crosses into
        ' a second year still reads only the first year's entries.
        Dim TL As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(DataInicio.Year)

        'Vamos buscar o valor total dos compromissos agrupados por FK_Encargo, SASE e NumeroLancamento
        Dim SQL_Query As String


        'Começamos com os encargos compromissos vs lançamentos
        SQL_Query = "SELECT SUM(Lanc.ValorDebito - Lanc.ValorCredito) AS Total,Lanc.FK_Encargo,Lanc.FK_EncargoSASE, Lanc.NumeroLancamento "
        SQL_Query &= "FROM " & TL._NomeTabela & " Lanc "
        SQL_Query &= "WHERE LEFT(Lanc.ContaPOC,1)='9' "
        SQL_Query &= "AND Lanc.AnulacaoDePK_LancamentoPOC IS NULL "
        SQL_Query &= "AND (Lanc.fk_EncargoSASE>0 OR Lanc.FK_Encargo>0) AND (LEFT(Lanc.ContaPOC,2)<>'90') "
        ' Unlike the other queries, this one filters by AnoEconomico and not by DataLancamento.
        ' DcLancContab and DcLancSASE therefore hold whole-year totals, which are later compared
        ' with period-only analytic sums.
        SQL_Query &= "AND (Lanc.AnoEconomico=" & DataInicio.Year & ") "
        SQL_Query &= "GROUP BY Lanc.FK_Encargo,lanc.FK_EncargoSASE, Lanc.NumeroLancamento "

        Dim dtLanc As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL_Query, SQL.EmptyParam)

        UtilsSNCService.RemoveNumeroLancAnulacoesFromDataTable(dtLanc, DataInicio.Year, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_EncargosSaseContab, "", "")


        ' The id lists are taken after annulled entries are removed, and they may include 0 for
        ' rows that carry only the other kind of id. Such zeros are later dropped because DcEnc
        ' and DcEncSASE never hold key 0.
        Dim IdsDosEncargoComLancamentos As List(Of Integer) = dtLanc.Distinct("FK_Encargo").ToList
        Dim IdsDosEncargoASEComLancamentos As List(Of Integer) = dtLanc.Distinct("FK_EncargoSASE").ToList

        'Estes valores serao usados no caso de ser validado o valor dos compromissos vs lançamentos, no final...
        Dim DcLancContab As New Dictionary(Of Integer, Double)
        Dim DcLancSASE As New Dictionary(Of Integer, Double)

        ' Same accumulation rule as in GetValoresDosCompromissos. When a row has both ids, its
        ' total goes only under FK_EncargoSASE.
        For Each dr As DataRow In dtLanc.Rows


            Dim fk_Encargo As Integer = dr.Try("FK_Encargo", 0)
            Dim fk_EncargoSASE As Integer = dr.Try("FK_EncargoSASE", 0)
            Dim valor As Double = dr.Try("Total", 0R)

            If fk_EncargoSASE > 0 Then

                If Not DcLancSASE.ContainsKey(fk_EncargoSASE) Then
                    DcLancSASE.Add(fk_EncargoSASE, 0D)
                End If
                DcLancSASE(fk_EncargoSASE) += valor

            ElseIf fk_Encargo > 0 Then
                If Not DcLancContab.ContainsKey(fk_Encargo) Then
                    DcLancContab.Add(fk_Encargo, 0D)
                End If
                DcLancContab(fk_Encargo) += valor
            End If

        Next

        'Vamos buscar as analiticas dos compromissos...
        SQL_Query = DALContab.DB.Select(DALContab.D_Analitica.Fk_EncargoColumn.QualifiedName,
                                        DALContab.D_Analitica.Fk_EncargoSASEColumn.QualifiedName,
                                        TL._NomeTabelaPCampos & "NumeroLancamento",
                                        "SUM (" & DALContab.D_Analitica.Columns.Valor & ") AS Total").From(DALContab.D_Analitica.Schema).BuildSqlStatement
        ' The analytic rows are joined to their POC entry on both the entry key and the year. This
        ' lets the date range and the annulment filter below apply to the entry's own fields.
        SQL_Query &= "INNER JOIN " & TL._NomeTabela & " ON "
        SQL_Query &= TL._NomeTabelaPCampos & "PK_LancamentoPOC=" & DALContab.D_Analitica.FK_LancamentoPOCColumn.QualifiedName & " "
        SQL_Query &= "AND " & DALContab.D_Analitica.AnoColumn.QualifiedName & "=" & TL._NomeTabelaPCampos & "AnoEconomico "
        SQL_Query &= "WHERE (" & DALContab.D_Analitica.Fk_EncargoSASEColumn.QualifiedName & ">0 OR " & DALContab.D_Analitica.Fk_EncargoColumn.QualifiedName & ">0) "
        SQL_Query &= "AND " & Util.SQLIsBetween("DataLancamento", DataInicio, DataFim) & " "
        SQL_Query &= "AND " & TL._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL "
        ' The grouping repeats the structure of the first query, so each result row is one
        ' analytic partial sum per commitment and entry number.
        SQL_Query &= "GROUP BY " & DALContab.D_Analitica.Fk_EncargoColumn.QualifiedName & "," & DALContab.D_Analitica.Fk_EncargoSASEColumn.QualifiedName & "," & TL._NomeTabelaPCampos & "NumeroLancamento "

        Dim dtANALIT_Compromissos As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL_Query, SQL.EmptyParam)
        UtilsSNCService.RemoveNumeroLancAnulacoesFromDataTable(dtANALIT_Compromissos, DataInicio.Year, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_EncargosSaseContab, "", "")

        'Buscar os Compromisso que admissão o Analítica

        Dim IdsDosEncargoComAnalitica As List(Of Integer) = dtANALIT_Compromissos.Distinct(DALContab.D_Analitica.Columns.Fk_Encargo).ToList
        ' These lists hold every id that has at least one analytic row in the period. The final
        ' checks use them to find ids that have entries but no analytics.
        Dim IdsDosEncargoASEComAnalitica As List(Of Integer) = dtANALIT_Compromissos.Distinct(DALContab.D_Analitica.Columns.Fk_EncargoSASE).ToList

        'Vamos buscar os compromissos existentes no ASE ... tanto do Faturado mas tambem dos em Curso...
        Dim ServiceEnc As New EncargosService

        ' DcEnc is keyed by PK_Encargo and DcEncSASE by FKEncargoSASE. Both hold only commitments
        ' realised within the period.
        Dim DcEnc As New Dictionary(Of Integer, DTOEncargo)

        Dim DcEncSASE As New Dictionary(Of Integer, DTOEncargo)

        ' These two dictionaries are used as sets of ids already reported. Key and value are the
        ' same id.
        Dim DcEncC_COMP As New Dictionary(Of Integer, Integer)
        Dim DcEncSASE_COMP As New Dictionary(Of Integer, Integer)

        ' Each year of the range is loaded from EncargosService. Because the Add calls are
        ' guarded, the first year that returns an id keeps its DTO.
        For Ano As Integer = DataInicio.Year To DataFim.Year

            Dim lsEncs As List(Of DTOEncargo) = ServiceEnc.GeEncargosComSASE(Ano, TemProgramaASE)

            ' A commitment counts as realised only when its Data_RDF text is exactly ten
            ' characters long. Only then is Data_RDF_Date compared with the inclusive period
            ' bounds.
            Dim lsEncsRealizados As List(Of DTOEncargo) = lsEncs.FindAll(Function(x) (x.Data_RDF.Length = 10))
            Dim lsEncsRealizadosNoPeriodo As List(Of DTOEncargo) = lsEncsRealizados.FindAll(Function(x) (DataInicio <= x.Data_RDF_Date AndAlso x.Data_RDF_Date <= DataFim))


            For Each LineLancEnc As DTOEncargo In lsEncsRealizadosNoPeriodo

                ' The condition uses And, so an SASE id that is already stored still lets the
                ' ElseIf run. In that case the same DTO may also be stored under its PK_Encargo.
                If LineLancEnc.FKEncargoSASE > 0 And Not DcEncSASE.ContainsKey(LineLancEnc.FKEncargoSASE) Then
                    DcEncSASE.Add(LineLancEnc.FKEncargoSASE, LineLancEnc)
                ElseIf LineLancEnc.PK_Encargo > 0 And Not DcEnc.ContainsKey(LineLancEnc.PK_Encargo) Then
                    DcEnc.Add(LineLancEnc.PK_Encargo, LineLancEnc)
                End If

            Next

        Next

        'Validação do Valor dos compromissos vs lançamentos...
        Dim DcValores_COMP_ASE As New Dictionary(Of Integer, Double)
        Dim DcValores_COMP_CONTAB As New Dictionary(Of Integer, Double)
        ' This call fills the class-6 RDF totals for the same period, keyed the same way as the
        ' analytic rows.
        GetValoresDosCompromissos(DataInicio, DataFim, DcValores_COMP_CONTAB, DcValores_COMP_ASE)


        For Each dRow As DataRow In dtANALIT_Compromissos.Rows

            Dim fk_Encargo As Integer = dRow.Try(DALContab.D_Analitica.Columns.Fk_Encargo, 0)
            Dim fk_EncargoSASE As Integer = dRow.Try(DALContab.D_Analitica.Columns.Fk_EncargoSASE, 0)
            Dim ValorLancam As Double = dRow.Try("Total", 0R)
            ' ValorTotalComp starts as the analytic partial sum. It is replaced only when a
            ' mismatch is found below.
            Dim ValorTotalComp As Double = ValorLancam

            ' Analytic rows are grouped by NumeroLancamento, so one commitment can appear in
            ' several rows. Each row's partial sum is compared against the commitment's whole
            ' totals. An SASE id already flagged is skipped, so it is reported at most once.
            If fk_EncargoSASE > 0 And DcEncSASE.ContainsKey(fk_EncargoSASE) Then
                If DcEncSASE_COMP.ContainsKey(fk_EncargoSASE) Then
                    Continue For
                End If
                Dim LinhaEnc As DTOEncargo = DcEncSASE(fk_EncargoSASE)
                Dim ValorContab As Double = 0
                If DcLancSASE.ContainsKey(fk_EncargoSASE) Then
                    'VAmos arredondamento para dois decimais
                    ValorContab = System.Math.Round(DcLancSASE(fk_EncargoSASE), 2)
                End If

                Dim ValorRealizado As Double = 0
                If DcValores_COMP_ASE.ContainsKey(fk_EncargoSASE) Then
                    'VAmos arredondamento para dois decimais
                    ValorRealizado = System.Math.Round(DcValores_COMP_ASE(fk_EncargoSASE), 2)
                End If

                ' Three values are compared after rounding to two decimals. ValorRealizado is the
                ' class-6 RDF total, ValorLancam is this analytic row's sum, and ValorContab is
                ' the class-9 year total. A mismatch in either pair flags the commitment.
                If (System.Math.Round(ValorRealizado, 2) <> System.Math.Round(ValorLancam, 2)) Or (System.Math.Round(ValorLancam, 2) <> ValorContab) Then

                    ' The later assignment wins. With Realizado 100, Lancam 100 and Contab 90, the
                    ' value shown is 90. With Realizado 100, Lancam 80 and Contab 90, the value
                    ' shown is 80.
                    If System.Math.Round(ValorLancam, 2) <> ValorContab Then
                        ValorTotalComp = ValorContab
                    End If

                    If System.Math.Round(ValorRealizado, 2) <> System.Math.Round(ValorLancam, 2) Then
                        ValorTotalComp = ValorLancam
                    End If

                    Dim _campoDestino As String = "Diferenças no valor total do Compromisso. RDF nº" & LinhaEnc.Numero_RDF & ", Data RDF " & LinhaEnc.Data_RDF
                    If LinhaEnc.Numero_RDF = 0 Then
                        _campoDestino = "Diferenças no valor total do Compromisso. Comp nº" & LinhaEnc.Numero_Compromisso & ", Data Comp " & LinhaEnc.Data_Compromisso
                    End If
                    ' ValorRealizado is concatenated with its default text conversion, while the
                    ' analytic value is formatted with two decimals.
                    Lret.Add(New DTOValidadorDadosGerais(fk_EncargoSASE, _campoDestino, "Compromisso do ASE no valor de " & ValorRealizado & " e com valor de analitica " & ValorTotalComp.ToString("0.00")))
                    If Not DcEncSASE_COMP.ContainsKey(fk_EncargoSASE) Then
                        DcEncSASE_COMP.Add(fk_EncargoSASE, fk_EncargoSASE)
                    End If

                End If

            ElseIf fk_Encargo > 0 And DcEnc.ContainsKey(fk_Encargo) Then

                ' This is the same check as the SASE branch above, applied to commitments keyed by
                ' FK_Encargo and compared with the contabilidade totals.
                If DcEncC_COMP.ContainsKey(fk_Encargo) Then
                    Continue For
                End If

                Dim LinhaEnc As DTOEncargo = DcEnc(fk_Encargo)

                Dim ValorContab As Double = 0
                If DcLancContab.ContainsKey(fk_Encargo) Then
                    'VAmos arredondamento para dois decimais
                    ValorContab = System.Math.Round(DcLancContab(fk_Encargo), 2)
                End If

                Dim ValorRealizado As Double = 0
                If DcValores_COMP_CONTAB.ContainsKey(fk_Encargo) Then
                    'VAmos arredondamento para dois decimais
                    ValorRealizado = System.Math.Round(DcValores_COMP_CONTAB(fk_Encargo), 2)
                End If

                ' Same comparison and the same choice of displayed value as in the SASE branch,
                ' using DcLancContab and DcValores_COMP_CONTAB.
                If (System.Math.Round(ValorRealizado, 2) <> System.Math.Round(ValorLancam, 2)) Or (System.Math.Round(ValorLancam, 2) <> ValorContab) Then


                    If (System.Math.Round(ValorLancam, 2) <> ValorContab) Then
                        ValorTotalComp = ValorContab
                    End If
                    If (System.Math.Round(ValorRealizado, 2) <> System.Math.Round(ValorLancam, 2)) Then
                        ValorTotalComp = ValorLancam
                    End If

                    Dim _campoDestino As String = "Diferenças no valor total do Compromisso. RDF nº" & LinhaEnc.Numero_RDF & ", Data RDF " & LinhaEnc.Data_RDF
                    If LinhaEnc.Numero_RDF = 0 Then
                        _campoDestino = "Diferenças no valor total do Compromisso. Comp nº" & LinhaEnc.Numero_Compromisso & ", Data Comp " & LinhaEnc.Data_Compromisso
                    End If

                    ' The id is recorded after the finding is added, so later rows and later
                    ' checks skip it.
                    Lret.Add(New DTOValidadorDadosGerais(fk_Encargo, _campoDestino, "Compromisso da contabilidade no valor de " & ValorRealizado & " e com valor de analitica " & ValorTotalComp.ToString("0.00")))
                    If Not DcEncC_COMP.ContainsKey(fk_Encargo) Then
                        DcEncC_COMP.Add(fk_Encargo, fk_Encargo)
                    End If

                End If

            End If

        Next

        'Compromissos com Lançamentos mas sem analitica

        'Vamos é buscar os Compromisso com lançamentos e que NÃO tenham Analitica associada
        SQL_Query = "SELECT l.NumeroLancamento, L.FK_Encargo,L.FK_EncargoSASE,COUNT(An.PK_Analitica) as n FROM " & TL._NomeTabela & " L "
        SQL_Query &= "LEFT OUTER JOIN D_Analitica An ON An.FK_LancamentoPOC=L.PK_LancamentoPOC AND An.Ano=L.AnoEconomico "
        SQL_Query &= "WHERE L.ContaPOC like '6%' AND (L.FK_Encargo>0 OR L.FK_EncargoSASE>0) "
        SQL_Query &= "AND L.AnulacaoDePK_LancamentoPOC IS NULL "
        SQL_Query &= "AND " & Util.SQLIsBetween("L.DataLancamento", DataInicio, DataFim) & " "
        SQL_Query &= "GROUP BY l.NumeroLancamento, L.FK_Encargo,L.FK_EncargoSASE "
        SQL_Query &= "HAVING COUNT(An.pk_analitica)=0"

        Dim DtComp As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL_Query, SQL.EmptyParam)
        UtilsSNCService.RemoveNumeroLancAnulacoesFromDataTable(DtComp, DataInicio.Year, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_EncargosSaseContab, "", "")

        For Each dRow As DataRow In DtComp.Rows

            Dim fk_Encargo As Integer = dRow.Try("FK_Encargo", 0)
            Dim fk_EncargoSASE As Integer = dRow.Try("FK_EncargoSASE", 0)

            ' A row with both ids can yield two findings, because the contabilidade test below is
            ' a separate If. When the SASE id was already reported, however, Continue For also
            ' skips that row's contabilidade test.
            If fk_EncargoSASE > 0 And DcEncSASE.ContainsKey(fk_EncargoSASE) Then

                If DcEncSASE_COMP.ContainsKey(fk_EncargoSASE) Then
                    Continue For
                End If

                Dim LinhaEnc As DTOEncargo = DcEncSASE(fk_EncargoSASE)

                Dim _campoDestino As String = "RDF nº" & LinhaEnc.Numero_RDF & ", Data RDF " & LinhaEnc.Data_RDF
                If LinhaEnc.Numero_RDF = 0 Then
                    _campoDestino = "Comp nº" & LinhaEnc.Numero_Compromisso & ", Data Comp " & LinhaEnc.Data_Compromisso
                End If
                Lret.Add(New DTOValidadorDadosGerais(fk_EncargoSASE, _campoDestino, "Compromisso do ASE sem Analitica associada"))

                ' Add cannot meet a duplicate here, because the ContainsKey check above already
                ' skipped reported ids.
                DcEncSASE_COMP.Add(fk_EncargoSASE, fk_EncargoSASE)

            End If

            If fk_Encargo > 0 And DcEnc.ContainsKey(fk_Encargo) Then

                If DcEncC_COMP.ContainsKey(fk_Encargo) Then
                    Continue For
                End If

                Dim LinhaEnc As DTOEncargo = DcEnc(fk_Encargo)
                Dim _campoDestino As String = "RDF nº" & LinhaEnc.Numero_RDF & ", Data RDF " & LinhaEnc.Data_RDF
                If LinhaEnc.Numero_RDF = 0 Then
                    _campoDestino = "Comp nº" & LinhaEnc.Numero_Compromisso & ", Data Comp " & LinhaEnc.Data_Compromisso
                End If
                Lret.Add(New DTOValidadorDadosGerais(fk_Encargo, _campoDestino, "Compromisso da contabilidade sem Analitica associada"))

                DcEncC_COMP.Add(fk_Encargo, fk_Encargo)

            End If

        Next


        ' Vamos buscar os Compromissos que não tenha Compromissos na Analitica...
        Dim LsIdEncargos As List(Of Integer) = IdsDosEncargoComLancamentos.FindAll(Function(x) Not IdsDosEncargoComAnalitica.Contains(x))
        Dim LsIdEncargosSase As List(Of Integer) = IdsDosEncargoASEComLancamentos.FindAll(Function(x) Not IdsDosEncargoASEComAnalitica.Contains(x))
        For Each IdEnc As Integer In LsIdEncargos


            If DcEncC_COMP.ContainsKey(IdEnc) Then
                Continue For
            End If

            ' Only realised commitments are reported. This also discards a 0 id coming from rows
            ' that had only the other kind of id.
            If Not DcEnc.ContainsKey(IdEnc) Then
                Continue For
            End If


            Dim LinhaEnc As DTOEncargo = DcEnc(IdEnc)

            Dim _campoDestino As String = "RDF nº" & LinhaEnc.Numero_RDF & ", Data RDF " & LinhaEnc.Data_RDF
            If LinhaEnc.Numero_RDF = 0 Then
                _campoDestino = "Comp nº" & LinhaEnc.Numero_Compromisso & ", Data Comp " & LinhaEnc.Data_Compromisso
            End If
            Lret.Add(New DTOValidadorDadosGerais(IdEnc, _campoDestino, "Compromisso da contabilidade com lançamentos da analitica, mas S/Centro custos associado (Turmas/Disciplinas)"))

            DcEncC_COMP.Add(IdEnc, IdEnc)

        Next

        ' This loop repeats the previous one for SASE ids, using DcEncSASE and DcEncSASE_COMP.
        For Each IdEnc As Integer In LsIdEncargosSase

            If DcEncSASE_COMP.ContainsKey(IdEnc) Then
                Continue For
            End If

            If Not DcEncSASE.ContainsKey(IdEnc) Then
                Continue For
            End If

            Dim LinhaEnc As DTOEncargo = DcEncSASE(IdEnc)

            Dim _campoDestino As String = "RDF nº" & LinhaEnc.Numero_RDF & ", Data RDF " & LinhaEnc.Data_RDF
            If LinhaEnc.Numero_RDF = 0 Then
                _campoDestino = "Comp nº" & LinhaEnc.Numero_Compromisso & ", Data Comp " & LinhaEnc.Data_Compromisso
            End If
            Lret.Add(New DTOValidadorDadosGerais(IdEnc, _campoDestino, "Compromisso do ASE com lançamentos da analitica, mas S/Centro custos associado (Turmas/Disciplinas)"))

            DcEncSASE_COMP.Add(IdEnc, IdEnc)

        Next

        ' Findings appear in the order of the checks: value differences, entries without
        ' analytics, then ids lacking analytic rows.
        Return Lret
    End Function


End Class
End Namespace
