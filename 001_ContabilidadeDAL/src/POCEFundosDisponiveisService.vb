' Builds, recalculates and stores the yearly table of fund rows kept in D_POCEFundosDisponiveis,
' with one row per fund type and funding source and twelve month values plus a total.
' GetByAnoLetivo reads the stored, non-deleted rows for a year and takes one of three paths: it
' returns them with receipt months filled in, recomputes them from monthly balancetes, encargos
' and ledger postings, or rebuilds the whole table from the Dummie template through
' GenerateFundosDisponiveis. Each path fills month dictionaries from the GetDc* helpers and then
' runs CalculaSubTotal and CalculaFundoDisponivel, in that order, over the finished list. Save
' writes a list back and soft-deletes that year's rows that are not in the list. The source codes
' come from the FF alias of FFService and change by year.
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DAL.UtilService
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Collections
Imports MilaLia.Core.Extensions.Data
Imports FF = ContabilidadeDAL.DAL.FFService

Public Class POCEFundosDisponiveisService
    Public Shared Function GetByAnoLetivo(ByVal idEscola As Integer, ByVal ano As Integer, Recalcular As Boolean, ByVal TemProgramaASE As Boolean) As List(Of DALDTOs.DtoFundoDisponivel)
        ' Loads every row for the year whose DeletedOn is null, sorted by CodigoTipo and then by
        ' FonteFinaciamento. idEscola plays no part in this query; it is used only in the
        ' balancete and ledger lookups below. The same collection goes to
        ' GenerateFundosDisponiveis as the fallback source for forecast months.
        Dim ListaFundos = DALContab.DB.Select().From(DALContab.D_POCEFundosDisponiveis.Schema).Where(DALContab.D_POCEFundosDisponiveis.Columns.Ano).IsEqualTo(ano).And(DALContab.D_POCEFundosDisponiveis.DeletedOnColumn).IsNull.OrderAsc(DALContab.D_POCEFundosDisponiveis.Columns.CodigoTipo).OrderAsc(DALContab.D_POCEFundosDisponiveis.Columns.FonteFinaciamento).ExecuteAsCollection(Of DALContab.D_POCEFundosDisponiveisCollection)()


        ' Holds the monthly balancetes, keyed by month number. It is filled only from 2018 on, and
        ' only when there are no stored rows or a recalculation is requested. Otherwise it stays
        ' empty and is passed empty to the GetDc* helpers, which for years from 2018 hand it
        ' straight to SNCFundosDisponiveisService.
        Dim DictBal As New Dictionary(Of Integer, List(Of DALDTOs.DTOBalancete))

        If ano >= 2018 Then
            If ListaFundos.Count = 0 OrElse Recalcular Then
                Dim BalanceteManager As New BalanceteService
                ' Makes one GetBalancete call per month, passing False and TemProgramaASE through
                ' unchanged. Each month's list is stored under its month number for
                ' GetDcDuodecimosFundosDisponiveis and GetDcPrevisaoReceitaFundosDisponiveis.
                For Mes = 1 To 12
                    Dim lst = BalanceteManager.GetBalancete(idEscola, ano, Mes, False, TemProgramaASE)
                    DictBal.Add(Mes, lst)
                Next Mes


                ' From 2023, a recalculation first checks that the stored rows contain the sources
                ' added in later years. The comparison uses FonteFinaciamento exactly as the FF
                ' helpers return it. The first missing source causes the whole table to be
                ' regenerated from the template with the balancetes already in DictBal, and the
                ' stored layout is dropped. From 2025 the FF_31H source with suffix 102 is checked
                ' as well.
                If ano >= 2023 AndAlso Recalcular = True Then
                    Dim Check75 = ListaFundos.FirstOrDefault(Function(x) x.FonteFinaciamento = FF.GetFF_462(ano, ""))
                    If Check75 Is Nothing Then
                        Return GenerateFundosDisponiveis(idEscola, ano, TemProgramaASE, DictBal, ListaFundos)
                    End If

                    Check75 = ListaFundos.FirstOrDefault(Function(x) x.FonteFinaciamento = FF.GetFF_462(ano, "019"))
                    If Check75 Is Nothing Then
                        Return GenerateFundosDisponiveis(idEscola, ano, TemProgramaASE, DictBal, ListaFundos)
                    End If

                    If ano >= 2025 Then
                        Check75 = ListaFundos.FirstOrDefault(Function(x) x.FonteFinaciamento = FF.GetFF_31H(ano, "102"))
                        If Check75 Is Nothing Then
                            Return GenerateFundosDisponiveis(idEscola, ano, TemProgramaASE, DictBal, ListaFundos)
                        End If
                    End If
                End If
            End If
        End If

        ' With nothing stored, the table is generated from scratch, whatever Recalcular says.
        ' Before 2018 DictBal is still empty at this point. The helpers accept that because for
        ' those years they query the ledger tables directly and do not use balancetes.
        If ListaFundos.Count = 0 Then
            Return GenerateFundosDisponiveis(idEscola, ano, TemProgramaASE, DictBal, ListaFundos)
        End If


        Dim Lista = New List(Of DALDTOs.DtoFundoDisponivel)

        ' The encargos and duodecimo dictionaries are needed only when recalculating. They start
        ' as Nothing and are each fetched at most once, on the first row that needs them inside
        ' the loop.
        Dim DcEncargos As Dictionary(Of Integer, List(Of EncargosFundosDisponiveis)) = Nothing
        Dim DcDuodecimos As Dictionary(Of Integer, List(Of DuodecimosFundosDisponiveis)) = Nothing
        ' Receipt data is fetched up front because both branches below use it. Recalculation
        ' overwrites months from it, and the plain read fills zero months from it.
        Dim DcPrevisaoReceita As Dictionary(Of Integer, List(Of PrevisaoReceitaFundosDisponiveis)) = GetDcPrevisaoReceitaFundosDisponiveis(idEscola, ano, DictBal)

        For Each Fd In ListaFundos
            ' Copies the twelve stored month columns into a fresh HashMeses dictionary, from key 1
            ' holding ValorJaneiro to key 12 holding ValorDezembro. The month loops below iterate
            ' the keys of this dictionary.
            Dim DictMesesQ As Dictionary(Of Integer, Double) = DALDTOs.DtoFundoDisponivel.HashMeses()
            DictMesesQ(1) = Fd.ValorJaneiro
            DictMesesQ(2) = Fd.ValorFevereiro
            DictMesesQ(3) = Fd.ValorMarco
            DictMesesQ(4) = Fd.ValorAbril
            DictMesesQ(5) = Fd.ValorMaio
            DictMesesQ(6) = Fd.ValorJunho
            DictMesesQ(7) = Fd.ValorJulho
            DictMesesQ(8) = Fd.ValorAgosto
            DictMesesQ(9) = Fd.ValorSetembro
            DictMesesQ(10) = Fd.ValorOutubro
            DictMesesQ(11) = Fd.ValorNovembro
            DictMesesQ(12) = Fd.ValorDezembro
            ' The total starts as the stored value and changes only when a branch below recomputes
            ' the months. A type whose months are reset but which has no branch keeps its stored
            ' total until the Calcula methods overwrite it.
            Dim TotalQ As Double = Fd.Total
            Dim FonteQ As String = Fd.FonteFinaciamento
            Dim TipoQ As Integer = Fd.CodigoTipo
            Dim PKQ As Integer = Fd.PK_POCEFundosDisponiveis
            Dim DescricaoQ As String = Fd.Descricao
            ' When recalculating, the five listed types keep their stored months. Every other type
            ' has its months replaced by a fresh HashMeses dictionary before any recomputation.
            ' Types with no branch below, such as SubTotal and FundoDisponivel, are left for
            ' CalculaSubTotal and CalculaFundoDisponivel to fill.
            If Recalcular Then
                Select Case CType(TipoQ, DALDTOs.TipoDeFundo)
                    Case DALDTOs.TipoDeFundo.AutorizadoIGEFEAplicacaoDeSaldosDaGerencia, DALDTOs.TipoDeFundo.AutorizadoIGEFEReceitaEfetivaPropria, DALDTOs.TipoDeFundo.CorrecoesDeReceitas, DALDTOs.TipoDeFundo.TransferenciasQRENAindaNaoEfetuadas, DALDTOs.TipoDeFundo.PrevisaoDaReceita
                    Case Else
                        DictMesesQ = DALDTOs.DtoFundoDisponivel.HashMeses()
                End Select


                If DcDuodecimos Is Nothing Then
                    DcDuodecimos = GetDcDuodecimosFundosDisponiveis(idEscola, ano, DictBal)
                End If

                ' Duodecimo rows are rebuilt from the duodecimo dictionary. The source comparison
                ' strips "FF " on both sides, so a stored "FF x" matches a computed "x" and the
                ' other way round. Months missing from the dictionary keep the HashMeses default,
                ' and the total is the rounded sum of the new months.
                If TipoQ = DALDTOs.TipoDeFundo.Duodecimo Then
                    Dim DictMesesQr12ond = DALDTOs.DtoFundoDisponivel.HashMeses()
                    For Each Mes In DictMesesQ.Keys
                        If DcDuodecimos.ContainsKey(Mes) Then
                            DictMesesQr12ond(Mes) = Arredonda(DcDuodecimos(Mes).Where(Function(x) Replace(x._FF, "FF ", "") = Replace(FonteQ, "FF ", "")).Sum(Function(x) x._Total), 2)
                        End If
                    Next
                    DictMesesQ = DictMesesQr12ond
                    TotalQ = Arredonda(DictMesesQr12ond.Sum(Function(x) x.Value), 2)
                End If

                ' PrevisaoDaReceita keeps every stored non-zero month and fills only the zero
                ' months from the computed receipts, matching the source exactly. Example: stored
                ' January 500 and February 0, with a computed February of 300, gives 500 and 300
                ' and a total of 800.
                If TipoQ = DALDTOs.TipoDeFundo.PrevisaoDaReceita Then
                    Dim DictMesesQr12ond = DALDTOs.DtoFundoDisponivel.HashMeses()
                    For Each Mes In DictMesesQ.Keys
                        If DcPrevisaoReceita.ContainsKey(Mes) Then
                            If DictMesesQ.ContainsKey(Mes) Then
                                If DictMesesQ(Mes) = 0 Then
                                    DictMesesQr12ond(Mes) = Arredonda(DcPrevisaoReceita(Mes).Where(Function(x) x._FF = FonteQ).Sum(Function(x) x._Total), 2)
                                Else
                                    DictMesesQr12ond(Mes) = DictMesesQ(Mes)
                                End If
                            End If
                        End If
                    Next
                    DictMesesQ = DictMesesQr12ond
                    TotalQ = Arredonda(DictMesesQr12ond.Sum(Function(x) x.Value), 2)
                End If

                ' ReceitaRecebia is fully overwritten from the same receipt dictionary that feeds
                ' the forecast. Stored values are not kept.
                If TipoQ = DALDTOs.TipoDeFundo.ReceitaRecebia Then
                    Dim DictMesesQr12ond = DALDTOs.DtoFundoDisponivel.HashMeses()
                    For Each Mes In DictMesesQ.Keys
                        If DcPrevisaoReceita.ContainsKey(Mes) Then
                            DictMesesQr12ond(Mes) = Arredonda(DcPrevisaoReceita(Mes).Where(Function(x) x._FF = FonteQ).Sum(Function(x) x._Total), 2)
                        End If
                    Next
                    DictMesesQ = DictMesesQr12ond
                    TotalQ = Arredonda(DictMesesQr12ond.Sum(Function(x) x.Value), 2)
                End If

                'na interpertacao o programa acrescenta as verbas do ASE
                If DcEncargos Is Nothing Then
                    ' Encargos depend only on the year and the ASE flag, not on the school. The
                    ' dictionary is built once and shared by the three encargos-based types below.
                    DcEncargos = GetDcEncargosFundosDisponiveis(ano, TemProgramaASE)
                End If

                ' The three encargos types read different totals from the same monthly entries.
                ' CompromissosAssumidos takes TotalAssumidos, Pagamentos takes TotalPago and
                ' CompromissosPorPagar takes TotalNaoPago. Each is matched on the "FF "-prefixed
                ' source exactly.
                If TipoQ = DALDTOs.TipoDeFundo.CompromissosAssumidos Then
                    Dim DictMesesQr12ond = DALDTOs.DtoFundoDisponivel.HashMeses()
                    For Each Mes In DictMesesQ.Keys
                        If DcEncargos.ContainsKey(Mes) Then
                            DictMesesQr12ond(Mes) = Arredonda(DcEncargos(Mes).Where(Function(x) x.FonteFinanc = FonteQ).Sum(Function(x) x.TotalAssumidos), 2)
                        End If
                    Next
                    DictMesesQ = DictMesesQr12ond
                    TotalQ = Arredonda(DictMesesQr12ond.Sum(Function(x) x.Value), 2)
                End If

                If TipoQ = DALDTOs.TipoDeFundo.Pagamentos Then
                    Dim DictMesesQr12ond = DALDTOs.DtoFundoDisponivel.HashMeses()
                    For Each Mes In DictMesesQ.Keys
                        If DcEncargos.ContainsKey(Mes) Then
                            DictMesesQr12ond(Mes) = Arredonda(DcEncargos(Mes).Where(Function(x) x.FonteFinanc = FonteQ).Sum(Function(x) x.TotalPago), 2)
                        End If
                    Next
                    DictMesesQ = DictMesesQr12ond
                    TotalQ = Arredonda(DictMesesQr12ond.Sum(Function(x) x.Value), 2)
                End If

                ' Each month's TotalNaoPago already includes unpaid commitments from earlier
                ' months, so this row's total adds up overlapping amounts rather than separate
                ' monthly flows.
                If TipoQ = DALDTOs.TipoDeFundo.CompromissosPorPagar Then
                    Dim DictMesesQr12ond = DALDTOs.DtoFundoDisponivel.HashMeses()
                    For Each Mes In DictMesesQ.Keys
                        If DcEncargos.ContainsKey(Mes) Then
                            DictMesesQr12ond(Mes) = Arredonda(DcEncargos(Mes).Where(Function(x) x.FonteFinanc = FonteQ).Sum(Function(x) x.TotalNaoPago), 2)
                        End If
                    Next
                    DictMesesQ = DictMesesQr12ond
                    TotalQ = Arredonda(DictMesesQr12ond.Sum(Function(x) x.Value), 2)
                End If
            Else
                ' Without a recalculation, only the two receipt types change, and only in months
                ' stored as zero. All other rows are returned with their stored months and totals.
                ' The loop walks a fresh HashMeses key set but reads DictMesesQ. Every key it
                ' walks is present there because DictMesesQ was also built from HashMeses.
                If TipoQ = DALDTOs.TipoDeFundo.PrevisaoDaReceita Then
                    Dim DictMesesQr12ond = DALDTOs.DtoFundoDisponivel.HashMeses()
                    For Each Mes In DictMesesQr12ond.Keys
                        If DcPrevisaoReceita.ContainsKey(Mes) Then
                            If DictMesesQ(Mes) = 0 Then
                                DictMesesQ(Mes) = Arredonda(DcPrevisaoReceita(Mes).Where(Function(x) x._FF = FonteQ).Sum(Function(x) x._Total), 2)
                            End If
                        End If
                    Next
                    TotalQ = Arredonda(DictMesesQ.Sum(Function(x) x.Value), 2)
                End If

                ' ReceitaRecebia follows the same zero-fill rule here. The recalculation branch
                ' instead overwrites every month.
                If TipoQ = DALDTOs.TipoDeFundo.ReceitaRecebia Then
                    Dim DictMesesQr12ond = DALDTOs.DtoFundoDisponivel.HashMeses()
                    For Each Mes In DictMesesQr12ond.Keys
                        If DcPrevisaoReceita.ContainsKey(Mes) Then
                            If DictMesesQ(Mes) = 0 Then
                                DictMesesQ(Mes) = Arredonda(DcPrevisaoReceita(Mes).Where(Function(x) x._FF = FonteQ).Sum(Function(x) x._Total), 2)
                            End If
                        End If
                    Next
                    TotalQ = Arredonda(DictMesesQ.Sum(Function(x) x.Value), 2)
                End If
            End If
            ' Each DTO carries the stored primary key, so Save can match it back to its record
            ' through Pk_FundoDisponivel.
            Lista.Add(New DALDTOs.DtoFundoDisponivel With {.Pk_FundoDisponivel = PKQ, .Ano = ano, .FonteDeFinaciamento = FonteQ, .Meses = DictMesesQ, .Tipo = TipoQ, .Total = TotalQ, .Descricao = DescricaoQ})
        Next

        ' CalculaSubTotal runs first. CalculaFundoDisponivel then rewrites the SubTotal months of
        ' every source that also has a FundoDisponivel row, so for those sources the caller sees
        ' the values from the second call.
        CalculaSubTotal(Lista)
        CalculaFundoDisponivel(Lista)


        Return Lista

    End Function

    ''' <summary>
    ''' Builds a complete table from the DtoFundoDisponivel.Dummie template for the year and fills
    ''' its computed row types from live data. Lista holds the stored rows and is used only as a
    ''' fallback for forecast months that compute to zero. DictBal is passed on to the helpers.
    ''' Types not filled here keep whatever the template supplies, and nothing is saved.
    ''' </summary>
    Private Shared Function GenerateFundosDisponiveis(ByVal idEscola As Integer, ByVal Ano As Integer, ByVal TemProgramaAse As Boolean, ByVal DictBal As Dictionary(Of Integer, List(Of DALDTOs.DTOBalancete)), ByVal Lista As DALContab.D_POCEFundosDisponiveisCollection) As List(Of DALDTOs.DtoFundoDisponivel)
        ' Dummie supplies the row layout for the year. Each loop below replaces only the Meses and
        ' Total of the rows of one type.
        Dim Lista1 = DALDTOs.DtoFundoDisponivel.Dummie(Ano)

        Dim DcDuodecimos = GetDcDuodecimosFundosDisponiveis(idEscola, Ano, DictBal)
        For Each DtoFd In Lista1.FindAll(Function(x) x.Tipo = DALDTOs.TipoDeFundo.Duodecimo)
            Dim FFc = DtoFd.FonteDeFinaciamento
            Dim DictMesesQr12 = DALDTOs.DtoFundoDisponivel.HashMeses()
            For Each Mes In DtoFd.Meses.Keys
                If DcDuodecimos.ContainsKey(Mes) Then
                    ' This match compares sources exactly, without stripping "FF " as the
                    ' recalculation in GetByAnoLetivo does. The template's source strings must
                    ' therefore have the same form as the dictionary's.
                    DictMesesQr12(Mes) = Arredonda(DcDuodecimos(Mes).Where(Function(x) x._FF = FFc).Sum(Function(x) x._Total), 2)
                End If
            Next
            DtoFd.Meses = DictMesesQr12
            DtoFd.Total = Arredonda(DictMesesQr12.Sum(Function(x) x.Value), 2)
        Next

        Dim DcPrevisaoReceita = GetDcPrevisaoReceitaFundosDisponiveis(idEscola, Ano, DictBal)
        For Each DtoFd In Lista1.FindAll(Function(x) x.Tipo = DALDTOs.TipoDeFundo.PrevisaoDaReceita)
            Dim FFc = DtoFd.FonteDeFinaciamento
            Dim DictMesesQr12 = DALDTOs.DtoFundoDisponivel.HashMeses()
            For Each Mes In DtoFd.Meses.Keys
                If DcPrevisaoReceita.ContainsKey(Mes) Then
                    Dim val = Arredonda(DcPrevisaoReceita(Mes).Where(Function(x) x._FF = FFc).Sum(Function(x) x._Total), 2)

                    ' A forecast month that computes to zero falls back to the stored
                    ' PrevisaoDaReceita row of the same source and takes that row's column for the
                    ' month. If no stored row exists, the zero is kept. Example: a computed March
                    ' of 0 with a stored ValorMarco of 250 gives 250.
                    If val = 0 Then
                        'se nao tem info nas contas 242 e subcentas... buscar 
                        Dim Lst = Lista.Where(Function(x) x.CodigoTipo = DALDTOs.TipoDeFundo.PrevisaoDaReceita).ToList
                        Dim fd = Lst.FirstOrDefault(Function(x) x.FonteFinaciamento = FFc)
                        If fd IsNot Nothing Then
                            Select Case Mes
                                Case 1
                                    val = fd.ValorJaneiro
                                Case 2
                                    val = fd.ValorFevereiro
                                Case 3
                                    val = fd.ValorMarco
                                Case 4
                                    val = fd.ValorAbril
                                Case 5
                                    val = fd.ValorMaio
                                Case 6
                                    val = fd.ValorJunho
                                Case 7
                                    val = fd.ValorJulho
                                Case 8
                                    val = fd.ValorAgosto
                                Case 9
                                    val = fd.ValorSetembro
                                Case 10
                                    val = fd.ValorOutubro
                                Case 11
                                    val = fd.ValorNovembro
                                Case 12
                                    val = fd.ValorDezembro
                            End Select
                        End If
                    End If


                    ' The month is written even when both the computed and the stored value are
                    ' zero, as long as the receipt dictionary contains that month.
                    DictMesesQr12(Mes) = val
                End If
            Next
            DtoFd.Meses = DictMesesQr12
            DtoFd.Total = Arredonda(DictMesesQr12.Sum(Function(x) x.Value), 2)
        Next

        ' ReceitaRecebia reads the same receipt dictionary but has no fallback to stored values.
        For Each DtoFd In Lista1.FindAll(Function(x) x.Tipo = DALDTOs.TipoDeFundo.ReceitaRecebia)
            Dim FFc = DtoFd.FonteDeFinaciamento
            Dim DictMesesQr12 = DALDTOs.DtoFundoDisponivel.HashMeses()
            For Each Mes In DtoFd.Meses.Keys
                If DcPrevisaoReceita.ContainsKey(Mes) Then
                    DictMesesQr12(Mes) = Arredonda(DcPrevisaoReceita(Mes).Where(Function(x) x._FF = FFc).Sum(Function(x) x._Total), 2)
                End If
            Next
            DtoFd.Meses = DictMesesQr12
            DtoFd.Total = Arredonda(DictMesesQr12.Sum(Function(x) x.Value), 2)
        Next


        'calcula estes campos para saber o TOTAL ENCARGOS ASSUMIDOS
        Dim DcEncargos = GetDcEncargosFundosDisponiveis(Ano, TemProgramaAse)
        ' The three encargos types below all come from one GetDcEncargosFundosDisponiveis call and
        ' differ only in which total of the matching monthly entry they take.
        For Each DtoFd In Lista1.FindAll(Function(x) x.Tipo = DALDTOs.TipoDeFundo.CompromissosAssumidos)
            Dim FFc = DtoFd.FonteDeFinaciamento
            Dim DictMesesQr12 = DALDTOs.DtoFundoDisponivel.HashMeses()
            For Each Mes In DtoFd.Meses.Keys
                If DcEncargos.ContainsKey(Mes) Then
                    DictMesesQr12(Mes) = Arredonda(DcEncargos(Mes).Where(Function(x) x.FonteFinanc = FFc).Sum(Function(x) x.TotalAssumidos), 2)
                End If
            Next
            DtoFd.Meses = DictMesesQr12
            DtoFd.Total = Arredonda(DictMesesQr12.Sum(Function(x) x.Value), 2)
        Next

        For Each DtoFd In Lista1.FindAll(Function(x) x.Tipo = DALDTOs.TipoDeFundo.Pagamentos)
            Dim FFc = DtoFd.FonteDeFinaciamento
            Dim DictMesesQr12 = DALDTOs.DtoFundoDisponivel.HashMeses()
            For Each Mes In DtoFd.Meses.Keys
                If DcEncargos.ContainsKey(Mes) Then
                    DictMesesQr12(Mes) = Arredonda(DcEncargos(Mes).Where(Function(x) x.FonteFinanc = FFc).Sum(Function(x) x.TotalPago), 2)
                End If
            Next
            DtoFd.Meses = DictMesesQr12
            DtoFd.Total = Arredonda(DictMesesQr12.Sum(Function(x) x.Value), 2)
        Next

        For Each DtoFd In Lista1.FindAll(Function(x) x.Tipo = DALDTOs.TipoDeFundo.CompromissosPorPagar)
            Dim FFc = DtoFd.FonteDeFinaciamento
            Dim DictMesesQr12 = DALDTOs.DtoFundoDisponivel.HashMeses()
            For Each Mes In DtoFd.Meses.Keys
                If DcEncargos.ContainsKey(Mes) Then
                    DictMesesQr12(Mes) = Arredonda(DcEncargos(Mes).Where(Function(x) x.FonteFinanc = FFc).Sum(Function(x) x.TotalNaoPago), 2)
                End If
            Next
            DtoFd.Meses = DictMesesQr12
            DtoFd.Total = Arredonda(DictMesesQr12.Sum(Function(x) x.Value), 2)
        Next


        ' The subtotals and the FundoDisponivel rows are derived only after every input type has
        ' been filled, and in the same order as in GetByAnoLetivo.
        CalculaSubTotal(Lista1)
        CalculaFundoDisponivel(Lista1)

        Return Lista1
    End Function

#Region "Calcula"

    ''' <summary>
    ''' Fills the months and total of each SubTotal row from the receipt-side rows of the same
    ''' source. The source list depends on the year of the first entry. An empty list, or any year
    ''' before 2017, keeps the default list built with 2020 codes. A source is skipped when no
    ''' SubTotal row has a source equal to "FF " followed by the code.
    ''' </summary>
    Public Shared Sub CalculaSubTotal(ByVal Dados As List(Of DALDTOs.DtoFundoDisponivel))


        'NOTA : ESTA INFORMAÇÂO DEVERÁ SER ESCRITA EM PLANILHAS PRÓPRIAS DE CALCULOS e NUNCA DEVERÁ SER ALTERADA!

        'Pode por em causa todos os dados quer das anulações automáticas das CMPS e FCs como questões do INVALID CONFIGURATION

        'NUNCA MEXER NESTA LISTA!

        Dim ListaFFSubTotal As List(Of String) = {
            FF.GetFF_111(2020),
            FF.GetFF_119(2020),
            FF.GetFF_121(2020),
            FF.GetFF_123(2020),
            FF.GetFF_129(2020),
            FF.GetFF_243(2020),
            "280",
            FF.GetFF_123(2020, "019"),
            FF.GetFF_129(2020, "019"),
            FF.GetFF_243(2020, "019")
        }.ToList


        ' The year is read from the first entry only, so every entry is expected to belong to that
        ' year.
        If Dados.Count > 0 Then
            Dim Ano = Dados.First.Ano

            ' Years 2017 to 2019 use a shorter list without the 095, 096 and 017 variants. There
            ' is no case for earlier years, so they keep the default list.
            Select Case Ano
                Case 2017, 2018, 2019
                    ListaFFSubTotal = {
                        FF.GetFF_111(Ano),
                        FF.GetFF_123(Ano),
                        FF.GetFF_129(Ano),
                        FF.GetFF_121(Ano),
                        FF.GetFF_119(Ano),
                        FF.GetFF_123(Ano, "019"),
                        FF.GetFF_129(Ano, "019"),
                        FF.GetFF_113(Ano),
                        FF.GetFF_243(Ano),
                        FF.GetFF_243(Ano, "019"),
                        FF.GetFF_282(Ano),
                        FF.GetFF_288(Ano),
                        FF.GetFF_121(Ano, "019"),
                        FF.GetFF_288(Ano, "019")
                    }.ToList

                Case >= 2020

                    ListaFFSubTotal = {
                        FF.GetFF_111(Ano),
                        FF.GetFF_111(Ano, "095"),
                        FF.GetFF_111(Ano, "096"),
                        FF.GetFF_123(Ano),
                        FF.GetFF_129(Ano),
                        FF.GetFF_121(Ano),
                        FF.GetFF_119(Ano),
                        FF.GetFF_119(Ano, "017"),
                        FF.GetFF_123(Ano, "019"),
                        FF.GetFF_123(Ano, "095"),
                        FF.GetFF_123(Ano, "096"),
                        FF.GetFF_129(Ano, "019"),
                        FF.GetFF_129(Ano, "095"),
                        FF.GetFF_129(Ano, "096"),
                        FF.GetFF_113(Ano),
                        FF.GetFF_243(Ano),
                        FF.GetFF_243(Ano, "019"),
                        FF.GetFF_282(Ano),
                        FF.GetFF_288(Ano),
                        FF.GetFF_121(Ano, "019"),
                        FF.GetFF_121(Ano, "095"),
                        FF.GetFF_121(Ano, "096"),
                        FF.GetFF_288(Ano, "019")
                    }.ToList


                    ' Later years add sources cumulatively: 2022 adds FF_483, 2023 adds FF_48B and
                    ' both FF_462 variants, and 2025 adds FF_31H with suffix 102. The same
                    ' additions are repeated in CalculaFundoDisponivel and
                    ' GetDcEncargosFundosDisponiveis and must be kept in step with them.
                    If Ano >= 2022 Then
                        ListaFFSubTotal.Add(FF.GetFF_483(Ano))
                        If Ano >= 2023 Then
                            ListaFFSubTotal.AddRange(
                                {FF.GetFF_48B(Ano),
                                FF.GetFF_462(Ano),
                                FF.GetFF_462(Ano, "019")
                            }.ToList
                            )

                            If Ano >= 2025 Then
                                ListaFFSubTotal.Add(FF.GetFF_31H(Ano, "102"))
                            End If
                        End If
                    End If

                    'esta de acordo com o delphi

            End Select
        End If


        For xx = 0 To ListaFFSubTotal.Count - 1
            Dim Item = Dados.FirstOrDefault(Function(x) x.Tipo = DALDTOs.TipoDeFundo.SubTotal And x.FonteDeFinaciamento = "FF " & ListaFFSubTotal(xx))
            If Item Is Nothing Then Continue For

            Dim CF1 As Double = 0
            Dim CF2 As Double = 0
            Dim CF3 As Double = 0
            Dim CF4 As Double = 0
            Dim CF5 As Double = 0
            Dim CF6 As Double = 0
            Dim CF7 As Double = 0
            Dim CF8 As Double = 0
            Dim CF9 As Double = 0
            Dim CF10 As Double = 0
            Dim CF11 As Double = 0
            Dim CF12 As Double = 0

            Dim CFT As Double = 0

            ' Only Duodecimo, PrevisaoDaReceita, ReceitaRecebia, CorrecoesDeReceitas,
            ' TransferenciasQRENAindaNaoEfetuadas and the two AutorizadoIGEFE types feed the
            ' subtotal. Commitment and payment rows never do.
            For Each x In Dados.Where(Function(z) {DALDTOs.TipoDeFundo.Duodecimo, DALDTOs.TipoDeFundo.PrevisaoDaReceita, DALDTOs.TipoDeFundo.ReceitaRecebia, DALDTOs.TipoDeFundo.CorrecoesDeReceitas, DALDTOs.TipoDeFundo.TransferenciasQRENAindaNaoEfetuadas, DALDTOs.TipoDeFundo.AutorizadoIGEFEReceitaEfetivaPropria, DALDTOs.TipoDeFundo.AutorizadoIGEFEAplicacaoDeSaldosDaGerencia}.Contains(z.Tipo) And z.FonteDeFinaciamento = "FF " & ListaFFSubTotal(xx))
                If x.Tipo = DALDTOs.TipoDeFundo.PrevisaoDaReceita Then

                    ' This local FF shadows the FF alias of FFService for the rest of the block.
                    Dim FF As String = x.FonteDeFinaciamento
                    Dim CFAntes As Double = CF1 + CF2 + CF3 + CF4 + CF5 + CF6 + CF7 + CF8 + CF9 + CF10 + CF11 + CF12

                    ' A forecast month counts only while the ReceitaRecebia row of the same source
                    ' is zero for that month; once receipts exist, they replace the forecast. If
                    ' the source has no ReceitaRecebia row, Exists is false and the forecast adds
                    ' nothing. Example: receipts of 100 in January and 0 in February, with a
                    ' forecast of 80 and 90, give a subtotal of 100 and 90.
                    If Dados.Exists(Function(y) y.Tipo = DALDTOs.TipoDeFundo.ReceitaRecebia AndAlso y.FonteDeFinaciamento = FF AndAlso y.Meses(1) = 0) Then
                        CF1 += x.Meses(1)
                    End If

                    If Dados.Exists(Function(y) y.Tipo = DALDTOs.TipoDeFundo.ReceitaRecebia AndAlso y.FonteDeFinaciamento = FF AndAlso y.Meses(2) = 0) Then
                        CF2 += x.Meses(2)
                    End If

                    If Dados.Exists(Function(y) y.Tipo = DALDTOs.TipoDeFundo.ReceitaRecebia AndAlso y.FonteDeFinaciamento = FF AndAlso y.Meses(3) = 0) Then
                        CF3 += x.Meses(3)
                    End If

                    If Dados.Exists(Function(y) y.Tipo = DALDTOs.TipoDeFundo.ReceitaRecebia AndAlso y.FonteDeFinaciamento = FF AndAlso y.Meses(4) = 0) Then
                        CF4 += x.Meses(4)
                    End If

                    If Dados.Exists(Function(y) y.Tipo = DALDTOs.TipoDeFundo.ReceitaRecebia AndAlso y.FonteDeFinaciamento = FF AndAlso y.Meses(5) = 0) Then
                        CF5 += x.Meses(5)
                    End If

                    If Dados.Exists(Function(y) y.Tipo = DALDTOs.TipoDeFundo.ReceitaRecebia AndAlso y.FonteDeFinaciamento = FF AndAlso y.Meses(6) = 0) Then
                        CF6 += x.Meses(6)
                    End If

                    If Dados.Exists(Function(y) y.Tipo = DALDTOs.TipoDeFundo.ReceitaRecebia AndAlso y.FonteDeFinaciamento = FF AndAlso y.Meses(7) = 0) Then
                        CF7 += x.Meses(7)
                    End If

                    If Dados.Exists(Function(y) y.Tipo = DALDTOs.TipoDeFundo.ReceitaRecebia AndAlso y.FonteDeFinaciamento = FF AndAlso y.Meses(8) = 0) Then
                        CF8 += x.Meses(8)
                    End If

                    If Dados.Exists(Function(y) y.Tipo = DALDTOs.TipoDeFundo.ReceitaRecebia AndAlso y.FonteDeFinaciamento = FF AndAlso y.Meses(9) = 0) Then
                        CF9 += x.Meses(9)
                    End If

                    If Dados.Exists(Function(y) y.Tipo = DALDTOs.TipoDeFundo.ReceitaRecebia AndAlso y.FonteDeFinaciamento = FF AndAlso y.Meses(10) = 0) Then
                        CF10 += x.Meses(10)
                    End If

                    If Dados.Exists(Function(y) y.Tipo = DALDTOs.TipoDeFundo.ReceitaRecebia AndAlso y.FonteDeFinaciamento = FF AndAlso y.Meses(11) = 0) Then
                        CF11 += x.Meses(11)
                    End If

                    If Dados.Exists(Function(y) y.Tipo = DALDTOs.TipoDeFundo.ReceitaRecebia AndAlso y.FonteDeFinaciamento = FF AndAlso y.Meses(12) = 0) Then
                        CF12 += x.Meses(12)
                    End If

                    ' The forecast's share of the total is how much the month sums grew while
                    ' handling this row, not the row's own Total, so skipped months stay out of
                    ' the total. In the example above it adds 90, not 170.
                    CFT += (CF1 + CF2 + CF3 + CF4 + CF5 + CF6 + CF7 + CF8 + CF9 + CF10 + CF11 + CF12) - CFAntes
                Else
                    CF1 += x.Meses(1)
                    CF2 += x.Meses(2)
                    CF3 += x.Meses(3)
                    CF4 += x.Meses(4)
                    CF5 += x.Meses(5)
                    CF6 += x.Meses(6)
                    CF7 += x.Meses(7)
                    CF8 += x.Meses(8)
                    CF9 += x.Meses(9)
                    CF10 += x.Meses(10)
                    CF11 += x.Meses(11)
                    CF12 += x.Meses(12)

                    ' Other types add their stored Total, not the sum of their months. A row whose
                    ' Total differs from its months passes that difference into the subtotal.
                    CFT += x.Total
                End If
            Next
            ' Months and total are rounded to two decimals only after all contributing rows have
            ' been summed.
            Item.Meses(1) = Arredonda(CF1, 2)
            Item.Meses(2) = Arredonda(CF2, 2)
            Item.Meses(3) = Arredonda(CF3, 2)
            Item.Meses(4) = Arredonda(CF4, 2)
            Item.Meses(5) = Arredonda(CF5, 2)
            Item.Meses(6) = Arredonda(CF6, 2)
            Item.Meses(7) = Arredonda(CF7, 2)
            Item.Meses(8) = Arredonda(CF8, 2)
            Item.Meses(9) = Arredonda(CF9, 2)
            Item.Meses(10) = Arredonda(CF10, 2)
            Item.Meses(11) = Arredonda(CF11, 2)
            Item.Meses(12) = Arredonda(CF12, 2)

            Item.Total = Arredonda(CFT, 2)
        Next

    End Sub

    ''' <summary>
    ''' Computes each source's FundoDisponivel row as the RECREBE amounts minus the commitments
    ''' assumed up to the previous month, and rewrites that source's SubTotal months with the
    ''' RECREBE amounts. The RECREBE amounts come from Duodecimo months for the FF_111 source and
    ''' from receipts plus forecasts for every other source. The source list follows the same year
    ''' rules as CalculaSubTotal.
    ''' </summary>
    Public Shared Sub CalculaFundoDisponivel(ByVal Dados As List(Of DALDTOs.DtoFundoDisponivel))
        ' Starts at 2020 so the default list uses 2020 codes. When there is data, it takes the
        ' first entry's year, which also decides which code counts as the FF_111 source below.
        Dim ANOq As Integer = 2020

        Dim ListaFF As List(Of String) = {
            FF.GetFF_111(ANOq),
            FF.GetFF_119(ANOq),
            FF.GetFF_121(ANOq),
            FF.GetFF_123(ANOq),
            FF.GetFF_129(ANOq),
            FF.GetFF_243(ANOq),
            "280",
            FF.GetFF_123(ANOq, "019"),
            FF.GetFF_129(ANOq, "019"),
            FF.GetFF_243(ANOq, "019")
        }.ToList


        If Dados.Count > 0 Then
            ANOq = Dados.First.Ano

            Select Case ANOq
                Case 2017, 2018, 2019
                    ListaFF = {
                        FF.GetFF_111(ANOq),
                        FF.GetFF_123(ANOq),
                        FF.GetFF_129(ANOq),
                        FF.GetFF_121(ANOq),
                        FF.GetFF_119(ANOq),
                        FF.GetFF_123(ANOq, "019"),
                        FF.GetFF_129(ANOq, "019"),
                        FF.GetFF_113(ANOq),
                        FF.GetFF_243(ANOq),
                        FF.GetFF_243(ANOq, "019"),
                        FF.GetFF_282(ANOq),
                        FF.GetFF_288(ANOq),
                        FF.GetFF_121(ANOq, "019"),
                        FF.GetFF_288(ANOq, "019")
                        }.ToList

                Case >= 2020

                    ListaFF = {
                        FF.GetFF_111(ANOq),
                        FF.GetFF_111(ANOq, "095"),
                        FF.GetFF_111(ANOq, "096"),
                        FF.GetFF_123(ANOq),
                        FF.GetFF_129(ANOq),
                        FF.GetFF_121(ANOq),
                        FF.GetFF_119(ANOq),
                        FF.GetFF_119(ANOq, "017"),
                        FF.GetFF_123(ANOq, "019"),
                        FF.GetFF_123(ANOq, "095"),
                        FF.GetFF_123(ANOq, "096"),
                        FF.GetFF_129(ANOq, "019"),
                        FF.GetFF_129(ANOq, "095"),
                        FF.GetFF_129(ANOq, "096"),
                        FF.GetFF_113(ANOq),
                        FF.GetFF_243(ANOq),
                        FF.GetFF_243(ANOq, "019"),
                        FF.GetFF_282(ANOq),
                        FF.GetFF_288(ANOq),
                        FF.GetFF_121(ANOq, "019"),
                        FF.GetFF_121(ANOq, "095"),
                        FF.GetFF_121(ANOq, "096"),
                        FF.GetFF_288(ANOq, "019")
                    }.ToList


                    If ANOq >= 2022 Then
                        ListaFF.Add(FF.GetFF_483(ANOq))

                        If ANOq >= 2023 Then

                            ListaFF.AddRange(
                                {FF.GetFF_48B(ANOq),
                                FF.GetFF_462(ANOq),
                                FF.GetFF_462(ANOq, "019")
                            }.ToList)

                            If ANOq >= 2025 Then
                                ListaFF.Add(FF.GetFF_31H(ANOq, "102"))
                            End If
                        End If

                        'esta de acordo com o delphi
                    End If
            End Select

        End If

        For xx = 0 To ListaFF.Count - 1
            ' Both spellings of the source are accepted, so rows stored with or without the "FF "
            ' prefix are found.
            Dim ListaFFAtual = {"FF " & ListaFF(xx), ListaFF(xx)}.ToList
            Dim Item = Dados.FirstOrDefault(Function(x) x.Tipo = DALDTOs.TipoDeFundo.FundoDisponivel And ListaFFAtual.Contains(x.FonteDeFinaciamento))
            If Item Is Nothing Then Continue For

            Dim RECREBE1 As Double = 0
            Dim RECREBE2 As Double = 0
            Dim RECREBE3 As Double = 0
            Dim RECREBE4 As Double = 0
            Dim RECREBE5 As Double = 0
            Dim RECREBE6 As Double = 0
            Dim RECREBE7 As Double = 0
            Dim RECREBE8 As Double = 0
            Dim RECREBE9 As Double = 0
            Dim RECREBE10 As Double = 0
            Dim RECREBE11 As Double = 0
            Dim RECREBE12 As Double = 0

            Dim cpassumid1 As Double = 0
            Dim cpassumid2 As Double = 0
            Dim cpassumid3 As Double = 0
            Dim cpassumid4 As Double = 0
            Dim cpassumid5 As Double = 0
            Dim cpassumid6 As Double = 0
            Dim cpassumid7 As Double = 0
            Dim cpassumid8 As Double = 0
            Dim cpassumid9 As Double = 0
            Dim cpassumid10 As Double = 0
            Dim cpassumid11 As Double = 0
            Dim cpassumid12 As Double = 0

            Dim req12ond1 As Double = 0
            Dim req12ond2 As Double = 0
            Dim req12ond3 As Double = 0
            Dim req12ond4 As Double = 0
            Dim req12ond5 As Double = 0
            Dim req12ond6 As Double = 0
            Dim req12ond7 As Double = 0
            Dim req12ond8 As Double = 0
            Dim req12ond9 As Double = 0
            Dim req12ond10 As Double = 0
            Dim req12ond11 As Double = 0
            Dim req12ond12 As Double = 0

            ' These are the month values of the first Duodecimo, PrevisaoDaReceita and
            ' ReceitaRecebia rows of this source, or zero when there is no such row. The REQCUSTO,
            ' COMPROMI and EMPENHOS names map to those three types in that order.
            Dim REQCUSTO1 = GetValor(Dados, DALDTOs.TipoDeFundo.Duodecimo, ListaFFAtual, 1)
            Dim REQCUSTO2 = GetValor(Dados, DALDTOs.TipoDeFundo.Duodecimo, ListaFFAtual, 2)
            Dim REQCUSTO3 = GetValor(Dados, DALDTOs.TipoDeFundo.Duodecimo, ListaFFAtual, 3)
            Dim REQCUSTO4 = GetValor(Dados, DALDTOs.TipoDeFundo.Duodecimo, ListaFFAtual, 4)
            Dim REQCUSTO5 = GetValor(Dados, DALDTOs.TipoDeFundo.Duodecimo, ListaFFAtual, 5)
            Dim REQCUSTO6 = GetValor(Dados, DALDTOs.TipoDeFundo.Duodecimo, ListaFFAtual, 6)
            Dim REQCUSTO7 = GetValor(Dados, DALDTOs.TipoDeFundo.Duodecimo, ListaFFAtual, 7)
            Dim REQCUSTO8 = GetValor(Dados, DALDTOs.TipoDeFundo.Duodecimo, ListaFFAtual, 8)
            Dim REQCUSTO9 = GetValor(Dados, DALDTOs.TipoDeFundo.Duodecimo, ListaFFAtual, 9)
            Dim REQCUSTO10 = GetValor(Dados, DALDTOs.TipoDeFundo.Duodecimo, ListaFFAtual, 10)
            Dim REQCUSTO11 = GetValor(Dados, DALDTOs.TipoDeFundo.Duodecimo, ListaFFAtual, 11)
            Dim REQCUSTO12 = GetValor(Dados, DALDTOs.TipoDeFundo.Duodecimo, ListaFFAtual, 12)

            Dim COMPROMI1 = GetValor(Dados, DALDTOs.TipoDeFundo.PrevisaoDaReceita, ListaFFAtual, 1)
            Dim COMPROMI2 = GetValor(Dados, DALDTOs.TipoDeFundo.PrevisaoDaReceita, ListaFFAtual, 2)
            Dim COMPROMI3 = GetValor(Dados, DALDTOs.TipoDeFundo.PrevisaoDaReceita, ListaFFAtual, 3)
            Dim COMPROMI4 = GetValor(Dados, DALDTOs.TipoDeFundo.PrevisaoDaReceita, ListaFFAtual, 4)
            Dim COMPROMI5 = GetValor(Dados, DALDTOs.TipoDeFundo.PrevisaoDaReceita, ListaFFAtual, 5)
            Dim COMPROMI6 = GetValor(Dados, DALDTOs.TipoDeFundo.PrevisaoDaReceita, ListaFFAtual, 6)
            Dim COMPROMI7 = GetValor(Dados, DALDTOs.TipoDeFundo.PrevisaoDaReceita, ListaFFAtual, 7)
            Dim COMPROMI8 = GetValor(Dados, DALDTOs.TipoDeFundo.PrevisaoDaReceita, ListaFFAtual, 8)
            Dim COMPROMI9 = GetValor(Dados, DALDTOs.TipoDeFundo.PrevisaoDaReceita, ListaFFAtual, 9)
            Dim COMPROMI10 = GetValor(Dados, DALDTOs.TipoDeFundo.PrevisaoDaReceita, ListaFFAtual, 10)
            Dim COMPROMI11 = GetValor(Dados, DALDTOs.TipoDeFundo.PrevisaoDaReceita, ListaFFAtual, 11)
            Dim COMPROMI12 = GetValor(Dados, DALDTOs.TipoDeFundo.PrevisaoDaReceita, ListaFFAtual, 12)

            Dim EMPENHOS1 = GetValor(Dados, DALDTOs.TipoDeFundo.ReceitaRecebia, ListaFFAtual, 1)
            Dim EMPENHOS2 = GetValor(Dados, DALDTOs.TipoDeFundo.ReceitaRecebia, ListaFFAtual, 2)
            Dim EMPENHOS3 = GetValor(Dados, DALDTOs.TipoDeFundo.ReceitaRecebia, ListaFFAtual, 3)
            Dim EMPENHOS4 = GetValor(Dados, DALDTOs.TipoDeFundo.ReceitaRecebia, ListaFFAtual, 4)
            Dim EMPENHOS5 = GetValor(Dados, DALDTOs.TipoDeFundo.ReceitaRecebia, ListaFFAtual, 5)
            Dim EMPENHOS6 = GetValor(Dados, DALDTOs.TipoDeFundo.ReceitaRecebia, ListaFFAtual, 6)
            Dim EMPENHOS7 = GetValor(Dados, DALDTOs.TipoDeFundo.ReceitaRecebia, ListaFFAtual, 7)
            Dim EMPENHOS8 = GetValor(Dados, DALDTOs.TipoDeFundo.ReceitaRecebia, ListaFFAtual, 8)
            Dim EMPENHOS9 = GetValor(Dados, DALDTOs.TipoDeFundo.ReceitaRecebia, ListaFFAtual, 9)
            Dim EMPENHOS10 = GetValor(Dados, DALDTOs.TipoDeFundo.ReceitaRecebia, ListaFFAtual, 10)
            Dim EMPENHOS11 = GetValor(Dados, DALDTOs.TipoDeFundo.ReceitaRecebia, ListaFFAtual, 11)
            Dim EMPENHOS12 = GetValor(Dados, DALDTOs.TipoDeFundo.ReceitaRecebia, ListaFFAtual, 12)

            Dim CTotal As Double

            ' SubTotal and CompromissosAssumidos rows of the source are visited in list order. The
            ' two cases update separate accumulators, so the order of those rows does not change
            ' the result.
            For Each x In Dados.Where(Function(z) {DALDTOs.TipoDeFundo.SubTotal, DALDTOs.TipoDeFundo.CompromissosAssumidos}.Contains(z.Tipo) And ListaFFAtual.Contains(z.FonteDeFinaciamento))

                Select Case x.Tipo
                    Case DALDTOs.TipoDeFundo.SubTotal

                        ' For the FF_111 source, month m receives the Duodecimo months 1 to m+2,
                        ' capped at month 12. Example: 100 in every month gives 300 for month 1,
                        ' 400 for month 2 and 1200 for months 10, 11 and 12.
                        If ListaFFAtual.Contains("FF " & FF.GetFF_111(ANOq)) Then
                            RECREBE1 += REQCUSTO1 + REQCUSTO2 + REQCUSTO3
                            RECREBE2 += REQCUSTO1 + REQCUSTO2 + REQCUSTO3 + REQCUSTO4
                            RECREBE3 += REQCUSTO1 + REQCUSTO2 + REQCUSTO3 + REQCUSTO4 + REQCUSTO5
                            RECREBE4 += REQCUSTO1 + REQCUSTO2 + REQCUSTO3 + REQCUSTO4 + REQCUSTO5 + REQCUSTO6
                            RECREBE5 += REQCUSTO1 + REQCUSTO2 + REQCUSTO3 + REQCUSTO4 + REQCUSTO5 + REQCUSTO6 + REQCUSTO7
                            RECREBE6 += REQCUSTO1 + REQCUSTO2 + REQCUSTO3 + REQCUSTO4 + REQCUSTO5 + REQCUSTO6 + REQCUSTO7 + REQCUSTO8
                            RECREBE7 += REQCUSTO1 + REQCUSTO2 + REQCUSTO3 + REQCUSTO4 + REQCUSTO5 + REQCUSTO6 + REQCUSTO7 + REQCUSTO8 + REQCUSTO9
                            RECREBE8 += REQCUSTO1 + REQCUSTO2 + REQCUSTO3 + REQCUSTO4 + REQCUSTO5 + REQCUSTO6 + REQCUSTO7 + REQCUSTO8 + REQCUSTO9 + REQCUSTO10
                            RECREBE9 += REQCUSTO1 + REQCUSTO2 + REQCUSTO3 + REQCUSTO4 + REQCUSTO5 + REQCUSTO6 + REQCUSTO7 + REQCUSTO8 + REQCUSTO9 + REQCUSTO10 + REQCUSTO11
                            RECREBE10 += REQCUSTO1 + REQCUSTO2 + REQCUSTO3 + REQCUSTO4 + REQCUSTO5 + REQCUSTO6 + REQCUSTO7 + REQCUSTO8 + REQCUSTO9 + REQCUSTO10 + REQCUSTO11 + REQCUSTO12
                            RECREBE11 += REQCUSTO1 + REQCUSTO2 + REQCUSTO3 + REQCUSTO4 + REQCUSTO5 + REQCUSTO6 + REQCUSTO7 + REQCUSTO8 + REQCUSTO9 + REQCUSTO10 + REQCUSTO11 + REQCUSTO12
                            RECREBE12 += REQCUSTO1 + REQCUSTO2 + REQCUSTO3 + REQCUSTO4 + REQCUSTO5 + REQCUSTO6 + REQCUSTO7 + REQCUSTO8 + REQCUSTO9 + REQCUSTO10 + REQCUSTO11 + REQCUSTO12

                        Else
                            ' For other sources, month m adds the receipts of the months before m
                            ' and the forecasts of months m to m+2, capped at 12. Example: month 3
                            ' is EMPENHOS1 + EMPENHOS2 + COMPROMI3 + COMPROMI4 + COMPROMI5, and
                            ' month 12 is EMPENHOS1 to EMPENHOS11 plus COMPROMI12.
                            RECREBE1 += COMPROMI1 + COMPROMI2 + COMPROMI3
                            RECREBE2 += EMPENHOS1 + COMPROMI2 + COMPROMI3 + COMPROMI4
                            RECREBE3 += EMPENHOS1 + EMPENHOS2 + COMPROMI3 + COMPROMI4 + COMPROMI5
                            RECREBE4 += EMPENHOS1 + EMPENHOS2 + EMPENHOS3 + COMPROMI4 + COMPROMI5 + COMPROMI6
                            RECREBE5 += EMPENHOS1 + EMPENHOS2 + EMPENHOS3 + EMPENHOS4 + COMPROMI5 + COMPROMI6 + COMPROMI7
                            RECREBE6 += EMPENHOS1 + EMPENHOS2 + EMPENHOS3 + EMPENHOS4 + EMPENHOS5 + COMPROMI6 + COMPROMI7 + COMPROMI8
                            RECREBE7 += EMPENHOS1 + EMPENHOS2 + EMPENHOS3 + EMPENHOS4 + EMPENHOS5 + EMPENHOS6 + COMPROMI7 + COMPROMI8 + COMPROMI9
                            RECREBE8 += EMPENHOS1 + EMPENHOS2 + EMPENHOS3 + EMPENHOS4 + EMPENHOS5 + EMPENHOS6 + EMPENHOS7 + COMPROMI8 + COMPROMI9 + COMPROMI10
                            RECREBE9 += EMPENHOS1 + EMPENHOS2 + EMPENHOS3 + EMPENHOS4 + EMPENHOS5 + EMPENHOS6 + EMPENHOS7 + EMPENHOS8 + COMPROMI9 + COMPROMI10 + COMPROMI11
                            RECREBE10 += EMPENHOS1 + EMPENHOS2 + EMPENHOS3 + EMPENHOS4 + EMPENHOS5 + EMPENHOS6 + EMPENHOS7 + EMPENHOS8 + EMPENHOS9 + COMPROMI10 + COMPROMI11 + COMPROMI12
                            RECREBE11 += EMPENHOS1 + EMPENHOS2 + EMPENHOS3 + EMPENHOS4 + EMPENHOS5 + EMPENHOS6 + EMPENHOS7 + EMPENHOS8 + EMPENHOS9 + EMPENHOS10 + COMPROMI11 + COMPROMI12
                            RECREBE12 += EMPENHOS1 + EMPENHOS2 + EMPENHOS3 + EMPENHOS4 + EMPENHOS5 + EMPENHOS6 + EMPENHOS7 + EMPENHOS8 + EMPENHOS9 + EMPENHOS10 + EMPENHOS11 + COMPROMI12

                        End If

                        ' The SubTotal row is overwritten with these unrounded amounts, and its
                        ' Total becomes their plain sum. This replaces what CalculaSubTotal
                        ' computed for the source.
                        x.Meses(1) = RECREBE1
                        x.Meses(2) = RECREBE2
                        x.Meses(3) = RECREBE3
                        x.Meses(4) = RECREBE4
                        x.Meses(5) = RECREBE5
                        x.Meses(6) = RECREBE6
                        x.Meses(7) = RECREBE7
                        x.Meses(8) = RECREBE8
                        x.Meses(9) = RECREBE9
                        x.Meses(10) = RECREBE10
                        x.Meses(11) = RECREBE11
                        x.Meses(12) = RECREBE12
                        x.Total = x.Meses(1) + x.Meses(2) + x.Meses(3) + x.Meses(4) + x.Meses(5) + x.Meses(6) + x.Meses(7) + x.Meses(8) + x.Meses(9) + x.Meses(10) + x.Meses(11) + x.Meses(12)

                    Case DALDTOs.TipoDeFundo.CompromissosAssumidos

                        ' For a single row, each cpassumid k becomes the running sum of commitment
                        ' months 1 to k. Example: months of 10, 20 and 30 give 10, 30 and 60.
                        cpassumid1 += x.Meses(1)
                        cpassumid2 += cpassumid1 + x.Meses(2)
                        cpassumid3 += cpassumid2 + x.Meses(3)
                        cpassumid4 += cpassumid3 + x.Meses(4)
                        cpassumid5 += cpassumid4 + x.Meses(5)
                        cpassumid6 += cpassumid5 + x.Meses(6)
                        cpassumid7 += cpassumid6 + x.Meses(7)
                        cpassumid8 += cpassumid7 + x.Meses(8)
                        cpassumid9 += cpassumid8 + x.Meses(9)
                        cpassumid10 += cpassumid9 + x.Meses(10)
                        cpassumid11 += cpassumid10 + x.Meses(11)
                        cpassumid12 += cpassumid11 + x.Meses(12)

                End Select
            Next

            ' Month m subtracts the commitments accumulated up to month m-1, and month 1 subtracts
            ' nothing. Example: RECREBE2 of 400 with cpassumid1 of 10 gives 390. With no SubTotal
            ' row the RECREBE values stay zero, and each month becomes the negative of the running
            ' commitments.
            req12ond1 += RECREBE1
            req12ond2 += RECREBE2 - cpassumid1
            req12ond3 += RECREBE3 - cpassumid2
            req12ond4 += RECREBE4 - cpassumid3
            req12ond5 += RECREBE5 - cpassumid4
            req12ond6 += RECREBE6 - cpassumid5
            req12ond7 += RECREBE7 - cpassumid6
            req12ond8 += RECREBE8 - cpassumid7
            req12ond9 += RECREBE9 - cpassumid8
            req12ond10 += RECREBE10 - cpassumid9
            req12ond11 += RECREBE11 - cpassumid10
            req12ond12 += RECREBE12 - cpassumid11


            ' The total is the sum of the unrounded months, rounded once at the end.
            CTotal = req12ond1 + req12ond2 + req12ond3 + req12ond4 + req12ond5 + req12ond6 + req12ond7 + req12ond8 + req12ond9 + req12ond10 + req12ond11 + req12ond12

            Item.Meses(1) = Arredonda(req12ond1, 2)
            Item.Meses(2) = Arredonda(req12ond2, 2)
            Item.Meses(3) = Arredonda(req12ond3, 2)
            Item.Meses(4) = Arredonda(req12ond4, 2)
            Item.Meses(5) = Arredonda(req12ond5, 2)
            Item.Meses(6) = Arredonda(req12ond6, 2)
            Item.Meses(7) = Arredonda(req12ond7, 2)
            Item.Meses(8) = Arredonda(req12ond8, 2)
            Item.Meses(9) = Arredonda(req12ond9, 2)
            Item.Meses(10) = Arredonda(req12ond10, 2)
            Item.Meses(11) = Arredonda(req12ond11, 2)
            Item.Meses(12) = Arredonda(req12ond12, 2)

            Item.Total = Arredonda(CTotal, 2)
        Next

    End Sub

    ''' <summary>
    ''' Returns the month value of the first row of the given type whose source is in the list, or 0
    ''' when no row matches.
    ''' </summary>
    Private Shared Function GetValor(ByVal Dados As List(Of DALDTOs.DtoFundoDisponivel), ByVal Tipo As Integer, ByVal FF As List(Of String), ByVal Mes As Integer) As Double
        If Dados.Exists(Function(x) x.Tipo = Tipo AndAlso FF.Contains(x.FonteDeFinaciamento)) Then
            Return Dados.FirstOrDefault(Function(x) x.Tipo = Tipo AndAlso FF.Contains(x.FonteDeFinaciamento)).Meses(Mes)
        End If

        Return 0
    End Function


#End Region

    ''' <summary>
    ''' Reports whether any row exists for the year. Unlike GetByAnoLetivo, it does not filter on
    ''' DeletedOn, so soft-deleted rows count as well.
    ''' </summary>
    Public Shared Function ExisteFundosDisponivel(ByVal AnoEconomico As Integer) As Boolean
        Dim Dt = DALContab.DB.Select("TOP 1 " & DALContab.D_POCEFundosDisponiveis.Columns.PK_POCEFundosDisponiveis).From(DALContab.D_POCEFundosDisponiveis.Schema) _
                  .Where(DALContab.D_POCEFundosDisponiveis.Columns.Ano).IsEqualTo(AnoEconomico) _
                 .ExecuteDataSet.Tables(0)

        Return Dt.Rows.Count > 0
    End Function

    ''' <summary>
    ''' Returns the latest ModifiedOn of the year's rows as text, or an empty string. Soft-deleted
    ''' rows are included. The aggregate returns a row even when nothing matches. A null result
    ''' falls back to the sentinel default given to Try, which is then treated as having no date.
    ''' </summary>
    Public Shared Function GetDataGravacao(ByVal AnoEconomico As Integer) As String
        Dim Dt = DALContab.DB.Select("MAX (" & DALContab.D_POCEFundosDisponiveis.Columns.ModifiedOn & ") AS DATA").From(DALContab.D_POCEFundosDisponiveis.Schema) _
                  .Where(DALContab.D_POCEFundosDisponiveis.Columns.Ano).IsEqualTo(AnoEconomico) _
                 .ExecuteDataSet.Tables(0)

        If Dt.Rows.Count = 0 Then
            Return ""
        End If

        Dim Data = Dt.Rows(0).Try("DATA", New Date(1900, 1, 1))

        If Data = New Date(1900, 1, 1) Then
            Return ""
        End If

        Return Data.To_ddmmyyyyhhmmss
    End Function

    ''' <summary>
    ''' Saves every DTO by primary key, writes each resulting key back into its DTO and then
    ''' soft-deletes the year's other live rows, so the saved list becomes the year's full table.
    ''' The year is taken from the last item, so all items must share one year. An empty list writes
    ''' nothing and deletes nothing.
    ''' </summary>
    Public Shared Function Save(ByVal l As List(Of DALDTOs.DtoFundoDisponivel), ByVal UtilizadorLOG As String) As List(Of DALDTOs.DtoFundoDisponivel)
        Dim ListaPKs As New List(Of Integer)
        Dim Ano As Integer = 0

        For Each Item In l
            Ano = Item.Ano
            Dim Fd As New DALContab.D_POCEFundosDisponiveis(Item.Pk_FundoDisponivel)
            ' A month missing from Meses is stored as zero through Try.
            Fd.ValorJaneiro = Item.Meses.Try(1, 0)
            Fd.ValorFevereiro = Item.Meses.Try(2, 0)
            Fd.ValorMarco = Item.Meses.Try(3, 0)
            Fd.ValorAbril = Item.Meses.Try(4, 0)
            Fd.ValorMaio = Item.Meses.Try(5, 0)
            Fd.ValorJunho = Item.Meses.Try(6, 0)
            Fd.ValorJulho = Item.Meses.Try(7, 0)
            Fd.ValorAgosto = Item.Meses.Try(8, 0)
            Fd.ValorSetembro = Item.Meses.Try(9, 0)
            Fd.ValorOutubro = Item.Meses.Try(10, 0)
            Fd.ValorNovembro = Item.Meses.Try(11, 0)
            Fd.ValorDezembro = Item.Meses.Try(12, 0)

            Fd.Total = Item.Total
            Fd.FonteFinaciamento = Item.FonteDeFinaciamento
            Fd.CodigoTipo = Item.Tipo
            Fd.Ano = Item.Ano
            Fd.Descricao = Item.Descricao

            ' Only changed records are saved with the user name. The key is collected in either
            ' case, so unchanged rows are not soft-deleted below.
            If Fd.IsDirty Then Fd.Save(UtilizadorLOG)
            Item.Pk_FundoDisponivel = Fd.PK_POCEFundosDisponiveis
            ListaPKs.Add(Fd.PK_POCEFundosDisponiveis)
        Next

        If ListaPKs.Count > 0 Then
            Dim SqlX = "SELECT " & DALContab.D_POCEFundosDisponiveis.PK_POCEFundosDisponiveisColumn.QualifiedName & " "
            SqlX += "FROM " & DALContab.Tables.D_POCEFundosDisponiveis & " "
            ' Selects the year's live rows whose key is not among those just saved; these are the
            ' rows missing from the caller's list.
            SqlX += "WHERE (" & DALContab.D_POCEFundosDisponiveis.PK_POCEFundosDisponiveisColumn.QualifiedName & " NOT IN " & DAL.UtilService.BuildIN(ListaPKs) & ") AND (" & DALContab.D_POCEFundosDisponiveis.AnoColumn.QualifiedName & " = @Ano) AND (" & DALContab.D_POCEFundosDisponiveis.DeletedOnColumn.QualifiedName & " IS NULL) "


            Dim Dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlX, SQL.Parameter("Ano", Ano))

            For Each Row As DataRow In Dt.Rows
                Dim PK As Integer = Row.Try("PK_POCEFundosDisponiveis", 0)
                ' Each leftover row is soft-deleted in its own statement, with DeletedOn taken
                ' from the database clock and DeletedBy set to the user. GetByAnoLetivo no longer
                ' returns such a row.
                SqlX = "UPDATE " & DALContab.Tables.D_POCEFundosDisponiveis & " SET " & DALContab.D_POCEFundosDisponiveis.Columns.DeletedOn & " = GETDATE(), " & DALContab.D_POCEFundosDisponiveis.Columns.DeletedBy & " = @UtilizadorLOG WHERE ( " & DALContab.D_POCEFundosDisponiveis.Columns.PK_POCEFundosDisponiveis & " = " & PK & " )"
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlX, SQL.Parameter("UtilizadorLOG", UtilizadorLOG))
            Next
        End If

        ' Returns the same list instance, now holding the saved keys.
        Return l

    End Function

#Region "Encargos Fundos Disponiveis"

    ''' <summary>
    ''' Holds, for one month and one source, the encargos figures built by
    ''' GetDcEncargosFundosDisponiveis, along with the encargos lists behind them.
    ''' </summary>
    Public Class EncargosFundosDisponiveis
        Public AnoEconomico As Integer
        Public Mes As Integer
        Public FonteFinanc As String
        Public TotalAssumidos As Double
        Public TotalPago As Double
        Public TotalNaoPago As Double
        Public ListaEncargos As List(Of DALDTOs.DTOEncargo)
        Public ListaEncargosPagos As List(Of DALDTOs.DTOEncargo)

        ''' <summary>
        ''' The parameterless constructor only creates empty lists. The totals stay zero and
        ''' FonteFinanc stays Nothing.
        ''' </summary>
        Public Sub New()
            ListaEncargos = New List(Of DALDTOs.DTOEncargo)
            ListaEncargosPagos = New List(Of DALDTOs.DTOEncargo)
        End Sub

        ''' <summary>
        ''' The Total argument is stored in TotalAssumidos.
        ''' </summary>
        Public Sub New(ByVal AnoEconomico As Integer, ByVal Mes As Integer, ByVal FonteFinanc As String, ByVal Total As Double, ByVal TotalPago As Double, ByVal TotalNaoPago As Double, ByVal ListaEnc As List(Of DALDTOs.DTOEncargo), ByVal ListaEncPagos As List(Of DALDTOs.DTOEncargo))
            Me.AnoEconomico = AnoEconomico
            Me.Mes = Mes
            Me.FonteFinanc = FonteFinanc
            Me.TotalAssumidos = Total
            Me.TotalPago = TotalPago
            Me.ListaEncargos = ListaEnc
            Me.ListaEncargosPagos = ListaEncPagos
            Me.TotalNaoPago = TotalNaoPago
        End Sub
    End Class


#End Region

#Region "Duodecimos Fundos Disponiveis"

    ''' <summary>
    ''' Holds one month's Duodecimo amount for a source, along with the ledger lines it was summed
    ''' from.
    ''' </summary>
    Public Class DuodecimosFundosDisponiveis

        Public _AnoEconomico As Integer
        Public _Mes As Integer
        Public _Total As Double
        Public _FF As String
        Public _ListaLancamentos As List(Of DALDTOs.DTOLancamentoContaPOC)

        Public Sub New(ByVal AnoEconomico As Integer, ByVal Mes As Integer, ByVal Total As Double, ByVal FF As String, ByVal ListaLanc As List(Of DALDTOs.DTOLancamentoContaPOC))
            _AnoEconomico = AnoEconomico
            _Mes = Mes
            _Total = Total
            _FF = FF
            _ListaLancamentos = ListaLanc
        End Sub

    End Class

    Public Class PrevisaoReceitaFundosDisponiveis

        Public _AnoEconomico As Integer
        Public _Mes As Integer
        Public _FF As String
        Public _Total As Double
        Public _ListaLancamentos As List(Of DALDTOs.DTOLancamentoContaPOC)

        ''' <summary>
        ''' The argument order is FF before Total, the reverse of the DuodecimosFundosDisponiveis
        ''' constructor.
        ''' </summary>
        Public Sub New(ByVal AnoEconomico As Integer, ByVal Mes As Integer, ByVal FF As String, ByVal Total As Double, ByVal ListaLanc As List(Of DALDTOs.DTOLancamentoContaPOC))
            _AnoEconomico = AnoEconomico
            _Mes = Mes
            _FF = FF
            _Total = Total
            _ListaLancamentos = ListaLanc
        End Sub
    End Class

    ''' <summary>
    ''' Holds a month's total for a source without any ledger lines.
    ''' </summary>
    Public Class RequisicaoFundosDisponiveis

        Public _AnoEconomico As Integer
        Public _Mes As Integer
        Public _FF As String
        Public _Total As Double

        Public Sub New(ByVal AnoEconomico As Integer, ByVal Mes As Integer, ByVal FF As String, ByVal Total As Double)
            _AnoEconomico = AnoEconomico
            _Mes = Mes
            _FF = FF
            _Total = Total
        End Sub
    End Class

#End Region


#Region "Calculo POC"

    ''' <summary>
    ''' Groups the year's encargos by month and source into three totals: assumed in the month, paid
    ''' in the month, and still unpaid at the end of the month. Every listed source gets an entry
    ''' for every month, including zero entries, keyed with the "FF " prefix. Dates are compared by
    ''' month number only.
    ''' </summary>
    Public Shared Function GetDcEncargosFundosDisponiveis(ByVal AnoEconomico As Integer, ByVal TemProgramaASE As Boolean) As Dictionary(Of Integer, List(Of EncargosFundosDisponiveis))

        Dim dc As New Dictionary(Of Integer, List(Of EncargosFundosDisponiveis))

        Dim DCEncargo = New EncargosService
        Dim Lista = DCEncargo.GeEncargosComSASE(AnoEconomico, TemProgramaASE)
        ' Encargos without a parseable Data_Compromisso are dropped here and appear in no total.
        Dim ListaComPagamento = Lista.FindAll(Function(x) IsDate(x.Data_Compromisso))

        Dim ListaFF As List(Of String) = {
            FF.GetFF_111(AnoEconomico),
            FF.GetFF_119(AnoEconomico),
            FF.GetFF_121(AnoEconomico),
            FF.GetFF_123(AnoEconomico),
            FF.GetFF_129(AnoEconomico),
            FF.GetFF_243(AnoEconomico),
            "280",
            FF.GetFF_123(AnoEconomico, "019"),
            FF.GetFF_129(AnoEconomico, "019"),
            FF.GetFF_243(AnoEconomico, "019")
            }.ToList

        ' Uses the same year-based source lists as the Calcula methods. Because the year here is
        ' an argument, any year before 2017 uses the default list.
        Select Case AnoEconomico
            Case 2017, 2018, 2019
                ListaFF = {
                    FF.GetFF_111(AnoEconomico),
                    FF.GetFF_123(AnoEconomico),
                    FF.GetFF_129(AnoEconomico),
                    FF.GetFF_121(AnoEconomico),
                    FF.GetFF_119(AnoEconomico),
                    FF.GetFF_123(AnoEconomico, "019"),
                    FF.GetFF_129(AnoEconomico, "019"),
                    FF.GetFF_113(AnoEconomico),
                    FF.GetFF_243(AnoEconomico),
                    FF.GetFF_243(AnoEconomico, "019"),
                    FF.GetFF_282(AnoEconomico),
                    FF.GetFF_288(AnoEconomico),
                    FF.GetFF_121(AnoEconomico, "019"),
                    FF.GetFF_288(AnoEconomico, "019")
                        }.ToList

            Case >= 2020

                ListaFF = {
                    FF.GetFF_111(AnoEconomico),
                    FF.GetFF_111(AnoEconomico, "095"),
                    FF.GetFF_111(AnoEconomico, "096"),
                    FF.GetFF_123(AnoEconomico),
                    FF.GetFF_129(AnoEconomico),
                    FF.GetFF_121(AnoEconomico),
                    FF.GetFF_119(AnoEconomico),
                    FF.GetFF_119(AnoEconomico, "017"),
                    FF.GetFF_123(AnoEconomico, "019"),
                    FF.GetFF_123(AnoEconomico, "095"),
                    FF.GetFF_123(AnoEconomico, "096"),
                    FF.GetFF_129(AnoEconomico, "019"),
                    FF.GetFF_129(AnoEconomico, "095"),
                    FF.GetFF_129(AnoEconomico, "096"),
                    FF.GetFF_113(AnoEconomico),
                    FF.GetFF_243(AnoEconomico),
                    FF.GetFF_243(AnoEconomico, "019"),
                    FF.GetFF_282(AnoEconomico),
                    FF.GetFF_288(AnoEconomico),
                    FF.GetFF_121(AnoEconomico, "019"),
                    FF.GetFF_121(AnoEconomico, "095"),
                    FF.GetFF_121(AnoEconomico, "096"),
                    FF.GetFF_288(AnoEconomico, "019")
                    }.ToList

                If AnoEconomico >= 2022 Then
                    ListaFF.Add(FF.GetFF_483(AnoEconomico))
                    If AnoEconomico >= 2023 Then
                        ListaFF.AddRange(
                        {FF.GetFF_48B(AnoEconomico),
                        FF.GetFF_462(AnoEconomico),
                        FF.GetFF_462(AnoEconomico, "019")
                        }.ToList)

                        If AnoEconomico >= 2025 Then
                            ListaFF.Add(FF.GetFF_31H(AnoEconomico, "102"))
                        End If
                    End If

                    'esta de acordo com o delphi
                End If
        End Select

        For Mes = 1 To 12

            Dim ListaMes As New List(Of EncargosFundosDisponiveis)

            For i = 0 To ListaFF.Count - 1

                ' Assumed: encargos of the source whose commitment date falls in this month.
                Dim ListaFFgr = ListaComPagamento.FindAll(Function(x) CDate(x.Data_Compromisso).Month = Mes And x.Numero_FonteFinanc = ListaFF(i))
                Dim Total = ListaFFgr.Sum(Function(x) x.Valor_TotalComIva)

                ' Paid: encargos of the source whose payment date falls in this month, whatever
                ' their commitment month. IsDate filters first, so the second FindAll runs
                ' CDateMinha only on parseable payment dates.
                Dim ListaFFgrPagos = ListaComPagamento.FindAll(Function(x) IsDate(x.Data_Pagamento) And x.Numero_FonteFinanc = ListaFF(i)).FindAll(Function(x) DAL.UtilService.CDateMinha(x.Data_Pagamento).Month = Mes)
                Dim TotalPago = ListaFFgrPagos.Sum(Function(x) x.Valor_TotalComIva)

                ' Unpaid at the end of month m: commitments dated in months up to m that have no
                ' payment date or were paid after m. Example: 100 committed in March and paid in
                ' May counts for March and April but not for May.
                Dim ListaFFgrNaoPago = ListaComPagamento.FindAll(Function(x) CDate(x.Data_Compromisso).Month <= Mes And x.Numero_FonteFinanc = ListaFF(i))
                Dim ListaPagosMesesSeguintes = ListaFFgrNaoPago.FindAll(Function(x) IsDate(x.Data_Pagamento)).FindAll(Function(x) DAL.UtilService.CDateMinha(x.Data_Pagamento).Month > Mes)
                Dim ListaSemPagamento = ListaFFgrNaoPago.FindAll(Function(x) Not IsDate(x.Data_Pagamento))
                Dim TotalPagosMesesSeguintes = ListaPagosMesesSeguintes.Sum(Function(x) x.Valor_TotalComIva)
                Dim TotalSemPagamento = ListaSemPagamento.Sum(Function(x) x.Valor_TotalComIva)
                Dim TotalNaoPago As Double = ContabilidadeDAL.DAL.UtilService.Arredonda(TotalPagosMesesSeguintes + TotalSemPagamento, 2)

                ' The three totals are rounded to two decimals. The assumed and paid encargos
                ' lists are kept with the entry.
                ListaMes.Add(New EncargosFundosDisponiveis(AnoEconomico, Mes, "FF " & ListaFF(i), ContabilidadeDAL.DAL.UtilService.Arredonda(Total, 2), ContabilidadeDAL.DAL.UtilService.Arredonda(TotalPago, 2), ContabilidadeDAL.DAL.UtilService.Arredonda(TotalNaoPago, 2), ListaFFgr, ListaFFgrPagos))
            Next

            dc.Add(Mes, ListaMes)
        Next

        Return dc
    End Function

    Public Shared Function GetDcDuodecimosFundosDisponiveis(ByVal FKEscola As Integer, ByVal AnoEconomico As Integer, ByVal DictBal As Dictionary(Of Integer, List(Of DALDTOs.DTOBalancete))) As Dictionary(Of Integer, List(Of DuodecimosFundosDisponiveis))


        ' From 2018 on, the work is delegated to SNCFundosDisponiveisService together with the
        ' balancetes. The ledger query below runs only for earlier years.
        If AnoEconomico >= 2018 Then
            Return SNCFundosDisponiveisService.GetDcDuodecimosFundosDisponiveis_SNC(AnoEconomico, DictBal)
        End If

        Dim dc As New Dictionary(Of Integer, List(Of DuodecimosFundosDisponiveis))
        Dim ContasService As New ContasService

        Dim lPOCDB = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
        ' Selects the year's REQMATE postings on accounts whose code, without dots, starts with
        ' 02421 or 02471, and excludes postings that annul another posting. The table is then
        ' passed to RemovePksAnulacoesFromDataTable with the REQMATE code.
        Dim lSql = "SELECT " & lPOCDB._NomeTabelaPCampos & "PK_LancamentoPOC, MONTH(" & lPOCDB._NomeTabelaPCampos & "DataLancamento) AS Mes, " & lPOCDB._NomeTabelaPCampos & "ValorCredito, " & lPOCDB._NomeTabelaPCampos & "ValorDebito " &
                    "FROM " & lPOCDB._NomeTabela & " " &
                    "WHERE (LEFT(REPLACE(" & lPOCDB._NomeTabelaPCampos & "ContaPOC,'.',''),5) IN ('02421','02471')) AND (" & lPOCDB._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) " &
                    "AND (" & lPOCDB._NomeTabelaPCampos & "CodigoTipoLancamento = 'REQMATE') " &
                    "AND " & lPOCDB._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL "

        Dim Dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, lSql, SQL.Parameter("AnoEconomico", AnoEconomico))

        UtilsSNCService.RemovePksAnulacoesFromDataTable(Dt, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CodigoLancamento, "REQMATE")

        Dim ListaLancamentos = Dt.Distinct("PK_LancamentoPOC").ToList

        ' Detail lines for all selected postings are loaded in one call and matched to each row by
        ' key. A key with no detail line adds Nothing to the month's list.
        Dim ListaAllContas = ContasService.GetLancamentoContaPOC(FKEscola, ListaLancamentos, AnoEconomico, True)

        For Mes = 1 To 12

            Dim numMes As Integer = Mes

            Dim listaLancContas As New List(Of DALDTOs.DTOLancamentoContaPOC)
            Dim Total As Double = 0
            ' DataTable.Select keeps the rows whose computed Mes column equals the loop month.
            Dim Rows = Dt.Select("Mes = " & Mes)
            For Each Row In Rows
                Dim PK = Row.Try("PK_LancamentoPOC", 0)
                ' Each month's amount is credit minus debit. The whole amount is assigned to the
                ' FF_111 source as a single entry.
                Total += Row.Try("ValorCredito", 0.0) - Row.Try("ValorDebito", 0.0)

                listaLancContas.Add(ListaAllContas.FirstOrDefault(Function(x) x._PKLancamentoConta = PK))
            Next

            Dim duodecimo As New DuodecimosFundosDisponiveis(AnoEconomico, numMes, ContabilidadeDAL.DAL.UtilService.Arredonda(Total, 2), FF.GetFF_111(AnoEconomico), listaLancContas)
            dc.Add(numMes, New List(Of DuodecimosFundosDisponiveis)({duodecimo}))
        Next

        Return dc
    End Function

#End Region


#Region "Previsao da Receita"

    Public Shared Function GetDcPrevisaoReceitaFundosDisponiveis(ByVal FKEscola As Integer, ByVal AnoEconomico As Integer, ByVal DictBal As Dictionary(Of Integer, List(Of DALDTOs.DTOBalancete))) As Dictionary(Of Integer, List(Of PrevisaoReceitaFundosDisponiveis))

        ' From 2018 on, the work is delegated to SNCFundosDisponiveisService together with the
        ' balancetes.
        If AnoEconomico >= 2018 Then
            Return SNCFundosDisponiveisService.GetDcPrevisaoReceitaFundosDisponiveis_SNC(AnoEconomico, DictBal)
        End If

        Dim dc As New Dictionary(Of Integer, List(Of PrevisaoReceitaFundosDisponiveis))
        Dim ContasService As New ContasService

        Dim lPOCDB = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
        ' Selects postings on the listed account prefixes that do not annul another posting and
        ' are not tied to an encargo or an SASE encargo. Null keys count as zero.
        Dim lSql = "SELECT " & lPOCDB._NomeTabelaPCampos & "PK_LancamentoPOC, MONTH(" & lPOCDB._NomeTabelaPCampos & "DataLancamento) AS Mes, " & lPOCDB._NomeTabelaPCampos & "ValorCredito, " & lPOCDB._NomeTabelaPCampos & "ValorDebito, " & lPOCDB._NomeTabelaPCampos & "ContaPOC " &
                    "FROM " & lPOCDB._NomeTabela & " " &
                    "WHERE (LEFT(REPLACE(" & lPOCDB._NomeTabelaPCampos & "ContaPOC,'.',''), 5) IN ('02422', '02423', '02424', '02425', '02426', '02427', '02428', '02429','02471','02472','02473','02474','02475','02476','02477','02478','02479')) AND (" & lPOCDB._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) " &
                    "AND " & lPOCDB._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL " &
                    "AND (ISNULL(" & lPOCDB._NomeTabelaPCampos & "FK_Encargo,0) = 0) AND (ISNULL(" & lPOCDB._NomeTabelaPCampos & "FK_EncargoSASE,0) = 0) "

        Dim Dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, lSql, SQL.Parameter("AnoEconomico", AnoEconomico))

        ' The table is passed with the FCREQMATE code, unlike the REQMATE code used for
        ' duodecimos.
        UtilsSNCService.RemovePksAnulacoesFromDataTable(Dt, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CodigoLancamento, "FCREQMATE")

        Dim ListaLancamentos = Dt.Distinct("PK_LancamentoPOC").ToList

        Dim ListaAllContas = ContasService.GetLancamentoContaPOC(FKEscola, ListaLancamentos, AnoEconomico, True)

        For Mes = 1 To 12

            Dim numMes As Integer = Mes

            Dim listaLancContas119 As New List(Of DALDTOs.DTOLancamentoContaPOC)
            Dim listaLancContas121 As New List(Of DALDTOs.DTOLancamentoContaPOC)
            Dim listaLancContas123 As New List(Of DALDTOs.DTOLancamentoContaPOC)
            Dim listaLancContas123019 As New List(Of DALDTOs.DTOLancamentoContaPOC)
            Dim listaLancContas129 As New List(Of DALDTOs.DTOLancamentoContaPOC)
            Dim listaLancContas129019 As New List(Of DALDTOs.DTOLancamentoContaPOC)
            Dim listaLancContas280 As New List(Of DALDTOs.DTOLancamentoContaPOC)


            Dim listaLancContas242 As New List(Of DALDTOs.DTOLancamentoContaPOC)
            Dim listaLancContas243 As New List(Of DALDTOs.DTOLancamentoContaPOC)
            Dim listaLancContas242019 As New List(Of DALDTOs.DTOLancamentoContaPOC)
            Dim listaLancContas243019 As New List(Of DALDTOs.DTOLancamentoContaPOC)
            Dim listaLancContas288 As New List(Of DALDTOs.DTOLancamentoContaPOC)
            Dim listaLancContas288019 As New List(Of DALDTOs.DTOLancamentoContaPOC)
            Dim listaLancContas282 As New List(Of DALDTOs.DTOLancamentoContaPOC)
            Dim listaLancContas113 As New List(Of DALDTOs.DTOLancamentoContaPOC)
            Dim listaLancContas121019 As New List(Of DALDTOs.DTOLancamentoContaPOC)

            Dim Total119 As Double = 0
            Dim Total121 As Double = 0
            Dim Total123 As Double = 0
            Dim Total123019 As Double = 0
            Dim Total129 As Double = 0
            Dim Total129019 As Double = 0
            Dim Total280 As Double = 0

            Dim Total242 As Double = 0
            Dim Total243 As Double = 0
            Dim Total242019 As Double = 0
            Dim Total243019 As Double = 0
            Dim Total288019 As Double = 0
            Dim Total113 As Double = 0
            Dim Total282 As Double = 0
            Dim Total288 As Double = 0
            Dim Total121019 As Double = 0

            Dim Rows = Dt.Select("Mes = " & Mes)
            For Each Row In Rows
                Dim PK = Row.Try("PK_LancamentoPOC", 0)

                ' Dots are removed so the patterns below match the plain account code.
                Dim ContaPOC = Replace(Row.Try("ContaPOC", ""), ".", "")

                ' Each row goes to the first case that matches, so the order of the cases matters.
                ' The 019 variants are tested before their plain codes, and 242019 before 242_, so
                ' a row matching both lands in the longer variant's bucket. Patterns ending in an
                ' underscore require a literal underscore after the code. Rows that match no case
                ' are left out of every total.
                Select Case True

                    Case ContaPOC.Contains(FF.GetFF_121(AnoEconomico, "019"))
                        Total121019 += Row.Try("ValorCredito", 0.0) - Row.Try("ValorDebito", 0.0)
                        listaLancContas121019.Add(ListaAllContas.FirstOrDefault(Function(x) x._PKLancamentoConta = PK))


                    Case ContaPOC.Contains(FF.GetFF_123(AnoEconomico, "019") & "_")
                        Total123019 += Row.Try("ValorCredito", 0.0) - Row.Try("ValorDebito", 0.0)
                        listaLancContas123019.Add(ListaAllContas.FirstOrDefault(Function(x) x._PKLancamentoConta = PK))


                    Case ContaPOC.Contains(FF.GetFF_129(AnoEconomico, "019") & "_")
                        Total129019 += Row.Try("ValorCredito", 0.0) - Row.Try("ValorDebito", 0.0)
                        listaLancContas129019.Add(ListaAllContas.FirstOrDefault(Function(x) x._PKLancamentoConta = PK))

                    Case ContaPOC.Contains("242019")
                        Total242019 += Row.Try("ValorCredito", 0.0) - Row.Try("ValorDebito", 0.0)
                        listaLancContas242019.Add(ListaAllContas.FirstOrDefault(Function(x) x._PKLancamentoConta = PK))

                    Case ContaPOC.Contains(FF.GetFF_243(AnoEconomico, "019"))
                        Total243019 += Row.Try("ValorCredito", 0.0) - Row.Try("ValorDebito", 0.0)
                        listaLancContas243019.Add(ListaAllContas.FirstOrDefault(Function(x) x._PKLancamentoConta = PK))


                    Case ContaPOC.Contains(FF.GetFF_288(AnoEconomico, "019"))
                        Total288019 += Row.Try("ValorCredito", 0.0) - Row.Try("ValorDebito", 0.0)
                        listaLancContas288019.Add(ListaAllContas.FirstOrDefault(Function(x) x._PKLancamentoConta = PK))


                    Case ContaPOC.Contains(FF.GetFF_119(AnoEconomico))
                        Total119 += Row.Try("ValorCredito", 0.0) - Row.Try("ValorDebito", 0.0)
                        listaLancContas119.Add(ListaAllContas.FirstOrDefault(Function(x) x._PKLancamentoConta = PK))

                    Case ContaPOC.Contains(FF.GetFF_121(AnoEconomico))
                        Total121 += Row.Try("ValorCredito", 0.0) - Row.Try("ValorDebito", 0.0)
                        listaLancContas121.Add(ListaAllContas.FirstOrDefault(Function(x) x._PKLancamentoConta = PK))

                    Case ContaPOC.Contains(FF.GetFF_123(AnoEconomico) & "_")
                        Total123 += Row.Try("ValorCredito", 0.0) - Row.Try("ValorDebito", 0.0)
                        listaLancContas123.Add(ListaAllContas.FirstOrDefault(Function(x) x._PKLancamentoConta = PK))

                    Case ContaPOC.Contains(FF.GetFF_129(AnoEconomico) & "_")
                        Total129 += Row.Try("ValorCredito", 0.0) - Row.Try("ValorDebito", 0.0)
                        listaLancContas129.Add(ListaAllContas.FirstOrDefault(Function(x) x._PKLancamentoConta = PK))

                    ' 280 matches anywhere in the account code without dots, with no underscore
                    ' required.
                    Case ContaPOC.Contains("280")
                        Total280 += Row.Try("ValorCredito", 0.0) - Row.Try("ValorDebito", 0.0)
                        listaLancContas280.Add(ListaAllContas.FirstOrDefault(Function(x) x._PKLancamentoConta = PK))


                    Case ContaPOC.Contains("242" & "_")
                        Total242 += Row.Try("ValorCredito", 0.0) - Row.Try("ValorDebito", 0.0)
                        listaLancContas242.Add(ListaAllContas.FirstOrDefault(Function(x) x._PKLancamentoConta = PK))

                    Case ContaPOC.Contains(FF.GetFF_243(AnoEconomico) & "_")
                        Total243 += Row.Try("ValorCredito", 0.0) - Row.Try("ValorDebito", 0.0)
                        listaLancContas243.Add(ListaAllContas.FirstOrDefault(Function(x) x._PKLancamentoConta = PK))

                    Case ContaPOC.Contains(FF.GetFF_113(AnoEconomico))
                        Total113 += Row.Try("ValorCredito", 0.0) - Row.Try("ValorDebito", 0.0)
                        listaLancContas113.Add(ListaAllContas.FirstOrDefault(Function(x) x._PKLancamentoConta = PK))

                    Case ContaPOC.Contains(FF.GetFF_282(AnoEconomico))
                        Total282 += Row.Try("ValorCredito", 0.0) - Row.Try("ValorDebito", 0.0)
                        listaLancContas282.Add(ListaAllContas.FirstOrDefault(Function(x) x._PKLancamentoConta = PK))

                    Case ContaPOC.Contains(FF.GetFF_288(AnoEconomico))
                        Total288 += Row.Try("ValorCredito", 0.0) - Row.Try("ValorDebito", 0.0)
                        listaLancContas288.Add(ListaAllContas.FirstOrDefault(Function(x) x._PKLancamentoConta = PK))

                End Select
            Next

            Dim PRevReceita As New List(Of PrevisaoReceitaFundosDisponiveis)

            ' Up to 2016 nine sources are emitted, including the literal 242, 242019 and 280
            ' buckets. The only later year that reaches this point is 2017, which emits thirteen
            ' sources taken from the FF helpers. Buckets not listed in a branch do not reach the
            ' result for those years.
            If AnoEconomico <= 2016 Then


                PRevReceita.Add(New PrevisaoReceitaFundosDisponiveis(AnoEconomico, numMes, "FF " & FF.GetFF_119(AnoEconomico) & "", ContabilidadeDAL.DAL.UtilService.Arredonda(Total119, 2), listaLancContas119))
                PRevReceita.Add(New PrevisaoReceitaFundosDisponiveis(AnoEconomico, numMes, "FF " & FF.GetFF_121(AnoEconomico) & "", ContabilidadeDAL.DAL.UtilService.Arredonda(Total121, 2), listaLancContas121))
                PRevReceita.Add(New PrevisaoReceitaFundosDisponiveis(AnoEconomico, numMes, "FF " & FF.GetFF_123(AnoEconomico) & "", ContabilidadeDAL.DAL.UtilService.Arredonda(Total123, 2), listaLancContas123))
                PRevReceita.Add(New PrevisaoReceitaFundosDisponiveis(AnoEconomico, numMes, "FF " & FF.GetFF_123(AnoEconomico, "019") & "", ContabilidadeDAL.DAL.UtilService.Arredonda(Total123019, 2), listaLancContas123019))
                PRevReceita.Add(New PrevisaoReceitaFundosDisponiveis(AnoEconomico, numMes, "FF " & FF.GetFF_129(AnoEconomico) & "", ContabilidadeDAL.DAL.UtilService.Arredonda(Total129, 2), listaLancContas129))
                PRevReceita.Add(New PrevisaoReceitaFundosDisponiveis(AnoEconomico, numMes, "FF " & FF.GetFF_129(AnoEconomico, "019") & "", ContabilidadeDAL.DAL.UtilService.Arredonda(Total129019, 2), listaLancContas129019))
                PRevReceita.Add(New PrevisaoReceitaFundosDisponiveis(AnoEconomico, numMes, "FF 242", ContabilidadeDAL.DAL.UtilService.Arredonda(Total242, 2), listaLancContas242))
                PRevReceita.Add(New PrevisaoReceitaFundosDisponiveis(AnoEconomico, numMes, "FF 242019", ContabilidadeDAL.DAL.UtilService.Arredonda(Total242019, 2), listaLancContas242019))
                PRevReceita.Add(New PrevisaoReceitaFundosDisponiveis(AnoEconomico, numMes, "FF 280", ContabilidadeDAL.DAL.UtilService.Arredonda(Total280, 2), listaLancContas280))

            Else

                PRevReceita.Add(New PrevisaoReceitaFundosDisponiveis(AnoEconomico, numMes, "FF " & FF.GetFF_113(AnoEconomico) & "", ContabilidadeDAL.DAL.UtilService.Arredonda(Total113, 2), listaLancContas113))
                PRevReceita.Add(New PrevisaoReceitaFundosDisponiveis(AnoEconomico, numMes, "FF " & FF.GetFF_119(AnoEconomico) & "", ContabilidadeDAL.DAL.UtilService.Arredonda(Total119, 2), listaLancContas119))
                PRevReceita.Add(New PrevisaoReceitaFundosDisponiveis(AnoEconomico, numMes, "FF " & FF.GetFF_121(AnoEconomico) & "", ContabilidadeDAL.DAL.UtilService.Arredonda(Total121, 2), listaLancContas121))
                PRevReceita.Add(New PrevisaoReceitaFundosDisponiveis(AnoEconomico, numMes, "FF " & FF.GetFF_121(AnoEconomico, "019") & "", ContabilidadeDAL.DAL.UtilService.Arredonda(Total121019, 2), listaLancContas121019))
                PRevReceita.Add(New PrevisaoReceitaFundosDisponiveis(AnoEconomico, numMes, "FF " & FF.GetFF_123(AnoEconomico) & "", ContabilidadeDAL.DAL.UtilService.Arredonda(Total123, 2), listaLancContas123))
                PRevReceita.Add(New PrevisaoReceitaFundosDisponiveis(AnoEconomico, numMes, "FF " & FF.GetFF_123(AnoEconomico, "019") & "", ContabilidadeDAL.DAL.UtilService.Arredonda(Total123019, 2), listaLancContas123019))
                PRevReceita.Add(New PrevisaoReceitaFundosDisponiveis(AnoEconomico, numMes, "FF " & FF.GetFF_129(AnoEconomico) & "", ContabilidadeDAL.DAL.UtilService.Arredonda(Total129, 2), listaLancContas129))
                PRevReceita.Add(New PrevisaoReceitaFundosDisponiveis(AnoEconomico, numMes, "FF " & FF.GetFF_129(AnoEconomico, "019") & "", ContabilidadeDAL.DAL.UtilService.Arredonda(Total129019, 2), listaLancContas129019))
                PRevReceita.Add(New PrevisaoReceitaFundosDisponiveis(AnoEconomico, numMes, "FF " & FF.GetFF_243(AnoEconomico) & "", ContabilidadeDAL.DAL.UtilService.Arredonda(Total243, 2), listaLancContas243))
                PRevReceita.Add(New PrevisaoReceitaFundosDisponiveis(AnoEconomico, numMes, "FF " & FF.GetFF_243(AnoEconomico, "019") & "", ContabilidadeDAL.DAL.UtilService.Arredonda(Total243019, 2), listaLancContas243019))
                PRevReceita.Add(New PrevisaoReceitaFundosDisponiveis(AnoEconomico, numMes, "FF " & FF.GetFF_282(AnoEconomico) & "", ContabilidadeDAL.DAL.UtilService.Arredonda(Total282, 2), listaLancContas282))
                PRevReceita.Add(New PrevisaoReceitaFundosDisponiveis(AnoEconomico, numMes, "FF " & FF.GetFF_288(AnoEconomico) & "", ContabilidadeDAL.DAL.UtilService.Arredonda(Total288, 2), listaLancContas288))
                PRevReceita.Add(New PrevisaoReceitaFundosDisponiveis(AnoEconomico, numMes, "FF " & FF.GetFF_288(AnoEconomico, "019") & "", ContabilidadeDAL.DAL.UtilService.Arredonda(Total288019, 2), listaLancContas288019))
            End If


            ' Every month key always gets its full list of sources, including zero entries.
            dc.Add(numMes, PRevReceita)
        Next

        Return dc
    End Function

#End Region

End Class
