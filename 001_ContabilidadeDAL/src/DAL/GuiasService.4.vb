' Handles the payment, lookup and link data for several kinds of guias. It sets or clears payment
' dates, moves a compensation guia to another funding source (FF) with an audit log entry, and
' finds guia or revenue PKs from their business numbers. It also annuls the POC accounting
' packages generated for a material guia, checks that a funds requisition number exists, and reads
' and writes the document links of discriminated compensation guia lines. Queries use either the
' SubSonic query builder or SQL text built from SubSonic column names, with values passed as SQL
' parameters through SQL.Q. Helper services are created locally where needed, and the methods
' shown here share no fields.
Imports System.Runtime.CompilerServices
Imports InovarDal
Imports InovarDal.InovarDB
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports SubSonic
Imports System.Data.SqlClient
Imports System.Transactions
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.ErrorHandling
Imports ContabilidadeDAL.SubSonicHelper
Imports TribunalContasModels.TribunalContas
Imports ContabilidadeDAL.DALDTOs
Imports System.Security
Imports ContabilidadeDAL.DALImportacoes

Namespace DAL
Partial Public Class GuiasService

    ''' <summary>
    ''' Updates or clears the payment date of one guia, picking its kind from the three flags. An
    ''' empty DataPagamento clears the date; any other value is parsed with UtilService.CDateMinha
    ''' before saving under LogUtilizadorIP.
    ''' </summary>
    Public Sub UpdateDataPagamentoGuia(IDGuia As Integer, GuiaCompRec As Boolean, GuiaRepSaldo As Boolean, GuiaPessoal As Boolean, DataPagamento As String, LogUtilizadorIP As String)

        ' Select Case True runs only the first branch whose flag is True, in the order CompRec,
        ' RepSaldo, Pessoal. If both GuiaCompRec and GuiaRepSaldo are set, only the compensation
        ' guia is touched. With no flag set, nothing happens.
        Select Case True
            Case GuiaCompRec
                Dim guia As New G_GuiaCompRec(IDGuia)
                ' IsNew means no row was loaded for IDGuia, so the method returns without creating
                ' or saving anything.
                If guia.IsNew Then
                    Exit Sub
                Else
                    ' The empty string is the signal to remove the date: PagamentoHasValue = False
                    ' leaves the column without a value instead of storing a parsed date.
                    If DataPagamento = "" Then
                        guia.PagamentoHasValue = False
                    Else
                        guia.Pagamento = UtilService.CDateMinha(DataPagamento)
                    End If
                    guia.Save(LogUtilizadorIP)
                End If
            Case GuiaRepSaldo
                Dim guia As New G_GuiaRepSaldos(IDGuia)
                If guia.IsNew Then
                    Exit Sub
                Else
                    If DataPagamento = "" Then
                        guia.PagamentoHasValue = False
                    Else
                        guia.Pagamento = UtilService.CDateMinha(DataPagamento)
                    End If
                    guia.Save(LogUtilizadorIP)
                End If
            Case GuiaPessoal
                ' Personal guias are not loaded here; the whole update, including the empty-string
                ' handling, is passed to VencimentosService.
                Dim VencService2 As New VencimentosService
                VencService2.UpdateDataPagamentoGuiaVenc(IDGuia, DataPagamento, LogUtilizadorIP)
        End Select

    End Sub

    ''' <summary>
    ''' Moves a compensation guia to funding source FKFF and records the change in the log. An
    ''' unknown PKGuia returns without logging.
    ''' </summary>
    Sub ChangeFFGuiaDCR(PKGuia As Integer, FKFF As Integer, UtilizadorLog As String)
        Dim UtilService As New UtilService
        Dim guia As New G_GuiaCompRec(PKGuia)
        If guia.IsNew Then
            Exit Sub
        End If

        ' The log is written before the assignment below, so the message still reads the old
        ' FK_FonteFinanciamento. Example: guia 15 moving from FF 3 to FF 8 logs "da FF:3 para a
        ' FF:8". The caller's user goes into this log entry, while the save below uses the fixed
        ' label.
        UtilService.SaveRegistoLOG(guia.AnoEconomico, "ALTEROU FF GUIA COMPENSSACAO RECEITA", "Alterou FF da Guia PK:" & PKGuia & " Numero:" & guia.NGuia & " da FF:" & guia.FK_FonteFinanciamento & " para a FF:" & FKFF, Nothing, UtilizadorLog)

        guia.FK_FonteFinanciamento = FKFF
        guia.Save("Auxilio Altera FF")

    End Sub

    ''' <summary>
    ''' Returns the distinct PK_ReceitaEstado values for one school, economic year and rubric, read
    ''' from D_ReceitasEstado.
    ''' </summary>
    Function GetPKsReceitaEstadoPelaRubrica(ByVal IDEscola As Integer,
                                          ByVal AnoCivil As Integer, ByVal Rubrica As String) As List(Of Integer)

        Dim ds As DataSet = DALContab.DB.Select(D_ReceitasEstado.Columns.PK_ReceitaEstado).From(D_ReceitasEstado.Schema) _
                                                             .Where(D_ReceitasEstado.Columns.AnoEconomico).IsEqualTo(AnoCivil).And(D_ReceitasEstado.Columns.FK_Escola).IsEqualTo(IDEscola) _
                                                             .And(D_ReceitasEstado.Columns.Rubrica).IsEqualTo(Rubrica).ExecuteDataSet()

        ' Distinct and ToList are MilaLia data extensions: the table is reduced to unique values
        ' of the PK column and converted into the integer list returned.
        Dim newDt = ds.Tables(0).Distinct("PK_ReceitaEstado")
        Return newDt.ToList
    End Function


    ''' <summary>
    ''' Finds a compensation guia's PK from its number within a school and economic year. It returns
    ''' 0 when nothing matches, and the first row's PK when several do.
    ''' </summary>
    Function GetPKGuiaCompRecPeloNumero(ByVal IDEscola As Integer, ByVal AnoCivil As Integer, NumeroGuia As Integer) As Integer
        Dim UtilService As New UtilService
        Dim PkGuia As Integer = 0
        Dim dr As DataSet = DALContab.DB.Select(G_GuiaCompRec.Columns.PK_GuiaCompRec).From(G_GuiaCompRec.Schema) _
                                                                           .Where(G_GuiaCompRec.Columns.AnoEconomico).IsEqualTo(AnoCivil).And(G_GuiaCompRec.Columns.FK_Escola).IsEqualTo(IDEscola) _
                                                                           .And(G_GuiaCompRec.Columns.NGuia).IsEqualTo(NumeroGuia).ExecuteDataSet()
        If dr.Tables(0).Rows.Count <> 0 Then
            ' TryGetValue falls back to 0 when the cell cannot be read as an integer, keeping the
            ' same not-found value as an empty result.
            PkGuia = UtilService.TryGetValue(dr.Tables(0).Rows(0)(0), 0)
        End If

        Return PkGuia

    End Function

    ''' <summary>
    ''' Same lookup as GetPKGuiaCompRecPeloNumero, applied to G_GuiaRepSaldos. It returns 0 when no
    ''' guia has that number in the school and year.
    ''' </summary>
    Function GetPKGuiaRepSaldosPeloNumero(ByVal IDEscola As Integer, ByVal AnoCivil As Integer, NumeroGuia As Integer) As Integer
        Dim UtilService As New UtilService
        Dim PkGuia As Integer = 0
        Dim dr As DataSet = DALContab.DB.Select(G_GuiaRepSaldos.Columns.PK_GuiaRepSaldos).From(G_GuiaRepSaldos.Schema) _
                                                                           .Where(G_GuiaRepSaldos.Columns.AnoEconomico).IsEqualTo(AnoCivil).And(G_GuiaRepSaldos.Columns.FK_Escola).IsEqualTo(IDEscola) _
                                                                           .And(G_GuiaRepSaldos.Columns.NGuia).IsEqualTo(NumeroGuia).ExecuteDataSet()
        If dr.Tables(0).Rows.Count <> 0 Then
            PkGuia = UtilService.TryGetValue(dr.Tables(0).Rows(0)(0), 0)
        End If

        Return PkGuia

    End Function

    ''' <summary>
    ''' Finds the revenue guia linked to a funds requisition number in a school and year.
    ''' GuiaPessoal chooses between guias with and without a material guia. It returns 0 when none
    ''' is found.
    ''' </summary>
    Function GetPKGuiaReceitaPeloNumeroRequisicao(ByVal IDEscola As Integer, ByVal AnoCivil As Integer, ByVal NumeroRequisicao As Integer, ByVal GuiaPessoal As Boolean) As Integer
        Dim strCmd As String
        ' Only the SELECT ... FROM part comes from SubSonic; the WHERE clause is appended as text
        ' with @ parameters filled in by SQL.Q.
        strCmd = DALContab.DB.Select(G_GuiaReceita.Columns.PK_GuiaReceita).From(G_GuiaReceita.Schema).BuildSqlStatement
        strCmd &= "WHERE (" & G_GuiaReceita.Columns.AnoEconomico & " = @AnoCivil) AND (" & G_GuiaReceita.Columns.FK_Escola & " = @IDEscola) AND (" & G_GuiaReceita.Columns.NRequisicaoFundos & " = @NumeroRequisicao) "
        ' ISNULL(...,0) treats a missing GuiaMaterial as 0. A NULL or 0 value therefore counts as
        ' a personal guia, and any other value as a material one.
        If GuiaPessoal Then
            strCmd &= "AND (ISNULL(" & G_GuiaReceita.GuiaMaterialColumn.QualifiedName & ",0) = 0)"
        Else
            strCmd &= "AND (ISNULL(" & G_GuiaReceita.GuiaMaterialColumn.QualifiedName & ",0) <> 0)"
        End If
        Dim dt As DataTable = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade,
                            strCmd,
                            SQL.Parameter("AnoCivil", AnoCivil),
                            SQL.Parameter("IDEscola", IDEscola),
                            SQL.Parameter("NumeroRequisicao", NumeroRequisicao))
        If dt.Rows.Count = 0 Then
            Return 0
        End If

        Return dt.Rows(0).Try("PK_GuiaReceita", 0)
    End Function

    ''' <summary>
    ''' Annuls every accounting package in the POC entries table that was created for a material
    ''' guia with the given movement type, using ContasService.AnularPacoteLancamentos. A zero
    ''' Pk_GuiaMaterial does nothing.
    ''' </summary>
    Public Sub AnulaLancamentosPOCEGuia(ByVal Pk_GuiaMaterial As Integer, ByVal CodigoMovimentos As OrigemLancamento, ByVal IdEscola As Integer, ByVal UtilizadorLog As String, ByVal DataPOC As Date)

        If Pk_GuiaMaterial = 0 Then
            Exit Sub
        End If

        'APANHA DOS MOVIMENTOS CONTABILISTICOS  DA FOLHA DE VENCIMENTOS, OS LANCAMENTOS CONTABILISTICOS DO POC (M_MovimentosContabilisticosLancPoc)
        Dim TabMLancPocTypeTmp As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(DataPOC.Year)
        ' The entries table depends on the year of DataPOC, so both the table name (_NomeTabela)
        ' and the column prefix (_NomeTabelaPCampos) come from TabMLancPoc rather than fixed
        ' names.
        Dim strCmd As String
        strCmd = DALContab.DB.Select(TabMLancPocTypeTmp._NomeTabelaPCampos & "NumeroLancamento", TabMLancPocTypeTmp._NomeTabelaPCampos & "AnoEconomico").From(TabMLancPocTypeTmp._NomeTabela).BuildSqlStatement


        strCmd &= "WHERE " & TabMLancPocTypeTmp._NomeTabelaPCampos & "FK_GuiaMaterial =@Pk_GuiaMaterial AND " & TabMLancPocTypeTmp._NomeTabelaPCampos & "FK_Escola =@IdEscola "

        ' Rows that carry an AnulacaoDePK_LancamentoPOC value are left out, so only the original
        ' entries of each package are considered.
        strCmd &= "AND " & TabMLancPocTypeTmp._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL "

        ' The movement type is compared through OrigemLancamento.NomeReduzido, not the enum value
        ' itself.
        strCmd &= "AND " & TabMLancPocTypeTmp._NomeTabelaPCampos & "CodigoTipoLancamento = @CodigoMovimentos "

        ' GROUP BY turns the many lines of one package into a single (NumeroLancamento,
        ' AnoEconomico) row, so each package is annulled once.
        strCmd &= "GROUP BY " & TabMLancPocTypeTmp._NomeTabelaPCampos & "NumeroLancamento, " & TabMLancPocTypeTmp._NomeTabelaPCampos & "AnoEconomico  "

        Dim dt As DataTable = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade,
                            strCmd,
                            SQL.Parameter("Pk_GuiaMaterial", Pk_GuiaMaterial),
                            SQL.Parameter("IdEscola", IdEscola),
                            SQL.Parameter("CodigoMovimentos", CodigoMovimentos.NomeReduzido))

        If dt.Rows.Count = 0 Then
            Exit Sub
        End If
        Dim ContasService As New ContasService

        ' Rows whose number or year reads as 0 are skipped because AnularPacoteLancamentos needs
        ' both to find the package. DataPOC is passed as the annulment date for every package.
        For Each dr As DataRow In dt.Rows
            Dim NumeroLancamento As Integer = dr.Try("NumeroLancamento", 0)
            If NumeroLancamento = 0 Then
                Continue For
            End If
            Dim AnoEconomico As Integer = dr.Try("AnoEconomico", 0)
            If AnoEconomico = 0 Then
                Continue For
            End If

            'ANULAR O PACOTE
            ContasService.AnularPacoteLancamentos(DataPOC, AnoEconomico, IdEscola, NumeroLancamento, UtilizadorLog, Nothing)
        Next

    End Sub

    ''' <summary>
    ''' Checks whether requisition NReq exists for the given year and funding source. Personal guias
    ''' are checked with FF against the personal database; other guias are checked with FKFF against
    ''' the accounting requisition rubrics.
    ''' </summary>
    Function checkNumeroRequisicaoValidaParaGuiaReceita(FKFF As Integer, FF As Integer, AnoEconomico As Integer, NReq As Integer, GuiaPessoal As Boolean) As Boolean

        If GuiaPessoal Then
            ' When VencimentosService reports UseProgramaInovarPessoal as False there is no
            ' personal requisition table to check, so any number is accepted.
            If Not New VencimentosService().UseProgramaInovarPessoal Then
                Return True
            End If
            Dim strSql As String = "SELECT " & DALPESSOAL.RequisicaoFundo.Pk_RequisicaoFundosColumn.QualifiedName & " "
            strSql &= "FROM " & DALPESSOAL.Tables.RequisicaoFundo & " "
            strSql &= "WHERE (" & DALPESSOAL.RequisicaoFundo.AnoColumn.QualifiedName & " =@AnoEconomico) AND (" & DALPESSOAL.RequisicaoFundo.FonteFinanciamentoColumn.QualifiedName & " = @FF) AND (" & DALPESSOAL.RequisicaoFundo.NumeroRequisicaoColumn.QualifiedName & " = @NReq) "
            strSql &= "GROUP BY " & DALPESSOAL.RequisicaoFundo.Pk_RequisicaoFundosColumn.QualifiedName

            ' This query uses the Pessoal connection instead of Contabilidade. GROUP BY on the PK
            ' only removes repeated rows, because the result counts as valid as soon as one row
            ' exists.
            Dim dt = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, strSql, SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("FF", FF), SQL.Parameter("NReq", NReq))
            Return dt.Rows.Count > 0

        End If


        ' A requisition counts as valid here when it has at least one rubric line with funding
        ' source FKFF, which is why the query starts from M_RequisicaoFundosRubricas.
        Dim ds As DataSet = DALContab.DB.Select(M_RequisicaoFundos.Columns.PK_RequisicaoFundos) _
                    .From(M_RequisicaoFundosRubricas.Schema) _
                    .InnerJoin(M_RequisicaoFundos.PK_RequisicaoFundosColumn, M_RequisicaoFundosRubricas.FK_RequisicaoFundosColumn) _
                    .Where(M_RequisicaoFundos.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                    .And(M_RequisicaoFundos.Columns.NumeroRequisicao).IsEqualTo(NReq) _
                    .And(M_RequisicaoFundosRubricas.Columns.FK_FonteFinanciamento).IsEqualTo(FKFF) _
                    .ExecuteDataSet

        Return ds.Tables(0).Rows.Count > 0
    End Function

    ''' <summary>
    ''' Returns True when a link row ties revenue guia PKGuia to a funds requisition with number
    ''' NumReqFundos.
    ''' </summary>
    Function CheckGuiaReceitaAssociadaReqFundos(ByVal PKGuia As Integer, ByVal NumReqFundos As Integer) As Boolean
        Dim ds As DataSet = DALContab.DB.Select(M_RequisicaoFundos.Columns.PK_RequisicaoFundos) _
                    .From(M_RequisicaoFundosGuias.Schema) _
                    .InnerJoin(M_RequisicaoFundos.PK_RequisicaoFundosColumn, M_RequisicaoFundosGuias.FK_RequisicaoFundosColumn) _
                    .Where(M_RequisicaoFundos.Columns.NumeroRequisicao).IsEqualTo(NumReqFundos) _
                    .And(M_RequisicaoFundosGuias.Columns.FK_GuiaReceita).IsEqualTo(PKGuia) _
                    .ExecuteDataSet

        Return ds.Tables(0).Rows.Count > 0
    End Function

    ''' <summary>
    ''' Lists the live document links of one discriminated line of a compensation guia. Rows with
    ''' DeletedOn set are skipped, and the parent guia PK is read through the join so each DTO
    ''' carries it.
    ''' </summary>
    Public Function GetDocsAssociadosGCRdescriminada(FK_GuiaCompRecDesc As Integer) As List(Of DTOGuiaCompRecDocs)

        Dim dt As DataTable = DALContab.DB.Select(DALContab.Tables.G_GuiaCompRecDescriminada_Docs & ".*", G_GuiaCompRecDescriminada.FK_GuiaCompRecColumn.QualifiedName) _
                                                            .From(G_GuiaCompRecDescriminada_Docs.Schema) _
                                                            .InnerJoin(G_GuiaCompRecDescriminada.PK_GuiaCompRecDescColumn, G_GuiaCompRecDescriminada_Docs.FK_GuiaCompRecDescColumn) _
                                                            .Where(G_GuiaCompRecDescriminada_Docs.Columns.FK_GuiaCompRecDesc).IsEqualTo(FK_GuiaCompRecDesc) _
                                                            .And(G_GuiaCompRecDescriminada_Docs.DeletedOnColumn.QualifiedName).IsNull _
                                                            .ExecuteDataSet.Tables(0)


        Dim ListaAssociacoes As New List(Of DTOGuiaCompRecDocs)

        For Each dr As DataRow In dt.Rows
            Dim Pk As Integer = dr.Try(G_GuiaCompRecDescriminada_Docs.Columns.PK_GuiaCompRecDescriminada_Docs, 0)
            Dim FkFolhaCofre As Integer = dr.Try(G_GuiaCompRecDescriminada_Docs.Columns.FkFolhaCofre, 0)
            Dim FF As String = dr.Try(Of String)(G_GuiaCompRecDescriminada_Docs.Columns.FF, "")
            Dim FkRubricaSaldoIni As Integer = dr.Try(G_GuiaCompRecDescriminada_Docs.Columns.FkRubricaSaldoIni, 0)
            ' Empty columns get neutral defaults: 0 for keys and values, an empty FF, and
            ' 01/01/1900 as the date when DataLiq is missing.
            Dim DataLiq As Date = dr.Try(G_GuiaCompRecDescriminada_Docs.Columns.DataLiq, #01/01/1900#)
            Dim Valor As Double = dr.Try(Of Double)(G_GuiaCompRecDescriminada_Docs.Columns.Valor, 0)
            Dim FK_GuiaCompRec As Integer = dr.Try(G_GuiaCompRecDescriminada.Columns.FK_GuiaCompRec, 0)
            Dim FK_RubricaContabilidadeGeral As Integer = dr.Try(G_GuiaCompRecDescriminada_Docs.Columns.FK_RubricaContabilidadeGeral, 0)

            ' FK_GuiaCompRecDesc comes from the parameter because every row belongs to that one
            ' line. The empty string fills the DTO argument that this query has no column for.
            ListaAssociacoes.Add(New DTOGuiaCompRecDocs(Pk, FK_GuiaCompRec, FK_GuiaCompRecDesc, FF, FkRubricaSaldoIni, DataLiq, Valor, "", FkFolhaCofre, FK_RubricaContabilidadeGeral))

        Next

        Return ListaAssociacoes

    End Function

    ''' <summary>
    ''' Overload for several discriminated lines at once through an IN filter. Because rows come
    ''' from different lines, FK_GuiaCompRecDesc is read from each row.
    ''' </summary>
    Public Function GetDocsAssociadosGCRdescriminada(LFKGuiaCompRecDesc As List(Of Integer), ByVal SoSaldosIniciais As Boolean) As List(Of DTOGuiaCompRecDocs)

        Dim dt As DataTable = DALContab.DB.Select(DALContab.Tables.G_GuiaCompRecDescriminada_Docs & ".*", G_GuiaCompRecDescriminada.FK_GuiaCompRecColumn.QualifiedName) _
                                                            .From(G_GuiaCompRecDescriminada_Docs.Schema) _
                                                            .InnerJoin(G_GuiaCompRecDescriminada.PK_GuiaCompRecDescColumn, G_GuiaCompRecDescriminada_Docs.FK_GuiaCompRecDescColumn) _
                                                            .Where(G_GuiaCompRecDescriminada_Docs.Columns.FK_GuiaCompRecDesc).In(LFKGuiaCompRecDesc) _
                                                            .And(G_GuiaCompRecDescriminada_Docs.DeletedOnColumn.QualifiedName).IsNull _
                                                            .ExecuteDataSet.Tables(0)


        Dim ListaAssociacoes As New List(Of DTOGuiaCompRecDocs)

        For Each dr As DataRow In dt.Rows
            Dim Pk As Integer = dr.Try(G_GuiaCompRecDescriminada_Docs.Columns.PK_GuiaCompRecDescriminada_Docs, 0)
            Dim FkFolhaCofre As Integer = dr.Try(G_GuiaCompRecDescriminada_Docs.Columns.FkFolhaCofre, 0)
            Dim FF As String = dr.Try(Of String)(G_GuiaCompRecDescriminada_Docs.Columns.FF, "")
            Dim FkRubricaSaldoIni As Integer = dr.Try(G_GuiaCompRecDescriminada_Docs.Columns.FkRubricaSaldoIni, 0)
            Dim DataLiq As Date = dr.Try(G_GuiaCompRecDescriminada_Docs.Columns.DataLiq, #01/01/1900#)
            Dim Valor As Double = dr.Try(Of Double)(G_GuiaCompRecDescriminada_Docs.Columns.Valor, 0)
            Dim FK_GuiaCompRec As Integer = dr.Try(G_GuiaCompRecDescriminada.Columns.FK_GuiaCompRec, 0)
            Dim FK_GuiaCompRecDesc As Integer = dr.Try(G_GuiaCompRecDescriminada_Docs.Columns.FK_GuiaCompRecDesc, 0)

            Dim FK_RubricaContabilidadeGeral As Integer = dr.Try(G_GuiaCompRecDescriminada_Docs.Columns.FK_RubricaContabilidadeGeral, 0)

            ' With SoSaldosIniciais, only links that point to an opening-balance rubric are kept.
            ' A FkRubricaSaldoIni of 0 means the link has none.
            If SoSaldosIniciais AndAlso FkRubricaSaldoIni = 0 Then
                Continue For
            End If

            ListaAssociacoes.Add(New DTOGuiaCompRecDocs(Pk, FK_GuiaCompRec, FK_GuiaCompRecDesc, FF, FkRubricaSaldoIni, DataLiq, Valor, "", FkFolhaCofre, FK_RubricaContabilidadeGeral))

        Next

        Return ListaAssociacoes

    End Function

    ''' <summary>
    ''' Writes each DTO as a link row of line FK_GuiaCompRecDesc, and does nothing when that key is
    ''' 0. Each row is loaded by dto.Pk, so known keys are updated and a key with no row is saved as
    ''' a new one. Rows not in Lista are left untouched, and each save is separate.
    ''' </summary>
    Public Sub SaveDocsAssociadosGCRdescriminada(ByVal FK_GuiaCompRecDesc As Integer, Lista As List(Of DTOGuiaCompRecDocs), UtilizadorLOG As String)

        If FK_GuiaCompRecDesc = 0 Then
            Exit Sub
        End If
        For Each dto In Lista
            Dim d As New G_GuiaCompRecDescriminada_Docs(dto.Pk)
            ' The parent key is always overwritten with the argument, so a DTO loaded from another
            ' line is moved onto this one.
            d.FK_GuiaCompRecDesc = FK_GuiaCompRecDesc
            d.FF = dto.FF
            d.FkRubricaSaldoIni = dto.FkRubricaSaldoIni
            d.DataLiq = dto.DataLiq
            d.FkFolhaCofre = dto.FkFolhaCofre
            d.Valor = dto.Valor
            d.FK_RubricaContabilidadeGeral = dto._FkRubricaContabilidade

            d.Save(UtilizadorLOG)
        Next


    End Sub


    ''' <summary>
    ''' Gathers the document links of every discriminated line of compensation guia FK_GuiaCompRec.
    ''' It leaves out soft-deleted rows, rows with NumDoc_unused set, and links to deleted folhas de
    ''' cofre. With ExcluiRepetidos, rows repeating the same content are dropped.
    ''' </summary>
    Public Function GetDocsAssociadosGCR(FK_GuiaCompRec As Integer, ExcluiRepetidos As Boolean) As List(Of DTOGuiaCompRecDocs)

        Dim dt As DataTable = DALContab.DB.Select(DALContab.Tables.G_GuiaCompRecDescriminada_Docs & ".*") _
                                                            .From(G_GuiaCompRecDescriminada_Docs.Schema) _
                                                            .InnerJoin(G_GuiaCompRecDescriminada.PK_GuiaCompRecDescColumn, G_GuiaCompRecDescriminada_Docs.FK_GuiaCompRecDescColumn) _
                                                            .Where(G_GuiaCompRecDescriminada.Columns.FK_GuiaCompRec).IsEqualTo(FK_GuiaCompRec) _
                                                            .And(G_GuiaCompRecDescriminada_Docs.DeletedOnColumn.QualifiedName).IsNull _
                                                            .And(G_GuiaCompRecDescriminada_Docs.NumDoc_unusedColumn.QualifiedName).IsNull _
                                                            .ExecuteDataSet.Tables(0)

        Dim ListaAssociacoes As New List(Of DTOGuiaCompRecDocs)
        Dim ListaAssociacoesIgnoradas As New List(Of Integer)
        Dim ListaAssociacoesIgnoradasStr As New List(Of String)
        Dim LFolhaCofreService As New FolhaCofreService
        Dim FKsFolhaCofreApagados As List(Of Integer) = LFolhaCofreService.GetListaFkFolhaCofreApagado()
        ' The deleted folha de cofre keys go into a dictionary for fast lookup inside the loop.
        ' The list must hold distinct keys, because ToDictionary throws on a repeated key.
        Dim DicionarioFolhaCofreApagados As System.Collections.Generic.Dictionary(Of Integer, Integer) = FKsFolhaCofreApagados.ToDictionary(Function(x) x, Function(y) y)

        For Each dr As DataRow In dt.Rows
            Dim Pk As Integer = dr.Try(G_GuiaCompRecDescriminada_Docs.Columns.PK_GuiaCompRecDescriminada_Docs, 0)
            Dim FkFolhaCofre As Integer = dr.Try(G_GuiaCompRecDescriminada_Docs.Columns.FkFolhaCofre, 0)

            ' A FkFolhaCofre of 0 means no folha is linked, so such rows are never filtered here.
            If FkFolhaCofre > 0 And DicionarioFolhaCofreApagados.ContainsKey(FkFolhaCofre) Then
                Continue For
            End If

            Dim FF As String = dr.Try(Of String)(G_GuiaCompRecDescriminada_Docs.Columns.FF, "")
            Dim FkRubricaSaldoIni As Integer = dr.Try(G_GuiaCompRecDescriminada_Docs.Columns.FkRubricaSaldoIni, 0)
            Dim DataLiq As Date = dr.Try(G_GuiaCompRecDescriminada_Docs.Columns.DataLiq, #01/01/1900#)
            Dim Valor As Double = dr.Try(Of Double)(G_GuiaCompRecDescriminada_Docs.Columns.Valor, 0)
            Dim FK_GuiaCompRecDesc As Integer = dr.Try(G_GuiaCompRecDescriminada_Docs.Columns.FK_GuiaCompRecDesc, 0)
            Dim FK_RubricaContabilidadeGeral As Integer = dr.Try(G_GuiaCompRecDescriminada_Docs.Columns.FK_RubricaContabilidadeGeral, 0)

            Dim CheckStr As String = FF & "#" & FkFolhaCofre & "#" & FkRubricaSaldoIni & "#" & DataLiq & "#" & Valor & "#" & FK_GuiaCompRecDesc
            If ListaAssociacoesIgnoradasStr.Contains(CheckStr) Then
                If ExcluiRepetidos Then
                    Continue For
                End If
            End If
            ListaAssociacoesIgnoradasStr.Add(CheckStr)

            ' The guia PK comes from the parameter because the query filtered on it and selects
            ' only the link table's columns.
            ListaAssociacoes.Add(New DTOGuiaCompRecDocs(Pk, FK_GuiaCompRec, FK_GuiaCompRecDesc, FF, FkRubricaSaldoIni, DataLiq, Valor, "", FkFolhaCofre, FK_RubricaContabilidadeGeral))

        Next

        Return ListaAssociacoes

    End Function

End Class
End Namespace
