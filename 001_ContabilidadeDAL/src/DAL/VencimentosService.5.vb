' Splits one month's employer contribution across per-person funding keys and reconciles the split
' with ledger entries, once from the ADSE file and once from the SS file. Each function reads the
' month's file through its service and looks up each line's person in LPessoal. It builds a key of
' the form NIF#docente#prior-year##FF and adds the line's amount to that key in the result
' dictionary. It also keeps a running total per group (docente or not) and remembers the key of
' the line with the largest combined amount. The ledger total for the group's accounts is then
' compared with the group's running total. A difference of at most 30 either way goes to the
' remembered key, and a larger difference goes to a fixed key of its own.
Imports InovarServices
Imports InovarServices.Fiscal.FaturacaoService
Imports InovarServices.Fiscal
Imports InovarServices.CRM.CRMService
Imports InovarServices.DALDTOs
Imports InovarServices.Pessoal
Imports ContabilidadeDAL.DALDTOs
Imports IGEFE.IgefeLib
Imports InovarServices.AutenticacaoService
Imports TribunalContasModels.Model
Imports SubSonic
Imports MilaLia.Core
Imports Inovar.Profissional.DAL
Imports MilaLia.Core.Web
Imports Inovar.MacrosInovar
Imports Inovar.PlataformaPortal.WebServices.InovarAuth
Imports Inovar.PortalBaseModels

Namespace DAL
Partial Public Class VencimentosService

    ''' <summary>
    ''' Returns amounts keyed by person and funding key, plus at most one "ADSED" and one "ADSEND"
    ''' entry for unplaced docente and non-docente differences. ListaLancamentos supplies the ledger
    ''' totals the file amounts are checked against.
    ''' </summary>
    Public Function GetValoresEntidadePatronalADSE_PorPessoa(Ano As Integer, mes As Integer, LPessoal As List(Of DTOListaPessoal), ListaLancamentos As List(Of DTOAnalitica)) As Dictionary(Of String, Double)

        Dim vserv As New ADSEService
        ' The year is normalised first so that the file fetch, the prior-year test and every FF
        ' lookup below use the same year.
        Ano = UtilService.GetAnoCivilCorreto(Ano)
        Dim FicheiroADSE = vserv.DaFicheiroADSE(1, Ano, mes, True, "")
        Dim DicValores As New Dictionary(Of String, Double)

        Dim DocenteValorAcerto As Double = 0
        Dim pessoalValorAcerto As Double = 0

        ' An entry matches when its Conta, with dots removed, ends in one of the listed
        ' 11-character codes. If no entry matches, the group's ledger total stays 0 and the whole
        ' computed amount comes back as a negative difference.
        If ListaLancamentos.Exists(Function(x) {"_010301A0A0", "_010301A0A9"}.Contains(Right(x.Conta.Replace(".", ""), 11))) Then
            'Docente
            DocenteValorAcerto = ListaLancamentos.Where(Function(x) {"_010301A0A0", "_010301A0A9"}.Contains(Right(x.Conta.Replace(".", ""), 11))).Sum(Function(x) x.Valor)

        End If
        If ListaLancamentos.Exists(Function(x) {"_010301A0B0", "_010301A0B9"}.Contains(Right(x.Conta.Replace(".", ""), 11))) Then
            'Pessoal  
            pessoalValorAcerto = ListaLancamentos.Where(Function(x) {"_010301A0B0", "_010301A0B9"}.Contains(Right(x.Conta.Replace(".", ""), 11))).Sum(Function(x) x.Valor)

        End If

        ' For each group this keeps the sum of all counted lines, the largest single-line total
        ' seen so far, and the key of that line.
        Dim DocenteValorContabilizado As Double = 0
        Dim DocenteValorMaiorFFDocente As Double = 0
        Dim DocenteFFDocente As String = ""

        Dim pessoalValorContabilizado As Double = 0
        Dim pessoalValorMaiorFFDocente As Double = 0
        Dim pessoalFFDocente As String = ""

        For Each lin In FicheiroADSE.FicheiroADSE_Valores
            Dim NIF As String = lin.NIF_Beneficiario.ToString
            ' Lines with NIF "0" or a non-numeric NIF are skipped before the person lookup and add
            ' nothing to the keys or to the group totals.
            If NIF = "0" Then Continue For
            If Not IsNumeric(NIF) Then Continue For

            Dim fkpessoal As Integer = lin.FK_Pessoal

            ' A line whose FK_Pessoal is not in LPessoal is skipped, so its amount is not counted
            ' and ends up inside the group's difference.
            Dim ficha = LPessoal.Find(Function(x) x.Pessoa = fkpessoal)
            If ficha Is Nothing Then Continue For

            Dim IsDocente As Boolean = Trim(ficha.Docente) = "S"
            ' Only the first four characters are read as a year. For example, AnoMes_Receita
            ' "202312" with Ano 2024 gives 2023 < 2024, so the flag is True, and either of the two
            ' dates being earlier is enough.
            Dim IsColaboradorRecibosAnoAnterior As Boolean = CInt(Mid(lin.AnoMes_Receita, 1, 4)) < Ano OrElse CInt(Mid(lin.AnoMes_Reporte, 1, 4)) < Ano

            ' These values reset on every file line, so the largest-line choice compares single
            ' lines and not a person's total over several lines.
            Dim ValorBaseAPCDaPessoa As Double = 0
            Dim FFBaseAPCDaPessoa As String = ""
            Dim ValorBaseAPQZDaPessoa As Double = 0
            Dim FFBaseAPQZDaPessoa As String = ""
            Dim ValorBaseAPRDaPessoa As Double = 0
            Dim FFBaseAPRDaPessoa As String = ""
            Dim ValorMovimentoDaPessoa As Double = 0

            If lin.Desconto111_Valor <> 0 Then
                ' Booleans interpolate as "True"/"False", so NIF 123, docente, same year gives
                ' "123#True#False##" followed by the 111 FF code. Several lines with the same key
                ' add up in one entry.
                Dim FFPessoa As String = $"{NIF}#{IsDocente}#{IsColaboradorRecibosAnoAnterior}##" & FFService.GetFF_111(Ano, "") & ""
                ' A movement of type 9 is entered with its sign reversed, so it lowers the key's
                ' total and the group total.
                ValorMovimentoDaPessoa = If(lin.Tipo_Movimento = 9, -1 * lin.Contrib111_Valor, lin.Contrib111_Valor)

                ValorBaseAPCDaPessoa = ValorMovimentoDaPessoa
                FFBaseAPCDaPessoa = FFPessoa
                If Not DicValores.ContainsKey(FFPessoa) Then DicValores.Add(FFPessoa, 0)
                DicValores(FFPessoa) += ValorMovimentoDaPessoa
            End If

            If lin.Desconto123_Valor <> 0 Then
                Dim FFPessoa As String = $"{NIF}#{IsDocente}#{IsColaboradorRecibosAnoAnterior}##" & FFService.GetFF_123_ExtraPessoal(Ano, mes, "") & ""
                ValorMovimentoDaPessoa = If(lin.Tipo_Movimento = 9, -1 * lin.Contrib123_Valor, lin.Contrib123_Valor)
                ValorBaseAPQZDaPessoa = ValorMovimentoDaPessoa
                FFBaseAPQZDaPessoa = FFPessoa
                If Not DicValores.ContainsKey(FFPessoa) Then DicValores.Add(FFPessoa, 0)
                DicValores(FFPessoa) += ValorMovimentoDaPessoa
            End If

            If lin.Desconto242_Valor <> 0 Then

                ' Before 2017 the key ends in the literal "242". From 2017 on it ends in the code
                ' returned by GetFF_243.
                Dim FFPessoa As String = $"{NIF}#{IsDocente}#{IsColaboradorRecibosAnoAnterior}##242"
                If Ano >= 2017 Then
                    FFPessoa = $"{NIF}#{IsDocente}#{IsColaboradorRecibosAnoAnterior}##" & FFService.GetFF_243(Ano, "") & ""
                End If

                ValorMovimentoDaPessoa = If(lin.Tipo_Movimento = 9, -1 * lin.Contrib242_Valor, lin.Contrib242_Valor)

                ValorBaseAPRDaPessoa = ValorMovimentoDaPessoa
                FFBaseAPRDaPessoa = FFPessoa
                If Not DicValores.ContainsKey(FFPessoa) Then DicValores.Add(FFPessoa, 0)
                DicValores(FFPessoa) += ValorMovimentoDaPessoa
            End If

            ' A person with 111 and 242 amounts of 40 and 60 counts 100 toward the group total.
            Dim ValorBaseMaior As Double = ValorBaseAPCDaPessoa + ValorBaseAPQZDaPessoa + ValorBaseAPRDaPessoa
            ' The person's total covers all three sources, but the difference goes to the 111 or
            ' the 242/243 key, and a tie goes to 111. The 123 key is chosen only when the person has
            ' no 111 or 242/243 key.
            Dim FFMaior As String = If(ValorBaseAPCDaPessoa >= ValorBaseAPRDaPessoa, FFBaseAPCDaPessoa, FFBaseAPRDaPessoa)
            ' This fallback only applies when the comparison picked an empty key, for example when
            ' only a 123 amount exists.
            If FFMaior = "" Then FFMaior = If(FFBaseAPCDaPessoa <> "", FFBaseAPCDaPessoa, If(FFBaseAPRDaPessoa <> "", FFBaseAPRDaPessoa, FFBaseAPQZDaPessoa))

            If IsDocente Then
                DocenteValorContabilizado += ValorBaseMaior
                ' Strictly greater, so on a tie the first person read keeps the slot. If no person
                ' has a positive total, the key stays empty and a small difference goes to "ADSED"
                ' or "ADSEND".
                If ValorBaseMaior > DocenteValorMaiorFFDocente Then
                    DocenteFFDocente = FFMaior
                    DocenteValorMaiorFFDocente = ValorBaseMaior
                End If
            Else
                ' Non-docente lines feed the second group, which is reconciled against the second
                ' pair of ledger codes.
                pessoalValorContabilizado += ValorBaseMaior
                If ValorBaseMaior > pessoalValorMaiorFFDocente Then
                    pessoalFFDocente = FFMaior
                    pessoalValorMaiorFFDocente = ValorBaseMaior
                End If
            End If
        Next

        ' Rounded to two decimals before testing. For example, a ledger total of 1000.00 against
        ' 990.50 counted gives 9.50. That is within ±30, so it is added to the remembered docente
        ' key.
        Dim DiferencaDocente = UtilService.Arredonda(DocenteValorAcerto - DocenteValorContabilizado, 2)
        If DiferencaDocente <> 0 Then
            ' The bounds are inclusive: exactly 30 or -30 still goes to the person's key, and
            ' 30.01 goes to "ADSED".
            If DiferencaDocente >= -30 AndAlso DiferencaDocente <= 30 Then
                'colocar a diferença no colaborador com FF existente com maior valor de contrataação
                If DicValores.ContainsKey(DocenteFFDocente) Then
                    DicValores(DocenteFFDocente) += DiferencaDocente
                Else
                    DicValores.Add("ADSED", DiferencaDocente)
                End If
            Else
                'colocar numa FF especial
                DicValores.Add("ADSED", DiferencaDocente)
            End If
        End If

        ' Same rule as for docentes, using the non-docente ledger total and remembered key, with
        ' "ADSEND" as the fallback entry.
        Dim DiferencaPessoal = UtilService.Arredonda(pessoalValorAcerto - pessoalValorContabilizado, 2)
        If DiferencaPessoal <> 0 Then
            If DiferencaPessoal >= -30 AndAlso DiferencaPessoal <= 30 Then
                'colocar a diferença no colaborador com FF existente com maior valor de contrataação
                If DicValores.ContainsKey(pessoalFFDocente) Then
                    DicValores(pessoalFFDocente) += DiferencaPessoal
                Else
                    DicValores.Add("ADSEND", DiferencaPessoal)
                End If
            Else
                'colocar numa FF especial
                DicValores.Add("ADSEND", DiferencaPessoal)
            End If
        End If

        ' Values add up across keys to the file amounts of counted lines plus both differences,
        ' which equals the two ledger totals whenever both differences are non-zero.
        Return DicValores
    End Function

    ''' <summary>
    ''' Same flow as the ADSE version, but each amount is computed as remuneration times
    ''' Taxa_Entidade instead of being read from the file. Unplaced differences go to "SSD" and
    ''' "SSND".
    ''' </summary>
    Public Function GetValoresEntidadePatronalSS_PorPessoa(Ano As Integer, mes As Integer, LPessoal As List(Of DTOListaPessoal), ListaLancamentos As List(Of DTOAnalitica)) As Dictionary(Of String, Double)
        Ano = UtilService.GetAnoCivilCorreto(Ano)

        Dim vserv As New SegurancaSocialService

        Dim FicheiroSS = vserv.DaFicheiroSS(1, Ano, mes, True, False, "")

        ' Unlike the ADSE version this sums directly. With no matching entries the sum of an empty
        ' sequence is 0.
        Dim ValorAcertoDocente = ListaLancamentos.Where(Function(x) {"_010305A0BA", "_010305A0D9"}.Contains(Right(x.Conta.Replace(".", ""), 11))).Sum(Function(x) x.Valor)
        Dim ValorAcertoPessoal = ListaLancamentos.Where(Function(x) {"_010305A0BB", "_010305A0E9"}.Contains(Right(x.Conta.Replace(".", ""), 11))).Sum(Function(x) x.Valor)


        Dim DocenteValorContabilizado As Double = 0
        Dim DocenteValorMaiorFFDocente As Double = 0
        Dim DocenteFFDocente As String = ""

        Dim pessoalValorContabilizado As Double = 0
        Dim pessoalValorMaiorFFDocente As Double = 0
        Dim pessoalFFDocente As String = ""

        Dim DicValores As New Dictionary(Of String, Double)

        ' Here the person is looked up first, because the NIF comes from the person record and not
        ' from the file line.
        For Each linha In FicheiroSS.FicheiroSS_Valores
            Dim fkpessoal As Integer = linha.FK_Pessoal
            Dim ficha = LPessoal.Find(Function(x) x.Pessoa = fkpessoal)
            If ficha Is Nothing Then Continue For
            Dim NIF = ficha.NIF_Funcionario
            If NIF = "0" Then Continue For
            If Not IsNumeric(NIF) Then Continue For

            Dim IsDocente As Boolean = Trim(ficha.Docente) = "S"
            ' Only AnoMes_Referencia is tested. For example, "202311" with Ano 2024 marks the line
            ' as prior-year.
            Dim IsColaboradorRecibosAnoAnterior As Boolean = CInt(Mid(linha.AnoMes_Referencia, 1, 4)) < Ano

            Dim ValorBaseAPBDeDaPessoa As Double = 0
            Dim FFBaseAPBDeDaPessoa As String = ""
            Dim ValorBaseAPBEDaPessoa As Double = 0
            Dim FFBaseAPBEDaPessoa As String = ""
            Dim ValorBaseDBDaPessoa As Double = 0
            Dim FFBaseDBDaPessoa As String = ""
            Dim ValorMovimentoDaPessoa As Double = 0

            'Cálculo de valores
            If linha.Remuneracao_111 <> 0 Then
                Dim FFPessoa As String = $"{NIF}#{IsDocente}#{IsColaboradorRecibosAnoAnterior}##" & FFService.GetFF_111(Ano, "") & ""
                ' Rounded per line to two decimals. For example, 1000 × 23.75 / 100 = 237.50, and
                ' a "-" sign makes it -237.50.
                ValorMovimentoDaPessoa = UtilService.Arredonda(linha.Remuneracao_111 * (linha.Taxa_Entidade / 100), 2)
                If linha.Sinal_Remuneracao = "-" Then ValorMovimentoDaPessoa = -1 * ValorMovimentoDaPessoa
                ValorBaseAPBDeDaPessoa = ValorMovimentoDaPessoa
                FFBaseAPBDeDaPessoa = FFPessoa
                If Not DicValores.ContainsKey(FFPessoa) Then DicValores.Add(FFPessoa, 0)
                DicValores(FFPessoa) += ValorMovimentoDaPessoa
            End If
            If linha.Remuneracao_123 <> 0 Then
                Dim FFPessoa As String = $"{NIF}#{IsDocente}#{IsColaboradorRecibosAnoAnterior}##" & FFService.GetFF_123_ExtraPessoal(Ano, mes, "") & ""
                ValorMovimentoDaPessoa = UtilService.Arredonda(linha.Remuneracao_123 * (linha.Taxa_Entidade / 100), 2)
                If linha.Sinal_Remuneracao = "-" Then ValorMovimentoDaPessoa = -1 * ValorMovimentoDaPessoa
                ValorBaseAPBEDaPessoa = ValorMovimentoDaPessoa
                FFBaseAPBEDaPessoa = FFPessoa
                If Not DicValores.ContainsKey(FFPessoa) Then DicValores.Add(FFPessoa, 0)
                DicValores(FFPessoa) += ValorMovimentoDaPessoa
            End If
            If linha.Remuneracao_242 <> 0 Then
                Dim FFPessoa As String = $"{NIF}#{IsDocente}#{IsColaboradorRecibosAnoAnterior}##242"
                ' The same year switch as in the ADSE version decides between "242" and the
                ' GetFF_243 code.
                If Ano >= 2017 Then FFPessoa = $"{NIF}#{IsDocente}#{IsColaboradorRecibosAnoAnterior}##" & FFService.GetFF_243(Ano, "") & ""
                ValorMovimentoDaPessoa = UtilService.Arredonda(linha.Remuneracao_242 * (linha.Taxa_Entidade / 100), 2)
                If linha.Sinal_Remuneracao = "-" Then ValorMovimentoDaPessoa = -1 * ValorMovimentoDaPessoa
                ValorBaseDBDaPessoa = ValorMovimentoDaPessoa
                FFBaseDBDaPessoa = FFPessoa
                If Not DicValores.ContainsKey(FFPessoa) Then DicValores.Add(FFPessoa, 0)
                DicValores(FFPessoa) += ValorMovimentoDaPessoa
            End If

            ' The three values come from one line and share Taxa_Entidade and Sinal_Remuneracao,
            ' so a "-" sign reverses all three.
            Dim ValorBaseMaior As Double = ValorBaseAPBDeDaPessoa + ValorBaseAPBEDaPessoa + ValorBaseDBDaPessoa
            ' Same choice as in the ADSE version: the 123 key receives the difference only when the
            ' person has no 111 or 242/243 key.
            Dim FFMaior As String = If(ValorBaseAPBDeDaPessoa >= ValorBaseDBDaPessoa, FFBaseAPBDeDaPessoa, FFBaseDBDaPessoa)
            If FFMaior = "" Then FFMaior = If(FFBaseAPBDeDaPessoa <> "", FFBaseAPBDeDaPessoa, If(FFBaseDBDaPessoa <> "", FFBaseDBDaPessoa, FFBaseAPBEDaPessoa))

            'Calculo do valores para as diferenças
            If IsDocente Then
                DocenteValorContabilizado += ValorBaseMaior
                If ValorBaseMaior > DocenteValorMaiorFFDocente Then
                    DocenteFFDocente = FFMaior
                    DocenteValorMaiorFFDocente = ValorBaseMaior
                End If
            Else
                pessoalValorContabilizado += ValorBaseMaior
                If ValorBaseMaior > pessoalValorMaiorFFDocente Then
                    pessoalFFDocente = FFMaior
                    pessoalValorMaiorFFDocente = ValorBaseMaior
                End If
            End If
        Next

        ' Per-line rounding at 208 can leave cent-level gaps against the ledger total, and those
        ' small gaps fall inside the ±30 band.
        Dim DiferencaDocente = UtilService.Arredonda(ValorAcertoDocente - DocenteValorContabilizado, 2)
        If DiferencaDocente <> 0 Then
            If DiferencaDocente >= -30 AndAlso DiferencaDocente <= 30 Then
                'colocar a diferença no colaborador com FF existente com maior valor de contrataação
                If DicValores.ContainsKey(DocenteFFDocente) Then
                    DicValores(DocenteFFDocente) += DiferencaDocente
                Else
                    DicValores.Add("SSD", DiferencaDocente)
                End If
            Else
                'colocar numa FF especial
                DicValores.Add("SSD", DiferencaDocente)
            End If
        End If

        ' Non-docente difference: within ±30 it joins the remembered key, otherwise it goes to
        ' "SSND". If there is no remembered key, it also goes to "SSND".
        Dim DiferencaPessoal = UtilService.Arredonda(ValorAcertoPessoal - pessoalValorContabilizado, 2)
        If DiferencaPessoal <> 0 Then
            If DiferencaPessoal >= -30 AndAlso DiferencaPessoal <= 30 Then
                'colocar a diferença no colaborador com FF existente com maior valor de contrataação
                If DicValores.ContainsKey(pessoalFFDocente) Then
                    DicValores(pessoalFFDocente) += DiferencaPessoal
                Else
                    DicValores.Add("SSND", DiferencaPessoal)
                End If
            Else
                'colocar numa FF especial
                DicValores.Add("SSND", DiferencaPessoal)
            End If
        End If

        Return DicValores

    End Function

End Class
End Namespace
