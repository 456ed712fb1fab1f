' Maps the dbo D_ExportacaoMISI table of the SubSonicProviderContabilidade data provider onto a
' SubSonic active record and a matching typed list. The record's schema is built once, on the
' first construction or the first read of Schema, and is then registered with the provider. The
' typed properties read and write column values by the names held in the Columns structure. The
' positional column accessors depend on the order in which the schema adds its columns. Nullable
' integer and date columns appear as plain values, each paired with a HasValue flag, and the
' shared Insert and Update helpers fill a fresh record and save it under the current web or thread
' user's name.
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml.Serialization

Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel
Imports System.Web
Imports TribunalContasModels

Namespace DALContab
''' <summary>
''' Strongly-typed collection for the D_ExportacaoMISI table
''' </summary>
<Serializable()> _
Public Class D_ExportacaoMISICollection
    Inherits ActiveList(Of D_ExportacaoMISI, D_ExportacaoMISICollection)
    ''' <summary>
    ''' Applies the list's where clauses in memory and returns this same list, changed in place
    ''' rather than copied. Each item whose property value differs from the value of an Equals
    ''' clause is removed. Clauses with any other comparison are never evaluated, so they remove
    ''' nothing, and an empty clause set leaves the list as it was. Example: with one clause Ano
    ''' Equals 2020, items holding 2019 and 2020 leave only the 2020 item.
    ''' </summary>
    Public Function Filter() As D_ExportacaoMISICollection
        ' Walks from the last index down to zero, so removing an item never shifts an item that
        ' has not yet been visited.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As D_ExportacaoMISI = Me(i)
            For Each whereClause As Where In Me.wheres
                Dim bit_remove As Boolean = False
                ' Finds the property through reflection by the clause's column name, so a match
                ' needs the column name to equal a public property name of D_ExportacaoMISI, as
                ' each name in Columns does.
                Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(whereClause.ColumnName)
                If pi.CanRead Then
                    Dim val As Object = pi.GetValue(item, Nothing)
                    Select Case whereClause.Comparison
                        Case SubSonic.Comparison.Equals
                            ' Object.Equals is true for two Nothing values and otherwise compares
                            ' type as well as value, so an Integer 2020 does not equal a Long 2020
                            ' or the string "2020". Because the nullable integer properties return
                            ' 0 for a null column, a clause whose value is Nothing never matches
                            ' them.
                            If Not Object.Equals(val, whereClause.ParameterValue) Then
                                bit_remove = True
                            End If
                    End Select
                End If
                If bit_remove Then
                    ' Exit For stops checking the remaining clauses once the item is gone, so no
                    ' item is removed twice; the outer loop then moves on to the next lower index.
                    Me.Remove(item)
                    Exit For
                End If
            Next
        Next
        ' The returned reference is the list the call was made on, and it has already been
        ' trimmed.
        Return Me
    End Function

End Class


''' <summary>
''' Active Record object which wraps the D_ExportacaoMISI table
''' </summary>
<Serializable()> _
Public Class D_ExportacaoMISI
    Inherits ActiveRecord(Of D_ExportacaoMISI)

#Region ".ctors and Default Settings"

    ''' <summary>
    ''' Prepares a blank record for insertion. It makes sure the schema exists, applies the column
    ''' defaults through SetDefaults, then marks the record new so that Save inserts it.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Unlike the parameterless constructor, this one skips SetDefaults. When useDatabaseDefaults
    ''' is True it calls ForceDefaults instead; when it is False, no defaults are applied before the
    ''' record is marked new.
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
    ''' Loads an existing row by primary key. Defaults are set first and are then replaced by
    ''' whatever LoadByKey reads.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads the row matching one column and value; pass a name from Columns so it agrees with the
    ''' schema built below.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Each constructor calls this first, so the schema is in place before any column value is read
    ''' or set.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"

    ''' <summary>
    ''' Shadows the base Schema so that the shared members, CreateQuery and the column accessors,
    ''' get a built schema even when no instance has been constructed yet.
    ''' </summary>
    Public Shared Shadows ReadOnly Property Schema() As TableSchema.Table
        Get
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property

    ''' <summary>
    ''' Builds the table description only once; the IsSchemaInitialized check makes repeat calls
    ''' from every constructor do nothing. Columns are added in a fixed order, and the positional
    ''' accessors further down read them by that order, so adding, removing or reordering a column
    ''' here means renumbering those accessors. The finished table is stored in BaseSchema and
    ''' registered with the SubSonicProviderContabilidade provider under the table name.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schemaTable As TableSchema.Table = New TableSchema.Table("D_ExportacaoMISI", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schemaTable.Columns = New TableSchema.TableColumnCollection()
            schemaTable.SchemaName = "dbo"
            'columns

            Dim colvarPKExportacaoMISI As New TableSchema.TableColumn(schemaTable)
            ' The primary key is the only column marked not nullable. It is auto-incremented,
            ' which is why Insert never assigns it.
            colvarPKExportacaoMISI.ColumnName = "PK_ExportacaoMISI"
            colvarPKExportacaoMISI.DataType = DbType.Int32
            colvarPKExportacaoMISI.MaxLength = 0
            colvarPKExportacaoMISI.AutoIncrement = True
            colvarPKExportacaoMISI.IsNullable = False
            colvarPKExportacaoMISI.IsPrimaryKey = True
            colvarPKExportacaoMISI.IsForeignKey = False
            colvarPKExportacaoMISI.IsReadOnly = False
            schemaTable.Columns.Add(colvarPKExportacaoMISI)

            Dim colvarFK_Escola As New TableSchema.TableColumn(schemaTable)
            colvarFK_Escola.ColumnName = "FK_Escola"
            colvarFK_Escola.DataType = DbType.Int32
            colvarFK_Escola.MaxLength = 0
            colvarFK_Escola.AutoIncrement = False
            colvarFK_Escola.IsNullable = True
            colvarFK_Escola.IsPrimaryKey = False
            colvarFK_Escola.IsForeignKey = False
            colvarFK_Escola.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_Escola)

            Dim colvarAno As New TableSchema.TableColumn(schemaTable)
            colvarAno.ColumnName = "Ano"
            colvarAno.DataType = DbType.Int32
            colvarAno.MaxLength = 0
            colvarAno.AutoIncrement = False
            colvarAno.IsNullable = True
            colvarAno.IsPrimaryKey = False
            colvarAno.IsForeignKey = False
            colvarAno.IsReadOnly = False
            schemaTable.Columns.Add(colvarAno)

            Dim colvarMes As New TableSchema.TableColumn(schemaTable)
            colvarMes.ColumnName = "Mes"
            colvarMes.DataType = DbType.Int32
            colvarMes.MaxLength = 0
            colvarMes.AutoIncrement = False
            colvarMes.IsNullable = True
            colvarMes.IsPrimaryKey = False
            colvarMes.IsForeignKey = False
            colvarMes.IsReadOnly = False
            schemaTable.Columns.Add(colvarMes)

            Dim colvarCodigoEscolaAgrupamento As New TableSchema.TableColumn(schemaTable)
            colvarCodigoEscolaAgrupamento.ColumnName = "CodigoEscolaAgrupamento"
            ' String columns are AnsiString with a MaxLength of either 50 (this one, telephone,
            ' fax and the two user-name columns) or 255 (the name, email and notes columns).
            colvarCodigoEscolaAgrupamento.DataType = DbType.AnsiString
            colvarCodigoEscolaAgrupamento.MaxLength = 50
            colvarCodigoEscolaAgrupamento.AutoIncrement = False
            colvarCodigoEscolaAgrupamento.IsNullable = True
            colvarCodigoEscolaAgrupamento.IsPrimaryKey = False
            colvarCodigoEscolaAgrupamento.IsForeignKey = False
            colvarCodigoEscolaAgrupamento.IsReadOnly = False
            schemaTable.Columns.Add(colvarCodigoEscolaAgrupamento)

            Dim colvarNomeResponsavel As New TableSchema.TableColumn(schemaTable)
            colvarNomeResponsavel.ColumnName = "NomeResponsavel"
            colvarNomeResponsavel.DataType = DbType.AnsiString
            colvarNomeResponsavel.MaxLength = 255
            colvarNomeResponsavel.AutoIncrement = False
            colvarNomeResponsavel.IsNullable = True
            colvarNomeResponsavel.IsPrimaryKey = False
            colvarNomeResponsavel.IsForeignKey = False
            colvarNomeResponsavel.IsReadOnly = False
            schemaTable.Columns.Add(colvarNomeResponsavel)

            Dim colvarEmailResponsavel As New TableSchema.TableColumn(schemaTable)
            colvarEmailResponsavel.ColumnName = "EmailResponsavel"
            colvarEmailResponsavel.DataType = DbType.AnsiString
            colvarEmailResponsavel.MaxLength = 255
            colvarEmailResponsavel.AutoIncrement = False
            colvarEmailResponsavel.IsNullable = True
            colvarEmailResponsavel.IsPrimaryKey = False
            colvarEmailResponsavel.IsForeignKey = False
            colvarEmailResponsavel.IsReadOnly = False
            schemaTable.Columns.Add(colvarEmailResponsavel)

            Dim colvarTelefoneResponsavel As New TableSchema.TableColumn(schemaTable)
            colvarTelefoneResponsavel.ColumnName = "TelefoneResponsavel"
            colvarTelefoneResponsavel.DataType = DbType.AnsiString
            colvarTelefoneResponsavel.MaxLength = 50
            colvarTelefoneResponsavel.AutoIncrement = False
            colvarTelefoneResponsavel.IsNullable = True
            colvarTelefoneResponsavel.IsPrimaryKey = False
            colvarTelefoneResponsavel.IsForeignKey = False
            colvarTelefoneResponsavel.IsReadOnly = False
            schemaTable.Columns.Add(colvarTelefoneResponsavel)

            Dim colvarFaxResponsavel As New TableSchema.TableColumn(schemaTable)
            colvarFaxResponsavel.ColumnName = "FaxResponsavel"
            colvarFaxResponsavel.DataType = DbType.AnsiString
            colvarFaxResponsavel.MaxLength = 50
            colvarFaxResponsavel.AutoIncrement = False
            colvarFaxResponsavel.IsNullable = True
            colvarFaxResponsavel.IsPrimaryKey = False
            colvarFaxResponsavel.IsForeignKey = False
            colvarFaxResponsavel.IsReadOnly = False
            schemaTable.Columns.Add(colvarFaxResponsavel)

            Dim colvarObservacoes As New TableSchema.TableColumn(schemaTable)
            colvarObservacoes.ColumnName = "Observacoes"
            colvarObservacoes.DataType = DbType.AnsiString
            colvarObservacoes.MaxLength = 255
            colvarObservacoes.AutoIncrement = False
            colvarObservacoes.IsNullable = True
            colvarObservacoes.IsPrimaryKey = False
            colvarObservacoes.IsForeignKey = False
            colvarObservacoes.IsReadOnly = False
            schemaTable.Columns.Add(colvarObservacoes)

            Dim colvarCreatedOn As New TableSchema.TableColumn(schemaTable)
            colvarCreatedOn.ColumnName = "CreatedOn"
            ' A null in this DateTime column is read back by the CreatedOn property as 1 January
            ' 1900.
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = False
            colvarCreatedOn.IsNullable = True
            colvarCreatedOn.IsPrimaryKey = False
            colvarCreatedOn.IsForeignKey = False
            colvarCreatedOn.IsReadOnly = False
            schemaTable.Columns.Add(colvarCreatedOn)

            Dim colvarCreatedBy As New TableSchema.TableColumn(schemaTable)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 50
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarCreatedBy)

            Dim colvarModifiedOn As New TableSchema.TableColumn(schemaTable)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = False
            colvarModifiedOn.IsNullable = True
            colvarModifiedOn.IsPrimaryKey = False
            colvarModifiedOn.IsForeignKey = False
            colvarModifiedOn.IsReadOnly = False
            schemaTable.Columns.Add(colvarModifiedOn)

            Dim colvarModifiedBy As New TableSchema.TableColumn(schemaTable)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 50
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarModifiedBy)


            'Make columns available
            BaseSchema = schemaTable

            'Add this schema to the provider
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_ExportacaoMISI", schemaTable)

        End If
    End Sub

    ''' <summary>
    ''' Starts a SubSonic Query against this table. It reads Schema, so the table is described even
    ''' when no record has been created.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function

#End Region

#Region "Props"

    <XmlAttribute("PK_ExportacaoMISI")> _
    Public Property PK_ExportacaoMISI() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_ExportacaoMISI)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_ExportacaoMISI, value)
        End Set
    End Property

    <XmlAttribute("FK_Escola")> _
    Public Property FK_Escola() As Integer
        Get
            ' A null FK_Escola is returned as 0, so a stored 0 and a missing value look the same
            ' here; FK_EscolaHasValue tells them apart.
            Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola)
            If Not result.HasValue Then
                Return 0
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As Integer)
            ' The setter always stores a non-null number; set FK_EscolaHasValue to False to write
            ' null.
            SetColumnValue(Columns.FK_Escola, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_EscolaHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Setting False writes null. Setting True writes 0 only when the column is currently
            ' null and leaves an existing value alone: with FK_Escola 7, True keeps 7; with null,
            ' True makes it 0.
            Dim _val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola)
            If (Not value) Then
                SetColumnValue(Columns.FK_Escola, Nothing)
            ElseIf (value) And (Not _val.HasValue) Then
                SetColumnValue(Columns.FK_Escola, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Ano")> _
    Public Property Ano() As Integer
        Get
            ' Same null-to-0 rule as FK_Escola: an unset year reads as 0, so check AnoHasValue
            ' before relying on it.
            Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Ano)
            If Not result.HasValue Then
                Return 0
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Ano, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property AnoHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.Ano).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Same rule as FK_EscolaHasValue: False nulls the year, and True fills only a null
            ' with 0.
            Dim _val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Ano)
            If (Not value) Then
                SetColumnValue(Columns.Ano, Nothing)
            ElseIf (value) And (Not _val.HasValue) Then
                SetColumnValue(Columns.Ano, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Mes")> _
    Public Property Mes() As Integer
        Get
            ' A null month reads as 0; MesHasValue distinguishes it from a stored 0.
            Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Mes)
            If Not result.HasValue Then
                Return 0
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Mes, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property MesHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.Mes).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' False nulls the month; True turns only a null month into 0.
            Dim _val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Mes)
            If (Not value) Then
                SetColumnValue(Columns.Mes, Nothing)
            ElseIf (value) And (Not _val.HasValue) Then
                SetColumnValue(Columns.Mes, 0)
            End If
        End Set
    End Property

    <XmlAttribute("CodigoEscolaAgrupamento")> _
    Public Property CodigoEscolaAgrupamento() As String
        Get
            ' String columns pass null through unchanged: an unset value reads as Nothing, so they
            ' have no HasValue companion.
            Return GetColumnValue(Of String)(Columns.CodigoEscolaAgrupamento)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CodigoEscolaAgrupamento, value)
        End Set
    End Property

    <XmlAttribute("NomeResponsavel")> _
    Public Property NomeResponsavel() As String
        Get
            Return GetColumnValue(Of String)(Columns.NomeResponsavel)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NomeResponsavel, value)
        End Set
    End Property

    <XmlAttribute("EmailResponsavel")> _
    Public Property EmailResponsavel() As String
        Get
            Return GetColumnValue(Of String)(Columns.EmailResponsavel)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.EmailResponsavel, value)
        End Set
    End Property

    <XmlAttribute("TelefoneResponsavel")> _
    Public Property TelefoneResponsavel() As String
        Get
            Return GetColumnValue(Of String)(Columns.TelefoneResponsavel)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.TelefoneResponsavel, value)
        End Set
    End Property

    <XmlAttribute("FaxResponsavel")> _
    Public Property FaxResponsavel() As String
        Get
            Return GetColumnValue(Of String)(Columns.FaxResponsavel)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.FaxResponsavel, value)
        End Set
    End Property

    <XmlAttribute("Observacoes")> _
    Public Property Observacoes() As String
        Get
            Return GetColumnValue(Of String)(Columns.Observacoes)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Observacoes, value)
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As Date
        Get
            Dim result As Date
            ' A null CreatedOn reads as 1 January 1900 rather than Date.MinValue, so that date is
            ' what a missing value looks like unless CreatedOnHasValue is checked.
            Dim _val As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn)
            If Not _val.HasValue Then
                result = New Date(1900, 1, 1)
            Else
                result = _val.Value
            End If
            Return result
        End Get
        Set(ByVal value As Date)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' False writes null. True fills a null with 1 January 1900, the same value the getter
            ' reports, and leaves an existing date untouched.
            Dim _val As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn)
            If (Not value) Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf (value) And (Not _val.HasValue) Then
                SetColumnValue(Columns.CreatedOn, New Date(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property

    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As Date
        Get
            Dim result As Date
            ' Same rule as CreatedOn: a null ModifiedOn reads as 1 January 1900.
            Dim _val As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn)
            If Not _val.HasValue Then
                result = New Date(1900, 1, 1)
            Else
                result = _val.Value
            End If
            Return result
        End Get
        Set(ByVal value As Date)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' False nulls ModifiedOn; True fills only a null with 1 January 1900.
            Dim _val As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn)
            If (Not value) Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf (value) And (Not _val.HasValue) Then
                SetColumnValue(Columns.ModifiedOn, New Date(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("ModifiedBy")> _
    Public Property ModifiedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property

#End Region

#Region "Typed Columns"

    ''' <summary>
    ''' Inserts one row. The parameterless constructor applies defaults and marks the record new,
    ''' then every column except the auto-incremented key is assigned. Because the integer and date
    ''' parameters cannot be null, this path always writes a value into FK_Escola, Ano, Mes,
    ''' CreatedOn and ModifiedOn; only the string columns can be left null, by passing Nothing.
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_Escola As Integer, ByVal varAno As Integer, ByVal varMes As Integer, ByVal varCodigoEscolaAgrupamento As String, ByVal varNomeResponsavel As String, ByVal varEmailResponsavel As String, ByVal varTelefoneResponsavel As String, ByVal varFaxResponsavel As String, ByVal varObservacoes As String, ByVal varCreatedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedOn As Date, ByVal varModifiedBy As String)
        Dim item As New D_ExportacaoMISI()

        item.FK_Escola = varFK_Escola
        item.Ano = varAno
        item.Mes = varMes
        item.CodigoEscolaAgrupamento = varCodigoEscolaAgrupamento
        item.NomeResponsavel = varNomeResponsavel
        item.EmailResponsavel = varEmailResponsavel
        item.TelefoneResponsavel = varTelefoneResponsavel
        item.FaxResponsavel = varFaxResponsavel
        item.Observacoes = varObservacoes
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy

        ' Save receives the web user's name when running inside an HTTP request, and the current
        ' thread principal's name otherwise.
        If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If

    End Sub

    ''' <summary>
    ''' Overwrites a row by key without reading it first. A fresh record is filled with every column
    ''' from the arguments, so any column that is not meant to change must still be passed its
    ''' current value.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_ExportacaoMISI As Integer, ByVal varFK_Escola As Integer, ByVal varAno As Integer, ByVal varMes As Integer, ByVal varCodigoEscolaAgrupamento As String, ByVal varNomeResponsavel As String, ByVal varEmailResponsavel As String, ByVal varTelefoneResponsavel As String, ByVal varFaxResponsavel As String, ByVal varObservacoes As String, ByVal varCreatedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedOn As Date, ByVal varModifiedBy As String)
        Dim item As New D_ExportacaoMISI()

        item.PK_ExportacaoMISI = varPK_ExportacaoMISI
        item.FK_Escola = varFK_Escola
        item.Ano = varAno
        item.Mes = varMes
        item.CodigoEscolaAgrupamento = varCodigoEscolaAgrupamento
        item.NomeResponsavel = varNomeResponsavel
        item.EmailResponsavel = varEmailResponsavel
        item.TelefoneResponsavel = varTelefoneResponsavel
        item.FaxResponsavel = varFaxResponsavel
        item.Observacoes = varObservacoes
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        ' Clearing IsNew after the values are set makes Save update the row whose key was assigned
        ' above, instead of inserting a new row.
        item.IsNew = False

        If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            ' Outside an HTTP request, the thread principal's name is recorded as the user, as in
            ' Insert.
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If

    End Sub

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Returns the column by position, so index 0 must stay the primary key that GetTableSchema
    ''' adds first. Each accessor below uses the next index in the same order, up to 13 for
    ''' ModifiedBy.
    ''' </summary>
    Public Shared ReadOnly Property PK_ExportacaoMISIColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property AnoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property MesColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property CodigoEscolaAgrupamentoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property NomeResponsavelColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property EmailResponsavelColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property TelefoneResponsavelColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property FaxResponsavelColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    Public Shared ReadOnly Property ObservacoesColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(11)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(12)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(13)
        End Get
    End Property

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Holds the column names as shared strings. The properties pass these names to GetColumnValue
    ''' and SetColumnValue, and Filter relies on each name also being a property name.
    ''' </summary>
    Public Structure Columns
        Public x As Integer
        Public Shared PK_ExportacaoMISI As String = "PK_ExportacaoMISI"
        Public Shared FK_Escola As String = "FK_Escola"
        Public Shared Ano As String = "Ano"
        Public Shared Mes As String = "Mes"
        Public Shared CodigoEscolaAgrupamento As String = "CodigoEscolaAgrupamento"
        Public Shared NomeResponsavel As String = "NomeResponsavel"
        Public Shared EmailResponsavel As String = "EmailResponsavel"
        Public Shared TelefoneResponsavel As String = "TelefoneResponsavel"
        Public Shared FaxResponsavel As String = "FaxResponsavel"
        Public Shared Observacoes As String = "Observacoes"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"

    End Structure

#End Region

End Class

End Namespace
