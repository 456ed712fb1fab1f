' Stands in for Me_CargoSituacao_Pd, the other product's SubSonic record of table Me_CargoSituacao_Pd in its staff and payroll (Pessoal) database; columns and members its callers here use only.
Imports SubSonic

Namespace InovarDal.DALPESSOAL

    <Serializable()> _
    Public Class Me_CargoSituacao_Pd
        Inherits ActiveRecord(Of Me_CargoSituacao_Pd)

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
                Dim tblSchema As New TableSchema.Table("Me_CargoSituacao_Pd", TableType.Table, DataService.GetInstance("SubSonicProviderPessoal"))
                tblSchema.Columns = New TableSchema.TableColumnCollection()
                tblSchema.SchemaName = "dbo"
                Dim colvarPk_Me_CargoSituacao_Pd As New TableSchema.TableColumn(tblSchema)
                colvarPk_Me_CargoSituacao_Pd.ColumnName = "Pk_Me_CargoSituacao_Pd"
                colvarPk_Me_CargoSituacao_Pd.DataType = DbType.Int32
                colvarPk_Me_CargoSituacao_Pd.IsPrimaryKey = True
                colvarPk_Me_CargoSituacao_Pd.AutoIncrement = True
                colvarPk_Me_CargoSituacao_Pd.IsNullable = False
                tblSchema.Columns.Add(colvarPk_Me_CargoSituacao_Pd)
                BaseSchema = tblSchema
                DataService.Providers("SubSonicProviderPessoal").AddSchema("Me_CargoSituacao_Pd", tblSchema)
            End If
        End Sub

        Public Structure Columns
            Dim x As Integer
            Public Shared Pk_Me_CargoSituacao_Pd As String = "Pk_Me_CargoSituacao_Pd"
        End Structure
    End Class

End Namespace
