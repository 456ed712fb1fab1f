' Stands in for EscolasAgrupamento, the other product's SubSonic record of table D_EscolasAgrupamento in its identification (Ident) database; columns and members its callers here use only.
Imports SubSonic

Namespace InovarDal.DALIDENT

    <Serializable()> _
    Public Class EscolasAgrupamento
        Inherits ActiveRecord(Of EscolasAgrupamento)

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
                Dim tblSchema As New TableSchema.Table("D_EscolasAgrupamento", TableType.Table, DataService.GetInstance("SubSonicProviderIdent"))
                tblSchema.Columns = New TableSchema.TableColumnCollection()
                tblSchema.SchemaName = "dbo"
                Dim colvarPk_EscolasAgrupamento As New TableSchema.TableColumn(tblSchema)
                colvarPk_EscolasAgrupamento.ColumnName = "Pk_EscolasAgrupamento"
                colvarPk_EscolasAgrupamento.DataType = DbType.Int32
                colvarPk_EscolasAgrupamento.IsPrimaryKey = True
                colvarPk_EscolasAgrupamento.AutoIncrement = True
                colvarPk_EscolasAgrupamento.IsNullable = False
                tblSchema.Columns.Add(colvarPk_EscolasAgrupamento)
                Dim colvarCodigoEscolaMISI As New TableSchema.TableColumn(tblSchema)
                colvarCodigoEscolaMISI.ColumnName = "CodigoEscolaMISI"
                colvarCodigoEscolaMISI.DataType = DbType.String
                colvarCodigoEscolaMISI.IsPrimaryKey = False
                colvarCodigoEscolaMISI.AutoIncrement = False
                colvarCodigoEscolaMISI.IsNullable = True
                tblSchema.Columns.Add(colvarCodigoEscolaMISI)
                BaseSchema = tblSchema
                DataService.Providers("SubSonicProviderIdent").AddSchema("D_EscolasAgrupamento", tblSchema)
            End If
        End Sub

        Public Structure Columns
            Dim x As Integer
            Public Shared Pk_EscolasAgrupamento As String = "Pk_EscolasAgrupamento"
            Public Shared CodigoEscolaMISI As String = "CodigoEscolaMISI"
        End Structure
    End Class

End Namespace
