' Adds to OperNaoOrcamentaisService helpers for AbateBens entries, depreciation totals and calls
' to an external inventory endpoint. GetLancamentoContaPOC_AbateBens reads the year's POC entry
' table and maps its rows to DTOs through ContasService. It drops annulment rows together with the
' entries they cancel. Two methods use RestSharp against the endpoint: one posts account
' replacement data as JSON, the other reads its version. TrataCasasDecimais pushes rounding
' residue onto a single line, and private helpers GZip strings as UTF-8.
Imports System.IO
Imports System.Text
Imports ContabilidadeDAL.DAL.OperNaoOrcamentaisService
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALViews
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports RestSharp
Imports ServiceStack.Text

Namespace DAL


    Partial Public Class OperNaoOrcamentaisService


        ''' <summary>
        ''' Returns the POC entries linked to FKAbateBens from the table for AnoEconomico, ordered
        ''' by PK_LancamentoPOC. Annulment rows and the entries they cancel are both left out.
        ''' </summary>
        Public Function GetLancamentoContaPOC_AbateBens(FKAbateBens As Integer, AnoEconomico As Integer) As List(Of DTOLancamentoContaPOC)

            Dim res As New List(Of DTOLancamentoContaPOC)
            ' A zero key returns an empty list without touching the database.
            If FKAbateBens = 0 Then Return res
            Dim ContasService As New ContasService

            ' The POC table name depends on the year, so the same AnoEconomico drives both the
            ' accounts lookup and the entries query.
            Dim ContasList As Dictionary(Of String, DTOContas) = ContasService.GetContas(1, False, AnoEconomico)
            Dim POCTable As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
            Dim SelectRes As DataSet = DALContab.DB.Select(POCTable._NomeTabelaPCampos & "*").From(POCTable._NomeTabela).
                Where(POCTable._NomeTabelaPCampos & "[Fk_AbateBens]").IsEqualTo(FKAbateBens).
                OrderAsc(POCTable._NomeTabelaPCampos & "[PK_LancamentoPOC]").
                ExecuteDataSet

            ' Criar DCT Contas
            Dim DctContas As Dictionary(Of String, String) = ContasList.ToDictionary(Function(x) x.Key, Function(y) y.Value._DescricaoConta)

            ' Removal waits until every row has been read, because a cancelled entry may be built
            ' before or after the row that annuls it.
            Dim PKsToRemove As List(Of Integer) = New List(Of Integer)

            For Each SelectRow As DataRow In SelectRes.Tables(0).Rows

                ' A nonzero AnulacaoDePK_LancamentoPOC marks an annulment row, which is never
                ' added itself; only its target is recorded. For example, row 12 holding 7 is
                ' skipped, and entry 7 is dropped later.
                Dim NumLancAnulado As Integer = DataRows.Try(SelectRow, "AnulacaoDePK_LancamentoPOC", 0)
                If NumLancAnulado <> 0 Then

                    PKsToRemove.Add(NumLancAnulado)
                    Continue For

                End If

                ' Descriptions come from DctContas, which is built once from the year's accounts
                ' so rows do not query them again.
                Dim NovoLancamento As DTOLancamentoContaPOC = ContasService.BuildDTOLancamentoPOC(DctContas, SelectRow)

                res.Add(NovoLancamento)

            Next

            If PKsToRemove.Count > 0 Then

                ' Matching is on _PKLancamentoConta, so annulments only take effect if that field
                ' holds the row's PK_LancamentoPOC.
                res.RemoveAll(Function(x) PKsToRemove.Contains(x._PKLancamentoConta))

            End If

            Return res

        End Function

        ''' <summary>
        ''' Sends each key of Dc, paired with its DTODadosAnalitica, as a ContasSubstituir item to
        ''' the corrigeContas route. Returns whether the service accepted the items.
        ''' </summary>
        Public Function CorrigeContasAnaliticaInventario(Dc As Dictionary(Of String, DTODadosAnalitica), EndPointCIBE As String) As Boolean

            ' A blank endpoint returns False before any request is built.
            If String.IsNullOrWhiteSpace(EndPointCIBE) Then Return False

            Dim Cli As RestClient = New RestClient(EndPointCIBE)
            Dim req As RestRequest = New RestRequest("api/contabilidade/centrocustos/corrigeContas", Method.POST)
            req.RequestFormat = DataFormat.Json

            Dim PostList As List(Of ContasSubstituir) = New List(Of ContasSubstituir)

            For Each Key As String In Dc.Keys
                Dim Contas As ContasSubstituir = New ContasSubstituir()
                Contas.ContaSubstituir = Key
                Contas.Dados = Dc(Key)
                PostList.Add(Contas)
            Next

            ' The JSON is attached as the raw request body, so the property names ContaSubstituir
            ' and Dados become the field names sent.
            Dim JSonToPost As String = JsonSerializer.SerializeToString(PostList)
            req.AddParameter("application/json", JSonToPost, ParameterType.RequestBody)
            Dim resp As IRestResponse = Cli.Execute(req)
            If resp.StatusCode <> Net.HttpStatusCode.OK Then Return False
            ' Success needs HTTP 200 and a body exactly equal to TRUE; any other text, including
            ' other casing, gives False.
            If resp.Content = "TRUE" Then Return True Else Return False

        End Function

        ''' <summary>
        ''' Payload item pairing an account key with its analytic data; the defaults keep both
        ''' fields non-null when serialised.
        ''' </summary>
        Public Class ContasSubstituir

            Property ContaSubstituir As String = ""
            Property Dados As DTODadosAnalitica = New DTODadosAnalitica()

        End Class

        ''' <summary>
        ''' Rounds each line's AmMesCorr, then moves the gap to ValorTotal onto one line with CN5
        ''' filled. Example: three lines of 33.333 round to 33.33, totalling 99.99. With ValorTotal
        ''' 100, Dif is 0.01, so the smallest CN5 line becomes 33.34.
        ''' </summary>
        Public Sub TrataCasasDecimais(ByRef Linhas As List(Of DTOAmortCentroCustos), ByVal ValorTotal As Double)

            Dim ComCN5 As List(Of DTOAmortCentroCustos) = Linhas.FindAll(Function(x) x.CN5 <> "")
            'procura se há algum com a CN5 preenchida, senão há a mais nada a fazer
            If ComCN5.Count = 0 Then Return

            ' primeiro conto o total desta lista
            Dim TotalList As Decimal = 0

            ' The rounded value is written back into every line, including those without CN5,
            ' before the total is taken in Decimal.
            For Each Lin As DTOAmortCentroCustos In Linhas
                Lin.AmMesCorr = UtilService.Arredonda(Lin.AmMesCorr, 2)
                TotalList += CDec(Lin.AmMesCorr)
            Next

            Dim Dif As Decimal = CDec(ValorTotal) - TotalList

            ' When the lines exceed ValorTotal, the excess is subtracted from the CN5 line with
            ' the largest amount. Find takes the first such line on ties.
            If Dif < 0 Then

                Dim MaxAmortCorr As Decimal = ComCN5.Max(Function(x) CDec(x.AmMesCorr))

                Dim MaisUmCent As DTOAmortCentroCustos = ComCN5.Find(Function(x) x.AmMesCorr = MaxAmortCorr)
                MaisUmCent.AmMesCorr = UtilService.Arredonda(MaisUmCent.AmMesCorr + Dif, 2)

            ElseIf Dif > 0 Then

                ' When the lines fall short, the shortfall is added to the CN5 line with the
                ' smallest amount. A zero gap changes nothing.
                Dim MaxAmortCorr As Decimal = ComCN5.Min(Function(x) CDec(x.AmMesCorr))

                Dim MaisUmCent As DTOAmortCentroCustos = ComCN5.Find(Function(x) x.AmMesCorr = MaxAmortCorr)
                MaisUmCent.AmMesCorr = UtilService.Arredonda(MaisUmCent.AmMesCorr + Dif, 2)

            End If
        End Sub

        ''' <summary>
        ''' Reads the endpoint's api/versao route. A blank endpoint, a non-200 status or any
        ''' exception all yield Nothing, so callers must check for it.
        ''' </summary>
        Public Function GetVersaoCIBE(EndPointCIBE As String) As VersaoInventario

            If String.IsNullOrWhiteSpace(EndPointCIBE) Then Return Nothing

            Try

                Dim Cli As RestClient = New RestClient(EndPointCIBE)
                Dim req As RestRequest = New RestRequest("api/versao", Method.GET)
                req.RequestFormat = DataFormat.Json

                ' RestSharp deserialises the body into VersaoInventario, matching on its property
                ' names.
                Dim resp As IRestResponse(Of VersaoInventario) = Cli.Execute(Of VersaoInventario)(req)
                If resp.StatusCode <> Net.HttpStatusCode.OK Then Return Nothing
                Return resp.Data

            Catch ex As Exception

                Return Nothing

            End Try

        End Function

        ''' <summary>
        ''' The parameterless constructor lets the deserialiser create instances; the defaults avoid
        ''' Nothing in unset fields.
        ''' </summary>
        Public Class VersaoInventario

            Property Titulo As String = ""
            Property Company As String = ""
            Property Versao As String = ""

            Sub New()
            End Sub
            Sub New(Titulo As String, Company As String, Versao As String)

                Me.Titulo = Titulo
                Me.Company = Company
                Me.Versao = Versao
            End Sub

        End Class

        Public Class AmortizacaoCorrente

            Property IdInv As Integer
            Property NumInv As Integer
            Property AmortCor As Double
            Property TemAmort As Boolean
            Property Ano As Integer
            Property Mes As Integer
            Property Clpat As String

            Property ContaSNC As String

            ''' <summary>
            ''' Clpat and ContaSNC start empty rather than Nothing.
            ''' </summary>
            Sub New()

                Clpat = ""
                ContaSNC = ""

            End Sub

            Sub New(IdInv As Integer, NumInv As Integer, ValorAmort As Double, TemAmort As Boolean, Ano As Integer, Mes As Integer, ClPatrimonial As String, ContaSNC As String)

                Me.IdInv = IdInv
                Me.NumInv = NumInv
                Me.AmortCor = ValorAmort
                Me.TemAmort = TemAmort
                Me.Ano = Ano
                Me.Mes = Mes
                Me.Clpat = ClPatrimonial
                Me.ContaSNC = ContaSNC

            End Sub

        End Class

        ''' <summary>
        ''' Sums AmortMesCorrente over every amortisation header of AnoEconomico with month up to
        ''' Mes, giving the accumulated total through that month, rounded to two places.
        ''' </summary>
        Public Function GetTotalDepreciacoesAcumuladasMesCorrente(AnoEconomico As Integer, Mes As Integer) As Double

            Dim DSTabelas As DataTable = DALContab.DB.Select("SUM(" & DALContab.D_POCEAmortizacoesValores.Columns.AmortMesCorrente & ") AS TotalMes").
                From(DALContab.D_POCEAmortizacoesValores.Schema).
                InnerJoin(DALContab.D_POCEAmortizacoes.PK_POCEAmortizacoesColumn, DALContab.D_POCEAmortizacoesValores.FK_POCEAmortizacoesColumn).
                Where(DALContab.D_POCEAmortizacoes.Columns.Ano).IsEqualTo(AnoEconomico).
                And(DALContab.D_POCEAmortizacoes.Columns.Mes).IsLessThanOrEqualTo(Mes).
                ExecuteDataSet.Tables(0)

            ' The count check guards an empty table; DataRows.Try falls back to 0 for the sum.
            If DSTabelas.Rows.Count = 0 Then Return 0

            Return UtilService.Arredonda(DataRows.Try(DSTabelas.Rows(0), "totalMes", CDbl(0)), 2)

        End Function

        ''' <summary>
        ''' Only month 1 headers are read, so AmortAnoAnterior is counted once for the year rather
        ''' than once per month.
        ''' </summary>
        Public Function GetTotalDepreciacoesAnoAnterior(AnoEconomico As Integer) As Double

            Dim DSTabelas As DataTable = DALContab.DB.Select("SUM(" & DALContab.D_POCEAmortizacoesValores.Columns.AmortAnoAnterior & ") AS TotalAnterior").
                From(DALContab.D_POCEAmortizacoesValores.Schema).
                InnerJoin(DALContab.D_POCEAmortizacoes.PK_POCEAmortizacoesColumn, DALContab.D_POCEAmortizacoesValores.FK_POCEAmortizacoesColumn).
                Where(DALContab.D_POCEAmortizacoes.Columns.Ano).IsEqualTo(AnoEconomico).
                And(DALContab.D_POCEAmortizacoes.Columns.Mes).IsEqualTo(1).
                ExecuteDataSet.Tables(0)

            If DSTabelas.Rows.Count = 0 Then Return 0

            Return UtilService.Arredonda(DataRows.Try(DSTabelas.Rows(0), "TotalAnterior", CDbl(0)), 2)

        End Function

        ''' <summary>
        ''' Copies src to dest in chunks until Read returns 0. The final Write is passed a count of
        ''' 0.
        ''' </summary>
        Private Sub CopyTo(src As Stream, dest As Stream)

            Dim bytes As Byte() = New Byte(4096) {}
            Dim cnt As Integer
            Dim breakLoop As Boolean = False
            While Not breakLoop

                cnt = src.Read(bytes, 0, bytes.Length)

                If cnt = 0 Then

                    breakLoop = True

                End If

                dest.Write(bytes, 0, cnt)

            End While

        End Sub

        ''' <summary>
        ''' GZip-compresses the UTF-8 bytes of str.
        ''' </summary>
        Private Function Zip(str As String) As Byte()

            Dim bytes As Byte() = Encoding.UTF8.GetBytes(str)

            Using msi As MemoryStream = New MemoryStream(bytes)
                Using mso As MemoryStream = New MemoryStream()
                    ' The GZipStream is disposed before ToArray so that its final block is flushed
                    ' into mso.
                    Using gs As Compression.GZipStream = New Compression.GZipStream(mso, Compression.CompressionMode.Compress)
                        CopyTo(msi, gs)
                    End Using

                    Return mso.ToArray()

                End Using
            End Using

        End Function

        ''' <summary>
        ''' Reverses Zip by decompressing the bytes and decoding the result as UTF-8.
        ''' </summary>
        Private Function Unzip(bytes As Byte()) As String

            Using msi As MemoryStream = New MemoryStream(bytes)
                Using mso As MemoryStream = New MemoryStream()
                    Using gs As Compression.GZipStream = New Compression.GZipStream(msi, Compression.CompressionMode.Decompress)


                        gs.CopyTo(mso)

                        CopyTo(gs, mso)

                        Return Encoding.UTF8.GetString(mso.ToArray())

                    End Using
                End Using
            End Using

        End Function

    End Class

End Namespace
