' Maps rows of the dbo table D_POCECargaHorariaPessoalValores, reached through the
' SubSonicProviderContabilidade provider, to an ActiveRecord object with one typed property per
' column. The table schema is built in code once, kept in the base class's shared BaseSchema and
' registered with the provider; constructors, the Schema property and the column accessors all
' build it before use. Typed properties read and write column values by the names in the Columns
' structure, turning NULL numbers, Booleans and dates into 0, False or 1900-01-01, with HasValue
' companions to tell NULL apart. Shared Insert and Update fill a fresh instance and save it under
' the current user name.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

Namespace DALContab
    ''' <summary>
    ''' Serializable, and each column property carries an XmlAttribute, so an instance serializes to
    ''' XML with one attribute per column; the HasValue companions are marked XmlIgnore and are left
    ''' out. Because the getters of nullable value columns turn NULL into 0, False or 1900-01-01,
    ''' serialized output shows those values rather than an absent attribute, and deserializing
    ''' writes them back as real values, not NULL.
    ''' </summary>
    <Serializable()>
    Public Class D_POCECargaHorariaPessoalValores
        Inherits ActiveRecord(Of D_POCECargaHorariaPessoalValores)
        

#Region "Constructors"
        ''' <summary>
        ''' Builds an empty record for inserting: the schema must exist first because SetDefaults
        ''' works from the column definitions, and MarkNew runs last so a later Save treats the
        ''' object as a new row rather than an existing one.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub
        
        ''' <summary>
        ''' Alternative new-record constructor. When useDatabaseDefaults is False no defaults are
        ''' applied at all, unlike the parameterless constructor, which always calls SetDefaults;
        ''' when True, ForceDefaults is used instead of SetDefaults. Either way the object ends
        ''' marked new.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ' Only this path calls ForceDefaults; the other constructors go through
                ' InitSetDefaults and SetDefaults instead.
                ForceDefaults()
            End If
            MarkNew()
        End Sub

        ''' <summary>
        ''' Thin wrapper shared by three constructors so they all apply defaults the same way before
        ''' marking new or loading.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub
        
        ''' <summary>
        ''' Loads an existing row by primary key value, so keyID is matched against
        ''' PK_CargaHorariaPessoalValores. Defaults are set before the load, so a column the load
        ''' does not fill keeps its default; the object is not marked new here, leaving that state
        ''' to LoadByKey.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub
        
        ''' <summary>
        ''' Loads a row where columnName equals columnValue; columnName should be one of the strings
        ''' in the Columns structure so it matches a column registered in the schema built by
        ''' GetTableSchema.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub
        
        ''' <summary>
        ''' Shared entry point every constructor calls first; it only delegates to GetTableSchema,
        ''' whose IsSchemaInitialized guard makes repeated calls cheap.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub
#End Region
     
#Region "Schema and Query Accessor"
        ''' <summary>
        ''' Shared access to the table definition for code that has no instance, such as CreateQuery
        ''' and the column accessor properties; it builds the schema on first use so callers never
        ''' see Nothing.
        ''' </summary>
        Public Shared ReadOnly Property Schema() As TableSchema.Table
            Get
                ' BaseSchema stays Nothing until GetTableSchema has run once; after that every
                ' read returns the same cached table object.
                If BaseSchema Is Nothing Then
                    SetSQLProps()
                End If
                Return BaseSchema
            End Get
        End Property

        ''' <summary>
        ''' Builds the table definition column by column and stores it. The order of the Columns.Add
        ''' calls fixes each column's index, and the accessor properties further down read
        ''' Schema.Columns(0) through Schema.Columns(29) by position, so inserting, removing or
        ''' reordering a column here means renumbering those accessors too.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            ' Guard so the definition is built and registered with the provider only once per
            ' type; later calls fall straight through to End If.
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim tblSchema As TableSchema.Table = New TableSchema.Table("D_POCECargaHorariaPessoalValores", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                ' A fresh, empty column collection; each TableColumn below is created with
                ' tblSchema as its owner and then appended in order.
                tblSchema.Columns = New TableSchema.TableColumnCollection()
                ' Qualifies the table as dbo.D_POCECargaHorariaPessoalValores in the SQL the
                ' provider builds.
                tblSchema.SchemaName = "dbo"
                'columns
                
                Dim colvarPKCargaHorariaPessoalValores As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarPKCargaHorariaPessoalValores.ColumnName = "PK_CargaHorariaPessoalValores"
                colvarPKCargaHorariaPessoalValores.DataType = DbType.Int32
                colvarPKCargaHorariaPessoalValores.MaxLength = 0
                ' AutoIncrement plus IsPrimaryKey marks this as the identity key: the database
                ' supplies its value on insert, which is why Insert never sets it while Update
                ' must.
                colvarPKCargaHorariaPessoalValores.AutoIncrement = true
                colvarPKCargaHorariaPessoalValores.IsNullable = false
                colvarPKCargaHorariaPessoalValores.IsPrimaryKey = true
                colvarPKCargaHorariaPessoalValores.IsForeignKey = false
                colvarPKCargaHorariaPessoalValores.IsReadOnly = false
                
                ' First column added, so it sits at index 0, which
                ' PK_CargaHorariaPessoalValoresColumn reads.
                tblSchema.Columns.Add(colvarPKCargaHorariaPessoalValores)
                
                Dim colvarFKCargaHorariaPessoal As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                ' Nullable Int32 column; the FK_CargaHorariaPessoal property maps NULL here to 0,
                ' and FK_CargaHorariaPessoalHasValue tells the two apart.
                colvarFKCargaHorariaPessoal.ColumnName = "FK_CargaHorariaPessoal"
                colvarFKCargaHorariaPessoal.DataType = DbType.Int32
                colvarFKCargaHorariaPessoal.MaxLength = 0
                colvarFKCargaHorariaPessoal.AutoIncrement = false
                colvarFKCargaHorariaPessoal.IsNullable = true
                colvarFKCargaHorariaPessoal.IsPrimaryKey = false
                ' Declared with IsForeignKey false, so the schema itself carries no link to
                ' another table for this column; any relation lives only in how callers use the
                ' value. The same holds for FkCargo at the end of the table.
                colvarFKCargaHorariaPessoal.IsForeignKey = false
                colvarFKCargaHorariaPessoal.IsReadOnly = false
                
                tblSchema.Columns.Add(colvarFKCargaHorariaPessoal)
                
                Dim colvarCodNivel1 As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarCodNivel1.ColumnName = "CodNivel1"
                ' AnsiString is a non-Unicode string type; MaxLength 50 is the declared column
                ' width for each of the five CodNivel columns.
                colvarCodNivel1.DataType = DbType.AnsiString
                colvarCodNivel1.MaxLength = 50
                colvarCodNivel1.AutoIncrement = false
                colvarCodNivel1.IsNullable = true
                colvarCodNivel1.IsPrimaryKey = false
                colvarCodNivel1.IsForeignKey = false
                colvarCodNivel1.IsReadOnly = false
                
                tblSchema.Columns.Add(colvarCodNivel1)
                
                Dim colvarCodNivel2 As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarCodNivel2.ColumnName = "CodNivel2"
                colvarCodNivel2.DataType = DbType.AnsiString
                colvarCodNivel2.MaxLength = 50
                colvarCodNivel2.AutoIncrement = false
                colvarCodNivel2.IsNullable = true
                colvarCodNivel2.IsPrimaryKey = false
                colvarCodNivel2.IsForeignKey = false
                colvarCodNivel2.IsReadOnly = false
                
                tblSchema.Columns.Add(colvarCodNivel2)
                
                Dim colvarCodNivel3 As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarCodNivel3.ColumnName = "CodNivel3"
                colvarCodNivel3.DataType = DbType.AnsiString
                colvarCodNivel3.MaxLength = 50
                colvarCodNivel3.AutoIncrement = false
                colvarCodNivel3.IsNullable = true
                colvarCodNivel3.IsPrimaryKey = false
                colvarCodNivel3.IsForeignKey = false
                colvarCodNivel3.IsReadOnly = false
                
                tblSchema.Columns.Add(colvarCodNivel3)
                
                Dim colvarCodNivel4 As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarCodNivel4.ColumnName = "CodNivel4"
                colvarCodNivel4.DataType = DbType.AnsiString
                colvarCodNivel4.MaxLength = 50
                colvarCodNivel4.AutoIncrement = false
                colvarCodNivel4.IsNullable = true
                colvarCodNivel4.IsPrimaryKey = false
                colvarCodNivel4.IsForeignKey = false
                colvarCodNivel4.IsReadOnly = false
                
                tblSchema.Columns.Add(colvarCodNivel4)
                
                Dim colvarCodNivel5 As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarCodNivel5.ColumnName = "CodNivel5"
                colvarCodNivel5.DataType = DbType.AnsiString
                colvarCodNivel5.MaxLength = 50
                colvarCodNivel5.AutoIncrement = false
                colvarCodNivel5.IsNullable = true
                colvarCodNivel5.IsPrimaryKey = false
                colvarCodNivel5.IsForeignKey = false
                colvarCodNivel5.IsReadOnly = false
                
                tblSchema.Columns.Add(colvarCodNivel5)
                
                Dim colvarNivel1 As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarNivel1.ColumnName = "Nivel1"
                colvarNivel1.DataType = DbType.AnsiString
                ' The five Nivel text columns are declared wider than their CodNivel counterparts,
                ' 255 against 50 characters.
                colvarNivel1.MaxLength = 255
                colvarNivel1.AutoIncrement = false
                colvarNivel1.IsNullable = true
                colvarNivel1.IsPrimaryKey = false
                colvarNivel1.IsForeignKey = false
                colvarNivel1.IsReadOnly = false
                
                tblSchema.Columns.Add(colvarNivel1)
                
                Dim colvarNivel2 As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarNivel2.ColumnName = "Nivel2"
                colvarNivel2.DataType = DbType.AnsiString
                colvarNivel2.MaxLength = 255
                colvarNivel2.AutoIncrement = false
                colvarNivel2.IsNullable = true
                colvarNivel2.IsPrimaryKey = false
                colvarNivel2.IsForeignKey = false
                colvarNivel2.IsReadOnly = false
                
                tblSchema.Columns.Add(colvarNivel2)
                
                Dim colvarNivel3 As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarNivel3.ColumnName = "Nivel3"
                colvarNivel3.DataType = DbType.AnsiString
                colvarNivel3.MaxLength = 255
                colvarNivel3.AutoIncrement = false
                colvarNivel3.IsNullable = true
                colvarNivel3.IsPrimaryKey = false
                colvarNivel3.IsForeignKey = false
                colvarNivel3.IsReadOnly = false
                
                tblSchema.Columns.Add(colvarNivel3)
                
                Dim colvarNivel4 As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarNivel4.ColumnName = "Nivel4"
                colvarNivel4.DataType = DbType.AnsiString
                colvarNivel4.MaxLength = 255
                colvarNivel4.AutoIncrement = false
                colvarNivel4.IsNullable = true
                colvarNivel4.IsPrimaryKey = false
                colvarNivel4.IsForeignKey = false
                colvarNivel4.IsReadOnly = false
                
                tblSchema.Columns.Add(colvarNivel4)
                
                Dim colvarNivel5 As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarNivel5.ColumnName = "Nivel5"
                colvarNivel5.DataType = DbType.AnsiString
                colvarNivel5.MaxLength = 255
                colvarNivel5.AutoIncrement = false
                colvarNivel5.IsNullable = true
                colvarNivel5.IsPrimaryKey = false
                colvarNivel5.IsForeignKey = false
                colvarNivel5.IsReadOnly = false
                
                tblSchema.Columns.Add(colvarNivel5)
                
                Dim colvarTurma As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarTurma.ColumnName = "Turma"
                colvarTurma.DataType = DbType.AnsiString
                colvarTurma.MaxLength = 50
                colvarTurma.AutoIncrement = false
                colvarTurma.IsNullable = true
                colvarTurma.IsPrimaryKey = false
                colvarTurma.IsForeignKey = false
                colvarTurma.IsReadOnly = false
                
                tblSchema.Columns.Add(colvarTurma)
                
                Dim colvarDisciplina As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarDisciplina.ColumnName = "Disciplina"
                colvarDisciplina.DataType = DbType.AnsiString
                colvarDisciplina.MaxLength = 255
                colvarDisciplina.AutoIncrement = false
                colvarDisciplina.IsNullable = true
                colvarDisciplina.IsPrimaryKey = false
                colvarDisciplina.IsForeignKey = false
                colvarDisciplina.IsReadOnly = false
                
                tblSchema.Columns.Add(colvarDisciplina)
                
                Dim colvarHoras As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarHoras.ColumnName = "Horas"
                ' Double column; its property returns 0.0 when the stored value is NULL, so
                ' HorasHasValue is the only way to know whether hours were recorded.
                colvarHoras.DataType = DbType.Double
                colvarHoras.MaxLength = 0
                colvarHoras.AutoIncrement = false
                colvarHoras.IsNullable = true
                colvarHoras.IsPrimaryKey = false
                colvarHoras.IsForeignKey = false
                colvarHoras.IsReadOnly = false
                
                tblSchema.Columns.Add(colvarHoras)
                
                Dim colvarCustoTipologia_unused As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarCustoTipologia_unused.ColumnName = "CustoTipologia_unused"
                ' Declared like Horas, a nullable Double, and mapped the same way to 0.0 on NULL
                ' by its property.
                colvarCustoTipologia_unused.DataType = DbType.Double
                colvarCustoTipologia_unused.MaxLength = 0
                colvarCustoTipologia_unused.AutoIncrement = false
                colvarCustoTipologia_unused.IsNullable = true
                colvarCustoTipologia_unused.IsPrimaryKey = false
                colvarCustoTipologia_unused.IsForeignKey = false
                colvarCustoTipologia_unused.IsReadOnly = false
                
                tblSchema.Columns.Add(colvarCustoTipologia_unused)
                
                Dim colvarNumAlunos As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarNumAlunos.ColumnName = "NumAlunos"
                ' Int32 column whose property returns 0 for NULL, so a stored 0 and a missing
                ' value read the same unless NumAlunosHasValue is checked.
                colvarNumAlunos.DataType = DbType.Int32
                colvarNumAlunos.MaxLength = 0
                colvarNumAlunos.AutoIncrement = false
                colvarNumAlunos.IsNullable = true
                colvarNumAlunos.IsPrimaryKey = false
                colvarNumAlunos.IsForeignKey = false
                colvarNumAlunos.IsReadOnly = false
                
                tblSchema.Columns.Add(colvarNumAlunos)
                
                Dim colvarCodTipoCusto As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarCodTipoCusto.ColumnName = "CodTipoCusto"
                colvarCodTipoCusto.DataType = DbType.AnsiString
                ' MaxLength 1, so CodTipoCusto is declared as a single-character code.
                colvarCodTipoCusto.MaxLength = 1
                colvarCodTipoCusto.AutoIncrement = false
                colvarCodTipoCusto.IsNullable = true
                colvarCodTipoCusto.IsPrimaryKey = false
                colvarCodTipoCusto.IsForeignKey = false
                colvarCodTipoCusto.IsReadOnly = false
                
                tblSchema.Columns.Add(colvarCodTipoCusto)
                
                Dim colvarIdEscola As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarIdEscola.ColumnName = "IdEscola"
                colvarIdEscola.DataType = DbType.Int32
                colvarIdEscola.MaxLength = 0
                colvarIdEscola.AutoIncrement = false
                colvarIdEscola.IsNullable = true
                colvarIdEscola.IsPrimaryKey = false
                colvarIdEscola.IsForeignKey = false
                colvarIdEscola.IsReadOnly = false
                
                tblSchema.Columns.Add(colvarIdEscola)
                
                Dim colvarIdNivel As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                ' IdEscola above and IdNivel here are plain nullable Int32 columns, each with a
                ' HasValue companion property below.
                colvarIdNivel.ColumnName = "IdNivel"
                colvarIdNivel.DataType = DbType.Int32
                colvarIdNivel.MaxLength = 0
                colvarIdNivel.AutoIncrement = false
                colvarIdNivel.IsNullable = true
                colvarIdNivel.IsPrimaryKey = false
                colvarIdNivel.IsForeignKey = false
                colvarIdNivel.IsReadOnly = false
                
                tblSchema.Columns.Add(colvarIdNivel)
                
                Dim colvarTipoEnsino As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarTipoEnsino.ColumnName = "TipoEnsino"
                colvarTipoEnsino.DataType = DbType.AnsiString
                colvarTipoEnsino.MaxLength = 100
                colvarTipoEnsino.AutoIncrement = false
                colvarTipoEnsino.IsNullable = true
                colvarTipoEnsino.IsPrimaryKey = false
                colvarTipoEnsino.IsForeignKey = false
                colvarTipoEnsino.IsReadOnly = false
                
                tblSchema.Columns.Add(colvarTipoEnsino)
                
                Dim colvarDocente As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarDocente.ColumnName = "Docente"
                ' Boolean column, nullable in the schema; its property returns False for NULL, so
                ' DocenteHasValue separates unset from an explicit False.
                colvarDocente.DataType = DbType.Boolean
                colvarDocente.MaxLength = 0
                colvarDocente.AutoIncrement = false
                colvarDocente.IsNullable = true
                colvarDocente.IsPrimaryKey = false
                colvarDocente.IsForeignKey = false
                colvarDocente.IsReadOnly = false
                
                tblSchema.Columns.Add(colvarDocente)
                
                Dim colvarNomePessoal As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarNomePessoal.ColumnName = "NomePessoal"
                colvarNomePessoal.DataType = DbType.AnsiString
                colvarNomePessoal.MaxLength = 255
                colvarNomePessoal.AutoIncrement = false
                colvarNomePessoal.IsNullable = true
                colvarNomePessoal.IsPrimaryKey = false
                colvarNomePessoal.IsForeignKey = false
                colvarNomePessoal.IsReadOnly = false
                
                tblSchema.Columns.Add(colvarNomePessoal)
                
                Dim colvarNIF As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarNIF.ColumnName = "NIF"
                colvarNIF.DataType = DbType.AnsiString
                ' Declared with MaxLength 15.
                colvarNIF.MaxLength = 15
                colvarNIF.AutoIncrement = false
                colvarNIF.IsNullable = true
                colvarNIF.IsPrimaryKey = false
                colvarNIF.IsForeignKey = false
                colvarNIF.IsReadOnly = false
                
                tblSchema.Columns.Add(colvarNIF)
                
                Dim colvarContaRefletida As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarContaRefletida.ColumnName = "ContaRefletida"
                colvarContaRefletida.DataType = DbType.AnsiString
                colvarContaRefletida.MaxLength = 50
                colvarContaRefletida.AutoIncrement = false
                colvarContaRefletida.IsNullable = true
                colvarContaRefletida.IsPrimaryKey = false
                colvarContaRefletida.IsForeignKey = false
                colvarContaRefletida.IsReadOnly = false
                
                tblSchema.Columns.Add(colvarContaRefletida)
                
                Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarCreatedOn.ColumnName = "CreatedOn"
                ' Nullable DateTime; both CreatedOn and ModifiedOn properties return New
                ' DateTime(1900, 1, 1) when the column is NULL.
                colvarCreatedOn.DataType = DbType.DateTime
                colvarCreatedOn.MaxLength = 0
                colvarCreatedOn.AutoIncrement = false
                colvarCreatedOn.IsNullable = true
                colvarCreatedOn.IsPrimaryKey = false
                colvarCreatedOn.IsForeignKey = false
                colvarCreatedOn.IsReadOnly = false
                
                tblSchema.Columns.Add(colvarCreatedOn)
                
                Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                ' CreatedBy and ModifiedBy are 100-character AnsiString columns alongside the two
                ' DateTime columns; Insert and Update set all four from their arguments before
                ' saving.
                colvarCreatedBy.ColumnName = "CreatedBy"
                colvarCreatedBy.DataType = DbType.AnsiString
                colvarCreatedBy.MaxLength = 100
                colvarCreatedBy.AutoIncrement = false
                colvarCreatedBy.IsNullable = true
                colvarCreatedBy.IsPrimaryKey = false
                colvarCreatedBy.IsForeignKey = false
                colvarCreatedBy.IsReadOnly = false
                
                tblSchema.Columns.Add(colvarCreatedBy)
                
                Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarModifiedOn.ColumnName = "ModifiedOn"
                colvarModifiedOn.DataType = DbType.DateTime
                colvarModifiedOn.MaxLength = 0
                colvarModifiedOn.AutoIncrement = false
                colvarModifiedOn.IsNullable = true
                colvarModifiedOn.IsPrimaryKey = false
                colvarModifiedOn.IsForeignKey = false
                colvarModifiedOn.IsReadOnly = false
                
                tblSchema.Columns.Add(colvarModifiedOn)
                
                Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarModifiedBy.ColumnName = "ModifiedBy"
                colvarModifiedBy.DataType = DbType.AnsiString
                colvarModifiedBy.MaxLength = 100
                colvarModifiedBy.AutoIncrement = false
                colvarModifiedBy.IsNullable = true
                colvarModifiedBy.IsPrimaryKey = false
                colvarModifiedBy.IsForeignKey = false
                colvarModifiedBy.IsReadOnly = false
                
                tblSchema.Columns.Add(colvarModifiedBy)
                
                Dim colvarFkCargo As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarFkCargo.ColumnName = "FkCargo"
                colvarFkCargo.DataType = DbType.Int32
                colvarFkCargo.MaxLength = 0
                colvarFkCargo.AutoIncrement = false
                colvarFkCargo.IsNullable = true
                colvarFkCargo.IsPrimaryKey = false
                colvarFkCargo.IsForeignKey = false
                colvarFkCargo.IsReadOnly = false
                
                ' Last column added, so it lands at index 29, the highest index FkCargoColumn
                ' reads; the table has 30 columns in all.
                tblSchema.Columns.Add(colvarFkCargo)
                
                ' The schema is cached in BaseSchema before being registered, so both the
                ' ActiveRecord base and queries run through the provider under the table name use
                ' the same definition object.
                BaseSchema = tblSchema
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_POCECargaHorariaPessoalValores", tblSchema)
            End If
        End Sub
#End Region
    
#Region "Query Accessor"
        ''' <summary>
        ''' Returns a SubSonic Query bound to this table's schema; going through Schema ensures the
        ''' table definition exists before the query is built.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function
#End Region

#Region "Default Settings"
		
        ''' <summary>
        ''' Gets or sets the  PK_CargaHorariaPessoalValores 
        ''' </summary>
        <XmlAttribute("PK_CargaHorariaPessoalValores")>
        Public Property PK_CargaHorariaPessoalValores() As Integer
            Get
                ' Read as a plain Integer with no Nothing check, because the schema declares the
                ' key column non-nullable.
                Return GetColumnValue(Of Integer)(Columns.PK_CargaHorariaPessoalValores)
            End Get
            Set
                SetColumnValue(Columns.PK_CargaHorariaPessoalValores, Value)
            End Set
        End Property
		  
        ''' <summary>
        ''' Gets or sets the  FK_CargaHorariaPessoal 
        ''' </summary>
        <XmlAttribute("FK_CargaHorariaPessoal")>
        Public Property FK_CargaHorariaPessoal() As Integer
            Get
                ' Pattern shared by every nullable Integer column: the value is read as Integer?,
                ' and NULL comes back as 0. A row with FK_CargaHorariaPessoal NULL and one holding
                ' 0 both return 0 here.
                Dim current As Integer? = GetColumnValue(Of Integer?)(Columns.FK_CargaHorariaPessoal)
                If Not current.HasValue Then
                    Return 0
                Else
                    Return current.Value
                End If
            End Get
            Set
                SetColumnValue(Columns.FK_CargaHorariaPessoal, Value)
            End Set
        End Property
		  
		
        ''' <summary>
        ''' Returns true if the  FK_CargaHorariaPessoal is Null or not
        ''' </summary>
        <XmlIgnore()>
        Public Property FK_CargaHorariaPessoalHasValue As Boolean
            Get
                ' True when the column holds any value, including 0; False only when it is NULL.
                If GetColumnValue(Of Integer?)(Columns.FK_CargaHorariaPessoal) is Nothing Then
                    Return False
                Else
                    Return True
                End If      
            End Get
            Set(ByVal value As Boolean)
                ' Setting False writes Nothing so the column becomes NULL. Setting True only fills
                ' in 0 when the column is currently NULL, so an existing value such as 42 is left
                ' unchanged.
                If value = False Then
                    SetColumnValue(Columns.FK_CargaHorariaPessoal, Nothing)
                Elseif value = True AND GetColumnValue(Of Integer?)(Columns.FK_CargaHorariaPessoal) Is Nothing Then
                    SetColumnValue(Columns.FK_CargaHorariaPessoal, 0)
                End If
            End Set
        End Property
		
        ''' <summary>
        ''' Gets or sets the  CodNivel1 
        ''' </summary>
        <XmlAttribute("CodNivel1")>
        Public Property CodNivel1() As String
            Get
                ' String columns need no null mapping: a NULL column comes back as Nothing, and
                ' there is no HasValue companion for them.
                Return GetColumnValue(Of String)(Columns.CodNivel1)
            End Get
            Set
                SetColumnValue(Columns.CodNivel1, Value)
            End Set
        End Property
		  
        ''' <summary>
        ''' Gets or sets the  CodNivel2 
        ''' </summary>
        <XmlAttribute("CodNivel2")>
        Public Property CodNivel2() As String
            Get
                Return GetColumnValue(Of String)(Columns.CodNivel2)
            End Get
            Set
                SetColumnValue(Columns.CodNivel2, Value)
            End Set
        End Property
		  
        ''' <summary>
        ''' Gets or sets the  CodNivel3 
        ''' </summary>
        <XmlAttribute("CodNivel3")>
        Public Property CodNivel3() As String
            Get
                Return GetColumnValue(Of String)(Columns.CodNivel3)
            End Get
            Set
                SetColumnValue(Columns.CodNivel3, Value)
            End Set
        End Property
		  
        ''' <summary>
        ''' Gets or sets the  CodNivel4 
        ''' </summary>
        <XmlAttribute("CodNivel4")>
        Public Property CodNivel4() As String
            Get
                Return GetColumnValue(Of String)(Columns.CodNivel4)
            End Get
            Set
                SetColumnValue(Columns.CodNivel4, Value)
            End Set
        End Property
		  
        ''' <summary>
        ''' Gets or sets the  CodNivel5 
        ''' </summary>
        <XmlAttribute("CodNivel5")>
        Public Property CodNivel5() As String
            Get
                Return GetColumnValue(Of String)(Columns.CodNivel5)
            End Get
            Set
                SetColumnValue(Columns.CodNivel5, Value)
            End Set
        End Property
		  
        ''' <summary>
        ''' Gets or sets the  Nivel1 
        ''' </summary>
        <XmlAttribute("Nivel1")>
        Public Property Nivel1() As String
            Get
                Return GetColumnValue(Of String)(Columns.Nivel1)
            End Get
            Set
                SetColumnValue(Columns.Nivel1, Value)
            End Set
        End Property
		  
        ''' <summary>
        ''' Gets or sets the  Nivel2 
        ''' </summary>
        <XmlAttribute("Nivel2")>
        Public Property Nivel2() As String
            Get
                Return GetColumnValue(Of String)(Columns.Nivel2)
            End Get
            Set
                SetColumnValue(Columns.Nivel2, Value)
            End Set
        End Property
		  
        ''' <summary>
        ''' Gets or sets the  Nivel3 
        ''' </summary>
        <XmlAttribute("Nivel3")>
        Public Property Nivel3() As String
            Get
                Return GetColumnValue(Of String)(Columns.Nivel3)
            End Get
            Set
                SetColumnValue(Columns.Nivel3, Value)
            End Set
        End Property
		  
        ''' <summary>
        ''' Gets or sets the  Nivel4 
        ''' </summary>
        <XmlAttribute("Nivel4")>
        Public Property Nivel4() As String
            Get
                Return GetColumnValue(Of String)(Columns.Nivel4)
            End Get
            Set
                SetColumnValue(Columns.Nivel4, Value)
            End Set
        End Property
		  
        ''' <summary>
        ''' Gets or sets the  Nivel5 
        ''' </summary>
        <XmlAttribute("Nivel5")>
        Public Property Nivel5() As String
            Get
                Return GetColumnValue(Of String)(Columns.Nivel5)
            End Get
            Set
                SetColumnValue(Columns.Nivel5, Value)
            End Set
        End Property
		  
        ''' <summary>
        ''' Gets or sets the  Turma 
        ''' </summary>
        <XmlAttribute("Turma")>
        Public Property Turma() As String
            Get
                Return GetColumnValue(Of String)(Columns.Turma)
            End Get
            Set
                SetColumnValue(Columns.Turma, Value)
            End Set
        End Property
		  
        ''' <summary>
        ''' Gets or sets the  Disciplina 
        ''' </summary>
        <XmlAttribute("Disciplina")>
        Public Property Disciplina() As String
            Get
                Return GetColumnValue(Of String)(Columns.Disciplina)
            End Get
            Set
                SetColumnValue(Columns.Disciplina, Value)
            End Set
        End Property
		  
        ''' <summary>
        ''' Gets or sets the  Horas 
        ''' </summary>
        <XmlAttribute("Horas")>
        Public Property Horas() As Double
            Get
                ' Worked case: with Horas NULL this returns 0.0 and HorasHasValue is False; after
                ' Horas = 7.5 the getter returns 7.5 and HorasHasValue turns True.
                Dim current As Double? = GetColumnValue(Of Double?)(Columns.Horas)
                If Not current.HasValue Then
                    Return 0.0
                Else
                    Return current.Value
                End If
            End Get
            Set
                SetColumnValue(Columns.Horas, Value)
            End Set
        End Property
		  
		
        ''' <summary>
        ''' Returns true if the  Horas is Null or not
        ''' </summary>
        <XmlIgnore()>
        Public Property HorasHasValue As Boolean
            Get
                If GetColumnValue(Of Double?)(Columns.Horas) is Nothing Then
                    Return False
                Else
                    Return True
                End If      
            End Get
            Set(ByVal value As Boolean)
                ' Setting HorasHasValue = False after Horas = 7.5 writes Nothing, so the getter
                ' returns 0.0 again and the column is saved as NULL.
                If value = False Then
                    SetColumnValue(Columns.Horas, Nothing)
                Elseif value = True AND GetColumnValue(Of Double?)(Columns.Horas) Is Nothing Then
                    ' Only reached when the column is NULL; if Horas already holds 7.5, setting
                    ' HorasHasValue = True keeps 7.5.
                    SetColumnValue(Columns.Horas, 0)
                End If
            End Set
        End Property
		
        ''' <summary>
        ''' Gets or sets the  CustoTipologia_unused 
        ''' </summary>
        <XmlAttribute("CustoTipologia_unused")>
        Public Property CustoTipologia_unused() As Double
            Get
                ' Same NULL-to-0.0 mapping as Horas; only the HasValue companion shows whether a
                ' value is stored.
                Dim current As Double? = GetColumnValue(Of Double?)(Columns.CustoTipologia_unused)
                If Not current.HasValue Then
                    Return 0.0
                Else
                    Return current.Value
                End If
            End Get
            Set
                SetColumnValue(Columns.CustoTipologia_unused, Value)
            End Set
        End Property
		  
		
        ''' <summary>
        ''' Returns true if the  CustoTipologia_unused is Null or not
        ''' </summary>
        <XmlIgnore()>
        Public Property CustoTipologia_unusedHasValue As Boolean
            Get
                If GetColumnValue(Of Double?)(Columns.CustoTipologia_unused) is Nothing Then
                    Return False
                Else
                    Return True
                End If      
            End Get
            Set(ByVal value As Boolean)
                If value = False Then
                    SetColumnValue(Columns.CustoTipologia_unused, Nothing)
                Elseif value = True AND GetColumnValue(Of Double?)(Columns.CustoTipologia_unused) Is Nothing Then
                    SetColumnValue(Columns.CustoTipologia_unused, 0)
                End If
            End Set
        End Property
		
        ''' <summary>
        ''' Gets or sets the  NumAlunos 
        ''' </summary>
        <XmlAttribute("NumAlunos")>
        Public Property NumAlunos() As Integer
            Get
                ' NULL maps to 0 here, so a count of 0 and a missing count look alike through this
                ' property.
                Dim current As Integer? = GetColumnValue(Of Integer?)(Columns.NumAlunos)
                If Not current.HasValue Then
                    Return 0
                Else
                    Return current.Value
                End If
            End Get
            Set
                SetColumnValue(Columns.NumAlunos, Value)
            End Set
        End Property
		  
		
        ''' <summary>
        ''' Returns true if the  NumAlunos is Null or not
        ''' </summary>
        <XmlIgnore()>
        Public Property NumAlunosHasValue As Boolean
            Get
                If GetColumnValue(Of Integer?)(Columns.NumAlunos) is Nothing Then
                    Return False
                Else
                    Return True
                End If      
            End Get
            Set(ByVal value As Boolean)
                If value = False Then
                    SetColumnValue(Columns.NumAlunos, Nothing)
                Elseif value = True AND GetColumnValue(Of Integer?)(Columns.NumAlunos) Is Nothing Then
                    SetColumnValue(Columns.NumAlunos, 0)
                End If
            End Set
        End Property
		
        ''' <summary>
        ''' Gets or sets the  CodTipoCusto 
        ''' </summary>
        <XmlAttribute("CodTipoCusto")>
        Public Property CodTipoCusto() As String
            Get
                Return GetColumnValue(Of String)(Columns.CodTipoCusto)
            End Get
            Set
                SetColumnValue(Columns.CodTipoCusto, Value)
            End Set
        End Property
		  
        ''' <summary>
        ''' Gets or sets the  IdEscola 
        ''' </summary>
        <XmlAttribute("IdEscola")>
        Public Property IdEscola() As Integer
            Get
                ' IdEscola, IdNivel and FkCargo follow the same Integer? to 0 mapping as
                ' FK_CargaHorariaPessoal.
                Dim current As Integer? = GetColumnValue(Of Integer?)(Columns.IdEscola)
                If Not current.HasValue Then
                    Return 0
                Else
                    Return current.Value
                End If
            End Get
            Set
                SetColumnValue(Columns.IdEscola, Value)
            End Set
        End Property
		  
		
        ''' <summary>
        ''' Returns true if the  IdEscola is Null or not
        ''' </summary>
        <XmlIgnore()>
        Public Property IdEscolaHasValue As Boolean
            Get
                If GetColumnValue(Of Integer?)(Columns.IdEscola) is Nothing Then
                    Return False
                Else
                    Return True
                End If      
            End Get
            Set(ByVal value As Boolean)
                If value = False Then
                    SetColumnValue(Columns.IdEscola, Nothing)
                Elseif value = True AND GetColumnValue(Of Integer?)(Columns.IdEscola) Is Nothing Then
                    SetColumnValue(Columns.IdEscola, 0)
                End If
            End Set
        End Property
		
        ''' <summary>
        ''' Gets or sets the  IdNivel 
        ''' </summary>
        <XmlAttribute("IdNivel")>
        Public Property IdNivel() As Integer
            Get
                Dim current As Integer? = GetColumnValue(Of Integer?)(Columns.IdNivel)
                If Not current.HasValue Then
                    Return 0
                Else
                    Return current.Value
                End If
            End Get
            Set
                SetColumnValue(Columns.IdNivel, Value)
            End Set
        End Property
		  
		
        ''' <summary>
        ''' Returns true if the  IdNivel is Null or not
        ''' </summary>
        <XmlIgnore()>
        Public Property IdNivelHasValue As Boolean
            Get
                If GetColumnValue(Of Integer?)(Columns.IdNivel) is Nothing Then
                    Return False
                Else
                    Return True
                End If      
            End Get
            Set(ByVal value As Boolean)
                If value = False Then
                    SetColumnValue(Columns.IdNivel, Nothing)
                Elseif value = True AND GetColumnValue(Of Integer?)(Columns.IdNivel) Is Nothing Then
                    SetColumnValue(Columns.IdNivel, 0)
                End If
            End Set
        End Property
		
        ''' <summary>
        ''' Gets or sets the  TipoEnsino 
        ''' </summary>
        <XmlAttribute("TipoEnsino")>
        Public Property TipoEnsino() As String
            Get
                Return GetColumnValue(Of String)(Columns.TipoEnsino)
            End Get
            Set
                SetColumnValue(Columns.TipoEnsino, Value)
            End Set
        End Property
		  
        ''' <summary>
        ''' Gets or sets the  Docente 
        ''' </summary>
        <XmlAttribute("Docente")>
        Public Property Docente() As Boolean
            Get
                ' NULL reads as False, the same as a stored False.
                Dim current As Boolean? = GetColumnValue(Of Boolean?)(Columns.Docente)
                If Not current.HasValue Then
                    Return False
                Else
                    Return current.Value
                End If
            End Get
            Set
                SetColumnValue(Columns.Docente, Value)
            End Set
        End Property
		  
		
        ''' <summary>
        ''' Returns true if the  Docente is Null or not
        ''' </summary>
        <XmlIgnore()>
        Public Property DocenteHasValue As Boolean
            Get
                If GetColumnValue(Of Boolean?)(Columns.Docente) is Nothing Then
                    Return False
                Else
                    Return True
                End If      
            End Get
            Set(ByVal value As Boolean)
                If value = False Then
                    SetColumnValue(Columns.Docente, Nothing)
                Elseif value = True AND GetColumnValue(Of Boolean?)(Columns.Docente) Is Nothing Then
                    ' When DocenteHasValue is set to True on a NULL column, the value written is
                    ' False, matching what the getter already reported for NULL.
                    SetColumnValue(Columns.Docente, false)
                End If
            End Set
        End Property
		
        ''' <summary>
        ''' Gets or sets the  NomePessoal 
        ''' </summary>
        <XmlAttribute("NomePessoal")>
        Public Property NomePessoal() As String
            Get
                Return GetColumnValue(Of String)(Columns.NomePessoal)
            End Get
            Set
                SetColumnValue(Columns.NomePessoal, Value)
            End Set
        End Property
		  
        ''' <summary>
        ''' Gets or sets the  NIF 
        ''' </summary>
        <XmlAttribute("NIF")>
        Public Property NIF() As String
            Get
                Return GetColumnValue(Of String)(Columns.NIF)
            End Get
            Set
                SetColumnValue(Columns.NIF, Value)
            End Set
        End Property
		  
        ''' <summary>
        ''' Gets or sets the  ContaRefletida 
        ''' </summary>
        <XmlAttribute("ContaRefletida")>
        Public Property ContaRefletida() As String
            Get
                Return GetColumnValue(Of String)(Columns.ContaRefletida)
            End Get
            Set
                SetColumnValue(Columns.ContaRefletida, Value)
            End Set
        End Property
		  
        ''' <summary>
        ''' Gets or sets the  CreatedOn 
        ''' </summary>
        <XmlAttribute("CreatedOn")>
        Public Property CreatedOn() As DateTime
            Get
                ' A NULL date is reported as the fixed value 1 January 1900 rather than
                ' DateTime.MinValue; check CreatedOnHasValue to tell this value apart from a real
                ' date.
                Dim result As DateTime
                Dim current As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If Not current.HasValue Then
                    result = New DateTime(1900, 1, 1)
                Else
                    result = current.Value
                End If
                Return result
            End Get
            Set
                SetColumnValue(Columns.CreatedOn, Value)
            End Set
        End Property
		  
		
        ''' <summary>
        ''' Returns true if the  CreatedOn is Null or not
        ''' </summary>
        <XmlIgnore()>
        Public Property CreatedOnHasValue As Boolean
            Get
                If GetColumnValue(Of DateTime?)(Columns.CreatedOn) is Nothing Then
                    Return False
                Else
                    Return True
                End If      
            End Get
            Set(ByVal value As Boolean)
                If value = False Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                Elseif value = True AND GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing Then
                    ' Filling a NULL CreatedOn writes the same 1900-01-01 value the getter returns
                    ' for NULL, so the getter's result is the same before and after.
                    SetColumnValue(Columns.CreatedOn, new DateTime(1900,1,1))
                End If
            End Set
        End Property
		
        ''' <summary>
        ''' Gets or sets the  CreatedBy 
        ''' </summary>
        <XmlAttribute("CreatedBy")>
        Public Property CreatedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.CreatedBy)
            End Get
            Set
                SetColumnValue(Columns.CreatedBy, Value)
            End Set
        End Property
		  
        ''' <summary>
        ''' Gets or sets the  ModifiedOn 
        ''' </summary>
        <XmlAttribute("ModifiedOn")>
        Public Property ModifiedOn() As DateTime
            Get
                Dim result As DateTime
                ' Same 1900-01-01 mapping for NULL as CreatedOn.
                Dim current As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If Not current.HasValue Then
                    result = New DateTime(1900, 1, 1)
                Else
                    result = current.Value
                End If
                Return result
            End Get
            Set
                SetColumnValue(Columns.ModifiedOn, Value)
            End Set
        End Property
		  
		
        ''' <summary>
        ''' Returns true if the  ModifiedOn is Null or not
        ''' </summary>
        <XmlIgnore()>
        Public Property ModifiedOnHasValue As Boolean
            Get
                If GetColumnValue(Of DateTime?)(Columns.ModifiedOn) is Nothing Then
                    Return False
                Else
                    Return True
                End If      
            End Get
            Set(ByVal value As Boolean)
                If value = False Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                Elseif value = True AND GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing Then
                    SetColumnValue(Columns.ModifiedOn, new DateTime(1900,1,1))
                End If
            End Set
        End Property
		
        ''' <summary>
        ''' Gets or sets the  ModifiedBy 
        ''' </summary>
        <XmlAttribute("ModifiedBy")>
        Public Property ModifiedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.ModifiedBy)
            End Get
            Set
                SetColumnValue(Columns.ModifiedBy, Value)
            End Set
        End Property
		  
        ''' <summary>
        ''' Gets or sets the  FkCargo 
        ''' </summary>
        <XmlAttribute("FkCargo")>
        Public Property FkCargo() As Integer
            Get
                ' Last nullable Integer column, mapped like the others: NULL reads as 0.
                Dim current As Integer? = GetColumnValue(Of Integer?)(Columns.FkCargo)
                If Not current.HasValue Then
                    Return 0
                Else
                    Return current.Value
                End If
            End Get
            Set
                SetColumnValue(Columns.FkCargo, Value)
            End Set
        End Property
		  
		
        ''' <summary>
        ''' Returns true if the  FkCargo is Null or not
        ''' </summary>
        <XmlIgnore()>
        Public Property FkCargoHasValue As Boolean
            Get
                If GetColumnValue(Of Integer?)(Columns.FkCargo) is Nothing Then
                    Return False
                Else
                    Return True
                End If      
            End Get
            Set(ByVal value As Boolean)
                If value = False Then
                    SetColumnValue(Columns.FkCargo, Nothing)
                Elseif value = True AND GetColumnValue(Of Integer?)(Columns.FkCargo) Is Nothing Then
                    SetColumnValue(Columns.FkCargo, 0)
                End If
            End Set
        End Property
		
#End Region

#Region "Inserts and Updates"
        ''' <summary>
        ''' Inserts an item into the database.
        ''' </summary>
        Public Shared Sub Insert(Byval varFK_CargaHorariaPessoal As Integer	,Byval varCodNivel1 As String	,Byval varCodNivel2 As String	,Byval varCodNivel3 As String	,Byval varCodNivel4 As String	,Byval varCodNivel5 As String	,Byval varNivel1 As String	,Byval varNivel2 As String	,Byval varNivel3 As String	,Byval varNivel4 As String	,Byval varNivel5 As String	,Byval varTurma As String	,Byval varDisciplina As String	,Byval varHoras As Double	,Byval varCustoTipologia_unused As Double	,Byval varNumAlunos As Integer	,Byval varCodTipoCusto As String	,Byval varIdEscola As Integer	,Byval varIdNivel As Integer	,Byval varTipoEnsino As String	,Byval varDocente As Boolean	,Byval varNomePessoal As String	,Byval varNIF As String	,Byval varContaRefletida As String	,Byval varCreatedOn As DateTime	,Byval varCreatedBy As String	,Byval varModifiedOn As DateTime	,Byval varModifiedBy As String	,Byval varFkCargo As Integer)
            ' The parameterless constructor runs, so the item has the schema, defaults and the
            ' new-record mark before any column is set, and Save inserts a row.
            Dim item As New D_POCECargaHorariaPessoalValores()
			
            ' Value-type arguments always go through setters that store a real value, so Insert
            ' never writes NULL into an Integer, Double, Boolean or DateTime column: passing 0 for
            ' varIdEscola stores 0. A NULL there needs an instance with IdEscolaHasValue set to
            ' False instead.
            item.FK_CargaHorariaPessoal = varFK_CargaHorariaPessoal
			
            item.CodNivel1 = varCodNivel1
			
            item.CodNivel2 = varCodNivel2
			
            item.CodNivel3 = varCodNivel3
			
            item.CodNivel4 = varCodNivel4
			
            item.CodNivel5 = varCodNivel5
			
            item.Nivel1 = varNivel1
			
            item.Nivel2 = varNivel2
			
            item.Nivel3 = varNivel3
			
            item.Nivel4 = varNivel4
			
            item.Nivel5 = varNivel5
			
            item.Turma = varTurma
			
            item.Disciplina = varDisciplina
			
            ' Stores the Double as given; 0.0 is saved as 0, not as NULL.
            item.Horas = varHoras
			
            item.CustoTipologia_unused = varCustoTipologia_unused
			
            item.NumAlunos = varNumAlunos
			
            item.CodTipoCusto = varCodTipoCusto
			
            item.IdEscola = varIdEscola
			
            item.IdNivel = varIdNivel
			
            item.TipoEnsino = varTipoEnsino
			
            ' A Boolean argument always stores True or False, never NULL.
            item.Docente = varDocente
			
            item.NomePessoal = varNomePessoal
			
            item.NIF = varNIF
			
            item.ContaRefletida = varContaRefletida
			
            ' Inserted as given; a caller passing New DateTime(1900, 1, 1) stores that date rather
            ' than NULL, even though the getter uses the same value to report NULL.
            item.CreatedOn = varCreatedOn
			
            item.CreatedBy = varCreatedBy
			
            item.ModifiedOn = varModifiedOn
			
            item.ModifiedBy = varModifiedBy
			
            item.FkCargo = varFkCargo
			
		
            ' Inside a web request the name comes from the HTTP context's user; outside one, for
            ' example in a background job, the current thread's principal supplies it. Save
            ' receives this name as the user performing the change.
            If HttpContext.Current IsNot Nothing Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub
	
        ''' <summary>
        ''' Updates an item in the database.
        ''' </summary>
        Public Shared Sub Update(Byval varPK_CargaHorariaPessoalValores As Integer	,Byval varFK_CargaHorariaPessoal As Integer	,Byval varCodNivel1 As String	,Byval varCodNivel2 As String	,Byval varCodNivel3 As String	,Byval varCodNivel4 As String	,Byval varCodNivel5 As String	,Byval varNivel1 As String	,Byval varNivel2 As String	,Byval varNivel3 As String	,Byval varNivel4 As String	,Byval varNivel5 As String	,Byval varTurma As String	,Byval varDisciplina As String	,Byval varHoras As Double	,Byval varCustoTipologia_unused As Double	,Byval varNumAlunos As Integer	,Byval varCodTipoCusto As String	,Byval varIdEscola As Integer	,Byval varIdNivel As Integer	,Byval varTipoEnsino As String	,Byval varDocente As Boolean	,Byval varNomePessoal As String	,Byval varNIF As String	,Byval varContaRefletida As String	,Byval varCreatedOn As DateTime	,Byval varCreatedBy As String	,Byval varModifiedOn As DateTime	,Byval varModifiedBy As String	,Byval varFkCargo As Integer)
            ' Builds a new instance instead of loading the row, then sets every column from the
            ' arguments, so each column is overwritten: values the caller does not mean to change
            ' must be passed back as they currently are.
            Dim item As New D_POCECargaHorariaPessoalValores()
			
                ' The key identifies which row the update targets; it must match an existing
                ' PK_CargaHorariaPessoalValores value.
                item.PK_CargaHorariaPessoalValores = varPK_CargaHorariaPessoalValores
			
                item.FK_CargaHorariaPessoal = varFK_CargaHorariaPessoal
			
                item.CodNivel1 = varCodNivel1
			
                item.CodNivel2 = varCodNivel2
			
                item.CodNivel3 = varCodNivel3
			
                item.CodNivel4 = varCodNivel4
			
                item.CodNivel5 = varCodNivel5
			
                item.Nivel1 = varNivel1
			
                item.Nivel2 = varNivel2
			
                item.Nivel3 = varNivel3
			
                item.Nivel4 = varNivel4
			
                item.Nivel5 = varNivel5
			
                item.Turma = varTurma
			
                item.Disciplina = varDisciplina
			
                item.Horas = varHoras
			
                item.CustoTipologia_unused = varCustoTipologia_unused
			
                item.NumAlunos = varNumAlunos
			
                item.CodTipoCusto = varCodTipoCusto
			
                item.IdEscola = varIdEscola
			
                item.IdNivel = varIdNivel
			
                item.TipoEnsino = varTipoEnsino
			
                item.Docente = varDocente
			
                item.NomePessoal = varNomePessoal
			
                item.NIF = varNIF
			
                item.ContaRefletida = varContaRefletida
			
                ' CreatedOn and CreatedBy are written from the arguments on update as well, so
                ' passing fresh values here replaces the original creation data.
                item.CreatedOn = varCreatedOn
			
                item.CreatedBy = varCreatedBy
			
                item.ModifiedOn = varModifiedOn
			
                item.ModifiedBy = varModifiedBy
			
                item.FkCargo = varFkCargo
			
            ' The default constructor marked the item as new; clearing IsNew here makes Save issue
            ' an update for the row with the given key instead of inserting a new row.
            item.IsNew = false
			
            ' Same user-name source as Insert: the HTTP context user inside a request, the thread
            ' principal otherwise.
            If HttpContext.Current IsNot Nothing Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub
	
#End Region

#Region "Columns Struct"
        ''' <summary>
        ''' Each accessor returns the column definition by its position in Schema.Columns, relying
        ''' on the Add order in GetTableSchema; the key is at index 0.
        ''' </summary>
        Public Shared ReadOnly Property PK_CargaHorariaPessoalValoresColumn() As TableSchema.TableColumn
            Get
                ' Index 0 is valid only because the key column is the first one added in
                ' GetTableSchema.
                Return Schema.Columns(0)
            End Get
        End Property
        
        Public Shared ReadOnly Property FK_CargaHorariaPessoalColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property
        
        Public Shared ReadOnly Property CodNivel1Column() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property
        
        Public Shared ReadOnly Property CodNivel2Column() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property
        
        Public Shared ReadOnly Property CodNivel3Column() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property
        
        Public Shared ReadOnly Property CodNivel4Column() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property
        
        Public Shared ReadOnly Property CodNivel5Column() As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property
        
        Public Shared ReadOnly Property Nivel1Column() As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property
        
        Public Shared ReadOnly Property Nivel2Column() As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property
        
        Public Shared ReadOnly Property Nivel3Column() As TableSchema.TableColumn
            Get
                Return Schema.Columns(9)
            End Get
        End Property
        
        Public Shared ReadOnly Property Nivel4Column() As TableSchema.TableColumn
            Get
                Return Schema.Columns(10)
            End Get
        End Property
        
        Public Shared ReadOnly Property Nivel5Column() As TableSchema.TableColumn
            Get
                Return Schema.Columns(11)
            End Get
        End Property
        
        Public Shared ReadOnly Property TurmaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(12)
            End Get
        End Property
        
        Public Shared ReadOnly Property DisciplinaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(13)
            End Get
        End Property
        
        ''' <summary>
        ''' Horas is the fifteenth column added, hence index 14.
        ''' </summary>
        Public Shared ReadOnly Property HorasColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(14)
            End Get
        End Property
        
        Public Shared ReadOnly Property CustoTipologia_unusedColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(15)
            End Get
        End Property
        
        Public Shared ReadOnly Property NumAlunosColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(16)
            End Get
        End Property
        
        Public Shared ReadOnly Property CodTipoCustoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(17)
            End Get
        End Property
        
        Public Shared ReadOnly Property IdEscolaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(18)
            End Get
        End Property
        
        Public Shared ReadOnly Property IdNivelColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(19)
            End Get
        End Property
        
        Public Shared ReadOnly Property TipoEnsinoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(20)
            End Get
        End Property
        
        Public Shared ReadOnly Property DocenteColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(21)
            End Get
        End Property
        
        Public Shared ReadOnly Property NomePessoalColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(22)
            End Get
        End Property
        
        Public Shared ReadOnly Property NIFColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(23)
            End Get
        End Property
        
        ''' <summary>
        ''' ContaRefletida is the twenty-fifth column added, so its index is 24.
        ''' </summary>
        Public Shared ReadOnly Property ContaRefletidaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(24)
            End Get
        End Property
        
        Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(25)
            End Get
        End Property
        
        Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(26)
            End Get
        End Property
        
        Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(27)
            End Get
        End Property
        
        Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(28)
            End Get
        End Property
        
        Public Shared ReadOnly Property FkCargoColumn() As TableSchema.TableColumn
            Get
                ' FkCargo is the thirtieth and last column added, so its index is 29, the top of
                ' the range.
                Return Schema.Columns(29)
            End Get
        End Property
        
#End Region

#Region "Columns"
        ''' <summary>
        ''' Holds the column-name strings the typed properties pass to GetColumnValue and
        ''' SetColumnValue; each must equal the ColumnName given in GetTableSchema or lookups will
        ''' not find the column.
        ''' </summary>
        Public Structure Columns

            ''' <summary>
            ''' A Visual Basic Structure must declare at least one instance field or event, and all
            ''' the other members here are Shared, so this field is what lets the structure compile.
            ''' </summary>
            Public x As Integer
            ''' <summary>
            ''' The fields are Shared and not ReadOnly, so assigning one changes the column name
            ''' used by every instance of the class.
            ''' </summary>
            Public Shared PK_CargaHorariaPessoalValores As String = "PK_CargaHorariaPessoalValores"
            Public Shared FK_CargaHorariaPessoal As String = "FK_CargaHorariaPessoal"
            Public Shared CodNivel1 As String = "CodNivel1"
            Public Shared CodNivel2 As String = "CodNivel2"
            Public Shared CodNivel3 As String = "CodNivel3"
            Public Shared CodNivel4 As String = "CodNivel4"
            Public Shared CodNivel5 As String = "CodNivel5"
            Public Shared Nivel1 As String = "Nivel1"
            Public Shared Nivel2 As String = "Nivel2"
            Public Shared Nivel3 As String = "Nivel3"
            Public Shared Nivel4 As String = "Nivel4"
            Public Shared Nivel5 As String = "Nivel5"
            Public Shared Turma As String = "Turma"
            Public Shared Disciplina As String = "Disciplina"
            Public Shared Horas As String = "Horas"
            ''' <summary>
            ''' The name string matches the schema column exactly, including the _unused suffix.
            ''' </summary>
            Public Shared CustoTipologia_unused As String = "CustoTipologia_unused"
            Public Shared NumAlunos As String = "NumAlunos"
            Public Shared CodTipoCusto As String = "CodTipoCusto"
            Public Shared IdEscola As String = "IdEscola"
            Public Shared IdNivel As String = "IdNivel"
            Public Shared TipoEnsino As String = "TipoEnsino"
            Public Shared Docente As String = "Docente"
            Public Shared NomePessoal As String = "NomePessoal"
            Public Shared NIF As String = "NIF"
            Public Shared ContaRefletida As String = "ContaRefletida"
            Public Shared CreatedOn As String = "CreatedOn"
            Public Shared CreatedBy As String = "CreatedBy"
            Public Shared ModifiedOn As String = "ModifiedOn"
            Public Shared ModifiedBy As String = "ModifiedBy"
            ''' <summary>
            ''' Last name string, matching the FkCargo column added at index 29.
            ''' </summary>
            Public Shared FkCargo As String = "FkCargo"
        End Structure

#End Region

    End Class
End Namespace
