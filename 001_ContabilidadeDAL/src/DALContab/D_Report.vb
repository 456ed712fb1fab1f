' Maps rows of the dbo.D_Report table to SubSonic ActiveRecord objects and back. Every constructor
' first calls SetSQLProps. That builds the column schema once, stores it in BaseSchema and
' registers it with the SubSonicProviderContabilidade provider, so defaults, loading and queries
' can rely on it. Typed properties read and write values through GetColumnValue and
' SetColumnValue, keyed by the names in the Columns structure. Nullable value columns return a
' fixed fallback when null and have a companion HasValue property that tells a stored value from
' that fallback. The shared Insert and Update methods fill a fresh instance from parameters and
' save it under the current user's name.
Imports System.Xml.Serialization

Imports SubSonic

Namespace DALContab

    ''' <summary>
    ''' This is an ActiveRecord class which wraps the D_Report table.
    ''' </summary>
    <Serializable()> _
    Public Class D_Report
        Inherits ActiveRecord(Of D_Report)

#Region ".ctors and Default Settings"

        ''' <summary>
        ''' Used for a brand-new record: it builds the schema, applies the class defaults, then
        ''' marks the object new so that a later Save inserts it rather than updating.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' Unlike the parameterless constructor, this one never calls SetDefaults. Database
        ''' defaults are forced only when useDatabaseDefaults is True, so passing False leaves the
        ''' columns without any defaults before MarkNew.
        ''' </summary>
        Public Sub New(useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub

        ''' <summary>
        ''' Shared default step for the parameterless, key and column constructors, so default
        ''' initialisation lives in one place.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub

        ''' <summary>
        ''' Loads an existing row by primary key. The schema must exist before LoadByKey, and the
        ''' defaults are applied before the load runs. MarkNew is not called on this path.
        ''' </summary>
        Public Sub New(keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads by matching a single column. columnName should be one of the names in the Columns
        ''' structure, since those are the ColumnName values registered in the schema.
        ''' </summary>
        Public Sub New(columnName As String, columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

        ''' <summary>
        ''' Called from every constructor and from Schema; repeated calls do no extra work because
        ''' GetTableSchema builds only while IsSchemaInitialized is False.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub

#End Region

#Region "Schema and Query Accessor"

        ''' <summary>
        ''' Builds the schema on first access when no instance has been constructed yet, so shared
        ''' callers such as CreateQuery and the column accessors work before any object exists.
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
        ''' Builds the table description once. The order of the Columns.Add calls fixes each
        ''' column's index, from PK_Report at 0 through DeletedBy at 11. The accessors in the
        ''' Columns Struct region read columns by that position, so adding or reordering columns
        ''' here needs matching changes there.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schema As TableSchema.Table = New TableSchema.Table("D_Report", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                schema.Columns = New TableSchema.TableColumnCollection()
                schema.SchemaName = "dbo"
                'columns

                Dim colvarPKReport As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' Identity key: AutoIncrement means the database supplies the value on insert, and
                ' it is the only column marked non-nullable.
                colvarPKReport.ColumnName = "PK_Report"
                colvarPKReport.DataType = DbType.Int32
                colvarPKReport.MaxLength = 0
                colvarPKReport.AutoIncrement = True
                colvarPKReport.IsNullable = False
                colvarPKReport.IsPrimaryKey = True
                colvarPKReport.IsForeignKey = False
                colvarPKReport.IsReadOnly = False
                schema.Columns.Add(colvarPKReport)

                Dim colvarCodigo As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarCodigo.ColumnName = "Codigo"
                ' AnsiString maps to a non-Unicode text type. MaxLength 50 is the width of Codigo,
                ' against 255 for the two description columns and 250 for the three audit name
                ' columns.
                colvarCodigo.DataType = DbType.AnsiString
                colvarCodigo.MaxLength = 50
                colvarCodigo.AutoIncrement = False
                colvarCodigo.IsNullable = True
                colvarCodigo.IsPrimaryKey = False
                colvarCodigo.IsForeignKey = False
                colvarCodigo.IsReadOnly = False
                schema.Columns.Add(colvarCodigo)

                Dim colvarDescricao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarDescricao.ColumnName = "Descricao"
                colvarDescricao.DataType = DbType.AnsiString
                colvarDescricao.MaxLength = 255
                colvarDescricao.AutoIncrement = False
                colvarDescricao.IsNullable = True
                colvarDescricao.IsPrimaryKey = False
                colvarDescricao.IsForeignKey = False
                colvarDescricao.IsReadOnly = False
                schema.Columns.Add(colvarDescricao)

                Dim colvarDescricaoAlternativa As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarDescricaoAlternativa.ColumnName = "DescricaoAlternativa"
                colvarDescricaoAlternativa.DataType = DbType.AnsiString
                colvarDescricaoAlternativa.MaxLength = 255
                colvarDescricaoAlternativa.AutoIncrement = False
                colvarDescricaoAlternativa.IsNullable = True
                colvarDescricaoAlternativa.IsPrimaryKey = False
                colvarDescricaoAlternativa.IsForeignKey = False
                colvarDescricaoAlternativa.IsReadOnly = False
                schema.Columns.Add(colvarDescricaoAlternativa)

                ' Nullable bit column; the ReportAtivo and ReportAtivoHasValue properties below
                ' handle its null state.
                Dim colvarReportAtivo As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarReportAtivo.ColumnName = "ReportAtivo"
                colvarReportAtivo.DataType = DbType.Boolean
                colvarReportAtivo.MaxLength = 0
                colvarReportAtivo.AutoIncrement = False
                colvarReportAtivo.IsNullable = True
                colvarReportAtivo.IsPrimaryKey = False
                colvarReportAtivo.IsForeignKey = False
                colvarReportAtivo.IsReadOnly = False
                schema.Columns.Add(colvarReportAtivo)

                Dim colvarOrdem As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarOrdem.ColumnName = "Ordem"
                colvarOrdem.DataType = DbType.Int32
                colvarOrdem.MaxLength = 0
                colvarOrdem.AutoIncrement = False
                colvarOrdem.IsNullable = True
                colvarOrdem.IsPrimaryKey = False
                colvarOrdem.IsForeignKey = False
                colvarOrdem.IsReadOnly = False
                schema.Columns.Add(colvarOrdem)

                ' The three audit date columns (created, modified, deleted) are all nullable,
                ' which is why their properties use the 1900-01-01 fallback.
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

                ' BaseSchema is set before the schema is added to the provider under the table
                ' name, so a later Schema read finds it without rebuilding and provider queries
                ' can look it up by name.
                BaseSchema = schema
                ' add this schema to the provider
                ' so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_Report", schema)
            End If
        End Sub

        ''' <summary>
        ''' Starts a SubSonic query over this table. Going through Schema ensures the schema is
        ''' built even if no D_Report has been constructed.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function

#End Region

#Region "Props"

        ''' <summary>
        ''' The key column is non-nullable, so it is read directly as Integer with no fallback and
        ''' no HasValue companion.
        ''' </summary>
        <XmlAttribute("PK_Report")> _
        Public Property PK_Report() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_Report)
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.PK_Report, value)
            End Set
        End Property

        ''' <summary>
        ''' String properties pass values straight through, with no fallback and no HasValue
        ''' companion.
        ''' </summary>
        <XmlAttribute("Codigo")> _
        Public Property Codigo() As String
            Get
                Return GetColumnValue(Of String)(Columns.Codigo)
            End Get
            Set(value As String)
                SetColumnValue(Columns.Codigo, value)
            End Set
        End Property

        <XmlAttribute("Descricao")> _
        Public Property Descricao() As String
            Get
                Return GetColumnValue(Of String)(Columns.Descricao)
            End Get
            Set(value As String)
                SetColumnValue(Columns.Descricao, value)
            End Set
        End Property

        <XmlAttribute("DescricaoAlternativa")> _
        Public Property DescricaoAlternativa() As String
            Get
                Return GetColumnValue(Of String)(Columns.DescricaoAlternativa)
            End Get
            Set(value As String)
                SetColumnValue(Columns.DescricaoAlternativa, value)
            End Set
        End Property

        <XmlAttribute("ReportAtivo")> _
        Public Property ReportAtivo() As Boolean
            Get
                ' A null column reads as False, so False alone cannot tell inactive from never
                ' set; check ReportAtivoHasValue for that.
                Dim val = GetColumnValue(Of Boolean?)(Columns.ReportAtivo)
                If Not val.HasValue Then
                    Return False
                Else
                    Return val.Value
                End If
            End Get
            Set(value As Boolean)
                ' Setting always stores a non-null value; the only way back to null is
                ' ReportAtivoHasValue = False.
                SetColumnValue(Columns.ReportAtivo, value)
            End Set
        End Property
        ''' <summary>
        ''' Excluded from XML, so serialised output carries only ReportAtivo itself.
        ''' </summary>
        <XmlIgnore()> _
        Public Property ReportAtivoHasValue() As Boolean
            Get
                Return GetColumnValue(Of Boolean?)(Columns.ReportAtivo).HasValue
            End Get
            Set(value As Boolean)
                Dim val = GetColumnValue(Of Boolean?)(Columns.ReportAtivo)
                ' False clears the column to null. True only fills a null column with False, the
                ' same value the getter already reported, and leaves any existing value untouched:
                ' a stored True stays True.
                If value = False Then
                    SetColumnValue(Columns.ReportAtivo, Nothing)
                ElseIf value And Not val.HasValue Then
                    SetColumnValue(Columns.ReportAtivo, False)
                End If
            End Set
        End Property

        <XmlAttribute("Ordem")> _
        Public Property Ordem() As Integer
            Get
                ' Null reads as 0, so a stored 0 and a null look the same through Ordem.
                Dim val = GetColumnValue(Of Integer?)(Columns.Ordem)
                If Not val.HasValue Then
                    Return 0
                Else
                    Return val.Value
                End If
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.Ordem, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property OrdemHasValue() As Boolean
            Get
                Return GetColumnValue(Of Integer?)(Columns.Ordem).HasValue
            End Get
            Set(value As Boolean)
                Dim val = GetColumnValue(Of Integer?)(Columns.Ordem)
                ' Same rule as ReportAtivoHasValue: False nulls the column, and True turns a null
                ' into 0 while keeping any existing number.
                If value = False Then
                    SetColumnValue(Columns.Ordem, Nothing)
                ElseIf value And Not val.HasValue Then
                    SetColumnValue(Columns.Ordem, 0)
                End If
            End Set
        End Property

        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
            Get
                Dim val = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If Not val.HasValue Then
                    ' Null reads as 1900-01-01. Example: on a null column, CreatedOn returns
                    ' 1900-01-01 and CreatedOnHasValue returns False. After CreatedOnHasValue =
                    ' True, the column stores 1900-01-01, so CreatedOn reads the same but
                    ' CreatedOnHasValue becomes True.
                    Return New DateTime(1900, 1, 1)
                Else
                    Return val.Value
                End If
            End Get
            Set(value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean
            Get
                Return GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue
            End Get
            Set(value As Boolean)
                Dim val = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If value = False Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And Not val.HasValue Then
                    ' Writes the same fallback the getter returns, so switching the flag on does
                    ' not change what CreatedOn reads.
                    SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("CreatedBy")> _
        Public Property CreatedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.CreatedBy)
            End Get
            Set(value As String)
                SetColumnValue(Columns.CreatedBy, value)
            End Set
        End Property

        <XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn() As DateTime
            Get
                ' Same 1900-01-01 fallback as CreatedOn; ModifiedOnHasValue tells a real value
                ' from it.
                Dim val = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If Not val.HasValue Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return val.Value
                End If
            End Get
            Set(value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property ModifiedOnHasValue() As Boolean
            Get
                Return GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue
            End Get
            Set(value As Boolean)
                Dim val = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If value = False Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And Not val.HasValue Then
                    SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("ModifiedBy")> _
        Public Property ModifiedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.ModifiedBy)
            End Get
            Set(value As String)
                SetColumnValue(Columns.ModifiedBy, value)
            End Set
        End Property

        <XmlAttribute("DeletedOn")> _
        Public Property DeletedOn() As DateTime
            Get
                ' Same fallback again. A record with no deletion date reads DeletedOn as
                ' 1900-01-01, so test DeletedOnHasValue rather than comparing dates.
                Dim val = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
                If Not val.HasValue Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return val.Value
                End If
            End Get
            Set(value As DateTime)
                SetColumnValue(Columns.DeletedOn, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property DeletedOnHasValue() As Boolean
            Get
                Return GetColumnValue(Of DateTime?)(Columns.DeletedOn).HasValue
            End Get
            Set(value As Boolean)
                Dim val = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
                If value = False Then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                ElseIf value And Not val.HasValue Then
                    SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("DeletedBy")> _
        Public Property DeletedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.DeletedBy)
            End Get
            Set(value As String)
                SetColumnValue(Columns.DeletedBy, value)
            End Set
        End Property

#End Region

#Region "Inserts, Updates, Deletes, Saves"
        ''' <summary>
        ''' Inserts a record, can be used with the Object Data Source
        ''' </summary>
        Public Shared Sub Insert(varCodigo As String, varDescricao As String, varDescricaoAlternativa As String, varReportAtivo As Boolean, varOrdem As Integer, varCreatedOn As DateTime, _
            varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String)
            ' The parameterless constructor applies defaults and marks the item new, so Save
            ' inserts. The value-type parameters are not nullable, so every column is written.
            ' This method never leaves ReportAtivo, Ordem or the three dates null; a caller
            ' wanting no deletion date still stores whatever DeletedOn value it passes.
            Dim item As D_Report = New D_Report()

            item.Codigo = varCodigo

            item.Descricao = varDescricao

            item.DescricaoAlternativa = varDescricaoAlternativa

            item.ReportAtivo = varReportAtivo

            item.Ordem = varOrdem

            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            item.DeletedOn = varDeletedOn

            item.DeletedBy = varDeletedBy


            ' Inside a web request, the request user's name is passed to Save; otherwise the
            ' current thread principal's name is used.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If

        End Sub

        ''' <summary>
        ''' Updates a record, can be used with the Object Data Source
        ''' </summary>
        Public Shared Sub Update(varPK_Report As Integer, varCodigo As String, varDescricao As String, varDescricaoAlternativa As String, varReportAtivo As Boolean, varOrdem As Integer, varCreatedOn As DateTime, _
            varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String)
            ' No row is loaded first: the item is filled entirely from the parameters. Every
            ' column, including CreatedOn and CreatedBy, is overwritten with what the caller
            ' passes, so callers must supply current values for columns they do not mean to
            ' change.
            Dim item As D_Report = New D_Report()

            ' The key identifies which existing row Save writes to.
            item.PK_Report = varPK_Report

            item.Codigo = varCodigo

            item.Descricao = varDescricao

            item.DescricaoAlternativa = varDescricaoAlternativa

            item.ReportAtivo = varReportAtivo

            item.Ordem = varOrdem

            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            item.DeletedOn = varDeletedOn

            item.DeletedBy = varDeletedBy

            ' The constructor marked the item new, so without clearing IsNew it would be saved as
            ' a new row instead of updating the one keyed by PK_Report.
            item.IsNew = False

            ' Same user-name choice as in Insert.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub
#End Region

#Region "Columns Struct"
        ''' <summary>
        ''' Each accessor reads its schema column by position, matching the order of Columns.Add in
        ''' GetTableSchema. They go through Schema, so they work before any instance exists.
        ''' </summary>
        Public Shared ReadOnly Property PK_ReportColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property CodigoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property DescricaoAlternativaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property ReportAtivoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property

        Public Shared ReadOnly Property OrdemColumn() As TableSchema.TableColumn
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

        Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(10)
            End Get
        End Property

        Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(11)
            End Get
        End Property

        ''' <summary>
        ''' Columns Struct
        ''' </summary>
        Public Structure Columns
            Public x As Integer
            ''' <summary>
            ''' Column-name keys passed to GetColumnValue and SetColumnValue; each must equal the
            ''' ColumnName registered in GetTableSchema.
            ''' </summary>
            Public Shared PK_Report As String = "PK_Report"
            Public Shared Codigo As String = "Codigo"
            Public Shared Descricao As String = "Descricao"
            Public Shared DescricaoAlternativa As String = "DescricaoAlternativa"
            Public Shared ReportAtivo As String = "ReportAtivo"
            Public Shared Ordem As String = "Ordem"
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
