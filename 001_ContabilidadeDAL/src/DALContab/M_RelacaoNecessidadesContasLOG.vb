' Maps one row of the dbo.M_RelacaoNecessidadesContasLOG table onto a SubSonic ActiveRecord
' object, and provides shared helpers that insert or update a row in one call. The table layout is
' built once in code, stored as the base schema and registered with the Contabilidade provider.
' Every constructor, query and typed column accessor reaches that layout through Schema. Each
' nullable numeric or date column is exposed as a non-nullable property that reads NULL as 0, 0.0
' or 1 January 1900, and is paired with a HasValue property that reports or changes the NULL
' state. Insert and Update fill every column from parameters and save under the current web or
' thread user name.
Imports System.Web
Imports System.Xml.Serialization
Imports SubSonic

Namespace DALContab

''' <summary>
'''   ActiveRecord class which wraps the M_RelacaoNecessidadesContasLOG table.
''' </summary>
<Serializable()>
Partial Public Class M_RelacaoNecessidadesContasLOG
  Inherits ActiveRecord(Of M_RelacaoNecessidadesContasLOG)

#Region ".ctors and Default Settings"

#Region ".ctors"

  ''' <summary>
  ''' Creates an unsaved record. The schema is built first, because the defaults and any later
  ''' column access look columns up through it. Code-side defaults are applied next, and the record
  ''' is marked new last, so Save treats it as an insert.
  ''' </summary>
  Public Sub New()
    SetSQLProps()
    InitSetDefaults()
    MarkNew()
  End Sub

  ''' <summary>
  ''' When useDatabaseDefaults is False, this constructor applies no defaults at all, neither
  ''' ForceDefaults nor SetDefaults, so every column starts unset. When it is True, ForceDefaults is
  ''' used in place of SetDefaults.
  ''' </summary>
  Public Sub New(ByVal useDatabaseDefaults As Boolean)
    SetSQLProps()
    If useDatabaseDefaults Then
        ForceDefaults()
    End If
    MarkNew()
  End Sub

  Private Sub InitSetDefaults()
    SetDefaults()
  End Sub

  ''' <summary>
  ''' Defaults are set before LoadByKey, so the values read from the row come after them. Unlike the
  ''' parameterless constructors, this one does not call MarkNew.
  ''' </summary>
  Public Sub New(ByVal keyID As Object)
    SetSQLProps()
    InitSetDefaults()
    LoadByKey(keyID)
  End Sub

  ''' <summary>
  ''' Follows the same order as the key constructor, but the row is located by the value of a named
  ''' column. Pass a name from the Columns structure so it matches the ColumnName strings in the
  ''' schema.
  ''' </summary>
  Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
    SetSQLProps()
    InitSetDefaults()
    LoadByParam(columnName, columnValue)
  End Sub

#End Region

#End Region

#Region "Schema and Query Accessor"

  ''' <summary>
  ''' Builds the schema on first use. Later calls return at once inside GetTableSchema when
  ''' IsSchemaInitialized is true.
  ''' </summary>
  Protected Shared Sub SetSQLProps()
    GetTableSchema()
  End Sub

  ''' <summary>
  ''' Lazy accessor: if BaseSchema has not been filled yet, it is built here. This lets static
  ''' callers such as CreateQuery and the typed column properties work before any instance exists.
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
  ''' Declares fifteen columns in a fixed order and publishes the table. The order matters because
  ''' the typed column properties further down read Schema.Columns by index, from 0 to 14.
  ''' </summary>
  Private Shared Sub GetTableSchema()
    If Not IsSchemaInitialized Then
      'Schema declaration
      Dim tblSchema As New TableSchema.Table("M_RelacaoNecessidadesContasLOG", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
      tblSchema.Columns = New TableSchema.TableColumnCollection()
      tblSchema.SchemaName = "dbo"
      'columns

      Dim colvarPKRelacaoNecessidadesContasLOG As New TableSchema.TableColumn(tblSchema)
      ' Identity key: auto-increment and not nullable. Insert never sets it, so its value comes
      ' from the database.
      colvarPKRelacaoNecessidadesContasLOG.ColumnName = "PK_RelacaoNecessidadesContasLOG"
      colvarPKRelacaoNecessidadesContasLOG.DataType = DbType.Int32
      colvarPKRelacaoNecessidadesContasLOG.MaxLength = 0
      colvarPKRelacaoNecessidadesContasLOG.AutoIncrement = True
      colvarPKRelacaoNecessidadesContasLOG.IsNullable = False
      colvarPKRelacaoNecessidadesContasLOG.IsPrimaryKey = True
      colvarPKRelacaoNecessidadesContasLOG.IsForeignKey = False
      colvarPKRelacaoNecessidadesContasLOG.IsReadOnly = False

      tblSchema.Columns.Add(colvarPKRelacaoNecessidadesContasLOG)

      Dim colvarFKRelacaoNecessidadesLOG As New TableSchema.TableColumn(tblSchema)
      ' Nullable integer column that this schema does not flag as a foreign key. The property
      ' layer turns its NULL into 0 on read.
      colvarFKRelacaoNecessidadesLOG.ColumnName = "FK_RelacaoNecessidadesLOG"
      colvarFKRelacaoNecessidadesLOG.DataType = DbType.Int32
      colvarFKRelacaoNecessidadesLOG.MaxLength = 0
      colvarFKRelacaoNecessidadesLOG.AutoIncrement = False
      colvarFKRelacaoNecessidadesLOG.IsNullable = True
      colvarFKRelacaoNecessidadesLOG.IsPrimaryKey = False
      colvarFKRelacaoNecessidadesLOG.IsForeignKey = False
      colvarFKRelacaoNecessidadesLOG.IsReadOnly = False

      tblSchema.Columns.Add(colvarFKRelacaoNecessidadesLOG)

      Dim colvarFKLancamentoSNC As New TableSchema.TableColumn(tblSchema)
      colvarFKLancamentoSNC.ColumnName = "FK_LancamentoSNC"
      colvarFKLancamentoSNC.DataType = DbType.Int32
      colvarFKLancamentoSNC.MaxLength = 0
      colvarFKLancamentoSNC.AutoIncrement = False
      colvarFKLancamentoSNC.IsNullable = True
      colvarFKLancamentoSNC.IsPrimaryKey = False
      colvarFKLancamentoSNC.IsForeignKey = False
      colvarFKLancamentoSNC.IsReadOnly = False

      tblSchema.Columns.Add(colvarFKLancamentoSNC)

      Dim colvarDataLancamento As New TableSchema.TableColumn(tblSchema)
      colvarDataLancamento.ColumnName = "DataLancamento"
      colvarDataLancamento.DataType = DbType.DateTime
      colvarDataLancamento.MaxLength = 0
      colvarDataLancamento.AutoIncrement = False
      colvarDataLancamento.IsNullable = True
      colvarDataLancamento.IsPrimaryKey = False
      colvarDataLancamento.IsForeignKey = False
      colvarDataLancamento.IsReadOnly = False

      tblSchema.Columns.Add(colvarDataLancamento)

      Dim colvarNumeroLancamento As New TableSchema.TableColumn(tblSchema)
      colvarNumeroLancamento.ColumnName = "NumeroLancamento"
      colvarNumeroLancamento.DataType = DbType.Int32
      colvarNumeroLancamento.MaxLength = 0
      colvarNumeroLancamento.AutoIncrement = False
      colvarNumeroLancamento.IsNullable = True
      colvarNumeroLancamento.IsPrimaryKey = False
      colvarNumeroLancamento.IsForeignKey = False
      colvarNumeroLancamento.IsReadOnly = False

      tblSchema.Columns.Add(colvarNumeroLancamento)

      Dim colvarContaSNC As New TableSchema.TableColumn(tblSchema)
      colvarContaSNC.ColumnName = "ContaSNC"
      ' AnsiString is non-Unicode text. The schema records 255 as this column's maximum length,
      ' and the same holds for DescricaoLancamento.
      colvarContaSNC.DataType = DbType.AnsiString
      colvarContaSNC.MaxLength = 255
      colvarContaSNC.AutoIncrement = False
      colvarContaSNC.IsNullable = True
      colvarContaSNC.IsPrimaryKey = False
      colvarContaSNC.IsForeignKey = False
      colvarContaSNC.IsReadOnly = False

      tblSchema.Columns.Add(colvarContaSNC)

      Dim colvarDescricaoLancamento As New TableSchema.TableColumn(tblSchema)
      colvarDescricaoLancamento.ColumnName = "DescricaoLancamento"
      colvarDescricaoLancamento.DataType = DbType.AnsiString
      colvarDescricaoLancamento.MaxLength = 255
      colvarDescricaoLancamento.AutoIncrement = False
      colvarDescricaoLancamento.IsNullable = True
      colvarDescricaoLancamento.IsPrimaryKey = False
      colvarDescricaoLancamento.IsForeignKey = False
      colvarDescricaoLancamento.IsReadOnly = False

      tblSchema.Columns.Add(colvarDescricaoLancamento)

      Dim colvarValorDebito As New TableSchema.TableColumn(tblSchema)
      colvarValorDebito.ColumnName = "ValorDebito"
      ' Amounts are held as Double, so debits and credits carry binary floating-point rounding.
      ' For example, 0.1 + 0.2 is not exactly 0.3.
      colvarValorDebito.DataType = DbType.Double
      colvarValorDebito.MaxLength = 0
      colvarValorDebito.AutoIncrement = False
      colvarValorDebito.IsNullable = True
      colvarValorDebito.IsPrimaryKey = False
      colvarValorDebito.IsForeignKey = False
      colvarValorDebito.IsReadOnly = False

      tblSchema.Columns.Add(colvarValorDebito)

      Dim colvarValorCredito As New TableSchema.TableColumn(tblSchema)
      colvarValorCredito.ColumnName = "ValorCredito"
      colvarValorCredito.DataType = DbType.Double
      colvarValorCredito.MaxLength = 0
      colvarValorCredito.AutoIncrement = False
      colvarValorCredito.IsNullable = True
      colvarValorCredito.IsPrimaryKey = False
      colvarValorCredito.IsForeignKey = False
      colvarValorCredito.IsReadOnly = False

      tblSchema.Columns.Add(colvarValorCredito)

      Dim colvarCreatedOn As New TableSchema.TableColumn(tblSchema)
      colvarCreatedOn.ColumnName = "CreatedOn"
      colvarCreatedOn.DataType = DbType.DateTime
      colvarCreatedOn.MaxLength = 0
      colvarCreatedOn.AutoIncrement = False
      colvarCreatedOn.IsNullable = True
      colvarCreatedOn.IsPrimaryKey = False
      colvarCreatedOn.IsForeignKey = False
      colvarCreatedOn.IsReadOnly = False

      tblSchema.Columns.Add(colvarCreatedOn)

      Dim colvarCreatedBy As New TableSchema.TableColumn(tblSchema)
      colvarCreatedBy.ColumnName = "CreatedBy"
      ' The audit user-name columns (CreatedBy, ModifiedBy, DeletedBy) are sized 250, slightly
      ' shorter than the 255 of the descriptive text columns.
      colvarCreatedBy.DataType = DbType.AnsiString
      colvarCreatedBy.MaxLength = 250
      colvarCreatedBy.AutoIncrement = False
      colvarCreatedBy.IsNullable = True
      colvarCreatedBy.IsPrimaryKey = False
      colvarCreatedBy.IsForeignKey = False
      colvarCreatedBy.IsReadOnly = False

      tblSchema.Columns.Add(colvarCreatedBy)

      Dim colvarModifiedOn As New TableSchema.TableColumn(tblSchema)
      colvarModifiedOn.ColumnName = "ModifiedOn"
      colvarModifiedOn.DataType = DbType.DateTime
      colvarModifiedOn.MaxLength = 0
      colvarModifiedOn.AutoIncrement = False
      colvarModifiedOn.IsNullable = True
      colvarModifiedOn.IsPrimaryKey = False
      colvarModifiedOn.IsForeignKey = False
      colvarModifiedOn.IsReadOnly = False

      tblSchema.Columns.Add(colvarModifiedOn)

      Dim colvarModifiedBy As New TableSchema.TableColumn(tblSchema)
      colvarModifiedBy.ColumnName = "ModifiedBy"
      colvarModifiedBy.DataType = DbType.AnsiString
      colvarModifiedBy.MaxLength = 250
      colvarModifiedBy.AutoIncrement = False
      colvarModifiedBy.IsNullable = True
      colvarModifiedBy.IsPrimaryKey = False
      colvarModifiedBy.IsForeignKey = False
      colvarModifiedBy.IsReadOnly = False

      tblSchema.Columns.Add(colvarModifiedBy)

      Dim colvarDeletedOn As New TableSchema.TableColumn(tblSchema)
      colvarDeletedOn.ColumnName = "DeletedOn"
      colvarDeletedOn.DataType = DbType.DateTime
      colvarDeletedOn.MaxLength = 0
      colvarDeletedOn.AutoIncrement = False
      colvarDeletedOn.IsNullable = True
      colvarDeletedOn.IsPrimaryKey = False
      colvarDeletedOn.IsForeignKey = False
      colvarDeletedOn.IsReadOnly = False

      tblSchema.Columns.Add(colvarDeletedOn)

      Dim colvarDeletedBy As New TableSchema.TableColumn(tblSchema)
      colvarDeletedBy.ColumnName = "DeletedBy"
      colvarDeletedBy.DataType = DbType.AnsiString
      colvarDeletedBy.MaxLength = 250
      colvarDeletedBy.AutoIncrement = False
      colvarDeletedBy.IsNullable = True
      colvarDeletedBy.IsPrimaryKey = False
      colvarDeletedBy.IsForeignKey = False
      colvarDeletedBy.IsReadOnly = False

      tblSchema.Columns.Add(colvarDeletedBy)


      ' BaseSchema is the field that Schema returns and checks for Nothing. From this assignment
      ' on, Schema no longer calls SetSQLProps.
      BaseSchema = tblSchema
      'add this schema to the provider
      'so we can query it later
      DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_RelacaoNecessidadesContasLOG", tblSchema)
    End If
  End Sub

  ''' <summary>
  ''' Reading Schema guarantees the table is built and registered before the Query is created from
  ''' it.
  ''' </summary>
  Public Shared Function CreateQuery() As Query
    Return New Query(Schema)
  End Function

#End Region

#Region "Props"

  ''' <summary>
  ''' The key is read directly as Integer with no NULL handling, because the schema marks this
  ''' column as not nullable.
  ''' </summary>
  <XmlAttribute("PK_RelacaoNecessidadesContasLOG")>
  Public Property PK_RelacaoNecessidadesContasLOG() As Integer
    Get
      Return GetColumnValue(Of Integer)(Columns.PK_RelacaoNecessidadesContasLOG)
    End Get
    Set(value As Integer)
      SetColumnValue(Columns.PK_RelacaoNecessidadesContasLOG, value)
    End Set
  End Property

  <XmlAttribute("FK_RelacaoNecessidadesLOG")>
  Public Property FK_RelacaoNecessidadesLOG() As Integer
    Get
      Dim varReturn As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNecessidadesLOG)
      ' A NULL column reads as 0, so a stored 0 and a NULL look the same through this property.
      ' Use FK_RelacaoNecessidadesLOGHasValue to tell them apart.
      Return If(varReturn, 0)
    End Get
    Set(value As Integer)
      ' This setter always stores a concrete number. The only way to put NULL back is to set
      ' FK_RelacaoNecessidadesLOGHasValue to False.
      SetColumnValue(Columns.FK_RelacaoNecessidadesLOG, value)
    End Set
  End Property
  ''' <summary>
  ''' Excluded from XML. After XML serialization, a NULL therefore travels as the attribute value 0,
  ''' and the deserialized object holds 0 rather than NULL.
  ''' </summary>
  <XmlIgnore()>
  Public Property FK_RelacaoNecessidadesLOGHasValue() As Boolean
    Get
      Return If(GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNecessidadesLOG) Is Nothing, False, True)
    End Get
    Set(value As Boolean)
      ' False clears the column to NULL whatever it held. True only fills a NULL with 0 and leaves
      ' an existing value alone. Example: with 42 stored, setting True keeps 42; with NULL stored,
      ' setting True stores 0.
      If Not value Then
        Dim oldValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNecessidadesLOG)
        SetColumnValue(Columns.FK_RelacaoNecessidadesLOG, Nothing)
      Else
        Dim oldValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNecessidadesLOG)
        ' Is binds tighter than And, so this reads as value And (oldValue Is Nothing). Since value
        ' is already True in this branch, only the NULL test decides.
        If value And oldValue Is Nothing Then
          SetColumnValue(Columns.FK_RelacaoNecessidadesLOG, 0)
        End If
      End If
    End Set
  End Property

  <XmlAttribute("FK_LancamentoSNC")>
  Public Property FK_LancamentoSNC() As Integer
    Get
      Dim varReturn As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_LancamentoSNC)
      ' Same NULL-as-0 mapping as FK_RelacaoNecessidadesLOG. Use FK_LancamentoSNCHasValue to
      ' detect a real NULL.
      Return If(varReturn, 0)
    End Get
    Set(value As Integer)
      SetColumnValue(Columns.FK_LancamentoSNC, value)
    End Set
  End Property
  <XmlIgnore()>
  Public Property FK_LancamentoSNCHasValue() As Boolean
    Get
      Return If(GetColumnValue(Of Nullable(Of Integer))(Columns.FK_LancamentoSNC) Is Nothing, False, True)
    End Get
    Set(value As Boolean)
      ' False stores NULL. True writes 0 only when the column is currently NULL.
      If Not value Then
        Dim oldValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_LancamentoSNC)
        SetColumnValue(Columns.FK_LancamentoSNC, Nothing)
      Else
        Dim oldValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_LancamentoSNC)
        If value And oldValue Is Nothing Then
          SetColumnValue(Columns.FK_LancamentoSNC, 0)
        End If
      End If
    End Set
  End Property

  <XmlAttribute("DataLancamento")>
  Public Property DataLancamento() As DateTime
    Get
      Dim varReturn As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataLancamento)
      ' NULL reads as 1 January 1900, which is a real date. A row that actually stores 1900-01-01
      ' looks the same here, so check DataLancamentoHasValue.
      Return If(varReturn, New DateTime(1900,1,1))
    End Get
    Set(value As DateTime)
      SetColumnValue(Columns.DataLancamento, value)
    End Set
  End Property
  <XmlIgnore()>
  Public Property DataLancamentoHasValue() As Boolean
    Get
      Return If(GetColumnValue(Of Nullable(Of DateTime))(Columns.DataLancamento) Is Nothing, False, True)
    End Get
    Set(value As Boolean)
      If Not value Then
        Dim oldValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataLancamento)
        SetColumnValue(Columns.DataLancamento, Nothing)
      Else
        Dim oldValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataLancamento)
        If value And oldValue Is Nothing Then
          ' Switching HasValue on for a NULL date stores 1 January 1900, the same value the getter
          ' already reported for NULL. The visible value does not change, but the column stops
          ' being NULL and is saved with that date.
          SetColumnValue(Columns.DataLancamento, New DateTime(1900,1,1))
        End If
      End If
    End Set
  End Property

  <XmlAttribute("NumeroLancamento")>
  Public Property NumeroLancamento() As Integer
    Get
      Dim varReturn As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroLancamento)
      ' NULL reads as 0. NumeroLancamentoHasValue is the only way to see whether a number was
      ' actually stored.
      Return If(varReturn, 0)
    End Get
    Set(value As Integer)
      SetColumnValue(Columns.NumeroLancamento, value)
    End Set
  End Property
  <XmlIgnore()>
  Public Property NumeroLancamentoHasValue() As Boolean
    Get
      Return If(GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroLancamento) Is Nothing, False, True)
    End Get
    Set(value As Boolean)
      If Not value Then
        Dim oldValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroLancamento)
        SetColumnValue(Columns.NumeroLancamento, Nothing)
      Else
        Dim oldValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroLancamento)
        If value And oldValue Is Nothing Then
          SetColumnValue(Columns.NumeroLancamento, 0)
        End If
      End If
    End Set
  End Property

  <XmlAttribute("ContaSNC")>
  Public Property ContaSNC() As String
    Get
      ' String columns have no HasValue pair, because a String property can carry Nothing by
      ' itself.
      Return GetColumnValue(Of String)(Columns.ContaSNC)
    End Get
    Set(value As String)
      SetColumnValue(Columns.ContaSNC, value)
    End Set
  End Property

  <XmlAttribute("DescricaoLancamento")>
  Public Property DescricaoLancamento() As String
    Get
      Return GetColumnValue(Of String)(Columns.DescricaoLancamento)
    End Get
    Set(value As String)
      SetColumnValue(Columns.DescricaoLancamento, value)
    End Set
  End Property

  <XmlAttribute("ValorDebito")>
  Public Property ValorDebito() As Double
    Get
      Dim varReturn As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorDebito)
      ' NULL reads as 0.0, so a debit of zero and a missing debit both show as 0.0 until
      ' ValorDebitoHasValue is checked.
      Return If(varReturn, 0.0)
    End Get
    Set(value As Double)
      SetColumnValue(Columns.ValorDebito, value)
    End Set
  End Property
  <XmlIgnore()>
  Public Property ValorDebitoHasValue() As Boolean
    Get
      Return If(GetColumnValue(Of Nullable(Of Double))(Columns.ValorDebito) Is Nothing, False, True)
    End Get
    Set(value As Boolean)
      If Not value Then
        Dim oldValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorDebito)
        SetColumnValue(Columns.ValorDebito, Nothing)
      Else
        Dim oldValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorDebito)
        If value And oldValue Is Nothing Then
          ' Turning HasValue on for a NULL debit stores zero. The amount then reads 0.0 as before,
          ' but the column is no longer NULL.
          SetColumnValue(Columns.ValorDebito, 0)
        End If
      End If
    End Set
  End Property

  <XmlAttribute("ValorCredito")>
  Public Property ValorCredito() As Double
    Get
      Dim varReturn As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorCredito)
      ' Same NULL-as-0.0 mapping as ValorDebito. ValorCreditoHasValue separates a missing credit
      ' from a zero credit.
      Return If(varReturn, 0.0)
    End Get
    Set(value As Double)
      SetColumnValue(Columns.ValorCredito, value)
    End Set
  End Property
  <XmlIgnore()>
  Public Property ValorCreditoHasValue() As Boolean
    Get
      Return If(GetColumnValue(Of Nullable(Of Double))(Columns.ValorCredito) Is Nothing, False, True)
    End Get
    Set(value As Boolean)
      If Not value Then
        Dim oldValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorCredito)
        SetColumnValue(Columns.ValorCredito, Nothing)
      Else
        Dim oldValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorCredito)
        If value And oldValue Is Nothing Then
          SetColumnValue(Columns.ValorCredito, 0)
        End If
      End If
    End Set
  End Property

  <XmlAttribute("CreatedOn")>
  Public Property CreatedOn() As DateTime
    Get
      Dim varReturn As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
      ' Audit timestamps use the same 1900 fallback as DataLancamento, so an unset CreatedOn reads
      ' as 1 January 1900.
      Return If(varReturn, New DateTime(1900,1,1))
    End Get
    Set(value As DateTime)
      SetColumnValue(Columns.CreatedOn, value)
    End Set
  End Property
  <XmlIgnore()>
  Public Property CreatedOnHasValue() As Boolean
    Get
      Return If(GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing, False, True)
    End Get
    Set(value As Boolean)
      If Not value Then
        Dim oldValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
        SetColumnValue(Columns.CreatedOn, Nothing)
      Else
        Dim oldValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
        If value And oldValue Is Nothing Then
          SetColumnValue(Columns.CreatedOn, New DateTime(1900,1,1))
        End If
      End If
    End Set
  End Property

  <XmlAttribute("CreatedBy")>
  Public Property CreatedBy() As String
    Get
      Return GetColumnValue(Of String)(Columns.CreatedBy)
    End Get
    Set(value As String)
      SetColumnValue(Columns.CreatedBy, value)
    End Set
  End Property

  <XmlAttribute("ModifiedOn")>
  Public Property ModifiedOn() As DateTime
    Get
      Dim varReturn As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
      ' NULL reads as 1 January 1900. ModifiedOnHasValue tells whether a modification time is
      ' really stored.
      Return If(varReturn, New DateTime(1900,1,1))
    End Get
    Set(value As DateTime)
      SetColumnValue(Columns.ModifiedOn, value)
    End Set
  End Property
  <XmlIgnore()>
  Public Property ModifiedOnHasValue() As Boolean
    Get
      Return If(GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing, False, True)
    End Get
    Set(value As Boolean)
      If Not value Then
        Dim oldValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
        SetColumnValue(Columns.ModifiedOn, Nothing)
      Else
        Dim oldValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
        If value And oldValue Is Nothing Then
          SetColumnValue(Columns.ModifiedOn, New DateTime(1900,1,1))
        End If
      End If
    End Set
  End Property

  <XmlAttribute("ModifiedBy")>
  Public Property ModifiedBy() As String
    Get
      Return GetColumnValue(Of String)(Columns.ModifiedBy)
    End Get
    Set(value As String)
      SetColumnValue(Columns.ModifiedBy, value)
    End Set
  End Property

  <XmlAttribute("DeletedOn")>
  Public Property DeletedOn() As DateTime
    Get
      Dim varReturn As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
      ' A DeletedOn of 1 January 1900 may stand for NULL. Only DeletedOnHasValue says whether a
      ' deletion time is actually stored.
      Return If(varReturn, New DateTime(1900,1,1))
    End Get
    Set(value As DateTime)
      SetColumnValue(Columns.DeletedOn, value)
    End Set
  End Property
  <XmlIgnore()>
  Public Property DeletedOnHasValue() As Boolean
    Get
      Return If(GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn) Is Nothing, False, True)
    End Get
    Set(value As Boolean)
      If Not value Then
        Dim oldValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
        SetColumnValue(Columns.DeletedOn, Nothing)
      Else
        Dim oldValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
        If value And oldValue Is Nothing Then
          SetColumnValue(Columns.DeletedOn, New DateTime(1900,1,1))
        End If
      End If
    End Set
  End Property

  <XmlAttribute("DeletedBy")>
  Public Property DeletedBy() As String
    Get
      Return GetColumnValue(Of String)(Columns.DeletedBy)
    End Get
    Set(value As String)
      SetColumnValue(Columns.DeletedBy, value)
    End Set
  End Property

#End Region

#Region "Inserts"

  ''' <summary>
  ''' Creates and saves a new row from every column except the identity key. The numeric and date
  ''' parameters are non-nullable and pass through the typed setters, so each of those columns is
  ''' saved with a value, never NULL; only the strings may be Nothing. The new key is not returned,
  ''' because the item is local to this method.
  ''' </summary>
  Public Overloads Shared Sub Insert(ByVal varFK_RelacaoNecessidadesLOG As Integer, ByVal varFK_LancamentoSNC As Integer, ByVal varDataLancamento As DateTime, ByVal varNumeroLancamento As Integer, ByVal varContaSNC As String, ByVal varDescricaoLancamento As String, ByVal varValorDebito As Double, ByVal varValorCredito As Double, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
    ' The parameterless constructor applies defaults and marks the item new, which is what makes
    ' the Save below an insert.
    Dim item As New M_RelacaoNecessidadesContasLOG()

    item.FK_RelacaoNecessidadesLOG = varFK_RelacaoNecessidadesLOG
    item.FK_LancamentoSNC = varFK_LancamentoSNC
    item.DataLancamento = varDataLancamento
    item.NumeroLancamento = varNumeroLancamento
    item.ContaSNC = varContaSNC
    item.DescricaoLancamento = varDescricaoLancamento
    item.ValorDebito = varValorDebito
    item.ValorCredito = varValorCredito
    item.CreatedOn = varCreatedOn
    item.CreatedBy = varCreatedBy
    item.ModifiedOn = varModifiedOn
    item.ModifiedBy = varModifiedBy
    item.DeletedOn = varDeletedOn
    item.DeletedBy = varDeletedBy

    ' Inside a web request the user name comes from HttpContext. Otherwise, for example in a
    ' background thread or test, it comes from the thread's current principal. The chosen name is
    ' passed to Save.
    If HttpContext.Current IsNot Nothing Then
      item.Save(HttpContext.Current.User.Identity.Name)
    Else
      item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
    End If
  End Sub

#End Region

#Region "Updates"

  ''' <summary>
  ''' Rewrites the row with the given key from the parameters alone. Nothing is read from the
  ''' database first, so every column, including the audit columns, takes the value passed in. As
  ''' with Insert, numeric and date columns cannot be set to NULL through this method.
  ''' </summary>
  Public Overloads Shared Sub Update(ByVal varPK_RelacaoNecessidadesContasLOG As Integer, ByVal varFK_RelacaoNecessidadesLOG As Integer, ByVal varFK_LancamentoSNC As Integer, ByVal varDataLancamento As DateTime, ByVal varNumeroLancamento As Integer, ByVal varContaSNC As String, ByVal varDescricaoLancamento As String, ByVal varValorDebito As Double, ByVal varValorCredito As Double, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
    Dim item As New M_RelacaoNecessidadesContasLOG()

    ' The key must be set so that the save targets an existing row. Everything after it is copied
    ' the same way as in Insert.
    item.PK_RelacaoNecessidadesContasLOG = varPK_RelacaoNecessidadesContasLOG
    item.FK_RelacaoNecessidadesLOG = varFK_RelacaoNecessidadesLOG
    item.FK_LancamentoSNC = varFK_LancamentoSNC
    item.DataLancamento = varDataLancamento
    item.NumeroLancamento = varNumeroLancamento
    item.ContaSNC = varContaSNC
    item.DescricaoLancamento = varDescricaoLancamento
    item.ValorDebito = varValorDebito
    item.ValorCredito = varValorCredito
    item.CreatedOn = varCreatedOn
    item.CreatedBy = varCreatedBy
    item.ModifiedOn = varModifiedOn
    item.ModifiedBy = varModifiedBy
    item.DeletedOn = varDeletedOn
    item.DeletedBy = varDeletedBy
    ' Flags the item as existing, so Save issues an update for the key set above instead of an
    ' insert.
    item.IsNew = False

    ' Same user-name choice as Insert: the HTTP user when a request is active, otherwise the
    ' thread principal.
    If HttpContext.Current IsNot Nothing Then
      item.Save(HttpContext.Current.User.Identity.Name)
    Else
      item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
    End If
  End Sub

#End Region

#Region "Typed Columns"

  Public Shared ReadOnly Property PK_RelacaoNecessidadesContasLOGColumn() As TableSchema.TableColumn
    Get
      ' Index 0 matches the first column added in GetTableSchema. Every index in this region
      ' depends on that insertion order.
      Return Schema.Columns(0)
    End Get
  End Property

  Public Shared ReadOnly Property FK_RelacaoNecessidadesLOGColumn() As TableSchema.TableColumn
    Get
      Return Schema.Columns(1)
    End Get
  End Property

  Public Shared ReadOnly Property FK_LancamentoSNCColumn() As TableSchema.TableColumn
    Get
      ' Index 2 is FK_LancamentoSNC, the third column added to the schema.
      Return Schema.Columns(2)
    End Get
  End Property

  Public Shared ReadOnly Property DataLancamentoColumn() As TableSchema.TableColumn
    Get
      Return Schema.Columns(3)
    End Get
  End Property

  Public Shared ReadOnly Property NumeroLancamentoColumn() As TableSchema.TableColumn
    Get
      Return Schema.Columns(4)
    End Get
  End Property

  Public Shared ReadOnly Property ContaSNCColumn() As TableSchema.TableColumn
    Get
      Return Schema.Columns(5)
    End Get
  End Property

  Public Shared ReadOnly Property DescricaoLancamentoColumn() As TableSchema.TableColumn
    Get
      Return Schema.Columns(6)
    End Get
  End Property

  Public Shared ReadOnly Property ValorDebitoColumn() As TableSchema.TableColumn
    Get
      ' Index 7 is ValorDebito, the eighth column added. Inserting a column earlier in
      ' GetTableSchema would make this return a different column.
      Return Schema.Columns(7)
    End Get
  End Property

  Public Shared ReadOnly Property ValorCreditoColumn() As TableSchema.TableColumn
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
      ' Index 14 is the last of the fifteen columns. Adding a column before DeletedBy in
      ' GetTableSchema would shift this index.
      Return Schema.Columns(14)
    End Get
  End Property

#End Region

#Region "Columns Struct"

  ''' <summary>
  ''' Holds the column-name strings that the property getters and setters pass to GetColumnValue and
  ''' SetColumnValue. Each one must equal the ColumnName given to that column in GetTableSchema.
  ''' </summary>
  Public Structure Columns

    Public x As Integer
    ''' <summary>
    ''' These strings also equal the literal names given to the XmlAttribute attributes on the
    ''' properties, but those literals are separate copies.
    ''' </summary>
    Public Shared PK_RelacaoNecessidadesContasLOG As String = "PK_RelacaoNecessidadesContasLOG"
    Public Shared FK_RelacaoNecessidadesLOG As String = "FK_RelacaoNecessidadesLOG"
    Public Shared FK_LancamentoSNC As String = "FK_LancamentoSNC"
    Public Shared DataLancamento As String = "DataLancamento"
    Public Shared NumeroLancamento As String = "NumeroLancamento"
    Public Shared ContaSNC As String = "ContaSNC"
    Public Shared DescricaoLancamento As String = "DescricaoLancamento"
    Public Shared ValorDebito As String = "ValorDebito"
    Public Shared ValorCredito As String = "ValorCredito"
    Public Shared CreatedOn As String = "CreatedOn"
    Public Shared CreatedBy As String = "CreatedBy"
    Public Shared ModifiedOn As String = "ModifiedOn"
    Public Shared ModifiedBy As String = "ModifiedBy"
    Public Shared DeletedOn As String = "DeletedOn"
    Public Shared DeletedBy As String = "DeletedBy"

  End Structure

#End Region

End Class
End Namespace
