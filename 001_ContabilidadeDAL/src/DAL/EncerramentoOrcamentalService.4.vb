' Handles the year-end closing of budget commitments and the uncollected revenue that carries
' over, for one school and one closing year. The commitment part reads stored closing rows and
' enriches them from caller-supplied requisitions and value lists. It then closes each commitment
' through RelacaoNecessidadesService, in two passes: non-ASE items first, then ASE items. A
' closing row is stored only when a commitment closes without error. The liquidation part joins
' the school's uncollected receipts that are still eligible with their stored closing rows, so
' each one shows whether it has already been carried into the next year.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALDTOs.AberturaEncerramento
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Shared
Imports TribunalContasModels

Namespace DAL
Partial Public Class EncerramentoOrcamentalService


#Region "CABIMENTO"

    ''' <summary>
    ''' Builds one Cabimento per stored closing row for the school and year, using the caller's
    ''' requisitions and value dictionaries for the display data. ASE rows take their values from
    ''' DcIdRelValoresASE and the others from DcIdRelValores, both keyed by the plain requisition
    ''' id.
    ''' </summary>
    Private Function GetEncerramentoCabimentoGravados(LstRN As List(Of DTORelacaoNecessidades), DcIdRelValores As Dictionary(Of Integer, List(Of ValoresCabimento)), DcIdRelValoresASE As Dictionary(Of Integer, List(Of ValoresCabimento)), IdEscola As Integer, AnoEncerramento As Integer, TemASE As Boolean) As List(Of Cabimento)

        Dim LstResults As New List(Of Cabimento)
        ' Reads only the key, the requisition id and the ASE flag of each row; everything else
        ' shown to the user comes from the caller's lists.
        Dim Dt As DataTable = DB.Select(
                                        D_EncerramentoCabimento.Columns.PK_EncerramentoCabimento,
                                        D_EncerramentoCabimento.Columns.FK_RelacaoNec,
                                         D_EncerramentoCabimento.Columns.RegistoASE
                                        ).From(D_EncerramentoCabimento.Schema).Where(D_EncerramentoCabimento.Columns.AnoEncerramento).IsEqualTo(AnoEncerramento) _
        .And(D_EncerramentoCabimento.Columns.FK_Escola).IsEqualTo(IdEscola) _
        .ExecuteDataSet.Tables(0)

        Dim RelList As New RelacaoNecessidadesService
        Dim DcIdToLstRN As New Dictionary(Of String, DTORelacaoNecessidades)

        ' Indexes requisitions by the same hash the stored rows use. A requisition with a positive
        ' ASE id is keyed as an ASE record with that id; otherwise it is keyed by its own PK as
        ' non-ASE. This lets an ASE id and a plain id with the same number stay apart.
        For Each RN As DTORelacaoNecessidades In LstRN
            Dim Key As String = ""
            If RN.FK_RelacaoNecessidadesSASE > 0 Then
                Key = Cabimento.GetHashCabimento(RN.FK_RelacaoNecessidadesSASE, True)

            Else
                Key = Cabimento.GetHashCabimento(RN.PK_RelacaoNecessidades, False)

            End If
            ' When two requisitions produce the same key, the first one in LstRN wins and later
            ' ones are ignored.
            If Not DcIdToLstRN.ContainsKey(Key) Then DcIdToLstRN.Add(Key, RN)
        Next

        For Each r As DataRow In Dt.Rows
            Dim PK As Integer = DataRows.Try(r, D_EncerramentoCabimento.Columns.PK_EncerramentoCabimento, 0)
            Dim FkIdRel As Integer = DataRows.Try(r, D_EncerramentoCabimento.Columns.FK_RelacaoNec, 0)
            Dim RegASE As Boolean = DataRows.Try(r, D_EncerramentoCabimento.Columns.RegistoASE, False)

            ' ASE rows and plain rows with the same FK get different keys, so each matches its own
            ' kind of requisition.
            Dim Key As String = Cabimento.GetHashCabimento(FkIdRel, RegASE)
            ' These defaults are what a stored row gets when no requisition matches it; such rows
            ' are still returned, with empty text, a zero total and Encerrada False.
            Dim DataR As Date = Nothing
            Dim Numero As Integer = 0
            Dim Requisitante As String = ""
            Dim PeriodoRel As String = ""
            Dim RubricasRel As String = ""
            Dim TotalRel As Double = 0
            Dim Encerrada As Boolean = False

            If DcIdToLstRN.ContainsKey(Key) Then
                Dim RN As DTORelacaoNecessidades = DcIdToLstRN(Key)
                DataR = UtilService.CDateMinha(RN.Data_Relacao)
                Numero = RN.NumeroCabimento
                Requisitante = RN.Nome_Requisitante
                Encerrada = RN._RelacaoEncerrada

                Dim DcIdToValores As Dictionary(Of Integer, List(Of ValoresCabimento)) = DcIdRelValores
                ' The ASE flag of the stored row decides which value dictionary is searched, while
                ' the lookup key stays the integer FK and not the hash.
                If RegASE Then DcIdToValores = DcIdRelValoresASE

                ' Example: values of 100 and 50, both classified "A", with folios "1" and "2",
                ' give TotalRel 150, RubricasRel "A" and PeriodoRel "1, 2". Duplicates are removed
                ' before joining, but the sum keeps every entry.
                If DcIdToValores.ContainsKey(FkIdRel) Then
                    Dim LstValores As List(Of ValoresCabimento) = DcIdToValores(FkIdRel)
                    TotalRel = LstValores.Sum(Function(x) x.Valor)
                    RubricasRel = String.Join(", ", LstValores.Select(Function(x) x.Classificacao).Distinct)
                    PeriodoRel = String.Join(", ", LstValores.Select(Function(x) x.Folio).Distinct)

                End If
            End If

            Dim EncerramentoC As New Cabimento(PK, FkIdRel, DataR, Numero, Requisitante, PeriodoRel, RubricasRel, TotalRel, Encerrada, RegASE)
            LstResults.Add(EncerramentoC)
        Next

        Return LstResults
    End Function

    ''' <summary>
    ''' Closes each selected commitment with the closing flag set to True and stores a closing row
    ''' for each one that succeeds. Returns the error texts collected along the way, so an empty
    ''' list means every item closed.
    ''' </summary>
    Public Function EncerraCabimento(IdEscola As Integer,
                                AnoEconomico As Integer,
                                ListaCab As List(Of Cabimento),
                                DataParaEncerramento As Date,
                                PBar As ProgressReporter,
                                UtilizadorLOG As String) As List(Of String)

        ' The progress bar starts at 1 of 100 here. The same reporter is handed to the close
        ' calls, which receive it during each loop.
        PBar.SetMinMaxProgressBar(1, 100)
        PBar.ReportProgress(1)

        Dim LstErros As New List(Of String)

        Dim RelList As New RelacaoNecessidadesService

        ' Non-ASE commitments are processed first; ASE ones follow in a second pass that uses the
        ' _SASE close method.
        Dim LstSemASE As List(Of Cabimento) = ListaCab.FindAll(Function(x) x.RegistoASE = False)
        Dim LstComASE As List(Of Cabimento)

        If LstSemASE.Count > 0 Then
            For Each CabEncerramentoSemASE As Cabimento In LstSemASE
                Dim PK As Integer = CabEncerramentoSemASE.PkRel
                ' Each PK is closed on its own call, so one failure does not stop the rest. A
                ' non-empty returned string is treated as that item's error.
                Dim ErroEncerramento As String = RelList.CloseRelacaoNecessidades(AnoEconomico, IdEscola, {PK}.ToList, DataParaEncerramento, UtilizadorLOG, True, PBar)
                If Not String.IsNullOrEmpty(ErroEncerramento) Then
                    LstErros.Add(ErroEncerramento)
                Else
                    ' The closing row is written only after a successful close, so the stored rows
                    ' reflect only commitments that actually closed.
                    SaveEncerramentoCabimento(IdEscola, AnoEconomico, {CabEncerramentoSemASE}.ToList)
                End If
            Next
        End If

        ' The title changes before the ASE pass even when that pass has nothing to process.
        PBar.SetTitle("Cabimentos do ASE")

        LstComASE = ListaCab.FindAll(Function(x) x.RegistoASE = True)
        If LstComASE.Count > 0 Then
            For Each CabEncerramentoComASE As Cabimento In LstComASE
                Dim PK As Integer = CabEncerramentoComASE.PkRel
                Dim ErroEncerramento As String = RelList.CloseRelacaoNecessidades_SASE(AnoEconomico, IdEscola, {PK}.ToList, DataParaEncerramento, UtilizadorLOG, True, PBar)
                If Not String.IsNullOrEmpty(ErroEncerramento) Then
                    LstErros.Add(ErroEncerramento)
                Else
                    SaveEncerramentoCabimento(IdEscola, AnoEconomico, {CabEncerramentoComASE}.ToList)
                End If
            Next

        Else
            ' Without ASE items the bar is driven straight to 100 here.
            PBar.ReportProgress(100)
        End If

        Return LstErros
    End Function

    ''' <summary>
    ''' Runs the same two passes as EncerraCabimento, but passes False as the closing flag and never
    ''' writes closing rows. Only the error texts are returned.
    ''' </summary>
    Public Function EncerraCabimentoApenasSaldos(IdEscola As Integer,
                                AnoEconomico As Integer,
                                ListaCab As List(Of Cabimento),
                                DataParaEncerramento As Date,
                                PBar As ProgressReporter,
                                UtilizadorLOG As String) As List(Of String)

        Dim LstErros As New List(Of String)

        Dim RelList As New RelacaoNecessidadesService

        Dim LstSemASE As List(Of Cabimento) = ListaCab.FindAll(Function(x) x.RegistoASE = False)
        Dim LstComASE As List(Of Cabimento)

        If LstSemASE.Count > 0 Then
            For Each CabEncerramentoSemASE As Cabimento In LstSemASE
                Dim PK As Integer = CabEncerramentoSemASE.PkRel
                Dim ErroEncerramento As String = RelList.CloseRelacaoNecessidades(AnoEconomico, IdEscola, {PK}.ToList, DataParaEncerramento, UtilizadorLOG, False, PBar)
                If Not String.IsNullOrEmpty(ErroEncerramento) Then
                    LstErros.Add(ErroEncerramento)
                End If
            Next
        End If

        ' The bar is reset to 1 of 100 between the two passes, after the non-ASE closes have used
        ' it.
        PBar.SetMinMaxProgressBar(1, 100)
        PBar.ReportProgress(1)
        PBar.SetTitle("Cabimentos do ASE")


        LstComASE = ListaCab.FindAll(Function(x) x.RegistoASE = True)
        If LstComASE.Count > 0 Then
            For Each CabEncerramentoComASE As Cabimento In LstComASE
                Dim PK As Integer = CabEncerramentoComASE.PkRel
                Dim ErroEncerramento As String = RelList.CloseRelacaoNecessidades_SASE(AnoEconomico, IdEscola, {PK}.ToList, DataParaEncerramento, UtilizadorLOG, False, PBar)
                If Not String.IsNullOrEmpty(ErroEncerramento) Then
                    LstErros.Add(ErroEncerramento)
                End If
            Next
        Else
            ' Without ASE items the bar is driven straight to 100 here.
            PBar.ReportProgress(100)
        End If


        Return LstErros
    End Function


    ''' <summary>
    ''' Looks up the stored closing row for a requisition and kind. School and year are not
    ''' filtered, so the first matching row is used, and 0 is returned when none exists.
    ''' </summary>
    Public Function GetPkEncerramentoCabimento(IdRelacaoNec As Integer, RegistoASE As Boolean) As Integer

        Dim iRegistoASE As Integer
        ' The ASE flag is compared as 1 or 0 in the query.
        If RegistoASE Then iRegistoASE = 1 Else iRegistoASE = 0

        Dim Dt As DataTable = DB.Select(D_EncerramentoCabimento.Columns.PK_EncerramentoCabimento
                                        ).From(D_EncerramentoCabimento.Schema).Where(D_EncerramentoCabimento.Columns.FK_RelacaoNec).IsEqualTo(IdRelacaoNec) _
            .And(D_EncerramentoCabimento.Columns.RegistoASE).IsEqualTo(iRegistoASE) _
            .ExecuteDataSet.Tables(0)

        If Dt.Rows.Count = 0 Then Return 0 Else Return DataRows.Try(Dt.Rows(0), D_EncerramentoCabimento.Columns.PK_EncerramentoCabimento, 0)

    End Function

    ''' <summary>
    ''' Writes one closing row for the school and year, keyed by Info.Pk_EncerramentoCabimento, and
    ''' sets the requisition id and ASE flag from Info.
    ''' </summary>
    Public Function SaveEncerramentoCabimento(IdEscola As Integer, AnoEncerramento As Integer, Info As Cabimento) As Integer
        Dim DacEncerrL As New D_EncerramentoCabimento(Info.Pk_EncerramentoCabimento)

        DacEncerrL.FK_RelacaoNec = Info.PkRel
        DacEncerrL.RegistoASE = Info.RegistoASE
        DacEncerrL.FK_Escola = IdEscola
        DacEncerrL.AnoEncerramento = AnoEncerramento
        ' The row is saved under NomeParaLOG. GetEncerramentoLiquidacoesGravados compares the
        ' creator of liquidation rows with NomeParaLOGAnular to tell the two kinds apart.
        DacEncerrL.Save(NomeParaLOG)

        ' Copies the saved PK back into the caller's object, so the same Cabimento instance refers
        ' to its stored row afterwards.
        Info.Pk_EncerramentoCabimento = DacEncerrL.PK_EncerramentoCabimento
        Return DacEncerrL.PK_EncerramentoCabimento
    End Function

    ''' <summary>
    ''' Saves each item in order through the single-item overload, which also updates each item's
    ''' PK.
    ''' </summary>
    Public Sub SaveEncerramentoCabimento(IdEscola As Integer, Ano As Integer, LstInfo As List(Of Cabimento))
        For Each Info As Cabimento In LstInfo
            SaveEncerramentoCabimento(IdEscola, Ano, Info)
        Next
    End Sub

#End Region

#Region "Liquidação"

    ''' <summary>
    ''' Lists uncollected receipts that should carry into the next year, merged with any closing
    ''' already stored for them.
    ''' </summary>
    Public Function GetLiquidacoesTransitar(IdEscola As Integer, AnoEncerramento As Integer) As List(Of Liquidacao)


        Dim LstResultadoFinal As New List(Of Liquidacao)
        Dim RNCobradaList As New ReceitaNaoCobradaService
        Dim LstAbertura As List(Of DTOReceitaNaoCobrada) = RNCobradaList.GetReceitasNaoCobradas(IdEscola, AnoEncerramento)
        ' Keeps receipts with column number 5 that have no FK_FolhaCofre, or whose settlement date
        ' is not a valid date.
        Dim LstReceitasNCParaEncerramento As List(Of DTOReceitaNaoCobrada) = LstAbertura.FindAll(Function(x) x._NumeroColunaFolhaCofre = 5 AndAlso (x._FKFolhaCofre = 0 OrElse Not IsDate(x._DataLiquidacao)))

        Dim LstEncerramentoGravados As List(Of Liquidacao) = GetEncerramentoLiquidacoesGravados(IdEscola, AnoEncerramento)

        Dim DcIdReceitaNCToEncerramentoLiquidacao As New Dictionary(Of Integer, Liquidacao)
        For Each EncerrL As Liquidacao In LstEncerramentoGravados
            ' Indexes stored closings by receipt id; if a receipt has several, the first one
            ' returned is used.
            If Not DcIdReceitaNCToEncerramentoLiquidacao.ContainsKey(EncerrL.PkReceitaNC) Then DcIdReceitaNCToEncerramentoLiquidacao.Add(EncerrL.PkReceitaNC, EncerrL)
        Next


        For Each LReceitaNC As DTOReceitaNaoCobrada In LstReceitasNCParaEncerramento

            ' Each row starts as not yet closed, with PK 0 and no next-year data. The value comes
            ' from the current receipt.
            Dim InfoEncerr As New Liquidacao(0, LReceitaNC._PKReceitaNaoCobrada, LReceitaNC._DataReceita, LReceitaNC._NumeroRecebimento, LReceitaNC._NomeCliente, LReceitaNC._FonteFinanciamento, LReceitaNC._ClassificacaoReceita, LReceitaNC._Valor, False, 0, Nothing, 0, False)

            If DcIdReceitaNCToEncerramentoLiquidacao.ContainsKey(LReceitaNC._PKReceitaNaoCobrada) Then
                Dim EncerramentoL As Liquidacao = DcIdReceitaNCToEncerramentoLiquidacao(LReceitaNC._PKReceitaNaoCobrada)
                ' An already stored closing supplies its next-year receipt, number, date, PK and
                ' closed and cancel-option flags.
                InfoEncerr.PkReceitaNC_AnoN1 = EncerramentoL.PkReceitaNC_AnoN1
                InfoEncerr.NumLiqAnoN1 = EncerramentoL.NumLiqAnoN1
                InfoEncerr.DataLiqAnoN1 = EncerramentoL.DataLiqAnoN1
                InfoEncerr.Pk_EncerramentoLiquidacao = EncerramentoL.Pk_EncerramentoLiquidacao
                InfoEncerr.Encerrada = EncerramentoL.Encerrada
                InfoEncerr.EncerradoOpcaoAnular = EncerramentoL.EncerradoOpcaoAnular

            Else
                ' Receipts with a zero value are listed only when a closing is already stored for
                ' them; otherwise they are skipped.
                If LReceitaNC._Valor = 0 Then Continue For

            End If
            LstResultadoFinal.Add(InfoEncerr)
        Next

        Return LstResultadoFinal

    End Function

    ''' <summary>
    ''' Loads stored liquidation closings in two queries. The first gets each closing with the
    ''' number and date of its opening receipt, and the second loads the original receipts so their
    ''' current data can be shown.
    ''' </summary>
    Private Function GetEncerramentoLiquidacoesGravados(IdEscola As Integer, AnoEncerramento As Integer) As List(Of Liquidacao)
        Dim LstResults As New List(Of Liquidacao)

        ' The join is on FK_ReceitaNCAbertura, so the number and date read here belong to the
        ' opening receipt and become the next-year values.
        Dim StrSQL As String = DB.Select(M_ReceitasNaoCobradas.Columns.NumeroRecebimento,
                                         M_ReceitasNaoCobradas.Columns.DataReceita,
                                         D_EncerramentoLiquidacao.Columns.FK_ReceitaNC,
                                         D_EncerramentoLiquidacao.Columns.FK_ReceitaNCAbertura,
                                         D_EncerramentoLiquidacao.Columns.PK_EncerramentoLiquidacao,
                                         D_EncerramentoLiquidacao.CreatedByColumn.QualifiedName
                                         ).From(D_EncerramentoLiquidacao.Schema) _
            .InnerJoin(M_ReceitasNaoCobradas.PK_ReceitaNaoCobradaColumn, D_EncerramentoLiquidacao.FK_ReceitaNCAberturaColumn) _
            .BuildSqlStatement()

        ' The school and year are sent as parameters and appended as the WHERE clause of the built
        ' statement.
        StrSQL = StrSQL & "WHERE " & D_EncerramentoLiquidacao.AnoEncerramentoColumn.QualifiedName & "=@AnoEncerramento AND " & D_EncerramentoLiquidacao.FK_EscolaColumn.QualifiedName & "=@IdEscola "

        ' Soft-deleted closing rows, those with DeletedOn set, are excluded.
        StrSQL += "AND " & D_EncerramentoLiquidacao.DeletedOnColumn.QualifiedName & " IS NULL"

        Dim Dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSQL,
                                    SQL.Parameter("AnoEncerramento", AnoEncerramento),
                                    SQL.Parameter("IdEscola", IdEscola))

        Dim DicIdReceitaAbertura_IdEncerramentoLiq As New Dictionary(Of Integer, Tuple(Of Integer, Integer, Date, Integer, Boolean))

        For Each r As DataRow In Dt.Rows
            Dim IdReceitaNcEncerramento As Integer = DataRows.Try(r, D_EncerramentoLiquidacao.Columns.FK_ReceitaNC, 0)
            Dim IdReceitaNcAbertura As Integer = DataRows.Try(r, D_EncerramentoLiquidacao.Columns.FK_ReceitaNCAbertura, 0)
            Dim PkEncerramentoL As Integer = DataRows.Try(r, D_EncerramentoLiquidacao.Columns.PK_EncerramentoLiquidacao, 0)
            Dim DataLiq As Date = DataRows.Try(r, M_ReceitasNaoCobradas.Columns.DataReceita, New Date(1900, 1, 1))
            Dim NumLiq As Integer = DataRows.Try(r, M_ReceitasNaoCobradas.Columns.NumeroRecebimento, 0)
            Dim CreatedBy As String = DataRows.Try(r, D_EncerramentoLiquidacao.Columns.CreatedBy, "")

            ' A closing counts as done through the cancel option when its creator equals
            ' NomeParaLOGAnular.
            Dim EncerradoOpcaoAnular As Boolean = CreatedBy = NomeParaLOGAnular

            ' The map key is FK_ReceitaNC, the original receipt; the tuple holds the closing PK,
            ' the next-year number and date, the opening receipt id and the cancel flag. Only the
            ' first row per receipt is kept.
            If Not DicIdReceitaAbertura_IdEncerramentoLiq.ContainsKey(IdReceitaNcEncerramento) Then
                DicIdReceitaAbertura_IdEncerramentoLiq.Add(IdReceitaNcEncerramento, New Tuple(Of Integer, Integer, Date, Integer, Boolean)(PkEncerramentoL, NumLiq, DataLiq, IdReceitaNcAbertura, EncerradoOpcaoAnular))
            End If

        Next

        Dim Lst As List(Of Integer) = DicIdReceitaAbertura_IdEncerramentoLiq.Keys.ToList

        ' With no stored closings the second query is skipped and an empty list is returned.
        If Lst.Count > 0 Then
            ' Builds an IN list from the integer keys to load the original receipts of every
            ' stored closing in one query.
            StrSQL = "SELECT * from " & Tables.M_ReceitasNaoCobradas & " WHERE " & M_ReceitasNaoCobradas.Columns.PK_ReceitaNaoCobrada & " IN " & UtilService.BuildIN(Lst, "")
            Dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSQL, SQL.EmptyParam)

            For Each r As DataRow In Dt.Rows
                Dim NumLiq As Integer = DataRows.Try(r, M_ReceitasNaoCobradas.Columns.NumeroRecebimento, 0)
                Dim FkReceitaNc As Integer = DataRows.Try(r, M_ReceitasNaoCobradas.Columns.PK_ReceitaNaoCobrada, 0)
                Dim DataLiq As Date = DataRows.Try(r, M_ReceitasNaoCobradas.Columns.DataReceita, New Date(1900, 1, 1))
                Dim NomeCliente As String = DataRows.Try(r, M_ReceitasNaoCobradas.Columns.NomeCliente, "")
                Dim FonteFin As String = DataRows.Try(r, M_ReceitasNaoCobradas.Columns.FonteFinanciamento, "0")
                Dim ClassReceita As String = DataRows.Try(r, M_ReceitasNaoCobradas.Columns.ClassificacaoReceita, "")
                ' MontanteCobrado, not the receipt's value, becomes the amount of a stored
                ' closing.
                Dim MontanteCobrado As Double = DataRows.Try(r, M_ReceitasNaoCobradas.Columns.MontanteCobrado, 0.0)

                If DicIdReceitaAbertura_IdEncerramentoLiq.ContainsKey(FkReceitaNc) Then
                    Dim Tp As Tuple(Of Integer, Integer, Date, Integer, Boolean) = DicIdReceitaAbertura_IdEncerramentoLiq(FkReceitaNc)
                    Dim PkEncerramento As Integer = Tp.Item1
                    Dim NumLiqAnoN1 As Integer = Tp.Item2
                    Dim DataLiqAnoN1 As Date = Tp.Item3
                    Dim PkReceitaNcN1 As Integer = Tp.Item4
                    Dim EncerradoOpcaoAnular As Boolean = Tp.Item5

                    ' Rows from this method are always marked closed (True), with the next-year
                    ' data taken from the tuple.
                    Dim InfoEncerr As New Liquidacao(PkEncerramento, FkReceitaNc, DataLiq, NumLiq, NomeCliente, FonteFin, ClassReceita, MontanteCobrado, True, NumLiqAnoN1, DataLiqAnoN1, PkReceitaNcN1, EncerradoOpcaoAnular)
                    LstResults.Add(InfoEncerr)

                End If
            Next

        End If

        Return LstResults
    End Function


#End Region


End Class


End Namespace
