' Reverses existing fund requisitions, looks up and checks those reversals, and gathers related
' cash-sheet and funding-source data for reports. A reversal is saved as a new requisition whose
' number is the negative of the original's. Its month code puts the next additional-month counter
' in front of the base month. Lookups such as GetRequisicaoFundosEstornada and
' checkRequisicaoJaEstornadoParaFolhaCofre find that record again by negating the original number.
' Cash-sheet entries link requisitions to sheets, and the funding-source 111 reports read them
' both for material requisitions in the accounting database and for staff requisitions in the
' staff database.
Imports SubSonic
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.linq.v1
Imports InovarDal
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Namespace DAL
Partial Public Class RequisicaoFundosService

    ''' <summary>
    ''' Returns the encoded month of the new reversal requisition, or 0 when the source has no key
    ''' or the save fails. So callers cannot tell those two cases apart. The rubric lines in DtoReq
    ''' are zeroed and then reused as the lines of the reversal.
    ''' </summary>
    Public Function EstornarRequisicaoFundos(DtoReq As ContabilidadeDAL.DALDTOs.DTORequisicaoFundos, DictLinhaValor As Dictionary(Of Integer, Double), FKEscola As Integer, UtilizadorLOG As String, DataPOC As Date) As Integer
        If DtoReq.PK_RequisicaoFundos = 0 Then
            Return 0
        End If

        '#########################################################
        '1- Criar a DTO do Estorno com as linhas todas com 0
        'Qualquer valor a mostrar, vai ser assumido sempre 0, pq compar
        'só temos o saldo da verba a aplicar às rubricas
        '#########################################################
        Dim LDtoLinhas As New List(Of DALDTOs.DTORequisicaoFundosRubrica)
        ' Only saved lines (key above 0) with a positive value are taken. Their running and
        ' balance figures are all set to 0, so the reversal carries only the amount being
        ' reversed.
        For Each DTORUb As DALDTOs.DTORequisicaoFundosRubrica In DtoReq.Requisicao_Rubricas.Where(Function(x) x.PK_RequisicaoFundosRubrica > 0 AndAlso x.Valor_Rubrica > 0)
            DTORUb.Requisitado_Acumulado = 0
            DTORUb.Encargos_Liquidar = 0
            DTORUb.EncLiquidado_Acumulado = 0
            DTORUb.Saldo_AplicacaoVerbas = 0
            DTORUb.Aplicacao_Importancias = 0
            DTORUb.Data_Pagamento = ""
            ' A line missing from DictLinhaValor has already had its figures zeroed above, but it
            ' is not added to the reversal.
            If Not DictLinhaValor.ContainsKey(DTORUb.PK_RequisicaoFundosRubrica) Then
                Continue For
            End If
            ' The amount to reverse comes from the caller's dictionary, keyed by the line's
            ' original primary key. So this must run before the key is cleared below.
            DTORUb.Valor_Rubrica = DictLinhaValor(DTORUb.PK_RequisicaoFundosRubrica)

            'Este estorno, não é para gravar, eu apenas quero ter a forma de yer o valor que pode ser estornado
            DTORUb.PK_RequisicaoFundosRubrica = 0
            ' Because its key is now 0, the line is saved as a new rubric row under the reversal
            ' instead of overwriting the original.
            LDtoLinhas.Add(DTORUb)

        Next

        '#########################################################
        '2-CALCULAR O MES para proximo numero de mes adicional
        '#########################################################
        Dim NumMes = DtoReq.Mes_Requisicao
        ' Month values above 12 carry an additional-month prefix. Dropping the first digit gives
        ' the base month, e.g. 15 gives "5".
        If NumMes > 12 Then
            NumMes = CInt(Mid(CStr(NumMes), 2, Len(CStr(NumMes))))
        End If
        ' The next counter is the last one stored for this school, year and base month, plus one.
        Dim ProximoMesAdicional As Integer = GetUltimoNumeroMesAdicionalRequisicaoFundos(FKEscola, DtoReq.Ano_Requisicao, NumMes) + 1
        ' The month code is the counter followed by the base month. For example, last counter 2
        ' and base month 5 give "3" & "5" = 35.
        Dim MesRequisicao As String = CStr(ProximoMesAdicional) & CStr(NumMes)

        '#########################################################
        '3-  SALVAR E RETORNAR
        '#########################################################
        Dim DTOSave As New DALDTOs.DTORequisicaoFundos(0, FKEscola, DtoReq.Ano_Requisicao, CInt(MesRequisicao), False, (-1 * DtoReq.Numero_Requisicao), "", 0, LDtoLinhas, New List(Of DALDTOs.DTORequisicaoFundosGuia), True, False, 0, DtoReq._MedidaRequisicao, False, DtoReq.Fk_FonteFinanciamento)

        Dim idREQ As Integer = SaveRequisicaoFundos(DTOSave, UtilizadorLOG)

        ' A key of 0 means nothing was saved, so no ledger entries are written.
        If idREQ = 0 Then
            Return 0
        End If


        '#########################################################
        '4-  ENTRADA NO POC
        '#########################################################

        If DtoReq.Ano_Requisicao < 2018 Then

            Dim servPoc As New ContasService()

            ' The mapper turns the saved reversal into several batches of ledger entries. Each
            ' batch is registered on its own below.
            Dim ListaListasLancamentos As List(Of List(Of DTOLancamentoContaPOC)) = MapeadorLancamentosPoc.ParaRequesicaoMaterial(DtoReq.Ano_Requisicao, idREQ, DTOSave)

            For Each llancs In ListaListasLancamentos
                For Each Lanc In llancs
                    ' Every entry takes the caller's posting date instead of any date the mapper
                    ' set.
                    Lanc._DataLancamento = DataPOC
                    ' A negative credit becomes a positive debit, e.g. credit -50 becomes debit 50
                    ' and credit 0. After this the debit is not negative, so the next check leaves
                    ' the same entry alone.
                    If Lanc._ValorCredito < 0 Then
                        Lanc._ValorDebito = (-1 * Lanc._ValorCredito)
                        Lanc._ValorCredito = 0
                    End If

                    ' A negative debit is flipped the same way into a positive credit, so no entry
                    ' keeps a negative amount.
                    If Lanc._ValorDebito < 0 Then
                        Lanc._ValorCredito = (-1 * Lanc._ValorDebito)
                        Lanc._ValorDebito = 0
                    End If
                Next

                ' Each batch is registered with the source requisition's year and the given
                ' school.
                servPoc.RegistarLancamentosPOC_Generica(DtoReq.Ano_Requisicao, FKEscola, llancs, Nothing, UtilizadorLOG)
            Next

        End If

        ' Returns the encoded month code, not the new record's key.
        Return CInt(MesRequisicao)
    End Function


    ''' <summary>
    ''' Returns the rubric lines of the reversal made for a given original requisition number, or an
    ''' empty list when there is none.
    ''' </summary>
    Public Function GetRequisicaoFundosEstornada(NumeroRequisicaoOriginal As Integer, AnoEconomico As Integer, IDEscola As Integer) As List(Of DALDTOs.DTORequisicaoFundosRubrica)
        Dim L As New List(Of DALDTOs.DTORequisicaoFundosRubrica)
        'pegar no numero da requisicao contraria
        'pegar no número da requisicao original e dar o numero oposto
        If NumeroRequisicaoOriginal < 0 Then
            ' A negative number is already a reversal, so it cannot have a reversal of its own.
            Return L
        End If
        Dim NumReqContraria As Integer = (-1 * NumeroRequisicaoOriginal)

        ' Looks for a requisition with the same year and school, the negated number, and a
        ' non-zero Estorno flag.
        Dim SqlQ As SqlQuery = DALContab.DB.Select(DALContab.M_RequisicaoFundos.Columns.PK_RequisicaoFundos).From(DALContab.M_RequisicaoFundos.Schema).Where(DALContab.M_RequisicaoFundos.Columns.AnoEconomico).IsEqualTo(AnoEconomico).And(DALContab.M_RequisicaoFundos.Columns.FK_Escola).IsEqualTo(IDEscola).And(DALContab.M_RequisicaoFundos.Columns.NumeroRequisicao).IsEqualTo(NumReqContraria).And(DALContab.M_RequisicaoFundos.Columns.Estorno).IsNotEqualTo(0)

        Dim dsNEST As DataSet = SqlQ.ExecuteDataSet
        Dim PK_ReqFundos_Estorno As Integer = 0

        If dsNEST.Tables(0).Rows.Count > 0 Then
            ' Only the first matching row is used. A missing or null key reads as 0.
            PK_ReqFundos_Estorno = DataRows.Try(dsNEST.Tables(0).Rows(0), DALContab.M_RequisicaoFundos.Columns.PK_RequisicaoFundos, 0)
        End If

        If PK_ReqFundos_Estorno <> 0 Then
            ' The trailing arguments 0, 0 and Nothing are passed as fixed values to the shared
            ' rubric loader.
            Return GetRequisicaoFundosRubricas(PK_ReqFundos_Estorno, IDEscola, 0, 0, Nothing)
        End If

        Return L

    End Function

    ''' <summary>
    ''' True when the fund requisition linked to a cash sheet, or to any sheet in the same chain,
    ''' already has a reversal.
    ''' </summary>
    Public Function checkRequisicaoJaEstornadoParaFolhaCofre(FKFolhaCofre As Integer) As Boolean

        Dim LIDFolhas As New List(Of Integer)
        LIDFolhas.Add(FKFolhaCofre)

        Dim SqlQ As SqlQuery
        'Verificar FolhaCofre Inicial
        Dim M_Folha As New DALContab.M_FolhaCofre(FKFolhaCofre)
        Dim IdFolhaInicial As Integer = 0
        ' A sheet that points to an initial sheet is part of a chain. The initial sheet's key is
        ' added so its entries are checked too.
        If (M_Folha.FK_FolhaCofreInicialHasValue) Then
            IdFolhaInicial = M_Folha.FK_FolhaCofreInicial
            LIDFolhas.Add(IdFolhaInicial)
        End If

        'Verificar Todas as Folhas de Cofre que contenham como Inicial
        If IdFolhaInicial <> 0 Then
            ' Adds every sheet that names the same initial sheet, so all sheets of the chain are
            ' searched. The list may hold repeated keys, which only repeat values inside the IN
            ' filter.
            SqlQ = DALContab.DB.Select("DISTINCT " & DALContab.M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName).From(DALContab.M_FolhaCofre.Schema).Where(DALContab.M_FolhaCofre.Columns.FK_FolhaCofreInicial).IsEqualTo(IdFolhaInicial)
            Dim ds As DataSet = SqlQ.ExecuteDataSet
            LIDFolhas.AddRange(ds.Tables(0).Distinct("PK_FolhaCofre").ToList)
        End If

        'Obter a Entrada da Folha de Cofre para verificar Req. Fundos associada
        SqlQ = DALContab.DB.Select("DISTINCT " & DALContab.M_FolhaCofreEntrada.Columns.FK_RequisicaoFundosContabilidade).From(DALContab.M_FolhaCofreEntrada.Schema).Where(DALContab.M_FolhaCofreEntrada.Columns.FK_FolhaCofre).In(LIDFolhas)
        Dim dsEntrada As DataSet = SqlQ.ExecuteDataSet
        If dsEntrada.Tables(0).Rows.Count > 0 Then
            ' Only the first returned requisition is checked, even when several are linked.
            Dim FKReq As Integer = DataRows.Try(dsEntrada.Tables(0).Rows(0), DALContab.M_FolhaCofreEntrada.Columns.FK_RequisicaoFundosContabilidade, 0)

            Dim mreq As New DALContab.M_RequisicaoFundos(FKReq)
            ' A key that loads no record, such as 0 from a null column, means there is nothing to
            ' check.
            If mreq.IsNew Then
                Return False
            End If

            Dim NumeroRequisicaoOriginal As Integer = mreq.NumeroRequisicao
            ' A negative number marks the linked requisition as itself a reversal, so the answer
            ' is False.
            If NumeroRequisicaoOriginal < 0 Then
                Return False
            End If

            Dim ListEstornos As List(Of DTORequisicaoFundosRubrica) = GetRequisicaoFundosEstornada(NumeroRequisicaoOriginal, mreq.AnoEconomico, mreq.FK_Escola)

            Return ListEstornos.Count > 0

        End If

        'retornar
        Return False
    End Function

    ''' <summary>
    ''' Builds the PDF file name from the type letter, the school code padded to 6 digits and the
    ''' number padded to 2. For example, code "1234", number 5, material gives "RF001234N05.pdf".
    ''' Longer values are not cut.
    ''' </summary>
    Public Function DaNomeFicheiroRFundos(EscolaCodigoEscolaMISI As String, NumReqFundos As Integer, Pessoal As Boolean) As String
        Dim TIPO As String = "F"
        If Pessoal Then
            TIPO = "P"
        End If

        Return "R" & TIPO & EscolaCodigoEscolaMISI.PadLeft(6, CChar("0")) & "N" & NumReqFundos.ToString.PadLeft(2, CChar("0")) & ".pdf"
    End Function

    Public Function CheckReqFundosJaDeuEntradaFolhaCofreEntretanto(LDto As List(Of DALDTOs.DTORequisicaoFundosRubrica)) As String
        '// Verificar se as folhas de cofre associadas, possuem entradas com a FK des requisições de origem
        'Isto significa que foi feita entrada na cofre relativamente à rubrica requisitada. 

        Dim ErroFC As String = ""

        Dim LKey As New List(Of Integer)
        ' Only saved lines whose payment date text is shorter than 8 characters are checked. In
        ' other words, these are lines without a full date filled in.
        For Each DTORub As DALDTOs.DTORequisicaoFundosRubrica In LDto.Where(Function(x) x.PK_RequisicaoFundosRubrica > 0 AndAlso x.Data_Pagamento.Length < 8)
            LKey.Add(DTORub.PK_RequisicaoFundosRubrica)
        Next

        ' With no lines to check there is nothing to report, and an empty string means no error.
        If LKey.Count = 0 Then
            Return ""
        End If

        ' Joins the requisition-link rows to their cash-sheet entries and sheets. It reads the
        ' date and document number of every sheet that has an entry tied to an accounting
        ' requisition and to one of the collected rubric lines.
        Dim StrSQL As String = "SELECT DISTINCT " & DALContab.M_FolhaCofre.DataColumn.QualifiedName & ", " & DALContab.M_FolhaCofre.NumeroDocumentoColumn.QualifiedName & " "
        StrSQL &= "FROM " & DALContab.Tables.M_FolhaCofreEntradaReqFundos & " INNER JOIN "
        StrSQL &= DALContab.Tables.M_FolhaCofreEntrada & " ON " & DALContab.M_FolhaCofreEntradaReqFundos.FK_FolhaCofreEntradaColumn.QualifiedName & " = " & DALContab.M_FolhaCofreEntrada.PK_FolhaCofreEntradaColumn.QualifiedName & " INNER JOIN "
        StrSQL &= DALContab.Tables.M_FolhaCofre & " ON " & DALContab.M_FolhaCofreEntrada.FK_FolhaCofreColumn.QualifiedName & " = " & DALContab.M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName & " "
        StrSQL &= "WHERE (" & DALContab.M_FolhaCofreEntrada.FK_RequisicaoFundosContabilidadeColumn.QualifiedName & " > 0) AND (" & DALContab.M_FolhaCofreEntradaReqFundos.FK_RequisicaoFundosValorColumn.QualifiedName & " IN " & UtilService.BuildIN(LKey, "") & ") "

        Dim DtEntrada As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSQL, SQL.EmptyParam)

        ' Only the first matching sheet is used in the message. A missing date falls back to a
        ' fixed default, and a missing document number shows as "0".
        If DtEntrada.Rows.Count > 0 Then
            'Então já foi feita entrada neste REQ
            Dim Data As String = DataRows.Try(Of Date)(DtEntrada.Rows(0), "Data", New Date(1900, 1, 1)).To_ddmmyyyy_ZeroPadded
            Dim NumDoc As String = " (Nº Doc. " & DataRows.Try(Of String)(DtEntrada.Rows(0), "NumeroDocumento", "0") & ")"
            ErroFC = "Esta Requisição já deu entrada no dia " & Data & NumDoc & ". "
        End If

        Return ErroFC
    End Function

    ''' <summary>
    ''' Resolves the requisition number a regularisation refers to. First it tries the stored origin
    ''' link. Next it tries the record whose key is one lower, if that record is a reversal; in that
    ''' case the number is negated, e.g. 4 gives -4. Otherwise it falls back to the regularisation's
    ''' own number.
    ''' </summary>
    Public Function GetNumRequisicaoOriginal_Regularizacao(ByVal FKRequisicaoRegularizacao As Integer) As Integer

        Dim M_ReqFundosRegularizacao As New DALContab.M_RequisicaoFundos(FKRequisicaoRegularizacao)

        'ir buscar a requisição original
        If M_ReqFundosRegularizacao.FK_ReqOrigemRegularizacaoHasValue AndAlso M_ReqFundosRegularizacao.FK_ReqOrigemRegularizacao > 0 Then
            Dim ReqOrigem As New DALContab.M_RequisicaoFundos(M_ReqFundosRegularizacao.FK_ReqOrigemRegularizacao)
            If Not ReqOrigem.IsNew Then
                Return ReqOrigem.NumeroRequisicao
            End If
        End If

        '// Possui Regularizações (caso seja estorno Anulação de) 
        '// A FK da requisição original é a que tem ID = (FKRequisicaoRegularizacao - 1) 
        Dim ReqOriginal As New DALContab.M_RequisicaoFundos(FKRequisicaoRegularizacao - 1) 'Req Anulação

        If Not ReqOriginal.IsNew Then
            If ReqOriginal.EstornoHasValue AndAlso ReqOriginal.Estorno Then
                '// Número de requisição de origem negativo para indicar estorno 
                Return -1 * ReqOriginal.NumeroRequisicao
            End If
        End If

        Return (M_ReqFundosRegularizacao.NumeroRequisicao)
    End Function
    ''' <summary>
    ''' Loads the rubric row by its key and returns the key of its parent requisition.
    ''' </summary>
    Public Function GetPkRequisicaoFundosPorReqFundosRubrica(ByVal PkRequisicaoFundosRubrica As Integer) As Integer

        Dim ReqFRub As New DALContab.M_RequisicaoFundosRubricas(PkRequisicaoFundosRubrica)

        Return ReqFRub.FK_RequisicaoFundos

    End Function

    ''' <summary>
    ''' Maps each staff fund requisition key to the document number of the cash sheet where it was
    ''' received, for one school and year.
    ''' </summary>
    Public Function GetDicIdRequisicaoFundosPessoal_NumeroFolhaCofre(IdEscola As Integer, AnoEconomico As Integer) As Dictionary(Of Integer, Integer)
        Dim DictRes As New Dictionary(Of Integer, Integer)


        ' The generated SELECT with the join has its WHERE clause appended as text. It keeps only
        ' entries with a staff requisition and no accounting requisition, while year and school go
        ' in as parameters.
        Dim SqlQct = DALContab.DB.Select(DALContab.M_FolhaCofreEntrada.Columns.FK_RequisicaoFundosPessoal, DALContab.M_FolhaCofre.NumeroDocumentoColumn.QualifiedName).From(DALContab.M_FolhaCofreEntrada.Schema).InnerJoin(DALContab.M_FolhaCofre.PK_FolhaCofreColumn, DALContab.M_FolhaCofreEntrada.FK_FolhaCofreColumn).BuildSqlStatement
        SqlQct &= "WHERE " & DALContab.M_FolhaCofreEntrada.Columns.FK_RequisicaoFundosPessoal & ">0 AND ISNULL(" & DALContab.M_FolhaCofreEntrada.Columns.FK_RequisicaoFundosContabilidade & ",0)=0 " & "AND " & DALContab.M_FolhaCofre.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico AND " & DALContab.M_FolhaCofre.FK_EscolaColumn.QualifiedName & " = @IdEscola "

        Dim DtRes As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlQct, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico), SQL.Parameter(Of Integer)("IdEscola", IdEscola))
        For Each Drow As DataRow In DtRes.Rows
            Dim FKPessoal As Integer = DataRows.Try(Drow, DALContab.M_FolhaCofreEntrada.Columns.FK_RequisicaoFundosPessoal, 0)
            Dim NumDoc As Integer = DataRows.Try(Drow, DALContab.M_FolhaCofre.Columns.NumeroDocumento, 0)
            ' If a staff requisition appears on several sheets, the first row read wins and later
            ' ones are skipped.
            If DictRes.ContainsKey(FKPessoal) Then
                Continue For
            End If
            DictRes.Add(FKPessoal, NumDoc)
        Next

        Return DictRes
    End Function

    ''' <summary>
    ''' Lists material fund requisitions paid through a cash sheet under funding source 111 for a
    ''' school and year. Each item carries the source number, the sheet's document number and the
    ''' sheet's EscolaDebito value.
    ''' </summary>
    Public Function GetValoresPorFonteFinanciamento111_RF_Material(IdEscola As Integer, AnoEconomico As Integer) As List(Of DTODocumentosReceita)
        Dim ListaDTOs As New List(Of DTODocumentosReceita)


        Dim SqlQ As String = "SELECT DISTINCT " & DALContab.M_RequisicaoFundos.PK_RequisicaoFundosColumn.QualifiedName & ", "
        SqlQ &= DALContab.M_FolhaCofre.EscolaDebitoColumn.QualifiedName & " AS Total, "
        SqlQ &= DALContab.M_FolhaCofre.NumeroDocumentoColumn.QualifiedName & ", "
        SqlQ &= DALContab.D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName

        SqlQ &= " FROM " & DALContab.Tables.M_RequisicaoFundosRubricas

        SqlQ &= " INNER JOIN " & DALContab.Tables.M_RequisicaoFundos & " ON " & DALContab.M_RequisicaoFundos.PK_RequisicaoFundosColumn.QualifiedName & "=" & DALContab.M_RequisicaoFundosRubricas.FK_RequisicaoFundosColumn.QualifiedName

        SqlQ &= " INNER JOIN " & DALContab.Tables.D_FonteFinanciamento & " ON " & DALContab.D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & "=" & DALContab.M_RequisicaoFundosRubricas.FK_FonteFinanciamentoColumn.QualifiedName

        SqlQ &= " INNER JOIN " & DALContab.Tables.M_FolhaCofreEntrada & " ON " & DALContab.M_FolhaCofreEntrada.FK_RequisicaoFundosContabilidadeColumn.QualifiedName & "=" & DALContab.M_RequisicaoFundos.PK_RequisicaoFundosColumn.QualifiedName

        ' The sheet must also have the same date as a rubric's payment date. Rubrics with no
        ' payment date therefore never match.
        SqlQ &= " INNER JOIN " & DALContab.Tables.M_FolhaCofre & " ON " & DALContab.M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName & "=" & DALContab.M_FolhaCofreEntrada.FK_FolhaCofreColumn.QualifiedName & " AND " & DALContab.M_FolhaCofre.DataColumn.QualifiedName & "=" & DALContab.M_RequisicaoFundosRubricas.DataPagamentoColumn.QualifiedName & " AND " & DALContab.M_RequisicaoFundosRubricas.DataPagamentoColumn.QualifiedName & " IS NOT NULL"

        SqlQ &= " WHERE " & DALContab.M_RequisicaoFundos.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico AND " & DALContab.M_RequisicaoFundos.FK_EscolaColumn.QualifiedName & " =@IdEscola AND "
        ' The source number from FFService is placed straight into the SQL text for the given
        ' year. DISTINCT removes the repeats that come from several rubrics sharing one sheet.
        SqlQ &= DALContab.D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & " = " & FFService.GetFF_111(AnoEconomico, "") & " "


        Dim DtRes As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlQ, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico), SQL.Parameter(Of Integer)("IdEscola", IdEscola))

        For Each Drow As DataRow In DtRes.Rows
            Dim FF As Integer = DataRows.Try(Drow, DALContab.D_FonteFinanciamento.Columns.NumFonteFinanciamento, 0)
            Dim ValRec As Double = DataRows.Try(Of Double)(Drow, "Total", 0)
            Dim NumDoc As Integer = DataRows.Try(Drow, DALContab.M_FolhaCofre.Columns.NumeroDocumento, 0)

            ' The funding source number is stored as text in the result item.
            ListaDTOs.Add(New DTODocumentosReceita(CStr(FF), NumDoc, ValRec))
        Next

        Return ListaDTOs
    End Function
    ''' <summary>
    ''' Same report for staff requisitions. The keys and sheet document numbers come from
    ''' GetDicIdRequisicaoFundosPessoal_NumeroFolhaCofre, while the amounts are read from the staff
    ''' database.
    ''' </summary>
    Public Function GetValoresPorFonteFinanciamento111_RF_Pessoal(IdEscola As Integer, AnoEconomico As Integer) As List(Of DTODocumentosReceita)
        Dim ListaDTOs As New List(Of DTODocumentosReceita)

        Dim DictFCofre As Dictionary(Of Integer, Integer) = GetDicIdRequisicaoFundosPessoal_NumeroFolhaCofre(IdEscola, AnoEconomico)
        ' With no staff entries there is no key list to build the IN filter from, so an empty list
        ' is returned.
        If DictFCofre.Count = 0 Then
            Return ListaDTOs
        End If

        Dim SqlQ As String = "SELECT " & DALPESSOAL.RequisicaoFundo.Pk_RequisicaoFundosColumn.QualifiedName & ", "
        SqlQ &= DALPESSOAL.RequisicaoFundo.Columns.FonteFinanciamento & ", "
        ' The total for each requisition is the sum over its rubric rows of the seven activity
        ' value columns added together.
        SqlQ &= "SUM(" & DALPESSOAL.RequisicaoFundosRubrica.Activ190ValorColumn.QualifiedName
        SqlQ &= " + " & DALPESSOAL.RequisicaoFundosRubrica.Activ191ValorColumn.QualifiedName
        SqlQ &= " + " & DALPESSOAL.RequisicaoFundosRubrica.Activ192ValorColumn.QualifiedName
        SqlQ &= " + " & DALPESSOAL.RequisicaoFundosRubrica.Activ197ValorColumn.QualifiedName
        SqlQ &= " + " & DALPESSOAL.RequisicaoFundosRubrica.Activ198ValorColumn.QualifiedName
        SqlQ &= " + " & DALPESSOAL.RequisicaoFundosRubrica.Activ199ValorColumn.QualifiedName
        SqlQ &= " + " & DALPESSOAL.RequisicaoFundosRubrica.Activ957ValorColumn.QualifiedName
        SqlQ &= ") AS Total "
        SqlQ &= "FROM " & DALPESSOAL.Tables.RequisicaoFundo & " INNER JOIN "
        SqlQ &= DALPESSOAL.Tables.RequisicaoFundosRubrica & " ON "
        SqlQ &= DALPESSOAL.RequisicaoFundo.Pk_RequisicaoFundosColumn.QualifiedName & " = " & DALPESSOAL.RequisicaoFundosRubrica.Fk_RequisicaoFundosColumn.QualifiedName & " "
        SqlQ &= "WHERE " & DALPESSOAL.RequisicaoFundo.Pk_RequisicaoFundosColumn.QualifiedName & " IN "
        SqlQ &= UtilService.BuildIN(DictFCofre.Keys, "") & " AND "
        SqlQ &= DALPESSOAL.RequisicaoFundo.FonteFinanciamentoColumn.QualifiedName & " = " & FFService.GetFF_111(AnoEconomico, "") & " "
        SqlQ &= "GROUP BY " & DALPESSOAL.RequisicaoFundo.Pk_RequisicaoFundosColumn.QualifiedName & ", " & DALPESSOAL.RequisicaoFundo.Columns.FonteFinanciamento

        ' This query runs against the staff connection, while the dictionary above came from the
        ' accounting database.
        Dim DtRes As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, SqlQ, SQL.EmptyParam)

        For Each Drow As DataRow In DtRes.Rows
            Dim FKREq As Integer = DataRows.Try(Drow, DALPESSOAL.RequisicaoFundo.Columns.Pk_RequisicaoFundos, 0)
            ' Skips any requisition that has no cash-sheet number in the dictionary.
            If Not DictFCofre.ContainsKey(FKREq) Then
                Continue For
            End If
            Dim FF As Integer = DataRows.Try(Drow, DALPESSOAL.RequisicaoFundo.Columns.FonteFinanciamento, 0)
            Dim ValRec As Double = DataRows.Try(Of Double)(Drow, "Total", 0)
            Dim NumDoc As Integer = DictFCofre(FKREq)

            ListaDTOs.Add(New DTODocumentosReceita(CStr(FF), NumDoc, ValRec))
        Next

        Return ListaDTOs
    End Function

    ''' <summary>
    ''' True when at least one cost-centre row exists for the requisition, found through the
    ''' requisition key column.
    ''' </summary>
    Public Function TemCentroCustosGravados(IDRequisicaoFundos As Integer) As Boolean
        Dim M_ReqFundosCentroCustos As New DALContab.M_ReqFundosCentroCustos(DALContab.M_ReqFundosCentroCustos.Columns.FK_RequisicaoFundos, IDRequisicaoFundos)

        Return Not M_ReqFundosCentroCustos.IsNew
    End Function
    ''' <summary>
    ''' Saves each cost-centre split under the given requisition, loading the record by the DTO's
    ''' own key.
    ''' </summary>
    Public Sub SaveCentroCustos(DTO As List(Of DTOReqFundosCentroCustos), IDRequisicaoFundos As Integer, LogUtilizadorIP As String)
        For Each DTOReqFundosCentroCusto In DTO
            Dim M_ReqFundosCentroCustos As New DALContab.M_ReqFundosCentroCustos(DTOReqFundosCentroCusto.PK_ReqFundosCentroCusto)
            M_ReqFundosCentroCustos.FK_RequisicaoFundos = IDRequisicaoFundos
            M_ReqFundosCentroCustos.FK_CentroCustos = DTOReqFundosCentroCusto.FK_CentroCusto
            M_ReqFundosCentroCustos.Percentagem = DTOReqFundosCentroCusto.Percentagem_CentroCusto
            M_ReqFundosCentroCustos.ValorAtribuido = DTOReqFundosCentroCusto.Valor_Atribuido
            M_ReqFundosCentroCustos.Save(LogUtilizadorIP)
            ' The saved key is written back into the DTO, so a later call with the same list
            ' targets the same row.
            DTOReqFundosCentroCusto.PK_ReqFundosCentroCusto = M_ReqFundosCentroCustos.PK_ReqFundosCentroCustos
        Next
    End Sub
End Class
End Namespace
