' Stands in for PessoalCargo, the other product's SubSonic record of table PessoalCargo in its staff and payroll (Pessoal) database; columns and members its callers here use only.
Imports SubSonic

Namespace InovarDal.DALPESSOAL

    <Serializable()> _
    Public Class PessoalCargo
        Inherits ActiveRecord(Of PessoalCargo)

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
                Dim tblSchema As New TableSchema.Table("PessoalCargo", TableType.Table, DataService.GetInstance("SubSonicProviderPessoal"))
                tblSchema.Columns = New TableSchema.TableColumnCollection()
                tblSchema.SchemaName = "dbo"
                Dim colvarPk_PessoalCargo As New TableSchema.TableColumn(tblSchema)
                colvarPk_PessoalCargo.ColumnName = "Pk_PessoalCargo"
                colvarPk_PessoalCargo.DataType = DbType.Int32
                colvarPk_PessoalCargo.IsPrimaryKey = True
                colvarPk_PessoalCargo.AutoIncrement = True
                colvarPk_PessoalCargo.IsNullable = False
                tblSchema.Columns.Add(colvarPk_PessoalCargo)
                BaseSchema = tblSchema
                DataService.Providers("SubSonicProviderPessoal").AddSchema("PessoalCargo", tblSchema)
            End If
        End Sub

        Public Structure Columns
            Dim x As Integer
            Public Shared Pk_PessoalCargo As String = "Pk_PessoalCargo"
        End Structure
    End Class

End Namespace
