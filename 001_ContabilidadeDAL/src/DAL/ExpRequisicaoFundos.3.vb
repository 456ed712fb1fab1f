' Builds the personnel detail for fund requisition export for one school, economic year and month,
' giving one DReqPReq for each requisition that has rubrics and personnel rows. It first fixes the
' list of FF codes for the year and loads the ADSE, CGA and SS file values for the month. For
' each, it uses the stored file when one exists and calculated values otherwise. It then walks
' every FF code and month prefix, fetches the matching requisition and its personnel rows, and
' groups those rows by PKVencimento into one DReqFunc each. Each worker's lines come from its own
' rubric values, the salary and other pension data, and FillLinhasRubricasEntidade, with discount
' lines added only from 2023.
Imports ContabilidadeDAL.EXP_POCE
Imports InovarDal.DALPESSOAL
Imports InovarServices.DALDTOs
Imports InovarServices.Pessoal

Namespace DAL
    Partial Public Class ExpRequisicaoFundos

#Region "Requisição De Pessoal"

        ''' <summary>
        ''' Returns an empty list when no FF code and month prefix pair has a requisition with
        ''' rubrics and personnel rows. LdtoVencExpReqFPessoal is read only from 2023, and only its
        ''' _Funcionarios list is used.
        ''' </summary>
        Private Function ExReqFundosPessoalDetalhes(IdEscola As Integer, AnoEconomico As Integer, Mes As Integer, CnnPessoal As String, LdtoVencExpReqFPessoal As dtoVencExpReqFundosPessoal) As List(Of JS_DetalheReqFundosPessoal.DReqPReq)
            Dim requisicaoFundosService = New InovarServices.Pessoal.RequisicaoFundosService

            Dim ADSESvc = New ADSEService
            Dim UtilVencCgaSvc = New UtilVencimentosCGAService
            Dim SSSvc = New SegurancaSocialService

            Dim serviceNew = New RequisicaoFundosService
            Dim ldto = New List(Of JS_DetalheReqFundosPessoal.DReqPReq)
            Dim Cabs As List(Of DadosExpPessoal)

            ' The FF codes are adjusted by year. Codes added later are checked with Contains
            ' first, so a code is never queried twice for the same month.
            Dim LPorFF As New List(Of String) From {FFService.GetFF_111(AnoEconomico), FFService.GetFF_123(AnoEconomico), "242", FFService.GetFF_243(AnoEconomico)}
            If AnoEconomico >= 2021 Then
                Dim FF123Extra = FFService.GetFF_123_ExtraPessoal(AnoEconomico, Mes)
                If Not LPorFF.Contains(FF123Extra) Then
                    LPorFF.Add(FF123Extra)
                End If
                If AnoEconomico >= 2022 Then
                    If Not LPorFF.Contains("486096") Then
                        LPorFF.Add("486096")
                    End If
                End If
            End If
            If AnoEconomico >= 2021 AndAlso AnoEconomico <= 2022 Then
                'FF bolsas foi removida em 2021 e reposta em 2023
                LPorFF.RemoveAll(Function(x) x = "541017")
            End If

            ' Each prefix is joined in front of Mes to build PKMes, so one call covers the normal
            ' month and its related period codes. The same prefixes are passed to
            ' GetDadosFolhasVencOutrasPensoes so that its rows can be matched on PKMes later.
            Dim LMesesIndAdicionais As New List(Of Integer) From {0, 2, 3, 4}

            'Ficheiros ADSE, CGA e SS
            Dim LFichADSEValores As New List(Of DTOLinhaFicheiroADSE)
            ' An ID of 0 means no stored ADSE file exists, so the values are calculated. If a
            ' stored file exists but DaFicheiroADSE returns Nothing, the list stays empty rather
            ' than falling back to calculation.
            Dim IdFichADSE = ADSESvc.DaIDFicheiroADSE(IdEscola, AnoEconomico, Mes)
            If IdFichADSE = 0 Then
                LFichADSEValores = ADSESvc.CalculaValoresFicheiroADSE(IdEscola, AnoEconomico, Mes)
            Else
                Dim _DtoAFich = ADSESvc.DaFicheiroADSE(IdEscola, AnoEconomico, Mes, True)
                If _DtoAFich IsNot Nothing Then
                    LFichADSEValores = _DtoAFich.FicheiroADSE_Valores
                End If
            End If

            Dim LFichCGAValores As New List(Of DTOLinhaFicheiroCGA)
            ' The same stored-or-calculated rule is applied for the CGA values.
            Dim IdFichCGA = UtilVencCgaSvc.DaIDFicheiroCGA(IdEscola, AnoEconomico, Mes)
            If IdFichCGA = 0 Then
                LFichCGAValores = UtilVencCgaSvc.CalculaValoresFicheiroCGA(IdEscola, AnoEconomico, Mes)
            Else
                Dim _DtoCGAFich = UtilVencCgaSvc.DaFicheiroCGA(IdEscola, AnoEconomico, Mes, True)
                If _DtoCGAFich IsNot Nothing Then
                    LFichCGAValores = _DtoCGAFich.FicheiroCGA_Valores
                End If
            End If

            Dim LFichSSValores As New List(Of DTOLinhaFicheiroSS)
            ' The same stored-or-calculated rule is applied for the SS values.
            Dim IdFichSS = SSSvc.DaIDFicheiroSS(IdEscola, AnoEconomico, Mes)
            If IdFichSS = 0 Then
                LFichSSValores = SSSvc.CalculaValoresFicheiroSS(IdEscola, AnoEconomico, Mes)
            Else
                Dim _DtoSSFich = SSSvc.DaFicheiroSS(IdEscola, AnoEconomico, Mes, True)
                If _DtoSSFich IsNot Nothing Then
                    LFichSSValores = _DtoSSFich.FicheiroSS_Valores
                End If
            End If

            'Obter valores Vencimento e Outras Pensões (fez-se função à parte devido a poder ser apenas para Remuneração Final)
            Dim LRemEOutrasPens = GetDadosFolhasVencOutrasPensoes(AnoEconomico, Mes, LMesesIndAdicionais, CnnPessoal)

            ' FF is the outer loop and the month prefix the inner one, so the result is ordered by
            ' FF code first and then by prefix.
            For indPorFF = 0 To LPorFF.Count - 1
                Dim FF As String = LPorFF(indPorFF)

                For Each Me3 In LMesesIndAdicionais 'Meses

                    ' PKMes is built by concatenating digits, not by arithmetic. For example, Me3
                    ' = 0 and Mes = 5 gives "05", which is 5. Me3 = 2 and Mes = 5 gives 25. Me3 =
                    ' 3 and Mes = 11 gives 311.
                    Dim PKMes As Integer = CInt(Me3 & Mes)

                    'Requisição de meses agrupados (MR)
                    Dim _DtoReq = requisicaoFundosService.DaDadosRequisicaoFundos(IdEscola, AnoEconomico, PKMes, CInt(FF), True)
                    ' A primary key of 0 means no requisition exists for this FF code and PKMes,
                    ' so nothing is exported for it.
                    If _DtoReq.PK_RequisicaoFundos = 0 Then

                    ElseIf _DtoReq.ReqFundos_Rubricas Is Nothing OrElse _DtoReq.ReqFundos_Rubricas.Count = 0 Then
                        'Nada à exportar
                    Else
                        Dim _DbReq = New RequisicaoFundo(_DtoReq.PK_RequisicaoFundos)

                        ' The personnel rows are fetched with the same PKMes and FF code as the
                        ' requisition, so each requisition only reports its own workers.
                        Dim LDtoResumoEnt As List(Of DadosExpPessoal) = GetDadosPessoal(AnoEconomico, PKMes, FF, CnnPessoal)
                        If LDtoResumoEnt.Count = 0 Then
                            'Nada à exportar
                        Else
                            Dim ldto_fecho As New JS_DetalheReqFundosPessoal.DReqPReq
                            With ldto_fecho
                                .n_req = _DtoReq.Numero_Requisicao.ToString
                                .tp_req = "P"

                                ' Both fields are taken from the FF string. For example, "486096"
                                ' gives fofi "486" and med "096". Any code not ending in "096"
                                ' gets med "017".
                                .fofi = Microsoft.VisualBasic.Left(FF, 3)
                                If FF.EndsWith("096") Then
                                    .med = "096"
                                Else
                                    .med = "017"
                                End If
                                .func = New List(Of JS_DetalheReqFundosPessoal.DReqFunc)


                                Dim LFichADSEValoresTemp As New List(Of DTOLinhaFicheiroADSE)
                                Dim LFichCGAValoresTemp As New List(Of DTOLinhaFicheiroCGA)
                                Dim LFichSSValoresTemp As New List(Of DTOLinhaFicheiroSS)
                                ' For PKMes values above 12, the ADSE, CGA and SS values are read
                                ' from the stored files for that exact period code. There is no
                                ' calculation fallback here, so a missing file leaves the matching
                                ' list empty.
                                If _DtoReq.Mes_Requisicao > 12 Then
                                    'Compl. Férias/Natal

                                    'Mapas de SS/ADSE/CGA
                                    Dim _DtoAFich = ADSESvc.DaFicheiroADSE(IdEscola, AnoEconomico, _DtoReq.Mes_Requisicao, True)
                                    If _DtoAFich IsNot Nothing Then
                                        LFichADSEValoresTemp = _DtoAFich.FicheiroADSE_Valores
                                    End If
                                    Dim _DtoCgaFich = UtilVencCgaSvc.DaFicheiroCGA(IdEscola, AnoEconomico, _DtoReq.Mes_Requisicao, True)
                                    If _DtoCgaFich IsNot Nothing Then
                                        LFichCGAValoresTemp = _DtoCgaFich.FicheiroCGA_Valores
                                    End If
                                    Dim _DtoSSFich = SSSvc.DaFicheiroSS(IdEscola, AnoEconomico, _DtoReq.Mes_Requisicao, True)
                                    If _DtoSSFich IsNot Nothing Then
                                        LFichSSValoresTemp = _DtoSSFich.FicheiroSS_Valores
                                    End If
                                End If


                                ' This dictionary is used only as a set of PKVencimento keys
                                ' already handled. Because several rows share one PKVencimento, it
                                ' ensures each one produces a single DReqFunc.
                                Dim IdsVencimentosLigados = New Dictionary(Of String, String)

                                For Each item1 In LDtoResumoEnt
                                    Dim Cod1 As String = CStr(item1.PKVencimento)

                                    If Not IdsVencimentosLigados.ContainsKey(Cod1) Then
                                        Dim _TipoVinculo = item1.Tipo
                                        Dim _Vinculo = item1.CodVinculo_V2
                                        Dim _IndiceOrigem = item1.Indice

                                        Dim _HorarioSemanalVencimento = item1.HorarioSemanal
                                        Dim CodVencimento = item1.PKVencimento

                                        'Obtem dados do Pessoal (apenas os necessários)
                                        Cabs = LDtoResumoEnt.FindAll(Function(f) f.PKVencimento = CodVencimento)
                                        ' Cabs always contains item1, so First cannot fail. The
                                        ' header fields of the worker are taken from its first row
                                        ' only.
                                        Dim _DadosCabs = Cabs.First
                                        Dim CodPessoal = _DadosCabs.PKPessoal
                                        Dim ldto_func As New JS_DetalheReqFundosPessoal.DReqFunc
                                        With ldto_func
                                            ' A NIF or Indice that is not numeric is sent as 0.
                                            ' Regime is "1" only for Tipo "PD" and "2" for every
                                            ' other type.
                                            .nif_func = If(IsNumeric(_DadosCabs.NIF), CInt(_DadosCabs.NIF), 0)
                                            .regime = If(_DadosCabs.Tipo = "PD", "1", "2")
                                            .ind_nivel = If(IsNumeric(_DadosCabs.Indice), CInt(_DadosCabs.Indice), 0)
                                            .venc_base = _DadosCabs.VencimentoBase

                                            .vinculo = _Vinculo
                                            .categoria = _DadosCabs.CategoriaProfissional
                                            .ativ_func = _DadosCabs.Atividade

                                            .hor_ciclo = _DadosCabs.HorarioCompleto
                                            .hor_sem_fofi = _DadosCabs.HorarioSemanal

                                            .dt_con_inicio = _DadosCabs.InicioContrato
                                            .dt_con_fim = _DadosCabs.FimContrato

                                            Dim LinhasLocais As New List(Of JS_DetalheReqFundosPessoal.DReqLinha)

                                            For Each item In Cabs
                                                ' Rubric rows with a zero value are left out, so the
                                                ' export only carries amounts that were actually
                                                ' paid.
                                                If item.ValorRubrica = 0 Then
                                                Else
                                                    LinhasLocais.Add(New JS_DetalheReqFundosPessoal.DReqLinha(item.ClassifEconomica, item.Atividade, item.ValorRubrica))
                                                End If
                                            Next

                                            Dim nImpostoCGA As Double = 0

                                            'SS/CGA/ADSE
                                            For Each iitem In LRemEOutrasPens.Where(Function(w) w.Item1 = CodPessoal AndAlso w.Item2 = PKMes AndAlso w.Item5 = FF)
                                                nImpostoCGA = nImpostoCGA + iitem.Item4
                                                Dim RubricaTratada As String = Replace(iitem.Item3, " ", "")
                                                Dim Ativ = _DadosCabs.Atividade
                                                ' A line is added only if its amount is non-zero and
                                                ' no line with the same rubric code and activity
                                                ' already exists. This keeps the rubric rows above
                                                ' from being duplicated.
                                                If iitem.Item4 = 0 OrElse LinhasLocais.Exists(Function(fx) fx.ce = RubricaTratada AndAlso fx.ativ = Ativ) Then
                                                Else
                                                    LinhasLocais.Add(New JS_DetalheReqFundosPessoal.DReqLinha(RubricaTratada, Ativ, iitem.Item4))
                                                End If
                                            Next

                                            ' The file lists are chosen by period. Codes above 12
                                            ' use the lists loaded for that exact period, and all
                                            ' other codes use the month-level lists. In both cases
                                            ' the same LinhasLocais list is passed before it is
                                            ' assigned to .linhas.
                                            If _DtoReq.Mes_Requisicao > 12 Then
                                                'Compl. Férias/Natal
                                                FillLinhasRubricasEntidade(AnoEconomico, Mes, _DadosCabs.Atividade, _DadosCabs.Tipo = "PD", CodPessoal, LFichADSEValoresTemp, LFichCGAValoresTemp, LFichSSValoresTemp, LinhasLocais, FF)
                                            Else
                                                'Normal
                                                FillLinhasRubricasEntidade(AnoEconomico, Mes, _DadosCabs.Atividade, _DadosCabs.Tipo = "PD", CodPessoal, LFichADSEValores, LFichCGAValores, LFichSSValores, LinhasLocais, FF)
                                            End If

                                            .linhas = LinhasLocais
                                            Dim csvs As New List(Of JS_DetalheReqFundosPessoal.LinAboDesc)
                                            ' Discount lines are built only from 2023 and only
                                            ' when there are workers to match. Otherwise
                                            ' lin_abo_desc is an empty list, never Nothing. The
                                            ' nImpostoCGA total is passed along with the worker
                                            ' and FF code.
                                            If AnoEconomico >= 2023 AndAlso LdtoVencExpReqFPessoal._Funcionarios.Count > 0 Then
                                                csvs = GetP_Tot_Abo_Desc_Func(CodPessoal, PKMes, CInt(FF), LdtoVencExpReqFPessoal._Funcionarios, True, nImpostoCGA)
                                            End If
                                            .lin_abo_desc = csvs
                                        End With
                                        ldto_fecho.func.Add(ldto_func)
                                        ' The key is registered only after the worker is added, so
                                        ' later rows with the same PKVencimento are skipped.
                                        IdsVencimentosLigados.Add(Cod1, Cod1)
                                    End If
                                Next


                            End With
                            ' LDtoResumoEnt had at least one row here, so each DReqPReq added
                            ' holds at least one DReqFunc.
                            ldto.Add(ldto_fecho)

                        End If
                    End If
                Next
            Next

            Return ldto
        End Function

#End Region

    End Class
End Namespace
