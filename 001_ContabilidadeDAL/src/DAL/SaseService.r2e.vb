' Stands in for the SaseService member the IGeFE movement export (ExpMovimentos) uses that no first-commit file declares.
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
Partial Public Class SaseService

    ''' <summary>
    ''' Os compromissos SASE (base de dados SASE) com as chaves indicadas, como DTOEncargo: PK_Encargo e
    ''' FKEncargoSASE levam a chave SASE, FK_Fornecedor o fornecedor SASE. As chaves 0 ou negativas são ignoradas.
    ''' </summary>
    Public Function GetEncargoASE(IDEscola As Integer, ListaPKs As List(Of Integer)) As List(Of DTOEncargo)
        Dim Lista As New List(Of DTOEncargo)
        Dim LPKs As List(Of Integer) = ListaPKs.Where(Function(x) x > 0).Distinct.ToList
        If LPKs.Count = 0 Then Return Lista

        For Each e As InovarServices.DALDTOsSASE.DTOEncargo In New InovarServices.SASE.EncargosService().GetEncargo(IDEscola, LPKs)
            Lista.Add(New DTOEncargo(e.PK_Encargo, e.NumeroCompromisso, e.DataCompromisso, CInt(Val(e.Numero_Requisicao)), e.Codigo_Requisicao, CInt(Val(e.Numero_RDF)), e.Codigo_RDF, e.Data_Requisicao, e.Data_RDF,
                                     e.FK_Fornecedor, e.Nome_Fornecedor, 0, 0, e.Valor_TotalSemIva, e.Valor_TotalIva, e.Valor_TotalComIva, e.FKFolio, "", e.Atividade, e.FF, e.FKClEconomica, e.ClEconomica,
                                     e.FK_FolhaCofreMovimento, CInt(Val(e.Numero_FolhaCofre)), e.Data_Fatura, e.Numero_Fatura, e.FK_TipoPagamento, "", e.Data_Pagamento, e.Nome_Anexos,
                                     e.ValorTotalSemIvaInicial, e.ValorTotalIvaInicial, e.ValorTotalComIvaInicial, New List(Of DTOEncargoCentroCusto), e.Data_AutorizacaoPag, e.Observacao, e.ExtraOrcamental,
                                     e.PK_Encargo, 0, e.FkRubricaCol6, 0, e._FKEncargoEstornado, e, CInt(Val(e._NumExtraOrc)), "", 0, "", "",
                                     New DTOEncargo.DTOEncargoGuiaExtraOrc("", "", "", "", "", "", "", New List(Of DTOEncargo.DTOEncargoGuiaExtraOrc.Rubricas))))
        Next
        Return Lista
    End Function

End Class
End Namespace
