' Reads and writes cash-sheet rows (M_FolhaCofre) for one school and economic year, and keeps
' their NumeroDocumento sequence ordered as rows are inserted. Every write goes through
' SaveRegistoFolhaCofre, which inserts a single row. Callers pick a document number, either one
' they are given or the last number plus one, save the row, and then call
' IncreaseNumeroDocumentoFolhaCofre so that the existing rows from that number onward move up one
' place. The two GetFolhaCofre overloads return lists that start with an opening-balance line,
' followed by the stored rows for a day or a date range. Those rows are enriched with the
' movement-type code, the budget heading and the state-revenue heading.
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALReportParams
Imports SubSonic
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.DALContab
Imports TribunalContasModels


Namespace DAL
    Partial Public Class FolhaCofreService
        ''' <summary>
        ''' Moves every other row of the same school and year whose number is at or above
        ''' NumeroDocumento up by one. For example, with rows 3, 4 and 5 and a new row saved as 4,
        ''' the old 4 and 5 become 5 and 6, and row 3 is untouched.
        ''' </summary>
        Private Sub IncreaseNumeroDocumentoFolhaCofre(IDEscola As Integer, AnoEconomico As Integer, NumeroDocumento As Integer, IDFolhaCofre As Integer)
            Dim QueryUpdate As String = ""
            QueryUpdate = "UPDATE " & Tables.M_FolhaCofre & " "
            QueryUpdate = QueryUpdate & "SET " & M_FolhaCofre.Columns.NumeroDocumento & " = " & M_FolhaCofre.Columns.NumeroDocumento & " + 1 "
            ' The PK_FolhaCofre <> @IDFolhaCofre condition leaves the row just inserted at its
            ' chosen number. Without it, that row would be shifted too and would collide with the
            ' row it was meant to precede.
            QueryUpdate = QueryUpdate & "WHERE (" & M_FolhaCofre.Columns.FK_Escola & " = @IDEscola) AND (" & M_FolhaCofre.Columns.AnoEconomico & " = @AnoEconomico) AND (" & M_FolhaCofre.Columns.PK_FolhaCofre & " <> @IDFolhaCofre) AND (" & M_FolhaCofre.Columns.NumeroDocumento & " >= @NumeroDocumento)"

            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, QueryUpdate _
                 , SQL.Parameter("IDEscola", IDEscola) _
                 , SQL.Parameter("AnoEconomico", AnoEconomico) _
                 , SQL.Parameter("IDFolhaCofre", IDFolhaCofre) _
                 , SQL.Parameter("NumeroDocumento", NumeroDocumento))
        End Sub

        ''' <summary>
        ''' This is the reverse shift: rows numbered strictly above NumeroDocumento move down by
        ''' one, and the row holding that number is not touched. For example, if number 4 is vacated
        ''' among 3, 4 and 5, row 5 becomes 4.
        ''' </summary>
        Private Sub DecreaseNumeroDocumentoFolhaCofre(IDEscola As Integer, AnoEconomico As Integer, NumeroDocumento As Integer)
            Dim QueryUpdate As String = ""
            QueryUpdate = "UPDATE " & Tables.M_FolhaCofre & " "
            QueryUpdate = QueryUpdate & "SET " & M_FolhaCofre.Columns.NumeroDocumento & " = " & M_FolhaCofre.Columns.NumeroDocumento & " - 1 "
            QueryUpdate = QueryUpdate & "WHERE (" & M_FolhaCofre.Columns.FK_Escola & " = @IDEscola) AND (" & M_FolhaCofre.Columns.AnoEconomico & " = @AnoEconomico) AND (" & M_FolhaCofre.Columns.NumeroDocumento & " > @NumeroDocumento) "

            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, QueryUpdate _
                 , SQL.Parameter("IDEscola", IDEscola) _
                 , SQL.Parameter("AnoEconomico", AnoEconomico) _
                 , SQL.Parameter("NumeroDocumento", NumeroDocumento))
        End Sub


        ''' <summary>
        ''' Returns one day's sheet. The first element is always an opening-balance entry. When
        ''' either balance argument is non-zero, a synthetic "SALDO ANTERIOR" line is built from
        ''' those arguments. Otherwise GetSaldoAnteriorFolhaCofre supplies the line. The day's
        ''' stored rows follow in NumeroDocumento order.
        ''' </summary>
        Public Function GetFolhaCofre(IDEscola As Integer, AnoEconomico As Integer, Dia As String, SaldoAnteriorDebito As Double, SaldoAnteriorCredito As Double) As List(Of DTOFolhaCofre)

            Dim LReturn As New List(Of DTOFolhaCofre)
            Dim oUtilService = New UtilService

            ' All movement types are loaded once, so each row's code is resolved from memory
            ' instead of with a query per row.
            Dim ldtoTipoMovimentoFoliaCofre = New D_TipoMovimentoFolhaCofreCollection().Load.GetList

            ' Or evaluates both sides, and a single non-zero side is enough to use the supplied
            ' figures. If both are zero, the balance is computed instead.
            If SaldoAnteriorDebito <> 0 Or SaldoAnteriorCredito <> 0 Then
                LReturn.Add(New DTOFolhaCofre(0, 0, "", Dia, 0, "SALDO ANTERIOR", "", SaldoAnteriorDebito, 0, 0, SaldoAnteriorCredito, 0, "", True, "", "", False, "", ""))
            Else
                LReturn.Add(GetSaldoAnteriorFolhaCofre(IDEscola, AnoEconomico, Dia, False))
            End If

            ' The left outer joins keep sheet rows that have no entry detail, rubric or state
            ' revenue; those rows yield null Rubrica and DescricaoRubrica values. The result has
            ' one output row for each matching entry row.
            Dim QueryLista = DB.Select(Tables.M_FolhaCofre & ".*",
                D_RubricasOrcamentais.DescricaoColumn.QualifiedName & " AS DescricaoRubrica ",
                D_ReceitasEstado.RubricaColumn.QualifiedName).From(M_FolhaCofre.Schema) _
                    .LeftOuterJoin(M_FolhaCofreEntrada.FK_FolhaCofreColumn, M_FolhaCofre.PK_FolhaCofreColumn) _
                    .LeftOuterJoin(D_RubricasOrcamentais.PK_RubricaOrcamentalColumn, M_FolhaCofreEntrada.FK_RubricaOrcamentalColumn) _
                    .LeftOuterJoin(D_ReceitasEstado.PK_ReceitaEstadoColumn, D_RubricasOrcamentais.FK_ReceitaEstadoColumn) _
                    .BuildSqlStatement()

            ' The WHERE clause is appended as text after the built statement. Rows are filtered by
            ' school and by the date part of the parsed Dia only, and @IDEscola is the only bound
            ' parameter.
            QueryLista += "WHERE (" & M_FolhaCofre.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & oUtilService.SQLDateEqual(M_FolhaCofre.DataColumn.QualifiedName, UtilService.CDateMinha(Dia).Date) & ") "
            QueryLista += "ORDER BY " & M_FolhaCofre.Columns.NumeroDocumento

            Dim dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, QueryLista, SQL.Parameter("IDEscola", IDEscola))
            ' Collects the distinct sheet keys of the result. The subset returned by
            ' GetRegistosFolhaCofreContabilidadeSase sets the per-row flag passed to each DTO.
            Dim liPksFolhaCofre As List(Of Integer) = GetRegistosFolhaCofreContabilidadeSase(dt.Distinct("PK_FolhaCofre")).ToList()
            Dim dtotipo As D_TipoMovimentoFolhaCofre = Nothing
            For Each r As DataRow In dt.Rows
                Dim currentPkFolhacofre = r.Try("PK_FolhaCofre", 0)
                Dim FkTipoMovimento = r.Try("FK_TipoMovimentoFolhaCofre", 0)
                Dim CodMovimento = ""
                ' A zero type key means no movement type. A key absent from the loaded list also
                ' leaves CodMovimento empty rather than failing.
                If FkTipoMovimento <> 0 Then
                    dtotipo = ldtoTipoMovimentoFoliaCofre.Find(Function(x) x.PK_TipoMovimentoFolhaCofre = FkTipoMovimento)
                    If dtotipo IsNot Nothing Then CodMovimento = dtotipo.CodigoMovimento
                End If

                Dim DataLevantamento = ""
                ' A DBNull DataLevantamento becomes an empty string; otherwise the value is
                ' converted to text.
                If Not r("DataLevantamento") Is DBNull.Value Then DataLevantamento = r("DataLevantamento")

                Dim Rubrica = oUtilService.TryGetValue(Of String)(r("Rubrica"), "")
                Dim DescricaoRubrica = oUtilService.TryGetValue(Of String)(r("DescricaoRubrica"), "")

                Dim NumMovimento = r.Try(Of String)("NumMovimento", "")
                Dim Descricao = r.Try(Of String)("Descricao", "")
                ' Bank-transfer descriptions get the movement number appended. UCase makes the
                ' test case-insensitive, and both accented and unaccented spellings of the first
                ' word match. Example: "Transferência Bancária" with NumMovimento "123" becomes
                ' "Transferência Bancária (Nº 123)". An empty NumMovimento gives "(Nº )".
                If UCase(Descricao).Contains("TRANSFERÊNCIA BANCÁRIA") OrElse UCase(Descricao).Contains("TRANSFERENCIA BANCÁRIA") Then
                    Descricao = Descricao & " (Nº " & NumMovimento & ")"
                End If

                Dim Grupo = r.Try(Of String)(ContabilidadeDAL.DALContab.M_FolhaCofre.Columns.GrupoKey, "")
                ' Every row in this overload is stamped with the requested Dia string, not with
                ' its stored Data column.
                LReturn.Add(New DTOFolhaCofre(currentPkFolhacofre, r.Try(Of Integer)("FK_TipoMovimentoFolhaCofre", 0), CodMovimento,
                                              Dia,
                                              r.Try(Of Integer)("NumeroDocumento", 0), Descricao,
                                              r.Try(Of String)("ColunaCaixa", ""),
                                              r.Try(Of Double)("EscolaDebito", 0), r.Try(Of Double)("EscolaCredito", 0),
                                              r.Try(Of Double)("CaixaDebito", 0), r.Try(Of Double)("CaixaCredito", 0),
                                              r.Try(Of Integer)("FK_FolhaCofreInicial", 0), DataLevantamento, False, Rubrica, DescricaoRubrica,
                                              liPksFolhaCofre.Contains(currentPkFolhacofre), NumMovimento, Grupo))

            Next

            Return LReturn
        End Function

        ''' <summary>
        ''' Range version of the same listing. It differs in three ways: it filters with an
        ''' inclusive BETWEEN on both days, it labels each row with its own stored date, and it
        ''' seeds the opening balance from DiaInicio.
        ''' </summary>
        Public Function GetFolhaCofre(IDEscola As Integer, AnoEconomico As Integer, DiaInicio As String, DiaFim As String, SaldoAnteriorDebito As Double, SaldoAnteriorCredito As Double) As List(Of DTOFolhaCofre)
            Dim LReturn As New List(Of DTOFolhaCofre)
            Dim oUtilService = New UtilService

            Dim ldtoTipoMovimentoFoliaCofre = New D_TipoMovimentoFolhaCofreCollection().Load.GetList

            If SaldoAnteriorDebito <> 0 Or SaldoAnteriorCredito <> 0 Then
                LReturn.Add(New DTOFolhaCofre(0, 0, "", DiaInicio, 0, "SALDO ANTERIOR", "", SaldoAnteriorDebito, 0, 0, SaldoAnteriorCredito, 0, "", True, "", "", False, "", ""))
            Else
                LReturn.Add(GetSaldoAnteriorFolhaCofre(IDEscola, AnoEconomico, DiaInicio, False))
            End If

            Dim QueryLista = DB.Select(Tables.M_FolhaCofre & ".*",
                D_RubricasOrcamentais.DescricaoColumn.QualifiedName & " AS DescricaoRubrica ",
                D_ReceitasEstado.RubricaColumn.QualifiedName).From(M_FolhaCofre.Schema) _
                    .LeftOuterJoin(M_FolhaCofreEntrada.FK_FolhaCofreColumn, M_FolhaCofre.PK_FolhaCofreColumn) _
                    .LeftOuterJoin(D_RubricasOrcamentais.PK_RubricaOrcamentalColumn, M_FolhaCofreEntrada.FK_RubricaOrcamentalColumn) _
                    .LeftOuterJoin(D_ReceitasEstado.PK_ReceitaEstadoColumn, D_RubricasOrcamentais.FK_ReceitaEstadoColumn) _
                    .BuildSqlStatement()

            ' CONVERT style 105 parses the day strings as dd-mm-yyyy. SaveRegistoFolhaCofre stores
            ' only the date part, so rows dated DiaFim fall inside the inclusive upper bound.
            QueryLista += "WHERE (" & Tables.M_FolhaCofre & "." & M_FolhaCofre.Columns.FK_Escola & " = @IDEscola) " &
                                  "AND (" & Tables.M_FolhaCofre & "." & M_FolhaCofre.Columns.Data & " BETWEEN CONVERT(DATETIME,@DiaInicio,105) AND CONVERT(DATETIME,@DiaFim,105)) "
            QueryLista += "ORDER BY " & M_FolhaCofre.Columns.NumeroDocumento

            ' A Nothing day is sent as an empty string rather than as a null parameter.
            Dim dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, QueryLista, SQL.Parameter("IDEscola", IDEscola),
                           SQL.Parameter("DiaInicio", If(DiaInicio, "")),
                           SQL.Parameter("DiaFim", If(DiaFim, "")))
            Dim liPksFolhaCofre As List(Of Integer) = GetRegistosFolhaCofreContabilidadeSase(dt.Distinct("PK_FolhaCofre")).ToList()
            Dim dtotipo As D_TipoMovimentoFolhaCofre = Nothing
            For Each r As DataRow In dt.Rows
                Dim currentPkFolhacofre = r.Try("PK_FolhaCofre", 0)

                ' Unlike the single-day overload, the type key is converted with CInt directly, so
                ' this expects the column to be non-null in every row.
                Dim FkTipoMovimento As Integer = CInt(r("FK_TipoMovimentoFolhaCofre"))
                Dim CodMovimento = ""
                If FkTipoMovimento <> 0 Then
                    dtotipo = ldtoTipoMovimentoFoliaCofre.Find(Function(x) x.PK_TipoMovimentoFolhaCofre = FkTipoMovimento)
                    If dtotipo IsNot Nothing Then CodMovimento = dtotipo.CodigoMovimento
                End If

                Dim DataLevantamento = ""
                If Not r("DataLevantamento") Is DBNull.Value Then DataLevantamento = r("DataLevantamento")

                Dim Rubrica = oUtilService.TryGetValue(Of String)(r("Rubrica"), "")
                Dim DescricaoRubrica = oUtilService.TryGetValue(Of String)(r("DescricaoRubrica"), "")

                Dim NumMovimento = r.Try(Of String)("NumMovimento", "")
                Dim Descricao = r.Try(Of String)("Descricao", "")
                If UCase(Descricao).Contains("TRANSFERÊNCIA BANCÁRIA") OrElse UCase(Descricao).Contains("TRANSFERENCIA BANCÁRIA") Then
                    Descricao = Descricao & " (Nº " & NumMovimento & ")"
                End If

                Dim Grupo = r.Try(Of String)(ContabilidadeDAL.DALContab.M_FolhaCofre.Columns.GrupoKey, "")
                LReturn.Add(New DTOFolhaCofre(currentPkFolhacofre, r.Try(Of Integer)("FK_TipoMovimentoFolhaCofre", 0), CodMovimento,
                                              r.Try(Of Date)("Data", New Date(1900, 1, 1)).ToShortDateString(),
                                              r.Try(Of Integer)("NumeroDocumento", 0), Descricao,
                                              r.Try(Of String)("ColunaCaixa", ""),
                                              r.Try(Of Double)("EscolaDebito", 0), r.Try(Of Double)("EscolaCredito", 0),
                                              r.Try(Of Double)("CaixaDebito", 0), r.Try(Of Double)("CaixaCredito", 0),
                                              r.Try(Of Integer)("FK_FolhaCofreInicial", 0), DataLevantamento, False, Rubrica, DescricaoRubrica,
                                              liPksFolhaCofre.Contains(currentPkFolhacofre), NumMovimento, Grupo))

            Next

            Return LReturn
        End Function

        ''' <summary>
        ''' Inserts one sheet row and returns its new primary key. It returns 0 without saving when
        ''' Ndoc is 0, and callers pass that 0 straight on.
        ''' </summary>
        Private Function SaveRegistoFolhaCofre(IDEscola As Integer, AnoEconomico As Integer, IDTipoMovimento As Integer, Dia As Date, Ndoc As Integer, Descricao As String,
                       ColunaCaixa As String, EscolaDebito As Double, EscolaCredito As Double,
                       CaixaDebito As Double, CaixaCredito As Double, IDFolhaCofreInicial As Integer, NumMovimento As String, LogUtilizadorIP As String,
                       Optional grupoKey As String = Nothing) As Integer

            Dim FolhaCofreRegisto As New M_FolhaCofre(0)

            If Ndoc = 0 Then
                Return 0
            End If

            FolhaCofreRegisto.FK_Escola = IDEscola
            FolhaCofreRegisto.AnoEconomico = AnoEconomico
            FolhaCofreRegisto.FK_TipoMovimentoFolhaCofre = IDTipoMovimento
            FolhaCofreRegisto.Data = Dia.Date
            FolhaCofreRegisto.NumeroDocumento = Ndoc
            ' Mid keeps at most the first 255 characters, and shorter text is stored unchanged.
            FolhaCofreRegisto.Descricao = Mid(Descricao, 1, 255)
            FolhaCofreRegisto.ColunaCaixa = ColunaCaixa
            FolhaCofreRegisto.EscolaDebito = EscolaDebito
            FolhaCofreRegisto.EscolaCredito = EscolaCredito
            FolhaCofreRegisto.CaixaDebito = CaixaDebito
            FolhaCofreRegisto.CaixaCredito = CaixaCredito
            ' Callers pass Nothing here, which VB turns into 0 for this Integer parameter, so such
            ' rows have no initial-row link.
            FolhaCofreRegisto.FK_FolhaCofreInicial = IDFolhaCofreInicial
            FolhaCofreRegisto.NumMovimento = NumMovimento
            ' Both an empty and a Nothing grupoKey are stored as Nothing, so no empty-string key
            ' reaches the column.
            If String.IsNullOrEmpty(grupoKey) Then
                FolhaCofreRegisto.GrupoKey = Nothing
            Else
                FolhaCofreRegisto.GrupoKey = grupoKey
            End If
            FolhaCofreRegisto.Save(LogUtilizadorIP)
            Return FolhaCofreRegisto.PK_FolhaCofre
        End Function

        ''' <summary>
        ''' Records a direct debit in caixa column D5, D6 or D7 together with its entry detail. When
        ''' SASE is in use and a DGEST value is given, it also adds a linked C8 bank-transfer
        ''' credit. NumeroDocumento is returned ByRef holding the number of the last row written.
        ''' </summary>
        Public Function SaveFolhaCofreEntradaColuna5_6_7(IDEscola As Integer, AnoEconomico As Integer, Dia As Date, IDTipoMovimento As Integer, ByRef NumeroDocumento As Integer, NumeroColuna As Integer,
                                                         Descricao As String, EscolaDebito As Double, PKRubrica As Integer, UsaInovarSASE As Boolean, ValorEntradaSaseDGEST As Double, LogUtilizadorIP As String) As Integer
            Dim NumeroDocumentoFinal As Integer = NumeroDocumento

            Dim ColunaCaixa As String = "" : Dim ValorColuna5 As Double = 0 : Dim ValorColuna6 As Double = 0 : Dim ValorColuna7 As Double = 0
            ' A NumeroColuna other than 5, 6 or 7 leaves ColunaCaixa empty and all three column
            ' values at 0. The row is still saved with EscolaDebito.
            Select Case NumeroColuna
                Case 5 : ColunaCaixa = "D5" : ValorColuna5 = EscolaDebito
                Case 6 : ColunaCaixa = "D6" : ValorColuna6 = EscolaDebito
                Case 7 : ColunaCaixa = "D7" : ValorColuna7 = EscolaDebito
            End Select
            ' A zero number means the row goes after the current last one. For example, if
            ' GetUltimoNumeroFolhaCofre returns 12, this row is 13.
            If NumeroDocumentoFinal = 0 Then NumeroDocumentoFinal = GetUltimoNumeroFolhaCofre(Dia.Year, Dia, UsaInovarSASE) + 1
            Dim IDFolhaCofre As Integer = SaveRegistoFolhaCofre(IDEscola, AnoEconomico, IDTipoMovimento, Dia, NumeroDocumentoFinal, Descricao, ColunaCaixa, EscolaDebito, 0, 0, 0, Nothing, "", LogUtilizadorIP)

            ' The entry detail is saved after the sheet row, so FK_FolhaCofre can take the new
            ' key. Zero requisition keys mark an entry that is not tied to a funds requisition.
            Dim FolhaCofreEntrada As New M_FolhaCofreEntrada(0)
            FolhaCofreEntrada.FK_FolhaCofre = IDFolhaCofre
            FolhaCofreEntrada.ValorColuna5 = ValorColuna5
            FolhaCofreEntrada.ValorColuna6 = ValorColuna6
            FolhaCofreEntrada.ValorColuna7 = ValorColuna7
            FolhaCofreEntrada.FK_RequisicaoFundosContabilidade = 0
            FolhaCofreEntrada.FK_RequisicaoFundosPessoal = 0
            FolhaCofreEntrada.FK_RubricaOrcamental = PKRubrica
            FolhaCofreEntrada.Save(LogUtilizadorIP)
            ' Renumbering runs after both saves. The new row is excluded from the shift and keeps
            ' its number, while any rows already at or above it move up.
            IncreaseNumeroDocumentoFolhaCofre(IDEscola, AnoEconomico, NumeroDocumentoFinal, IDFolhaCofre)

            ' The credit row gets a freshly computed last-number-plus-one, read after the shift
            ' above, and points back to the debit row through FK_FolhaCofreInicial. The amount
            ' goes into CaixaCredito; Nothing in the Double slots becomes 0.
            If UsaInovarSASE AndAlso ValorEntradaSaseDGEST <> 0 Then
                NumeroDocumentoFinal = GetUltimoNumeroFolhaCofre(Dia.Year, Dia, UsaInovarSASE) + 1
                Dim IDFolhaCofreEntradaDgest As Integer = SaveRegistoFolhaCofre(IDEscola, AnoEconomico, IDTipoMovimento, Dia, NumeroDocumentoFinal, "Transferência Bancária", "C8", Nothing, Nothing, Nothing, ValorEntradaSaseDGEST, IDFolhaCofre, "", LogUtilizadorIP)
                IncreaseNumeroDocumentoFolhaCofre(IDEscola, AnoEconomico, NumeroDocumentoFinal, IDFolhaCofreEntradaDgest)
            End If

            NumeroDocumento = NumeroDocumentoFinal

            Return IDFolhaCofre
        End Function

        ''' <summary>
        ''' Writes the sheet rows for a funds requisition. An accounting requisition produces a D3
        ''' and/or a D4 debit followed by a C8 transfer credit. A personnel requisition produces one
        ''' debit in D3 or D4 for ValorTotal, then the C8 credit. If neither requisition key is set,
        ''' nothing is written and 0 is returned. An entry-detail record may then be added.
        ''' </summary>
        Public Function SaveFolhaCofreEntradaReqFundos(IDEscola As Integer, AnoEconomico As Integer, Dia As Date, IDTipoMovimento As Integer, ByRef NumeroDocumento As Integer, NumeroRequisicao As Integer,
                                                       ValorColuna3 As Double, ValorColuna4 As Double, ValorTotal As Double, IDRequisicaoPessoal As Integer, ReqFundosPessoal242 As Boolean, IDRequisicaoContabilidade As Integer,
                                                       lDtoReqRubricas As List(Of DTORequisicaoFundosRubrica), UsaSase As Boolean, LogUtilizadorIP As String, FkFolhaCofreInicial As Integer,
                                                       RegistaFolhaCofreEntrada As Boolean) As Integer
            Dim NumeroDocumentoFinal As Integer = NumeroDocumento
            Dim ColunaCaixa As String = ""
            Dim IDFolhaCofreInicial As Integer = FkFolhaCofreInicial
            Dim IsRequisicaoFundosContab As Boolean = False
            Dim IDFolhaCofreFinal As Integer = 0

            If IDRequisicaoContabilidade <> 0 Then
                IsRequisicaoFundosContab = True

                ' There is no +1 here because each debit below increments before use. Example:
                ' last number 10 gives D3 = 11, D4 = 12 and C8 = 13. If both column values are
                ' zero, C8 gets 11.
                If NumeroDocumentoFinal = 0 Then NumeroDocumentoFinal = GetUltimoNumeroFolhaCofre(Dia.Year, Dia, UsaSase)
                ColunaCaixa = "D3"

                Dim Descricao = "Requisição de Fundos nº " & NumeroRequisicao & "/" & AnoEconomico & ""
                Dim IDFolhaCofre As Integer = 0
                If ValorColuna3 <> 0 Then
                    NumeroDocumentoFinal += 1
                    IDFolhaCofre = SaveRegistoFolhaCofre(IDEscola, AnoEconomico, IDTipoMovimento, Dia, NumeroDocumentoFinal, Descricao, ColunaCaixa, ValorColuna3, 0, 0, 0, Nothing, "", LogUtilizadorIP)

                    ' The first row saved becomes the initial row, and every later row in this
                    ' requisition links back to it.
                    IDFolhaCofreInicial = IDFolhaCofre
                    IDFolhaCofreFinal = IDFolhaCofre
                    IncreaseNumeroDocumentoFolhaCofre(IDEscola, AnoEconomico, NumeroDocumentoFinal, IDFolhaCofre)
                End If
                If ValorColuna4 <> 0 Then
                    NumeroDocumentoFinal += 1
                    ColunaCaixa = "D4"
                    ' The D4 row is linked to IDFolhaCofreInicial as it stands before saving. When
                    ' there was no D3 row, that is the caller's FkFolhaCofreInicial, possibly 0,
                    ' and only afterwards does D4 itself become the initial row.
                    IDFolhaCofre = SaveRegistoFolhaCofre(IDEscola, AnoEconomico, IDTipoMovimento, Dia, NumeroDocumentoFinal, Descricao, ColunaCaixa, ValorColuna4, 0, 0, 0, IDFolhaCofreInicial, "", LogUtilizadorIP)
                    IDFolhaCofreFinal = IDFolhaCofre
                    If IDFolhaCofreInicial = 0 Then IDFolhaCofreInicial = IDFolhaCofre

                    IncreaseNumeroDocumentoFolhaCofre(IDEscola, AnoEconomico, NumeroDocumentoFinal, IDFolhaCofre)
                End If

                ' The transfer credit for ValorTotal is written in this branch even when both
                ' column values are zero.
                NumeroDocumentoFinal = NumeroDocumentoFinal + 1
                ColunaCaixa = "C8"
                Descricao = "Transferência Bancária"
                IDFolhaCofre = SaveRegistoFolhaCofre(IDEscola, AnoEconomico, IDTipoMovimento, Dia, NumeroDocumentoFinal, Descricao, ColunaCaixa, 0, 0, 0, ValorTotal, IDFolhaCofreInicial, "", LogUtilizadorIP)
                IncreaseNumeroDocumentoFolhaCofre(IDEscola, AnoEconomico, NumeroDocumentoFinal, IDFolhaCofre)
                ' Only this branch writes the last number back to the caller. In the personnel
                ' branch, the ByRef NumeroDocumento keeps its incoming value.
                NumeroDocumento = NumeroDocumentoFinal

            ElseIf IDRequisicaoPessoal <> 0 Then
                ' Here +1 is applied up front because the debit row takes the number directly; for
                ' example, last 10 gives debit 11 and C8 12.
                If NumeroDocumentoFinal = 0 Then NumeroDocumentoFinal = GetUltimoNumeroFolhaCofre(Dia.Year, Dia, UsaSase) + 1
                ColunaCaixa = "D3"

                ' A particular Nome_FF on the first rubric, or the ReqFundosPessoal242 flag, moves
                ' the debit from D3 to D4. An empty rubric list keeps D3.
                If lDtoReqRubricas.Count > 0 Then
                    If lDtoReqRubricas.First().Nome_FF = "486096" Then
                        ColunaCaixa = "D4"
                    End If
                End If

                If ReqFundosPessoal242 Then
                    ColunaCaixa = "D4"
                End If

                Dim Descricao = "Requisição de Fundos nº " & NumeroRequisicao & "/" & AnoEconomico & ""
                ' The initial row is replaced with this debit even when FkFolhaCofreInicial was
                ' supplied, so the C8 row below always links to it.
                Dim IDFolhaCofre As Integer = SaveRegistoFolhaCofre(IDEscola, AnoEconomico, IDTipoMovimento, Dia, NumeroDocumentoFinal, Descricao, ColunaCaixa, ValorTotal, 0, 0, 0, Nothing, "", LogUtilizadorIP)
                IDFolhaCofreFinal = IDFolhaCofre
                IDFolhaCofreInicial = IDFolhaCofre
                IncreaseNumeroDocumentoFolhaCofre(IDEscola, AnoEconomico, NumeroDocumentoFinal, IDFolhaCofre)

                NumeroDocumentoFinal = NumeroDocumentoFinal + 1
                ColunaCaixa = "C8"
                Descricao = "Transferência Bancária"
                IDFolhaCofre = SaveRegistoFolhaCofre(IDEscola, AnoEconomico, IDTipoMovimento, Dia, NumeroDocumentoFinal, Descricao, ColunaCaixa, 0, 0, 0, ValorTotal, IDFolhaCofreInicial, "", LogUtilizadorIP)
                IncreaseNumeroDocumentoFolhaCofre(IDEscola, AnoEconomico, NumeroDocumentoFinal, IDFolhaCofre)
            Else
                Return 0
            End If

            ' An entry is written only when the caller gave no initial row and asked for one. It
            ' attaches both requisition keys to the initial row and then saves the rubric lines.
            ' Save must run first so that PK_FolhaCofreEntrada exists for those lines.
            If FkFolhaCofreInicial = 0 AndAlso RegistaFolhaCofreEntrada Then
                Dim FolhaCofreEntradaReq As New M_FolhaCofreEntrada(0)
                FolhaCofreEntradaReq.FK_FolhaCofre = IDFolhaCofreInicial
                FolhaCofreEntradaReq.ValorColuna5 = 0
                FolhaCofreEntradaReq.ValorColuna6 = 0
                FolhaCofreEntradaReq.ValorColuna7 = 0
                FolhaCofreEntradaReq.FK_RequisicaoFundosContabilidade = IDRequisicaoContabilidade
                FolhaCofreEntradaReq.FK_RequisicaoFundosPessoal = IDRequisicaoPessoal
                FolhaCofreEntradaReq.Save(LogUtilizadorIP)
                SaveRegistosFolhaCofreReqFundosRubricas(Dia, FolhaCofreEntradaReq.PK_FolhaCofreEntrada, IsRequisicaoFundosContab, lDtoReqRubricas, LogUtilizadorIP)
                Return IDFolhaCofreInicial
            ElseIf Not IsRequisicaoFundosContab AndAlso lDtoReqRubricas.Count > 0 AndAlso lDtoReqRubricas.Exists(Function(x) {-40, -50, -60}.Contains(x.FkClassificacao)) Then
                Dim FolhaCofreEntrada As New M_FolhaCofreEntrada(0)
                FolhaCofreEntrada.FK_FolhaCofre = IDFolhaCofreInicial
                FolhaCofreEntrada.ValorColuna5 = 0
                FolhaCofreEntrada.ValorColuna6 = 0
                FolhaCofreEntrada.ValorColuna7 = 0
                FolhaCofreEntrada.FK_RequisicaoFundosContabilidade = 0
                FolhaCofreEntrada.FK_RequisicaoFundosPessoal = IDRequisicaoPessoal
                FolhaCofreEntrada.Save(LogUtilizadorIP)
                SaveRegistosFolhaCofreReqFundosRubricas(Dia, FolhaCofreEntrada.PK_FolhaCofreEntrada, False, lDtoReqRubricas.Where(Function(x) {-40, -50, -60}.Contains(x.FkClassificacao)).ToList(), LogUtilizadorIP)
                Return IDFolhaCofreInicial
            Else
                ' Returns the last debit row, never the C8 credit. In the accounting branch that
                ' is D4 if written, else D3, or 0 when both values were zero.
                Return IDFolhaCofreFinal
            End If
        End Function
    End Class
End Namespace
