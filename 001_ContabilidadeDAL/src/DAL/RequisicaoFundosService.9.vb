' Builds the data behind a funds requisition: rubric rows from economic classifications, lists of
' months, and the document attached to one M_RequisicaoFundos record. Months above 12 are treated
' as additional months and mapped back to their normal month through
' UtilService.GetNumMesNormalDoMesAdicional. That mapping is combined with the year's additional
' months from GetMesesAdicionaisRequisicaoFundos. Saving a document first logs the one it
' replaces.
Imports ContabilidadeDAL.DALContab
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Extensions.Collections

Namespace DAL
Partial Public Class RequisicaoFundosService

    ''' <summary>
    ''' Produces one blank rubric row per economic classification in use for the school and year,
    ''' tagged with the given funding source id and description. All amounts start at zero; only the
    ''' classification codes and the classification's primary key come from the source row.
    ''' </summary>
    Public Function GetClassificaoToRubricasReqfundos(idEscola As Integer, anoEconomico As Integer, idFF As Integer, descricaoFF As String, mostrarClassifAA As Boolean) As List(Of DALDTOs.DTORequisicaoFundosRubrica)
        Dim SvRub As New ClassificacaoEconomicaService

        Dim all As List(Of DALDTOs.DTOClassificacaoEconomica) = SvRub.GetClassificacoesEconomicas_EmUso(idEscola, anoEconomico)
        ' When mostrarClassifAA is False, classifications flagged ClassifAA are dropped before
        ' mapping.
        If mostrarClassifAA = False Then all.RemoveAll(Function(x) x.ClassifAA)
        Dim dtos As New List(Of DALDTOs.DTORequisicaoFundosRubrica)
        For Each dto As DALDTOs.DTOClassificacaoEconomica In all
            dtos.Add(New DALDTOs.DTORequisicaoFundosRubrica(0, 0, dto.Classificacao_Economica, dto.Classif_Alinea, dto.Classif_SubAlinea, idFF, descricaoFF, 0, "", 0, 0, 0, 0, 0, 0, "", New List(Of DALDTOs.DTOReceitaNaoCobrada), 0, 0, dto.PK_ClassificacaoEconomica))
        Next
        Return dtos
    End Function

    ''' <summary>
    ''' Returns the normal month of mes, followed by every additional month of the year that maps
    ''' back to it. For example, mes = 3 gives 3 plus each additional month in the year's list whose
    ''' normal month is 3.
    ''' </summary>
    Public Function GetMesesAdicionaisDoMes(idEscola As Integer, anoEconomico As Integer, mes As Integer) As List(Of Integer)
        Dim L As New List(Of Integer)
        Dim m As Integer = mes
        ' An additional month is reduced to its normal month, so it returns the same list as its
        ' normal month would.
        If mes > 12 Then m = UtilService.GetNumMesNormalDoMesAdicional(mes)

        L.Add(m)

        Dim maAno As List(Of Tuple(Of Integer, String, Double)) = GetMesesAdicionaisRequisicaoFundos(idEscola, anoEconomico) 'Tuple 1=Mes
        For Each t As Tuple(Of Integer, String, Double) In maAno
            Dim adicionalMes As Integer = UtilService.GetNumMesNormalDoMesAdicional(t.Item1)
            If adicionalMes <> m Then Continue For
            L.Add(t.Item1)
        Next

        ' Distinct removes repeats, such as an additional month listed twice for the year.
        Return L.Distinct().ToList
    End Function

    ''' <summary>
    ''' Returns the months before mes, counting both normal and additional months.
    ''' </summary>
    Public Function GetMesesAnterioresNormalEAdicional(idEscola As Integer, anoEconomico As Integer, mes As Integer) As List(Of Integer)
        Dim L As New List(Of Integer)
        Dim m As Integer = mes
        ' For an additional month, its own normal month counts as earlier and is included. For a
        ' normal month, only the months below it count: mes = 4 gives 1, 2, 3, and mes = 1 gives
        ' no normal months.
        If mes > 12 Then
            m = UtilService.GetNumMesNormalDoMesAdicional(mes)
        Else
            m = m - 1
        End If

        For i As Integer = 1 To m
            L.Add(i)
        Next

        Dim maAno As List(Of Tuple(Of Integer, String, Double)) = GetMesesAdicionaisRequisicaoFundos(idEscola, anoEconomico) 'Tuple 1=Mes
        ' When mes is additional, the raw month numbers are compared. When mes is normal, an
        ' additional month is kept only if its mapped normal month is below mes.
        For Each t As Tuple(Of Integer, String, Double) In maAno
            If mes > 12 Then
                If t.Item1 >= mes Then Continue For
                L.Add(t.Item1)
            Else
                Dim adicionalMes As Integer = UtilService.GetNumMesNormalDoMesAdicional(t.Item1)
                If adicionalMes >= mes Then Continue For
                L.Add(t.Item1)
            End If
        Next

        Return L.Distinct().ToList
    End Function

    ''' <summary>
    ''' Finds the funding source number of the requisition with this number, school and year by
    ''' joining to its funding source. Returns an empty string when no requisition matches or the
    ''' column is empty.
    ''' </summary>
    Public Function GetNumFonteFRequisicaoFundosPeloNumero(idEscola As Integer, anoEconomico As Integer, numero As Integer) As String
        Dim dt As DataTable = DB.Select(D_FonteFinanciamento.Columns.NumFonteFinanciamento).From(M_RequisicaoFundos.Schema).
        InnerJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, M_RequisicaoFundos.Fk_FonteFinanciamentoColumn).
         Where(M_RequisicaoFundos.Columns.FK_Escola).IsEqualTo(idEscola).And(M_RequisicaoFundos.Columns.AnoEconomico).IsEqualTo(anoEconomico).
         And(M_RequisicaoFundos.Columns.NumeroRequisicao).IsEqualTo(numero).
         ExecuteDataSet.Tables(0)

        If dt.Rows.Count = 0 Then Return ""
        Return DataRows.Try(Of String)(dt.Rows(0), D_FonteFinanciamento.Columns.NumFonteFinanciamento, "")
    End Function


#Region "DOCUMENTO requisicao fundos"

    Public Function GetDocumentoRequisicaoFundos(FKRequisicao As Integer) As DALDTOs.DTORequisicaoFundos.DTODocumentoReqFundos
        Dim dto As New DALDTOs.DTORequisicaoFundos.DTODocumentoReqFundos("", "", "")
        Dim dal As New M_RequisicaoFundos(FKRequisicao)
        ' A requisition that does not exist yields the three empty strings set above.
        If dal.IsNew Then Return dto

        ' Each field is copied only when it has content, so null or empty columns keep the empty
        ' defaults.
        If Not dal.DocumentoReqFundos.NullOrEmpty Then
            dto._DocumentoB64 = dal.DocumentoReqFundos
        End If
        If Not dal.NomeDocumentoReqFundos.NullOrEmpty Then
            dto._NomeDocumento = dal.NomeDocumentoReqFundos
        End If
        If Not dal.TipoDocumentoReqFundos.NullOrEmpty Then
            dto._TipoDocumento = dal.TipoDocumentoReqFundos
        End If

        Return dto
    End Function
    ''' <summary>
    ''' An unknown FKRequisicao is ignored without error.
    ''' </summary>
    Public Sub SaveDocumentoRequisicaoFundos(FKRequisicao As Integer, dto As DALDTOs.DTORequisicaoFundos.DTODocumentoReqFundos, UtilizadorLOG As String)
        Dim dal As New M_RequisicaoFundos(FKRequisicao)
        If dal.IsNew Then Exit Sub
        'log
        If dal.DocumentoReqFundos IsNot DBNull.Value AndAlso dal.DocumentoReqFundos <> "" Then
            Dim sv As New UtilService
            Dim stlog As String = "Alterou PK:" & FKRequisicao & "; Mes:" & dal.Mes & "; Numero:" & dal.NumeroRequisicao & "; Documento:" & dal.DocumentoReqFundos & "; NomeDoc:" & dal.NomeDocumentoReqFundos & "; TipoDoc:" & dal.TipoDocumentoReqFundos & ""
            sv.SaveRegistoLOG(dal.AnoEconomico, "ALTEROU DOCUMENTO DA REQUISICAO FUNDOS", stlog, Nothing, UtilizadorLOG)
        End If

        ' All three fields are overwritten, empty values included, so a blank dto clears the
        ' document.
        dal.DocumentoReqFundos = dto._DocumentoB64
        dal.NomeDocumentoReqFundos = dto._NomeDocumento
        dal.TipoDocumentoReqFundos = dto._TipoDocumento

        ' The save marker is "D.R.-" plus the user, cut to 50 characters by Left.
        dal.Save(Left("D.R.-" & UtilizadorLOG, 50))
    End Sub
#End Region

End Class
End Namespace
