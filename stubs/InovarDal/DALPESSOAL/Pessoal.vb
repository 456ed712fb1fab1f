' Stands in for Pessoal, the other product's SubSonic record of table Pessoal in its staff and payroll (Pessoal) database; columns and members its callers here use only.
Imports SubSonic

Namespace InovarDal.DALPESSOAL

    <Serializable()> _
    Public Class Pessoal
        Inherits ActiveRecord(Of Pessoal)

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
                Dim tblSchema As New TableSchema.Table("Pessoal", TableType.Table, DataService.GetInstance("SubSonicProviderPessoal"))
                tblSchema.Columns = New TableSchema.TableColumnCollection()
                tblSchema.SchemaName = "dbo"
                Dim colvarPk_Pessoal As New TableSchema.TableColumn(tblSchema)
                colvarPk_Pessoal.ColumnName = "Pk_Pessoal"
                colvarPk_Pessoal.DataType = DbType.Int32
                colvarPk_Pessoal.IsPrimaryKey = True
                colvarPk_Pessoal.AutoIncrement = True
                colvarPk_Pessoal.IsNullable = False
                tblSchema.Columns.Add(colvarPk_Pessoal)
                Dim colvarActivo As New TableSchema.TableColumn(tblSchema)
                colvarActivo.ColumnName = "Activo"
                colvarActivo.DataType = DbType.Boolean
                colvarActivo.IsPrimaryKey = False
                colvarActivo.AutoIncrement = False
                colvarActivo.IsNullable = True
                tblSchema.Columns.Add(colvarActivo)
                Dim colvarCf As New TableSchema.TableColumn(tblSchema)
                colvarCf.ColumnName = "Cf"
                colvarCf.DataType = DbType.String
                colvarCf.IsPrimaryKey = False
                colvarCf.AutoIncrement = False
                colvarCf.IsNullable = True
                tblSchema.Columns.Add(colvarCf)
                Dim colvarDataCessacaoFuncao As New TableSchema.TableColumn(tblSchema)
                colvarDataCessacaoFuncao.ColumnName = "DataCessacaoFuncao"
                colvarDataCessacaoFuncao.DataType = DbType.DateTime
                colvarDataCessacaoFuncao.IsPrimaryKey = False
                colvarDataCessacaoFuncao.AutoIncrement = False
                colvarDataCessacaoFuncao.IsNullable = True
                tblSchema.Columns.Add(colvarDataCessacaoFuncao)
                Dim colvarDeleted As New TableSchema.TableColumn(tblSchema)
                colvarDeleted.ColumnName = "Deleted"
                colvarDeleted.DataType = DbType.Boolean
                colvarDeleted.IsPrimaryKey = False
                colvarDeleted.AutoIncrement = False
                colvarDeleted.IsNullable = True
                tblSchema.Columns.Add(colvarDeleted)
                Dim colvarDocente As New TableSchema.TableColumn(tblSchema)
                colvarDocente.ColumnName = "Docente"
                colvarDocente.DataType = DbType.Boolean
                colvarDocente.IsPrimaryKey = False
                colvarDocente.AutoIncrement = False
                colvarDocente.IsNullable = True
                tblSchema.Columns.Add(colvarDocente)
                Dim colvarId_Categoria As New TableSchema.TableColumn(tblSchema)
                colvarId_Categoria.ColumnName = "Id_Categoria"
                colvarId_Categoria.DataType = DbType.Int32
                colvarId_Categoria.IsPrimaryKey = False
                colvarId_Categoria.AutoIncrement = False
                colvarId_Categoria.IsNullable = True
                tblSchema.Columns.Add(colvarId_Categoria)
                Dim colvarId_CodPostal As New TableSchema.TableColumn(tblSchema)
                colvarId_CodPostal.ColumnName = "Id_CodPostal"
                colvarId_CodPostal.DataType = DbType.Int32
                colvarId_CodPostal.IsPrimaryKey = False
                colvarId_CodPostal.AutoIncrement = False
                colvarId_CodPostal.IsNullable = True
                tblSchema.Columns.Add(colvarId_CodPostal)
                Dim colvarMorada As New TableSchema.TableColumn(tblSchema)
                colvarMorada.ColumnName = "Morada"
                colvarMorada.DataType = DbType.String
                colvarMorada.IsPrimaryKey = False
                colvarMorada.AutoIncrement = False
                colvarMorada.IsNullable = True
                tblSchema.Columns.Add(colvarMorada)
                Dim colvarNome As New TableSchema.TableColumn(tblSchema)
                colvarNome.ColumnName = "Nome"
                colvarNome.DataType = DbType.String
                colvarNome.IsPrimaryKey = False
                colvarNome.AutoIncrement = False
                colvarNome.IsNullable = True
                tblSchema.Columns.Add(colvarNome)
                Dim colvarNumproc As New TableSchema.TableColumn(tblSchema)
                colvarNumproc.ColumnName = "Numproc"
                colvarNumproc.DataType = DbType.Int32
                colvarNumproc.IsPrimaryKey = False
                colvarNumproc.AutoIncrement = False
                colvarNumproc.IsNullable = True
                tblSchema.Columns.Add(colvarNumproc)
                Dim colvarVinculo As New TableSchema.TableColumn(tblSchema)
                colvarVinculo.ColumnName = "Vinculo"
                colvarVinculo.DataType = DbType.Int32
                colvarVinculo.IsPrimaryKey = False
                colvarVinculo.AutoIncrement = False
                colvarVinculo.IsNullable = True
                tblSchema.Columns.Add(colvarVinculo)
                BaseSchema = tblSchema
                DataService.Providers("SubSonicProviderPessoal").AddSchema("Pessoal", tblSchema)
            End If
        End Sub

        Public Shared ReadOnly Property ActivoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property CfColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property DataCessacaoFuncaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property DeletedColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property

        Public Shared ReadOnly Property DocenteColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property

        Public Shared ReadOnly Property Id_CategoriaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property

        Public Shared ReadOnly Property Id_CodPostalColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property

        Public Shared ReadOnly Property MoradaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property

        Public Shared ReadOnly Property NomeColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(9)
            End Get
        End Property

        Public Shared ReadOnly Property NumprocColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(10)
            End Get
        End Property

        Public Shared ReadOnly Property Pk_PessoalColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property VinculoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(11)
            End Get
        End Property

        Public Structure Columns
            Dim x As Integer
            Public Shared Pk_Pessoal As String = "Pk_Pessoal"
            Public Shared Activo As String = "Activo"
            Public Shared Cf As String = "Cf"
            Public Shared DataCessacaoFuncao As String = "DataCessacaoFuncao"
            Public Shared Deleted As String = "Deleted"
            Public Shared Docente As String = "Docente"
            Public Shared Id_Categoria As String = "Id_Categoria"
            Public Shared Id_CodPostal As String = "Id_CodPostal"
            Public Shared Morada As String = "Morada"
            Public Shared Nome As String = "Nome"
            Public Shared Numproc As String = "Numproc"
            Public Shared Vinculo As String = "Vinculo"
        End Structure
    End Class

End Namespace
