' Maps one row of the D_SaldosIniciaisValores table onto a SubSonic ActiveRecord and adds a
' D_TipoAcesso collection that can filter itself in memory. Every constructor first makes sure the
' shared table schema exists. That schema is built once, stored in BaseSchema and registered with
' the "SubSonicProviderContabilidade" provider, so queries can find it by table name. The typed
' properties read and write column values through the name strings in Columns, and the positional
' column accessors depend on the order in which the schema adds its columns. The shared Insert and
' Update helpers fill a new instance from their arguments and save it under the current web user
' or thread principal name.
Imports InovarDal.DAL
Imports SubSonic
Imports System.Drawing
Imports MilaLia.Core
Imports Inovar
Imports System.Data
Imports System.Threading
Imports System.Web
Imports Inovar.Models
Imports System.Collections.Generic
Imports System.Xml.Serialization

Namespace DALContab

    ''' <summary>
    ''' Represents a record in the D_SaldosIniciaisValores table of the database.
    ''' </summary>
    <Serializable> Public Class D_SaldosIniciaisValores
        Inherits ActiveRecord(Of D_SaldosIniciaisValores)

        ''' <summary>
        ''' Runs the schema setup before SetDefaults and MarkNew, because both work against the
        ''' column list that the schema defines. MarkNew flags the record as new, which is why
        ''' Update later has to reset IsNew.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub


        ''' <summary>
        ''' With False, no defaults are applied at all, unlike the parameterless constructor, which
        ''' always calls SetDefaults. With True, ForceDefaults is used instead of SetDefaults.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub

        ''' <summary>
        ''' Thin wrapper so that the parameterless, key and column-value constructors share one
        ''' default-initialisation step.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub

        ''' <summary>
        ''' Loads an existing row by primary key after the defaults are set. The record is not
        ''' marked new here, so a later Save goes through the base class's existing-record path.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' The columnName should be one of the Columns names, since the lookup goes through the
        ''' schema built in GetTableSchema.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

        ''' <summary>
        ''' Called at the start of every constructor. It is cheap after the first call, because
        ''' GetTableSchema skips all building once the base class reports the schema as initialised.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub

        ''' <summary>
        ''' Builds the schema on first access when BaseSchema is still Nothing, so shared helpers
        ''' such as CreateQuery and the typed column accessors work even before any instance has
        ''' been constructed.
        ''' </summary>
        Public Shared ReadOnly Property Schema() As TableSchema.Table
            Get
                If BaseSchema Is Nothing Then
                    SetSQLProps()
                End If
                Return BaseSchema
            End Get
        End Property

        ''' <summary>
        ''' Declares the 15 columns in a fixed order. The typed column accessors further down index
        ''' Schema.Columns by that order, so inserting or reordering an Add call shifts every
        ''' accessor after it.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schema As New TableSchema.Table("D_SaldosIniciaisValores", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                schema.Columns = New TableSchema.TableColumnCollection()
                schema.SchemaName = "dbo"
                'columns

                Dim colvarPK_SaldosIniciaisValores As New TableSchema.TableColumn(schema)
                colvarPK_SaldosIniciaisValores.ColumnName = "PK_SaldosIniciaisValores"
                colvarPK_SaldosIniciaisValores.DataType = DbType.Int32
                colvarPK_SaldosIniciaisValores.MaxLength = 0
                ' The key is auto-incremented and not nullable, which is why Insert never assigns
                ' PK_SaldosIniciaisValores.
                colvarPK_SaldosIniciaisValores.AutoIncrement = True
                colvarPK_SaldosIniciaisValores.IsNullable = False
                colvarPK_SaldosIniciaisValores.IsPrimaryKey = True
                colvarPK_SaldosIniciaisValores.IsForeignKey = False
                colvarPK_SaldosIniciaisValores.IsReadOnly = False

                schema.Columns.Add(colvarPK_SaldosIniciaisValores)

                ' Declared nullable and not flagged as a foreign key in this schema, even though
                ' the name suggests a link to another table.
                Dim colvarFk_SaldosIniciais As New TableSchema.TableColumn(schema)
                colvarFk_SaldosIniciais.ColumnName = "Fk_SaldosIniciais"
                colvarFk_SaldosIniciais.DataType = DbType.Int32
                colvarFk_SaldosIniciais.MaxLength = 0
                colvarFk_SaldosIniciais.AutoIncrement = False
                colvarFk_SaldosIniciais.IsNullable = True
                colvarFk_SaldosIniciais.IsPrimaryKey = False
                colvarFk_SaldosIniciais.IsForeignKey = False
                colvarFk_SaldosIniciais.IsReadOnly = False

                schema.Columns.Add(colvarFk_SaldosIniciais)

                ' AnsiString columns carry their length limit in MaxLength, for example 100 for
                ' Tipo. Numeric and date columns use 0.
                Dim colvarTipo As New TableSchema.TableColumn(schema)
                colvarTipo.ColumnName = "Tipo"
                colvarTipo.DataType = DbType.AnsiString
                colvarTipo.MaxLength = 100
                colvarTipo.AutoIncrement = False
                colvarTipo.IsNullable = True
                colvarTipo.IsPrimaryKey = False
                colvarTipo.IsForeignKey = False
                colvarTipo.IsReadOnly = False

                schema.Columns.Add(colvarTipo)

                ' Valor and ValorAmortizacao are nullable Doubles. Their properties below turn a
                ' database null into 0.
                Dim colvarValor As New TableSchema.TableColumn(schema)
                colvarValor.ColumnName = "Valor"
                colvarValor.DataType = DbType.Double
                colvarValor.MaxLength = 0
                colvarValor.AutoIncrement = False
                colvarValor.IsNullable = True
                colvarValor.IsPrimaryKey = False
                colvarValor.IsForeignKey = False
                colvarValor.IsReadOnly = False

                schema.Columns.Add(colvarValor)

                Dim colvarValorAmortizacao As New TableSchema.TableColumn(schema)
                colvarValorAmortizacao.ColumnName = "ValorAmortizacao"
                colvarValorAmortizacao.DataType = DbType.Double
                colvarValorAmortizacao.MaxLength = 0
                colvarValorAmortizacao.AutoIncrement = False
                colvarValorAmortizacao.IsNullable = True
                colvarValorAmortizacao.IsPrimaryKey = False
                colvarValorAmortizacao.IsForeignKey = False
                colvarValorAmortizacao.IsReadOnly = False

                schema.Columns.Add(colvarValorAmortizacao)

                Dim colvarFF As New TableSchema.TableColumn(schema)
                colvarFF.ColumnName = "FF"
                colvarFF.DataType = DbType.AnsiString
                colvarFF.MaxLength = 50
                colvarFF.AutoIncrement = False
                colvarFF.IsNullable = True
                colvarFF.IsPrimaryKey = False
                colvarFF.IsForeignKey = False
                colvarFF.IsReadOnly = False

                schema.Columns.Add(colvarFF)

                Dim colvarAtividade As New TableSchema.TableColumn(schema)
                colvarAtividade.ColumnName = "Atividade"
                colvarAtividade.DataType = DbType.AnsiString
                colvarAtividade.MaxLength = 50
                colvarAtividade.AutoIncrement = False
                colvarAtividade.IsNullable = True
                colvarAtividade.IsPrimaryKey = False
                colvarAtividade.IsForeignKey = False
                colvarAtividade.IsReadOnly = False

                schema.Columns.Add(colvarAtividade)

                Dim colvarDescricaoConta As New TableSchema.TableColumn(schema)
                colvarDescricaoConta.ColumnName = "DescricaoConta"
                colvarDescricaoConta.DataType = DbType.AnsiString
                colvarDescricaoConta.MaxLength = 255
                colvarDescricaoConta.AutoIncrement = False
                colvarDescricaoConta.IsNullable = True
                colvarDescricaoConta.IsPrimaryKey = False
                colvarDescricaoConta.IsForeignKey = False
                colvarDescricaoConta.IsReadOnly = False

                schema.Columns.Add(colvarDescricaoConta)

                Dim colvarCodigoConta As New TableSchema.TableColumn(schema)
                colvarCodigoConta.ColumnName = "CodigoConta"
                colvarCodigoConta.DataType = DbType.AnsiString
                colvarCodigoConta.MaxLength = 100
                colvarCodigoConta.AutoIncrement = False
                colvarCodigoConta.IsNullable = True
                colvarCodigoConta.IsPrimaryKey = False
                colvarCodigoConta.IsForeignKey = False
                colvarCodigoConta.IsReadOnly = False

                schema.Columns.Add(colvarCodigoConta)

                ' The six audit columns (CreatedOn through DeletedBy) are all nullable. The
                ' DateTime ones read back as 1 January 1900 when null.
                Dim colvarCreatedOn As New TableSchema.TableColumn(schema)
                colvarCreatedOn.ColumnName = "CreatedOn"
                colvarCreatedOn.DataType = DbType.DateTime
                colvarCreatedOn.MaxLength = 0
                colvarCreatedOn.AutoIncrement = False
                colvarCreatedOn.IsNullable = True
                colvarCreatedOn.IsPrimaryKey = False
                colvarCreatedOn.IsForeignKey = False
                colvarCreatedOn.IsReadOnly = False

                schema.Columns.Add(colvarCreatedOn)

                Dim colvarCreatedBy As New TableSchema.TableColumn(schema)
                colvarCreatedBy.ColumnName = "CreatedBy"
                colvarCreatedBy.DataType = DbType.AnsiString
                colvarCreatedBy.MaxLength = 250
                colvarCreatedBy.AutoIncrement = False
                colvarCreatedBy.IsNullable = True
                colvarCreatedBy.IsPrimaryKey = False
                colvarCreatedBy.IsForeignKey = False
                colvarCreatedBy.IsReadOnly = False

                schema.Columns.Add(colvarCreatedBy)

                Dim colvarModifiedOn As New TableSchema.TableColumn(schema)
                colvarModifiedOn.ColumnName = "ModifiedOn"
                colvarModifiedOn.DataType = DbType.DateTime
                colvarModifiedOn.MaxLength = 0
                colvarModifiedOn.AutoIncrement = False
                colvarModifiedOn.IsNullable = True
                colvarModifiedOn.IsPrimaryKey = False
                colvarModifiedOn.IsForeignKey = False
                colvarModifiedOn.IsReadOnly = False

                schema.Columns.Add(colvarModifiedOn)

                Dim colvarModifiedBy As New TableSchema.TableColumn(schema)
                colvarModifiedBy.ColumnName = "ModifiedBy"
                colvarModifiedBy.DataType = DbType.AnsiString
                colvarModifiedBy.MaxLength = 250
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False

                schema.Columns.Add(colvarModifiedBy)

                Dim colvarDeletedOn As New TableSchema.TableColumn(schema)
                colvarDeletedOn.ColumnName = "DeletedOn"
                colvarDeletedOn.DataType = DbType.DateTime
                colvarDeletedOn.MaxLength = 0
                colvarDeletedOn.AutoIncrement = False
                colvarDeletedOn.IsNullable = True
                colvarDeletedOn.IsPrimaryKey = False
                colvarDeletedOn.IsForeignKey = False
                colvarDeletedOn.IsReadOnly = False

                schema.Columns.Add(colvarDeletedOn)

                Dim colvarDeletedBy As New TableSchema.TableColumn(schema)
                colvarDeletedBy.ColumnName = "DeletedBy"
                colvarDeletedBy.DataType = DbType.AnsiString
                colvarDeletedBy.MaxLength = 250
                colvarDeletedBy.AutoIncrement = False
                colvarDeletedBy.IsNullable = True
                colvarDeletedBy.IsPrimaryKey = False
                colvarDeletedBy.IsForeignKey = False
                colvarDeletedBy.IsReadOnly = False

                schema.Columns.Add(colvarDeletedBy)

                ' BaseSchema is set before the provider registration, so Schema already returns
                ' this instance once the registration has happened.
                BaseSchema = schema
                ' Add this schema to the provider.
                ' So we can query it later.
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_SaldosIniciaisValores", schema)
            End If
        End Sub

        ''' <summary>
        ''' Going through Schema rather than BaseSchema forces the lazy schema build, so a query can
        ''' be created before any record exists.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function

#Region "Columns Struct"
        ''' <summary>
        ''' These shared strings are the keys passed to GetColumnValue and SetColumnValue. Each one
        ''' must equal the ColumnName declared in GetTableSchema, or the value is read from or
        ''' written to a different column.
        ''' </summary>
        Public Structure Columns

            Public x As Integer

            Public Shared PK_SaldosIniciaisValores As String = "PK_SaldosIniciaisValores"
            Public Shared Fk_SaldosIniciais As String = "Fk_SaldosIniciais"
            Public Shared Tipo As String = "Tipo"
            Public Shared Valor As String = "Valor"
            Public Shared ValorAmortizacao As String = "ValorAmortizacao"
            Public Shared FF As String = "FF"
            Public Shared Atividade As String = "Atividade"
            Public Shared DescricaoConta As String = "DescricaoConta"
            Public Shared CodigoConta As String = "CodigoConta"
            Public Shared CreatedOn As String = "CreatedOn"
            Public Shared CreatedBy As String = "CreatedBy"
            Public Shared ModifiedOn As String = "ModifiedOn"
            Public Shared ModifiedBy As String = "ModifiedBy"
            Public Shared DeletedOn As String = "DeletedOn"
            Public Shared DeletedBy As String = "DeletedBy"
        End Structure

#End Region

#Region "Properties"

        ''' <summary>
        ''' Non-nullable column, so it is read straight as Integer with no null handling.
        ''' </summary>
        <XmlAttribute("PK_SaldosIniciaisValores")>
        Public Property PK_SaldosIniciaisValores As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_SaldosIniciaisValores)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.PK_SaldosIniciaisValores, value)
            End Set
        End Property

        <XmlAttribute("Fk_SaldosIniciais")>
        Public Property Fk_SaldosIniciais As Integer
            Get
                ' A null Fk_SaldosIniciais and a stored 0 both read as 0. Callers who need to tell
                ' the two apart must check Fk_SaldosIniciaisHasValue.
                Dim tmpValue As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_SaldosIniciais)
                Return If(tmpValue.HasValue, tmpValue.Value, 0)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.Fk_SaldosIniciais, value)
            End Set
        End Property
        ''' <summary>
        ''' Setting False writes Nothing. Setting True writes 0 only when the column is currently
        ''' null, so an existing value is kept: a stored 7 stays 7, while a null becomes 0.
        ''' </summary>
        <XmlIgnore()>
        Public Property Fk_SaldosIniciaisHasValue() As Boolean
            Get
                Return GetColumnValue(Of Integer?)(Columns.Fk_SaldosIniciais).HasValue
            End Get
            Set(ByVal value As Boolean)
                Dim tmpValue As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_SaldosIniciais)
                If Not value Then
                    SetColumnValue(Columns.Fk_SaldosIniciais, Nothing)
                ElseIf value And Not tmpValue.HasValue Then
                    SetColumnValue(Columns.Fk_SaldosIniciais, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' String columns return whatever is stored, including Nothing for a null column. No
        ''' default is substituted.
        ''' </summary>
        <XmlAttribute("Tipo")>
        Public Property Tipo As String
            Get
                Return GetColumnValue(Of String)(Columns.Tipo)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Tipo, value)
            End Set
        End Property

        <XmlAttribute("Valor")>
        Public Property Valor As Double
            Get
                ' Null maps to 0, so a missing amount and a real zero amount look identical
                ' through this property.
                Dim tmpValue As Double? = GetColumnValue(Of Double?)(Columns.Valor)
                Return If(tmpValue.HasValue, tmpValue.Value, 0)
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.Valor, value)
            End Set
        End Property
        ''' <summary>
        ''' Same pattern as Fk_SaldosIniciaisHasValue: False clears the column to null, and True
        ''' fills in 0 only if the column is currently null.
        ''' </summary>
        <XmlIgnore()>
        Public Property ValorHasValue() As Boolean
            Get
                Return GetColumnValue(Of Double?)(Columns.Valor).HasValue
            End Get
            Set(ByVal value As Boolean)
                Dim tmpValue As Double? = GetColumnValue(Of Double?)(Columns.Valor)
                If Not value Then
                    SetColumnValue(Columns.Valor, Nothing)
                ElseIf value And Not tmpValue.HasValue Then
                    SetColumnValue(Columns.Valor, 0)
                End If
            End Set
        End Property

        <XmlAttribute("ValorAmortizacao")>
        Public Property ValorAmortizacao As Double
            Get
                ' Null reads as 0, just as for Valor.
                Dim tmpValue As Double? = GetColumnValue(Of Double?)(Columns.ValorAmortizacao)
                Return If(tmpValue.HasValue, tmpValue.Value, 0)
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.ValorAmortizacao, value)
            End Set
        End Property
        ''' <summary>
        ''' Setting True on a null column stores 0, so the getter's result does not change, but
        ''' HasValue now reports True.
        ''' </summary>
        <XmlIgnore()>
        Public Property ValorAmortizacaoHasValue() As Boolean
            Get
                Return GetColumnValue(Of Double?)(Columns.ValorAmortizacao).HasValue
            End Get
            Set(ByVal value As Boolean)
                Dim tmpValue As Double? = GetColumnValue(Of Double?)(Columns.ValorAmortizacao)
                If Not value Then
                    SetColumnValue(Columns.ValorAmortizacao, Nothing)
                ElseIf value And Not tmpValue.HasValue Then
                    SetColumnValue(Columns.ValorAmortizacao, 0)
                End If
            End Set
        End Property

        <XmlAttribute("FF")>
        Public Property FF As String
            Get
                Return GetColumnValue(Of String)(Columns.FF)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.FF, value)
            End Set
        End Property

        <XmlAttribute("Atividade")>
        Public Property Atividade As String
            Get
                Return GetColumnValue(Of String)(Columns.Atividade)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Atividade, value)
            End Set
        End Property

        <XmlAttribute("DescricaoConta")>
        Public Property DescricaoConta As String
            Get
                Return GetColumnValue(Of String)(Columns.DescricaoConta)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.DescricaoConta, value)
            End Set
        End Property

        <XmlAttribute("CodigoConta")>
        Public Property CodigoConta As String
            Get
                Return GetColumnValue(Of String)(Columns.CodigoConta)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.CodigoConta, value)
            End Set
        End Property

        <XmlAttribute("CreatedOn")>
        Public Property CreatedOn As DateTime
            Get
                Dim tmpValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                ' A null CreatedOn is reported as 1 January 1900. A stored date equal to that
                ' value cannot be told apart from null without CreatedOnHasValue.
                Return If(tmpValue.HasValue, tmpValue.Value, New DateTime(1900, 1, 1))
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property
        ''' <summary>
        ''' Setting True on a null column stores 1 January 1900, the same value the getter already
        ''' returned. Only HasValue changes. Setting False writes Nothing.
        ''' </summary>
        <XmlIgnore()>
        Public Property CreatedOnHasValue() As Boolean
            Get
                Return GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue
            End Get
            Set(ByVal value As Boolean)
                Dim tmpValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And Not tmpValue.HasValue Then
                    SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("CreatedBy")>
        Public Property CreatedBy As String
            Get
                Return GetColumnValue(Of String)(Columns.CreatedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.CreatedBy, value)
            End Set
        End Property

        <XmlAttribute("ModifiedOn")>
        Public Property ModifiedOn As DateTime
            Get
                Dim tmpValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                ' Same 1 January 1900 substitute for null as CreatedOn.
                Return If(tmpValue.HasValue, tmpValue.Value, New DateTime(1900, 1, 1))
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property
        ''' <summary>
        ''' Follows the CreatedOnHasValue rules: True fills in 1 January 1900 only when the column
        ''' is null.
        ''' </summary>
        <XmlIgnore()>
        Public Property ModifiedOnHasValue() As Boolean
            Get
                Return GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue
            End Get
            Set(ByVal value As Boolean)
                Dim tmpValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And Not tmpValue.HasValue Then
                    SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("ModifiedBy")>
        Public Property ModifiedBy As String
            Get
                Return GetColumnValue(Of String)(Columns.ModifiedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.ModifiedBy, value)
            End Set
        End Property

        <XmlAttribute("DeletedOn")>
        Public Property DeletedOn As DateTime
            Get
                Dim tmpValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
                ' Same 1 January 1900 substitute for null as CreatedOn.
                Return If(tmpValue.HasValue, tmpValue.Value, New DateTime(1900, 1, 1))
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.DeletedOn, value)
            End Set
        End Property
        ''' <summary>
        ''' Follows the CreatedOnHasValue rules: False clears the column, and True fills in 1
        ''' January 1900 only when the column is null.
        ''' </summary>
        <XmlIgnore()>
        Public Property DeletedOnHasValue() As Boolean
            Get
                Return GetColumnValue(Of DateTime?)(Columns.DeletedOn).HasValue
            End Get
            Set(ByVal value As Boolean)
                Dim tmpValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
                If Not value Then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                ElseIf value And Not tmpValue.HasValue Then
                    SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("DeletedBy")>
        Public Property DeletedBy As String
            Get
                Return GetColumnValue(Of String)(Columns.DeletedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.DeletedBy, value)
            End Set
        End Property

#End Region


#Region "Typed Columns"


        ''' <summary>
        ''' Each typed accessor returns a column by its position in the Add sequence of
        ''' GetTableSchema. For example, index 3 is Valor because it is the fourth column added.
        ''' Going through Schema makes sure the schema is built first.
        ''' </summary>
        Public Shared ReadOnly Property PK_SaldosIniciaisValoresColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property Fk_SaldosIniciaisColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property TipoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property ValorColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property ValorAmortizacaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property

        Public Shared ReadOnly Property FFColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property

        Public Shared ReadOnly Property AtividadeColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property

        Public Shared ReadOnly Property DescricaoContaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property

        Public Shared ReadOnly Property CodigoContaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(9)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(10)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(11)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(12)
            End Get
        End Property

        Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(13)
            End Get
        End Property

        Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(14)
            End Get
        End Property

#End Region

#Region "Shared Fluent Helpers"


        ''' <summary>
        ''' Every numeric and date parameter has a non-nullable type, so each such column is saved
        ''' with a value and never as null through this helper. String arguments can still be
        ''' Nothing. The key is left for the database to assign.
        ''' </summary>
        Public Shared Sub Insert(ByVal varFk_SaldosIniciais As Integer, varTipo As String, varValor As Double, varValorAmortizacao As Double, varFF As String, varAtividade As String, varDescricaoConta As String, varCodigoConta As String, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String)
            Dim item As New D_SaldosIniciaisValores()
            item.Fk_SaldosIniciais = varFk_SaldosIniciais
            item.Tipo = varTipo
            item.Valor = varValor
            item.ValorAmortizacao = varValorAmortizacao
            item.FF = varFF
            item.Atividade = varAtividade
            item.DescricaoConta = varDescricaoConta
            item.CodigoConta = varCodigoConta
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy
            ' Inside a web request, the save is recorded under the request user's name. Otherwise,
            ' for example in a background job, the current thread principal's name is used.
            If (System.Web.HttpContext.Current IsNot Nothing) Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)

            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' The record is never loaded from the database. All 14 data columns are overwritten with
        ''' the arguments, with no merge with the stored row, and the primary key argument
        ''' identifies which row Save targets.
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_SaldosIniciaisValores As Integer, ByVal varFk_SaldosIniciais As Integer, varTipo As String, varValor As Double, varValorAmortizacao As Double, varFF As String, varAtividade As String, varDescricaoConta As String, varCodigoConta As String, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String)
            Dim item As New D_SaldosIniciaisValores()
            item.PK_SaldosIniciaisValores = varPK_SaldosIniciaisValores
            item.Fk_SaldosIniciais = varFk_SaldosIniciais
            item.Tipo = varTipo
            item.Valor = varValor
            item.ValorAmortizacao = varValorAmortizacao
            item.FF = varFF
            item.Atividade = varAtividade
            item.DescricaoConta = varDescricaoConta
            item.CodigoConta = varCodigoConta
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy
            ' The constructor called MarkNew, so this reset is needed for Save to treat the item
            ' as an existing row rather than inserting a new one.
            item.IsNew = False
            ' Uses the same user-name choice as Insert: the request user when there is an HTTP
            ' context, otherwise the thread principal.
            If (System.Web.HttpContext.Current IsNot Nothing) Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)

            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub
#End Region

    End Class

    ''' <summary>
    ''' Holds D_TipoAcesso records and adds a reflection-based in-memory filter over the wheres set
    ''' on the list.
    ''' </summary>
    <Serializable> Public Class D_TipoAcessoCollection
        Inherits ActiveList(Of D_TipoAcesso, D_TipoAcessoCollection)

        ''' <summary>
        ''' Creates an empty collection. Items and where criteria are added through the base
        ''' ActiveList members.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Filters an existing collection based on the set criteria. This is an in-memory filter
        ''' </summary>
        ''' <returns>D_TipoAcessoCollection</returns>
        Public Function Filter() As D_TipoAcessoCollection
            ' Walks from the last index down to 0 so that removing an item does not skip another.
            ' With three items, removing index 1 moves the old index 2 down to 1, which a backward
            ' loop has already visited.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As D_TipoAcesso = Me(i)
                ' Each where's ColumnName must name a public property of D_TipoAcesso. If no such
                ' property exists, GetProperty returns Nothing and the CanRead call throws. Only
                ' Equals comparisons are acted on. Any other comparison keeps the item.
                For Each colValue As Where In Me.wheres
                    If (item.GetType().GetProperty(colValue.ColumnName).CanRead) Then
                        Dim val As Object = item.GetType().GetProperty(colValue.ColumnName).GetValue(item, Nothing)
                        Select Case colValue.Comparison
                            Case Comparison.Equals
                                ' Object.Equals compares type as well as value, so a boxed Integer
                                ' 5 does not equal a boxed Long 5. Two Nothing values count as
                                ' equal, which keeps the item.
                                If (Not Object.Equals(val, colValue.ParameterValue)) Then
                                    Me.Remove(item)
                                    ' Once an item has been removed, the remaining wheres are not
                                    ' checked for it, since it cannot be removed twice.
                                    Exit For
                                End If
                        End Select
                    End If
                Next
            Next
            ' Filters in place and returns the same instance, so the call can be chained and the
            ' original contents are gone afterwards.
            Return Me
        End Function
    End Class
End Namespace
