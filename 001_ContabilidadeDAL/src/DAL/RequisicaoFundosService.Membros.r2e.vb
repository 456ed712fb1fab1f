' Stands in for the RequisicaoFundosService members the IGeFE exports (ExpMovimentos, ExpRequisicaoFundos) and FolhaCofreService use that the first commit does not hold.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Partial Public Class RequisicaoFundosService

    ''' <summary>
    ''' A requisição de material (Contabilidade) quando FKRequisicaoMaterial está preenchido, senão a requisição
    ''' de pessoal (base de dados Pessoal) FKRequisicaoPessoal; Nothing quando não existe.
    ''' </summary>
    Public Function GetInfoRequisicaoFundos(Optional FKRequisicaoMaterial As Integer = 0, Optional FKRequisicaoPessoal As Integer = 0) As DTORequisicaoFundos
        If FKRequisicaoMaterial <> 0 Then
            If New M_RequisicaoFundos(FKRequisicaoMaterial).IsNew Then Return Nothing
            Return GetRequisicaoFundos(FKRequisicaoMaterial)
        End If

        If FKRequisicaoPessoal = 0 Then Return Nothing

        Dim Dt As DataTable = SQL.Q(SubsonicProviderHelpers.Pessoal, "SELECT Ano, Mes, NumeroRequisicao, Observacoes FROM RequisicaoFundos WHERE (PK_RequisicaoFundos = @FKRequisicaoFundos)", SQL.Parameter("FKRequisicaoFundos", FKRequisicaoPessoal))
        If Dt.Rows.Count = 0 Then Return Nothing

        Dim DtRubricas As DataTable = SQL.Q(SubsonicProviderHelpers.Pessoal, "SELECT Pk_RequisicaoFundosRubrica, Fk_Rubrica, (ISNULL(Activ190Valor, 0) + ISNULL(Activ191Valor, 0) + ISNULL(Activ192Valor, 0) + ISNULL(Activ197Valor, 0) + ISNULL(Activ198Valor, 0) + ISNULL(Activ199Valor, 0) + ISNULL(Activ957Valor, 0)) AS Valor FROM RequisicaoFundosRubricas WHERE (Fk_RequisicaoFundos = @FKRequisicaoFundos) ORDER BY Pk_RequisicaoFundosRubrica", SQL.Parameter("FKRequisicaoFundos", FKRequisicaoPessoal))
        Dim Rubricas As New List(Of DTORequisicaoFundosRubrica)
        For Each r As DataRow In DtRubricas.Rows
            Rubricas.Add(New DTORequisicaoFundosRubrica(r.Try("Pk_RequisicaoFundosRubrica", 0), r.Try("Fk_Rubrica", 0), "", "", "", 0, "", 0, "", r.Try("Valor", 0.0), 0, 0, 0, 0, 0, "", Nothing, 0, 0, 0))
        Next

        Dim Mes As Integer = Dt.Rows(0).Try("Mes", 0)
        Return New DTORequisicaoFundos(FKRequisicaoPessoal, 0, Dt.Rows(0).Try("Ano", 0), Mes, (Mes > 12), Dt.Rows(0).Try("NumeroRequisicao", 0), Dt.Rows(0).Try("Observacoes", ""), 0,
                                       Rubricas, New List(Of DTORequisicaoFundosGuia), False, False, 0, 0, False, 0)
    End Function

    ''' <summary>
    ''' Marca a requisição como exportada para o IGeFE no mês: "P" na requisição de pessoal (base de dados
    ''' Pessoal), qualquer outro tipo na requisição de material (Contabilidade).
    ''' </summary>
    Public Sub SetRequisicaoExportadaIGEFE(IDRequisicao As Integer, Mes As Integer, LogUtilizadorIP As String, Tipo As String)
        If Tipo = "P" Then
            SQL.X(SubsonicProviderHelpers.Pessoal, "UPDATE RequisicaoFundos SET RequisicaoExportadaIGEFENoMes = @Mes WHERE (PK_RequisicaoFundos = @IDRequisicao)",
                  SQL.Parameter("Mes", Mes), SQL.Parameter("IDRequisicao", IDRequisicao))
        Else
            Dim dal As New M_RequisicaoFundos(IDRequisicao)
            If dal.IsNew Then Exit Sub
            dal.RequisicaoExportadaIGEFENoMes = Mes
            dal.Save(LogUtilizadorIP)
        End If
    End Sub

    ''' <summary>
    ''' Guias de receita (não apagadas) da escola e ano com o número de requisição de fundos indicado, lidas na
    ''' base de dados da contabilidade cnnContab.
    ''' </summary>
    Public Function GetGuiasReceitaDaRequisicaoParaPessoal(FKEscola As Integer, AnoEconomico As Integer, NumeroRequisicao As Integer, cnnContab As String) As List(Of DTOGuiaReceita)
        Dim Lista As New List(Of DTOGuiaReceita)
        Dim Dt As DataTable = SQL.Q(cnnContab, "SELECT PK_GuiaReceita, DataGuia, NGuia, FonteFinanciamento, GuiaMaterial, Valor, NRequisicaoFundos, GuiaExportadaIGEFENoMes FROM G_GuiaReceita " &
                                    "WHERE (FK_Escola = @FKEscola) AND (AnoEconomico = @AnoEconomico) AND (NRequisicaoFundos = @NumeroRequisicao) AND (DeletedOn IS NULL) ORDER BY DataGuia, NGuia",
                                    SQL.Parameter("FKEscola", FKEscola), SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("NumeroRequisicao", NumeroRequisicao))
        For Each Guia As DataRow In Dt.Rows
            Lista.Add(New DTOGuiaReceita(Guia.Try("PK_GuiaReceita", 0), Guia.Try(Of DateTime)("DataGuia", #1/1/1900#).Date, Guia.Try("NGuia", ""), Guia.Try("FonteFinanciamento", "0"),
                                         Guia.Try(Of Boolean)("GuiaMaterial", False), Guia.Try("Valor", 0.0), Guia.Try("NRequisicaoFundos", 0), Guia.Try("GuiaExportadaIGEFENoMes", 0), Nothing))
        Next
        Return Lista
    End Function

    ''' <summary>
    ''' Guias de comprovativo de receita de pessoal (não apagadas) da escola e ano com o número de requisição de
    ''' fundos indicado, lidas na base de dados da contabilidade cnnContab. A chave de uma guia de reembolso
    ''' vem negativa, que é como o chamador as distingue.
    ''' </summary>
    Public Function GetGuiasCompRecDaRequisicaoParaPessoal(FKEscola As Integer, AnoEconomico As Integer, NumeroRequisicao As Integer, cnnContab As String) As List(Of DTOGuiaReceita)
        Dim Lista As New List(Of DTOGuiaReceita)
        Dim Dt As DataTable = SQL.Q(cnnContab, "SELECT PK_GuiaCompRec, DataGuia, NGuia, FK_FonteFinanciamento, Valor, NReqFundos, GuiaExportadaIGEFENoMes, Reembolso FROM G_GuiaCompRec " &
                                    "WHERE (FK_Escola = @FKEscola) AND (AnoEconomico = @AnoEconomico) AND (NReqFundos = @NumeroRequisicao) AND (GuiaDePessoal = 1) AND (DeletedOn IS NULL) ORDER BY DataGuia, NGuia",
                                    SQL.Parameter("FKEscola", FKEscola), SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("NumeroRequisicao", NumeroRequisicao))
        For Each Guia As DataRow In Dt.Rows
            Dim PK As Integer = Guia.Try("PK_GuiaCompRec", 0)
            If Guia.Try(Of Boolean)("Reembolso", False) Then PK = -PK
            Lista.Add(New DTOGuiaReceita(PK, Guia.Try(Of DateTime)("DataGuia", #1/1/1900#).Date, Guia.Try("NGuia", ""), Guia.Try("FK_FonteFinanciamento", "0"),
                                         False, Guia.Try("Valor", 0.0), Guia.Try("NReqFundos", 0), Guia.Try("GuiaExportadaIGEFENoMes", 0), Nothing))
        Next
        Return Lista
    End Function

End Class
End Namespace
