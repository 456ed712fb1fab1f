' Stands in for Requisitante, the other product's SubSonic record of table D_Requisitante in its school social-action (SASE) database; columns and members its callers here use only.
Imports SubSonic

Namespace InovarDal.DALSASE

    <Serializable()> _
    Public Class Requisitante
        Inherits ActiveRecord(Of Requisitante)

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
                Dim tblSchema As New TableSchema.Table("D_Requisitante", TableType.Table, DataService.GetInstance("SubSonicProviderInovarAse"))
                tblSchema.Columns = New TableSchema.TableColumnCollection()
                tblSchema.SchemaName = "dbo"
                Dim colvarPk_Requisitante As New TableSchema.TableColumn(tblSchema)
                colvarPk_Requisitante.ColumnName = "Pk_Requisitante"
                colvarPk_Requisitante.DataType = DbType.Int32
                colvarPk_Requisitante.IsPrimaryKey = True
                colvarPk_Requisitante.AutoIncrement = True
                colvarPk_Requisitante.IsNullable = False
                tblSchema.Columns.Add(colvarPk_Requisitante)
                Dim colvarFk_Utilizador As New TableSchema.TableColumn(tblSchema)
                colvarFk_Utilizador.ColumnName = "Fk_Utilizador"
                colvarFk_Utilizador.DataType = DbType.Int32
                colvarFk_Utilizador.IsPrimaryKey = False
                colvarFk_Utilizador.AutoIncrement = False
                colvarFk_Utilizador.IsNullable = True
                tblSchema.Columns.Add(colvarFk_Utilizador)
                BaseSchema = tblSchema
                DataService.Providers("SubSonicProviderInovarAse").AddSchema("D_Requisitante", tblSchema)
            End If
        End Sub

        Public Structure Columns
            Dim x As Integer
            Public Shared Pk_Requisitante As String = "Pk_Requisitante"
            Public Shared Fk_Utilizador As String = "Fk_Utilizador"
        End Structure
    End Class

End Namespace
