' Builds export records (PExp), each holding one verba line (PVrb), from groups of accounting
' movements: salary analytics, personnel guide authorisations and payments, and revenue and
' expense budget entries. Each builder sets a document ID prefix, a comprovativo type, an original
' line number and two classifier codes, and computes one value. It passes these positionally to
' Get_PVRB and wraps the resulting verba in a PExp. Annulment data is resolved the same way in all
' five builders. A movement that annuls another needs the annulled document in LDTOAnulacoes, or
' the builder returns Nothing. Any other movement looks up the first movement's key in
' LDTOAnulacoesFuturas to fill the original document number and date fields. That path reads
' LMov(0), so LMov must not be empty.
Imports InovarDal.DAL
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.EXP_POCE
Imports ContabilidadeDAL.DALDocPag
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALContab
Imports InovarDal
Imports InovarDal.DALPESSOAL

Namespace DAL
    Partial Public Class ExpMovimentos
#Region "PPRC-Ex."
        ''' <summary>
        ''' Builds the record for a salary analytic movement R. The value is the unrounded sum of
        ''' debits of the movements in LMov that share R's _FKDespesaCorrenteAnaliticaVencimento,
        ''' while Get_PVRB still receives the whole LMov. Returns Nothing when R annuls a movement
        ''' whose document cannot be found.
        ''' </summary>
        Private Function Get_PExp_AnaliticaVenc(Ano As Integer, AnoLetivo As String, NumLanc As Integer, LMov As List(Of DTOLancamentoContaPOC), R As DTOLancamentoContaPOC, LDTOAnulacoes As List(Of DTOLancamentoContaPOC), LDTOAnulacoesFuturas As List(Of DTOLancamentoContaPOC)) As PExp

            Dim cse As New ContasService

            ' The ID defaults to the workload key and is replaced by the salary sheet key whenever
            ' R carries one. For example, FKFolhaVencimento 812 gives "FOLH_VENC_812" whatever the
            ' workload key is.
            Dim IDNumDoc As String = "AN_V_" & R._FKCargaHorVenc
            If R._FKFolhaVencimento <> 0 Then
                IDNumDoc = "FOLH_VENC_" & R._FKFolhaVencimento
            End If

            Dim IDTipoComprovativo As String = "A"
            Dim LVerbas As New List(Of EXP_POCE.PVrb)

            Dim LinhaOriginal As Integer = 23
            Dim ClassificadorEconomicoSubTipoItem As String = "301"
            Dim ClassificadorEconomicoFuncao As String = "43"
            Dim DataOperacao As String = ToDDMMYYYY_ComTracos(R._DataLancamento)
            Dim CodigoIntegracaoOrcamento As String = ""
            Dim Designacao As String = ""
            Dim NumCompromisso As String = ""
            Dim IDNegocioPrincipal As String = ""
            Dim IDNegocio As String = ""
            Dim Quantidade As Double = 0
            Dim TipoItem As Integer = 0
            Dim GrupoItem As Integer = 0
            Dim Familia As Integer = 0
            Dim CodigoAdministrativoOrigem As String = ""
            Dim PKRegistosConfUnitaria As String = ""
            Dim NumeroCabimento As String = ""
            Dim TipoCabimento As String = ""
            Dim AnoCabimento As String = ""
            Dim ValorOcorrencia As Double = 0
            Dim TipoIvaSujeitoRetencao As Integer = 0

            ' Example: debits of 100 and 50 on rows with R's analytic key, plus 30 on a row with
            ' another key, give a total of 150. If no row matches, the total is 0.
            Dim LMovAnal As List(Of DTOLancamentoContaPOC) = LMov.FindAll(Function(a) a._FKDespesaCorrenteAnaliticaVencimento = R._FKDespesaCorrenteAnaliticaVencimento)
            Dim TotalImputadoSujeitoRetencao As Double = LMovAnal.Sum(Function(x) x._ValorDebito)

            Dim IDAnulacao As String = ""
            Dim NumDocumentoOriginalAnulacao As String = ""
            Dim DataOperacaoOriginalAnulacao As String = ""
            ' An annulling movement must point to an already exported document. An empty ID means
            ' it was not found, and no record is produced for R.
            If R._AnulacaoDePK <> 0 Then
                IDAnulacao = GetDadosAnulacao(LDTOAnulacoes, R._AnulacaoDePK, 0).Item1
                If IDAnulacao = "" Then
                    Return Nothing
                End If
            Else

                ' For an ordinary movement, the first movement's key is looked up among the future
                ' annulments. The returned pair supplies the original document number and date
                ' passed to the verba.
                Dim T As Tuple(Of String, String) = GetDadosAnulacao(LDTOAnulacoesFuturas, 0, LMov(0)._PKLancamentoConta)
                NumDocumentoOriginalAnulacao = T.Item1
                DataOperacaoOriginalAnulacao = T.Item2

            End If

            ' The "A" flag marks the verba as an annulment only when R annuls another movement.
            ' These positional arguments must stay in Get_PVRB's parameter order, because many
            ' neighbouring parameters are strings and a shift would not be caught by type
            ' checking.
            LVerbas.Add(Get_PVRB(LMov, NumLanc, LinhaOriginal, NumLanc, ClassificadorEconomicoSubTipoItem, ClassificadorEconomicoFuncao, DataOperacao, TotalImputadoSujeitoRetencao, CodigoIntegracaoOrcamento, Designacao, NumCompromisso, IDNegocioPrincipal, IDNegocio, Quantidade, TipoItem, "", GrupoItem, Familia, "", CodigoAdministrativoOrigem, PKRegistosConfUnitaria, NumeroCabimento, "", TipoCabimento, AnoCabimento, "", ValorOcorrencia, "", "", "", "", "", 0, TipoIvaSujeitoRetencao, "", "", "", If(R._AnulacaoDePK <> 0, "A", ""), NumDocumentoOriginalAnulacao, DataOperacaoOriginalAnulacao, IDAnulacao, "", ""))

            'Cria
            Return New EXP_POCE.PExp(AnoLetivo, Ano, IDNumDoc, DataOperacao, IDTipoComprovativo, LVerbas)

        End Function
        ''' <summary>
        ''' Builds the authorisation record of a personnel guide. The value is the guide's Valor
        ''' loaded from GuiasVencimento, not a sum of LMov. The reference fields come from the guide
        ''' number, the guide key and the posting date, unless an extra record for NumLanc carries
        ''' an authorisation number.
        ''' </summary>
        Private Function Get_PExp_GuiasPessoal_Aut(Ano As Integer, AnoLetivo As String, NumLanc As Integer, LMov As List(Of DTOLancamentoContaPOC), FKGuiaPessoal As Integer, CodigoPOC As String, DataPOC As DateTime, FKAnulacao As Integer, LDTOAnulacoes As List(Of DTOLancamentoContaPOC), LDTOAnulacoesFuturas As List(Of DTOLancamentoContaPOC), LDTOExtra As List(Of DTOLancamentoContaPOCExtra)) As PExp

            Dim cse As New ContasService

            Dim IDNumDoc As String = ""
            Dim IDTipoComprovativo As String = ""
            Dim LinhaOriginal As Nullable(Of Integer)
            Dim ClassificadorEconomicoSubTipoItem As String = ""
            Dim ClassificadorEconomicoFuncao As String = ""
            Dim TipoItem? As Integer
            Dim GrupoItem? As Integer
            Dim Familia? As Integer
            Dim DataOperacao As String = ToDDMMYYYY_ComTracos(DataPOC)
            Dim CodigoIntegracaoOrcamento As String = ""
            Dim Designacao As String = ""
            Dim NumCompromisso As String = ""
            Dim NumeroLinha? As Integer

            ' A negative key means the real guide key must be taken from the first movement with a
            ' positive _FKGuiaPessoal. At least one such movement must exist, since FirstOrDefault
            ' otherwise yields Nothing before the member is read.
            If FKGuiaPessoal < 0 Then
                ' ESTE FKGuiaPessoal NEGATIVO É QUANDO VEM DA GUIA DE PAGAMENTO_POST 2020
                FKGuiaPessoal = LMov.FirstOrDefault(Function(x) x._FKGuiaPessoal > 0)._FKGuiaPessoal
            End If

            ' Built only after the key is resolved, so the ID never carries a negative value.
            IDNumDoc = "G_P_AUT_" & FKGuiaPessoal
            Dim TotalDeducoes As Double = 0
            Dim DataPreFacturaOrigemAnulacao As String = ""
            Dim TipoDocumentoPreFacturaOrigemAnulacao As String = ""
            Dim NumDocumentoPreFacturaOrigemAnulacao As String = ""
            Dim TipoComprovativoOrigemAnulacao As String = ""

            ' Loads the guide by key. Its Valor becomes the line value, and its NumeroGuia,
            ' prefixed with "GRP", fills DataPreFacturaOrigemAnulacao.
            Dim obGuiasVencimento As New GuiasVencimento(FKGuiaPessoal)
            TotalDeducoes = obGuiasVencimento.Valor
            DataPreFacturaOrigemAnulacao = "GRP" & obGuiasVencimento.NumeroGuia

            ' Defaults apply when no authorisation data exists. For example, guide 57 gives the
            ' type "GP57", and the number field holds the formatted posting date.
            TipoDocumentoPreFacturaOrigemAnulacao = "GP" & FKGuiaPessoal
            NumDocumentoPreFacturaOrigemAnulacao = DataOperacao


            ' The extra record is matched by NumLanc. A non-zero authorisation number replaces the
            ' guide key in the type, so authorisation 1203 gives "GP1203". Its authorisation date
            ' replaces the posting date only when it is not empty.
            Dim PExtraAutorizacao As DTOLancamentoContaPOCExtra = LDTOExtra.FirstOrDefault(Function(x) x._NumLanc = NumLanc)

            If PExtraAutorizacao IsNot Nothing AndAlso PExtraAutorizacao._NumeroAutorizacao <> 0 Then
                TipoDocumentoPreFacturaOrigemAnulacao = "GP" & PExtraAutorizacao._NumeroAutorizacao
                If PExtraAutorizacao._DataAutorizacao <> "" Then
                    NumDocumentoPreFacturaOrigemAnulacao = PExtraAutorizacao._DataAutorizacao
                End If
            End If

            Dim IDNumComprovativoAnulacao As String = ""
            Dim NumDocumentoOriginalAnulacao As String = ""
            Dim DataOperacaoOriginalAnulacao As String = ""
            ' Same annulment rule as the other builders: an unresolved annulled document stops the
            ' export for this guide.
            If FKAnulacao <> 0 Then
                IDNumComprovativoAnulacao = GetDadosAnulacao(LDTOAnulacoes, FKAnulacao, 0).Item1
                If IDNumComprovativoAnulacao = "" Then
                    Return Nothing
                End If
            Else

                Dim T As Tuple(Of String, String) = GetDadosAnulacao(LDTOAnulacoesFuturas, 0, LMov(0)._PKLancamentoConta)
                NumDocumentoOriginalAnulacao = T.Item1
                DataOperacaoOriginalAnulacao = T.Item2

            End If

            IDTipoComprovativo = "D"
            LinhaOriginal = 9
            ClassificadorEconomicoSubTipoItem = "105"
            ClassificadorEconomicoFuncao = "14"
            Dim LVerbas As New List(Of EXP_POCE.PVrb)

            ' TipoComprovativoOrigemAnulacao stays empty. TipoItem, GrupoItem, Familia and
            ' NumeroLinha are passed without a value.
            LVerbas.Add(Get_PVRB(LMov, NumLanc, LinhaOriginal, NumLanc, ClassificadorEconomicoSubTipoItem, ClassificadorEconomicoFuncao, DataOperacao, TotalDeducoes, "", "", "", "", "", 0, TipoItem, "", GrupoItem, Familia, "", TipoDocumentoPreFacturaOrigemAnulacao, NumDocumentoPreFacturaOrigemAnulacao, "", "", "", "", "", 0, "", "", "", "", "", 0, NumeroLinha, "", DataPreFacturaOrigemAnulacao, TipoComprovativoOrigemAnulacao, If(FKAnulacao <> 0, "A", ""), NumDocumentoOriginalAnulacao, DataOperacaoOriginalAnulacao, IDNumComprovativoAnulacao, "", ""))

            'Cria
            Return New EXP_POCE.PExp(AnoLetivo, Ano, IDNumDoc, DataOperacao, IDTipoComprovativo, LVerbas)

        End Function
        ''' <summary>
        ''' Builds the payment record of personnel guides tied to a cofre sheet. Annulment is
        ''' resolved first, so an unresolvable annulment returns Nothing before the sheet is loaded.
        ''' The value is the rounded debit total of LMov. The sheet's document number and date come
        ''' from the stored sheet or, failing that, from the list of deleted sheets.
        ''' </summary>
        Private Function Get_PExp_GuiasPessoal_Pag(Ano As Integer, AnoLetivo As String, NumLanc As Integer, LMov As List(Of DTOLancamentoContaPOC), FKFolhaCofre As Integer, CodigoPOC As String, DataPOC As DateTime, FKAnulacao As Integer, LDTOAnulacoes As List(Of DTOLancamentoContaPOC), LDTOAnulacoesFuturas As List(Of DTOLancamentoContaPOC), LDTOFolhaCofreApag As List(Of DTOFolhaCofreApagada)) As PExp

            Dim cse As New ContasService

            Dim IDNumDoc As String
            Dim IDTipoComprovativo As String = ""
            Dim LinhaOriginal? As Integer
            Dim ClassificadorEconomicoSubTipoItem As String = ""
            Dim ClassificadorEconomicoFuncao As String = ""
            Dim TipoItem? As Integer
            Dim GrupoItem? As Integer
            Dim Familia? As Integer
            Dim ValorLinha As Double
            Dim DataOperacao As String
            Dim CodigoIntegracaoOrcamento As String = ""
            Dim Designacao As String = ""
            Dim NumCompromisso As String = ""
            Dim NumeroLinha? As Integer

            Dim IDAnulacao As String = ""
            Dim NumDocumentoOriginalAnulacao As String = ""
            Dim DataOperacaoOriginalAnulacao As String = ""
            If FKAnulacao <> 0 Then
                IDAnulacao = GetDadosAnulacao(LDTOAnulacoes, FKAnulacao, 0).Item1
                If IDAnulacao = "" Then
                    Return Nothing
                End If
            Else
                Dim T As Tuple(Of String, String) = GetDadosAnulacao(LDTOAnulacoesFuturas, 0, LMov(0)._PKLancamentoConta)
                NumDocumentoOriginalAnulacao = T.Item1
                DataOperacaoOriginalAnulacao = T.Item2
            End If

            Dim oLMov As DTOLancamentoContaPOC = LMov(0)
            ' The ID is keyed by the cofre sheet, not by a guide, so all guides paid through one
            ' sheet share the same document ID.
            IDNumDoc = "FC_GP_" & FKFolhaCofre
            DataOperacao = ToDDMMYYYY_ComTracos(DataPOC)
            ' Rounded to two decimals; for example, debits of 100.123 and 50.456 give 150.58.
            ValorLinha = Math.Round(LMov.Sum(Function(x) x._ValorDebito), 2)

            Dim TotalDeducoes As Double = 0
            Dim DataPreFacturaOrigemAnulacao As String = ""
            Dim NumDocumentoPreFacturaOrigemAnulacao As String = ""

            ' When the loaded sheet is not new, its own number and date are used. Otherwise the
            ' deleted-sheet list is searched, and if the key is absent there too, both fields stay
            ' empty.
            Dim obFolhaCofre As New M_FolhaCofre(FKFolhaCofre)
            If Not obFolhaCofre.IsNew Then
                NumDocumentoPreFacturaOrigemAnulacao = obFolhaCofre.NumeroDocumento
                DataPreFacturaOrigemAnulacao = ToDDMMYYYY_ComTracos(obFolhaCofre.Data)
            Else
                Dim AP As DTOFolhaCofreApagada = LDTOFolhaCofreApag.FirstOrDefault(Function(x) x._FKFolhaCofre = FKFolhaCofre)
                If AP IsNot Nothing Then
                    NumDocumentoPreFacturaOrigemAnulacao = AP._NumeroDocumento
                    DataPreFacturaOrigemAnulacao = ToDDMMYYYY_ComTracos(AP._DataFolhaCofre)
                End If
            End If

            IDTipoComprovativo = "D"
            LinhaOriginal = 13
            ClassificadorEconomicoSubTipoItem = "202"
            ClassificadorEconomicoFuncao = "31"
            Dim LVerbas As New List(Of EXP_POCE.PVrb)

            ' ValorLinha is passed in two positions: as the line value and again further along the
            ' list. The sheet number and date occupy slots that the authorisation builder leaves
            ' empty.
            LVerbas.Add(Get_PVRB(LMov, NumLanc, LinhaOriginal, NumLanc, ClassificadorEconomicoSubTipoItem, ClassificadorEconomicoFuncao, DataOperacao, ValorLinha, "", "", "", "", "", 0, TipoItem, "", GrupoItem, Familia, "", "", "", NumDocumentoPreFacturaOrigemAnulacao, "", DataPreFacturaOrigemAnulacao, "", "", ValorLinha, "", "", "", "", "", 0, NumeroLinha, "", "", "", If(FKAnulacao <> 0, "A", ""), NumDocumentoOriginalAnulacao, DataOperacaoOriginalAnulacao, IDAnulacao, "", ""))

            'Cria
            Return New EXP_POCE.PExp(AnoLetivo, Ano, IDNumDoc, DataOperacao, IDTipoComprovativo, LVerbas)

        End Function
        Private Function Get_PExp_ORCREC(Ano As Integer, AnoLetivo As String, NumLanc As Integer, LMov As List(Of DTOLancamentoContaPOC), FKOrcamentoReceitaValor As Integer, TipoMovimento As String, CodigoPOC As String, DataPOC As DateTime, FKAnulacao As Integer, LDTOAnulacoes As List(Of DTOLancamentoContaPOC), LDTOAnulacoesFuturas As List(Of DTOLancamentoContaPOC)) As PExp

            Dim cse As New ContasService

            Dim IDNumDoc As String = ""
            Dim IDTipoComprovativo As String = ""
            Dim LinhaOriginal? As Integer
            Dim ClassificadorEconomicoSubTipoItem As String = ""
            Dim ClassificadorEconomicoFuncao As String = ""
            Dim TipoItem? As Integer
            Dim GrupoItem? As Integer
            Dim Familia? As Integer
            Dim CodigoIntegracaoOrcamento As String = ""
            Dim Designacao As String = ""
            Dim ValorLinha As Double
            Dim NumeroLinha? As Integer
            Dim DataOperacao As String = ToDDMMYYYY_ComTracos(DataPOC)

            'Select By Tipo de Movimento   == Orcamento Inicial      Alteração Orçamental
            '101	OR	        1   OR-Receita Orçamento Inicial
            '102	MOR	        2   MOR- Modificações Orçamentais de Receita

            IDNumDoc = "OR_" & FKOrcamentoReceitaValor
            Dim IDAnulacao As String = ""
            Dim NumDocumentoOriginalAnulacao As String = ""
            Dim DataOperacaoOriginalAnulacao As String = ""

            Select Case TipoMovimento
                Case OrigemLancamento.ORCRECINIC.NomeReduzido
                    IDTipoComprovativo = "OR"
                    LinhaOriginal = 1
                    ClassificadorEconomicoSubTipoItem = "101"
                    ClassificadorEconomicoFuncao = "1"
                Case OrigemLancamento.ORCRECREF.NomeReduzido
                    IDTipoComprovativo = "MOR"
                    LinhaOriginal = 2
                    ClassificadorEconomicoSubTipoItem = "102"
                    ClassificadorEconomicoFuncao = "3"
                Case OrigemLancamento.ORCRECANUL.NomeReduzido
                    IDTipoComprovativo = "MOR"
                    LinhaOriginal = 2
                    ClassificadorEconomicoSubTipoItem = "102"
                    ClassificadorEconomicoFuncao = "2"
                Case OrigemLancamento.ORCRECCRED.NomeReduzido
                    IDTipoComprovativo = "MOR"
                    LinhaOriginal = 2
                    ClassificadorEconomicoSubTipoItem = "102"
                    ClassificadorEconomicoFuncao = "4"
            End Select

            ' Only rows whose credit equals their debit count. For example, rows (debit 500,
            ' credit 500) and (debit 200, credit 0) give 500, rounded to two decimals.
            ValorLinha = Math.Round(LMov.Where(Function(x) x._ValorCredito = x._ValorDebito).Sum(Function(x) x._ValorDebito), 2)

            ' Checked after the value is computed, but an unresolved annulled document still
            ' discards the whole record.
            If FKAnulacao <> 0 Then
                IDAnulacao = GetDadosAnulacao(LDTOAnulacoes, FKAnulacao, 0).Item1
                If IDAnulacao = "" Then
                    Return Nothing
                End If
            Else
                ' Ordinary entries take the original document number and date from the future
                ' annulments matching the first movement's key.
                Dim T As Tuple(Of String, String) = GetDadosAnulacao(LDTOAnulacoesFuturas, 0, LMov(0)._PKLancamentoConta)
                NumDocumentoOriginalAnulacao = T.Item1
                DataOperacaoOriginalAnulacao = T.Item2
            End If

            Dim LVerbas As New List(Of EXP_POCE.PVrb)
            ' Every field beyond the coding, value and annulment data is passed empty, zero or
            ' without a value.
            LVerbas.Add(Get_PVRB(LMov, NumLanc, LinhaOriginal, NumLanc, ClassificadorEconomicoSubTipoItem, ClassificadorEconomicoFuncao, DataOperacao, ValorLinha, "", "", "", "", "", 0, TipoItem, "", GrupoItem, Familia, "", "", "", "", "", "", "", "", 0, "", "", "", "", "", 0, NumeroLinha, "", "", "", If(FKAnulacao <> 0, "A", ""), NumDocumentoOriginalAnulacao, DataOperacaoOriginalAnulacao, IDAnulacao, "", ""))

            'Cria
            Return New EXP_POCE.PExp(AnoLetivo, Ano, IDNumDoc, DataOperacao, IDTipoComprovativo, LVerbas)

        End Function
        ''' <summary>
        ''' Builds the record of an expense budget entry, mirroring the revenue builder with
        ''' "OD"/"MOD". It adds two origins, ORCDESPDOTCAT and ORCDESPDOTDESCAT. These use function
        ''' "3" and "2", like ORCDESPREF and ORCDESPANUL, but compute their value differently.
        ''' </summary>
        Private Function Get_PExp_ORCDESP(Ano As Integer, AnoLetivo As String, NumLanc As Integer, LMov As List(Of DTOLancamentoContaPOC), FKOrcamentoDespesaValor As Integer, TipoMovimento As String, CodigoPOC As String, DataPOC As DateTime, FKAnulacao As Integer, LDTOAnulacoes As List(Of DTOLancamentoContaPOC), LDTOAnulacoesFuturas As List(Of DTOLancamentoContaPOC)) As PExp

            Dim cse As New ContasService

            Dim IDNumDoc As String = ""
            Dim IDTipoComprovativo As String = ""
            Dim LinhaOriginal? As Integer
            Dim ClassificadorEconomicoSubTipoItem As String = ""
            Dim ClassificadorEconomicoFuncao As String = ""
            Dim TipoItem? As Integer
            Dim GrupoItem? As Integer
            Dim Familia? As Integer
            Dim CodigoIntegracaoOrcamento As String = ""
            Dim Designacao As String = ""
            Dim ValorLinha As Double
            Dim NumeroLinha? As Integer
            Dim DataOperacao As String = ToDDMMYYYY_ComTracos(DataPOC)

            'Select By Tipo de Movimento   == Orcamento Inicial      Alteração Orçamental
            '101	OD	        1   OD-Despesa Orçamento Inicial
            '102	MOD	        2   MOD- Modificações Orçamentais de Despesa

            IDNumDoc = "OD_" & FKOrcamentoDespesaValor
            Dim IDAnulacao As String = ""
            Dim NumDocumentoOriginalAnulacao As String = ""
            Dim DataOperacaoOriginalAnulacao As String = ""

            Select Case TipoMovimento
                Case OrigemLancamento.ORCDESPINIC.NomeReduzido
                    IDTipoComprovativo = "OD"
                    LinhaOriginal = 1
                    ClassificadorEconomicoSubTipoItem = "101"
                    ClassificadorEconomicoFuncao = "1"
                Case OrigemLancamento.ORCDESPREF.NomeReduzido
                    IDTipoComprovativo = "MOD"
                    LinhaOriginal = 2
                    ClassificadorEconomicoSubTipoItem = "102"
                    ClassificadorEconomicoFuncao = "3"
                Case OrigemLancamento.ORCDESPANUL.NomeReduzido
                    IDTipoComprovativo = "MOD"
                    LinhaOriginal = 2
                    ClassificadorEconomicoSubTipoItem = "102"
                    ClassificadorEconomicoFuncao = "2"
                Case OrigemLancamento.ORCDESPCRED.NomeReduzido
                    IDTipoComprovativo = "MOD"
                    LinhaOriginal = 2
                    ClassificadorEconomicoSubTipoItem = "102"
                    ClassificadorEconomicoFuncao = "4"
                ' These two origins share the "MOD" coding with the modification cases, so only
                ' the value rule below tells them apart in the export.
                Case OrigemLancamento.ORCDESPDOTCAT.NomeReduzido
                    IDTipoComprovativo = "MOD"
                    LinhaOriginal = 2
                    ClassificadorEconomicoSubTipoItem = "102"
                    ClassificadorEconomicoFuncao = "3"
                Case OrigemLancamento.ORCDESPDOTDESCAT.NomeReduzido
                    IDTipoComprovativo = "MOD"
                    LinhaOriginal = 2
                    ClassificadorEconomicoSubTipoItem = "102"
                    ClassificadorEconomicoFuncao = "2"
            End Select

            ' For these two origins every debit counts. Rows (500, 500) and (200, 0) give 700
            ' here, instead of the 500 obtained from the balanced rows alone.
            If {OrigemLancamento.ORCDESPDOTCAT.NomeReduzido, OrigemLancamento.ORCDESPDOTDESCAT.NomeReduzido}.Contains(TipoMovimento) Then
                ValorLinha = Math.Round(LMov.Sum(Function(x) x._ValorDebito), 2)
            Else
                ValorLinha = Math.Round(LMov.Where(Function(x) x._ValorCredito = x._ValorDebito).Sum(Function(x) x._ValorDebito), 2)
            End If


            ' Same annulment rule as the other builders, applied after the value is computed.
            If FKAnulacao <> 0 Then
                IDAnulacao = GetDadosAnulacao(LDTOAnulacoes, FKAnulacao, 0).Item1
                If IDAnulacao = "" Then
                    Return Nothing
                End If
            Else
                Dim T As Tuple(Of String, String) = GetDadosAnulacao(LDTOAnulacoesFuturas, 0, LMov(0)._PKLancamentoConta)
                NumDocumentoOriginalAnulacao = T.Item1
                DataOperacaoOriginalAnulacao = T.Item2
            End If

            Dim LVerbas As New List(Of EXP_POCE.PVrb)
            ' The annulment flag follows FKAnulacao, and all non-budget fields are passed empty.
            LVerbas.Add(Get_PVRB(LMov, NumLanc, LinhaOriginal, NumLanc, ClassificadorEconomicoSubTipoItem, ClassificadorEconomicoFuncao, DataOperacao, ValorLinha, "", "", "", "", "", 0, TipoItem, "", GrupoItem, Familia, "", "", "", "", "", "", "", "", 0, "", "", "", "", "", 0, NumeroLinha, "", "", "", If(FKAnulacao <> 0, "A", ""), NumDocumentoOriginalAnulacao, DataOperacaoOriginalAnulacao, IDAnulacao, "", ""))

            'Cria
            Return New EXP_POCE.PExp(AnoLetivo, Ano, IDNumDoc, DataOperacao, IDTipoComprovativo, LVerbas)

        End Function
#End Region

    End Class
End Namespace
