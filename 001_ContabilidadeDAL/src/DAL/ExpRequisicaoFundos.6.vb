' Builds the list of personnel pay lines for one year, month and funding source, with one
' DadosExpPessoal entry per returned row. A first pass reads salary items joined to staff, rubric,
' link and category data. It maps the link code through two lookup tables and formats the contract
' dates. A second pass reads extra values that have no salary record, skips people already in the
' list, and derives weekly hours, base salary and activity from service-time, yearly index and
' category data. GetIndiceNivel and GetVencimentoBasePeloIndice supply the index and base salary,
' and every query uses Cnn when it is non-empty, else the default Pessoal connection.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Extensions.Collections
Imports ContabilidadeDAL.SubSonicHelper.ConnString

Namespace DAL
    Partial Public Class ExpRequisicaoFundos

        ''' <summary>
        ''' Ano, Mes and FF filter both passes. The list returned can hold several entries per
        ''' person in the first pass, one for each matching rubric, and it is empty when neither
        ''' query returns rows.
        ''' </summary>
        Public Function GetDadosPessoal(Ano As Integer, Mes As Integer, FF As String, Optional Cnn As String = "") As List(Of DadosExpPessoal)
            Dim DadosPessoal As New List(Of DadosExpPessoal)

            'Remunerações Certas
            Dim StrSQL As String = "SELECT Vencimentos.PK_Vencimento, Pessoal.DOCENTE, TabelaRubricas.CodigoInterno, TabelaRubricas.ClassificacaoEconomica, TabelaRubricas.Designacao, ME_Acessos.CodVinc, "
            StrSQL &= "ME_Acessos.VinculoContinente, ME_Acessos.DescricaoMISI, Vencimentos.Indice, Vencimentos.HorarioSemanal, Vencimentos.FK_Pessoal, Vencimentos.Actividade, "
            StrSQL &= "VencimentosAbonos.Valor, TabelaRubricas.TipoAbono, Pessoal.CF, Vencimentos.VencimentoBase, CategoriaProfissional.CodME, Vencimentos.Actividade, Vencimentos.HorarioCompleto, "
            StrSQL &= "Pessoal.InicioContrato, Pessoal.TermoContrato, Pessoal.Escalao, Pessoal.Vinculo "
            StrSQL &= "FROM Vencimentos INNER JOIN "
            StrSQL &= "VencimentosAbonos ON Vencimentos.PK_Vencimento = VencimentosAbonos.FK_Vencimento INNER JOIN "
            StrSQL &= "TabelaRubricas ON VencimentosAbonos.FK_Abono = TabelaRubricas.Pk_TabelaRubrica INNER JOIN "
            StrSQL &= "Pessoal ON Vencimentos.FK_Pessoal = Pessoal.PK_Pessoal INNER JOIN "
            StrSQL &= "ME_Acessos ON Vencimentos.FK_Vinculo = ME_Acessos.PK_MEAcessos INNER JOIN "
            StrSQL &= "CategoriaProfissional ON Pessoal.ID_Categoria = CategoriaProfissional.PK_CategoriaProfissional "
            ' Only items with a non-zero Valor are selected here, and only salary records whose
            ' FonteFinanciamento equals FF.
            StrSQL &= "WHERE (Vencimentos.Ano = @Ano) AND (Vencimentos.Mes = @Mes) AND (VencimentosAbonos.Valor <> 0) AND (Vencimentos.FonteFinanciamento = @FF) "

            ' From 2022 on, a UNION adds every item of salary records whose TotalReceber is 0,
            ' zero-valued items included. UNION drops rows identical across both selects, so a
            ' non-zero item of such a record is returned once.
            If Ano >= 2022 Then
                StrSQL &= "UNION "

                StrSQL &= "SELECT Vencimentos.PK_Vencimento, Pessoal.DOCENTE, TabelaRubricas.CodigoInterno, TabelaRubricas.ClassificacaoEconomica, TabelaRubricas.Designacao, ME_Acessos.CodVinc, "
                StrSQL &= "ME_Acessos.VinculoContinente, ME_Acessos.DescricaoMISI, Vencimentos.Indice, Vencimentos.HorarioSemanal, Vencimentos.FK_Pessoal, Vencimentos.Actividade, "
                StrSQL &= "VencimentosAbonos.Valor, TabelaRubricas.TipoAbono, Pessoal.CF, Vencimentos.VencimentoBase, CategoriaProfissional.CodME, Vencimentos.Actividade, Vencimentos.HorarioCompleto, "
                StrSQL &= "Pessoal.InicioContrato, Pessoal.TermoContrato, Pessoal.Escalao, Pessoal.Vinculo "
                StrSQL &= "FROM Vencimentos INNER JOIN "
                StrSQL &= "VencimentosAbonos ON Vencimentos.PK_Vencimento = VencimentosAbonos.FK_Vencimento INNER JOIN "
                StrSQL &= "TabelaRubricas ON VencimentosAbonos.FK_Abono = TabelaRubricas.Pk_TabelaRubrica INNER JOIN "
                StrSQL &= "Pessoal ON Vencimentos.FK_Pessoal = Pessoal.PK_Pessoal INNER JOIN "
                StrSQL &= "ME_Acessos ON Vencimentos.FK_Vinculo = ME_Acessos.PK_MEAcessos INNER JOIN "
                StrSQL &= "CategoriaProfissional ON Pessoal.ID_Categoria = CategoriaProfissional.PK_CategoriaProfissional "
                StrSQL &= "WHERE (Vencimentos.Ano = @Ano) AND (Vencimentos.Mes = @Mes) AND (Vencimentos.TotalReceber = 0) AND (Vencimentos.FonteFinanciamento = @FF) "
            End If

            ' Maps ME_Acessos.CodVinc to CodVinculo, read through Try with 0 as fallback for codes
            ' not listed. For example, CodVinc 3 gives 4 and CodVinc 5 gives 0.
            Dim Indice100D As New Dictionary(Of Integer, Integer)
            Indice100D.Add(1, 1)
            Indice100D.Add(2, 2)
            Indice100D.Add(3, 4)
            Indice100D.Add(4, 5)
            Indice100D.Add(9, 8)
            Indice100D.Add(0, 7)
            Indice100D.Add(999, 0)
            Indice100D.Add(10, 0)
            Indice100D.Add(11, 0)
            Indice100D.Add(12, 0)
            Indice100D.Add(13, 0)
            Indice100D.Add(9999, 0)
            Indice100D.Add(5, 0)

            ' Second mapping of the same CodVinc, feeding CodVinculo_V2. CodVinc 3 gives 2 and 5
            ' gives 8, while 9, present in the first table, is absent here and gives 0. A row
            ' without CodVinc defaults to 8, which is in neither table, so both codes become 0.
            Dim Indice100ND As New Dictionary(Of Integer, Integer)
            Indice100ND.Add(1, 1)
            Indice100ND.Add(2, 7)
            Indice100ND.Add(3, 2)
            Indice100ND.Add(4, 3)
            Indice100ND.Add(5, 8)
            Indice100ND.Add(0, 5)
            Indice100ND.Add(999, 8)
            Indice100ND.Add(10, 8)
            Indice100ND.Add(11, 8)
            Indice100ND.Add(12, 8)
            Indice100ND.Add(13, 8)
            Indice100ND.Add(9999, 8)

            'Tem que haver aqui tb a parte com a PKVencimento <=0, nomeadamente Co-Financiamento de abono de familia/Ajuda de custo para recem-contratatos
            Dim dt As New DataTable
            ' A non-empty Cnn replaces the default Pessoal connection. Both branches bind the same
            ' three parameters named in the SQL.
            If Cnn <> "" Then
                dt = SQL.Q(Cnn, StrSQL, SQL.Parameter("Ano", Ano), SQL.Parameter("Mes", Mes), SQL.Parameter("FF", FF))
            Else
                dt = SQL.Q(SubsonicProviderHelpers.Pessoal, StrSQL, SQL.Parameter("Ano", Ano), SQL.Parameter("Mes", Mes), SQL.Parameter("FF", FF))
            End If
            'rubrica Suplem instalacao CN dá problema. Não vou para o R6, insere-se à mão.

            For Each dr As DataRow In dt.Rows


                ' Each row is one item of one salary record, so a person with three non-zero items
                ' yields three entries sharing PKPessoal.
                Dim DadosPE As New DadosExpPessoal
                DadosPE.PKVencimento = dr.Try("PK_Vencimento", 0)
                DadosPE.PKPessoal = dr.Try("FK_Pessoal", 0)
                ' DOCENTE is trimmed and only "S" marks a teacher. Any other value, or a missing
                ' one (defaulting to "N"), gives type PND.
                Dim Docente As String = dr.Try(Of String)("DOCENTE", "N").Trim()
                DadosPE.Tipo = If(Docente = "S", "PD", "PND")
                Dim CodVinc As Integer = dr.Try("CodVinc", 8)
                DadosPE.CodVinculo = Indice100D.Try(CodVinc, 0)
                DadosPE.CodVinculo_V2 = Indice100ND.Try(CodVinc, 0)
                ' The index depends on the teacher flag. Non-teachers may get their Escalao in
                ' place of Indice; see GetIndiceNivel.
                DadosPE.Indice = GetIndiceNivel(Docente, dr.Try(Of String)("Indice", ""), dr.Try(Of String)("Escalao", ""))
                DadosPE.HorarioSemanal = dr.Try(Of Double)("HorarioSemanal", 0)
                DadosPE.HorarioCompleto = dr.Try(Of Double)("HorarioCompleto", 0)


                DadosPE.CodigoInterno = dr.Try(Of String)("CodigoInterno", "")
                ' The rubrics ND140 and D90 force CodVinculo to 6 and CodVinculo_V2 to 4, whatever
                ' the lookup tables gave.
                If {"ND140", "D90"}.Contains(DadosPE.CodigoInterno) Then
                    DadosPE.CodVinculo = 6
                    DadosPE.CodVinculo_V2 = 4
                End If
                ' The NIF comes from Pessoal.CF and falls back to "0" when missing.
                DadosPE.NIF = dr.Try(Of String)("CF", "0")
                DadosPE.VencimentoBase = dr.Try(Of Double)("VencimentoBase", 0)
                'Com base no jáem utilizado no R3 achei que estes códigos eram para ir carregando novas atualizações
                If Docente = "S" Then
                    ' The category is the CodME prefixed by D or N, so CodME "12" becomes "D12"
                    ' for a teacher and "N12" otherwise.
                    DadosPE.CategoriaProfissional = "D" & dr.Try(Of String)("CodME", "")
                Else
                    DadosPE.CategoriaProfissional = "N" & dr.Try(Of String)("CodME", "")
                End If
                ' In this pass the activity is taken as stored on the salary record. The second
                ' pass derives it from the category instead.
                DadosPE.Atividade = dr.Try("Actividade", 0)
                ' 1 January 1900 is the sentinel for a missing date. Vinculo 1 or 2 forces both
                ' dates to it, so those contracts export empty start and end dates.
                Dim DtInicio As Date = dr.Try(Of DateTime)("InicioContrato", New DateTime(1900, 1, 1)).Date
                Dim DtTermo As Date = dr.Try(Of DateTime)("TermoContrato", New DateTime(1900, 1, 1)).Date
                If (dr.Try("Vinculo", 0) = 2 OrElse dr.Try("Vinculo", 0) = 1) Then
                    DtInicio = New DateTime(1900, 1, 1).Date
                    DtTermo = New DateTime(1900, 1, 1).Date
                End If
                ' A sentinel date becomes an empty string, and any other date is formatted by
                ' To_ddmmyyyy_ZeroPadded.
                DadosPE.InicioContrato = If(DtInicio = New DateTime(1900, 1, 1).Date, "", DtInicio.To_ddmmyyyy_ZeroPadded)
                DadosPE.FimContrato = If(DtTermo = New DateTime(1900, 1, 1).Date, "", DtTermo.To_ddmmyyyy_ZeroPadded)
                ' All spaces are removed from the economic classification, so "01 01 03" becomes
                ' "010103".
                DadosPE.ClassifEconomica = Replace(dr.Try(Of String)("ClassificacaoEconomica", ""), " ", "")
                DadosPE.ValorRubrica = dr.Try(Of Double)("Valor", 0)

                DadosPessoal.Add(DadosPE)
            Next

            ' Second query, for extra values on pay sheets with FK_Vencimento <= 0, which have no
            ' salary record. It selects 0 for hours, activity and base salary, which are computed
            ' below. The link is joined through Pessoal.Vinculo because there is no Vencimentos
            ' row.
            StrSQL = "SELECT FolhaVencDescRubVencExtra.FK_Vencimento AS PK_Vencimento, Pessoal.DOCENTE, TabelaRubricas.CodigoInterno, TabelaRubricas.ClassificacaoEconomica, TabelaRubricas.Designacao, ME_Acessos.CodVinc, "
            StrSQL &= "ME_Acessos.VinculoContinente, ME_Acessos.DescricaoMISI, Pessoal.Indice AS Indice, 0 AS HorarioSemanal, FolhaVencDescRubVencExtra.FK_Pessoal, 0 AS Actividade, "
            StrSQL &= "FolhaVencDescRubVencExtra.ValorExtra AS Valor, TabelaRubricas.TipoAbono, Pessoal.CF, 0 AS VencimentoBase, CategoriaProfissional.CodME, 0 AS HorarioCompleto, Pessoal.InicioContrato, "
            StrSQL &= "Pessoal.TermoContrato, Pessoal.ID_Categoria, Pessoal.RemuneracaoTransitoria, Pessoal.Escalao, Pessoal.Vinculo "
            StrSQL &= "FROM FolhaVencDescRubVencExtra INNER JOIN "
            StrSQL &= "Pessoal ON FolhaVencDescRubVencExtra.FK_Pessoal = Pessoal.PK_Pessoal INNER JOIN "
            StrSQL &= "FolhasVencimentosDescricaoRubricas ON FolhaVencDescRubVencExtra.FK_FolhaVencDescrRubr = FolhasVencimentosDescricaoRubricas.PK_FolhasVencimentosDescricaoRubricas INNER JOIN "
            StrSQL &= "FolhasVencimentosDescricao ON FolhasVencimentosDescricaoRubricas.FK_FolhaVencimentosDescricao = FolhasVencimentosDescricao.PK_FolhasVencimentosDescricao INNER JOIN "
            StrSQL &= "FolhasVencimentos ON FolhasVencimentosDescricao.FK_FolhaVencimentos = FolhasVencimentos.PK_FolhasVencimentos INNER JOIN "
            StrSQL &= "TabelaRubricas ON FolhasVencimentosDescricaoRubricas.FK_Rubrica = TabelaRubricas.Pk_TabelaRubrica INNER JOIN "
            StrSQL &= "ME_Acessos ON Pessoal.Vinculo = ME_Acessos.PK_MEAcessos INNER JOIN "
            StrSQL &= "CategoriaProfissional ON Pessoal.ID_Categoria = CategoriaProfissional.PK_CategoriaProfissional "
            ' Year, month and funding source are taken from the pay sheet header in
            ' FolhasVencimentos, not from a salary record.
            StrSQL &= "WHERE  (FolhasVencimentos.Ano = @Ano) AND (FolhasVencimentos.Mes = @Mes) AND (FolhaVencDescRubVencExtra.FK_Vencimento <= 0) AND (FolhasVencimentos.FonteFinanciamento = @FF)"
            If Cnn <> "" Then
                dt = SQL.Q(Cnn, StrSQL, SQL.Parameter("Ano", Ano), SQL.Parameter("Mes", Mes), SQL.Parameter("FF", FF))
            Else
                dt = SQL.Q(SubsonicProviderHelpers.Pessoal, StrSQL, SQL.Parameter("Ano", Ano), SQL.Parameter("Mes", Mes), SQL.Parameter("FF", FF))
            End If
            ' Holds the FK_Pessoal of every extra row. All further queries run only when this
            ' second query returned rows.
            Dim VBsRangeFromGroupingByContacto As New List(Of Integer)
            If dt.Rows.Count > 0 Then
                VBsRangeFromGroupingByContacto = dt.ColumnAsList("FK_Pessoal")

                'Para este segmento de pessoal que é inserido apenas no Inovar não temos os dados de TempoServoçoe
                StrSQL = "SELECT FK_Pessoal, AnoDescricao, DataInicio, HorarioFonteFinanc111, HorarioCompleto, HorarioFonteFinanc242, HorarioFonteFinanc123 " +
                "FROM  PessoalTempoServico " +
                "WHERE (FK_Pessoal IN " + UtilService.BuildIN(VBsRangeFromGroupingByContacto, "") + ")"
                ' Loads service-time rows for all those people without a year filter. Each row is
                ' later matched in memory by FK_Pessoal and AnoDescricao.
                Dim dtTS As New DataTable
                If Cnn <> "" Then
                    dtTS = SQL.Q(Cnn, StrSQL, SQL.EmptyParam)
                Else
                    dtTS = SQL.Q(SubsonicProviderHelpers.Pessoal, StrSQL, SQL.EmptyParam)
                End If

                ' These stay 0 when the year has no general data row, which makes any index-based
                ' base salary 0.
                Dim Indice100DocentesAno As Double = 0
                Dim Indice100NDocentesAno As Double = 0

                ' Only the row for FK_Escola 1 and AnoCivil = Ano is read, and only its first row
                ' is used.
                StrSQL = "SELECT  Indice100Docentes, Indice100NDocentes FROM TabelaDadosGeraisVencimentos WHERE (FK_Escola = 1) AND (AnoCivil = @Ano)"
                Dim dtDG As New DataTable
                If Cnn <> "" Then
                    dtDG = SQL.Q(Cnn, StrSQL, SQL.Parameter("Ano", Ano))
                Else
                    dtDG = SQL.Q(SubsonicProviderHelpers.Pessoal, StrSQL, SQL.Parameter("Ano", Ano))
                End If
                If dtDG.Rows.Count > 0 Then
                    Indice100DocentesAno = dtDG.Rows(0).Try(Of Double)("Indice100Docentes", 0)
                    Indice100NDocentesAno = dtDG.Rows(0).Try(Of Double)("Indice100NDocentes", 0)
                End If

                ' Produces at most one entry per person from the extra rows.
                For Each dr As DataRow In dt.Rows


                    Dim FK_Pessoal As Integer = dr.Try("FK_Pessoal", 0)
                    ' DadosPessoal also receives the entries added in this loop. A person is
                    ' therefore skipped when they have a first-pass entry, and any extra row after
                    ' their first one here is dropped too.
                    If DadosPessoal.Exists(Function(x) x.PKPessoal = FK_Pessoal) Then Continue For

                    Dim DadosPE As New DadosExpPessoal
                    DadosPE.PKVencimento = dr.Try("PK_Vencimento", 0)
                    DadosPE.PKPessoal = FK_Pessoal
                    Dim Docente As String = dr.Try(Of String)("DOCENTE", "N").Trim()
                    DadosPE.Tipo = If(Docente = "S", "PD", "PND")
                    Dim CodVinc As Integer = dr.Try("CodVinc", 8)
                    DadosPE.CodVinculo = Indice100D.Try(CodVinc, 0)
                    DadosPE.CodVinculo_V2 = Indice100ND.Try(CodVinc, 0)
                    DadosPE.Indice = GetIndiceNivel(Docente, dr.Try(Of String)("Indice", ""), dr.Try(Of String)("Escalao", ""))

                    ' Non-teachers match service time by the calendar year as text. Teachers match
                    ' by school year, set below.
                    Dim AnoDescricao As String = Ano
                    ' Months above 12 are mapped to their normal month before the school-year
                    ' choice. Mes stays reassigned for the remaining rows.
                    If Mes > 12 Then Mes = UtilService.GetNumMesNormalDoMesAdicional(Mes)
                    If Docente = "S" Then
                        ' Months 1 to 8 belong to the school year that started the year before.
                        ' With Ano 2023, Mes 3 gives "2022/23" and Mes 10 gives "2023/24"; Mid
                        ' takes the last two digits of a four-digit year.
                        Select Case Mes
                            Case 1, 2, 3, 4, 5, 6, 7, 8
                                AnoDescricao = Ano - 1 & "/" & Mid(Ano, 3, 2)
                            Case Else
                                AnoDescricao = Ano & "/" & Mid(Ano + 1, 3, 2)
                        End Select
                    End If
                    ' Sorting by DataInicio descending puts the most recent service-time record
                    ' for that person and year description first, and only that record is read.
                    Dim drsFiltered As DataRow() =
                    dtTS.Select("FK_Pessoal = " & FK_Pessoal & " AND AnoDescricao = '" & AnoDescricao & "'",
                                "DataInicio DESC")

                    Dim HorarioSemanal As Double = 0
                    Dim HorarioCompleto As Double = 0

                    ' When no record matches, both weekly and full hours stay 0.
                    If drsFiltered IsNot Nothing AndAlso drsFiltered.Count > 0 Then
                        HorarioCompleto = drsFiltered(0).Try(Of Double)("HorarioCompleto", 0)

                        ' The weekly-hours column is chosen by comparing FF with the year's
                        ' funding codes from FFService. The GetFF_243 case reads
                        ' HorarioFonteFinanc242, and any other FF reads HorarioFonteFinanc123.
                        Select Case FF
                            Case FFService.GetFF_111(Ano, "")
                                HorarioSemanal = drsFiltered(0).Try(Of Double)("HorarioFonteFinanc111", 0)
                            Case FFService.GetFF_243(Ano, "")
                                HorarioSemanal = drsFiltered(0).Try(Of Double)("HorarioFonteFinanc242", 0)
                            Case Else
                                HorarioSemanal = drsFiltered(0).Try(Of Double)("HorarioFonteFinanc123", 0)
                        End Select
                    End If
                    DadosPE.HorarioSemanal = HorarioSemanal
                    DadosPE.HorarioCompleto = HorarioCompleto

                    ' Same ND140 and D90 override of the link codes as in the first pass.
                    DadosPE.CodigoInterno = dr.Try(Of String)("CodigoInterno", "")
                    If {"ND140", "D90"}.Contains(DadosPE.CodigoInterno) Then
                        DadosPE.CodVinculo = 6
                        DadosPE.CodVinculo_V2 = 4
                    End If

                    DadosPE.NIF = dr.Try(Of String)("CF", "0")
                    Dim VencimentoBase As Double = 0
                    ' Index "0" leaves the base salary at 0, and so does an empty index unless a
                    ' teacher's RemuneracaoTransitoria applies. Otherwise the index must be numeric,
                    ' since it is converted to Integer on the call. A teacher's positive
                    ' RemuneracaoTransitoria takes precedence over the index table.
                    If DadosPE.Indice <> "0" Then
                        If Docente = "S" Then
                            If dr.Try(Of Double)("RemuneracaoTransitoria", 0) > 0 Then
                                VencimentoBase = dr.Try(Of Double)("RemuneracaoTransitoria", 0)
                            ElseIf DadosPE.Indice <> "" Then
                                VencimentoBase = GetVencimentoBasePeloIndice(Indice100DocentesAno,
                                                                                 Indice100NDocentesAno, DadosPE.Indice,
                                                                                 Docente = "S")
                            End If
                        ElseIf DadosPE.Indice <> "" Then
                            VencimentoBase = GetVencimentoBasePeloIndice(Indice100DocentesAno, Indice100NDocentesAno,
                                                                         DadosPE.Indice, Docente = "S")
                        End If
                    End If
                    ' Index "0" leaves the base salary at 0 here, whereas the first pass reads
                    ' VencimentoBase directly from the salary record.
                    DadosPE.VencimentoBase = VencimentoBase

                    'Com base no jáem utilizado no R3 achei que estes códigos eram para ir carregando novas atualizações
                    If Docente = "S" Then
                        DadosPE.CategoriaProfissional = "D" & dr.Try(Of String)("CodME", "")
                    Else
                        DadosPE.CategoriaProfissional = "N" & dr.Try(Of String)("CodME", "")
                    End If

                    ' Teachers get an activity chosen by ID_Categoria groups, with base codes 190,
                    ' 191 or 192 and 199 for any other category. Each code is passed with the year
                    ' to GetAtividadeCorreta.
                    Dim AtividadeSTR As String = "0"
                    If Docente = "S" Then
                        Select Case dr.Try("ID_Categoria", 0)
                            Case 259, 260, 261, 262, 263, 264, 289, 292, 295, 348, 349 'Ativ 190 CARREIRA DOCENTE SUPERIOR
                                AtividadeSTR = TabelasService.GetAtividadeCorreta(Ano, "190")
                            Case 265, 266, 267, 268, 269, 270, 290, 293, 296, 350, 351 'Ativ 191 CARREIRA DOCENTE SECUNDÁRIO
                                AtividadeSTR = TabelasService.GetAtividadeCorreta(Ano, "191")
                            Case 180, 181, 182, 183, 271, 272, 291, 294, 297, 332, 333, 334, 335, 336, 337, 338, 339, 340, 341, 352, 353 'Ativ 192 CARREIRA DOCENTE PRÉ-ESCOLAR E PRIMÁRIO
                                AtividadeSTR = TabelasService.GetAtividadeCorreta(Ano, "192")
                            Case Else
                                AtividadeSTR = TabelasService.GetAtividadeCorreta(Ano, "199")
                        End Select
                    Else
                        ' Non-teachers always use base code 192.
                        AtividadeSTR = TabelasService.GetAtividadeCorreta(Ano, "192")
                        ' The index is reset to "0" only after the base salary was computed from
                        ' it, so a non-teacher exports Indice "0" while keeping the computed
                        ' VencimentoBase.
                        DadosPE.Indice = "0"
                    End If

                    DadosPE.Atividade = AtividadeSTR
                    ' Same date handling as the first pass: the 1900 sentinel for missing dates,
                    ' Vinculo 1 or 2 clearing both, and the sentinel exported as an empty string.
                    Dim DtInicio As Date = dr.Try(Of DateTime)("InicioContrato", New DateTime(1900, 1, 1)).Date
                    Dim DtTermo As Date = dr.Try(Of DateTime)("TermoContrato", New DateTime(1900, 1, 1)).Date
                    If (dr.Try("Vinculo", 0) = 2 OrElse dr.Try("Vinculo", 0) = 1) Then
                        DtInicio = New DateTime(1900, 1, 1).Date
                        DtTermo = New DateTime(1900, 1, 1).Date
                    End If
                    DadosPE.InicioContrato = If(DtInicio = New DateTime(1900, 1, 1).Date, "",
                                                DtInicio.To_ddmmyyyy_ZeroPadded)
                    DadosPE.FimContrato = If(DtTermo = New DateTime(1900, 1, 1).Date, "",
                                             DtTermo.To_ddmmyyyy_ZeroPadded)
                    DadosPE.ClassifEconomica = Replace(dr.Try(Of String)("ClassificacaoEconomica", ""), " ", "")
                    DadosPE.ValorRubrica = dr.Try(Of Double)("Valor", 0)

                    DadosPessoal.Add(DadosPE)
                Next
            End If

            ' Entries from the first pass come first, followed by those from the second pass, in
            ' query row order.
            Return DadosPessoal
        End Function


        ''' <summary>
        ''' Teachers always get Indice unchanged. For non-teachers, a numeric, non-zero Escalao
        ''' below 60 is returned instead; otherwise Indice is used. Escalao "5" with Indice "200"
        ''' gives "5", while Escalao "75" or "" gives "200".
        ''' </summary>
        Private Function GetIndiceNivel(Docente As String, Indice As String, Escalao As String) As String
            If Docente = "S" Then
                Return Indice
            Else
                If Escalao <> "" AndAlso IsNumeric(Escalao) AndAlso Escalao <> "0" Then

                    If CInt(Escalao) < 60 Then
                        Return Escalao
                    Else
                        Return Indice
                    End If
                Else
                    Return Indice

                End If
            End If
        End Function
        ''' <summary>
        ''' The base salary is Indice times the year's 100-index value divided by 100, rounded to
        ''' two decimals by UtilService.Arredonda. A teacher with Indice 200 and a 100-index of 1000
        ''' gets 2000.00, and a zero 100-index gives 0.
        ''' </summary>
        Private Function GetVencimentoBasePeloIndice(Indice100D As Double, Indice100ND As Double, Indice As Integer, Docente As Boolean) As Double
            Dim Res As Double = 0
            If Docente Then
                Res = UtilService.Arredonda(Indice * Indice100D / 100, 2)
            Else
                Res = UtilService.Arredonda(Indice * Indice100ND / 100, 2)
            End If
            ' Five specific rounded results are replaced by the value one cent lower; for example,
            ' a computed 1377.26 is returned as 1377.25.
            Dim TabelaAtualizada As New Dictionary(Of Double, Double)
            TabelaAtualizada.Add(1377.26, 1377.25)
            TabelaAtualizada.Add(1988.36, 1988.35)
            TabelaAtualizada.Add(2234.62, 2234.61)
            TabelaAtualizada.Add(3101.11, 3101.1)
            TabelaAtualizada.Add(3374.73, 3374.72)
            ' The lookup compares Double keys exactly. Only a result equal to a listed key after
            ' rounding is replaced, and every other value is returned unchanged.
            If TabelaAtualizada.ContainsKey(Res) Then Res = TabelaAtualizada(Res)
            Return Res
        End Function

    End Class
End Namespace
