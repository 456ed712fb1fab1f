' Maintains budget proposal and assigned-budget records in the accounting database as part of the
' partial OrcamentoService class. One path soft-deletes and rewrites the auxiliary value rows of a
' proposal and logs the action. Another rebuilds the registered-expense column of a proposal list
' from the budget's per-rubric expense totals, leaving it at zero for schools whose NIF is in a
' fixed list. A helper adds normalised official cost-centre codes for 019 funding cases to a
' caller-owned list, and a private routine cancels initial expense budgets before an import. The
' last routine rewrites revenue budget values and their postings from assigned-budget lines, then
' stamps each touched revenue budget with the import log id.
Imports ContabilidadeDAL.DALContab.DB
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports SubSonic
Imports ContabilidadeDAL.SubSonicHelper
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Partial Public Class OrcamentoService

    ''' <summary>
    ''' Works in two passes: every live value row of the proposal is soft-deleted first, then each
    ''' DTO line is saved with its deletion marks cleared. Rows present in LstDados survive, and
    ''' rows left out stay deleted. An empty LstDados therefore deletes every row and logs a count
    ''' of 0.
    ''' </summary>
    Sub SavePropostaOrcamentoValoresAux(AnoEconomico As Integer, Pk_PropOrcamentoAux As Integer, LstDados As List(Of DTOPropostaOrcamentoAux), UtilizadorLOG As String)
        ' Taken once, so every row deleted in this call carries the same DeletedOn value.
        Dim DataEliminada As String = Date.Now.ToSqlDateTime
        Dim sqlUpdateValores As String

        sqlUpdateValores = "UPDATE " & Tables.E_PropOrcamentoValoresAux & " SET " & E_PropOrcamentoValoresAux.Columns.DeletedOn & "=@DataEliminada, " & E_PropOrcamentoValoresAux.Columns.DeletedBy & "=@UtilizadorLOG "
        sqlUpdateValores &= "WHERE " & E_PropOrcamentoValoresAux.Columns.FK_PropOrcamentoAux & "=@Pk_PropOrcamentoAux "
        sqlUpdateValores &= "AND " & E_PropOrcamentoValores.Columns.DeletedOn & " IS NULL"
        ' Must run before the loop, because the saves below revive rows by clearing DeletedOn. In
        ' the opposite order the bulk update would delete the lines just saved.
        SQL.X(SubsonicProviderHelpers.Contabilidade, sqlUpdateValores, SQL.Parameter("Pk_PropOrcamentoAux", Pk_PropOrcamentoAux),
              {SQL.Parameter("UtilizadorLOG", UtilizadorLOG), SQL.Parameter("DataEliminada", DataEliminada)})

        For Each lin As DTOPropostaOrcamentoAux In LstDados
            ' Loads the row by its key, so a line kept from before reuses its row instead of
            ' adding one. The row is always re-parented to Pk_PropOrcamentoAux, whatever parent it
            ' had before.
            Dim PropostaAux As New E_PropOrcamentoValoresAux(lin.Pk_PropOrcamValoresAux)
            PropostaAux.FK_PropOrcamentoAux = Pk_PropOrcamentoAux
            PropostaAux.Alinea = lin.PropostaAux.ALN
            PropostaAux.Instalacao = lin.PropostaAux.INST
            PropostaAux.Valor = lin.PropostaAux.VAL
            PropostaAux.CodInstal = lin.CodInstalacao
            PropostaAux.NumMeses = lin.NumMeses
            ' Clearing both deletion marks undoes the bulk soft-delete for this line.
            PropostaAux.DeletedOnHasValue = False
            PropostaAux.DeletedBy = Nothing
            PropostaAux.Save(UtilizadorLOG)
        Next

        'UTILIZADOR
        Dim servUtil As New UtilService
        ' The log text records the parent key and how many lines were received, not how many rows
        ' changed.
        servUtil.SaveRegistoLOG(AnoEconomico, "GRAVOU PROPOSTA ORÇAMENTO AUX.", "FK_Ocamento: " & Pk_PropOrcamentoAux & ", Num Registos: " & LstDados.Count, Nothing, UtilizadorLOG)
    End Sub

    Function RecalculaColunaRegistado_PropostaOrcamento(AnoEconomico As Integer, PK_Orcamento As Integer, NIFEscola As String, LstProp As List(Of DTOPropostaOrcamento)) As List(Of DTOPropostaOrcamento)

        'AS ALINEAS DO 02 DEVEM TER VALOR REGISTADO NO ANO ANTERIOR OU 
        ' APENAS AS ALINEAS 07.01.x ou 07.09.x E 02.01.x A 02.09.x DEVEM TER VALOR REGISTADO (DA COLUNA REGISTADO)

        Dim DcRubricasAnoAnterior As Dictionary(Of String, Double) = GetDcClEconomica_ValoresOrcamentoDespesa(PK_Orcamento)
        ' The keys of this converted dictionary, not the original ones, are matched against each
        ' line's CE2 below.
        Dim DcRubricasAno As Dictionary(Of String, Double) = ConverteRubricasOrcamentoParaAno(AnoEconomico, DcRubricasAnoAnterior)

        ' With no list passed in, the values are loaded from the stored proposal. Otherwise the
        ' caller's list is changed in place and returned.
        If LstProp Is Nothing Then LstProp = GetValoresPropostaOrcamento(AnoEconomico, PK_Orcamento)

        For Each x As DTOPropostaOrcamento In LstProp
            ' The reset is needed because the loop below adds with +=. Without it, a second call
            ' on the same list would double every value.
            x.Proposta.DSP_REG = 0
        Next

        For Each rub As String In DcRubricasAno.Keys
            Dim LinhaCE2 As String = rub
            ' Zero totals are skipped, so they neither look up a line nor trigger a fallback.
            If DcRubricasAno(rub) = 0 Then Continue For

            Dim oJson As DTOPropostaOrcamento = LstProp.Find(Function(j) j.Proposta.CE2 = LinhaCE2)

            If oJson Is Nothing Then
                ' CE2 codes are compared as 10-character strings, so "010204" is padded to
                ' "0102040000" before the test.
                If LinhaCE2.StartsWith("02") Or LinhaCE2 = "010204".PadRight(10, "0"c) Then

                    ' Several unmatched rubrics can fall back to this one line, and their totals
                    ' accumulate there.
                    oJson = LstProp.Find(Function(x) x.Proposta.CE2 = "020121".PadRight(10, "0"c)) 'CÓDIGO NOVO PORTAL (ALINEA NOVA)
                    If Not oJson Is Nothing Then
                        'SE NAO FOR ESCOLA DO 600 ENTÂO PREENCHE
                        If Not checkNIFEscolaNova_ParaPropostaOrc(NIFEscola) Then
                            oJson.Proposta.DSP_REG += DcRubricasAno(rub)
                        End If
                    End If

                ElseIf LinhaCE2.StartsWith("07") Then

                    oJson = LstProp.Find(Function(x) x.Proposta.CE2 = "070104".PadRight(10, "0"c))
                    If Not oJson Is Nothing Then
                        'SE NAO FOR ESCOLA DO 600 ENTÂO PREENCHE
                        If Not checkNIFEscolaNova_ParaPropostaOrc(NIFEscola) Then
                            oJson.Proposta.DSP_REG += DcRubricasAno(rub)
                        End If
                    End If

                End If

            Else
                'SE NAO FOR ESCOLA DO 600 ENTÂO PREENCHE
                If Not checkNIFEscolaNova_ParaPropostaOrc(NIFEscola) Then
                    oJson.Proposta.DSP_REG += DcRubricasAno(rub)
                End If
            End If

        Next

        Return LstProp
    End Function


    ''' <summary>
    ''' Plain exact string membership, so a NIF with spaces or another format returns False, as does
    ''' Nothing.
    ''' </summary>
    Shared Function checkNIFEscolaNova_ParaPropostaOrc(NIF As String) As Boolean

        Dim LstNIF As New List(Of String)({"600072231", "600074617", "600074960", "600079295", "600083217",
                                           "600005283", "600083136", "600082016", "600079457", "600083381",
                                           "600074676", "600085031", "600084183", "600082768", "600074366",
                                           "600085406", "600019225", "600085074", "600085325", "600085554",
                                           "600074340", "600013901", "600074692", "600085317", "600085201", "600085236"})

        Return LstNIF.Contains(NIF)
    End Function

    ''' <summary>
    ''' Only the last three characters of FF and FFContaPOC are compared. Example: FF "A019",
    ''' FFContaPOC "A017", CCOf "#A017_X": the endings are 019 and 017, so the first condition holds
    ''' and "#A019_X" is added. CcOficial is changed in place and never receives the same code
    ''' twice.
    ''' </summary>
    Sub CheckFFContaPoC019_OrcDespesa(Ano As Integer, FF As String, FFContaPOC As String, CCOf As String, CcOficial As List(Of String))
        'o CODIGO CC OFICIAL VEM DOS LANCAMENTOS
        ' antes de 2020 só existia FF019 mas estavam pagamentos colocados na conta POC 017, no entanto tinham o centro de custo como \ / 019. ex: #2_40079422\01\019
        'o CC OFICIAL TEM SEMPRE 019 POR CAUSA DO SALDO D .. E COM FF017 NAO APARECIAM OS VALORES. 020200 017
        Dim FFParaCodOf As String = Right(FF, 3)
        Dim FFContaPOC_Digitos As String = Right(FFContaPOC, 3)

        ' Adds an entry in three cases: FF ends in 019 while the account does not, FF equals the
        ' year's GetFF_119 code, or the account ends in 019. In every other case the list is left
        ' unchanged.
        If ((FFParaCodOf = "019" AndAlso FFContaPOC_Digitos <> "019") OrElse
            (FF = FFService.GetFF_119(Ano, "") OrElse FFContaPOC_Digitos = "019")) Then

            'se a ff do lançamento (CCOf) é diferente da ff da conta do poc do lançamento, então vamos usar a ff da conta pooc do lançamento <== ficou em permanencia para o caso 17312 
            Dim CCOf_ProcessaOk As String = CCOf
            If FFParaCodOf <> FFContaPOC_Digitos Then
                ' Replace only changes something when CCOf contains "#", FFContaPOC and "_"
                ' exactly in that form. Otherwise the code passes through unchanged.
                CCOf_ProcessaOk = Replace(CCOf, "#" & FFContaPOC & "_", "#" & FF & "_")
            End If
            'Caso 20379 anulado em Set/2021, estava sem o 019 no centro de custos
            If Ano >= 2020 AndAlso CCOf_ProcessaOk.EndsWith("_017") Then CCOf_ProcessaOk = Replace(CCOf_ProcessaOk, "_017", "_019")

            ' This runs after the year-2020 rule that turns a trailing "_017" into "_019". That
            ' way both spellings collapse to one entry before the duplicate check.
            If Not CcOficial.Contains(CCOf_ProcessaOk) Then CcOficial.Add(CCOf_ProcessaOk)

        End If

    End Sub

    ''' <summary>
    ''' Returns at once if a proposal import is already associated with the year. Otherwise it
    ''' cancels the initial budget of each non-personnel expense budget for the school, year and
    ''' funding-source number, reporting progress as it goes. PBar is used without a Nothing check,
    ''' so callers must supply one.
    ''' </summary>
    Private Sub CheckImportacaoOrcamento_AnulaInicial(IDEscola As Integer, Ano As Integer, FF As String, UtilizadorLOG As String, DataPOC As Date, UsaSase As Boolean,
                                                          PBar As [Shared].ProgressReporter)
        Dim strSQL As String

        If TemImportacaoPropostaOrcamentoAssociadaNoAno(Ano) Then Exit Sub

        strSQL = "SELECT " & E_Orcamento.PK_OrcamentoColumn.QualifiedName & ", " & E_Orcamento.PessoalColumn.QualifiedName & ", " & D_Folio.TipoFolioColumn.QualifiedName & ", " & D_Atividade.NumAtividadeColumn.QualifiedName & " "
        strSQL &= "FROM " & Tables.E_Orcamento & " INNER JOIN "
        strSQL &= Tables.D_FonteFinanciamento & " ON " & E_Orcamento.FK_FonteFinanciamentoColumn.QualifiedName & " = " & D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & " INNER JOIN "
        strSQL &= Tables.D_Atividade & " ON " & E_Orcamento.FK_AtividadeColumn.QualifiedName & " = " & D_Atividade.PK_AtividadeColumn.QualifiedName & " LEFT OUTER JOIN "
        strSQL &= Tables.D_Folio & " ON " & E_Orcamento.Fk_FolioColumn.QualifiedName & " = " & D_Folio.PK_FolioColumn.QualifiedName & " "
        strSQL &= "WHERE  (" & E_Orcamento.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND  (" & E_Orcamento.AnoEconomicoColumn.QualifiedName & " = @Ano) AND (" & D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & " = @FF) "
        ' ISNULL treats a missing Pessoal value as 0, so budgets with no flag are cancelled along
        ' with those explicitly marked as non-personnel.
        strSQL &= "AND ISNULL(" & E_Orcamento.PessoalColumn.QualifiedName & ",0)=0 "

        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter("IDEscola", IDEscola),
                                    {SQL.Parameter("Ano", Ano), SQL.Parameter("FF", FF)})

        Dim OldOrcamentos As Integer = dt.Rows.Count
        ' The range runs from 1 to count + 1, so a school with no matching budgets still gets a
        ' valid range of 1 to 1.
        PBar.SetMinMaxProgressBar(1, OldOrcamentos + 1)
        Dim NumPrg As Integer = 0

        For Each dr As DataRow In dt.Rows

            Dim PkOrcamento As Integer = dr.Try("PK_Orcamento", 0)
            Dim IsPessoal As Boolean = dr.Try("Pessoal", False)
            Dim TipoFolio As Integer = dr.Try("TipoFolio", 0)
            Dim NumAtiv As Integer = dr.Try("NumAtividade", 0)

            Dim ContaComentario As String = ""
            ' The progress label shows either the personnel source and activity or the folio type.
            If IsPessoal Then ContaComentario = "(Pessoal) - " & FF & "/" & NumAtiv Else ContaComentario = "Fólio - " & TipoFolio

            NumPrg += 1
            PBar.ReportProgress(NumPrg, "", "A anular Orc. Inicial " & ContaComentario & " (" & NumPrg & " de " & OldOrcamentos & ")")

            AnulaOrcamentoDespesaOrcamentoInicial(PkOrcamento, UsaSase, UtilizadorLOG, DataPOC)

        Next

    End Sub

    ''' <summary>
    ''' Every revenue value row of the school and year under the GetFF_111 source gets a new
    ''' ValorOrcamentado. The row matching the initial state and the transfer rubric receives the FF
    ''' total, and the row matching the original state and the balance rubric receives the 019
    ''' total. All other rows get 0. Their postings are regenerated or re-saved by origin type. Each
    ''' parent revenue budget is then stamped once with IdTabelaLog.
    ''' </summary>
    Sub SavePropostaOrcamentoAtribuidoReceita(LstInfo As List(Of LinhasOrcamentoAtribuido), IdEscola As Integer, AnoEconomico As Integer, DataLancamento As Date,
                                           IdTabelaLog As Integer, UtilizadorLOG As String, PBar As [Shared].ProgressReporter)

        Dim strSQL As String = DB.Select(E_OrcamentoReceitaValores.Columns.PK_OrcamentoReceitaValor, E_Orcamento.Columns.FK_FonteFinanciamento, D_FonteFinanciamento.Columns.NumFonteFinanciamento).From(E_OrcamentoReceita.Schema).
                        InnerJoin(E_OrcamentoReceitaValores.FK_OrcamentoReceitaColumn, E_OrcamentoReceita.PK_OrcamentoReceitaColumn).
                        InnerJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, E_OrcamentoReceita.FK_FonteFinanciamentoColumn).BuildSqlStatement
        strSQL &= "WHERE " & E_OrcamentoReceita.AnoEconomicoColumn.QualifiedName & "=@AnoEconomico AND " & E_OrcamentoReceita.FK_EscolaColumn.QualifiedName & "=@IdEscola AND " &
                D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & "= @NumFF"

        ' The filter value is the full GetFF_111 code, even though the matching below may use a
        ' shortened form.
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter("AnoEconomico", AnoEconomico),
                                    {SQL.Parameter("IdEscola", IdEscola), SQL.Parameter("NumFF", FFService.GetFF_111(AnoEconomico, ""))})

        Dim FF As String = FFService.GetFF_111(AnoEconomico, "")
        ' From 2021 only the first three characters are used, and matching is by Contains. A code
        ' "ABCDEF" would become "ABC" and match any FOFI containing "ABC" anywhere.
        If AnoEconomico >= 2021 Then FF = Left(FF, 3)

        'VALOR FF
        Dim lsOrcAtribFF111 As List(Of LinhasOrcamentoAtribuido) = LstInfo.FindAll(Function(x) x.FOFI.Contains(FF))
        ' An empty selection sums to 0, which is then written as the budgeted value.
        Dim TotalFF111 As Double = UtilService.Arredonda(lsOrcAtribFF111.Sum(Function(x) x.ATRIB), 2)

        'VALOR FF019
        Dim lsOrcAtribFF019 As List(Of LinhasOrcamentoAtribuido) = LstInfo.FindAll(Function(x) x.FOFI.Contains(FFService.GetFF_111(AnoEconomico, "019")))
        ' The 019 lines are matched on the full GetFF_111(AnoEconomico, "019") code, with no
        ' shortening by year.
        Dim TotalFF019 As Double = UtilService.Arredonda(lsOrcAtribFF019.Sum(Function(x) x.ATRIB), 2)

        Dim OrcSrv As New ContasOrcamentoService
        Dim contasService As New ContasService

        Dim oldOrcamentos As Integer = dt.Rows.Count
        If PBar IsNot Nothing Then
            PBar.SetMinMaxProgressBar(1, oldOrcamentos + 1)
            PBar.ReportProgress(1, "", "Orçamento da receita")
        End If
        Dim NumProg As Integer = 0
        Dim dcMovs As New Dictionary(Of Integer, List(Of DTOLancamentoContaPOC))
        Dim hsPKorcReceita As New HashSet(Of Integer)
        Dim SncSrv As New SNCOrcamentoService
        ' The state keys and rubric codes depend on the year. Example: 2022 gives states -1024 and
        ' -1025 with rubrics "06.03.01.OD.00" and "10.03.01.00.00". From 2023 the balance rubric
        ' becomes "09.04.03.00.00".
        Dim EstadoPagamento_INICIAL As Integer = -1001
        Dim EstadoPagamento_ORIG As Integer = -1004

        Dim RENDTRANACIB As String = "06.02.03 C000"
        Dim SALDOGER As String = "11.02.00 C000"
        If AnoEconomico >= 2021 Then
            EstadoPagamento_INICIAL = -1024
            EstadoPagamento_ORIG = -1025
            RENDTRANACIB = "06.03.01.OD.00"
            SALDOGER = "10.03.01.00.00"
            If AnoEconomico >= 2023 Then SALDOGER = "09.04.03.00.00"
        End If


        For Each dr As DataRow In dt.Rows
            Dim PkOrcReceitaValores As Integer = dr.Try(E_OrcamentoReceitaValores.Columns.PK_OrcamentoReceitaValor, 0)
            Dim FKFonteFinanciamento As Integer = dr.Try(E_Orcamento.Columns.FK_FonteFinanciamento, 0)
            Dim OrcReceitaValores As New E_OrcamentoReceitaValores(PkOrcReceitaValores)
            Dim NumFonteFinanc As String = dr.Try(Of String)(D_FonteFinanciamento.Columns.NumFonteFinanciamento, "0")


            Dim movs As New List(Of DTOLancamentoContaPOC)
            If Not dcMovs.ContainsKey(OrcReceitaValores.FK_OrcamentoReceita) Then
                movs = OrcSrv.GetLancamentosPOCOrcamentoReceitas(AnoEconomico, OrcReceitaValores.FK_OrcamentoReceita, True)
            Else
                movs = dcMovs(OrcReceitaValores.FK_OrcamentoReceita)
            End If


            ' The postings of the parent revenue budget are narrowed to this value row and split
            ' by the short codes ORCRECINIC, ORCRECREF, ORCRECANUL and ORCRECCRED. Postings with
            ' any other type code are not re-saved here.
            Dim OrcReceitaValores_FinalMovs_Por_PK As List(Of DTOLancamentoContaPOC) = movs.FindAll(Function(x) x.FK_Orcamento_Receita_Valor = PkOrcReceitaValores)
            Dim OrcReceitaValores_FinalMovs As List(Of DTOLancamentoContaPOC) = OrcReceitaValores_FinalMovs_Por_PK.FindAll(Function(x) x._CodigoTipoLancamento = OrigemLancamento.ORCRECINIC.NomeReduzido)
            Dim OrcReceitaValores_EstadoRef_MovsInsert As List(Of DTOLancamentoContaPOC) = OrcReceitaValores_FinalMovs_Por_PK.FindAll(Function(x) x._CodigoTipoLancamento = OrigemLancamento.ORCRECREF.NomeReduzido)
            Dim LancamentosAnulacao As List(Of DTOLancamentoContaPOC) = OrcReceitaValores_FinalMovs_Por_PK.FindAll(Function(x) x._CodigoTipoLancamento = OrigemLancamento.ORCRECANUL.NomeReduzido)
            Dim LancamentosOrigemCredito As List(Of DTOLancamentoContaPOC) = OrcReceitaValores_FinalMovs_Por_PK.FindAll(Function(x) x._CodigoTipoLancamento = OrigemLancamento.ORCRECCRED.NomeReduzido)

            'anular os movimentos do pocLancamentos que não existem
            SncSrv.AnulaMovimentosOrcExistentes_NovosRegistos(OrcReceitaValores_FinalMovs, DataLancamento)
            For Each mov As DTOLancamentoContaPOC In OrcReceitaValores_FinalMovs
                ' Postings not yet stored, with a key not greater than 0, take the import date.
                If Not mov._PKLancamentoConta > 0 Then mov._DataLancamento = DataLancamento
            Next

            'REGISTA NOVOS VALORES
            If OrcReceitaValores.FK_ReceitaEstado = EstadoPagamento_INICIAL AndAlso OrcReceitaValores.Rubrica = RENDTRANACIB Then
                OrcReceitaValores.ValorOrcamentado = TotalFF111
                OrcReceitaValores_FinalMovs = OrcSrv.CreateLancamentosPOCOrcamentoReceitaInicial(DataLancamento, TotalFF111, NumFonteFinanc, OrcReceitaValores.FK_ReceitaEstado, OrcReceitaValores.Rubrica, OrcReceitaValores_FinalMovs)

            ElseIf OrcReceitaValores.FK_ReceitaEstado = EstadoPagamento_ORIG AndAlso OrcReceitaValores.Rubrica = SALDOGER Then
                OrcReceitaValores.ValorOrcamentado = TotalFF019
                OrcReceitaValores_FinalMovs = OrcSrv.CreateLancamentosPOCOrcamentoReceitaInicial(DataLancamento, TotalFF019, NumFonteFinanc, OrcReceitaValores.FK_ReceitaEstado, OrcReceitaValores.Rubrica, OrcReceitaValores_FinalMovs)

            Else
                OrcReceitaValores.ValorOrcamentado = 0
            End If

            ' The initial group was already passed through
            ' AnulaMovimentosOrcExistentes_NovosRegistos before the new values were set. Each of
            ' the other three groups goes through it just before its own save, and empty groups
            ' are skipped.
            If OrcReceitaValores_FinalMovs.Count > 0 Then OrcSrv.SaveLancamentoPOCOrcamentoReceita(IdEscola, AnoEconomico, PkOrcReceitaValores,
                                                                                               OrcReceitaValores_FinalMovs, Nothing, UtilizadorLOG)
            If OrcReceitaValores_EstadoRef_MovsInsert.Count > 0 Then
                SncSrv.AnulaMovimentosOrcExistentes_NovosRegistos(OrcReceitaValores_EstadoRef_MovsInsert, DataLancamento)
                OrcSrv.SaveLancamentoPOCOrcamentoReceita(IdEscola, AnoEconomico, PkOrcReceitaValores,
                                                                                   OrcReceitaValores_EstadoRef_MovsInsert, Nothing, UtilizadorLOG)
            End If
            If LancamentosAnulacao.Count > 0 Then
                SncSrv.AnulaMovimentosOrcExistentes_NovosRegistos(LancamentosAnulacao, DataLancamento)
                OrcSrv.SaveLancamentoPOCOrcamentoReceita(IdEscola, AnoEconomico, PkOrcReceitaValores,
                                                        LancamentosAnulacao, Nothing, UtilizadorLOG)
            End If
            If LancamentosOrigemCredito.Count > 0 Then
                SncSrv.AnulaMovimentosOrcExistentes_NovosRegistos(LancamentosOrigemCredito, DataLancamento)
                OrcSrv.SaveLancamentoPOCOrcamentoReceita(IdEscola, AnoEconomico, PkOrcReceitaValores,
                                                        LancamentosOrigemCredito, Nothing, UtilizadorLOG)
            End If


            ' Collects the parent ids so each revenue budget is stamped only once after the loop.
            If Not hsPKorcReceita.Contains(OrcReceitaValores.FK_OrcamentoReceita) Then hsPKorcReceita.Add(OrcReceitaValores.FK_OrcamentoReceita)
            OrcReceitaValores.Save("Orc. atribuido")

            NumProg += 1
            If PBar IsNot Nothing Then PBar.ReportProgress(NumProg, "", "(Orçamento da Receita) Processados " & NumProg & " de " & oldOrcamentos)
        Next

        For Each PkOrc As Integer In hsPKorcReceita
            Dim OrcReceita As New E_OrcamentoReceita(PkOrc)
            ' IsNew means no stored row has that key, so the loop skips it instead of creating a
            ' new budget.
            If OrcReceita.IsNew Then Continue For

            ' Links the revenue budget to the import log row passed in by the caller.
            OrcReceita.FK_LogImpIGEFE = IdTabelaLog
            OrcReceita.Save("Orc. atribuido")
        Next

    End Sub


End Class
End Namespace
