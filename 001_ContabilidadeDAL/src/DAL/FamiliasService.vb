' Reads and writes product families and their links to products through the DALContab query
' builder and record classes. Read methods run a select, walk the first table's rows and read each
' column with DataRows.Try, falling back to 0 or "" when a value is missing. A product is detached
' by setting its link's FK_Familia to 0 rather than deleting the link, and CheckPodeApagarFamilia
' deletes links whose FK_Produto is 0 before counting, so calling it changes stored data.
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
Public Class FamiliasService

    Public Function GetFamiliasProdutos() As List(Of DTOProdutoFamiliaFornecedores)
        Dim lista As New List(Of DTOProdutoFamiliaFornecedores)
        ' Joins family to link to product, so each row is one link and a product in two families
        ' yields two entries.
        Dim ds As DataSet = DALContab.DB.Select(DALContab.P_ProdutoFamilia.Columns.FK_Produto & " as FK_Produto ", DALContab.D_Familia.Columns.PK_Familia & " as PK_Familia ", DALContab.D_Familia.Columns.Descricao & " as NomeFamilia ", DALContab.P_Produto.CodigoCPVColumn.QualifiedName, DALContab.P_Produto.CodigoColumn.QualifiedName).From(DALContab.D_Familia.Schema).InnerJoin(DALContab.P_ProdutoFamilia.FK_FamiliaColumn, DALContab.D_Familia.PK_FamiliaColumn).InnerJoin(DALContab.P_Produto.PK_ProdutoColumn, DALContab.P_ProdutoFamilia.FK_ProdutoColumn).ExecuteDataSet
        For Each dr As DataRow In ds.Tables(0).Rows
            Dim codCPV = MilaLia.Core.Extensions.Data.DataRows.Try(dr, DALContab.P_Produto.Columns.CodigoCPV, "")
            Dim codigo = MilaLia.Core.Extensions.Data.DataRows.Try(dr, DALContab.P_Produto.Columns.Codigo, "")
            ' Only the product id, family id, family name and the two codes come from the row; the
            ' remaining constructor arguments are fixed values.
            lista.Add(New DTOProdutoFamiliaFornecedores(MilaLia.Core.Extensions.Data.DataRows.Try(dr, "FK_Produto", 0), "", 0, "", True, MilaLia.Core.Extensions.Data.DataRows.Try(dr, "PK_Familia", 0), MilaLia.Core.Extensions.Data.DataRows.Try(dr, "NomeFamilia", ""), Nothing, codCPV, codigo, Nothing))
        Next

        Return lista
    End Function

    Public Function GetFamilias() As Dictionary(Of Integer, String)
        Dim lista As New Dictionary(Of Integer, String)
        Dim ds As DataSet = DALContab.DB.Select(DALContab.D_Familia.Columns.PK_Familia & " as PK_Familia", DALContab.D_Familia.Columns.Descricao & " as NomeFamilia").From(DALContab.D_Familia.Schema).OrderAsc(DALContab.D_Familia.Columns.Descricao).ExecuteDataSet
        For Each dr As DataRow In ds.Tables(0).Rows
            ' Indexer assignment, so a repeated key overwrites the earlier value instead of
            ' throwing.
            lista(MilaLia.Core.Extensions.Data.DataRows.Try(dr, "PK_Familia", 0)) = MilaLia.Core.Extensions.Data.DataRows.Try(dr, "NomeFamilia", "")
        Next

        Return lista
    End Function
    Public Sub SaveFamilia(IDEscola As Integer, dfamilia As Dictionary(Of Integer, String))
        Dim col As New DALContab.D_FamiliaCollection
        For Each pair As KeyValuePair(Of Integer, String) In dfamilia
            Dim familia As New DALContab.D_Familia(pair.Key)
            familia.FK_Escola = IDEscola
            familia.Descricao = pair.Value
            col.Add(familia)

        Next
        ' Every family in the dictionary is saved in a single batch, each record built from its
        ' key.
        col.BatchSave()


    End Sub
    Public Sub SaveFamilia(IDEscola As Integer, PKFamilia As Integer, Descricao As String, UtilizadorLOG As String)
        Dim dr As New DALContab.D_Familia(PKFamilia)
        With dr
            .FK_Escola = IDEscola
            .Descricao = Descricao
        End With
        dr.Save(UtilizadorLOG)
    End Sub
    Public Function CheckNomeFamiliaJaExiste(IDFamilia As Integer, familia As String) As Boolean
        ' Excludes the family's own id, so keeping its current name is not a clash; with id 0
        ' every family is compared.
        Dim DS As DataSet = DALContab.DB.Select(DALContab.D_Familia.Columns.PK_Familia).From(DALContab.D_Familia.Schema).Where(DALContab.D_Familia.Columns.PK_Familia).IsNotEqualTo(IDFamilia).And(DALContab.D_Familia.Columns.Descricao).IsEqualTo(familia).ExecuteDataSet
        If DS.Tables(0).Rows.Count = 0 Then Return False
        Return True
    End Function

    Public Function GetListaProdutos(PKF As Integer) As Dictionary(Of Integer, String)
        Dim Lista As New Dictionary(Of Integer, String)
        ' 0 is the family value RetProduto leaves on detached links, so it returns an empty
        ' dictionary without querying.
        If PKF = 0 Then Return Lista

        ' The keys are link ids (PK_ProdutoFamilia), not product ids, which is the value
        ' RetProduto takes.
        Dim ds As DataSet = DALContab.DB.Select(DALContab.P_ProdutoFamilia.Columns.PK_ProdutoFamilia & " as PK_ProdutoFamilia", DALContab.P_Produto.Columns.Nome & " as NomeProduto").From(DALContab.P_Produto.Schema).InnerJoin(DALContab.P_ProdutoFamilia.FK_ProdutoColumn, DALContab.P_Produto.PK_ProdutoColumn).Where(DALContab.P_ProdutoFamilia.Columns.FK_Familia).IsEqualTo(PKF).ExecuteDataSet

        For Each row As DataRow In ds.Tables(0).Rows
            Lista(MilaLia.Core.Extensions.Data.DataRows.Try(row, "PK_ProdutoFamilia", 0)) = MilaLia.Core.Extensions.Data.DataRows.Try(row, "NomeProduto", "")
        Next
        Return Lista
    End Function

    Public Function CheckPodeApagarFamilia(idFamilia As Integer) As Boolean
        ' Runs before the check and deletes link rows whose FK_Produto is 0.
        DALContab.P_ProdutoFamilia.Delete(DALContab.P_ProdutoFamilia.Columns.FK_Produto, 0)
        Dim dt As DataTable = DALContab.DB.Select(DALContab.P_ProdutoFamilia.Columns.FK_Familia).From(DALContab.P_ProdutoFamilia.Schema).Where(DALContab.P_ProdutoFamilia.Columns.FK_Familia).IsEqualTo(idFamilia).ExecuteDataSet.Tables(0)
        ' The family can be deleted only when no link row still references it.
        If dt.Rows.Count = 0 Then Return True
        Return False
    End Function
    Public Sub DelFamilia(pk As Integer)
        DALContab.D_Familia.Delete(pk)
    End Sub

    Public Sub RetProduto(pkrelacao As Integer, LogUtilizadorIP As String)
        Dim rela As New DALContab.P_ProdutoFamilia(DALContab.P_ProdutoFamilia.Columns.PK_ProdutoFamilia, pkrelacao)
        ' The link row stays with family 0, so it no longer appears for the old family in
        ' GetListaProdutos or CheckPodeApagarFamilia.
        rela.FK_Familia = 0
        rela.Save(LogUtilizadorIP)
    End Sub
End Class
End Namespace
