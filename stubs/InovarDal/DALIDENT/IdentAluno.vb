' Stands in for IdentAluno, the other product's SubSonic record of table Ident_Aluno in its identification (Ident) database; columns and members its callers here use only.
Imports SubSonic

Namespace InovarDal.DALIDENT

    <Serializable()> _
    Public Class IdentAluno
        Inherits ActiveRecord(Of IdentAluno)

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
                Dim tblSchema As New TableSchema.Table("Ident_Aluno", TableType.Table, DataService.GetInstance("SubSonicProviderIdent"))
                tblSchema.Columns = New TableSchema.TableColumnCollection()
                tblSchema.SchemaName = "dbo"
                Dim colvarPk_IdentAluno As New TableSchema.TableColumn(tblSchema)
                colvarPk_IdentAluno.ColumnName = "Pk_IdentAluno"
                colvarPk_IdentAluno.DataType = DbType.Int32
                colvarPk_IdentAluno.IsPrimaryKey = True
                colvarPk_IdentAluno.AutoIncrement = True
                colvarPk_IdentAluno.IsNullable = False
                tblSchema.Columns.Add(colvarPk_IdentAluno)
                Dim colvarDeletedOn As New TableSchema.TableColumn(tblSchema)
                colvarDeletedOn.ColumnName = "DeletedOn"
                colvarDeletedOn.DataType = DbType.DateTime
                colvarDeletedOn.IsPrimaryKey = False
                colvarDeletedOn.AutoIncrement = False
                colvarDeletedOn.IsNullable = True
                tblSchema.Columns.Add(colvarDeletedOn)
                Dim colvarNFiscal As New TableSchema.TableColumn(tblSchema)
                colvarNFiscal.ColumnName = "NFiscal"
                colvarNFiscal.DataType = DbType.String
                colvarNFiscal.IsPrimaryKey = False
                colvarNFiscal.AutoIncrement = False
                colvarNFiscal.IsNullable = True
                tblSchema.Columns.Add(colvarNFiscal)
                Dim colvarNome As New TableSchema.TableColumn(tblSchema)
                colvarNome.ColumnName = "Nome"
                colvarNome.DataType = DbType.String
                colvarNome.IsPrimaryKey = False
                colvarNome.AutoIncrement = False
                colvarNome.IsNullable = True
                tblSchema.Columns.Add(colvarNome)
                Dim colvarNumeroProcesso As New TableSchema.TableColumn(tblSchema)
                colvarNumeroProcesso.ColumnName = "NumeroProcesso"
                colvarNumeroProcesso.DataType = DbType.String
                colvarNumeroProcesso.IsPrimaryKey = False
                colvarNumeroProcesso.AutoIncrement = False
                colvarNumeroProcesso.IsNullable = True
                tblSchema.Columns.Add(colvarNumeroProcesso)
                BaseSchema = tblSchema
                DataService.Providers("SubSonicProviderIdent").AddSchema("Ident_Aluno", tblSchema)
            End If
        End Sub

        Public Structure Columns
            Dim x As Integer
            Public Shared Pk_IdentAluno As String = "Pk_IdentAluno"
            Public Shared DeletedOn As String = "DeletedOn"
            Public Shared NFiscal As String = "NFiscal"
            Public Shared Nome As String = "Nome"
            Public Shared NumeroProcesso As String = "NumeroProcesso"
        End Structure
    End Class

End Namespace
