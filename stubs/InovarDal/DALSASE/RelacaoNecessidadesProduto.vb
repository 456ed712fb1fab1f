' Stands in for RelacaoNecessidadesProduto, the other product's SubSonic record of table R_RelacaoNecessidadesProduto in its school social-action (SASE) database; columns and members its callers here use only.
Imports SubSonic

Namespace InovarDal.DALSASE

    <Serializable()> _
    Public Class RelacaoNecessidadesProduto
        Inherits ActiveRecord(Of RelacaoNecessidadesProduto)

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
                Dim tblSchema As New TableSchema.Table("R_RelacaoNecessidadesProduto", TableType.Table, DataService.GetInstance("SubSonicProviderInovarAse"))
                tblSchema.Columns = New TableSchema.TableColumnCollection()
                tblSchema.SchemaName = "dbo"
                Dim colvarPk_RelacaoNecessidadeProduto As New TableSchema.TableColumn(tblSchema)
                colvarPk_RelacaoNecessidadeProduto.ColumnName = "Pk_RelacaoNecessidadeProduto"
                colvarPk_RelacaoNecessidadeProduto.DataType = DbType.Int32
                colvarPk_RelacaoNecessidadeProduto.IsPrimaryKey = True
                colvarPk_RelacaoNecessidadeProduto.AutoIncrement = True
                colvarPk_RelacaoNecessidadeProduto.IsNullable = False
                tblSchema.Columns.Add(colvarPk_RelacaoNecessidadeProduto)
                Dim colvarAutorizacao As New TableSchema.TableColumn(tblSchema)
                colvarAutorizacao.ColumnName = "Autorizacao"
                colvarAutorizacao.DataType = DbType.Boolean
                colvarAutorizacao.IsPrimaryKey = False
                colvarAutorizacao.AutoIncrement = False
                colvarAutorizacao.IsNullable = True
                tblSchema.Columns.Add(colvarAutorizacao)
                Dim colvarCabimento As New TableSchema.TableColumn(tblSchema)
                colvarCabimento.ColumnName = "Cabimento"
                colvarCabimento.DataType = DbType.Boolean
                colvarCabimento.IsPrimaryKey = False
                colvarCabimento.AutoIncrement = False
                colvarCabimento.IsNullable = True
                tblSchema.Columns.Add(colvarCabimento)
                Dim colvarFk_Produto As New TableSchema.TableColumn(tblSchema)
                colvarFk_Produto.ColumnName = "Fk_Produto"
                colvarFk_Produto.DataType = DbType.Int32
                colvarFk_Produto.IsPrimaryKey = False
                colvarFk_Produto.AutoIncrement = False
                colvarFk_Produto.IsNullable = True
                tblSchema.Columns.Add(colvarFk_Produto)
                Dim colvarFk_RelacaoNecessidade As New TableSchema.TableColumn(tblSchema)
                colvarFk_RelacaoNecessidade.ColumnName = "Fk_RelacaoNecessidade"
                colvarFk_RelacaoNecessidade.DataType = DbType.Int32
                colvarFk_RelacaoNecessidade.IsPrimaryKey = False
                colvarFk_RelacaoNecessidade.AutoIncrement = False
                colvarFk_RelacaoNecessidade.IsNullable = True
                tblSchema.Columns.Add(colvarFk_RelacaoNecessidade)
                Dim colvarFk_Requisicao As New TableSchema.TableColumn(tblSchema)
                colvarFk_Requisicao.ColumnName = "Fk_Requisicao"
                colvarFk_Requisicao.DataType = DbType.Int32
                colvarFk_Requisicao.IsPrimaryKey = False
                colvarFk_Requisicao.AutoIncrement = False
                colvarFk_Requisicao.IsNullable = True
                tblSchema.Columns.Add(colvarFk_Requisicao)
                Dim colvarModifiedBy As New TableSchema.TableColumn(tblSchema)
                colvarModifiedBy.ColumnName = "ModifiedBy"
                colvarModifiedBy.DataType = DbType.String
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                tblSchema.Columns.Add(colvarModifiedBy)
                Dim colvarModifiedOn As New TableSchema.TableColumn(tblSchema)
                colvarModifiedOn.ColumnName = "ModifiedOn"
                colvarModifiedOn.DataType = DbType.DateTime
                colvarModifiedOn.IsPrimaryKey = False
                colvarModifiedOn.AutoIncrement = False
                colvarModifiedOn.IsNullable = True
                tblSchema.Columns.Add(colvarModifiedOn)
                Dim colvarValorTotalComIva As New TableSchema.TableColumn(tblSchema)
                colvarValorTotalComIva.ColumnName = "ValorTotalComIva"
                colvarValorTotalComIva.DataType = DbType.Decimal
                colvarValorTotalComIva.IsPrimaryKey = False
                colvarValorTotalComIva.AutoIncrement = False
                colvarValorTotalComIva.IsNullable = True
                tblSchema.Columns.Add(colvarValorTotalComIva)
                BaseSchema = tblSchema
                DataService.Providers("SubSonicProviderInovarAse").AddSchema("R_RelacaoNecessidadesProduto", tblSchema)
            End If
        End Sub

        Public Shared ReadOnly Property AutorizacaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property CabimentoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property Fk_ProdutoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property Fk_RelacaoNecessidadeColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property

        Public Shared ReadOnly Property Fk_RequisicaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property

        Public Shared ReadOnly Property Pk_RelacaoNecessidadeProdutoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property ValorTotalComIvaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property

        Public Structure Columns
            Dim x As Integer
            Public Shared Pk_RelacaoNecessidadeProduto As String = "Pk_RelacaoNecessidadeProduto"
            Public Shared Autorizacao As String = "Autorizacao"
            Public Shared Cabimento As String = "Cabimento"
            Public Shared Fk_Produto As String = "Fk_Produto"
            Public Shared Fk_RelacaoNecessidade As String = "Fk_RelacaoNecessidade"
            Public Shared Fk_Requisicao As String = "Fk_Requisicao"
            Public Shared ModifiedBy As String = "ModifiedBy"
            Public Shared ModifiedOn As String = "ModifiedOn"
            Public Shared ValorTotalComIva As String = "ValorTotalComIva"
        End Structure
    End Class

End Namespace
