' Holds two SubSonic types for dbo.D_SaldosIniciais: a list class whose Filter trims loaded
' records in memory by equality conditions, and the active record itself. The record has an
' auto-increment key, a nullable AnoEconomico and nullable On/By pairs for creation, modification
' and deletion. It builds its schema once through SetSQLProps and GetTableSchema before any load,
' registers it with the SubSonicProviderContabilidade provider, and maps each property to a column
' by the names in Columns. Nullable integer and date columns are exposed as plain values that fall
' back to 0 and 1 January 1900, each paired with a ...HasValue flag that tells null apart and can
' clear or seed the column. Shared Insert and Update helpers fill a record from arguments and save
' it under the current user name.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel
Imports System.Collections.Generic
Imports System.Xml.Serialization

Namespace DALContab

    ''' <summary>
    ''' Classe que representa uma coleção de registros da tabela D_SaldosIniciais
    ''' </summary>
    <Serializable()>
    Public Class D_SaldosIniciaisCollection
        Inherits ActiveList(Of D_SaldosIniciais, D_SaldosIniciaisCollection)

#Region "Métodos de Filtro"
        ''' <summary>
        ''' Remove da coleção os itens que não satisfazem os filtros de igualdade definidos.
        ''' </summary>
        Public Function Filter() As D_SaldosIniciaisCollection

            ' Walks the list from the end so that removing item i never shifts positions still to
            ' be visited; with Count 3 the order is 2, 1, 0.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As D_SaldosIniciais = Me(i)

                ' Each condition in the base list's wheres is checked against the property whose
                ' name equals the condition's column name, read by reflection.
                For Each col As SubSonic.Where In Me.wheres
                    Dim remove As Boolean = False
                    Dim p As System.Reflection.PropertyInfo = item.[GetType]().GetProperty(col.ColumnName)
                    If p.CanRead Then
                        Dim colValue As Object = p.GetValue(item, Nothing)
                        ' Only Equals conditions act. Any other comparison leaves remove False, so
                        ' the item stays.
                        Select Case col.Comparison

                            Case SubSonic.Comparison.Equals
                                ' Object.Equals needs both type and value to agree: Integer 2024
                                ' matches Integer 2024 but not Long 2024. Because the AnoEconomico
                                ' getter turns null into 0, a null row also matches a condition
                                ' value of 0.
                                If Not Object.Equals(colValue, col.ParameterValue) Then
                                    remove = True
                                End If

                        End Select
                    End If
                    ' One failed condition is enough. Exit For leaves only the inner loop, and the
                    ' outer loop goes on to the next lower index.
                    If remove Then
                        Me.Remove(item)
                        Exit For
                    End If
                Next
            Next

            ' The same instance is returned after removal in place, so no copy is made and calls
            ' can be chained.
            Return Me
        End Function
#End Region

    End Class

    ''' <summary>
    ''' Classe que representa o Active Record para a tabela D_SaldosIniciais
    ''' </summary>
    <Serializable()>
    Public Class D_SaldosIniciais
        Inherits ActiveRecord(Of D_SaldosIniciais)
#Region "Construtores"
        ''' <summary>
        ''' New-row constructor: the schema is ensured, SetDefaults fills the values, and MarkNew
        ''' makes the next Save an insert.
        ''' </summary>
        Public Sub New()
            Me.SetSQLProps()
            Me.InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' True applies ForceDefaults. False applies no defaults at all, yet the record is still
        ''' marked new.
        ''' </summary>
        Public Sub New(useDatabaseDefaults As Boolean)
            Me.SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub

        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub

        ''' <summary>
        ''' SetSQLProps must run before LoadByKey so that the primary-key column is known when keyID
        ''' is looked up.
        ''' </summary>
        Public Sub New(keyID As Object)
            Me.SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads by the named column, for example ("AnoEconomico", 2023), instead of by the key.
        ''' </summary>
        Public Sub New(columnName As String, columnValue As Object)
            Me.SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub
#End Region

#Region "Criação estrutura dos dados"
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub
#End Region

#Region "Propriedades do Schema"
        ''' <summary>
        ''' Calls SetSQLProps when BaseSchema is Nothing, so CreateQuery and the ...Column
        ''' properties work before any record is constructed.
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
        ''' Guarded by IsSchemaInitialized, so the eight columns are built and registered only once.
        ''' The order of the Adds sets the indexes used by the ...Column properties.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            If Not IsSchemaInitialized Then
                'Esquema do banco de dados
                Dim schema As TableSchema.Table = New TableSchema.Table("D_SaldosIniciais", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                schema.Columns = New TableSchema.TableColumnCollection()
                schema.SchemaName = "dbo"
                'Colunas

                Dim colvarPKSaldosIniciais As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarPKSaldosIniciais.ColumnName = "PK_SaldosIniciais"
                colvarPKSaldosIniciais.DataType = DbType.Int32
                colvarPKSaldosIniciais.MaxLength = 0
                colvarPKSaldosIniciais.AutoIncrement = True
                colvarPKSaldosIniciais.IsNullable = False
                colvarPKSaldosIniciais.IsPrimaryKey = True
                colvarPKSaldosIniciais.IsForeignKey = False
                colvarPKSaldosIniciais.IsReadOnly = False

                schema.Columns.Add(colvarPKSaldosIniciais)

                Dim colvarAnoEconomico As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarAnoEconomico.ColumnName = "AnoEconomico"
                colvarAnoEconomico.DataType = DbType.Int32
                colvarAnoEconomico.MaxLength = 0
                colvarAnoEconomico.AutoIncrement = False
                colvarAnoEconomico.IsNullable = True
                colvarAnoEconomico.IsPrimaryKey = False
                colvarAnoEconomico.IsForeignKey = False
                colvarAnoEconomico.IsReadOnly = False

                schema.Columns.Add(colvarAnoEconomico)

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
                colvarCreatedBy.DataType = DbType.AnsiString
                colvarCreatedBy.MaxLength = 250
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
                colvarModifiedBy.MaxLength = 250
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False

                schema.Columns.Add(colvarModifiedBy)

                Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarDeletedOn.ColumnName = "DeletedOn"
                colvarDeletedOn.DataType = DbType.DateTime
                colvarDeletedOn.MaxLength = 0
                colvarDeletedOn.AutoIncrement = False
                colvarDeletedOn.IsNullable = True
                colvarDeletedOn.IsPrimaryKey = False
                colvarDeletedOn.IsForeignKey = False
                colvarDeletedOn.IsReadOnly = False

                schema.Columns.Add(colvarDeletedOn)

                Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarDeletedBy.ColumnName = "DeletedBy"
                colvarDeletedBy.DataType = DbType.AnsiString
                colvarDeletedBy.MaxLength = 250
                colvarDeletedBy.AutoIncrement = False
                colvarDeletedBy.IsNullable = True
                colvarDeletedBy.IsPrimaryKey = False
                colvarDeletedBy.IsForeignKey = False
                colvarDeletedBy.IsReadOnly = False

                schema.Columns.Add(colvarDeletedBy)

                ' After BaseSchema is stored, the table is registered with the provider under its
                ' name so queries from CreateQuery can resolve it.
                BaseSchema = schema
                ' Adiciona o schema ao DataService
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_SaldosIniciais", schema)
            End If
        End Sub

#End Region

#Region "Query accessor"
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function
#End Region

#Region "Propriedades Serializáveis"
        <XmlAttribute("PK_SaldosIniciais")>
        Public Property PK_SaldosIniciais As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_SaldosIniciais)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.PK_SaldosIniciais, value)
            End Set
        End Property

        <XmlAttribute("AnoEconomico")>
        Public Property AnoEconomico As Integer
            Get
                ' A null AnoEconomico reads as 0, so here a stored 0 and a null look the same;
                ' AnoEconomicoHasValue tells them apart.
                Dim result As Integer? = GetColumnValue(Of Integer?)(Columns.AnoEconomico)
                Return If(result.HasValue, result.Value, 0)
            End Get
            Set(ByVal value As Integer)
                ' Any assigned integer, 0 included, makes the column non-null.
                SetColumnValue(Columns.AnoEconomico, value)
            End Set
        End Property

        ''' <summary>
        ''' Left out of XML, so only the AnoEconomico attribute is written, and a null column is
        ''' serialized as 0.
        ''' </summary>
        <XmlIgnore()>
        Public Property AnoEconomicoHasValue As Boolean
            Get
                Return GetColumnValue(Of Integer?)(Columns.AnoEconomico) IsNot Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim result As Integer? = GetColumnValue(Of Integer?)(Columns.AnoEconomico)

                ' Setting False clears the column to null. Setting True stores 0 only when the
                ' column was null and leaves an existing value such as 2023 unchanged.
                If Not value Then
                    SetColumnValue(Columns.AnoEconomico, Nothing)
                ElseIf value And result Is Nothing Then
                    SetColumnValue(Columns.AnoEconomico, 0)
                End If
            End Set
        End Property

        <XmlAttribute("CreatedOn")>
        Public Property CreatedOn As Date
            Get
                ' Null dates read as 1 January 1900, so a real null and a stored 1900-01-01 look
                ' alike unless CreatedOnHasValue is checked.
                Dim result As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                Return If(result.HasValue, result.Value, New DateTime(1900, 1, 1))
            End Get
            Set(ByVal value As Date)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property

        <XmlIgnore()>
        Public Property CreatedOnHasValue As Boolean
            Get
                Return GetColumnValue(Of DateTime?)(Columns.CreatedOn) IsNot Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim result As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)

                ' False clears CreatedOn to null. True seeds 1900-01-01 only when it was null,
                ' which leaves the getter's result unchanged but makes CreatedOnHasValue read
                ' True.
                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And result Is Nothing Then
                    SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("CreatedBy")>
        Public Property CreatedBy As String
            Get
                ' Unlike the date and integer columns, a null string has no fallback and comes
                ' back as Nothing.
                Return GetColumnValue(Of String)(Columns.CreatedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.CreatedBy, value)
            End Set
        End Property

        <XmlAttribute("ModifiedOn")>
        Public Property ModifiedOn As Date
            Get
                ' Same fallback as CreatedOn: a null ModifiedOn reads as 1 January 1900.
                Dim result As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                Return If(result.HasValue, result.Value, New DateTime(1900, 1, 1))
            End Get
            Set(ByVal value As Date)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property

        <XmlIgnore()>
        Public Property ModifiedOnHasValue As Boolean
            Get
                Return GetColumnValue(Of DateTime?)(Columns.ModifiedOn) IsNot Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim result As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)

                ' Follows the CreatedOnHasValue rules: False nulls the column, and True seeds
                ' 1900-01-01 only over a null.
                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And result Is Nothing Then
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
        Public Property DeletedOn As Date
            Get
                ' A null DeletedOn also reads as 1 January 1900, so callers have to use
                ' DeletedOnHasValue to see whether a deletion date is actually stored.
                Dim result As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
                Return If(result.HasValue, result.Value, New DateTime(1900, 1, 1))
            End Get
            Set(ByVal value As Date)
                SetColumnValue(Columns.DeletedOn, value)
            End Set
        End Property

        <XmlIgnore()>
        Public Property DeletedOnHasValue As Boolean
            Get
                Return GetColumnValue(Of DateTime?)(Columns.DeletedOn) IsNot Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim result As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)

                ' False clears DeletedOn. True on a null column stores 1900-01-01, and an existing
                ' date is kept.
                If Not value Then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                ElseIf value And result Is Nothing Then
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

#Region "Inserts and Updates"
        ''' <summary>
        ''' Insere um registro na tabela 'D_SaldosIniciais' com os valores indicados.
        ''' </summary>
        Public Shared Sub Insert(varAnoEconomico As Integer, varCreatedOn As Date, varCreatedBy As String, varModifiedOn As Date, varModifiedBy As String, varDeletedOn As Date, varDeletedBy As String)
            Dim item As New D_SaldosIniciais()

            ' The parameters are plain Integer and Date, so this helper cannot leave AnoEconomico
            ' or the dates null. Passing 1900-01-01 stores that date as a real value.
            item.AnoEconomico = varAnoEconomico
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy

            ' The web user's name is used during an ASP.NET request; otherwise the current thread
            ' principal's name is passed to Save.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' Atualiza o registro da tabela 'D_SaldosIniciais' identificado pela chave primária com os valores indicados.
        ''' </summary>
        Public Shared Sub Update(varPK_SaldosIniciais As Integer, varAnoEconomico As Integer, varCreatedOn As Date, varCreatedBy As String, varModifiedOn As Date, varModifiedBy As String, varDeletedOn As Date, varDeletedBy As String)
            Dim item As New D_SaldosIniciais()

            ' The record is filled from the arguments rather than loaded, so all eight values come
            ' from the caller and none are kept from the stored row.
            item.PK_SaldosIniciais = varPK_SaldosIniciais
            item.AnoEconomico = varAnoEconomico
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy

            ' Without this flag the record would still be new and Save would insert instead of
            ' updating the row keyed by varPK_SaldosIniciais.
            item.IsNew = False

            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub
#End Region

#Region "Colunas de Schema"
        Public Shared ReadOnly Property PK_SaldosIniciaisColumn() As TableSchema.TableColumn
            Get
                ' Indexes 0 to 7 follow the Add order in GetTableSchema, with PK_SaldosIniciais
                ' first and DeletedBy last.
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property AnoEconomicoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property

        Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property

        Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property
#End Region

#Region "Campos de Colunas Tipados"
        Public Structure Columns
            ''' <summary>
            ''' Visual Basic requires at least one instance field in a structure, and x meets that
            ''' rule; nothing here reads it. The shared strings are the column names used by the
            ''' properties.
            ''' </summary>
            Dim x As Integer
            Public Shared PK_SaldosIniciais As String = "PK_SaldosIniciais"
            Public Shared AnoEconomico As String = "AnoEconomico"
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
