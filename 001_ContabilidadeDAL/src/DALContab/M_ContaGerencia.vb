' Maps the M_ContaGerencia table of the SubSonicProviderContabilidade data provider to an
' active-record class and a matching list type, so rows can be loaded, edited, filtered in memory
' and saved. The table schema is built once in code, stored as the shared base schema and
' registered with the provider. Constructors, the query factory and the indexed column accessors
' all reach that schema through Schema. Each property reads or writes its column by the name held
' in the Columns structure. Nullable columns pair a value property that substitutes a fixed
' default for NULL with a HasValue property that exposes or clears the NULL, and the shared Insert
' and Update methods fill a fresh instance from arguments and save it under the current user's
' name.
Imports System.Reflection
Imports System.Xml.Serialization
Imports SubSonic

Namespace DALContab
    ''' <summary>
    ''' Strongly-typed collection for the M_ContaGerencia class.
    ''' </summary>
    <Serializable()> _
    Public Class M_ContaGerenciaCollection
        Inherits ActiveList(Of M_ContaGerencia, M_ContaGerenciaCollection)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Removes, in place, every item that fails any Equals condition in the list's wheres, and
        ''' returns the same list so calls can be chained. Each condition's ColumnName is looked up
        ''' as a property of the item, which works because the property names in this class equal
        ''' the column names. Conditions with any other comparison are not applied, so an item is
        ''' kept unless an Equals test fails. Example: with one condition Ativo = True and items
        ''' whose Ativo reads True, False, True, only the middle one is removed.
        ''' </summary>
        Public Function Filter() As M_ContaGerenciaCollection
            ' Walks from the last index down to zero, so removing the current item shifts only
            ' positions already visited and no item is skipped.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As M_ContaGerencia = Me(i)

                ' Conditions combine as AND: one failing condition is enough to drop the item.
                For Each w As [Where] In Me.wheres
                    Dim removeItem As Boolean = False
                    ' Resolved by reflection on every item and every condition, so the column name
                    ' must match a public property name of the item exactly.
                    Dim p As PropertyInfo = item.GetType().GetProperty(w.ColumnName)
                    If p.CanRead Then
                        ' Reads through the property getter, so a NULL column arrives as its
                        ' substitute, for example 0 for FK_Escola or 1900-01-01 for DataInicio,
                        ' and is compared as that value.
                        Dim value As Object = p.GetValue(item, Nothing)
                        Select Case w.Comparison
                            Case SubSonic.Comparison.Equals
                                ' Object.Equals compares the boxed values by type as well as
                                ' value, so a parameter of another numeric type does not match: a
                                ' Long 5 against an Integer 5 is unequal and the item is removed.
                                If Not Object.Equals(value, w.ParameterValue) Then
                                    removeItem = True
                                End If
                        End Select
                    End If

                    If removeItem Then
                        ' Removes the item just read; leaving the condition loop afterwards stops
                        ' further checks on an item that is already gone, so it is not removed a
                        ' second time.
                        Me.Remove(item)
                        Exit For
                    End If
                Next
            Next
            ' Returns this same instance, not a copy, so the caller's list is the filtered one.
            Return Me
        End Function


    End Class

    ''' <summary>
    ''' This is an ActiveRecord class which wraps the M_ContaGerencia table.
    ''' </summary>
    <Serializable()> _
    Public Class M_ContaGerencia
        Inherits ActiveRecord(Of M_ContaGerencia)

#Region "Constructors"
        ''' <summary>
        ''' New unsaved record: loads the schema, applies defaults through SetDefaults, then marks
        ''' the record new so a later Save inserts it.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' Same as the parameterless constructor except that SetDefaults is not called; with
        ''' useDatabaseDefaults True the inherited ForceDefaults is applied instead, and with False
        ''' no defaults are applied at all.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub

        ''' <summary>
        ''' Wraps the inherited SetDefaults so the constructors share one call.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub

        ''' <summary>
        ''' Loads the row whose primary key equals keyID; SetSQLProps runs first so the schema
        ''' exists before LoadByKey uses it, and defaults are applied before the load so loaded
        ''' values replace them.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads by matching columnName to columnValue instead of the key; columnName should be one
        ''' of the names held in Columns.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

        ''' <summary>
        ''' Only ensures the shared schema is built; it is safe to call repeatedly because
        ''' GetTableSchema does nothing once the schema is initialized.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub
#End Region

#Region "Schema and Query Accessor"
        ''' <summary>
        ''' Lazy accessor: if no base schema is stored yet it builds one, so shared members such as
        ''' CreateQuery and the column properties work before any instance exists.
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
        ''' Builds the column list only while IsSchemaInitialized is False. The order of the Add
        ''' calls fixes the indexes 0 to 12 used by the column accessor properties, so a new column
        ''' must be appended at the end or those indexes must be shifted with it.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim tblSchema As TableSchema.Table = New TableSchema.Table("M_ContaGerencia", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                ' The table belongs to the SubSonicProviderContabilidade provider and the dbo
                ' schema; columns are added to this collection in order below.
                tblSchema.Columns = New TableSchema.TableColumnCollection()
                tblSchema.SchemaName = "dbo"
                'columns

                Dim colvarPKContaGerencia As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                ' The primary key is an auto-increment, non-nullable Int32, so Insert never sets
                ' it and the database assigns it, while Update must supply it.
                colvarPKContaGerencia.ColumnName = "PK_ContaGerencia"
                colvarPKContaGerencia.DataType = DbType.Int32
                colvarPKContaGerencia.MaxLength = 0
                colvarPKContaGerencia.AutoIncrement = True
                colvarPKContaGerencia.IsNullable = False
                colvarPKContaGerencia.IsPrimaryKey = True
                colvarPKContaGerencia.IsForeignKey = False
                colvarPKContaGerencia.IsReadOnly = False
                tblSchema.Columns.Add(colvarPKContaGerencia)

                Dim colvarFKEscola As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarFKEscola.ColumnName = "FK_Escola"
                colvarFKEscola.DataType = DbType.Int32
                colvarFKEscola.MaxLength = 0
                colvarFKEscola.AutoIncrement = False
                colvarFKEscola.IsNullable = True
                colvarFKEscola.IsPrimaryKey = False
                ' IsForeignKey stays False for both FK_Escola and FK_AnoEconomico, so the schema
                ' declares no relation for them; both are nullable Int32.
                colvarFKEscola.IsForeignKey = False
                colvarFKEscola.IsReadOnly = False
                tblSchema.Columns.Add(colvarFKEscola)

                Dim colvarFKAnoEconomico As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarFKAnoEconomico.ColumnName = "FK_AnoEconomico"
                colvarFKAnoEconomico.DataType = DbType.Int32
                colvarFKAnoEconomico.MaxLength = 0
                colvarFKAnoEconomico.AutoIncrement = False
                colvarFKAnoEconomico.IsNullable = True
                colvarFKAnoEconomico.IsPrimaryKey = False
                colvarFKAnoEconomico.IsForeignKey = False
                colvarFKAnoEconomico.IsReadOnly = False
                tblSchema.Columns.Add(colvarFKAnoEconomico)

                Dim colvarDataInicio As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarDataInicio.ColumnName = "DataInicio"
                ' DataInicio, DataTermo, CreatedOn and ModifiedOn are all nullable DateTime
                ' columns; their properties read NULL as 1900-01-01.
                colvarDataInicio.DataType = DbType.DateTime
                colvarDataInicio.MaxLength = 0
                colvarDataInicio.AutoIncrement = False
                colvarDataInicio.IsNullable = True
                colvarDataInicio.IsPrimaryKey = False
                colvarDataInicio.IsForeignKey = False
                colvarDataInicio.IsReadOnly = False
                tblSchema.Columns.Add(colvarDataInicio)

                Dim colvarDataTermo As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarDataTermo.ColumnName = "DataTermo"
                colvarDataTermo.DataType = DbType.DateTime
                colvarDataTermo.MaxLength = 0
                colvarDataTermo.AutoIncrement = False
                colvarDataTermo.IsNullable = True
                colvarDataTermo.IsPrimaryKey = False
                colvarDataTermo.IsForeignKey = False
                colvarDataTermo.IsReadOnly = False
                tblSchema.Columns.Add(colvarDataTermo)

                Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarCreatedOn.ColumnName = "CreatedOn"
                colvarCreatedOn.DataType = DbType.DateTime
                colvarCreatedOn.MaxLength = 0
                colvarCreatedOn.AutoIncrement = False
                colvarCreatedOn.IsNullable = True
                colvarCreatedOn.IsPrimaryKey = False
                colvarCreatedOn.IsForeignKey = False
                colvarCreatedOn.IsReadOnly = False
                tblSchema.Columns.Add(colvarCreatedOn)

                Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarCreatedBy.ColumnName = "CreatedBy"
                colvarCreatedBy.DataType = DbType.AnsiString
                ' CreatedBy and ModifiedBy are AnsiString with MaxLength 50, the only columns here
                ' with a length limit; every other column uses 0.
                colvarCreatedBy.MaxLength = 50
                colvarCreatedBy.AutoIncrement = False
                colvarCreatedBy.IsNullable = True
                colvarCreatedBy.IsPrimaryKey = False
                colvarCreatedBy.IsForeignKey = False
                colvarCreatedBy.IsReadOnly = False
                tblSchema.Columns.Add(colvarCreatedBy)

                Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarModifiedOn.ColumnName = "ModifiedOn"
                colvarModifiedOn.DataType = DbType.DateTime
                colvarModifiedOn.MaxLength = 0
                colvarModifiedOn.AutoIncrement = False
                colvarModifiedOn.IsNullable = True
                colvarModifiedOn.IsPrimaryKey = False
                colvarModifiedOn.IsForeignKey = False
                colvarModifiedOn.IsReadOnly = False
                tblSchema.Columns.Add(colvarModifiedOn)

                Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarModifiedBy.ColumnName = "ModifiedBy"
                colvarModifiedBy.DataType = DbType.AnsiString
                colvarModifiedBy.MaxLength = 50
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False
                tblSchema.Columns.Add(colvarModifiedBy)

                Dim colvarAtivo As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarAtivo.ColumnName = "Ativo"
                ' Nullable Boolean; its property reads NULL as False.
                colvarAtivo.DataType = DbType.Boolean
                colvarAtivo.MaxLength = 0
                colvarAtivo.AutoIncrement = False
                colvarAtivo.IsNullable = True
                colvarAtivo.IsPrimaryKey = False
                colvarAtivo.IsForeignKey = False
                colvarAtivo.IsReadOnly = False
                tblSchema.Columns.Add(colvarAtivo)

                Dim colvarJuros As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarJuros.ColumnName = "Juros"
                ' Juros, DepositosEfetuados and ChequesPorLevantar are nullable Double columns
                ' whose properties read NULL as 0.
                colvarJuros.DataType = DbType.Double
                colvarJuros.MaxLength = 0
                colvarJuros.AutoIncrement = False
                colvarJuros.IsNullable = True
                colvarJuros.IsPrimaryKey = False
                colvarJuros.IsForeignKey = False
                colvarJuros.IsReadOnly = False
                tblSchema.Columns.Add(colvarJuros)

                Dim colvarDepositosEfetuados As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarDepositosEfetuados.ColumnName = "DepositosEfetuados"
                colvarDepositosEfetuados.DataType = DbType.Double
                colvarDepositosEfetuados.MaxLength = 0
                colvarDepositosEfetuados.AutoIncrement = False
                colvarDepositosEfetuados.IsNullable = True
                colvarDepositosEfetuados.IsPrimaryKey = False
                colvarDepositosEfetuados.IsForeignKey = False
                colvarDepositosEfetuados.IsReadOnly = False
                tblSchema.Columns.Add(colvarDepositosEfetuados)

                Dim colvarChequesPorLevantar As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarChequesPorLevantar.ColumnName = "ChequesPorLevantar"
                colvarChequesPorLevantar.DataType = DbType.Double
                colvarChequesPorLevantar.MaxLength = 0
                colvarChequesPorLevantar.AutoIncrement = False
                colvarChequesPorLevantar.IsNullable = True
                colvarChequesPorLevantar.IsPrimaryKey = False
                colvarChequesPorLevantar.IsForeignKey = False
                colvarChequesPorLevantar.IsReadOnly = False
                tblSchema.Columns.Add(colvarChequesPorLevantar)

                ' Stores the finished schema so Schema returns it from now on, then registers it
                ' with the provider under the table name so queries can find it.
                BaseSchema = tblSchema
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_ContaGerencia", tblSchema)
            End If
        End Sub

        ''' <summary>
        ''' Returns a SubSonic Query over this table, built from the lazily initialized Schema, so
        ''' it can be called without an instance.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function
#End Region

#Region "Props"
        <XmlAttribute("PK_ContaGerencia")> _
        Public Property PK_ContaGerencia() As Integer
            Get
                ' Read as a plain Integer because the column is declared not nullable.
                Return GetColumnValue(Of Integer)(Columns.PK_ContaGerencia)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.PK_ContaGerencia, value)
            End Set
        End Property

        <XmlAttribute("FK_Escola")> _
        Public Property FK_Escola() As Integer
            Get
                ' NULL reads as 0, so this property alone cannot tell NULL from a stored 0;
                ' FK_EscolaHasValue makes that distinction.
                Dim resultado As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola)
                If Not resultado.HasValue Then
                    Return 0
                Else
                    Return resultado.Value
                End If
            End Get
            Set(ByVal value As Integer)
                ' Always stores a value, never NULL; clearing the column goes through
                ' FK_EscolaHasValue.
                SetColumnValue(Columns.FK_Escola, value)
            End Set
        End Property

        ''' <summary>
        ''' Excluded from XML serialization; reports whether FK_Escola holds a value rather than
        ''' NULL.
        ''' </summary>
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
                ' Setting False writes NULL. Setting True writes 0 only when the column is NULL
                ' and leaves an existing value untouched. Example: FK_Escola NULL, set True, then
                ' FK_Escola reads 0 and HasValue reads True; FK_Escola 7, set True, it stays 7.
                Dim HasData As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola)
                If Not value Then
                    SetColumnValue(Columns.FK_Escola, Nothing)
                ElseIf value And Not HasData.HasValue Then
                    SetColumnValue(Columns.FK_Escola, 0)
                End If
            End Set
        End Property
        <XmlAttribute("FK_AnoEconomico")> _
        Public Property FK_AnoEconomico() As Integer
            Get
                ' Same NULL-to-0 rule as FK_Escola.
                Dim resultado As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_AnoEconomico)
                If Not resultado.HasValue Then
                    Return 0
                Else
                    Return resultado.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.FK_AnoEconomico, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property FK_AnoEconomicoHasValue() As Boolean
            Get
                If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_AnoEconomico).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                ' False writes NULL; True writes 0 only if the column is currently NULL.
                Dim HasData As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_AnoEconomico)
                If Not value Then
                    SetColumnValue(Columns.FK_AnoEconomico, Nothing)
                ElseIf value And Not HasData.HasValue Then
                    SetColumnValue(Columns.FK_AnoEconomico, 0)
                End If
            End Set
        End Property
        <XmlAttribute("DataInicio")> _
        Public Property DataInicio() As DateTime
            Get
                ' NULL reads as 1900-01-01, so a stored 1900-01-01 and a NULL look the same here;
                ' DataInicioHasValue separates them.
                Dim resultado As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataInicio)
                If Not resultado.HasValue Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return resultado.Value
                End If
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.DataInicio, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property DataInicioHasValue() As Boolean
            Get
                If GetColumnValue(Of Nullable(Of DateTime))(Columns.DataInicio).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                ' True on a NULL date stores 1900-01-01, turning the substitute into a real stored
                ' value.
                Dim HasData As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataInicio)
                If Not value Then
                    SetColumnValue(Columns.DataInicio, Nothing)
                ElseIf value And Not HasData.HasValue Then
                    SetColumnValue(Columns.DataInicio, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property
        <XmlAttribute("DataTermo")> _
        Public Property DataTermo() As DateTime
            Get
                ' Same 1900-01-01 substitute for NULL as DataInicio.
                Dim resultado As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataTermo)
                If Not resultado.HasValue Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return resultado.Value
                End If
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.DataTermo, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property DataTermoHasValue() As Boolean
            Get
                If GetColumnValue(Of Nullable(Of DateTime))(Columns.DataTermo).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                ' False writes NULL; True stores 1900-01-01 only when DataTermo is NULL.
                Dim HasData As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataTermo)
                If Not value Then
                    SetColumnValue(Columns.DataTermo, Nothing)
                ElseIf value And Not HasData.HasValue Then
                    SetColumnValue(Columns.DataTermo, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property
        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
            Get
                ' Same 1900-01-01 substitute for NULL.
                Dim resultado As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                If Not resultado.HasValue Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return resultado.Value
                End If
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                ' False writes NULL; True stores 1900-01-01 only when CreatedOn is NULL.
                Dim HasData As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And Not HasData.HasValue Then
                    SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property
        <XmlAttribute("CreatedBy")> _
        Public Property CreatedBy() As String
            Get
                ' Returned as stored, with no substitute value and no HasValue partner, unlike the
                ' other nullable columns.
                Return GetColumnValue(Of String)(Columns.CreatedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.CreatedBy, value)
            End Set
        End Property
        <XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn() As DateTime
            Get
                ' Same 1900-01-01 substitute for NULL.
                Dim resultado As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                If Not resultado.HasValue Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return resultado.Value
                End If
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property ModifiedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                ' False writes NULL; True stores 1900-01-01 only when ModifiedOn is NULL.
                Dim HasData As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And Not HasData.HasValue Then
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
        <XmlAttribute("Ativo")> _
        Public Property Ativo() As Boolean
            Get
                ' NULL reads as False, the same as a stored False; AtivoHasValue tells them apart.
                Dim resultado As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.Ativo)
                If Not resultado.HasValue Then
                    Return False
                Else
                    Return resultado.Value
                End If
            End Get
            Set(ByVal value As Boolean)
                SetColumnValue(Columns.Ativo, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property AtivoHasValue() As Boolean
            Get
                If GetColumnValue(Of Nullable(Of Boolean))(Columns.Ativo).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                ' True on a NULL column stores False, so the row stays inactive but is no longer
                ' NULL.
                Dim HasData As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.Ativo)
                If Not value Then
                    SetColumnValue(Columns.Ativo, Nothing)
                ElseIf value And Not HasData.HasValue Then
                    SetColumnValue(Columns.Ativo, False)
                End If
            End Set
        End Property
        <XmlAttribute("Juros")> _
        Public Property Juros() As Double
            Get
                ' NULL reads as 0, the same as a stored 0.
                Dim resultado As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Juros)
                If Not resultado.HasValue Then
                    Return 0
                Else
                    Return resultado.Value
                End If
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.Juros, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property JurosHasValue() As Boolean
            Get
                If GetColumnValue(Of Nullable(Of Double))(Columns.Juros).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                ' False writes NULL; True stores 0 only when Juros is NULL.
                Dim HasData As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Juros)
                If Not value Then
                    SetColumnValue(Columns.Juros, Nothing)
                ElseIf value And Not HasData.HasValue Then
                    SetColumnValue(Columns.Juros, 0)
                End If
            End Set
        End Property
        <XmlAttribute("DepositosEfetuados")> _
        Public Property DepositosEfetuados() As Double
            Get
                ' NULL reads as 0, the same as a stored 0.
                Dim resultado As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.DepositosEfetuados)
                If Not resultado.HasValue Then
                    Return 0
                Else
                    Return resultado.Value
                End If
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.DepositosEfetuados, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property DepositosEfetuadosHasValue() As Boolean
            Get
                If GetColumnValue(Of Nullable(Of Double))(Columns.DepositosEfetuados).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                ' False writes NULL; True stores 0 only when DepositosEfetuados is NULL.
                Dim HasData As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.DepositosEfetuados)
                If Not value Then
                    SetColumnValue(Columns.DepositosEfetuados, Nothing)
                ElseIf value And Not HasData.HasValue Then
                    SetColumnValue(Columns.DepositosEfetuados, 0)
                End If
            End Set
        End Property
        <XmlAttribute("ChequesPorLevantar")> _
        Public Property ChequesPorLevantar() As Double
            Get
                ' NULL reads as 0, the same as a stored 0.
                Dim resultado As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ChequesPorLevantar)
                If Not resultado.HasValue Then
                    Return 0
                Else
                    Return resultado.Value
                End If
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.ChequesPorLevantar, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property ChequesPorLevantarHasValue() As Boolean
            Get
                If GetColumnValue(Of Nullable(Of Double))(Columns.ChequesPorLevantar).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                ' False writes NULL; True stores 0 only when ChequesPorLevantar is NULL.
                Dim HasData As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ChequesPorLevantar)
                If Not value Then
                    SetColumnValue(Columns.ChequesPorLevantar, Nothing)
                ElseIf value And Not HasData.HasValue Then
                    SetColumnValue(Columns.ChequesPorLevantar, 0)
                End If
            End Set
        End Property

#End Region


#Region "ObjectDataSource support"

        ''' <summary>
        ''' Inserts a record, can be used with the Object Data Source
        ''' </summary>
        Public Shared Sub Insert(ByVal varFK_Escola As Integer, varFK_AnoEconomico As Integer, ByVal varDataInicio As DateTime, ByVal varDataTermo As DateTime, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varAtivo As Boolean, ByVal varJuros As Double, ByVal varDepositosEfetuados As Double, ByVal varChequesPorLevantar As Double)
            ' Every nullable column receives a concrete value because the parameters are
            ' non-nullable types, so NULL cannot be inserted through this method; the
            ' auto-increment key is left unset.
            Dim item As New M_ContaGerencia()
            item.FK_Escola = varFK_Escola
            item.FK_AnoEconomico = varFK_AnoEconomico
            item.DataInicio = varDataInicio
            item.DataTermo = varDataTermo
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.Ativo = varAtivo
            item.Juros = varJuros
            item.DepositosEfetuados = varDepositosEfetuados
            item.ChequesPorLevantar = varChequesPorLevantar
            ' The user name passed to Save comes from the current web request when there is one,
            ' otherwise from the thread's principal.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub


        ''' <summary>
        ''' Updates a record, can be used with the Object Data Source
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_ContaGerencia As Integer, ByVal varFK_Escola As Integer, varFK_AnoEconomico As Integer, ByVal varDataInicio As DateTime, ByVal varDataTermo As DateTime, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varAtivo As Boolean, ByVal varJuros As Double, ByVal varDepositosEfetuados As Double, ByVal varChequesPorLevantar As Double)
            ' Builds a detached instance instead of loading the row, so every column, CreatedOn
            ' and CreatedBy included, is written from the arguments.
            Dim item As New M_ContaGerencia()
            item.PK_ContaGerencia = varPK_ContaGerencia
            item.FK_Escola = varFK_Escola
            item.FK_AnoEconomico = varFK_AnoEconomico
            item.DataInicio = varDataInicio
            item.DataTermo = varDataTermo
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.Ativo = varAtivo
            item.Juros = varJuros
            item.DepositosEfetuados = varDepositosEfetuados
            item.ChequesPorLevantar = varChequesPorLevantar
            ' Marks the instance as existing so Save updates the row with this key instead of
            ' inserting a new one.
            item.IsNew = False

            ' Same user-name choice as Insert.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub
#End Region


#Region "Columns Struct"
        ''' <summary>
        ''' Index 0 matches the first column added in GetTableSchema; each column accessor property
        ''' below relies on that insertion order.
        ''' </summary>
        Public Shared ReadOnly Property PK_ContaGerenciaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property


        Public Shared ReadOnly Property FK_AnoEconomicoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property


        Public Shared ReadOnly Property DataInicioColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property DataTermoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property


        Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property

        Public Shared ReadOnly Property AtivoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(9)
            End Get
        End Property

        Public Shared ReadOnly Property JurosColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(10)
            End Get
        End Property

        Public Shared ReadOnly Property DepositosEfetuadosColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(11)
            End Get
        End Property

        Public Shared ReadOnly Property ChequesPorLevantarColumn() As TableSchema.TableColumn
            Get
                ' Index 12, the last of the 13 columns.
                Return Schema.Columns(12)
            End Get
        End Property


#End Region

#Region "Columns Struct"
        ''' <summary>
        ''' Column names as shared strings, used by every property accessor; they equal both the
        ''' ColumnName values in GetTableSchema and the property names, which Filter relies on.
        ''' </summary>
        Public Structure Columns
            ''' <summary>
            ''' A Visual Basic structure must declare at least one instance member; this field has
            ''' no other use.
            ''' </summary>
            Dim x As Integer
            Public Shared PK_ContaGerencia As String = "PK_ContaGerencia"
            Public Shared FK_Escola As String = "FK_Escola"
            Public Shared FK_AnoEconomico As String = "FK_AnoEconomico"
            Public Shared DataInicio As String = "DataInicio"
            Public Shared DataTermo As String = "DataTermo"
            Public Shared CreatedOn As String = "CreatedOn"
            Public Shared CreatedBy As String = "CreatedBy"
            Public Shared ModifiedOn As String = "ModifiedOn"
            Public Shared ModifiedBy As String = "ModifiedBy"
            Public Shared Ativo As String = "Ativo"
            Public Shared Juros As String = "Juros"
            Public Shared DepositosEfetuados As String = "DepositosEfetuados"
            Public Shared ChequesPorLevantar As String = "ChequesPorLevantar"

        End Structure
#End Region

    End Class
End Namespace
