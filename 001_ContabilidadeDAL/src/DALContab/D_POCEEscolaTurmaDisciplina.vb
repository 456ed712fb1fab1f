' Maps rows of the dbo D_POCEEscolaTurmaDisciplina table to a SubSonic active record with typed
' properties for its ten columns, reached through the SubSonicProviderContabilidade provider. A
' shared table schema is built on first use, registered with the provider, and then reused by
' every constructor, by CreateQuery and by the positional column accessors. Properties read and
' write values by the names kept in the nested Columns structure, and the nullable integer and
' date columns each have a companion HasValue flag. The shared Insert and Update methods build a
' short-lived record from loose arguments and save it under the current web or thread user's name.
Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Web
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Xml.Serialization


Namespace DALContab
    ''' <summary>
    ''' Each instance holds one row's values in the inherited ActiveRecord state. The shared
    ''' BaseSchema it reads from is filled once by GetTableSchema.
    ''' </summary>
    <System.Serializable()> _
    Public Class D_POCEEscolaTurmaDisciplina
        Inherits ActiveRecord(Of D_POCEEscolaTurmaDisciplina)

#Region " . Constructors . "
        ''' <summary>
        ''' This constructor makes a blank record for inserting. The schema must exist before
        ''' SetDefaults and MarkNew touch any column, and MarkNew makes a later Save insert a row
        ''' rather than update one.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' Unlike the parameterless constructor, this one never calls SetDefaults. With True it
        ''' asks ForceDefaults for the column defaults; with False no default step runs at all.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then ForceDefaults()
            MarkNew()
        End Sub


        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub

        ''' <summary>
        ''' Loads an existing row by its primary key value. Unlike the creating constructors, it
        ''' does not call MarkNew.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Works like the key constructor, but loads by matching columnName against columnValue.
        ''' columnName should be one of the names in the Columns structure.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

        ''' <summary>
        ''' Runs at the start of every constructor and from Schema, so column metadata exists before
        ''' any column value is read or written.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub

#End Region

#Region " Schema and Query Accessor  "
        ''' <summary>
        ''' The first caller to find BaseSchema empty triggers the build; later calls return the
        ''' same table object.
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
        ''' The columns are added in a fixed order, and the Column accessors near the end of the
        ''' class fetch them by that position. Reordering or inserting a column here therefore
        ''' shifts every index from 0 to 9.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            If (Not IsSchemaInitialized) Then
                'Schema declaration
                Dim schema As TableSchema.Table = New TableSchema.Table("D_POCEEscolaTurmaDisciplina", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                ' The table is bound to the SubSonicProviderContabilidade data service. That
                ' provider name must match the one used for AddSchema below, or queries will look
                ' for the schema in a different provider.
                schema.Columns = New TableSchema.TableColumnCollection()
                schema.SchemaName = "dbo"
                'columns

                Dim colvarPKPoceEscolaTurmaDisciplina As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' This is the identity primary key: AutoIncrement means the database assigns it on
                ' insert. That is why Insert never sets it and Update must.
                colvarPKPoceEscolaTurmaDisciplina.ColumnName = "PK_PoceEscolaTurmaDisciplina"
                colvarPKPoceEscolaTurmaDisciplina.DataType = DbType.Int32
                colvarPKPoceEscolaTurmaDisciplina.MaxLength = 0
                colvarPKPoceEscolaTurmaDisciplina.AutoIncrement = True
                colvarPKPoceEscolaTurmaDisciplina.IsNullable = False
                colvarPKPoceEscolaTurmaDisciplina.IsPrimaryKey = True
                colvarPKPoceEscolaTurmaDisciplina.IsForeignKey = False
                colvarPKPoceEscolaTurmaDisciplina.IsReadOnly = False
                schema.Columns.Add(colvarPKPoceEscolaTurmaDisciplina)

                Dim colvarFK_POCEEscolaTurma As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' Both FK_ columns are nullable Int32 and are flagged IsForeignKey False here, so
                ' this schema declares no relation for them.
                colvarFK_POCEEscolaTurma.ColumnName = "FK_POCEEscolaTurma"
                colvarFK_POCEEscolaTurma.DataType = DbType.Int32
                colvarFK_POCEEscolaTurma.MaxLength = 0
                colvarFK_POCEEscolaTurma.AutoIncrement = False
                colvarFK_POCEEscolaTurma.IsNullable = True
                colvarFK_POCEEscolaTurma.IsPrimaryKey = False
                colvarFK_POCEEscolaTurma.IsForeignKey = False
                colvarFK_POCEEscolaTurma.IsReadOnly = False
                schema.Columns.Add(colvarFK_POCEEscolaTurma)

                Dim colvarFK_Disciplina As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarFK_Disciplina.ColumnName = "FK_Disciplina"
                colvarFK_Disciplina.DataType = DbType.Int32
                colvarFK_Disciplina.MaxLength = 0
                colvarFK_Disciplina.AutoIncrement = False
                colvarFK_Disciplina.IsNullable = True
                colvarFK_Disciplina.IsPrimaryKey = False
                colvarFK_Disciplina.IsForeignKey = False
                colvarFK_Disciplina.IsReadOnly = False
                schema.Columns.Add(colvarFK_Disciplina)

                Dim colvarNomeDisciplina As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarNomeDisciplina.ColumnName = "NomeDisciplina"
                ' AnsiString is non-Unicode text, limited here to 100 characters. The numeric and
                ' date columns carry MaxLength 0 instead.
                colvarNomeDisciplina.DataType = DbType.AnsiString
                colvarNomeDisciplina.MaxLength = 100
                colvarNomeDisciplina.AutoIncrement = False
                colvarNomeDisciplina.IsNullable = True
                colvarNomeDisciplina.IsPrimaryKey = False
                colvarNomeDisciplina.IsForeignKey = False
                colvarNomeDisciplina.IsReadOnly = False
                schema.Columns.Add(colvarNomeDisciplina)

                Dim colvarCodigoDisciplina As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarCodigoDisciplina.ColumnName = "CodigoDisciplina"
                ' CodigoDisciplina is a nullable integer. It is separate from the text code
                ' CodigoPOCDisciplina that follows, which is AnsiString of up to 50 characters.
                colvarCodigoDisciplina.DataType = DbType.Int32
                colvarCodigoDisciplina.MaxLength = 0
                colvarCodigoDisciplina.AutoIncrement = False
                colvarCodigoDisciplina.IsNullable = True
                colvarCodigoDisciplina.IsPrimaryKey = False
                colvarCodigoDisciplina.IsForeignKey = False
                colvarCodigoDisciplina.IsReadOnly = False
                schema.Columns.Add(colvarCodigoDisciplina)

                Dim colvarCodigoPOCDisciplina As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarCodigoPOCDisciplina.ColumnName = "CodigoPOCDisciplina"
                colvarCodigoPOCDisciplina.DataType = DbType.AnsiString
                colvarCodigoPOCDisciplina.MaxLength = 50
                colvarCodigoPOCDisciplina.AutoIncrement = False
                colvarCodigoPOCDisciplina.IsNullable = True
                colvarCodigoPOCDisciplina.IsPrimaryKey = False
                colvarCodigoPOCDisciplina.IsForeignKey = False
                colvarCodigoPOCDisciplina.IsReadOnly = False
                schema.Columns.Add(colvarCodigoPOCDisciplina)

                Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarCreatedOn.ColumnName = "CreatedOn"
                ' The four audit columns are all nullable. The date pair uses DbType.DateTime, and
                ' the name pair uses AnsiString of up to 100 characters.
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

                ' Schema tests BaseSchema for emptiness, so assigning it here ends the lazy build.
                ' AddSchema then registers the table under its name so provider-level queries can
                ' resolve it.
                BaseSchema = schema
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_POCEEscolaTurmaDisciplina", schema)
            End If
        End Sub

        ''' <summary>
        ''' Starts a SubSonic Query over this table, building the schema first through the Schema
        ''' property if needed.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function

#End Region

#Region " Props "
        ''' <summary>
        ''' Like the other mapped properties, this is written as an XML attribute under its column
        ''' name. Update sets it before saving to choose which existing row to overwrite.
        ''' </summary>
        <XmlAttribute("PK_PoceEscolaTurmaDisciplina")> _
        Public Property PK_PoceEscolaTurmaDisciplina() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_PoceEscolaTurmaDisciplina)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.PK_PoceEscolaTurmaDisciplina, value)
            End Set
        End Property

        ''' <summary>
        ''' This nullable column is exposed as a plain Integer. When the stored value is null, the
        ''' getter returns Nothing, which VB converts to 0, so a null and a real 0 read the same.
        ''' Use FK_POCEEscolaTurmaHasValue to tell them apart.
        ''' </summary>
        <XmlAttribute("FK_POCEEscolaTurma")> _
        Public Property FK_POCEEscolaTurma() As Integer
            Get
                Dim varG As Integer? = GetColumnValue(Of Integer?)(Columns.FK_POCEEscolaTurma)
                ' Both tests catch a null Integer?, and either way the Integer result becomes 0.
                If varG Is Nothing OrElse Not varG.HasValue Then Return Nothing
                Return CInt(varG)
            End Get
            Set(ByVal value As Integer)
                ' The setter takes a non-nullable Integer, so it can never write null. Clearing
                ' the column has to go through the HasValue setter.
                SetColumnValue(Columns.FK_POCEEscolaTurma, value)
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps this flag out of serialized XML. Reading it returns True whenever the
        ''' column holds any value, including 0.
        ''' </summary>
        <XmlIgnore()> _
        Public Property [FK_POCEEscolaTurmaHasValue]() As Boolean
            Get
                Return Not Me.GetColumnValue(Of Integer?)(Columns.FK_POCEEscolaTurma) Is Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim varG As Integer? = Me.GetColumnValue(Of Integer?)(Columns.FK_POCEEscolaTurma)
                ' Setting False writes null. Setting True writes 0 only when the column is null: a
                ' null becomes 0, while an existing 7 stays 7, so the flag never changes a present
                ' value.
                If Not value Then
                    Me.SetColumnValue(Columns.FK_POCEEscolaTurma, Nothing)
                ElseIf value And Not varG.HasValue Then
                    Me.SetColumnValue(Columns.FK_POCEEscolaTurma, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' FK_Disciplina and its HasValue flag follow the same null-to-0 rules as
        ''' FK_POCEEscolaTurma.
        ''' </summary>
        <XmlAttribute("FK_Disciplina")> _
        Public Property FK_Disciplina() As Integer
            Get
                Dim varG As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Disciplina)
                If varG Is Nothing OrElse Not varG.HasValue Then Return Nothing
                Return CInt(varG)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.FK_Disciplina, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property [FK_DisciplinaHasValue]() As Boolean
            Get
                Return Not Me.GetColumnValue(Of Integer?)(Columns.FK_Disciplina) Is Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim varG As Integer? = Me.GetColumnValue(Of Integer?)(Columns.FK_Disciplina)
                If Not value Then
                    Me.SetColumnValue(Columns.FK_Disciplina, Nothing)
                ElseIf value And Not varG.HasValue Then
                    Me.SetColumnValue(Columns.FK_Disciplina, 0)
                End If
            End Set
        End Property

        <XmlAttribute("NomeDisciplina")> _
        Public Property NomeDisciplina() As String
            Get
                Return GetColumnValue(Of String)(Columns.NomeDisciplina)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.NomeDisciplina, value)
            End Set
        End Property

        ''' <summary>
        ''' CodigoDisciplina also reads null as 0, so check CodigoDisciplinaHasValue before trusting
        ''' a 0.
        ''' </summary>
        <XmlAttribute("CodigoDisciplina")> _
        Public Property CodigoDisciplina() As Integer
            Get
                Dim varG As Integer? = GetColumnValue(Of Integer?)(Columns.CodigoDisciplina)
                If varG Is Nothing OrElse Not varG.HasValue Then Return Nothing
                Return CInt(varG)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.CodigoDisciplina, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property [CodigoDisciplinaHasValue]() As Boolean
            Get
                Return Not Me.GetColumnValue(Of Integer?)(Columns.CodigoDisciplina) Is Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim varG As Integer? = Me.GetColumnValue(Of Integer?)(Columns.CodigoDisciplina)
                If Not value Then
                    Me.SetColumnValue(Columns.CodigoDisciplina, Nothing)
                ElseIf value And Not varG.HasValue Then
                    Me.SetColumnValue(Columns.CodigoDisciplina, 0)
                End If
            End Set
        End Property

        <XmlAttribute("CodigoPOCDisciplina")> _
        Public Property CodigoPOCDisciplina() As String
            Get
                Return GetColumnValue(Of String)(Columns.CodigoPOCDisciplina)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.CodigoPOCDisciplina, value)
            End Set
        End Property

        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
            Get
                Dim varG As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                ' A null date reads as the fixed sentinel DateTime built on this line instead of
                ' failing. CreatedOnHasValue is the only way to tell a stored copy of that value
                ' from a null.
                If varG Is Nothing OrElse Not varG.HasValue Then Return New DateTime(1900, 1, 1)
                Return CDate(varG)
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property [CreatedOnHasValue]() As Boolean
            Get
                Return Not Me.GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim varG As DateTime? = Me.GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If Not value Then
                    Me.SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And Not varG.HasValue Then
                    ' Setting True on a null column stores that same sentinel. The getter keeps
                    ' returning it, but HasValue now reports True.
                    Me.SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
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
        Public Property ModifiedOn() As DateTime
            Get
                ' ModifiedOn and its flag repeat CreatedOn's sentinel handling.
                Dim varG As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If varG Is Nothing OrElse Not varG.HasValue Then Return New DateTime(1900, 1, 1)
                Return CDate(varG)
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property [ModifiedOnHasValue]() As Boolean
            Get
                Return Not Me.GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim varG As DateTime? = Me.GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If Not value Then
                    Me.SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And Not varG.HasValue Then
                    Me.SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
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


#Region " ForeignKey Properties "

#End Region

#Region " Methods "

#Region " StoredProcedure Methods "

#End Region

#End Region

#Region " Shared Methods "
        ''' <summary>
        ''' Creates and saves a new row in one call. Every column except the identity key comes from
        ''' the arguments, and the key is left for the database. Because the Integer and DateTime
        ''' parameters are non-nullable, these columns always get a concrete value such as 0, never
        ''' null.
        ''' </summary>
        Public Shared Sub Insert(ByVal varFK_POCEEscolaTurma As Integer, _
                                 ByVal varFK_Disciplina As Integer, _
                                 ByVal varNomeDisciplina As String, _
                                 ByVal varCodigoDisciplina As Integer, _
                                 ByVal varCodigoPOCDisciplina As String, _
                                 ByVal varCreatedOn As DateTime, _
                                 ByVal varCreatedBy As String, _
                                 ByVal varModifiedOn As DateTime, _
                                 ByVal varModifiedBy As String)
            ' The parameterless constructor marks the record new, which makes the Save below an
            ' insert.
            Dim item As New D_POCEEscolaTurmaDisciplina()

            item.FK_POCEEscolaTurma = varFK_POCEEscolaTurma

            item.FK_Disciplina = varFK_Disciplina

            item.NomeDisciplina = varNomeDisciplina

            item.CodigoDisciplina = varCodigoDisciplina

            item.CodigoPOCDisciplina = varCodigoPOCDisciplina

            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            ' The saving user's name comes from the ASP.NET request when one is active, and
            ' otherwise from the current thread's principal. This lets web and non-web callers
            ' share the same path.
            If HttpContext.Current IsNot Nothing Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' Overwrites an existing row, chosen by varPK_PoceEscolaTurmaDisciplina, without loading
        ''' it first. Every column is assigned, so callers must pass the current values of any
        ''' columns they mean to keep. Nullable integer and date columns cannot be set back to null
        ''' through this method.
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_PoceEscolaTurmaDisciplina As Integer, _
                                 ByVal varFK_POCEEscolaTurma As Integer, _
                                 ByVal varFK_Disciplina As Integer, _
                                 ByVal varNomeDisciplina As String, _
                                 ByVal varCodigoDisciplina As Integer, _
                                 ByVal varCodigoPOCDisciplina As String, _
                                 ByVal varCreatedOn As DateTime, _
                                 ByVal varCreatedBy As String, _
                                 ByVal varModifiedOn As DateTime, _
                                 ByVal varModifiedBy As String)
            Dim item As New D_POCEEscolaTurmaDisciplina()

            ' Unlike Insert, the key comes from the caller here, because it names the row to
            ' overwrite.
            item.PK_PoceEscolaTurmaDisciplina = varPK_PoceEscolaTurmaDisciplina

            item.FK_POCEEscolaTurma = varFK_POCEEscolaTurma

            item.FK_Disciplina = varFK_Disciplina

            item.NomeDisciplina = varNomeDisciplina

            item.CodigoDisciplina = varCodigoDisciplina

            item.CodigoPOCDisciplina = varCodigoPOCDisciplina

            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            ' The constructor marked this record new. Clearing IsNew makes Save issue an update
            ' against the key instead of inserting another row.
            item.IsNew = False

            If HttpContext.Current IsNot Nothing Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        Public Shared ReadOnly Property PK_PoceEscolaTurmaDisciplinaColumn() As TableSchema.TableColumn
            Get
                ' Each Column accessor indexes Schema.Columns by position, matching the add order
                ' in GetTableSchema: index 0 is the key and index 9 is ModifiedBy.
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property FK_POCEEscolaTurmaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property FK_DisciplinaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property NomeDisciplinaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property CodigoDisciplinaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property

        Public Shared ReadOnly Property CodigoPOCDisciplinaColumn() As TableSchema.TableColumn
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

#Region " Columns Struct "
        ''' <summary>
        ''' Holds the column-name strings used by every property accessor, which also suit
        ''' LoadByParam. Each string must equal a ColumnName set in GetTableSchema.
        ''' </summary>
        Public Structure Columns
            ''' <summary>
            ''' A VB Structure needs at least one instance member to compile. This field fills that
            ''' role, since every name below is Shared.
            ''' </summary>
            Dim x As Integer
            Public Shared PK_PoceEscolaTurmaDisciplina As String = "PK_PoceEscolaTurmaDisciplina"
            Public Shared FK_POCEEscolaTurma As String = "FK_POCEEscolaTurma"
            Public Shared FK_Disciplina As String = "FK_Disciplina"
            Public Shared NomeDisciplina As String = "NomeDisciplina"
            Public Shared CodigoDisciplina As String = "CodigoDisciplina"
            Public Shared CodigoPOCDisciplina As String = "CodigoPOCDisciplina"
            Public Shared CreatedOn As String = "CreatedOn"
            Public Shared CreatedBy As String = "CreatedBy"
            Public Shared ModifiedOn As String = "ModifiedOn"
            Public Shared ModifiedBy As String = "ModifiedBy"
        End Structure
#End Region
    End Class
End Namespace
