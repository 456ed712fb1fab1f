' Applies the 2022 year-opening changes to the accounting data of the economic year given as
' NovoAno, through one long sequence of SQL statements and helper calls that carry the same audit
' user text. It first renumbers or creates the funding sources listed in ffComZero. It then
' reconciles the state-revenue headings under each source: missing ones are created, and unmatched
' ones are hidden by negating their year and source key. Economic classifications and their
' per-year links are rebuilt next, then folios of retired accounting headings are deleted, opening
' balances are redone, and revenue codes, sources and headings are added or renamed. Later steps
' rely on source numbers set up in the first step, so the sections must keep their order.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core
Imports MilaLia.Core.SQL
Imports MilaLia.Core.Extensions.Data
Namespace DAL
Partial Public Class AnoEconomicoConfService2

    ''' <summary>
    ''' UsaAse only reaches UpdateSaldosIniciais, and LogUtilizadorIP only goes into the audit user
    ''' text. NovoAno selects the year in the statements and helper calls.
    ''' </summary>
    Public Sub CheckUpdatesNovoAno_2022(NovoAno As Integer, UsaAse As Boolean, LogUtilizadorIP As String)
        ' A year whose decimal text is longer than four characters is ignored, e.g. 20220 or -2022
        ' (five characters each). Any year of up to four characters runs, including values below
        ' 2022; those skip only the block guarded by NovoAno >= 2022 further down.
        If CStr(NovoAno).Length > 4 Then Exit Sub

        ' The audit user passed to the statements and helper calls below is 'NA2022-' followed by
        ' the caller's IP text, cut to 50 characters. The prefix takes 7 characters, so a
        ' 60-character IP text keeps only its first 43.
        Dim UtilizadorLOG As String = Left("NA2022" & "-" & LogUtilizadorIP, 50)
        Dim strSQL As String = ""

        ' Maps each funding-source number to replace (key) to its new number (value). In all four
        ' pairs only the third digit changes, from 5 to 3. Section 1 walks the keys and works
        ' under the value from then on.
        Dim ffComZero As New Dictionary(Of String, String)
        ffComZero.Add("515017", "513017")
        ffComZero.Add("515019", "513019")
        ffComZero.Add("515095", "513095")
        ffComZero.Add("515096", "513096")

        ' Grows by 10 on each key, giving 10, 20, 30 and 40 for the four keys. It is only used
        ' when a replacement source has to be created.
        Dim OrdemCapitulo As Integer = 0
        '################# 1 - ATUALIZAÇÃO DE RECEITAS ESTADO ################
        Dim lstRubricasR As List(Of DTORubricasReceita2019) = GetListaRubricasReceita2019(NovoAno)
        ' The heading list and the abbreviation map are loaded once for NovoAno and reused for
        ' every source. Only list entries with _PK of 0 are used below, and the map replaces an
        ' entry's _Abreviatura when it holds that key.
        Dim dicAbreviaturas As Dictionary(Of String, String) = GetAbreviaturaReceitaRubOrcamentais(NovoAno)
        ' Both tables are reassigned on each pass of the source loop and hold only that source's
        ' rows.
        Dim FonteFTb As DataTable
        Dim RubrFF As DataTable

        ' Renames heading 16.01.05.CT.00 only where it still has the exact old designation, so a
        ' second run finds no row and changes nothing. The year is concatenated as a number, while
        ' the user goes in as a parameter.
        strSQL = "UPDATE D_ReceitasEstado SET Designacao='Saldo - Na posse do Tesouro - Correntes', ModifiedOn=GETDATE(), ModifiedBy=@UtilizadorLOG " & _
                 "WHERE AnoEconomico=" & NovoAno & " AND " & _
                 "Rubrica='16.01.05.CT.00' AND " & _
                 "Designacao='Saldo - Na posse do tesouro - Capital'"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, Parameter("UtilizadorLOG", UtilizadorLOG))


        ''--------------------------- FONTE DE FINANCIAMENTO DOCUMENTOS CONTAS ------------------------------------
        For Each ffantiga As String In ffComZero.Keys
            OrdemCapitulo = OrdemCapitulo + 10

            'Atualizar tabela de fonte de financiamentos com o valor detalhado
            strSQL = "SELECT PK_FonteFinanciamento FROM D_FonteFinanciamento " & _
                  "WHERE (AnoEconomico = @NovoAno) AND (NumFonteFinanciamento = @ffAntiga) " & _
                  "GROUP BY PK_FonteFinanciamento"
            ' Looks up the source that still carries the old number in NovoAno. GROUP BY returns
            ' each PK once, and only the first row is used below.
            FonteFTb = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL,
                              Parameter("NovoAno", NovoAno),
                              New System.Data.SqlClient.SqlParameter() {
                              Parameter("ffAntiga", ffantiga)})

            ' With no old source for the year, a source with the replacement number is created,
            ' taking the running OrdemCapitulo (10 for the first key). Otherwise the existing row
            ' keeps its PK and is renumbered in place, so records that point to that PK stay
            ' linked to it under the new number.
            If FonteFTb.Rows.Count = 0 Then
                ActualizacoesFuncoes.CriaNovaFonteFinanciamento(ffComZero(ffantiga), NovoAno, UtilizadorLOG, OrdemCapitulo)

            Else
                ' NumFonteFinanciamento and Descricao are both set to the new code, e.g. 515017
                ' becomes 513017 in both columns. The PK is read from the first row through
                ' DataRows.Try, with 0 as its fallback.
                strSQL = "UPDATE D_FonteFinanciamento SET NumFonteFinanciamento = " & ffComZero(ffantiga) & ", Descricao = '" & ffComZero(ffantiga) & "', " & _
                "ModifiedBy = @UtilizadorLOG " & _
                "WHERE (PK_FonteFinanciamento = " & _
                             DataRows.Try(FonteFTb.Rows(0), "PK_FonteFinanciamento", 0) & ") "
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, Parameter("UtilizadorLOG", UtilizadorLOG))
            End If

            'Atualizar RubricasRendimento 
            Dim cnx As String = ffComZero(ffantiga)

            ' Collects the PKs of existing revenue rows that match a listed heading. Every other
            ' row under the new source number is hidden after the heading loop.
            Dim InfoRubricasEstadoAtuais As New List(Of Integer)
            ' Joins revenue rows to their source and keeps those of NovoAno whose source now has
            ' the new number. After the step above, that includes a source renumbered in place.
            strSQL = "SELECT D_ReceitasEstado.PK_ReceitaEstado, D_ReceitasEstado.Rubrica, D_FonteFinanciamento.NumFonteFinanciamento " & _
                  "FROM D_ReceitasEstado INNER JOIN " & _
                  "D_FonteFinanciamento ON D_ReceitasEstado.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento " & _
                  "WHERE (D_ReceitasEstado.AnoEconomico = @NovoAno) AND (D_FonteFinanciamento.NumFonteFinanciamento = @FFRec) "

            ' This snapshot is taken before any heading is created. Rows added by the next loop
            ' are therefore absent from RubrFF and cannot be hidden by the loop after it.
            RubrFF = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL,
                             Parameter("NovoAno", NovoAno),
                             New System.Data.SqlClient.SqlParameter() {
                             Parameter("FFRec", cnx)}
                             )
            ' Each list entry whose _PK is 0 is looked up in the snapshot by source number and
            ' _RubricaParaMenus.
            For Each LinhaNova In lstRubricasR.Where(Function(l) l._PK = 0)

                ' DataTable.Select filter text, with the number compared unquoted and the heading
                ' quoted, e.g. NumFonteFinanciamento = 513017 AND Rubrica = '06.03.01.99.77'.
                Dim rowlinhasPFR As DataRow() = RubrFF.Select("NumFonteFinanciamento = " & cnx & " AND Rubrica = " & "'" & LinhaNova._RubricaParaMenus & "'")
                ' With no row for this heading under the source, one is created with the new
                ' source number, the fixed value 5, the entry's code and description, and the
                ' cleaned abbreviation cut to 50 characters.
                If rowlinhasPFR Is Nothing OrElse rowlinhasPFR.Count = 0 Then
                    'DADOS NOVOS
                    Dim AbreviaturaLimpa As String = LinhaNova._Abreviatura
                    ' The map is looked up with the raw abbreviation. When the key is absent, the
                    ' raw text is kept unchanged.
                    If dicAbreviaturas.ContainsKey(AbreviaturaLimpa) Then
                        AbreviaturaLimpa = dicAbreviaturas(LinhaNova._Abreviatura)
                    End If
                    ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado(cnx, 5, LinhaNova._RubricaParaMenus, LinhaNova._Descricao, Left(AbreviaturaLimpa, 50), NovoAno, UtilizadorLOG)
                Else
                    ' On a match the existing row is kept, but only the first match's PK is
                    ' recorded. Any other row for the same heading under this source is therefore
                    ' hidden below.
                    InfoRubricasEstadoAtuais.Add(DataRows.Try(rowlinhasPFR(0), "PK_ReceitaEstado", 0))
                End If
            Next 'fim linha Nova

            ' Every snapshot row of this source, matched or not, is checked against the recorded
            ' PKs.
            Dim linhasP As DataRow() = RubrFF.Select("NumFonteFinanciamento = " & cnx & "")
            Dim irs As Integer = 0
            While irs < linhasP.Length
                Dim Linhax As DataRow = linhasP(irs)
                Dim pk As Integer = DataRows.Try(Linhax, "PK_ReceitaEstado", 0)
                ' A row whose PK was not recorded is hidden rather than deleted. Its year and
                ' source key are negated, e.g. year 2022 and source 37 become -2022 and -37, so it
                ' no longer matches AnoEconomico = NovoAno or the source join. Negating both
                ' values again restores the original numbers.
                If InfoRubricasEstadoAtuais.Contains(pk) = False Then
                    Dim UpdaeAnulR As String = "UPDATE D_ReceitasEstado SET AnoEconomico = -1 * AnoEconomico, FK_FonteFinanciamento = -1 * FK_FonteFinanciamento, ModifiedON = GETDATE(), ModifiedBY = @UtilizadorLOG WHERE (PK_ReceitaEstado = " & pk & ")"
                    SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, UpdaeAnulR, Parameter("UtilizadorLOG", UtilizadorLOG))
                End If
                irs += 1
            End While
        Next 'Cada Fonte Financiamento

        '################# 2 - ATUALIZAÇÃO DE Classif. Economica e ANOS  ################

        'Criar novos registos 
        'Atualizar Classificação ComAnos

        Dim lstClassifEc As New List(Of Tuple(Of String, String, String)) 'Codigo, Descricao, nugrEc 

        ' Each entry holds a code whose last part has six characters, its description, and a
        ' one-letter group (Item3) that is stored with the year link. The code is split below as
        ' first part, second part and last part, e.g. '01.02.04A0A1'.
        lstClassifEc.Add(Tuple.Create("01.02.04A0A1", "Ajudas de custo", "P"))
        lstClassifEc.Add(Tuple.Create("01.02.20PE00", "Conservação de bens - outros", "G"))
        lstClassifEc.Add(Tuple.Create("02.01.050000", "Alimentação - refeições confecionadas", "G"))
        lstClassifEc.Add(Tuple.Create("02.01.060000", "Alimentação - géneros para confecionar", "G"))
        lstClassifEc.Add(Tuple.Create("02.02.14A000", "Estudos e proj. natureza informática", "G"))
        lstClassifEc.Add(Tuple.Create("02.02.14D000", "Estudos, pareceres e projetos - Outros", "G"))
        lstClassifEc.Add(Tuple.Create("02.02.15A0B0", "Formação - TIC - pessoal não docente", "G"))
        lstClassifEc.Add(Tuple.Create("02.02.15B0B0", "Formação - outras - pessoal não docente", "G"))
        lstClassifEc.Add(Tuple.Create("02.02.040000", "Locação de edifícios", "E"))
        lstClassifEc.Add(Tuple.Create("04.05.010000", "Transferências correntes - Admin. Local", "G"))

        lstClassifEc.Add(Tuple.Create("02.01.20M000", "Manuais escolares", "B"))

        lstClassifEc.Add(Tuple.Create("02.02.12B000", "Seguros", "G"))

        lstClassifEc.Add(Tuple.Create("07.01.03A0B0", "Edifícios - conservação e reparação", "H"))
        lstClassifEc.Add(Tuple.Create("07.01.040000", "Construções diversas", "H"))
        lstClassifEc.Add(Tuple.Create("07.01.150000", "Outros investimentos", "H"))

        lstClassifEc.Add(Tuple.Create("07.02.020000", "Habitações - locação financeira", "H"))

        lstClassifEc.Add(Tuple.Create("07.03.020000", "Edifícios - conservação e reparação", "H"))

        lstClassifEc.Add(Tuple.Create("02.01.02A000", "Combustíveis e lubrificantes - viaturas", "C"))
        lstClassifEc.Add(Tuple.Create("02.01.02B000", "Combustíveis e lubrificantes - máquinas", "C"))
        lstClassifEc.Add(Tuple.Create("02.01.02C000", "Combustíveis e lubrificantes - outros", "C"))

        lstClassifEc.Add(Tuple.Create("02.01.040000", "Limpeza e higiene", "D"))

        lstClassifEc.Add(Tuple.Create("02.01.070000", "Vestuário e artigos pessoais", "A"))

        lstClassifEc.Add(Tuple.Create("02.01.08B000", "Material de escritório - consumíveis", "D"))
        lstClassifEc.Add(Tuple.Create("02.01.08C000", "Material de escritório - Outro", "D"))

        lstClassifEc.Add(Tuple.Create("02.01.110000", "Material de consumo clínico", "G"))
        lstClassifEc.Add(Tuple.Create("02.01.150000", "Prémios, condecorações e ofertas", "G"))
        lstClassifEc.Add(Tuple.Create("02.01.160000", "Mercadorias para venda", "G"))


        lstClassifEc.Add(Tuple.Create("02.01.17A000", "Ferramentas e utensílios", "B"))
        lstClassifEc.Add(Tuple.Create("02.01.180000", "Livros e documentação técnica", "B"))


        lstClassifEc.Add(Tuple.Create("02.01.20A000", "Material de educação, cultura e recreio - laboratórios", "B"))
        lstClassifEc.Add(Tuple.Create("02.01.20B000", "Material de educação, cultura e recreio - livros biblioteca", "B"))
        lstClassifEc.Add(Tuple.Create("02.01.20C000", "Material de educação, cultura e recreio - outros biblioteca", "B"))
        lstClassifEc.Add(Tuple.Create("02.01.20D000", "Material de educação, cultura e recreio - desporto e lazer", "B"))
        lstClassifEc.Add(Tuple.Create("02.01.20E000", "Material de educação, cultura e recreio - outros biblioteca", "B"))

        ' The four school-book codes share Classif3 '20M' and SubAlinea '00' and differ only in
        ' Alinea: 'M1', 'M2', 'M3' and 'MS'. The plain '02.01.20M000' above gives Alinea 'M0'.
        lstClassifEc.Add(Tuple.Create("02.01.20M100", "Manuais escolares - 1º ciclo", "B"))
        lstClassifEc.Add(Tuple.Create("02.01.20M200", "Manuais escolares - 2º ciclo", "B"))
        lstClassifEc.Add(Tuple.Create("02.01.20M300", "Manuais escolares - 3º ciclo", "B"))
        lstClassifEc.Add(Tuple.Create("02.01.20MS00", "Manuais escolares - secundário", "B"))


        lstClassifEc.Add(Tuple.Create("02.01.210000", "Outros bens", "D"))

        lstClassifEc.Add(Tuple.Create("02.02.01A000", "Encargos de instalações - água", "C"))
        lstClassifEc.Add(Tuple.Create("02.02.01E000", "Encargos de instalações - eletricidade", "C"))

        lstClassifEc.Add(Tuple.Create("02.02.020000", "Limpeza e higiene", "C"))

        lstClassifEc.Add(Tuple.Create("02.02.03A000", "Conservação de bens - edifícios", "F"))
        lstClassifEc.Add(Tuple.Create("02.02.03B000", "Conservação de bens - equipamento básico", "F"))
        lstClassifEc.Add(Tuple.Create("02.02.03C000", "Conservação de bens - viaturas", "F"))
        lstClassifEc.Add(Tuple.Create("02.02.03D000", "Conservação de bens - equipamento administrativo", "F"))
        lstClassifEc.Add(Tuple.Create("02.02.03E000", "Conservação de bens - outros", "F"))

        lstClassifEc.Add(Tuple.Create("02.02.05A000", "Locação hardware informático", "E"))
        lstClassifEc.Add(Tuple.Create("02.02.05B000", "Locação software informático", "E"))
        lstClassifEc.Add(Tuple.Create("02.02.05C000", "Locação mat. informático - outro", "E"))
        lstClassifEc.Add(Tuple.Create("02.02.080000", "Locação de outros bens", "E"))


        lstClassifEc.Add(Tuple.Create("02.02.09A000", "Comunicações - acessos à internet", "C"))
        lstClassifEc.Add(Tuple.Create("02.02.09B000", "Avença / CTT", "C"))
        lstClassifEc.Add(Tuple.Create("02.02.09C000", "Comunicações fixas de voz", "C"))
        lstClassifEc.Add(Tuple.Create("02.02.09D000", "Comunicações móveis", "C"))
        lstClassifEc.Add(Tuple.Create("02.02.09F000", "Outros serviços de comunicações", "C"))


        lstClassifEc.Add(Tuple.Create("02.02.10A000", "Transportes - visitas de estudo", "A"))
        lstClassifEc.Add(Tuple.Create("02.02.10B000", "Transportes - outras despesas", "A"))
        lstClassifEc.Add(Tuple.Create("02.02.10C000", "Transportes - pessoal", "A"))
        lstClassifEc.Add(Tuple.Create("02.02.10D000", "Transportes - exames", "A"))

        lstClassifEc.Add(Tuple.Create("02.02.13A000", "Deslocações e estadias - exames", "A"))
        lstClassifEc.Add(Tuple.Create("02.02.13B000", "Deslocações e estadias - outros", "A"))

        lstClassifEc.Add(Tuple.Create("02.02.15A0A0", "Formação - TIC - pessoal docente", "G"))
        lstClassifEc.Add(Tuple.Create("02.02.15B0A0", "Formação - outras - pessoal docente", "G"))

        lstClassifEc.Add(Tuple.Create("02.02.17C0A0", "Publicidade - da entidade", "G"))
        lstClassifEc.Add(Tuple.Create("02.02.17C0B0", "Publicidade - de cursos", "G"))
        lstClassifEc.Add(Tuple.Create("02.02.17C0C0", "Publicidade - concursos pessoal docente", "G"))
        lstClassifEc.Add(Tuple.Create("02.02.17C0D0", "Publicidade - concursos pesoal não docente", "G"))
        lstClassifEc.Add(Tuple.Create("02.02.17C0E0", "Publicidade - aquis. bens e serviços", "G"))
        lstClassifEc.Add(Tuple.Create("02.02.17C0F0", "Publicidade - outros", "G"))

        lstClassifEc.Add(Tuple.Create("02.02.180000", "Vigilância e segurança", "G"))

        lstClassifEc.Add(Tuple.Create("02.02.19A0A0", "AT - Impressoras, fotocopiad., scanner", "F"))
        lstClassifEc.Add(Tuple.Create("02.02.19A0B0", "AT - Equipamento informático - outros", "F"))
        lstClassifEc.Add(Tuple.Create("02.02.19B000", "AT - Software informático", "F"))
        lstClassifEc.Add(Tuple.Create("02.02.19C000", "Assistência técnica - outros", "F"))

        lstClassifEc.Add(Tuple.Create("02.02.20A0B0", "Outros TE - contratos de impressão", "G"))
        lstClassifEc.Add(Tuple.Create("02.02.20A0C0", "Outros TE - de natureza informática", "G"))
        lstClassifEc.Add(Tuple.Create("02.02.20E0A0", "Outros TE - outros diversos", "G"))
        lstClassifEc.Add(Tuple.Create("02.02.20E0PE", "TE - Pagamentos à Parque Escolar", "E"))


        lstClassifEc.Add(Tuple.Create("02.02.25B000", "Outros Serviços - Diversos", "G"))
        lstClassifEc.Add(Tuple.Create("02.02.25A000", "Outros serviços - Aluguer de instalações desportivas", "E"))


        lstClassifEc.Add(Tuple.Create("04.03.014239", "Transferências correntes - Estado - DGEstE", "G"))
        lstClassifEc.Add(Tuple.Create("04.08.02B0A0", "Transferências correntes - famílias - outras", "G"))


        lstClassifEc.Add(Tuple.Create("07.01.07A0A0", "Hardware de comunicações", "H"))
        lstClassifEc.Add(Tuple.Create("07.01.07A0B0", "Impressoras, fotocopiadoras, Scanner", "H"))
        lstClassifEc.Add(Tuple.Create("07.01.07A0C0", "Equipamento informático - outros", "H"))

        lstClassifEc.Add(Tuple.Create("07.01.08A0A0", "Software de comunicações", "H"))
        lstClassifEc.Add(Tuple.Create("07.01.08A0B0", "Software - outro", "H"))

        lstClassifEc.Add(Tuple.Create("07.01.09A0BA", "Equip. administrativo p/ escritório", "H"))
        lstClassifEc.Add(Tuple.Create("07.01.09A0B0", "Equip. administrativo - outro", "H"))
        lstClassifEc.Add(Tuple.Create("07.01.09A0BR", "Equip. administrativo p/ reprografia", "H"))

        lstClassifEc.Add(Tuple.Create("07.01.10A0BE", "Equip.  básico - equip. mob. ensino", "H"))
        lstClassifEc.Add(Tuple.Create("07.01.10A0BB", "Equipamento básico - biblioteca", "H"))
        lstClassifEc.Add(Tuple.Create("07.01.10A0BD", "Equipamento básico - desp. e lazer", "H"))
        ' '07.01.10A0BA' splits into Classif3 '10A', Alinea 'A0' and SubAlinea 'BA'. It is told
        ' apart from '07.01.09A0BA' only by Classif3.
        lstClassifEc.Add(Tuple.Create("07.01.10A0BA", "Equipamento básico - alimentação", "H"))

        ' All year links of NovoAno are removed before the list is replayed, so each run rebuilds
        ' the same set of links instead of adding to it. Links of other years are untouched.
        strSQL = "DELETE FROM D_ClassificacaoEcAnoEc WHERE (AnoEconomico = @NovoAno)"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, Parameter("NovoAno", NovoAno))

        ' Loads classifications whose five parts are all non-empty; NULLs also fail <> ''. The
        ' join to the year links drops classifications linked only to negative years, while
        ' unlinked ones stay through ISNULL(..., 0). DISTINCT folds rows repeated by several
        ' links.
        strSQL = "SELECT DISTINCT PK_ClassificacaoEconomica, Classif1, Classif2, Classif3, Alinea, SubAlinea "
        strSQL &= "FROM  D_ClassificacaoEconomica "
        strSQL &= "LEFT OUTER JOIN D_ClassificacaoEcAnoEc on fk_classificacao_economica = pk_classificacaoEconomica "
        strSQL &= "WHERE (Classif1 <> '') AND (Classif2 <> '') AND (Classif3 <> '') AND (Alinea <> '') AND (SubAlinea <> '') "
        strSQL &= "AND ISNULL(anoeconomico,0)>=0"
        ' The table is read once, so classifications created inside the loop below are not in it.
        Dim ClassfifAnoTB = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, EmptyParam)
        Dim sClassifEc As New ClassificacaoEconomicaService


        For Each CLa As Tuple(Of String, String, String) In lstClassifEc
            ' Splits e.g. '01.02.04A0A1' into '01', '02' and '04A0A1'. Alinea is characters 3-4 of
            ' the last part and SubAlinea characters 5-6, giving 'A0' and 'A1'. Classif3 is the
            ' first three characters, '04A', shortened to two when the third is a digit, so
            ' '050000' gives Classif3 '05', Alinea '00' and SubAlinea '00'.
            Dim sp() As String = Split(CLa.Item1, ".")
            '02.02.20A0PE
            Dim classif1 As String = sp(0)
            Dim classif2 As String = sp(1)
            Dim Alinea As String = Mid(sp(2), 3, 2)
            Dim SubAlinea As String = Right(sp(2), 2)
            Dim Classif3 As String = Left(sp(2), 3)
            ' The third character also starts Alinea, so in '04A0A1' the 'A' appears in both
            ' Classif3 and Alinea.
            If IsNumeric(Right(Classif3, 1)) Then
                Classif3 = Left(Classif3, 2)
            End If

            ' Looks for an existing classification with exactly these five parts among the loaded
            ' rows.
            Dim rowlinhasr As DataRow() = ClassfifAnoTB.Select("Classif1 = '" & classif1 & "' AND Classif2 = '" & classif2 & "' AND Classif3 = '" & Classif3 & "' AND Alinea = '" & Alinea & "' AND SubAlinea = '" & SubAlinea & "'")
            Dim IDCE As Integer = 0
            ' Not found, so either an existing row is taken over or a new classification is saved
            ' with 0 as its first argument and the list description.
            If rowlinhasr Is Nothing OrElse rowlinhasr.Count = 0 Then
                'criar nova Classif Economica
                '2022
                'ATENCAO esta parte deve ficar pos logica/regras de negócio que a anterior cria numeros que não têm significado para a logica
                'As anteriores apenas alteravam ligações e o proximo nível vai apenas ligar e criar anos

                If Alinea = "00" AndAlso SubAlinea = "00" Then
                    'procurar link para pai, criar apenas o pai
                    Dim addSBS As String = "SELECT PK_ClassificacaoEconomica FROM D_ClassificacaoEconomica WHERE Classif1='" & classif1 & "' AND Classif2='" & classif2 & "' AND Classif3='" & Classif3 & "' AND ISNULL(Alinea,'')='' AND ISNULL(SubAlinea,'')='' "
                    ' A row with the same three leading parts and empty or NULL Alinea and
                    ' SubAlinea is looked up. Only the first such row is used.
                    Dim tbAddSBS = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, addSBS, EmptyParam)
                    If tbAddSBS.Rows.Count > 0 Then
                        IDCE = DataRows.Try(tbAddSBS.Rows(0), "PK_ClassificacaoEconomica", 0)
                        ' Setting '00'/'00' reuses the row instead of adding a duplicate, and it
                        ' lets the non-empty filter of the loaded query find the row on later
                        ' runs.
                        Dim sbsSQL As String = "UPDATE D_ClassificacaoEconomica SET Alinea='00', SubAlinea='00', modifiedOn=GETDATE(), modifiedBy=@UtilizadorLOG WHERE PK_ClassificacaoEconomica=" & IDCE
                        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sbsSQL, Parameter("UtilizadorLOG", UtilizadorLOG))
                    Else
                        IDCE = sClassifEc.SaveclassifEconomica(0, classif1, classif2, Classif3, Alinea, SubAlinea, CLa.Item2, UtilizadorLOG, False)
                    End If
                Else
                    'criar normal
                    IDCE = sClassifEc.SaveclassifEconomica(0, classif1, classif2, Classif3, Alinea, SubAlinea, CLa.Item2, UtilizadorLOG, False)
                End If
            Else
                ' Found, so its PK is reused. The description from the list is not applied to an
                ' existing row.
                IDCE = DataRows.Try(rowlinhasr(0), "PK_ClassificacaoEconomica", 0)
            End If
            ' With IDCE of 0 no link is written. Otherwise a year link is saved for NovoAno with
            ' the entry's group letter, e.g. 'P' for '01.02.04A0A1'.
            If IDCE = 0 Then
                'n.a.
            Else
                'codigo tabelado
                sClassifEc.SaveClassifAnoEcon(0, IDCE, NovoAno, CLa.Item3, True, UtilizadorLOG)
            End If

        Next 'CLa In lstClassifEc

        ' Extra classifications, only for NovoAno of 2022 or later. Unlike the list, each call
        ' passes the three leading parts, their dotted join, a description, two two-character
        ' parts, the year, the user and a group letter. This matches the split above, e.g. '01',
        ' '02', '04A' with 'A0' and 'A2' for code 01.02.04A0A2.
        If NovoAno >= 2022 Then
            ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("01", "02", "04A",
                                                                             "01.02.04A",
                                                                             "Ajudas de Custo - Docentes - Exames",
                                                                             "A0",
                                                                             "A2", NovoAno, UtilizadorLOG, "P")
            ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("01", "02", "04B",
                                                                             "01.02.04B",
                                                                             "Ajudas de Custo – Não Docente",
                                                                             "B0",
                                                                             "00", NovoAno, UtilizadorLOG, "P")

            ' '02.01.01' with '00' and '00' has a two-character third part, like list codes whose
            ' third character is a digit.
            ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "01", "01",
                                                                                               "02.01.01",
                                                                                               "Matérias primas e subsidiárias",
                                                                                               "00", "00",
                                                                                               NovoAno,
                                                                                               UtilizadorLOG, "G")
            ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "25C",
                                                                                               "02.02.25C",
                                                                                               "Comissões e serviços bancários",
                                                                                               "C0", "00",
                                                                                               NovoAno,
                                                                                               UtilizadorLOG, "G")
            ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("07", "01", "09A",
                                                                                               "07.01.09A",
                                                                                               "Equip. administrativo - Mob. escritório e de arquivo",
                                                                                               "A0", "BM",
                                                                                               NovoAno,
                                                                                               UtilizadorLOG, "H")
            ' Five calls under 07.01.10A share 'A0' and differ only in the last two characters:
            ' 'BF', 'BG', 'BH', 'BI' and 'BR'. These sit beside 'BA', 'BB', 'BD' and 'BE' from the
            ' list.
            ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("07", "01", "10A",
                                                                                               "07.01.10A",
                                                                                               "Equipamento básico - Limpeza e conservação",
                                                                                               "A0", "BF",
                                                                                               NovoAno,
                                                                                               UtilizadorLOG, "H")
            ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("07", "01", "10A",
                                                                                               "07.01.10A",
                                                                                               "Equipamento básico - outro",
                                                                                               "A0", "BG",
                                                                                               NovoAno,
                                                                                               UtilizadorLOG, "H")
            ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("07", "01", "10A",
                                                                                               "07.01.10A",
                                                                                               "Equipamento Básico – Outro equipamento para investigação e formação",
                                                                                               "A0", "BH",
                                                                                               NovoAno,
                                                                                               UtilizadorLOG, "H")
            ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("07", "01", "10A",
                                                                                               "07.01.10A",
                                                                                               "Equip. Básico - Equip. desenho, topografia e cartografia",
                                                                                               "A0", "BI",
                                                                                               NovoAno,
                                                                                               UtilizadorLOG, "H")
            ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("07", "01", "10A",
                                                                                               "07.01.10A",
                                                                                               "Equip. Básico - Equip. Agrícola e Pecuário",
                                                                                               "A0", "BR",
                                                                                               NovoAno,
                                                                                               UtilizadorLOG, "H")
            ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("07", "01", "11A",
                                                                                                   "07.01.11A",
                                                                                                   "Ferramentas e Utensílios",
                                                                                                   "A0", "A0",
                                                                                                   NovoAno,
                                                                                                   UtilizadorLOG, "H")

        End If

        '################# 3 - ATUALIZAÇÃO DE RUBRICAS de Contabilidade Tabelada  ################
        'Set novas Alineas Contabilidade
        strSQL = "SELECT " & D_RubricasContabilidade.PK_RubricasContabilidadeColumn.QualifiedName & " "
        strSQL &= "FROM " & Tables.D_RubricasContabilidade & " "
        ' Twelve retired codes, each written as the heading code, one space, then alinea and
        ' subalinea joined, and quoted for the IN list.
        Dim rubrcsAEliminar As String = "'06.02.03 C000', '06.02.03 C009', '06.02.03 D0D0', '11.02.00 0000', '11.02.00 C009', '04.03.01 4239', '06.02.03 D009', "
        rubrcsAEliminar &= "'04.05.01 B100', '04.05.01 B200', '04.05.01 B300', '04.05.01 B400', '04.05.01 B500'"
        ' Matches the concatenation of Rubrica, a space, RubricaAlinea and SubAlinea against that
        ' list. E.g. Rubrica '06.02.03' whose two parts join to 'C000' gives '06.02.03 C000'. No
        ' year filter is applied here; the year limit sits on the folio delete.
        strSQL &= "WHERE (" & D_RubricasContabilidade.RubricaColumn.QualifiedName & " + ' ' + " & D_RubricasContabilidade.RubricaAlineaColumn.QualifiedName & " + " & D_RubricasContabilidade.SubAlineaColumn.QualifiedName & " IN (" & rubrcsAEliminar & ")) "
        Dim rubrcsAEliminarTB = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, EmptyParam)
        Dim RubrcsApagarFolio As New List(Of Integer)
        If rubrcsAEliminarTB.Rows.Count > 0 Then
            ' ColumnAsList turns the PK column into the integer list used for the folio delete.
            RubrcsApagarFolio = rubrcsAEliminarTB.ColumnAsList("PK_RubricasContabilidade").ToList()
        End If
        ' Skipped when no heading matched, so the DELETE is never sent with an empty list.
        If RubrcsApagarFolio.Count > 0 Then
            ' Deletes the folios of NovoAno linked to the listed headings, except those whose
            ' description contains "COLUNA6" or "COLUNA 6". Folios with a NULL FK or NULL
            ' Descricao also survive, since IN and NOT LIKE give unknown on NULL.
            strSQL = "DELETE FROM " & Tables.D_Folio & " WHERE (" & D_Folio.Columns.AnoEconomico & " = @NovoAno) AND (" & D_Folio.Columns.FK_RubricaDaContabilidade & " IN " & UtilService.BuildIN(RubrcsApagarFolio, "") & ") AND REPLACE(" & D_Folio.Columns.Descricao & ",'COLUNA 6','COLUNA6') NOT LIKE '%COLUNA6%'"
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, Parameter("NovoAno", NovoAno))
        End If
        '################# 4 - UPDATE SALDOS INICIAIS - Coluna 5 e Re-Insert dos de baixo  #####################


        'Apagar Saldos Iniciasa Coluna 5
        Dim AnoEc As New AnoEconomicoConfService
        ' The year object is built from the Ano column and NovoAno, and only its PK_AnoEconomico
        ' is used, in the balance update.
        Dim NewAEconomico As New D_AnoEconomico(D_AnoEconomico.Columns.Ano, NovoAno)
        ' Column-5 opening balances of NovoAno are deleted first. UpdateSaldosIniciais then gets
        ' the previous and the new year, e.g. 2021 and 2022, with the label 'Novo Ano 2022'.
        ' UsaAse is used only here.
        AnoEc.DeleteSaldosIniciasColuna5(1, NovoAno, UtilizadorLOG)
        AnoEc.UpdateSaldosIniciais(NewAEconomico.PK_AnoEconomico, 1, NovoAno - 1, NovoAno,
                                   "Novo Ano " & NovoAno & "",
                                   UtilizadorLOG, UsaAse, False)
        '###################### 5 - CriaNovasFF, AvisoAno, Rubricas Receita, Despesa

        'Mudar Rubrica para Penalidades
        strSQL = "UPDATE D_RubricasOrcamentais SET CodigoInternoCol6 = 1, Ativo = 1 WHERE (AnoEconomico = @NovoAno) AND (Coluna = 6) AND (Descricao = 'Penalidade Manuais MEGA') "
        ' Marks the column-6 budget heading of NovoAno with that exact description as active and
        ' sets CodigoInternoCol6 to 1. With no matching row, nothing changes.
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, Parameter("NovoAno", NovoAno))


        ' Source 488096 is created with order 250. Source 483102 follows with order 222 and is
        ' created before the headings that name it as their source.
        Call ActualizacoesFuncoes.CriaNovaFonteFinanciamento("488096", NovoAno, UtilizadorLOG, 250)

        strSQL = "SELECT PK_ReceitaEstado FROM D_ReceitasEstado WHERE (RIGHT(Rubrica, 3) = '.13') AND (AnoEconomico = @NovoAno) "
        ' Checks for NovoAno revenue headings whose code ends in '.13'. Only if some exist are the
        ' three tables below updated, so when D_ReceitasEstado has none, E_OrcamentoReceitaValores
        ' and M_ReceitasNaoCobradas keep any '.13' codes they hold.
        Dim tbUpdateR = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, Parameter("NovoAno", NovoAno))
        If tbUpdateR.Rows.Count > 0 Then
            ' REPLACE changes every '.13' in the text, while the WHERE tests only the last three
            ' characters; e.g. '06.03.01.99.13' becomes '06.03.01.99.11'. These UPDATEs are passed
            ' to SQL.Q with the user and the year as parameters.
            Dim rawSQL As String = "UPDATE D_ReceitasEstado SET Rubrica = REPLACE(Rubrica,'.13','.11'), ModifiedOn = GETDATE(), ModifiedBy = @UtilizadorLOG WHERE (RIGHT(Rubrica, 3) = '.13') AND (AnoEconomico = @NovoAno) "
            SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, rawSQL, Parameter("UtilizadorLOG", UtilizadorLOG), New System.Data.SqlClient.SqlParameter() {Parameter("NovoAno", NovoAno)})
            ' E_OrcamentoReceitaValores gets its year filter from its parent E_OrcamentoReceita,
            ' joined on FK_OrcamentoReceita.
            rawSQL = "UPDATE E_OrcamentoReceitaValores SET Rubrica = REPLACE(Rubrica,'.13','.11'), ModifiedOn = GETDATE(), ModifiedBy = @UtilizadorLOG "
            rawSQL &= "FROM E_OrcamentoReceita INNER JOIN "
            rawSQL &= "E_OrcamentoReceitaValores ON E_OrcamentoReceita.PK_OrcamentoReceita = E_OrcamentoReceitaValores.FK_OrcamentoReceita "
            rawSQL &= "WHERE (RIGHT(Rubrica, 3) = '.13') AND (E_OrcamentoReceita.AnoEconomico = @NovoAno) "
            SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, rawSQL, Parameter("UtilizadorLOG", UtilizadorLOG), New System.Data.SqlClient.SqlParameter() {Parameter("NovoAno", NovoAno)})
            ' M_ReceitasNaoCobradas holds the code in ClassificacaoReceita and filters on its own
            ' AnoEconomico.
            rawSQL = "UPDATE M_ReceitasNaoCobradas SET ClassificacaoReceita = REPLACE(ClassificacaoReceita,'.13','.11'), ModifiedOn = GETDATE(), ModifiedBy = @UtilizadorLOG WHERE (RIGHT(ClassificacaoReceita, 3) = '.13') AND (AnoEconomico = @NovoAno) "
            SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, rawSQL, Parameter("UtilizadorLOG", UtilizadorLOG), New System.Data.SqlClient.SqlParameter() {Parameter("NovoAno", NovoAno)})
        End If


        Call ActualizacoesFuncoes.CriaNovaFonteFinanciamento("483102", NovoAno, UtilizadorLOG, 222)


        ' Revenue headings are created for NovoAno under the named source with the fixed value 5,
        ' a code, a long description and an abbreviation.
        Call ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("483102", 5, "06.03.06.01.77", "Estado - Participação comunitária em projectos co-financiados (Orçamento receita/ nota de receita)", "Partic. Proj. Co-Financ.", NovoAno, UtilizadorLOG)


        ' Code 06.05.01.99.77 is created under 541017 and 541019 here. Sources 541095 and 541096
        ' get the same code at the end.
        Call ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("541017", 5, "06.05.01.99.77", "Transferências correntes - Administração Local - Continente", "Transf. Corr. - Continente", NovoAno, UtilizadorLOG)
        Call ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("541019", 5, "06.05.01.99.77", "Transferências correntes - Administração Local - Continente", "Transf. Corr. - Continente", NovoAno, UtilizadorLOG)

        Call ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("483102", 5, "06.07.01.01.77", "Trf. Correntes - instituições s/ fins lucrativos", "Trf. Corr. - Inst s/ fim lucr.", NovoAno, UtilizadorLOG)
        'ALterar Rubricas Movimentos 'EXTRA

        Call ActualizacoesFuncoes.UpdateRubricaDescricaoReceitaEstado("06.05.01.99.77", "Rec proprias escolas-Agr escolas -Continente-Outras", "06.05.01.99.77", NovoAno, UtilizadorLOG)

        strSQL = "select * from d_receitasestado where anoeconomico=@NovoAno and rubrica='06.07.01.01.77'"
        ' Every NovoAno row still coded 06.07.01.01.77 is loaded, including one the call above may
        ' have added.
        Dim tbTr = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, Parameter("NovoAno", NovoAno))
        Dim didDelete As New List(Of Integer)
        For Each r As DataRow In tbTr.Rows
            Dim did As Integer = DataRows.Try(r, "PK_ReceitaEstado", 0)
            didDelete.Add(did)
            ' Each such row is recoded to 06.07.01.00.00 with a new abbreviation, and its PK is
            ' kept for the budget-heading step.
            strSQL = "UPDATE d_receitasestado SET Rubrica = '06.07.01.00.00', Abreviatura = 'Transf. Inst. S/ Fins Lucr.', ModifiedON = GETDATE(), ModifiedBy = @UtilizadorLOG WHERE (PK_ReceitaEstado = @PK)"
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, Parameter("UtilizadorLOG", UtilizadorLOG), New System.Data.SqlClient.SqlParameter() {Parameter("PK", did)})
        Next
        ' Budget headings linked to those rows are renamed, but only where the description equals
        ' the abbreviation text passed above ('Trf. Corr. - Inst s/ fim lucr.'). They then carry
        ' the same text as the recoded rows. The step is skipped when no row was recoded.
        If didDelete.Count > 0 Then
            strSQL = "SELECT * FROM d_rubricasorcamentais WHERE (FK_ReceitaEstado IN " & UtilService.BuildIN(didDelete, "") & ") AND (Descricao = 'Trf. Corr. - Inst s/ fim lucr.')"
            tbTr = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, EmptyParam)
            For Each ri As DataRow In tbTr.Rows
                strSQL = "UPDATE d_rubricasorcamentais SET Descricao = 'Transf. Inst. S/ Fins Lucr.', ModifiedON = GETDATE(), ModifiedBy = @UtilizadorLOG WHERE (PK_RubricaOrcamental = " & DataRows.Try(ri, "PK_RubricaOrcamental", 0) & ")"
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, Parameter("UtilizadorLOG", UtilizadorLOG))
            Next
        End If

        ' Code 06.03.01.99.77 is created under eight sources. Among them are 513017 and 513019,
        ' the replacement numbers from section 1, so this runs after those sources were renumbered
        ' or created.
        Call ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("319019", 5, "06.03.01.99.77", "Rec. próprias escolas/Agrup. escolas - Outras/Estado/Adm. Ctral", "Rec. própr. - Outras/Estado/Adm. Ctral", NovoAno, UtilizadorLOG)

        Call ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("541019", 5, "06.03.01.99.77", "Rec. próprias escolas/Agrup. escolas - Outras/Estado/Adm. Ctral", "Rec. própr. - Outras/Estado/Adm. Ctral", NovoAno, UtilizadorLOG)
        Call ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("319017", 5, "06.03.01.99.77", "Rec. próprias escolas/Agrup. escolas - Outras/Estado/Adm. Ctral", "Rec. própr. - Outras/Estado/Adm. Ctral", NovoAno, UtilizadorLOG)

        Call ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("513017", 5, "06.03.01.99.77", "Rec. próprias escolas/Agrup. escolas - Outras/Estado/Adm. Ctral", "Rec. própr. - Outras/Estado/Adm. Ctral", NovoAno, UtilizadorLOG)
        Call ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("513019", 5, "06.03.01.99.77", "Rec. próprias escolas/Agrup. escolas - Outras/Estado/Adm. Ctral", "Rec. própr. - Outras/Estado/Adm. Ctral", NovoAno, UtilizadorLOG)

        Call ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("311017", 5, "06.03.01.99.77", "Rec. próprias escolas/Agrup. escolas - Outras/Estado/Adm. Ctral", "Rec. própr. - Outras/Estado/Adm. Ctral", NovoAno, UtilizadorLOG)


        Call ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("541095", 5, "06.03.01.99.77", "Rec. próprias escolas/Agrup. escolas - Outras/Estado/Adm. Ctral", "Rec. própr. - Outras/Estado/Adm. Ctral", NovoAno, UtilizadorLOG)
        Call ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("541096", 5, "06.03.01.99.77", "Rec. próprias escolas/Agrup. escolas - Outras/Estado/Adm. Ctral", "Rec. própr. - Outras/Estado/Adm. Ctral", NovoAno, UtilizadorLOG)


        ' Adds 06.05.01.99.77 under 541095 and 541096, after the calls for 541017 and 541019
        ' above.
        Call ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("541095", 5, "06.05.01.99.77", "Transferências correntes - Administração Local - Continente", "Transf. Corr. - Continente", NovoAno, UtilizadorLOG)
        Call ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("541096", 5, "06.05.01.99.77", "Transferências correntes - Administração Local - Continente", "Transf. Corr. - Continente", NovoAno, UtilizadorLOG)


    End Sub


End Class
End Namespace
