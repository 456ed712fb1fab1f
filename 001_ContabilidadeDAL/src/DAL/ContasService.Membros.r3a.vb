' Stands in for the ContasService posting-annulment members (CancelLancamentoPOC*) its callers use that the first commit does not hold.
Imports ContabilidadeDAL.SubSonicHelper.ConnString

Namespace DAL
Partial Public Class ContasService

#Region "Cancel"

    ''' <summary>
    ''' Annuls the postings of origin Origem for the given origin keys, dated DataPOC. The key
    ''' column follows the origin as the postings are written: the cash-sheet origins (FC*) carry
    ''' the cash sheet in FK_FolhaCofre, the material guide origins the guide in FK_GuiaMaterial.
    ''' </summary>
    Public Sub CancelLancamentoPOC(Lpks As List(Of Integer), Origem As OrigemLancamento, UtilizadorLOG As String, DataPOC As Date)
        Dim Coluna As String
        Select Case Origem.NomeReduzido
            Case OrigemLancamento.FCDEPB.NomeReduzido, OrigemLancamento.FCDEPT.NomeReduzido, OrigemLancamento.FCLEVC.NomeReduzido, OrigemLancamento.FCLEVT.NomeReduzido,
                 OrigemLancamento.FCPRDF.NomeReduzido, OrigemLancamento.FCRECCOL5.NomeReduzido, OrigemLancamento.FCRECCOL6.NomeReduzido, OrigemLancamento.FCREQPES.NomeReduzido,
                 OrigemLancamento.FCGUIASCOMPREC.NomeReduzido, OrigemLancamento.FCGUIASREPSALDO.NomeReduzido
                Coluna = "FK_FolhaCofre"
            Case OrigemLancamento.GUIASREPSALDO.NomeReduzido, OrigemLancamento.GUIASMCRAUTPAG.NomeReduzido, OrigemLancamento.GUIASMRPSAUTPAG.NomeReduzido
                Coluna = "FK_GuiaMaterial"
            Case Else
                Throw New ArgumentException("Origem de lançamento sem coluna de origem conhecida: " & Origem.NomeReduzido)
        End Select
        AnularLancamentosPOCPorColuna(Coluna, Lpks, {Origem.NomeReduzido}.ToList, UtilizadorLOG, DataPOC)
    End Sub

    ''' <summary>
    ''' Annuls the postings of the given origin codes of the SASE commitment IdEncargoSASE
    ''' (FK_EncargoSASE), dated DataPOC.
    ''' </summary>
    Public Sub CancelLancamentoPOC_EncargosSASE(IdEncargoSASE As Integer, DataPOC As Date, LCodigosTipoLancamento As List(Of String), UtilizadorLOG As String)
        AnularLancamentosPOCPorColuna("FK_EncargoSASE", {IdEncargoSASE}.ToList, LCodigosTipoLancamento, UtilizadorLOG, DataPOC)
    End Sub

    ''' <summary>
    ''' Annuls the postings of the given origin codes of the commitment IdEncargo (FK_Encargo),
    ''' dated DataPOC. What the last flag selects is not shown by its callers; it is not read.
    ''' </summary>
    Public Sub CancelLancamentoPOC_Encargos(IdEncargo As Integer, DataPOC As Date, LCodigosTipoLancamento As List(Of String), UtilizadorLOG As String, Flag As Boolean)
        AnularLancamentosPOCPorColuna("FK_Encargo", {IdEncargo}.ToList, LCodigosTipoLancamento, UtilizadorLOG, DataPOC)
    End Sub

    ''' <summary>
    ''' Annuls the FCREQMATE postings of the material requisition IdRequisicao
    ''' (FK_ReqFundosMaterial) entered on the given cash sheets (FK_FolhaCofre), dated DataPOC.
    ''' </summary>
    Public Sub CancelLancamentoPOC_ReqMaterial_EntradaFC(IdRequisicao As Integer, LpksFolhaCofre As List(Of Integer), UtilizadorLOG As String, DataPOC As Date)
        AnularLancamentosPOCPorColuna("FK_FolhaCofre", LpksFolhaCofre, {OrigemLancamento.FCREQMATE.NomeReduzido}.ToList, UtilizadorLOG, DataPOC, "FK_ReqFundosMaterial", IdRequisicao)
    End Sub

    ''' <summary>
    ''' As GuiasService.AnulaLancamentosPOCEGuia, for a list of keys and origin codes: in the
    ''' postings table of DataPOC's year, finds the posting packages (NumeroLancamento, year,
    ''' school) whose column Coluna holds one of Lpks, whose origin is one of LCodigos, that are not
    ''' annulments and not yet annulled (and, when ColunaFiltro is given, whose ColunaFiltro equals
    ''' ValorFiltro), and annuls each package with AnularPacoteLancamentos, dated DataPOC.
    ''' </summary>
    Friend Sub AnularLancamentosPOCPorColuna(Coluna As String, Lpks As List(Of Integer), LCodigos As List(Of String), UtilizadorLOG As String, DataPOC As Date, Optional ColunaFiltro As String = "", Optional ValorFiltro As Integer = 0)
        If Lpks Is Nothing OrElse LCodigos Is Nothing Then Exit Sub
        Dim LKeys As List(Of Integer) = Lpks.Where(Function(x) x <> 0).Distinct.ToList
        If LKeys.Count = 0 OrElse LCodigos.Count = 0 Then Exit Sub

        Dim T As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(DataPOC.Year)
        Dim P As String = T._NomeTabelaPCampos
        Dim Parametros As New List(Of System.Data.SqlClient.SqlParameter)
        Dim NomesKeys As New List(Of String)
        For i As Integer = 0 To LKeys.Count - 1
            NomesKeys.Add("@Key" & i)
            Parametros.Add(SQL.Parameter("Key" & i, LKeys(i)))
        Next
        Dim NomesCodigos As New List(Of String)
        For i As Integer = 0 To LCodigos.Count - 1
            NomesCodigos.Add("@Codigo" & i)
            Parametros.Add(SQL.Parameter("Codigo" & i, LCodigos(i)))
        Next

        Dim strCmd As String = "SELECT " & P & "NumeroLancamento, " & P & "AnoEconomico, " & P & "FK_Escola FROM " & T._NomeTabela & " "
        strCmd &= "WHERE " & P & Coluna & " IN (" & String.Join(", ", NomesKeys) & ") "
        strCmd &= "AND " & P & "CodigoTipoLancamento IN (" & String.Join(", ", NomesCodigos) & ") "
        If ColunaFiltro <> "" Then
            strCmd &= "AND " & P & ColunaFiltro & " = @ValorFiltro "
            Parametros.Add(SQL.Parameter("ValorFiltro", ValorFiltro))
        End If
        strCmd &= "AND " & P & "AnulacaoDePK_LancamentoPOC IS NULL "
        strCmd &= "AND " & UtilsSNCService.GetQuerySemAnulacoesLancPoc(DataPOC.Year, "") & " "
        strCmd &= "GROUP BY " & P & "NumeroLancamento, " & P & "AnoEconomico, " & P & "FK_Escola"

        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, strCmd, Parametros.ToArray)

        For Each dr As DataRow In dt.Rows
            Dim NumeroLancamento As Integer = dr.Try("NumeroLancamento", 0)
            Dim AnoEconomico As Integer = dr.Try("AnoEconomico", 0)
            If NumeroLancamento = 0 OrElse AnoEconomico = 0 Then Continue For
            AnularPacoteLancamentos(DataPOC, AnoEconomico, dr.Try("FK_Escola", 0), NumeroLancamento, UtilizadorLOG, Nothing)
        Next
    End Sub

#End Region

End Class
End Namespace
