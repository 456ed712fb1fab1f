' Stands in for EncargoProdutoRelNecessidadesProduto, the other product's SubSonic record of table M_EncargoProdutoRelNecessidadesProduto in its school social-action (SASE) database; columns and members its callers here use only.
Imports SubSonic

Namespace InovarDal.DALSASE

    <Serializable()> _
    Public Class EncargoProdutoRelNecessidadesProduto
        Inherits ActiveRecord(Of EncargoProdutoRelNecessidadesProduto)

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
                Dim tblSchema As New TableSchema.Table("M_EncargoProdutoRelNecessidadesProduto", TableType.Table, DataService.GetInstance("SubSonicProviderInovarAse"))
                tblSchema.Columns = New TableSchema.TableColumnCollection()
                tblSchema.SchemaName = "dbo"
                Dim colvarPk_EncargoProdutoRelNecessidadesProduto As New TableSchema.TableColumn(tblSchema)
                colvarPk_EncargoProdutoRelNecessidadesProduto.ColumnName = "Pk_EncargoProdutoRelNecessidadesProduto"
                colvarPk_EncargoProdutoRelNecessidadesProduto.DataType = DbType.Int32
                colvarPk_EncargoProdutoRelNecessidadesProduto.IsPrimaryKey = True
                colvarPk_EncargoProdutoRelNecessidadesProduto.AutoIncrement = True
                colvarPk_EncargoProdutoRelNecessidadesProduto.IsNullable = False
                tblSchema.Columns.Add(colvarPk_EncargoProdutoRelNecessidadesProduto)
                Dim colvarFk_EncargoProduto As New TableSchema.TableColumn(tblSchema)
                colvarFk_EncargoProduto.ColumnName = "Fk_EncargoProduto"
                colvarFk_EncargoProduto.DataType = DbType.Int32
                colvarFk_EncargoProduto.IsPrimaryKey = False
                colvarFk_EncargoProduto.AutoIncrement = False
                colvarFk_EncargoProduto.IsNullable = True
                tblSchema.Columns.Add(colvarFk_EncargoProduto)
                Dim colvarFk_RelacaoNecessidadesValor As New TableSchema.TableColumn(tblSchema)
                colvarFk_RelacaoNecessidadesValor.ColumnName = "Fk_RelacaoNecessidadesValor"
                colvarFk_RelacaoNecessidadesValor.DataType = DbType.Int32
                colvarFk_RelacaoNecessidadesValor.IsPrimaryKey = False
                colvarFk_RelacaoNecessidadesValor.AutoIncrement = False
                colvarFk_RelacaoNecessidadesValor.IsNullable = True
                tblSchema.Columns.Add(colvarFk_RelacaoNecessidadesValor)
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
                Dim colvarQuantidadeUsada As New TableSchema.TableColumn(tblSchema)
                colvarQuantidadeUsada.ColumnName = "QuantidadeUsada"
                colvarQuantidadeUsada.DataType = DbType.Decimal
                colvarQuantidadeUsada.IsPrimaryKey = False
                colvarQuantidadeUsada.AutoIncrement = False
                colvarQuantidadeUsada.IsNullable = True
                tblSchema.Columns.Add(colvarQuantidadeUsada)
                Dim colvarValorAcertoIvaEncargo As New TableSchema.TableColumn(tblSchema)
                colvarValorAcertoIvaEncargo.ColumnName = "ValorAcertoIvaEncargo"
                colvarValorAcertoIvaEncargo.DataType = DbType.Decimal
                colvarValorAcertoIvaEncargo.IsPrimaryKey = False
                colvarValorAcertoIvaEncargo.AutoIncrement = False
                colvarValorAcertoIvaEncargo.IsNullable = True
                tblSchema.Columns.Add(colvarValorAcertoIvaEncargo)
                BaseSchema = tblSchema
                DataService.Providers("SubSonicProviderInovarAse").AddSchema("M_EncargoProdutoRelNecessidadesProduto", tblSchema)
            End If
        End Sub

        Public Property Fk_EncargoProduto() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.Fk_EncargoProduto)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.Fk_EncargoProduto, value)
            End Set
        End Property

        Public Property Fk_RelacaoNecessidadesValor() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.Fk_RelacaoNecessidadesValor)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.Fk_RelacaoNecessidadesValor, value)
            End Set
        End Property

        Public Property QuantidadeUsada() As Decimal
            Get
                Return GetColumnValue(Of Decimal)(Columns.QuantidadeUsada)
            End Get
            Set(ByVal value As Decimal)
                SetColumnValue(Columns.QuantidadeUsada, value)
            End Set
        End Property

        Public Property ValorAcertoIvaEncargo() As Decimal
            Get
                Return GetColumnValue(Of Decimal)(Columns.ValorAcertoIvaEncargo)
            End Get
            Set(ByVal value As Decimal)
                SetColumnValue(Columns.ValorAcertoIvaEncargo, value)
            End Set
        End Property

        Public Shared ReadOnly Property Fk_EncargoProdutoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property Fk_RelacaoNecessidadesValorColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property Pk_EncargoProdutoRelNecessidadesProdutoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property ValorAcertoIvaEncargoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property

        Public Structure Columns
            Dim x As Integer
            Public Shared Pk_EncargoProdutoRelNecessidadesProduto As String = "Pk_EncargoProdutoRelNecessidadesProduto"
            Public Shared Fk_EncargoProduto As String = "Fk_EncargoProduto"
            Public Shared Fk_RelacaoNecessidadesValor As String = "Fk_RelacaoNecessidadesValor"
            Public Shared ModifiedBy As String = "ModifiedBy"
            Public Shared ModifiedOn As String = "ModifiedOn"
            Public Shared QuantidadeUsada As String = "QuantidadeUsada"
            Public Shared ValorAcertoIvaEncargo As String = "ValorAcertoIvaEncargo"
        End Structure
    End Class

End Namespace
