' Reads, looks up and saves VAT rate rows (D_IVA) and their links from products (P_Produto), using
' a fluent query builder and the generated entity classes. Rates are kept as fractions, while the
' description holds the percentage text; SaveIVA writes that pair and CalculaValorIvaPelaDescricao
' reads the text back. The product lookups fall back to GetPKIva_ValorZero, which in turn falls
' back to the lowest rate. A key of 0 is returned when nothing is found.
Imports ContabilidadeDAL.DALContab
Imports MilaLia.Core.Extensions.Data

Namespace DAL

    Public Class IvaService

        Public Function GetListaIva() As Generic.Dictionary(Of Integer, String)
            ' Highest rate first; the dictionary maps key to description text such as "23%".
            Dim lIva = New D_IVACollection().OrderByDesc(D_IVA.Columns.IVA).Load()
            Return lIva.ToDictionary(Function(k) k.PK_IVA, Function(v) v.DescricaoIVA)
        End Function

        Public Function GetDicionarioIvaValores() As Generic.Dictionary(Of Integer, Double)
            Dim ivaValues = New Generic.Dictionary(Of Integer, Double)

            ' The rate column is aliased "IvaX" so that the loop below can read it by that name.
            Dim iva = DB.Select(D_IVA.Columns.PK_IVA, D_IVA.Columns.IVA & " IvaX").From(D_IVA.Schema).OrderDesc(D_IVA.Columns.IVA).ExecuteDataSet().Tables(0)


            For Each ivaRow As DataRow In iva.Rows

                ivaValues.Add(ivaRow.Try("Pk_Iva", 0), ivaRow.Try("IvaX", 0.0))

            Next

            Return ivaValues
        End Function

        Public Function CheckPodeApagarIva(ByVal IDIva As Integer) As Boolean
            ' Only the referencing column is fetched, because only the row count matters: any
            ' product still using the rate blocks deletion.
            Dim DTProdutos As DataTable = DB.Select(P_Produto.Columns.FK_IVA).From(P_Produto.Schema).Where(P_Produto.Columns.FK_IVA).IsEqualTo(IDIva).ExecuteDataSet.Tables(0)
            If DTProdutos.Rows.Count = 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Does no product check of its own; CheckPodeApagarIva is the guard for that.
        ''' </summary>
        Public Sub DelIVA(ByVal pk As Integer)
            D_IVA.Delete(pk)
        End Sub

        Public Function GetValorIvaPeloPK(ByVal PKIva As Integer) As Double
            Dim iva As New D_IVA(PKIva)
            ' The stored value is a fraction, such as 0.23, not a percentage.
            Return iva.IVA
        End Function

        ''' <summary>
        ''' Keys are rate primary keys and values are percentages; for example, 23 becomes
        ''' description "23%" and rate 0.23. All rows are written together by the single BatchSave.
        ''' </summary>
        Public Sub SaveIVA(ByVal dIVA As Dictionary(Of Integer, Double))
            Dim cIva As New D_IVACollection
            For Each IVA As KeyValuePair(Of Integer, Double) In dIVA
                Dim nIva As New D_IVA(IVA.Key)
                nIva.DescricaoIVA = IVA.Value & "%"
                nIva.IVA = IVA.Value / 100
                cIva.Add(nIva)
            Next
            cIva.BatchSave()
        End Sub

        ''' <summary>
        ''' Prefers a rate of exactly 0. If there is none, it takes the key of the lowest rate. It
        ''' yields 0 only when the table is empty or the key read is null.
        ''' </summary>
        Public Function GetPKIva_ValorZero() As Integer
            Dim DS As DataSet

            Dim pkiva As Integer = 0

            DS = DB.Select(D_IVA.Columns.PK_IVA).From(D_IVA.Schema).Where(D_IVA.Columns.IVA).IsEqualTo(0).ExecuteDataSet()

            If DS.Tables(0).Rows.Count <> 0 Then
                If Not DS.Tables(0).Rows(0).Item(0) Is DBNull.Value Then
                    pkiva = DS.Tables(0).Rows(0).Item(0)
                End If
            End If

            If pkiva = 0 Then
                DS = DB.Select(D_IVA.Columns.PK_IVA).From(D_IVA.Schema).OrderAsc(D_IVA.Columns.IVA).ExecuteDataSet()

                If DS.Tables(0).Rows.Count <> 0 Then
                    If Not DS.Tables(0).Rows(0).Item(0) Is DBNull.Value Then
                        pkiva = DS.Tables(0).Rows(0).Item(0)
                    End If
                End If


            End If


            Return pkiva
        End Function

        ''' <summary>
        ''' Exact Double equality, so the value must be the stored fraction (0.23, not 23). Unlike
        ''' the product lookups, it has no fallback.
        ''' </summary>
        Public Function GetPKIva_PeloValor(ByVal Valor As Double) As Integer
            Dim DS As DataSet

            Dim pkiva As Integer = 0

            DS = DB.Select(D_IVA.Columns.PK_IVA).From(D_IVA.Schema).Where(D_IVA.Columns.IVA).IsEqualTo(Valor).ExecuteDataSet()

            If DS.Tables(0).Rows.Count <> 0 Then

                pkiva = DS.Tables(0).Rows(0).Try("PK_IVA", 0)
            End If

            Return pkiva
        End Function

        ''' <summary>
        ''' When several products share the name, the first row returned wins.
        ''' </summary>
        Public Function GetPKIva_PeloNomeProduto(ByVal NomeProduto As String) As Integer
            Dim DS As DataSet

            Dim pkiva As Integer = 0

            DS = DB.Select(D_IVA.Columns.PK_IVA).From(D_IVA.Schema).InnerJoin(P_Produto.FK_IVAColumn, D_IVA.PK_IVAColumn) _
                                        .Where(P_Produto.Columns.Nome).IsEqualTo(NomeProduto).ExecuteDataSet()

            If DS.Tables(0).Rows.Count <> 0 Then
                If Not DS.Tables(0).Rows(0).Item(0) Is DBNull.Value Then
                    pkiva = DS.Tables(0).Rows(0).Item(0)
                End If
            End If

            If pkiva = 0 Then
                pkiva = GetPKIva_ValorZero()
            End If

            Return pkiva
        End Function

        Public Function GetPKIva_PeloPKProduto(ByVal PKProduto As Integer) As Integer
            Dim DS As DataSet

            Dim pkiva As Integer = 0

            DS = DB.Select(D_IVA.Columns.PK_IVA, D_IVA.Columns.DescricaoIVA).From(D_IVA.Schema) _
                   .InnerJoin(P_Produto.FK_IVAColumn, D_IVA.PK_IVAColumn) _
                   .Where(P_Produto.Columns.PK_Produto).IsEqualTo(PKProduto).ExecuteDataSet()

            If DS.Tables(0).Rows.Count <> 0 Then
                If Not DS.Tables(0).Rows(0).Item(0) Is DBNull.Value Then
                    pkiva = DS.Tables(0).Rows(0).Item(0)
                End If
            End If

            ' An unknown product or a null key falls back to the zero-rate lookup.
            If pkiva = 0 Then
                pkiva = GetPKIva_ValorZero()
            End If

            Return pkiva
        End Function

        ''' <summary>
        ''' Parses the SaveIVA description format: "23%" gives 0.23, while "23" or "abc%" gives 0.0.
        ''' IsNumeric and CDbl follow the current culture's decimal separator.
        ''' </summary>
        Public Shared Function CalculaValorIvaPelaDescricao(ByVal Descricao As String) As Double
            If String.IsNullOrWhiteSpace(Descricao) OrElse Not Descricao.EndsWith("%") Then Return 0.0
            Descricao = Descricao.Replace("%", "").Trim
            Return If(Not IsNumeric(Descricao), 0.0, CDbl(Descricao) / 100)

        End Function

    End Class
End Namespace
