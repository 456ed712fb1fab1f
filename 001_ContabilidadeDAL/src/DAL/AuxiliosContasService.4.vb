' Repairs accounting entries whose economic year falls outside their dates, and rewrites account
' codes on FCPRDF entries whose authorisation differs from the cash sheet. The public
' Corrige_AnoEconomicoForaIntervaloDatas_LancPOC gets the flagged rows from ValidacaoService once,
' then passes that same list through five private steps in fixed order: encargo, SASE encargo,
' SASE needs relation, needs relation, then rows with none of these links. Each step finds the
' target year, skips rows for which CheckLancPoc_IsNew returns True, and writes a new year and
' entry number with SaveLancPoc_CorrigeDataLanc. The two Retifica methods read codes out of
' validator descriptions and run a REPLACE update on ContaPOC in that year's table.
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Imports System.Data.SqlClient
Imports ContabilidadeDAL.UtilsSNC
Imports System.Runtime.CompilerServices


Namespace DAL

    Partial Public Class AuxiliosContasService


        ''' <summary>
        ''' Rewrites rows linked to a SASE encargo. The target year comes from the encargo's
        ''' Data_RDF, or from DataCompromisso when Data_RDF is not a date. A row linked both to an
        ''' encargo and to a SASE encargo also passes through the encargo step, which runs just
        ''' before this one.
        ''' </summary>
        Private Sub Corrige_AnoEconomicoForaIntervaloDatas_LancPOC_Compr_ASE(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer,
                                                                            ByVal LstLanc As List(Of DTOLancamentoContaPOC),
                                                                            ByVal UtilizadorLOG As String)
            ' The log tag is the fixed text, a dash and the user. Every step builds the same tag,
            ' so the write itself does not show which step made it.
            Dim LogDescr As String = "VAL.Ano Fora Intervalo" & "-" & UtilizadorLOG

            Dim ContasSrv As New ContasService
            ' Only rows with a positive SASE encargo key enter this step. Keys are made distinct
            ' so one batch call loads each encargo once.
            Dim LstLancComprASE As List(Of DTOLancamentoContaPOC) = LstLanc.FindAll(Function(x) x._FKEncargoSASE > 0)

            Dim LstPKEncASE As List(Of Integer) = (From x In LstLancComprASE Select x._FKEncargoSASE).Distinct.ToList()
            If (LstLancComprASE.Count > 0) Then
                Dim EncService As New InovarServices.SASE.EncargosService
                ' Encargos are keyed by PK_Encargo. A row whose encargo is not returned fails the
                ' ContainsKey check below and is left as it is.
                Dim DCodsASE As Dictionary(Of Integer, InovarServices.DALDTOsSASE.DTOEncargo) = EncService.GetEncargo(IdEscola, LstPKEncASE).ToDictionary(Function(x) x.PK_Encargo, Function(y) y)

                ' -1 ensures the first rewritten row always advances the number, whatever its
                ' _NumeroLancamento.
                Dim NumeroLancAnterior As Integer = -1
                For Each ItemLanc As DTOLancamentoContaPOC In LstLancComprASE

                    Dim PKLancComprASE As Integer = ItemLanc._PKLancamentoConta
                    Dim EncPKASE As Integer = ItemLanc._FKEncargoSASE

                    If (EncPKASE = 0) Then
                        Continue For '----------> Nao deve acontecer! Erro Interno'
                    End If

                    If (DCodsASE.ContainsKey(EncPKASE)) Then

                        ' Example: Data_RDF not a date and DataCompromisso in 2021 gives DataRef
                        ' in 2021, so NewAno is 2021.
                        Dim DataRef As Date = CDate(If(IsDate(DCodsASE(EncPKASE).Data_RDF), DCodsASE(EncPKASE).Data_RDF, DCodsASE(EncPKASE).DataCompromisso))
                        Dim NewAno As Integer = DataRef.Year

                        ' The last number is read again for every row and for its own target year.
                        ' When the number does not advance, the row gets whatever value
                        ' GetUltimoNumLancamentoPOC returns at that moment. Example: last number
                        ' 40, rows with NumL 7 then 9, both to be rewritten: each row's number
                        ' advances, so the first row is saved as 41 and the second as the newly
                        ' read last number plus one.
                        Dim NumLanc As Integer = ContasSrv.GetUltimoNumLancamentoPOC(NewAno, IdEscola)
                        Dim NumL As Integer = ItemLanc._NumeroLancamento
                        ' The number goes up only when this row's entry number differs from the
                        ' previous processed row's. Rows of one entry therefore share a new number
                        ' only if they sit next to each other in the list. Rows skipped by the
                        ' lookup leave NumeroLancAnterior unchanged.
                        ' Only rows for which CheckLancPoc_IsNew returns False are rewritten. Only
                        ' those rows advance the number.
                        If (SaveInGetFromTableLancPocService.CheckLancPoc_IsNew(AnoEconomico, PKLancComprASE) = False) Then
                            If (NumL <> NumeroLancAnterior) Then
                                NumLanc = NumLanc + 1
                                NumeroLancAnterior = NumL
                            End If
                            SaveInGetFromTableLancPocService.SaveLancPoc_CorrigeDataLanc(PKLancComprASE, NewAno, NumLanc, LogDescr)
                        End If
                    End If

                Next
            End If

        End Sub

        ''' <summary>
        ''' Rewrites rows linked to a non-SASE encargo. Their target year is the year of the
        ''' encargo's Data_RDF, converted with CDate.
        ''' </summary>
        Private Sub Corrige_AnoEconomicoForaIntervaloDatas_LancPOC_Compr(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer,
                                                               ByVal LstLanc As List(Of DTOLancamentoContaPOC),
                                                               ByVal UtilizadorLOG As String)
            Dim LogDescr As String = "VAL.Ano Fora Intervalo" & "-" & UtilizadorLOG

            Dim ContasSrv As New ContasService
            ' Only rows with a positive _FKEncargo are handled here. The distinct keys feed one
            ' GetEncargo call.
            Dim LstLancCompr As List(Of DTOLancamentoContaPOC) = LstLanc.FindAll(Function(x) x._FKEncargo > 0)

            Dim LstPKEnc As List(Of Integer) = (From x In LstLancCompr Select x._FKEncargo).Distinct.ToList()
            If (LstLancCompr.Count > 0) Then
                Dim EncService As New EncargosService
                Dim DCods As Dictionary(Of Integer, DTOEncargo) = EncService.GetEncargo(LstPKEnc, True).ToDictionary(Function(x) x.PK_Encargo, Function(y) y)

                Dim NumeroLancAnterior As Integer = -1
                For Each ItemLanc As DTOLancamentoContaPOC In LstLancCompr

                    Dim PKLancCompr As Integer = ItemLanc._PKLancamentoConta
                    Dim EncPK As Integer = ItemLanc._FKEncargo

                    If (EncPK = 0) Then
                        Continue For '----------> Nao deve acontecer! Erro Interno'
                    End If

                    If (DCods.ContainsKey(EncPK)) Then

                        ' The year is taken from Data_RDF alone. Unlike the SASE step, there is no
                        ' fallback to another date.
                        Dim NewAno As Integer = CDate(DCods(EncPK).Data_RDF).Year

                        Dim NumLanc As Integer = ContasSrv.GetUltimoNumLancamentoPOC(NewAno, IdEscola)
                        Dim NumL As Integer = ItemLanc._NumeroLancamento
                        ' Rows for which CheckLancPoc_IsNew returns True, checked against the
                        ' source year AnoEconomico, are left unchanged and do not move the
                        ' numbering.
                        If (SaveInGetFromTableLancPocService.CheckLancPoc_IsNew(AnoEconomico, PKLancCompr) = False) Then
                            If (NumL <> NumeroLancAnterior) Then
                                NumLanc = NumLanc + 1
                                NumeroLancAnterior = NumL
                            End If
                            SaveInGetFromTableLancPocService.SaveLancPoc_CorrigeDataLanc(PKLancCompr, NewAno, NumLanc, LogDescr)
                        End If
                    End If

                Next
            End If

        End Sub

        ''' <summary>
        ''' Rewrites rows linked to a SASE needs relation. The target year is the relation's own
        ''' AnoEconomico field, not a date.
        ''' </summary>
        Private Sub Corrige_AnoEconomicoForaIntervaloDatas_LancPOC_RELN_ASE(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer,
                                                               ByVal LstLanc As List(Of DTOLancamentoContaPOC),
                                                               ByVal UtilizadorLOG As String)
            Dim LogDescr As String = "VAL.Ano Fora Intervalo" & "-" & UtilizadorLOG

            Dim ContasSrv As New ContasService

            ' Only rows with a positive SASE needs-relation key take part. The distinct keys are
            ' queried once per year.
            Dim LstLancRelaoNec As List(Of DTOLancamentoContaPOC) = LstLanc.FindAll(Function(x) x._FKRelacaoNecessidadesSASE > 0)

            Dim LstPKRelNec As List(Of Integer) = (From x In LstLancRelaoNec Select x._FKRelacaoNecessidadesSASE).Distinct.ToList()
            If (LstLancRelaoNec.Count > 0) Then
                Dim ReService As New InovarServices.SASE.RelacaoNecessidadesService
                Dim DCodsASE As New Dictionary(Of Integer, InovarServices.DALDTOsSASE.DTORelacaoNecessidades)
                Dim DcodsASE_Aux As Dictionary(Of Integer, InovarServices.DALDTOsSASE.DTORelacaoNecessidades)
                ' Relations are looked up in the year before, the given year and the year after. A
                ' row whose relation lies outside these three years is skipped.
                Dim LstAno As List(Of Integer) = New Integer() {AnoEconomico - 1, AnoEconomico, AnoEconomico + 1}.ToList()

                For Each Ano As Integer In LstAno
                    DcodsASE_Aux = ReService.GetRelacoesNecessidadesByListaPKs(IdEscola, Ano, LstPKRelNec, True)
                    For Each PK As Integer In DcodsASE_Aux.Keys
                        ' When the same key comes back for more than one year, the earliest year
                        ' in LstAno wins. Later duplicates are ignored instead of replacing it.
                        If (DCodsASE.ContainsKey(PK) = False) Then
                            DCodsASE.Add(PK, DcodsASE_Aux(PK))
                        End If
                    Next
                Next


                Dim NumeroLancAnterior As Integer = -1
                For Each ItemLanc As DTOLancamentoContaPOC In LstLancRelaoNec

                    Dim PKLancRelaoNec As Integer = ItemLanc._PKLancamentoConta
                    Dim RelaoNecPK As Integer = ItemLanc._FKRelacaoNecessidadesSASE

                    If (RelaoNecPK = 0) Then
                        Continue For '----------> Nao deve acontecer! Erro Interno'
                    End If

                    If (DCodsASE.ContainsKey(RelaoNecPK)) Then

                        ' Example: a relation found in the 2022 query but whose AnoEconomico is
                        ' 2023 moves the row to 2023.
                        Dim NewAno As Integer = DCodsASE(RelaoNecPK).AnoEconomico

                        Dim NumLanc As Integer = ContasSrv.GetUltimoNumLancamentoPOC(NewAno, IdEscola)
                        Dim NumL As Integer = ItemLanc._NumeroLancamento
                        If (SaveInGetFromTableLancPocService.CheckLancPoc_IsNew(AnoEconomico, PKLancRelaoNec) = False) Then
                            If (NumL <> NumeroLancAnterior) Then
                                NumLanc = NumLanc + 1
                                NumeroLancAnterior = NumL
                            End If
                            SaveInGetFromTableLancPocService.SaveLancPoc_CorrigeDataLanc(PKLancRelaoNec, NewAno, NumLanc, LogDescr)
                        End If
                    End If

                Next
            End If


        End Sub


        ''' <summary>
        ''' Rewrites rows linked to a non-SASE needs relation. The target year is the year of the
        ''' relation's Data_Relacao.
        ''' </summary>
        Private Sub Corrige_AnoEconomicoForaIntervaloDatas_LancPOC_RELN(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer,
                                                                        ByVal LstLanc As List(Of DTOLancamentoContaPOC),
                                                                        ByVal UtilizadorLOG As String)
            Dim LogDescr As String = "VAL.Ano Fora Intervalo" & "-" & UtilizadorLOG

            Dim ContasSrv As New ContasService

            Dim LstLancRelaoNec As List(Of DTOLancamentoContaPOC) = LstLanc.FindAll(Function(x) x._FKRelacaoNecessidades > 0)
            Dim LstPKRelNec As List(Of Integer) = (From x In LstLancRelaoNec Select x._FKRelacaoNecessidades).Distinct.ToList()

            If (LstLancRelaoNec.Count > 0) Then
                Dim ReService As New RelacaoNecessidadesService
                ' The full relation list is loaded for each of the three years around AnoEconomico
                ' and filtered in memory to the keys the rows need.
                Dim LstAno As List(Of DTORelacaoNecessidades) = ReService.GetListaRelacaoNecessidades(IdEscola, AnoEconomico - 1, 0, 0, False).FindAll(Function(x) LstPKRelNec.Contains(x.PK_RelacaoNecessidades))
                LstAno.AddRange(ReService.GetListaRelacaoNecessidades(IdEscola, AnoEconomico, 0, 0, False).FindAll(Function(x) LstPKRelNec.Contains(x.PK_RelacaoNecessidades)))
                LstAno.AddRange(ReService.GetListaRelacaoNecessidades(IdEscola, AnoEconomico + 1, 0, 0, False).FindAll(Function(x) LstPKRelNec.Contains(x.PK_RelacaoNecessidades)))

                ' Each key must occur in only one of the three yearly lists, since ToDictionary
                ' raises an exception on a duplicate key.
                Dim DCodsF As Dictionary(Of Integer, DTORelacaoNecessidades) = LstAno.ToDictionary(Function(x) x.PK_RelacaoNecessidades, Function(y) y)


                Dim NumeroLancAnterior As Integer = -1
                For Each ItemLanc As DTOLancamentoContaPOC In LstLancRelaoNec

                    Dim PKLancRelaoNec As Integer = ItemLanc._PKLancamentoConta
                    Dim ReLAOPK As Integer = ItemLanc._FKRelacaoNecessidades

                    If (ReLAOPK = 0) Then
                        Continue For '----------> Nao deve acontecer! Erro Interno'
                    End If

                    If (DCodsF.ContainsKey(ReLAOPK)) Then


                        ' Example: Data_Relacao in March 2020 gives NewAno 2020, whatever the
                        ' relation's query year was.
                        Dim NewAno As Integer = CDate(DCodsF(ReLAOPK).Data_Relacao).Year

                        Dim NumLanc As Integer = ContasSrv.GetUltimoNumLancamentoPOC(NewAno, IdEscola)
                        Dim NumL As Integer = ItemLanc._NumeroLancamento
                        ' Unlike the other steps, CheckLancPoc_IsNew here is given the target year
                        ' NewAno, not the source year AnoEconomico.
                        If (SaveInGetFromTableLancPocService.CheckLancPoc_IsNew(NewAno, PKLancRelaoNec) = False) Then
                            If (NumL <> NumeroLancAnterior) Then
                                NumLanc = NumLanc + 1
                                NumeroLancAnterior = NumL
                            End If
                            SaveInGetFromTableLancPocService.SaveLancPoc_CorrigeDataLanc(PKLancRelaoNec, NewAno, NumLanc, LogDescr)
                        End If
                    End If

                Next
            End If

        End Sub
        ''' <summary>
        ''' Last step. It handles rows that carry no encargo or needs-relation link. The year they
        ''' are given is a parameter rather than a looked-up value.
        ''' </summary>
        Private Sub Corrige_AnoEconomicoForaIntervaloDatas_Outros(ByVal IdEscola As Integer,
                                                                  ByVal LstLanc As List(Of DTOLancamentoContaPOC),
                                                                  ByVal UtilizadorLOG As String,
                                                               ByVal AnoEconomicoAColocar As Integer)
            Dim LogDescr As String = "VAL.Ano Fora Intervalo" & "-" & UtilizadorLOG

            ' This step takes rows with no encargo link and no needs-relation link. Their year
            ' comes from AnoEconomicoAColocar instead of a linked record.
            Dim LstLancOutros As List(Of DTOLancamentoContaPOC) = LstLanc.FindAll(Function(x) x._FKEncargo = 0 And x._FKEncargoSASE = 0 And x._FKRelacaoNecessidadesSASE = 0 And x._FKRelacaoNecessidades = 0)

            Dim ContasSrv As New ContasService

            Dim NumeroLancAnterior As Integer = -1

            For Each LancItem As DTOLancamentoContaPOC In LstLancOutros
                ' Rows are checked against the year they would be moved to. When a row is skipped,
                ' no number is read and NumeroLancAnterior stays as it was.
                If (SaveInGetFromTableLancPocService.CheckLancPoc_IsNew(AnoEconomicoAColocar, LancItem._PKLancamentoConta) = True) Then
                    Continue For
                End If

                ' All rows in this step go to one year, so numbering continues from that year's
                ' last number. Example: last number 10, rows with NumL 3, 3, 5: the first row gets
                ' 11, the second reuses the value read then, and the third advances from a fresh
                ' read.
                Dim NumLanc As Integer = ContasSrv.GetUltimoNumLancamentoPOC(AnoEconomicoAColocar, IdEscola)
                Dim NumL As Integer = LancItem._NumeroLancamento
                If (NumL <> NumeroLancAnterior) Then
                    NumLanc = NumLanc + 1
                    NumeroLancAnterior = NumL
                End If

                SaveInGetFromTableLancPocService.SaveLancPoc_CorrigeDataLanc(LancItem._PKLancamentoConta, AnoEconomicoAColocar, NumLanc, LogDescr)

            Next

        End Sub

        ''' <summary>
        ''' Entry point. The five steps run in this order, and all of them read the same list
        ''' fetched below. Rows already rewritten by one step are not removed before the next step
        ''' runs.
        ''' </summary>
        Public Sub Corrige_AnoEconomicoForaIntervaloDatas_LancPOC(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal AnoEconomicoAColocar As Integer, ByVal UtilizadorLOG As String)

            Dim ValService As New ValidacaoService
            ' The flagged rows are read once, for the given school and year. Steps that run later
            ' see this snapshot, not the data as earlier steps left it.
            Dim LstLanc As List(Of DTOLancamentoContaPOC) = ValService.Check_AnoEconomicoForaIntervaloDatas_LancPOC(IdEscola, AnoEconomico)

            Corrige_AnoEconomicoForaIntervaloDatas_LancPOC_Compr(IdEscola, AnoEconomico, LstLanc, UtilizadorLOG)
            Corrige_AnoEconomicoForaIntervaloDatas_LancPOC_Compr_ASE(IdEscola, AnoEconomico, LstLanc, UtilizadorLOG)

            Corrige_AnoEconomicoForaIntervaloDatas_LancPOC_RELN_ASE(IdEscola, AnoEconomico, LstLanc, UtilizadorLOG)
            Corrige_AnoEconomicoForaIntervaloDatas_LancPOC_RELN(IdEscola, AnoEconomico, LstLanc, UtilizadorLOG)
            ' AnoEconomicoAColocar is used only by this last step. The linked steps work out their
            ' own target year.
            Corrige_AnoEconomicoForaIntervaloDatas_Outros(IdEscola, LstLanc, UtilizadorLOG, AnoEconomicoAColocar)

        End Sub


        ''' <summary>
        ''' For each validator row, reads an authorisation code and a cash-sheet code from the
        ''' description. In FCPRDF entries of the year's table whose NumeroLancamento equals the
        ''' row's PK_Registo, it replaces the cash-sheet segment of ContaPOC with the authorisation
        ''' segment.
        ''' </summary>
        Public Sub RetificaEncargoAutorizPagamentoDiferenteFolhaCofreFF(ByVal Ano As Integer, ByVal L As List(Of DTOValidadorDadosGerais), ByVal LogV As String)

            Dim TabMovs As TabMLancPoc
            ' The table name depends on the year and is joined into the SQL text. All values are
            ' passed as parameters.
            TabMovs = UtilsSNCService.GetTableNameLancamentosPOC(Ano)

            For Each ItemV As DTOValidadorDadosGerais In L

                Dim strAux As String = ""
                If (ItemV.Descricao_Registo.Contains("Contabilidade (")) Then
                    ' Example: "Contabilidade (AUT:12;FC:15)" becomes "AUT:12;FC:15)", which
                    ' splits into "AUT:12" and "FC:15)", so Aut is "12" and FC is "15".
                    strAux = Replace(ItemV.Descricao_Registo, "Contabilidade (", "")

                ElseIf (ItemV.Descricao_Registo.Contains("SASE (")) Then
                    strAux = Replace(ItemV.Descricao_Registo, "SASE (", "")
                End If

                ' L_Split(1) needs at least one ';' in the stripped description.
                Dim L_Split As String() = Split(strAux, ";")
                Dim Aut As String = Replace(L_Split(0), "AUT:", "")
                Dim FC As String = Replace(Replace(L_Split(1), "FC:", ""), ")", "")

                ' Only numeric codes are accepted here. A blank or non-numeric value skips the row
                ' without any update.
                If (Aut = "" OrElse IsNumeric(Aut) = False) Then
                    Continue For
                End If
                If (FC = "" OrElse IsNumeric(FC) = False) Then
                    Continue For
                End If

                ' PK_Registo is matched against NumeroLancamento in the WHERE clause, so it acts
                ' as an entry number. Every FCPRDF row with that number in the year is updated.
                Dim PKL As Integer = ItemV.PK_Registo
                If (PKL = 0) Then
                    Continue For '----------> Nao deve acontecer! Erro Interno'
                End If

                ' With codes 15 and 12, "#15_" inside ContaPOC becomes "#12_". The '#' and '_'
                ' delimiters keep a code from matching inside a longer number. SQL REPLACE changes
                ' every occurrence in the value.
                Dim FDepVal As String = "#" & FC & "_"
                Dim FDepValAux As String = "#" & Aut & "_"

                Dim SqlExec As String
                SqlExec = "UPDATE " + TabMovs._NomeTabela + " SET ContaPOC = REPLACE(ContaPOC, @FDepVal, @FDepValAux), ModifiedON = GETDATE(), ModifiedBY = @LogV WHERE (NumeroLancamento = @NumL) AND (CodigoTipoLancamento = 'FCPRDF') AND (AnoEconomico = @Ano)"

                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlExec, SQL.Parameter(Of String)("LogV", LogV),
                          New SqlParameter() {SQL.Parameter(Of Integer)("NumL", PKL),
                                              SQL.Parameter(Of Integer)("Ano", Ano),
                                              SQL.Parameter(Of String)("FDepVal", FDepVal),
                                              SQL.Parameter(Of String)("FDepValAux", FDepValAux)})

            Next

        End Sub


        ''' <summary>
        ''' Same parsing as the method above. Here the update targets a single row by
        ''' PK_LancamentoPOC, and the codes are matched as a segment that starts with '_'.
        ''' </summary>
        Public Sub RetificaEncargoAutorizPagamentoDiferenteFolhaCofreClassif(ByVal Ano As Integer, ByVal L As List(Of DTOValidadorDadosGerais), ByVal LogV As String)

            Dim TabMovs As TabMLancPoc
            TabMovs = UtilsSNCService.GetTableNameLancamentosPOC(Ano)

            For Each ItemV As DTOValidadorDadosGerais In L

                Dim strAux As String = ""
                If (ItemV.Descricao_Registo.Contains("Contabilidade (")) Then
                    strAux = Replace(ItemV.Descricao_Registo, "Contabilidade (", "")

                ElseIf (ItemV.Descricao_Registo.Contains("SASE (")) Then
                    strAux = Replace(ItemV.Descricao_Registo, "SASE (", "")
                End If

                Dim L_Split As String() = Split(strAux, ";")
                Dim Aut As String = Replace(L_Split(0), "AUT:", "")
                Dim FC As String = Replace(Replace(L_Split(1), "FC:", ""), ")", "")

                ' Only blank codes are rejected. Non-numeric codes pass through, unlike the FF
                ' variant.
                If (Aut = "") Then
                    Continue For
                End If
                If (FC = "") Then
                    Continue For
                End If

                Dim PKL As Integer = ItemV.PK_Registo
                If (PKL = 0) Then
                    Continue For '----------> Nao deve acontecer! Erro Interno'
                End If

                ' Example: "SASE (AUT:A1;FC:B2)" gives "_B2" replaced by "_A1". There is no
                ' closing delimiter, so "_B2" also matches the start of a longer segment such as
                ' "_B25".
                Dim FDepVal As String = "_" & FC
                Dim FDepValAux As String = "_" & Aut

                Dim SqlExec As String
                ' ModifiedON uses the server clock, and ModifiedBY takes the log text passed in by
                ' the caller.
                SqlExec = "UPDATE " + TabMovs._NomeTabela + " SET ContaPOC = REPLACE(ContaPOC, @FDepVal, @FDepValAux), ModifiedON = GETDATE(), ModifiedBY = @LogV WHERE (PK_LancamentoPOC = @PK) AND (CodigoTipoLancamento = 'FCPRDF') AND (AnoEconomico = @Ano)"

                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlExec, SQL.Parameter(Of String)("LogV", LogV),
                          New SqlParameter() {SQL.Parameter(Of Integer)("PK", PKL),
                                              SQL.Parameter(Of Integer)("Ano", Ano),
                                              SQL.Parameter(Of String)("FDepVal", FDepVal),
                                              SQL.Parameter(Of String)("FDepValAux", FDepValAux)})

            Next

        End Sub

    End Class

End Namespace
