' Maps the dbo table P_ProdutoExistencia, reached through the SubSonicProviderContabilidade
' provider, onto a SubSonic ActiveRecord. It also declares a collection of
' P_ProdutoExistenciaFinal records that can be filtered in memory. The table schema is built
' lazily, once, by GetTableSchema and cached both in BaseSchema and in the provider. Every
' constructor and the Schema property pass through SetSQLProps first, so the schema exists before
' any column is read or written. Typed properties read and write values by the names in the
' Columns structure and turn database nulls into 0 or 1 January 1900, with HasValue companions to
' tell the two apart. The shared Insert and Update methods build a record from plain arguments and
' save it under the current web or thread identity name.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Reflection
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

Namespace DALContab
    ''' <summary>
    ''' Strongly-typed collection for the P_ProdutoExistenciaFinal class.
    ''' </summary>
    <Serializable()> _
    Public Class P_ProdutoExistenciaFinalCollection
        Inherits ActiveList(Of P_ProdutoExistenciaFinal, P_ProdutoExistenciaFinalCollection)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Filters the loaded items in place against the collection's where conditions. An item is
        ''' dropped as soon as one Equals condition fails for it, so the items kept match every
        ''' Equals condition. For example, with one condition AnoCivil = 2020 and items holding 2019
        ''' and 2020, only the 2020 item remains.
        ''' </summary>
        Public Function Filter() As P_ProdutoExistenciaFinalCollection
            ' Walks backwards so that removing item i does not shift the indexes of items still to
            ' be visited; a forward loop would skip the element after each removal.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As P_ProdutoExistenciaFinal = Me(i)
                For Each condition As Where In Me.wheres
                    Dim isMatch As Boolean = False
                    ' Finds the property by reflection, using the condition's column name as the
                    ' property name, so column names must match the public property names exactly.
                    Dim pi As PropertyInfo = item.GetType().GetProperty(condition.ColumnName)

                    If pi.CanRead Then
                        Dim propertyValue As Object = pi.GetValue(item, Nothing)
                        ' Only Comparison.Equals is evaluated; conditions using any other
                        ' comparison leave isMatch False and never remove an item.
                        Select Case condition.Comparison
                            Case Comparison.Equals
                                ' Object.Equals compares values and types, so a boxed Integer 5
                                ' does not equal a boxed Long 5, and that item would be removed.
                                If Not Object.Equals(propertyValue, condition.ParameterValue) Then
                                    isMatch = True
                                End If
                        End Select
                    End If

                    If isMatch Then
                        Me.Remove(item)
                        ' Stops checking further conditions once the item is gone, so the same
                        ' item is never removed twice.
                        Exit For
                    End If
                Next
            Next
            ' Returns the same instance that was filtered, not a copy, so callers holding the
            ' original reference see the removals.
            Return Me
        End Function

    End Class
    ''' <summary>
    ''' An ActiveRecord class which wraps the P_ProdutoExistencia table.
    ''' </summary>
    <Serializable()> _
    Public Class P_ProdutoExistencia
        Inherits ActiveRecord(Of P_ProdutoExistencia)
#Region "Constructors"
        ''' <summary>
        ''' Creates a new, unsaved record with the defaults that SetDefaults applies, and marks it
        ''' new so Save inserts it.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' When useDatabaseDefaults is False, SetDefaults is not called, unlike the parameterless
        ''' constructor. When it is True, ForceDefaults applies the database defaults instead. The
        ''' record is marked new in both cases.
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
        ''' Loads an existing row by its primary key value. Defaults are applied first and then
        ''' overwritten by whatever the load returns.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads the row where the named column equals columnValue; columnName should be one of the
        ''' names in Columns.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

        ''' <summary>
        ''' Must run before any column access; every constructor and the Schema property call it
        ''' first.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub

#End Region

#Region "Schema and Query Accessor"
        ''' <summary>
        ''' Builds the schema on first access if BaseSchema is still empty, so shared callers such
        ''' as CreateQuery and the typed column properties work before any instance exists.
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
        ''' Runs its body only while IsSchemaInitialized is False, so the column list is built once
        ''' and later calls do nothing.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schema As TableSchema.Table = New TableSchema.Table("P_ProdutoExistencia", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                schema.Columns = New TableSchema.TableColumnCollection()
                schema.SchemaName = "dbo"
                'columns
                Dim colvarPKProdutoExistencia As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarPKProdutoExistencia.ColumnName = "PK_ProdutoExistencia"
                colvarPKProdutoExistencia.DataType = DbType.Int32
                colvarPKProdutoExistencia.MaxLength = 0
                ' The key is generated by the database, so a value set on PK_ProdutoExistencia
                ' before an insert is not the stored key.
                colvarPKProdutoExistencia.AutoIncrement = True
                colvarPKProdutoExistencia.IsNullable = False
                colvarPKProdutoExistencia.IsPrimaryKey = True
                colvarPKProdutoExistencia.IsForeignKey = False
                colvarPKProdutoExistencia.IsReadOnly = False
                schema.Columns.Add(colvarPKProdutoExistencia)

                Dim colvarFKProduto As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarFKProduto.ColumnName = "FK_Produto"
                colvarFKProduto.DataType = DbType.Int32
                colvarFKProduto.MaxLength = 0
                colvarFKProduto.AutoIncrement = False
                colvarFKProduto.IsNullable = True
                colvarFKProduto.IsPrimaryKey = False
                colvarFKProduto.IsForeignKey = False
                colvarFKProduto.IsReadOnly = False
                schema.Columns.Add(colvarFKProduto)

                Dim colvarAnoCivil As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarAnoCivil.ColumnName = "AnoCivil"
                colvarAnoCivil.DataType = DbType.Int32
                colvarAnoCivil.MaxLength = 0
                colvarAnoCivil.AutoIncrement = False
                colvarAnoCivil.IsNullable = True
                colvarAnoCivil.IsPrimaryKey = False
                colvarAnoCivil.IsForeignKey = False
                colvarAnoCivil.IsReadOnly = False
                schema.Columns.Add(colvarAnoCivil)

                Dim colvarUnidadesInicial As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarUnidadesInicial.ColumnName = "UnidadesInicial"
                colvarUnidadesInicial.DataType = DbType.Double
                colvarUnidadesInicial.MaxLength = 0
                colvarUnidadesInicial.AutoIncrement = False
                colvarUnidadesInicial.IsNullable = True
                colvarUnidadesInicial.IsPrimaryKey = False
                colvarUnidadesInicial.IsForeignKey = False
                colvarUnidadesInicial.IsReadOnly = False
                schema.Columns.Add(colvarUnidadesInicial)

                Dim colvarCustoMedioInicial As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarCustoMedioInicial.ColumnName = "CustoMedioInicial"
                colvarCustoMedioInicial.DataType = DbType.Double
                colvarCustoMedioInicial.MaxLength = 0
                colvarCustoMedioInicial.AutoIncrement = False
                colvarCustoMedioInicial.IsNullable = True
                colvarCustoMedioInicial.IsPrimaryKey = False
                colvarCustoMedioInicial.IsForeignKey = False
                colvarCustoMedioInicial.IsReadOnly = False
                schema.Columns.Add(colvarCustoMedioInicial)

                Dim colvarTotalInicial As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarTotalInicial.ColumnName = "TotalInicial"
                colvarTotalInicial.DataType = DbType.Double
                colvarTotalInicial.MaxLength = 0
                colvarTotalInicial.AutoIncrement = False
                colvarTotalInicial.IsNullable = True
                colvarTotalInicial.IsPrimaryKey = False
                colvarTotalInicial.IsForeignKey = False
                colvarTotalInicial.IsReadOnly = False
                schema.Columns.Add(colvarTotalInicial)

                Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarCreatedOn.ColumnName = "CreatedOn"
                colvarCreatedOn.DataType = DbType.DateTime
                colvarCreatedOn.MaxLength = 0
                colvarCreatedOn.AutoIncrement = False
                colvarCreatedOn.IsNullable = True
                colvarCreatedOn.IsPrimaryKey = False
                colvarCreatedOn.IsForeignKey = False
                colvarCreatedOn.IsReadOnly = False
                schema.Columns.Add(colvarCreatedOn)

                Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarCreatedBy.ColumnName = "CreatedBy"
                ' AnsiString with a MaxLength of 100 describes a non-Unicode column limited to 100
                ' characters for CreatedBy and, below, ModifiedBy.
                colvarCreatedBy.DataType = DbType.AnsiString
                colvarCreatedBy.MaxLength = 100
                colvarCreatedBy.AutoIncrement = False
                colvarCreatedBy.IsNullable = True
                colvarCreatedBy.IsPrimaryKey = False
                colvarCreatedBy.IsForeignKey = False
                colvarCreatedBy.IsReadOnly = False
                schema.Columns.Add(colvarCreatedBy)

                Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarModifiedOn.ColumnName = "ModifiedOn"
                colvarModifiedOn.DataType = DbType.DateTime
                colvarModifiedOn.MaxLength = 0
                colvarModifiedOn.AutoIncrement = False
                colvarModifiedOn.IsNullable = True
                colvarModifiedOn.IsPrimaryKey = False
                colvarModifiedOn.IsForeignKey = False
                colvarModifiedOn.IsReadOnly = False
                schema.Columns.Add(colvarModifiedOn)

                Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarModifiedBy.ColumnName = "ModifiedBy"
                colvarModifiedBy.DataType = DbType.AnsiString
                colvarModifiedBy.MaxLength = 100
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False
                schema.Columns.Add(colvarModifiedBy)

                ' Caching the schema here is what the Schema property checks to avoid rebuilding
                ' it.
                BaseSchema = schema
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("P_ProdutoExistencia", schema)
            End If
        End Sub

        ''' <summary>
        ''' Goes through Schema rather than BaseSchema so the schema is built first if needed.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function
#End Region

#Region "Props"
        <XmlAttribute("PK_ProdutoExistencia")> _
        Public Property PK_ProdutoExistencia() As Integer
            Get
                ' The key column is not nullable, so it is read as a plain Integer with no
                ' fallback.
                Return GetColumnValue(Of Integer)(Columns.PK_ProdutoExistencia)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.PK_ProdutoExistencia, value)
            End Set
        End Property

        <XmlAttribute("FK_Produto")> _
        Public Property FK_Produto() As Integer
            Get
                ' A database null reads as 0, which cannot be told apart from a stored 0 except
                ' through FK_ProdutoHasValue. The same pattern applies to AnoCivil and the three
                ' Double columns.
                Return If(GetColumnValue(Of Integer?)(Columns.FK_Produto), CType(0, Integer))
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.FK_Produto, value)
            End Set
        End Property

        ''' <summary>
        ''' Getter reports whether FK_Produto holds a value. Setting False stores a database null.
        ''' Setting True stores 0 only when the column is null, and leaves an existing value
        ''' unchanged, so setting True on 7 keeps 7.
        ''' </summary>
        <XmlIgnore()> _
        Public Property FK_ProdutoHasValue() As Boolean
            Get
                If GetColumnValue(Of Integer?)(Columns.FK_Produto).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim fKProdutoColumnValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Produto)
                If Not value Then
                    SetColumnValue(Columns.FK_Produto, Nothing)
                ElseIf value And Not fKProdutoColumnValue.HasValue Then
                    SetColumnValue(Columns.FK_Produto, 0)
                End If
            End Set
        End Property

        <XmlAttribute("AnoCivil")> _
        Public Property AnoCivil() As Integer
            Get
                Return If(GetColumnValue(Of Integer?)(Columns.AnoCivil), CType(0, Integer))
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.AnoCivil, value)
            End Set
        End Property

        ''' <summary>
        ''' Same rule as FK_ProdutoHasValue, applied to AnoCivil.
        ''' </summary>
        <XmlIgnore()> _
        Public Property AnoCivilHasValue() As Boolean
            Get
                If GetColumnValue(Of Integer?)(Columns.AnoCivil).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim anoCivilColumnValue As Integer? = GetColumnValue(Of Integer?)(Columns.AnoCivil)
                If Not value Then
                    SetColumnValue(Columns.AnoCivil, Nothing)
                ElseIf value And Not anoCivilColumnValue.HasValue Then
                    SetColumnValue(Columns.AnoCivil, 0)
                End If
            End Set
        End Property

        <XmlAttribute("UnidadesInicial")> _
        Public Property UnidadesInicial() As Double
            Get
                Return If(GetColumnValue(Of Double?)(Columns.UnidadesInicial), CType(0, Double))
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.UnidadesInicial, value)
            End Set
        End Property

        ''' <summary>
        ''' Same rule applied to UnidadesInicial; setting True on a null value stores 0.0.
        ''' </summary>
        <XmlIgnore()> _
        Public Property UnidadesInicialHasValue() As Boolean
            Get
                If GetColumnValue(Of Double?)(Columns.UnidadesInicial).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim unidadesInicialColumnValue As Double? = GetColumnValue(Of Double?)(Columns.UnidadesInicial)
                If Not value Then
                    SetColumnValue(Columns.UnidadesInicial, Nothing)
                ElseIf value And Not unidadesInicialColumnValue.HasValue Then
                    SetColumnValue(Columns.UnidadesInicial, 0)
                End If
            End Set
        End Property

        <XmlAttribute("CustoMedioInicial")> _
        Public Property CustoMedioInicial() As Double
            Get
                Return If(GetColumnValue(Of Double?)(Columns.CustoMedioInicial), CType(0, Double))
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.CustoMedioInicial, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property CustoMedioInicialHasValue() As Boolean
            Get
                If GetColumnValue(Of Double?)(Columns.CustoMedioInicial).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim custoMedioInicialColumnValue As Double? = GetColumnValue(Of Double?)(Columns.CustoMedioInicial)
                If Not value Then
                    SetColumnValue(Columns.CustoMedioInicial, Nothing)
                ElseIf value And Not custoMedioInicialColumnValue.HasValue Then
                    SetColumnValue(Columns.CustoMedioInicial, 0)
                End If
            End Set
        End Property

        <XmlAttribute("TotalInicial")> _
        Public Property TotalInicial() As Double
            Get
                Return If(GetColumnValue(Of Double?)(Columns.TotalInicial), CType(0, Double))
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.TotalInicial, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property TotalInicialHasValue() As Boolean
            Get
                If GetColumnValue(Of Double?)(Columns.TotalInicial).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim totalInicialColumnValue As Double? = GetColumnValue(Of Double?)(Columns.TotalInicial)
                If Not value Then
                    SetColumnValue(Columns.TotalInicial, Nothing)
                ElseIf value And Not totalInicialColumnValue.HasValue Then
                    SetColumnValue(Columns.TotalInicial, 0)
                End If
            End Set
        End Property

        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
            Get
                ' A null CreatedOn reads as 1 January 1900, the same date CreatedOnHasValue writes
                ' when set True on a null. That keeps the getter and the setter consistent, but a
                ' real stored 1900-01-01 looks identical apart from CreatedOnHasValue.
                Return If(GetColumnValue(Of DateTime?)(Columns.CreatedOn), CType(New DateTime(1900, 1, 1), DateTime))
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property

        ''' <summary>
        ''' Setting False stores a database null. Setting True on a null stores 1 January 1900 and
        ''' leaves an existing date unchanged.
        ''' </summary>
        <XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim createdOnColumnValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And Not createdOnColumnValue.HasValue Then
                    SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        ''' <summary>
        ''' String columns need no HasValue companion because Nothing already represents a database
        ''' null.
        ''' </summary>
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
        Public Property ModifiedOn() As DateTime
            Get
                Return If(GetColumnValue(Of DateTime?)(Columns.ModifiedOn), CType(New DateTime(1900, 1, 1), DateTime))
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property

        ''' <summary>
        ''' Same rule as CreatedOnHasValue, applied to ModifiedOn.
        ''' </summary>
        <XmlIgnore()> _
        Public Property ModifiedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim modifiedOnColumnValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And Not modifiedOnColumnValue.HasValue Then
                    SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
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


        '''<summary>
        ''' Inserts a record, can be used with the Object Data Source
        '''</summary>
        Public Shared Sub Insert(ByVal varFK_Produto As Integer, _
                                ByVal varAnoCivil As Integer, _
                                ByVal varUnidadesInicial As Double, _
                                ByVal varCustoMedioInicial As Double, _
                                ByVal varTotalInicial As Double, _
                                ByVal varCreatedOn As DateTime, _
                                ByVal varCreatedBy As String, _
                                ByVal varModifiedOn As DateTime, _
                                ByVal varModifiedBy As String)
            ' The parameterless constructor marks the record new, so Save issues an insert. Every
            ' column is set from the arguments, so nulls cannot be stored through this method.
            Dim item As New P_ProdutoExistencia()

            item.FK_Produto = varFK_Produto
            item.AnoCivil = varAnoCivil
            item.UnidadesInicial = varUnidadesInicial
            item.CustoMedioInicial = varCustoMedioInicial
            item.TotalInicial = varTotalInicial
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy

            ' HttpContext.Current exists only while an ASP.NET request is being handled; outside a
            ' request the thread's principal supplies the user name passed to Save.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        '''<summary>
        ''' Updates a record, can be used with the Object Data Source
        '''</summary>
        Public Shared Sub Update(ByVal varPK_ProdutoExistencia As Integer, _
                                ByVal varFK_Produto As Integer, _
                                ByVal varAnoCivil As Integer, _
                                ByVal varUnidadesInicial As Double, _
                                ByVal varCustoMedioInicial As Double, _
                                ByVal varTotalInicial As Double, _
                                ByVal varCreatedOn As DateTime, _
                                ByVal varCreatedBy As String, _
                                ByVal varModifiedOn As DateTime, _
                                ByVal varModifiedBy As String)
            ' Builds a detached record rather than loading the row, so every column of the row
            ' with this key is overwritten by the arguments, including the audit columns.
            Dim item As New P_ProdutoExistencia()

            item.PK_ProdutoExistencia = varPK_ProdutoExistencia
            item.FK_Produto = varFK_Produto
            item.AnoCivil = varAnoCivil
            item.UnidadesInicial = varUnidadesInicial
            item.CustoMedioInicial = varCustoMedioInicial
            item.TotalInicial = varTotalInicial
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy

            ' Clears the new flag set by the constructor so Save issues an update keyed on
            ' PK_ProdutoExistencia instead of an insert.
            item.IsNew = False
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

#Region "Typed Columns"

        ''' <summary>
        ''' Returns the column by position in the schema's Add order, index 0 here and up to 9 for
        ''' ModifiedBy.
        ''' </summary>
        Public Shared ReadOnly Property PK_ProdutoExistenciaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property FK_ProdutoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property AnoCivilColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property UnidadesInicialColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property CustoMedioInicialColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property

        Public Shared ReadOnly Property TotalInicialColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(9)
            End Get
        End Property

#End Region

#Region "Columns Struct"
        ''' <summary>
        ''' Holds the column names used by the typed properties for GetColumnValue and
        ''' SetColumnValue. They must match the ColumnName values set in GetTableSchema.
        ''' </summary>
        Public Structure Columns

            ''' <summary>
            ''' A Visual Basic Structure must declare at least one instance member, and the Shared
            ''' fields below do not count, so this field keeps the structure valid.
            ''' </summary>
            Dim x As Integer
            Public Shared PK_ProdutoExistencia As String = "PK_ProdutoExistencia"
            Public Shared FK_Produto As String = "FK_Produto"
            Public Shared AnoCivil As String = "AnoCivil"
            Public Shared UnidadesInicial As String = "UnidadesInicial"
            Public Shared CustoMedioInicial As String = "CustoMedioInicial"
            Public Shared TotalInicial As String = "TotalInicial"
            Public Shared CreatedOn As String = "CreatedOn"
            Public Shared CreatedBy As String = "CreatedBy"
            Public Shared ModifiedOn As String = "ModifiedOn"
            Public Shared ModifiedBy As String = "ModifiedBy"

        End Structure

#End Region

    End Class
End Namespace
