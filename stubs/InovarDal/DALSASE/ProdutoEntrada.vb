' Stands in for ProdutoEntrada, the other product's SubSonic record of table P_ProdutoEntrada in its school social-action (SASE) database; columns and members its callers here use only.
Imports SubSonic

Namespace InovarDal.DALSASE

    <Serializable()> _
    Public Class ProdutoEntrada
        Inherits ActiveRecord(Of ProdutoEntrada)

        Public Sub New()
            SetSQLProps()
            MarkNew()
        End Sub

        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            LoadByKey(keyID)
        End Sub

        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            LoadByParam(columnName, columnValue)
        End Sub

        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub

        Public Shared ReadOnly Property Schema() As TableSchema.Table
            Get
                If BaseSchema Is Nothing Then SetSQLProps()
                Return BaseSchema
            End Get
        End Property

        Private Shared Sub GetTableSchema()
            If Not IsSchemaInitialized Then
                Dim tblSchema As New TableSchema.Table("P_ProdutoEntrada", TableType.Table, DataService.GetInstance("SubSonicProviderInovarAse"))
                tblSchema.Columns = New TableSchema.TableColumnCollection()
                tblSchema.SchemaName = "dbo"
                Dim colvarPk_ProdutoEntrada As New TableSchema.TableColumn(tblSchema)
                colvarPk_ProdutoEntrada.ColumnName = "Pk_ProdutoEntrada"
                colvarPk_ProdutoEntrada.DataType = DbType.Int32
                colvarPk_ProdutoEntrada.IsPrimaryKey = True
                colvarPk_ProdutoEntrada.AutoIncrement = True
                colvarPk_ProdutoEntrada.IsNullable = False
                tblSchema.Columns.Add(colvarPk_ProdutoEntrada)
                Dim colvarFk_EncargoProduto As New TableSchema.TableColumn(tblSchema)
                colvarFk_EncargoProduto.ColumnName = "Fk_EncargoProduto"
                colvarFk_EncargoProduto.DataType = DbType.Int32
                colvarFk_EncargoProduto.IsPrimaryKey = False
                colvarFk_EncargoProduto.AutoIncrement = False
                colvarFk_EncargoProduto.IsNullable = True
                tblSchema.Columns.Add(colvarFk_EncargoProduto)
                BaseSchema = tblSchema
                DataService.Providers("SubSonicProviderInovarAse").AddSchema("P_ProdutoEntrada", tblSchema)
            End If
        End Sub

        Public Structure Columns
            Dim x As Integer
            Public Shared Pk_ProdutoEntrada As String = "Pk_ProdutoEntrada"
            Public Shared Fk_EncargoProduto As String = "Fk_EncargoProduto"
        End Structure
    End Class

End Namespace
