' Runs year-dependent consistency checks on a school's accounting postings. It compares
' uncollected-revenue amounts with their POC postings, flags entry numbers that carry more than
' one date, and flags commitments whose postings lack expected account groups. Each database check
' queries the per-year posting table returned by UtilsSNCService.GetTableNameLancamentosPOC and
' removes annulment rows through UtilsSNCService. It then aggregates in memory and returns
' DTOValidadorDadosGerais items, or plain strings for the list-based commitment check. Years from
' 2018 on go to SNCValidacoesService or to the _2018 variant, which uses four-character account
' prefixes.
Imports ContabilidadeDAL.Db
Imports ContabilidadeDAL.DTOValidacao
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports Contab = ContabilidadeDAL.DALContab
Imports Inovar.Models
Imports InovarDal
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports System.Data
Imports System.Data.SqlClient

Namespace DAL

    Partial Public Class ValidacaoServiceNew

#Region "Validações Mapas POC"

#Region "Receitas Não Cobradas"

        ''' <summary>
        ''' Compares each non-reversed uncollected revenue's MontanteCobrado with the sum of debit
        ''' values posted against it under type RECEITANAOCOBRADA. It returns one DTO per
        ''' mismatching revenue, keyed by the revenue PK, with both values in the message.
        ''' </summary>
        Public Function Check_ReceitasNC_ValorDiferente(IDEscola As Integer, Ano As Integer) As List(Of DTOValidadorDadosGerais)
            ' From 2018 on, the whole result comes from SNCValidacoesService and nothing below
            ' runs.
            If Ano >= 2018 Then
                Return New SNCValidacoesService().Check_ReceitasNC_ValorDiferente(IDEscola, Ano)
            End If

            Dim L As New List(Of DTOValidadorDadosGerais)

            ' The posting table depends on the year; _NomeTabelaPCampos is the prefix used to
            ' qualify that table's column names in the SQL text.
            Dim TabPOC = UtilsSNCService.GetTableNameLancamentosPOC(Ano)

            Dim StrQ = "SELECT " & TabPOC._NomeTabelaPCampos & "NumeroLancamento, " & Contab.M_ReceitasNaoCobradas.PK_ReceitaNaoCobradaColumn.QualifiedName & ", " &
                        Contab.M_ReceitasNaoCobradas.NumeroRecebimentoColumn.QualifiedName & ", " & Contab.M_ReceitasNaoCobradas.MontanteCobradoColumn.QualifiedName & ", "
            ' Adding 0.00000000001 before ROUND lifts a sum that sits a hair below a half cent,
            ' such as 10.1249999999, over the boundary so it rounds to 10.13.
            StrQ += "ROUND(SUM(" & TabPOC._NomeTabelaPCampos & "ValorDebito) + 0.00000000001, 2) AS TotalPOC "
            StrQ += "FROM " & TabPOC._NomeTabela & " INNER JOIN "
            StrQ += Contab.Tables.M_ReceitasNaoCobradas & " ON " & TabPOC._NomeTabelaPCampos & "FK_ReceitaNaoCobrada = " & Contab.M_ReceitasNaoCobradas.PK_ReceitaNaoCobradaColumn.QualifiedName & "  "
            ' ReceitaEstornada = 0 keeps only revenues that were not reversed, and the
            ' AnulacaoDePK_LancamentoPOC IS NULL filter below drops postings that are themselves
            ' annulments.
            StrQ += "WHERE (" & Contab.M_ReceitasNaoCobradas.AnoEconomicoColumn.QualifiedName & " = @Ano) AND (" & Contab.M_ReceitasNaoCobradas.FK_EscolaColumn.QualifiedName & " = " & IDEscola & ") AND (" & Contab.M_ReceitasNaoCobradas.ReceitaEstornadaColumn.QualifiedName & " = 0) AND "
            StrQ += "(" & TabPOC._NomeTabelaPCampos & "CodigoTipoLancamento = 'RECEITANAOCOBRADA') "
            StrQ += "AND (" & TabPOC._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL)  "
            ' NumeroLancamento is part of the grouping, so a receipt posted under several entry
            ' numbers gives one row per entry. The rows are added up per receipt below before the
            ' total is compared with the full MontanteCobrado.
            StrQ += "GROUP BY " & Contab.M_ReceitasNaoCobradas.PK_ReceitaNaoCobradaColumn.QualifiedName & ", " & Contab.M_ReceitasNaoCobradas.NumeroRecebimentoColumn.QualifiedName & ", " & Contab.M_ReceitasNaoCobradas.MontanteCobradoColumn.QualifiedName & ", " & TabPOC._NomeTabelaPCampos & "NumeroLancamento "


            ' Only the year goes in as a parameter; the school id is already part of the SQL text.
            Dim DtLiq = SQL.Q(SubsonicProviderHelpers.Contabilidade, StrQ, SQL.Parameter(Of Integer)("Ano", Ano))


            'Aqui remover as linhas que correspondam a lançamentos de Anulação da POC.
            UtilsSNCService.RemoveNumeroLancAnulacoesFromDataTable(DtLiq, Ano, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CodigoLancamento, "RECEITANAOCOBRADA")

            ' Sums the per-entry rows into one total per revenue PK. Example: PK 7 with rows of
            ' 60.00 and 40.00 totals 100.00, which matches a MontanteCobrado of 100.00, so no
            ' message is produced.
            Dim DcTotalPOC As New Dictionary(Of Integer, Double)
            For Each drTot As DataRow In DtLiq.Rows
                ' Missing values fall back to 0, so rows without a PK would be pooled under key 0.
                Dim PkTot As Integer = DataRows.Try(drTot, "PK_ReceitaNaoCobrada", 0)
                If Not DcTotalPOC.ContainsKey(PkTot) Then DcTotalPOC.Add(PkTot, 0.0R)
                DcTotalPOC(PkTot) += DataRows.Try(drTot, "TotalPOC", 0.0R)
            Next

            For Each drLiq As DataRow In DtLiq.Rows
                Dim PkReceitaNCobr As Integer = DataRows.Try(drLiq, "PK_ReceitaNaoCobrada", 0)
                Dim SomaPOC As Double
                ' After its first row, a revenue's key is removed, so its later rows fail
                ' TryGetValue and are skipped; each revenue is reported at most once.
                If Not DcTotalPOC.TryGetValue(PkReceitaNCobr, SomaPOC) Then Continue For
                DcTotalPOC.Remove(PkReceitaNCobr)
                ' Both sides are rounded to two decimals so that the exact equality test compares
                ' cents.
                Dim MontanteLiq As Double = UtilService.Arredonda(DataRows.Try(drLiq, "MontanteCobrado", 0.0R), 2)
                Dim TotalPOC As Double = UtilService.Arredonda(SomaPOC, 2)

                If MontanteLiq = TotalPOC Then Continue For
                Dim NumeroRec = DataRows.Try(drLiq, "NumeroRecebimento", 0)
                ' The message is labelled with the receipt number, while the DTO key is the
                ' revenue PK.
                L.Add(New DTOValidadorDadosGerais(PkReceitaNCobr, "Liquidação Nº " & NumeroRec & "", "Valor Liq:  " & MontanteLiq & " ; Valor POC: " & TotalPOC & ""))
            Next

            Return L
        End Function

#End Region

#Region "Lançamentos a Incluir"


        ''' <summary>
        ''' Maps each entry number to the distinct dates on which it was posted. Only entries linked
        ''' to a commitment (FK_Encargo or FK_EncargoSASE &gt; 0) are included, and annulment
        ''' postings are excluded. Check_Numlanc_DataInvalida reads this map.
        ''' </summary>
        Public Function GetDcNumlancListaDatas(IdEscola As Integer, AnoEconomico As Integer) As Dictionary(Of Integer, List(Of DateTime))

            Dim TabPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)


            ' DISTINCT over number and date means each list element is a different date, so a list
            ' longer than one means the entry has several dates.
            Dim StrQ As String = "SELECT DISTINCT " & TabPoc._NomeTabelaPCampos & "NumeroLancamento , " & TabPoc._NomeTabelaPCampos & "DataLancamento "

            StrQ += "FROM " & TabPoc._NomeTabela & " "
            StrQ += "WHERE " & TabPoc._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico "
            StrQ += "AND " & TabPoc._NomeTabelaPCampos & "FK_Escola =@IdEscola AND ((" & TabPoc._NomeTabelaPCampos & "FK_Encargo > 0) OR (" & TabPoc._NomeTabelaPCampos & "FK_EncargoSASE > 0)) "
            StrQ += "AND (" & TabPoc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL)  "
            ' Newest dates come first within each entry, so each list ends up in descending date
            ' order.
            StrQ += "ORDER BY " & TabPoc._NomeTabelaPCampos & "NumeroLancamento, " & TabPoc._NomeTabelaPCampos & "DataLancamento DESC"

            Dim Pa = SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico)
            Dim Pb = SQL.Parameter(Of Integer)("IdEscola", IdEscola)
            Dim Dt = SQL.Q(SubsonicProviderHelpers.Contabilidade, StrQ, Pa, {Pb})

            'Aqui remover as linhas que correspondam a lançamentos de Anulação da POC.
            UtilsSNCService.RemoveNumeroLancAnulacoesFromDataTable(Dt, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_EncargosSaseContab)


            Dim Dc As New Dictionary(Of Integer, List(Of Date))
            Dim L As New List(Of DTOValidadorDadosGerais)
            For Each dr As DataRow In Dt.Rows
                Dim NumLanc = DataRows.Try(dr, "NumeroLancamento", 0)
                ' A missing date falls back to the default Date and the row is skipped, so an
                ' entry whose dates are all missing gets no key at all.
                Dim DataLanc = DataRows.Try(dr, "DataLancamento", CDate(Nothing))
                If DataLanc = CDate(Nothing) Then Continue For
                If Not Dc.ContainsKey(NumLanc) Then Dc.Add(NumLanc, New List(Of Date))
                Dc(NumLanc).Add(DataLanc)
            Next

            Return Dc
        End Function

        ''' <summary>
        ''' Reports every entry number that appears with two or more distinct dates. Example: entry
        ''' 15 posted on two different days gives "Lanç Nº 15" with the message that it has more
        ''' than one date.
        ''' </summary>
        Public Function Check_Numlanc_DataInvalida(IdEscola As Integer, AnoEconomico As Integer) As List(Of DTOValidadorDadosGerais)
            Dim L As New List(Of DTOValidadorDadosGerais)

            Dim Dc As Dictionary(Of Integer, List(Of DateTime)) = GetDcNumlancListaDatas(IdEscola, AnoEconomico)

            For Each NumLanc As Integer In Dc.Keys
                Dim Ld = Dc(NumLanc)
                ' Entries with a single date are consistent and are passed over.
                If Ld.Count <= 1 Then Continue For
                L.Add(New DTOValidadorDadosGerais(NumLanc, "Lanç Nº " & NumLanc, "O lançamento tem mais que uma data"))
            Next


            Return L
        End Function

#End Region

#Region "Compromissos"

        ''' <summary>
        ''' Checks every commitment of the school and year that is not in the already-seen lists,
        ''' both main and, when UsaAse is set, SASE. Each one's non-9 postings are tested for a
        ''' fixed sequence of account groups, and the first missing group is reported.
        ''' </summary>
        Public Function Check_CompromissosComLancamentosPOCInvalidos_V2(IdEscola As Integer, AnoEconomico As Integer, UsaAse As Boolean, LPKSEncJaVistos As List(Of Integer), LPKSEncSaseJaVistos As List(Of Integer)) As List(Of DTOValidadorDadosGerais)

            Dim L As New List(Of DTOValidadorDadosGerais)

            ' The -1 keeps the NOT IN list from being empty. It is added to the caller's own
            ' lists, so the caller sees it afterwards.
            If LPKSEncJaVistos.Count = 0 Then LPKSEncJaVistos.Add(-1)
            If LPKSEncSaseJaVistos.Count = 0 Then LPKSEncSaseJaVistos.Add(-1)
            'Aqui trazemos os compromissos que têm POCs invalidos
            '***************************************************************************************************************
            Dim StrQ As String = "SELECT " & Contab.M_Encargo.PK_EncargoColumn.QualifiedName & ", " & Contab.M_Encargo.NumeroRDFColumn.QualifiedName & ", " & Contab.M_Encargo.NumeroRequisicaoColumn.QualifiedName & ", " & Contab.M_Encargo.NumeroCompromissoColumn.QualifiedName & " "
            StrQ += "FROM " & Contab.Tables.M_Encargo & " "
            StrQ += "WHERE (" & Contab.M_Encargo.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & Contab.M_Encargo.FK_EscolaColumn.QualifiedName & " = @IdEscola) "
            ' Extra-budget commitments, zero-total commitments and commitments linked to a SASE
            ' encargo are left out; SASE ones are read separately below.
            StrQ += "AND (" & Contab.M_Encargo.ExtraOrcamentalColumn.QualifiedName & " = 0) AND (ISNULL(" & Contab.M_Encargo.FK_EncargoSASEColumn.QualifiedName & ", 0) = 0) AND (" & Contab.M_Encargo.ValorTotalComIvaColumn.QualifiedName & " <> 0) "
            StrQ += "AND (" & Contab.M_Encargo.PK_EncargoColumn.QualifiedName & " NOT IN " & UtilService.BuildIN(LPKSEncJaVistos) & ") "
            Dim DtEnc As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, StrQ, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico), {SQL.Parameter(Of Integer)("IdEscola", IdEscola)})

            Dim DtEncSase As New DataTable

            ' Without UsaAse, DtEncSase stays an empty table with no columns, and the SASE loop
            ' below does nothing.
            If UsaAse Then
                StrQ = "SELECT " & DALSASE.Encargo.Pk_EncargoColumn.QualifiedName & ", " & DALSASE.Encargo.NumeroRDFColumn.QualifiedName & ", " & DALSASE.Encargo.NumeroRequisicaoColumn.QualifiedName & ", " & DALSASE.Encargo.NumeroDeCompromissoColumn.QualifiedName & " "
                StrQ += "FROM " & DALSASE.Tables.Encargo & " "
                StrQ += "WHERE (" & DALSASE.Encargo.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & DALSASE.Encargo.Fk_EscolaColumn.QualifiedName & " = @IdEscola) AND (" & DALSASE.Encargo.ValorTotalComIvaColumn.QualifiedName & " <> 0) "
                StrQ += "AND (" & DALSASE.Encargo.ExtraOrcamentalColumn.QualifiedName & " = 0) AND (" & DALSASE.Encargo.Pk_EncargoColumn.QualifiedName & " NOT IN " & UtilService.BuildIN(LPKSEncSaseJaVistos) & ") "
                DtEncSase = SQL.Q(SubsonicProviderHelpers.InovarAse, StrQ, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico), {SQL.Parameter(Of Integer)("IdEscola", IdEscola)})
            End If


            Dim TabPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)


            ' Only the first three characters and the first character of the account are kept,
            ' which is all the account tests need.
            StrQ = "select " & TabPoc._NomeTabelaPCampos & "PK_LancamentoPOC, " & TabPoc._NomeTabelaPCampos & "FK_Encargo, " & TabPoc._NomeTabelaPCampos & "FK_EncargoSASE, LEFT(" & TabPoc._NomeTabelaPCampos & "ContaPOC,3) AS ContaPOC_3, LEFT(" & TabPoc._NomeTabelaPCampos & "ContaPOC,1) AS ContaPOC_1 "
            StrQ += "from " & TabPoc._NomeTabela & " "
            ' This query filters by year but not by school; postings are matched to this school's
            ' commitments later through DtPoc.Select on the FK.
            StrQ += "where (" & TabPoc._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) and ((" & TabPoc._NomeTabelaPCampos & "FK_Encargo >0) or (" & TabPoc._NomeTabelaPCampos & "FK_EncargoSASE>0)) AND (LEFT(" & TabPoc._NomeTabelaPCampos & "ContaPOC,1) <> '9') "
            StrQ += "and (" & TabPoc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL)  "

            ' PK_LancamentoPOC is needed here because RemovePksAnulacoesFromDataTable works on
            ' posting PKs; it is dropped only after that call.
            Dim DtPoc As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, StrQ, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))


            '*******************************************************************************************
            'Aqui remover as linhas que correspondam a lançamentos de Anulação da POC.
            UtilsSNCService.RemovePksAnulacoesFromDataTable(DtPoc, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_EncargosSaseContab)
            'Remover esta coluna de DtPoc, pois já não precisamos.
            DtPoc.Columns.Remove("PK_LancamentoPOC")
            '**********************************************************************************************************

            Dim DtPocTmp As New DataTable
            'NEW_VALIDACAO_POC - colunas diferentes nova validacao
            DtPocTmp.Columns.Add("FK_Encargo", GetType(Integer))
            ' Once PK_LancamentoPOC is removed, DtPoc's columns match DtPocTmp's in name and
            ' order, which CopyToDataTable relies on to load the selected rows.
            DtPocTmp.Columns.Add("FK_EncargoSASE", GetType(Integer))
            DtPocTmp.Columns.Add("ContaPOC_3", GetType(String))
            DtPocTmp.Columns.Add("ContaPOC_1", GetType(String))
            DtPocTmp.AcceptChanges()


            For Each drEnc As DataRow In DtEnc.Rows
                Dim PK_Enc = DataRows.Try(drEnc, "PK_Encargo", 0)
                Dim NumRDF = DataRows.Try(drEnc, "NumeroRDF", 0)
                Dim NumCompr = DataRows.Try(drEnc, "NumeroCompromisso", 0)
                Dim Requisicao = DataRows.Try(drEnc, "NumeroRequisicao", 0)
                Dim IdentificacaoCompr = "Comp. Nº " & NumCompr & "; RDF Nº " & NumRDF
                ' Only this commitment's postings are selected; a commitment with no postings is
                ' skipped without a message.
                Dim LLinhas As DataRow() = DtPoc.Select("FK_Encargo = " & PK_Enc & "")
                If LLinhas Is Nothing OrElse LLinhas.Count = 0 Then Continue For
                ' DtPocTmp is reused, so it is cleared each time to hold only the current
                ' commitment's rows.
                DtPocTmp.Rows.Clear()
                ' The checks below form a single If/ElseIf chain, so a commitment gets at most one
                ' message. The order is 026, then 027, then groups 2 and 3/4/6, then 024 and 025.
                ' Example: postings on 026, 027, 2 and 6 with NumRDF 5 and no 024 give "Sem Conta
                ' 024".
                LLinhas.CopyToDataTable(DtPocTmp, LoadOption.OverwriteChanges)

                'Aqui testamos se existem as contas na linha do compromisso, caso contrário gera uma DTOValidação
                'NEW_VALIDACAO_POC - NEW DTOS
                If DtPocTmp.Select("ContaPOC_3 = '026'").Length = 0 Then
                    L.Add(New DTOValidadorDadosGerais(PK_Enc, IdentificacaoCompr, "Contabilidade - Sem Conta 026"))
                ElseIf DtPocTmp.Select("ContaPOC_3 = '027'").Length = 0 Then
                    L.Add(New DTOValidadorDadosGerais(PK_Enc, IdentificacaoCompr, "Contabilidade - Sem Conta 027"))
                ElseIf DtPocTmp.Select("ContaPOC_1 = '2'").Length = 0 AndAlso NumRDF <> 0 Then
                    ' Groups 2, 3/4/6, 024 and 025 are only required when the commitment has an
                    ' RDF number; with NumRDF 0, only 026 and 027 are tested.
                    L.Add(New DTOValidadorDadosGerais(PK_Enc, IdentificacaoCompr, "Contabilidade - Sem Conta 2"))
                ElseIf DtPocTmp.Select("ContaPOC_1 = '3'").Length = 0 And DtPocTmp.Select("ContaPOC_1 = '4'").Length = 0 And DtPocTmp.Select("ContaPOC_1 = '6'").Length = 0 AndAlso NumRDF <> 0 Then
                    L.Add(New DTOValidadorDadosGerais(PK_Enc, IdentificacaoCompr, "Contabilidade - Sem Conta 3/4/6"))
                Else
                    ' 024 and 025 are reached only when every earlier group exists.
                    If DtPocTmp.Select("ContaPOC_3 = '024'").Length = 0 AndAlso NumRDF <> 0 Then
                        L.Add(New DTOValidadorDadosGerais(PK_Enc, IdentificacaoCompr, "Contabilidade - Sem Conta 024"))
                    ElseIf DtPocTmp.Select("ContaPOC_3 = '025'").Length = 0 AndAlso NumRDF <> 0 Then
                        L.Add(New DTOValidadorDadosGerais(PK_Enc, IdentificacaoCompr, "Contabilidade - Sem Conta 025"))
                    End If

                End If

            Next

            'Validação de encargos Sase
            For Each drEnc As DataRow In DtEncSase.Rows
                ' Applies the same sequence to SASE commitments, matched on FK_EncargoSASE, with
                ' messages prefixed "SASE".
                Dim PK_Enc = DataRows.Try(drEnc, "PK_Encargo", 0)
                Dim NumRDF = DataRows.Try(drEnc, "NumeroRDF", 0)
                Dim NumCompr = DataRows.Try(drEnc, "NumeroDeCompromisso", 0)
                Dim Requisicao = DataRows.Try(drEnc, "NumeroRequisicao", 0)
                Dim IdentificacaoCompr = "Comp. Nº " & NumCompr & "; RDF Nº " & NumRDF
                Dim LLinhas As DataRow() = DtPoc.Select("FK_EncargoSase = " & PK_Enc & "")
                If LLinhas Is Nothing OrElse LLinhas.Count = 0 Then Continue For
                DtPocTmp.Rows.Clear()
                LLinhas.CopyToDataTable(DtPocTmp, LoadOption.OverwriteChanges)

                'Aqui testamos se existem as contas na linha do compromisso, caso contrário gera uma DTOValidação
                'NEW_VALIDACAO_POC - NEW DTOS
                If DtPocTmp.Select("ContaPOC_3 = '026'").Length = 0 Then
                    L.Add(New DTOValidadorDadosGerais(PK_Enc, IdentificacaoCompr, "SASE - Sem Conta 026"))
                ElseIf DtPocTmp.Select("ContaPOC_3 = '027'").Length = 0 Then
                    L.Add(New DTOValidadorDadosGerais(PK_Enc, IdentificacaoCompr, "SASE - Sem Conta 027"))
                ElseIf DtPocTmp.Select("ContaPOC_1 = '2'").Length = 0 AndAlso NumRDF <> 0 Then
                    L.Add(New DTOValidadorDadosGerais(PK_Enc, IdentificacaoCompr, "SASE - Sem Conta 2"))
                ElseIf DtPocTmp.Select("ContaPOC_1 = '3'").Length = 0 And DtPocTmp.Select("ContaPOC_1 = '4'").Length = 0 And DtPocTmp.Select("ContaPOC_1 = '6'").Length = 0 AndAlso NumRDF <> 0 Then
                    L.Add(New DTOValidadorDadosGerais(PK_Enc, IdentificacaoCompr, "SASE - Sem Conta 3/4/6"))
                Else
                    If DtPocTmp.Select("ContaPOC_3 = '024'").Length = 0 AndAlso NumRDF <> 0 Then
                        L.Add(New DTOValidadorDadosGerais(PK_Enc, IdentificacaoCompr, "SASE - Sem Conta 024"))
                    ElseIf DtPocTmp.Select("ContaPOC_3 = '025'").Length = 0 AndAlso NumRDF <> 0 Then
                        L.Add(New DTOValidadorDadosGerais(PK_Enc, IdentificacaoCompr, "SASE - Sem Conta 025"))
                    End If

                End If

            Next

            ' Main-commitment results come before SASE ones in the returned list.
            Return L
        End Function

        ''' <summary>
        ''' Validates one commitment's postings held in memory and returns a message for every
        ''' missing account group, not only the first.
        ''' </summary>
        Public Function Check_CompromissosComLancamentosPOCInvalidos_V2(Ldto As List(Of DTOLancamentoContaPOC), ComRDF As Boolean, AnoEconomico As Integer) As List(Of String)
            Dim L As New List(Of String)
            ' An empty list returns no messages, rather than reporting every account as missing.
            If Ldto.Count = 0 Then Return L

            ' From 2018 on, the four-character account scheme in the _2018 variant is used
            ' instead.
            If AnoEconomico >= 2018 Then
                Return Check_CompromissosComLancamentosPOCInvalidos_2018(Ldto, ComRDF, AnoEconomico)
            End If

            Dim DtPocCompr As New DataTable
            DtPocCompr.Columns.Add("ContaPOC_3", GetType(String))
            DtPocCompr.Columns.Add("ContaPOC_1", GetType(String))
            DtPocCompr.AcceptChanges()

            ' Accounts starting with 9 are ignored, just as the database variant excludes them.
            For Each x In From x1 In Ldto Where Not x1._ContaPOC.StartsWith("9")
                Dim pklcxcomper As Integer = x._PKLancamentoConta


                ' Postings that annul another posting are skipped, and so are postings that some
                ' other item in the list annuls. Example: a 026 posting with PK 40 plus an item
                ' with _AnulacaoDePK 40 leaves no 026, unless a third posting has it.
                If x._AnulacaoDePK > 0 Then
                    Continue For
                End If
                ' A zero PK is never looked up, so postings without a PK cannot be treated as
                ' annulled.
                If pklcxcomper <> 0 Then
                    If Ldto.Exists(Function(x1) x1._AnulacaoDePK = pklcxcomper) Then
                        Continue For
                    End If
                End If
                DtPocCompr.Rows.Add(Left(x._ContaPOC, 3), Left(x._ContaPOC, 1))
            Next

            DtPocCompr.AcceptChanges()
            ' Each test is independent, so several messages can be returned together. 026 and 027
            ' are always required.
            If DtPocCompr.Select("ContaPOC_3 = '026'").Length = 0 Then
                L.Add("Sem Conta 026")
            End If
            If DtPocCompr.Select("ContaPOC_3 = '027'").Length = 0 Then
                L.Add("Sem Conta 027")
            End If


            'NEW_VALIDACAO_POC - testar se existem contas

            If DtPocCompr.Select("ContaPOC_1 = '2'").Length = 0 AndAlso ComRDF Then
                L.Add("Sem Conta 2")
            End If
            ' The non-short-circuit And means this message appears only when none of groups 3, 4
            ' and 6 is present and ComRDF is set.
            If DtPocCompr.Select("ContaPOC_1 = '3'").Length = 0 And DtPocCompr.Select("ContaPOC_1 = '4'").Length = 0 And DtPocCompr.Select("ContaPOC_1 = '6'").Length = 0 AndAlso ComRDF Then
                L.Add("Sem Conta 3/4/6")
            End If
            ' 024 and 025 are checked even when earlier groups are missing, unlike the database
            ' variant.
            If DtPocCompr.Select("ContaPOC_3 = '024'").Length = 0 AndAlso ComRDF Then
                L.Add("Sem Conta 024")
            End If
            If DtPocCompr.Select("ContaPOC_3 = '025'").Length = 0 AndAlso ComRDF Then
                L.Add("Sem Conta 025")
            End If

            Return L
        End Function

        ''' <summary>
        ''' Checks for prefixes 0252 and 0261 in every case, and for groups 2, 3/4/6, 0262 and 0271
        ''' only when ComRDF is set. Annulled and annulling postings are skipped in the same way as
        ''' in the pre-2018 variant.
        ''' </summary>
        Public Function Check_CompromissosComLancamentosPOCInvalidos_2018(Ldto As List(Of DTOLancamentoContaPOC), ComRDF As Boolean, AnoEconomico As Integer) As List(Of String)
            Dim L As New List(Of String)

            ' From 2020, a list containing any opening-commitment posting returns no messages, and
            ' nothing else is checked.
            If If(AnoEconomico >= 2020, Ldto.Exists(Function(x) x._TipoEncerrAbertura = TipoEncerramentoAbertura.COMPROMABERTURA.Codigo), False) Then Return L

            Dim DtPocCompr As New DataTable
            DtPocCompr.Columns.Add("ContaPOC_4", GetType(String))
            DtPocCompr.Columns.Add("ContaPOC_1", GetType(String))
            DtPocCompr.AcceptChanges()

            For Each x In From x1 In Ldto Where Not x1._ContaPOC.StartsWith("9")
                Dim pklcxcomper As Integer = x._PKLancamentoConta
                If x._AnulacaoDePK > 0 Then
                    Continue For
                End If
                If pklcxcomper <> 0 Then
                    If Ldto.Exists(Function(x1) x1._AnulacaoDePK = pklcxcomper) Then
                        Continue For
                    End If
                End If
                ' Left returns the whole string when the account is shorter than four characters,
                ' so a short account cannot match a four-character prefix.
                DtPocCompr.Rows.Add(Left(x._ContaPOC, 4), Left(x._ContaPOC, 1))
            Next

            DtPocCompr.AcceptChanges()
            ' Each test adds its own message, so a list lacking both 0252 and 0261 returns two
            ' messages.
            If DtPocCompr.Select("ContaPOC_4 = '0252'").Length = 0 Then
                L.Add("Sem Conta 0252")
            End If
            If DtPocCompr.Select("ContaPOC_4 = '0261'").Length = 0 Then
                L.Add("Sem Conta 0261")
            End If


            'NEW_VALIDACAO_POC - testar se existem contas

            If DtPocCompr.Select("ContaPOC_1 = '2'").Length = 0 AndAlso ComRDF Then
                L.Add("Sem Conta 2")
            End If
            If DtPocCompr.Select("ContaPOC_1 = '3'").Length = 0 And DtPocCompr.Select("ContaPOC_1 = '4'").Length = 0 And DtPocCompr.Select("ContaPOC_1 = '6'").Length = 0 AndAlso ComRDF Then
                L.Add("Sem Conta 3/4/6")
            End If
            If DtPocCompr.Select("ContaPOC_4 = '0262'").Length = 0 AndAlso ComRDF Then
                L.Add("Sem Conta 0262")
            End If
            If DtPocCompr.Select("ContaPOC_4 = '0271'").Length = 0 AndAlso ComRDF Then
                L.Add("Sem Conta 0271")
            End If

            Return L
        End Function

#End Region


#End Region


    End Class

End Namespace
