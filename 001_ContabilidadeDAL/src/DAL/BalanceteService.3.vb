' Builds the text of a meeting-minutes document for one school's monthly balancete by loading the
' embedded template AtaConselhoAdmin2021.txt and replacing its bracketed placeholders with figures
' and generated paragraphs. The balancete rows from GetBalancete are the main data source. They
' are filtered by FK_FonteFinanc, by rubrica type or name and by column, then summed, and each
' total is written twice: once with the "n" format and once through PorExtensoEuros. Other
' paragraphs come from encargos, the staff list, bank-reconciliation differences and the other
' GetTextoAta_* methods of this class. The order of the Replace calls matters, because text
' inserted early is still searched by later replacements.
Imports System.Text
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Collections
Imports InovarRecorrenteDAL.BLL
Imports InovarServices
Imports InovarServices.DAL
Imports InovarServices.DALDTOs
Imports InovarServices.Pessoal

Namespace DAL
Partial Public Class BalanceteService

    ''' <summary>
    ''' Cria o documento atas 8/9/11.
    ''' </summary>
    ''' <param name="IdEscola"></param>
    ''' <param name="Data"></param>
    ''' <param name="PKBalancete"></param>
    ''' <param name="Ata"></param>
    ''' <param name="ordensDeTrabalho"></param>
    ''' <returns></returns>
    Public Function CreateTextoAta2021(IdEscola As Integer, AnoEconomico As Integer, MesBalancete As Integer,
                                       UsaASE As Boolean, Data As String, NomeMes As String, NomeEscola As String, PKBalancete As Integer,
                                       Ata As DTOBalanceteAta,
                                       ordensDeTrabalho As String, outrosElementos As String) As String
        'Se alterar alguma coisa nesta função de actualizada tb a função: CreateTextoAta2020


        Dim texto As String = EmbededResourceLoader.LoadEmbeddedText("AtaConselhoAdmin2021.txt", Encoding.UTF8)
        ' Comment stripping runs on the whole template before any placeholder is touched, so the
        ' placeholders are matched against the cleaned text.
        texto = GetTextoRetirarComentarios(texto, "//")

        ' An empty template ends the method here, before the balancete, encargos, staff list or
        ' any other data source is queried.
        If String.IsNullOrEmpty(texto) Then Return ""

        'DACN balancete
        Dim colBalancete = Me.GetBalancete(IdEscola, AnoEconomico, MesBalancete, False, UsaASE)

        ' The single UtilService instance serves every spelled-out number and euro amount below.
        Dim uu As New UtilService
        ' Stays empty unless Data has at least six characters and splits into exactly three parts
        ' on "-", in which case the [data_ata_extenso] placeholder receives an empty string.
        Dim dataPorExtenso = ""
        ' The first part is spelled out as the day count, the second becomes a month name, and the
        ' third is spelled out last. For example, "15-03-2021" gives PorExtenso2(15) & " dias do
        ' mês de " & NomeDoMes(3) & " de " & PorExtenso2(2021). A non-numeric part makes CInt
        ' throw.
        If Data.Length > 5 Then
            Dim tempAAAAMMDD As String() = Split(Data, "-")
            If tempAAAAMMDD.Length = 3 Then
                dataPorExtenso = uu.PorExtenso2(CInt(tempAAAAMMDD(0))) & " dias do mês de " &
                    UtilService.NomeDoMes(CInt(tempAAAAMMDD(1))) & " de " & uu.PorExtenso2(CInt(tempAAAAMMDD(2)))
            End If
        End If

        'SubProcessos               'ATA8            'ATA9            'ATA11 (REMUNERAÇÕES CERTAS E PERMANENTES - Pessoal)
        Dim FF111 = FFService.GetFF_111(AnoEconomico, "")
        ' FF111 and FF243 are looked up for the economic year. FF486 is a fixed literal compared
        ' in the same way against FK_FonteFinanc.
        Dim FF243 = FFService.GetFF_243(AnoEconomico, "")
        Dim FF486 = "486096"


        '------------------------------------------------------------------------
        'Constroi os textos
        '------------------------------------------------------------------------
        Dim saldoInicialMesBalancete As Double = UtilService.Arredonda(colBalancete.Sum(Function(x) x.Saldo_Inicial), 2)
        ' Both balancete-wide totals cover every returned row, with no filter on rubrica or
        ' funding, each sum rounded with two as the decimals argument.
        Dim saldoFinalMesBalancete As Double = UtilService.Arredonda(colBalancete.Sum(Function(x) x.Saldo_Transitar), 2)

        '------------------------------------------------------------------------
        'PESSOAL
        '------------------------------------------------------------------------
        Dim colBalanceteVencimentos = colBalancete.FindAll(Function(x) x.Tipo_Rubrica = TipoRubrica.Vencimentos OrElse Left(x.Nome_Rubrica, 2) = "01")
        ' The salary rows matching FF111 feed every [..._FF311_pessoal] placeholder and the FF311
        ' row of the net-salary loop.
        Dim colFF_311 = colBalanceteVencimentos.FindAll(Function(x) x.FK_FonteFinanc = FF111)

        ' The requested, spent and carried-forward amounts are rounded after summing, not row by
        ' row.
        Dim requisitadoMesFF311pessoal As Double = UtilService.Arredonda(colFF_311.Sum(Function(x) x.Requisitado_Mes), 2)
        Dim despesaMesFF311pessoal As Double = UtilService.Arredonda(colFF_311.Sum(Function(x) x.Dispendido_Mes), 2)
        Dim saldoMesFF311Pessoal As Double = UtilService.Arredonda(colFF_311.Sum(Function(x) x.Saldo_Transitar), 2)

        ' Unlike colFF_311, this set takes every balancete row for FF111, so the D-vencimentos
        ' balance includes non-salary rubricas of that source.
        Dim colFF_311Total = colBalancete.FindAll(Function(x) x.FK_FonteFinanc = FF111)
        Dim saldoMesDvencimentosFF311 As Double = UtilService.Arredonda(colFF_311Total.Sum(Function(x) x.Saldo_Transitar), 2)
        ' The opening balance is taken from the salary-only subset, not from colFF_311Total.
        Dim saldoAntPessoalFF311 As Double = UtilService.Arredonda(colFF_311.Sum(Function(x) x.Saldo_Inicial), 2)

        ' The same three-way split as FF111, applied to FF243, with salary-only figures plus a
        ' balance over all of that source's rows.
        Dim colFF_443 = colBalanceteVencimentos.FindAll(Function(x) x.FK_FonteFinanc = FF243)
        Dim requisitadoMesFF443pessoal As Double = UtilService.Arredonda(colFF_443.Sum(Function(x) x.Requisitado_Mes), 2)
        Dim despesaMesFF443pessoal As Double = UtilService.Arredonda(colFF_443.Sum(Function(x) x.Dispendido_Mes), 2)
        Dim saldoMesFF443pessoal As Double = UtilService.Arredonda(colFF_443.Sum(Function(x) x.Saldo_Transitar), 2)

        Dim colFF_443Total = colBalancete.FindAll(Function(x) x.FK_FonteFinanc = FF243)
        Dim saldoMesCompFF443 As Double = UtilService.Arredonda(colFF_443Total.Sum(Function(x) x.Saldo_Transitar), 2)
        Dim saldoAntPessoalFF443 As Double = UtilService.Arredonda(colFF_443.Sum(Function(x) x.Saldo_Inicial), 2)

        ' The same pattern again, for the rows whose FK_FonteFinanc equals the literal FF486.
        Dim colFF_486 = colBalanceteVencimentos.FindAll(Function(x) x.FK_FonteFinanc = FF486)
        Dim requisitadoMesFF486pessoal As Double = UtilService.Arredonda(colFF_486.Sum(Function(x) x.Requisitado_Mes), 2)
        Dim despesaMesFF486pessoal As Double = UtilService.Arredonda(colFF_486.Sum(Function(x) x.Dispendido_Mes), 2)
        Dim saldoMesFF486pessoal As Double = UtilService.Arredonda(colFF_486.Sum(Function(x) x.Saldo_Transitar), 2)
        Dim colFF_486Total = colBalancete.FindAll(Function(x) x.FK_FonteFinanc = FF486)
        Dim saldoMesCompErasmus As Double = UtilService.Arredonda(colFF_486Total.Sum(Function(x) x.Saldo_Transitar), 2)
        Dim saldoAntPessoalFF486 As Double = UtilService.Arredonda(colFF_486.Sum(Function(x) x.Saldo_Inicial), 2)

        '------------------------------------------------------------------------
        'ENCARGOS
        '------------------------------------------------------------------------

        'ENCARGO SEGURANÇA SOCIAL / ADSE / FGA / PRÉMIO SEGURO ACID. TRABALHO       
        Dim encargoService As New EncargosService()
        ' Encargos come back for the whole economic year and are narrowed to the balancete month
        ' on the next line.
        Dim colEncargos As List(Of DTOEncargo) = encargoService.GetEncargo(IdEscola, AnoEconomico, UsaASE)
        colEncargos = colEncargos.FindAll(Function(x) x.Mes = MesBalancete)


        ' These rubrica codes are the destinations whose encargos count as staff payments for the
        ' payments paragraph.
        Dim colRubricasDePagamentosPessoal As List(Of String) = {"02.02.10", "01.02.04"}.ToList


        ' Years before 2022 keep only the two base codes. From 2022 on, the list grows to four.
        ' The Then branch is intentionally empty.
        If AnoEconomico < 2022 Then
        Else
            colRubricasDePagamentosPessoal.AddRange({"02.02.13A",
                                                    "02.02.13B"})
        End If


        ' After both filters, colEncargos holds only this month's encargos for the listed
        ' destinations. Its count decides which payments sentence is written further down.
        colEncargos = colEncargos.FindAll(Function(x) colRubricasDePagamentosPessoal.Contains(x.RubricaDestino))

        '-------------------------------------------------------------------------------------------------------------------------------------
        'TEXTOS A IR BDADOS EM TABELAS
        '-------------------------------------------------------------------------------------------------------------------------------------

        'TEXTO ATA 8
        Dim pessoal As New InovarServices.Pessoal.PessoalService()
        ' The staff list is loaded with argument 0 and is used only to build dicPessoal, which the
        ' transport-subsidy text uses for lookups.
        Dim colPessoal As List(Of DTOListaPessoal) = pessoal.DaListaPessoal(0)
        '20191119 OJO IMPORTANTE para obter o dicionário a partir que dá chave repetidas
        '       VB.NET remove duplicados Distinct  https://stackoverflow.com/questions/21981683/vb-net-remove-duplicates-in-dictionary
        Dim dicPessoal As Dictionary(Of Integer, InovarServices.DALDTOs.DTOListaPessoal) =
            colPessoal.ToDictionaryKeepLast(Function(x) x.PK_Pessoal, Function(y) y)

        ' Must run before [coordenador] is replaced further down. Otherwise the shorter token
        ' would already be gone and this longer phrase would never match. Any bracketed tokens
        ' inside outrosElementos are themselves exposed to the later replacements.
        If Not String.IsNullOrEmpty(outrosElementos) Then
            texto = texto.Replace("[coordenador] - Vice Presidente", outrosElementos)
        End If

        ' The keys are the six-digit table ids passed to GetValoresFolhasVencPessoalParaAta. Each
        ' value is the salary amount requested that month for the matching source.
        Dim dicTotais As New Dictionary(Of Integer, Double)
        dicTotais(311017) = requisitadoMesFF311pessoal
        dicTotais(443017) = requisitadoMesFF443pessoal
        dicTotais(486096) = requisitadoMesFF486pessoal

        ' For each of the three keys, a deduction is fetched and the net amount and its
        ' spelled-out form are written under placeholders named after the key's first three
        ' digits.
        For Each tableID As Integer In dicTotais.Keys
            ' For example, 311017 becomes "311" and then "FF311", the suffix used in the four
            ' placeholders below.
            Dim codigoFF As String = "FF" & Left(CStr(tableID), 3)

            ' The full six-digit key, not the three-digit code, is what the payroll query
            ' receives.
            Dim descontoFV As Double = GetValoresFolhasVencPessoalParaAta(IdEscola, AnoEconomico, MesBalancete, tableID)
            Dim totalFF As Double = dicTotais(tableID)
            ' Net is the requested total minus the payroll deduction. For example, 1000.00
            ' requested and 250.50 deducted give 749.50. The result can be negative when the
            ' deduction is larger.
            Dim liquido As Double = UtilService.Arredonda(totalFF - descontoFV, 2)


            ' The "n" format uses the current culture's group and decimal separators with two
            ' decimals by default.
            texto = texto.Replace("[TDescFV_InovarPessoal_" & codigoFF & "]", descontoFV.ToString("n"))
            texto = texto.Replace("[TDescFV_InovarPessoal_extenso_" & codigoFF & "]", uu.PorExtensoEuros(descontoFV))

            texto = texto.Replace("[valor_liquido_FV_" & codigoFF & "]", liquido.ToString("n"))
            texto = texto.Replace("[valor_liquido_FV_extenso_" & codigoFF & "]", uu.PorExtensoEuros(liquido))

        Next
        '------------------------------------------------------------------------

        texto = texto.Replace("[X]", Ata.Numero_Ata.ToString)
        ' The spelled-out date is lower-cased as a whole before insertion. When the date could not
        ' be parsed, an empty string is inserted.
        texto = texto.Replace("[data_ata_extenso]", dataPorExtenso.ToLower)
        texto = texto.Replace("[nome_escola]", NomeEscola)
        ' The three minute roles come straight from the DTOBalanceteAta passed by the caller, with
        ' no further lookup.
        texto = texto.Replace("[orgao_de_gestao]", Ata.Presidente_Ata)
        texto = texto.Replace("[coordenador]", Ata.VicePresidente_Ata)
        texto = texto.Replace("[tesoureiro(a)]", Ata.Secretario_Ata)

        ' NomeMes fills both month placeholders unchanged. No separate spelled-out form is
        ' produced.
        texto = texto.Replace("[mês_balancete_extenso]", NomeMes)
        texto = texto.Replace("[mês_balancete]", NomeMes.ToString)
        ' The balancete-wide opening and closing totals are each written as a number and in words.
        texto = texto.Replace("[saldo_inicial_mês_balancete]", saldoInicialMesBalancete.ToString("n"))
        texto = texto.Replace("[saldo_inicial_mês_balancete_extenso]", uu.PorExtensoEuros(saldoInicialMesBalancete))
        texto = texto.Replace("[saldo_final_mês_balancete]", saldoFinalMesBalancete.ToString("n"))
        texto = texto.Replace("[saldo_final_mês_balancete_extenso]", uu.PorExtensoEuros(saldoFinalMesBalancete))

        'PESSOAL
        texto = texto.Replace("[requisitado_mês_FF311_pessoal]", requisitadoMesFF311pessoal.ToString("n"))
        ' Every figure below is inserted twice, numerically and as a spelled-out euro amount.
        texto = texto.Replace("[requisitado_mês_FF311_extenso_pessoal]", uu.PorExtensoEuros(requisitadoMesFF311pessoal))
        texto = texto.Replace("[despesa_mês_FF311_pessoal_pessoal]", despesaMesFF311pessoal.ToString("n"))
        texto = texto.Replace("[despesa_mês_FF311_extenso_pessoal]", uu.PorExtensoEuros(despesaMesFF311pessoal))
        texto = texto.Replace("[saldo_mês_FF311_pessoal]", saldoMesFF311Pessoal.ToString("n"))
        texto = texto.Replace("[saldo_mês_FF311_extenso_pessoal]", uu.PorExtensoEuros(saldoMesFF311Pessoal))

        ' The D-vencimentos balance is the source-wide total from colFF_311Total, so it can differ
        ' from [saldo_mês_FF311_pessoal].
        texto = texto.Replace("[saldo_mês_D_vencimentos_FF311]", saldoMesDvencimentosFF311.ToString("n"))
        texto = texto.Replace("[saldo_mês_D_vencimentos_extenso_FF311]", uu.PorExtensoEuros(saldoMesDvencimentosFF311))

        'CF(3)
        texto = texto.Replace("[requisitado_mês_FF443_pessoal]", requisitadoMesFF443pessoal.ToString("n"))
        ' The same placeholder set as the FF311 block, filled from the FF243 sums.
        texto = texto.Replace("[requisitado_mês_FF443_extenso_pessoal]", uu.PorExtensoEuros(requisitadoMesFF443pessoal))
        texto = texto.Replace("[despesa_mês_FF443_pessoal_pessoal]", despesaMesFF443pessoal.ToString("n"))
        texto = texto.Replace("[despesa_mês_FF443_extenso_pessoal]", uu.PorExtensoEuros(despesaMesFF443pessoal))
        texto = texto.Replace("[saldo_mês_FF443_pessoal]", saldoMesFF443pessoal.ToString("n"))
        texto = texto.Replace("[saldo_mês_FF443_extenso_pessoal]", uu.PorExtensoEuros(saldoMesFF443pessoal))

        ' The source-wide balance for FF243, taken from every row of that source.
        texto = texto.Replace("[saldo_mês_D_vencimentos_FF443]", saldoMesCompFF443.ToString("n"))
        texto = texto.Replace("[saldo_mês_D_vencimentos_extenso_FF443]", uu.PorExtensoEuros(saldoMesCompFF443))

        'CF(7.1)
        texto = texto.Replace("[requisitado_mês_FF486_pessoal]", requisitadoMesFF486pessoal.ToString("n"))
        ' The same placeholder set again, filled from the FF486 sums.
        texto = texto.Replace("[requisitado_mês_FF486_extenso_pessoal]", uu.PorExtensoEuros(requisitadoMesFF486pessoal))
        texto = texto.Replace("[despesa_mês_FF486_pessoal_pessoal]", despesaMesFF486pessoal.ToString("n"))
        texto = texto.Replace("[despesa_mês_FF486_extenso_pessoal]", uu.PorExtensoEuros(despesaMesFF486pessoal))
        texto = texto.Replace("[saldo_mês_FF486_pessoal]", saldoMesFF486pessoal.ToString("n"))
        texto = texto.Replace("[saldo_mês_FF486_extenso_pessoal]", uu.PorExtensoEuros(saldoMesFF486pessoal))

        ' The source-wide balance for FF486, from colFF_486Total.
        texto = texto.Replace("[saldo_mês_D_vencimentos_FF486]", saldoMesCompErasmus.ToString("n"))
        texto = texto.Replace("[saldo_mês_D_vencimentos_extenso_FF486]", uu.PorExtensoEuros(saldoMesCompErasmus))

        '-------------------------------------------------------------------------------------------------------------------------------------

        texto = texto.Replace("[saldoAntPessoalFF311]", saldoAntPessoalFF311.ToString("n"))
        ' The salary-only opening balances are inserted as numbers only, with no spelled-out
        ' variant.
        texto = texto.Replace("[saldoAntPessoalFF443]", saldoAntPessoalFF443.ToString("n"))
        texto = texto.Replace("[saldoAntPessoalFF486]", saldoAntPessoalFF486.ToString("n"))

        'Para a atualização de 2023 estes campos passam a ser texto dinâmico, pois só entram valores se a Escola fez recebimentos 
        Dim collCol5 As New List(Of DTOBalancete)
        ' From 2023 on, the dynamic rows are the real rubricas (FK_Rubrica > 0) typed Coluna_5.
        ' Earlier years select by rubrica names starting with "04", "06" or "11".
        If AnoEconomico >= 2023 Then
            collCol5 = colBalancete.FindAll(Function(x) x.FK_Rubrica > 0 AndAlso x.Tipo_Rubrica = TipoRubrica.Coluna_5)

        Else
            ' Lists.IsIn is used here as a membership test of the two-character name prefix
            ' against the three codes.
            collCol5 = colBalancete.FindAll(Function(x) MilaLia.Core.Extensions.Collections.Lists.IsIn(Left(x.Nome_Rubrica, 2), New String() {"04", "06", "11"}))

        End If

        ' Each distinct funding-source name yields at most one paragraph, in the order the names
        ' first appear in collCol5.
        Dim ff5 As List(Of String) = collCol5.Select(Function(x) x.Nome_FonteFinanc).Distinct.ToList

        ' Descriptions are loaded once per call and looked up by the full source name when each
        ' heading is written.
        Dim dicDescFF As Dictionary(Of String, String) = FFService.GetDicFFDescricao(AnoEconomico)

        Dim texto5 As New List(Of String)
        For Each fonteFinanc As String In ff5

            ' Rows are gathered by prefix match on the source name, not by equality.
            Dim collBalFF As List(Of DTOBalancete) = collCol5.FindAll(Function(x) x.Nome_FonteFinanc.StartsWith(fonteFinanc))

            ' The four per-source totals come from the gathered rows. Only the first three decide
            ' whether a paragraph is written.
            Dim reqMesFF As Double = UtilService.Arredonda(collBalFF.Sum(Function(x) x.Requisitado_Mes), 2)
            Dim despMesFF As Double = UtilService.Arredonda(collBalFF.Sum(Function(x) x.Dispendido_Mes), 2)
            Dim transMesFF As Double = UtilService.Arredonda(collBalFF.Sum(Function(x) x.Saldo_Transitar), 2)
            Dim saldoAntFF As Double = UtilService.Arredonda(collBalFF.Sum(Function(x) x.Saldo_Inicial), 2)

            ' A source with no requests, no spending and no carried balance is skipped even if its
            ' opening balance is non-zero, so it produces no heading and no paragraph.
            If reqMesFF = 0 AndAlso despMesFF = 0 AndAlso transMesFF = 0 Then
                'se nao existe movimento não cria o texto
            Else

                ' The measure is looked up per year and per full source name, once for each source
                ' that has movement.
                Dim medidaFF As String = FFService.GetMedidaFF(AnoEconomico, fonteFinanc)

                ' The heading shows the first three characters of the source name, its measure and
                ' its description, with Nothing passed as the lookup fallback.
                texto5.Add("- Fonte de Financiamento " & Left(fonteFinanc, 3) & " (medida " & medidaFF & ") – " & dicDescFF.Try(fonteFinanc, Nothing))

                ' The positional slots map as follows: {0} opening balance, {1}/{2} received as a
                ' number and in words, {3}/{4} spent, {5}/{6} carried forward.
                Dim textoNovo As String = "Transitou do mês anterior um saldo de ({0}€). As importâncias recebidas totalizaram ({1}€) {2}, tendo-se despendido o valor de ({3}€) {4}. Face ao exposto constata-se que transitou para o mês seguinte um saldo de ({5}€) {6}."

                textoNovo = textoNovo.FormatWith(saldoAntFF.ToString("n"), reqMesFF.ToString("n"), uu.PorExtensoEuros(reqMesFF),
                                                            despMesFF.ToString("n"), uu.PorExtensoEuros(despMesFF),
                                                            transMesFF.ToString("n"), uu.PorExtensoEuros(transMesFF))
                ' Each paragraph is followed by an empty entry, so joining with CRLF leaves a
                ' blank line between source blocks.
                texto5.Add(textoNovo)
                texto5.Add("")
            End If

        Next


        ' When no source had movement, texto5 is empty and the placeholder is replaced by an empty
        ' string.
        texto = texto.Replace("[preencher para todas as FF/atividades do balancete que tiveram movimento no mês]", String.Join(vbCrLf, texto5))


        'Outras rúbricas - Coluna 5 - não-movimento de pessoal
        'Bens e Serviços Correntes – Aquisição de Bens(FF111, F443, FF486)

        Dim collCol5F1 = colBalancete.FindAll(Function(x) x.Nome_Rubrica = "Coluna 5")
        ' The column 6 totals feed the [..._coluna6] placeholders and are computed the same way as
        ' the column 5 ones.
        Dim collCol6 = colBalancete.FindAll(Function(x) x.Nome_Rubrica = "Coluna 6")

        '20181202: OJO: Existe um cálculo alternativo que dá um resultado diferente daquele que está no DST
        Dim reqMesOrdinario As Double = UtilService.Arredonda(collCol5F1.Sum(Function(x) x.Requisitado_Mes), 2)
        ' The column 5 requested, spent and carried-forward sums fill the
        ' [..._coluna5todasFFXXXYYY] placeholders.
        Dim despMesOrdinario As Double = UtilService.Arredonda(collCol5F1.Sum(Function(x) x.Dispendido_Mes), 2)
        Dim transMesOrdinario As Double = UtilService.Arredonda(collCol5F1.Sum(Function(x) x.Saldo_Transitar), 2)

        Dim reqMesExtraORdinário As Double = UtilService.Arredonda(collCol6.Sum(Function(x) x.Requisitado_Mes), 2)
        ' Rounded sums over the column 6 rows, for the same three fields.
        Dim despMesExtraOrdinário As Double = UtilService.Arredonda(collCol6.Sum(Function(x) x.Dispendido_Mes), 2)
        Dim transMesExtraOrdinário As Double = UtilService.Arredonda(collCol6.Sum(Function(x) x.Saldo_Transitar), 2)

        '------------------------------------------------------------------------
        'Reconciliação bancária - PESSOAL
        '------------------------------------------------------------------------
        Dim rb As New RecBancService
        ' The same list of differences feeds both the reconciliation paragraph and the signed
        ' total computed below.
        Dim diferencasPessoal As List(Of DALDTOs.DTODiferenca) = rb.GetListaDiferencas(MesBalancete, AnoEconomico, IdEscola, True)
        ' A trailing newline is appended so the inserted paragraph ends on its own line.
        Dim textoReconcialaBancaria As String = Me.GetTextoAta_ReconciliacaoBancaria(IdEscola, AnoEconomico, MesBalancete, diferencasPessoal) & vbNewLine

        ' Signed running total of the reconciliation differences that are still open at the first
        ' day of the following month.
        Dim StotalDiferençaRBmanual_Normal As Double = 0.0
        '------------------------------------------------------------------------
        'Obtem a data actual, incrementa em 1 mês e obtem a data correspondente ao fim do último dia do mês
        '-----------------------------------------------------------------------------
        Dim dataConclusao As Date = DateAdd(DateInterval.Month, 1, New Date(AnoEconomico, MesBalancete, 1))

        'aumenta o montante do balancete RB de pessoal com o montante anulados desta escola FFAnuladosEscola
        For Each elem As ContabilidadeDAL.DALDTOs.DTODiferenca In diferencasPessoal
            ' A difference with a valid annulment date before the first day of the next month is
            ' ignored. For example, for March 2021 the limit is 1 April 2021, and a difference
            ' annulled on 20 March is left out.
            If IsDate(elem.DataAnulacao) AndAlso UtilService.CDateMinha(elem.DataAnulacao).Date < dataConclusao.Date Then
                'Do nothing
            Else
                ' A type of "+" adds the value and any other type subtracts it. For example, +100
                ' and −30 give 70.
                If elem.Tipo = "+" Then
                    StotalDiferençaRBmanual_Normal += elem.Valor
                Else
                    StotalDiferençaRBmanual_Normal -= elem.Valor
                End If
            End If
        Next
        ' Rounding happens once, after all differences have been accumulated.
        StotalDiferençaRBmanual_Normal = UtilService.Arredonda(StotalDiferençaRBmanual_Normal, 2)

        '------------------------------------------------------------------------
        'Contratos que vencem no mês de balancete
        '------------------------------------------------------------------------
        Dim contratosMesBalancete As String = Me.GetTextoAta_Contratos(IdEscola, AnoEconomico, MesBalancete, UsaASE) & vbNewLine

        ' The column 5 totals are inserted here, after the contracts and reconciliation texts have
        ' been prepared but before those texts are inserted.
        texto = texto.Replace("[requisitado_mês_coluna5todasFFXXXYYY]", reqMesOrdinario.ToString("n"))
        texto = texto.Replace("[requisitado_mês_coluna5todasFFXXXYYY_extenso]", uu.PorExtensoEuros(reqMesOrdinario))

        texto = texto.Replace("[despesa_mês_coluna5todasFFXXXYYY]", despMesOrdinario.ToString("n"))
        texto = texto.Replace("[despesa_mês_coluna5todasFFXXXYYY_extenso]", uu.PorExtensoEuros(despMesOrdinario))

        texto = texto.Replace("[saldo_mês_coluna5todasFFXXXYYY]", transMesOrdinario.ToString("n"))
        texto = texto.Replace("[saldo_mês_coluna5todasFFXXXYYY_extenso]", uu.PorExtensoEuros(transMesOrdinario))

        ' The column 6 figures are inserted as numbers and in words, like the column 5 ones.
        texto = texto.Replace("[requisitado_mês_coluna6]", reqMesExtraORdinário.ToString("n"))
        texto = texto.Replace("[requisitado_mês_coluna6_extenso]", uu.PorExtensoEuros(reqMesExtraORdinário))

        texto = texto.Replace("[despesa_mês_coluna6]", despMesExtraOrdinário.ToString("n"))
        texto = texto.Replace("[despesa_mês_coluna6_extenso]", uu.PorExtensoEuros(despMesExtraOrdinário))

        texto = texto.Replace("[saldo_mês_coluna6]", transMesExtraOrdinário.ToString("n"))
        texto = texto.Replace("[saldo_mês_coluna6_extenso]", uu.PorExtensoEuros(transMesExtraOrdinário))

        ' The contracts and reconciliation paragraphs each already end with a newline when they
        ' are inserted.
        texto = texto.Replace("[Contratos_mes_balancete]", contratosMesBalancete)
        texto = texto.Replace("[Reconciliacao_bancaria_contas_saldo]", textoReconcialaBancaria)
        ' The signed reconciliation total is written as a number and spelled out.
        texto = texto.Replace("[diferença_rb]", StotalDiferençaRBmanual_Normal.ToString("n"))
        texto = texto.Replace("[diferença_rb _extenso]", uu.PorExtensoEuros(StotalDiferençaRBmanual_Normal))

        '------------------------------------------------------------------------
        'Pagamentos
        '------------------------------------------------------------------------
        '20200605 Já não é possível neste documento usar o fundo de maneio FM e é necessárior colocar uma entidade

        Dim colMesPagAjuds As String = GetTextoAta_PagamentosAjudasDeCusto(AnoEconomico, MesBalancete)
        ' The payments sentence is chosen by either condition: any encargos left after the month
        ' and rubrica filters, or a non-blank travel-allowance text.
        If colEncargos.Count > 0 OrElse Not colMesPagAjuds.Trim = "" Then
            ' The template holds both alternatives joined by " ou ", and the whole phrase is
            ' replaced in one step by the chosen sentence.
            texto = texto.Replace("[foi_pago_subsidio_de_transporte_aos_seguintes_trabalhadores] ou [não_foram_pagas_ajudas_de_custo_ou_transporte]", "foi pago subsídio de transporte aos seguintes trabalhadores:")
            ' The transport-subsidy list is built from the filtered encargos, resolving people
            ' through dicPessoal. The travel-allowance text is appended after a newline.
            Dim textoPagamentos As String = GetTextoAta_PagamentosSubsidioTransporte(colEncargos, dicPessoal)

            textoPagamentos = textoPagamentos & vbNewLine & colMesPagAjuds
            texto = texto.Replace("[Processo_nome_funcionario_pago_montante]", textoPagamentos)
        Else
            ' With nothing to report, the detail placeholder is cleared and the negative sentence
            ' is used instead.
            texto = texto.Replace("[Processo_nome_funcionario_pago_montante]", "")
            texto = texto.Replace("[foi_pago_subsidio_de_transporte_aos_seguintes_trabalhadores] ou [não_foram_pagas_ajudas_de_custo_ou_transporte]", "não foram pagas ajudas de custo ou transporte.")
        End If

        '------------------------------------------------------------------------
        'Acedeu à categoria mais elevada da respetiva carreira?
        '------------------------------------------------------------------------
        Dim textoProgressãoPessoal As String = Me.GetTextoAta_AltObrigatoriaPosRemuneratorio(IdEscola, AnoEconomico, MesBalancete)
        ' The mandatory-progression paragraph for the school and month is inserted as returned.
        texto = texto.Replace("[ProgressaoPessoal]", textoProgressãoPessoal)
        '------------------------------------------------------------------------

        'Pagamento de rescisão
        '------------------------------------------------------------------------
        Dim textoPagamentoRescisao As String = Me.GetTextoAta_CessacaoContratoTrabalho(AnoEconomico, MesBalancete)
        ' The termination-payment paragraph depends only on the year and month.
        texto = texto.Replace("[processo_cessacao]", textoPagamentoRescisao)

        Dim textoAbonoFamilia As String = Me.GetTextoAta_ConcessaoPagamentoAbonoFamilia(AnoEconomico, MesBalancete)
        ' The family-allowance paragraph is likewise built from the year and month only.
        texto = texto.Replace("[processo_abfamilia]", textoAbonoFamilia)
        ' The caller's agenda text goes in last, so bracketed tokens inside it are left untouched
        ' by every earlier replacement.
        texto = texto.Replace("[ORDEM_DE_TRABALHOS_OUTROS]", ordensDeTrabalho)

        ' Any placeholder with no matching Replace call stays in the returned text as written in
        ' the template.
        Return texto
    End Function


End Class
End Namespace
