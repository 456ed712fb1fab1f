' Maps the dbo table M_ContaGerenciaSASE onto a SubSonic active record, and adds an in-memory
' filter to a typed list of M_ContaGerenciaTipoResponsabilidade records. The record class builds
' its column schema once and registers it with the SubSonicProviderContabilidade provider. Every
' property reads or writes its column by the name held in the Columns structure. Nullable numeric
' and date columns appear as plain values, with a fixed substitute when the column is NULL, and
' each has a paired HasValue property that reports or forces the NULL state. The shared Insert and
' Update helpers fill a fresh record from their arguments and save it under the current web user
' name, or the thread user name when there is no web request.
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web

Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.Collections.ObjectModel
Imports System.Reflection



Namespace DALContab
	''' <summary>
    ''' Strongly-typed collection for the M_ContaGerenciaTipoResponsabilidade class.
	''' </summary>
    <Serializable> _
	Public Class M_ContaGerenciaTipoResponsabilidadeCollection
        Inherits ActiveList(Of M_ContaGerenciaTipoResponsabilidade, M_ContaGerenciaTipoResponsabilidadeCollection)
		''' <summary>
		''' Empty constructor; the list starts with no items and no where conditions.
		''' </summary>
		Public Sub New()
		End Sub
		
        ''' <summary>
        ''' Applies the where conditions collected in the inherited wheres list to the items already
        ''' loaded, removing items in place, with no trip to the database.
        ''' </summary>
        Public Function Filter() As M_ContaGerenciaTipoResponsabilidadeCollection
            ' Walks backwards so that removing item i only shifts items that have already been
            ' checked. A forward loop would skip the element that slides into a removed slot.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As M_ContaGerenciaTipoResponsabilidade = Me(i)
                ' Conditions are ANDed together: one failed condition is enough to drop the item,
                ' and an item with no failed condition is kept.
                For Each t As Where In Me.wheres
                    ' Reset for each condition, so a removal decision never carries over from one
                    ' condition to the next.
                    Dim wasRemoved As Boolean = False

                    ' The property is found by reflection using the condition's ColumnName. That
                    ' name must match a public property name on the item type exactly, because
                    ' GetProperty with only a name is case-sensitive.
                    Dim prop As PropertyInfo = item.GetType().GetProperty(t.ColumnName)
                    ' Properties without a getter are skipped, so a condition on a write-only
                    ' property never removes anything.
                    If (prop.CanRead) Then
                        Dim val As Object = prop.GetValue(item, Nothing)
                        ' Only Comparison.Equals is evaluated. A condition with any other
                        ' comparison, such as greater-than or like, leaves the item in the list.
                        Select Case t.Comparison
                            Case SubSonic.Comparison.Equals
	
		                         ' Object.Equals compares boxed values by both type and value. For
		                         ' example, an Integer property value of 5 compared with a Long
		                         ' parameter of 5 is not equal, so the item is removed; a
		                         ' parameter of the same type and value keeps it.
		                         If (Not Object.Equals(val, t.ParameterValue)) Then
                                    wasRemoved = True
                                End If
                        End Select

                    End If

                    If wasRemoved Then
                        ' Removal happens while the index loop is running, which is why the outer
                        ' loop counts down.
                        Me.Remove(item)
                        ' Once the item is gone, the remaining conditions are pointless and would
                        ' test a removed item, so the condition loop ends here.
                        Exit For
                    End If
                Next
            Next

            ' Returns the same list instance, now shortened, not a filtered copy; callers holding
            ' a reference to it see the removals.
            Return Me
        End Function
		

	End Class

    ''' <summary>
    ''' Active record for one row of M_ContaGerenciaSASE, holding a debit value, a credit value, a
    ''' balance, a previous-year balance and audit columns, keyed by an auto-increment integer.
    ''' </summary>
    <Serializable> _
    Public Class M_ContaGerenciaSASE
        Inherits ActiveRecord(Of M_ContaGerenciaSASE)

#Region ".ctors and Default Settings"

        ''' <summary>
        ''' New unsaved record: the schema is prepared first so the column values can be set up,
        ''' then SetDefaults applies defaults, and MarkNew makes the next Save insert a row.
        ''' </summary>
        Public Sub New()
            Me.SetSQLProps()
            Me.InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' Unlike the parameterless constructor, SetDefaults is never called here. Passing False
        ''' gives a new record with no defaults applied, while True applies ForceDefaults instead.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            Me.SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
			MarkNew()
        End Sub
        ''' <summary>
        ''' Indirection used by the constructors so that default values are always applied the same
        ''' way.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub

		
        ''' <summary>
        ''' Defaults are applied before loading, so they only remain in the record if the load fills
        ''' nothing in. The record is not marked new on this path.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            Me.SetSQLProps()
            Me.InitSetDefaults()
            LoadByKey(keyID)
        End Sub
		
		 ''' <summary>
		 ''' Loads by an arbitrary column name and value instead of by the primary key. The name
		 ''' should be one of the strings in Columns.
		 ''' </summary>
		 Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            Me.SetSQLProps()
            Me.InitSetDefaults()
            LoadByParam(columnName,columnValue)
        End Sub
		
		
		
#End Region

#Region "Schema and Query Accessor"
	
		''' <summary>
		''' Every constructor calls this first, so the schema exists before any column value is
		''' touched. After the first build, repeated calls do nothing because of the guard in
		''' GetTableSchema.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub
		
		''' <summary>
		''' Lazily builds the schema on first access, which lets the shared column accessors and
		''' CreateQuery work before any instance has been created.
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
        ''' Builds the table description column by column, in a fixed order. The typed column
        ''' properties further down read columns by position, so the order of the Add calls below
        ''' must stay in step with them.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            If Not IsSchemaInitialized Then
                ' The table is bound to the provider configured under this name; the same name is
                ' used again below when the schema is registered.
                Dim schema As New TableSchema.Table("M_ContaGerenciaSASE", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                schema.Columns = New TableSchema.TableColumnCollection()
                schema.SchemaName = "dbo"
                '// columns

                Dim colvarPK_ContaGerenciaSASE As New TableSchema.TableColumn(schema)
                colvarPK_ContaGerenciaSASE.ColumnName = "PK_ContaGerenciaSASE"
                colvarPK_ContaGerenciaSASE.DataType = DbType.Int32
                colvarPK_ContaGerenciaSASE.MaxLength = 0
                ' Auto-increment means the database assigns this value on insert, so a new
                ' record's key is not chosen by the caller.
                colvarPK_ContaGerenciaSASE.AutoIncrement = True
                colvarPK_ContaGerenciaSASE.IsNullable = False
                ' The only primary key column; LoadByKey and updates identify the row through it.
                colvarPK_ContaGerenciaSASE.IsPrimaryKey = True
                colvarPK_ContaGerenciaSASE.IsForeignKey = False
                colvarPK_ContaGerenciaSASE.IsReadOnly = False

                schema.Columns.Add(colvarPK_ContaGerenciaSASE)

                Dim colvarFK_ContaGerencia As New TableSchema.TableColumn(schema)
                colvarFK_ContaGerencia.ColumnName = "FK_ContaGerencia"
                colvarFK_ContaGerencia.DataType = DbType.Int32
                colvarFK_ContaGerencia.MaxLength = 0
                colvarFK_ContaGerencia.AutoIncrement = False
                ' Declared nullable here, while the matching property exposes it as a plain
                ' Integer and uses FK_ContaGerenciaHasValue for the NULL state.
                colvarFK_ContaGerencia.IsNullable = True
                colvarFK_ContaGerencia.IsPrimaryKey = False
                colvarFK_ContaGerencia.IsForeignKey = False
                colvarFK_ContaGerencia.IsReadOnly = False

                schema.Columns.Add(colvarFK_ContaGerencia)

                Dim colvarTipoRegisto As New TableSchema.TableColumn(schema)
                colvarTipoRegisto.ColumnName = "TipoRegisto"
                ' AnsiString with MaxLength 15 describes a non-Unicode text column of at most 15
                ' characters.
                colvarTipoRegisto.DataType = DbType.AnsiString
                colvarTipoRegisto.MaxLength = 15
                colvarTipoRegisto.AutoIncrement = False
                colvarTipoRegisto.IsNullable = True
                colvarTipoRegisto.IsPrimaryKey = False
                colvarTipoRegisto.IsForeignKey = False
                colvarTipoRegisto.IsReadOnly = False

                schema.Columns.Add(colvarTipoRegisto)

                Dim colvarDescricaoRegisto As New TableSchema.TableColumn(schema)
                colvarDescricaoRegisto.ColumnName = "DescricaoRegisto"
                colvarDescricaoRegisto.DataType = DbType.AnsiString
                ' Descriptive text is limited to 255 non-Unicode characters.
                colvarDescricaoRegisto.MaxLength = 255
                colvarDescricaoRegisto.AutoIncrement = False
                colvarDescricaoRegisto.IsNullable = True
                colvarDescricaoRegisto.IsPrimaryKey = False
                colvarDescricaoRegisto.IsForeignKey = False
                colvarDescricaoRegisto.IsReadOnly = False

                schema.Columns.Add(colvarDescricaoRegisto)

                Dim colvarValorDebito As New TableSchema.TableColumn(schema)
                colvarValorDebito.ColumnName = "ValorDebito"
                ' The four amount columns (debit, credit, balance and previous-year balance) are
                ' all stored as Double and may be NULL.
                colvarValorDebito.DataType = DbType.Double
                colvarValorDebito.MaxLength = 0
                colvarValorDebito.AutoIncrement = False
                colvarValorDebito.IsNullable = True
                colvarValorDebito.IsPrimaryKey = False
                colvarValorDebito.IsForeignKey = False
                colvarValorDebito.IsReadOnly = False

                schema.Columns.Add(colvarValorDebito)

                Dim colvarValorCredito As New TableSchema.TableColumn(schema)
                colvarValorCredito.ColumnName = "ValorCredito"
                colvarValorCredito.DataType = DbType.Double
                colvarValorCredito.MaxLength = 0
                colvarValorCredito.AutoIncrement = False
                colvarValorCredito.IsNullable = True
                colvarValorCredito.IsPrimaryKey = False
                colvarValorCredito.IsForeignKey = False
                colvarValorCredito.IsReadOnly = False

                schema.Columns.Add(colvarValorCredito)

                Dim colvarValorSaldo As New TableSchema.TableColumn(schema)
                colvarValorSaldo.ColumnName = "ValorSaldo"
                colvarValorSaldo.DataType = DbType.Double
                colvarValorSaldo.MaxLength = 0
                colvarValorSaldo.AutoIncrement = False
                colvarValorSaldo.IsNullable = True
                colvarValorSaldo.IsPrimaryKey = False
                colvarValorSaldo.IsForeignKey = False
                colvarValorSaldo.IsReadOnly = False

                schema.Columns.Add(colvarValorSaldo)

                Dim colvarCreatedOn As New TableSchema.TableColumn(schema)
                colvarCreatedOn.ColumnName = "CreatedOn"
                ' Audit timestamps are nullable DateTime columns; their properties show NULL as 1
                ' January 1900.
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
                ' Creator and modifier names are limited to 50 characters.
                colvarCreatedBy.MaxLength = 50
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
                colvarModifiedBy.MaxLength = 50
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False

                schema.Columns.Add(colvarModifiedBy)

                Dim colvarSaldoAnoAnterior As New TableSchema.TableColumn(schema)
                colvarSaldoAnoAnterior.ColumnName = "SaldoAnoAnterior"
                colvarSaldoAnoAnterior.DataType = DbType.Double
                colvarSaldoAnoAnterior.MaxLength = 0
                colvarSaldoAnoAnterior.AutoIncrement = False
                colvarSaldoAnoAnterior.IsNullable = True
                colvarSaldoAnoAnterior.IsPrimaryKey = False
                colvarSaldoAnoAnterior.IsForeignKey = False
                colvarSaldoAnoAnterior.IsReadOnly = False

                schema.Columns.Add(colvarSaldoAnoAnterior)

                ' Stored before registration; this is the object the Schema property returns from
                ' now on.
                BaseSchema = schema
                ' add this schema to the provider
                ' so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_ContaGerenciaSASE", schema)
            End If
        End Sub
		
		''' <summary>
		''' Each call returns a new Query built on the shared schema, so conditions added to one
		''' query do not leak into another.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
		
#End Region

#Region "Props"
          
        <XmlAttribute("PK_ContaGerenciaSASE")> _
        Public Property PK_ContaGerenciaSASE() As Integer
            Get
                ' The key column is not nullable, so it is read directly as an Integer, with no
                ' NULL substitute.
                Return GetColumnValue(Of Integer)(Columns.PK_ContaGerenciaSASE)
            End Get
            Set
                SetColumnValue(Columns.PK_ContaGerenciaSASE, value)
            End Set
        End Property

          
        <XmlAttribute("FK_ContaGerencia")> _
        Public Property FK_ContaGerencia() As Integer
            Get
                ' A NULL foreign key is reported as 0, so 0 cannot be told apart from NULL here;
                ' use FK_ContaGerenciaHasValue to distinguish them.
                Dim t As Integer? = GetColumnValue(Of Integer?)(Columns.FK_ContaGerencia)
                If Not t.HasValue Then
                    Return 0
                Else
                    Return t.Value
                End If
            End Get
            Set
                ' Assigning any Integer, including 0, stores a real value, so this setter can
                ' never make the column NULL.
                SetColumnValue(Columns.FK_ContaGerencia, value)
            End Set
        End Property
        
        ''' <summary>
        ''' Kept out of XML serialization; it reports whether the column currently holds a value
        ''' rather than NULL.
        ''' </summary>
        <XmlIgnore()> _
        Public Property FK_ContaGerenciaHasValue() As Boolean

          Get
                If GetColumnValue(Of Integer?)(Columns.FK_ContaGerencia).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get

            Set
			    ' The current value is read first so that setting True on a column that already
			    ' has a value leaves that value alone.
			    Dim propValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_ContaGerencia)
                ' Setting False stores NULL. Setting True on a NULL column stores 0, and setting
                ' True on a column that holds 42 keeps 42.
                If Not value Then
                    SetColumnValue(Columns.FK_ContaGerencia, Nothing)
                ElseIf value And Not propValue.HasValue Then
					SetColumnValue(Columns.FK_ContaGerencia, CType(0,Integer))
				End If
            End Set
        End Property
		
          
        <XmlAttribute("TipoRegisto")> _
        Public Property TipoRegisto() As String
            Get
                Return GetColumnValue(Of String)(Columns.TipoRegisto)
            End Get
            Set
                SetColumnValue(Columns.TipoRegisto, value)
            End Set
        End Property
          
        <XmlAttribute("DescricaoRegisto")> _
        Public Property DescricaoRegisto() As String
            Get
                Return GetColumnValue(Of String)(Columns.DescricaoRegisto)
            End Get
            Set
                SetColumnValue(Columns.DescricaoRegisto, value)
            End Set
        End Property
          
        <XmlAttribute("ValorDebito")> _
        Public Property ValorDebito() As Double
            Get
                ' The same NULL-as-0 rule applies, so a NULL debit and a debit of exactly 0 read
                ' the same through this property.
                Dim t As Double? = GetColumnValue(Of Double?)(Columns.ValorDebito)
                If Not t.HasValue Then
                    Return 0
                Else
                    Return t.Value
                End If
            End Get
            Set
                SetColumnValue(Columns.ValorDebito, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property ValorDebitoHasValue() As Boolean

          Get
                If GetColumnValue(Of Double?)(Columns.ValorDebito).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get

            Set
			    Dim propValue As Double? = GetColumnValue(Of Double?)(Columns.ValorDebito)
                ' False clears the debit to NULL; True only writes 0 when the debit was NULL.
                If Not value Then
                    SetColumnValue(Columns.ValorDebito, Nothing)
                ElseIf value And Not propValue.HasValue Then
					SetColumnValue(Columns.ValorDebito, 0)
				End If
            End Set
        End Property
		
          
        <XmlAttribute("ValorCredito")> _
        Public Property ValorCredito() As Double
            Get
                ' A NULL credit reads as 0.
                Dim t As Double? = GetColumnValue(Of Double?)(Columns.ValorCredito)
                If Not t.HasValue Then
                    Return 0
                Else
                    Return t.Value
                End If
            End Get
            Set
                SetColumnValue(Columns.ValorCredito, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property ValorCreditoHasValue() As Boolean

          Get
                If GetColumnValue(Of Double?)(Columns.ValorCredito).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get

            Set
			    Dim propValue As Double? = GetColumnValue(Of Double?)(Columns.ValorCredito)
                If Not value Then
                    SetColumnValue(Columns.ValorCredito, Nothing)
                ElseIf value And Not propValue.HasValue Then
					SetColumnValue(Columns.ValorCredito, 0)
				End If
            End Set
        End Property
		
          
        <XmlAttribute("ValorSaldo")> _
        Public Property ValorSaldo() As Double
            Get
                ' A NULL balance reads as 0. Nothing in this class computes it from the debit and
                ' credit columns; it is stored exactly as set.
                Dim t As Double? = GetColumnValue(Of Double?)(Columns.ValorSaldo)
                If Not t.HasValue Then
                    Return 0
                Else
                    Return t.Value
                End If
            End Get
            Set
                SetColumnValue(Columns.ValorSaldo, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property ValorSaldoHasValue() As Boolean

          Get
                If GetColumnValue(Of Double?)(Columns.ValorSaldo).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get

            Set
			    Dim propValue As Double? = GetColumnValue(Of Double?)(Columns.ValorSaldo)
                If Not value Then
                    SetColumnValue(Columns.ValorSaldo, Nothing)
                ElseIf value And Not propValue.HasValue Then
					SetColumnValue(Columns.ValorSaldo, 0)
				End If
            End Set
        End Property
		
          
        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
            Get
                ' A NULL creation date reads as 1 January 1900, so that date marks the NULL case
                ' and should not be used as a real value.
                Dim t As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If Not t.HasValue then
                    Return New DateTime(1900, 1, 1)
                else
                    Return t.Value
                End If
            End Get
            Set
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean

          Get
                If GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get

            Set
			    Dim propValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And Not propValue.HasValue Then
					SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
				End If
            End Set
        End Property
		
          
        <XmlAttribute("CreatedBy")> _
        Public Property CreatedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.CreatedBy)
            End Get
            Set
                SetColumnValue(Columns.CreatedBy, value)
            End Set
        End Property
          
        <XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn() As DateTime
            Get
                ' Same 1900 substitute for a NULL modification date.
                Dim t As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If Not t.HasValue then
                    Return New DateTime(1900, 1, 1)
                else
                    Return t.Value
                End If
            End Get
            Set
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property ModifiedOnHasValue() As Boolean

          Get
                If GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get

            Set
			    Dim propValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And Not propValue.HasValue Then
					SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
				End If
            End Set
        End Property
		
          
        <XmlAttribute("ModifiedBy")> _
        Public Property ModifiedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.ModifiedBy)
            End Get
            Set
                SetColumnValue(Columns.ModifiedBy, value)
            End Set
        End Property
          
        <XmlAttribute("SaldoAnoAnterior")> _
        Public Property SaldoAnoAnterior() As Double
            Get
                ' A NULL previous-year balance reads as 0.
                Dim t As Double? = GetColumnValue(Of Double?)(Columns.SaldoAnoAnterior)
                If Not t.HasValue Then
                    Return 0
                Else
                    Return t.Value
                End If
            End Get
            Set
                SetColumnValue(Columns.SaldoAnoAnterior, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property SaldoAnoAnteriorHasValue() As Boolean

          Get
                If GetColumnValue(Of Double?)(Columns.SaldoAnoAnterior).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get

            Set
			    Dim propValue As Double? = GetColumnValue(Of Double?)(Columns.SaldoAnoAnterior)
                If Not value Then
                    SetColumnValue(Columns.SaldoAnoAnterior, Nothing)
                ElseIf value And Not propValue.HasValue Then
					SetColumnValue(Columns.SaldoAnoAnterior, 0)
				End If
            End Set
        End Property
		
#End Region

#Region ".Inserts and Updates"

        ''' <summary>
        ''' Creates and saves a new row. Every argument is a plain value, so nullable columns are
        ''' written with what is passed, such as 0 or a date, and are never left NULL by this
        ''' helper.
        ''' </summary>
        Public Shared Sub Insert(ByVal varFK_ContaGerencia As Integer,ByVal varTipoRegisto As String,ByVal varDescricaoRegisto As String,ByVal varValorDebito As Double,ByVal varValorCredito As Double,ByVal varValorSaldo As Double,ByVal varCreatedOn As DateTime,ByVal varCreatedBy As String,ByVal varModifiedOn As DateTime,ByVal varModifiedBy As String,ByVal varSaldoAnoAnterior As Double)
		    Dim item As new M_ContaGerenciaSASE()
            item.FK_ContaGerencia = VarFK_ContaGerencia
            item.TipoRegisto = VarTipoRegisto
            item.DescricaoRegisto = VarDescricaoRegisto
            item.ValorDebito = VarValorDebito
            item.ValorCredito = VarValorCredito
            item.ValorSaldo = VarValorSaldo
            item.CreatedOn = VarCreatedOn
            item.CreatedBy = VarCreatedBy
            item.ModifiedOn = VarModifiedOn
            item.ModifiedBy = VarModifiedBy
            item.SaldoAnoAnterior = VarSaldoAnoAnterior
		
		    ' The audit user name comes from the web request's user when there is one, otherwise
		    ' from the current thread's principal. Save receives it as the acting user.
		    If (HttpContext.Current IsNot Nothing) Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' Overwrites every column of the row whose key is passed, using the supplied values; no
        ''' column keeps its stored value unless the caller passes it back unchanged.
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_ContaGerenciaSASE As Integer,ByVal varFK_ContaGerencia As Integer,ByVal varTipoRegisto As String,ByVal varDescricaoRegisto As String,ByVal varValorDebito As Double,ByVal varValorCredito As Double,ByVal varValorSaldo As Double,ByVal varCreatedOn As DateTime,ByVal varCreatedBy As String,ByVal varModifiedOn As DateTime,ByVal varModifiedBy As String,ByVal varSaldoAnoAnterior As Double)
		    ' The record is built fresh rather than loaded, so nothing is read from the database
		    ' before the write.
		    Dim item As new M_ContaGerenciaSASE()
            item.PK_ContaGerenciaSASE = VarPK_ContaGerenciaSASE
            item.FK_ContaGerencia = VarFK_ContaGerencia
            item.TipoRegisto = VarTipoRegisto
            item.DescricaoRegisto = VarDescricaoRegisto
            item.ValorDebito = VarValorDebito
            item.ValorCredito = VarValorCredito
            item.ValorSaldo = VarValorSaldo
            item.CreatedOn = VarCreatedOn
            item.CreatedBy = VarCreatedBy
            item.ModifiedOn = VarModifiedOn
            item.ModifiedBy = VarModifiedBy
            item.SaldoAnoAnterior = VarSaldoAnoAnterior
				        ' Clearing IsNew makes Save treat the record as an existing row identified
				        ' by PK_ContaGerenciaSASE, instead of inserting a new one.
				        item.IsNew = False
		
		    If (HttpContext.Current IsNot Nothing) Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub
		
#End Region


        
        
#Region "Typed Columns"

              
        ''' <summary>
        ''' Each typed column accessor returns the schema column at a fixed position. Position 0 is
        ''' the key because it was added first in GetTableSchema.
        ''' </summary>
        Public Shared ReadOnly Property PK_ContaGerenciaSASEColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

              
        Public Shared ReadOnly Property FK_ContaGerenciaColumn() As TableSchema.TableColumn
            Get
                ' Position 1 matches FK_ContaGerencia, the second column added.
                Return Schema.Columns(1)
            End Get
        End Property

              
        Public Shared ReadOnly Property TipoRegistoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

              
        Public Shared ReadOnly Property DescricaoRegistoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

              
        Public Shared ReadOnly Property ValorDebitoColumn() As TableSchema.TableColumn
            Get
                ' Positions 4 to 6 are the debit, credit and balance columns, in the order they
                ' were added.
                Return Schema.Columns(4)
            End Get
        End Property

              
        Public Shared ReadOnly Property ValorCreditoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property

              
        Public Shared ReadOnly Property ValorSaldoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property

              
        Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
            Get
                ' Positions 7 to 10 are the audit columns: created on, created by, modified on,
                ' modified by.
                Return Schema.Columns(7)
            End Get
        End Property

              
        Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property

              
        Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(9)
            End Get
        End Property

              
        Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(10)
            End Get
        End Property

              
        Public Shared ReadOnly Property SaldoAnoAnteriorColumn() As TableSchema.TableColumn
            Get
                ' Position 11 is the last column added, SaldoAnoAnterior; a column added after it
                ' would take position 12.
                Return Schema.Columns(11)
            End Get
        End Property

#End Region

#Region "Columns Struct"
        ''' <summary>
        ''' Holds the column names as shared strings; the properties and typed accessors use these
        ''' names instead of literals.
        ''' </summary>
        Public Structure Columns 
		 
		    ''' <summary>
		    ''' A Visual Basic structure must declare at least one instance member, and this field
		    ''' meets that rule; it holds no column data.
		    ''' </summary>
		    Dim x as Integer 
		 
              ''' <summary>
              ''' Each string must equal the ColumnName given in GetTableSchema, because values are
              ''' stored and looked up by that name.
              ''' </summary>
              Public Shared PK_ContaGerenciaSASE As String = "PK_ContaGerenciaSASE"
              Public Shared FK_ContaGerencia As String = "FK_ContaGerencia"
              Public Shared TipoRegisto As String = "TipoRegisto"
              Public Shared DescricaoRegisto As String = "DescricaoRegisto"
              Public Shared ValorDebito As String = "ValorDebito"
              Public Shared ValorCredito As String = "ValorCredito"
              Public Shared ValorSaldo As String = "ValorSaldo"
              Public Shared CreatedOn As String = "CreatedOn"
              Public Shared CreatedBy As String = "CreatedBy"
              Public Shared ModifiedOn As String = "ModifiedOn"
              Public Shared ModifiedBy As String = "ModifiedBy"
              Public Shared SaldoAnoAnterior As String = "SaldoAnoAnterior"
        End Structure
#End Region
	
		
	End Class
End Namespace
