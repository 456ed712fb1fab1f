Option Strict Off
Imports System
Imports System.Web
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.DataService

Namespace DALContab
#Region "M_LancamentoPOCDadosExtra_2022"
    '''<summary>
    ''' Strongly-typed collection for the M_LancamentoPOCDadosExtra_2022 class.
    '''</summary>
    <Serializable()> _
    Partial Public Class M_LancamentoPOCDadosExtra_2022Collection
        Inherits ActiveList(Of M_LancamentoPOCDadosExtra_2022, M_LancamentoPOCDadosExtra_2022Collection)
        ''' <summary>
        ''' Leaves the collection empty. Filter can be called on it at once and simply returns it
        ''' unchanged, because with Count at 0 the countdown loop would run from -1 to 0 with Step
        ''' -1, which never enters the body.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Filters an existing collection based on the set criteria. This is an in-memory filter
        ''' </summary>
        ''' <returns>M_LancamentoPOCDadosExtra_2022Collection</returns>
        Function Filter() As M_LancamentoPOCDadosExtra_2022Collection
            ' Walks from the last index down to 0 because matching items are removed in place. A
            ' forward walk would shift the next item into the freed slot and skip it. Every where
            ' must pass for an item to stay, and the first where that fails removes it.
            For i As Integer = Me.Count - 1 To 0 Step -1
                ' The item is fetched once by index and then used both for every where test and
                ' for Remove. Because the walk goes downward, a removal at i only shifts items
                ' that were already checked, so the next index, i - 1, still points to an item not
                ' yet visited.
                Dim item As M_LancamentoPOCDadosExtra_2022 = Me(i)
                ' Each where is tested in turn. After a removal, Exit For leaves this loop, so an
                ' item is removed at most once and later wheres are not evaluated for it.
                For Each col As SubSonic.Where In Me.wheres
                    ' A where with neither a parameter name nor a value carries no test and is
                    ' skipped, so it never removes anything.
                    If (col.ParameterName() Is Nothing OrElse col.ParameterName() = "") AndAlso col.ParameterValue Is Nothing Then
                        ' Continue For here moves on to the next where in the inner For Each, not
                        ' to the next item. A where skipped this way counts as passed, so an item
                        ' whose wheres are all empty ones is kept.
                        Continue For
                    End If

                    ' The value is read as Object by column name, so ColumnName must be one of the
                    ' names registered in GetTableSchema.
                    Dim compareTo As Object = item.GetColumnValue(Of Object)(col.ColumnName)
                    ' Very special case, DBNull
                    If col.ParameterValue Is DBNull.Value Then
                        ' DBNull as the parameter value means a NULL test, which supports only
                        ' equality and inequality.
                        Select Case col.Comparison
                            ' Equals against DBNull is a null test. The item stays only when its
                            ' column holds Nothing or DBNull. Any real value is removed, including
                            ' 0, an empty string or a stored 1900-01-01, since none of those is
                            ' Nothing or DBNull.
                            Case Comparison.Equals
                                If compareTo IsNot Nothing AndAlso compareTo IsNot DBNull.Value Then
                                    ' Remove is given the item rather than the index i. The items
                                    ' above i that move down one place were already tested, and
                                    ' the downward walk never returns to them.
                                    Me.Remove(item)
                                    Exit For
                                End If
                            Case Comparison.Not_Equals
                                ' Not_Equals against DBNull keeps only items whose column holds a
                                ' value. Both Nothing and DBNull count as null here.
                                If compareTo Is Nothing OrElse compareTo Is DBNull.Value Then
                                    Me.Remove(item)
                                    Exit For
                                End If
                            Case Else
                                ' Any other comparison against DBNull throws instead of silently
                                ' keeping or dropping rows.
                                Throw New InvalidOperationException("Invalid Comparison""TYPE"" on DBNull. Only [=] and [<>] allowed")
                        End Select
                    Else
                        ' The rest of these are normal.  If any where statements fail, it gets removed
                        Select Case col.Comparison
                            ' A Nothing parameter reaches this case only when ParameterName is
                            ' set, because one with no name is skipped above. Object.Equals then
                            ' keeps items whose value is Nothing and removes those holding DBNull,
                            ' since DBNull.Value is an object and is not Nothing.
                            Case Comparison.Equals
                                ' Object.Equals compares type as well as value. An Integer column
                                ' value of 5 and a Long parameter of 5 are unequal here, so the
                                ' item is removed.
                                If Not Object.Equals(compareTo, col.ParameterValue) Then
                                    Me.Remove(item)
                                    Exit For
                                End If
                            ' Removal happens only below the parameter, so the bound is inclusive.
                            ' With a parameter of 10, column values of 10 and 12 stay and 9 is
                            ' removed.
                            Case Comparison.GreaterOrEquals
                                ' With Option Strict Off these ordering tests are late-bound, so
                                ' the runtime picks the comparison from the actual types of both
                                ' operands. Operands that cannot be brought to a common type throw
                                ' at run time.
                                If compareTo < col.ParameterValue Then
                                    Me.Remove(item)
                                    Exit For
                                End If
                            Case Comparison.Greater_Than
                                ' Equal values fail a strict greater-than. With a parameter of 10,
                                ' a column value of 10 is removed and 11 stays.
                                If compareTo <= col.ParameterValue Then
                                    Me.Remove(item)
                                    Exit For
                                End If
                            ' IN keeps the item if any element equals the column value, using the
                            ' same type-sensitive Object.Equals. An empty enumerable therefore
                            ' removes every item.
                            Case Comparison.In_
                                ' String implements IEnumerable, so a String parameter passes this
                                ' TypeOf test and is then scanned one Char at a time. Each element
                                ' compared is a Char, and a String column value is never
                                ' Object.Equals to a Char, so such a where removes every item that
                                ' holds a String.
                                If TypeOf col.ParameterValue Is IEnumerable Then
                                    ' stillAlive starts False, so only a match found by the scan
                                    ' below can keep the item through this where.
                                    Dim stillAlive As Boolean = False
                                    ' Elements are read as Object. For example, with an Integer
                                    ' column holding 3, an array of Long values containing 3 finds
                                    ' no match and the item is removed, while an Integer array
                                    ' containing 3 keeps it.
                                    For Each it In CType(col.ParameterValue, IEnumerable)
                                        If Object.Equals(compareTo, it) Then
                                            stillAlive = True
                                            ' This Exit For only leaves the scan of the IN values.
                                            ' The check below still decides removal and the outer
                                            ' loop.
                                            Exit For
                                        End If
                                    Next
                                    ' Checked only after the scan ends. When a match was found,
                                    ' stillAlive is True, nothing is removed, and the outer For
                                    ' Each goes on to test the same item against the next where.
                                    If stillAlive = False Then
                                        Me.Remove(item)
                                        Exit For
                                    End If
                                Else
                                    ' A value that is not enumerable is rejected here rather than
                                    ' treated as a single value.
                                    Throw New InvalidOperationException("Invalid Comparison""TYPE"" on IN. Value must be IEnumerable")
                                End If
                            ' Like Is_Null below, this case never sees a DBNull parameter. A where
                            ' of this kind that carries DBNull takes the DBNull branch above
                            ' instead, where it is neither Equals nor Not_Equals, so it reaches
                            ' Case Else and throws.
                            Case Comparison.Is_Not_Null
                                ' Nothing and DBNull are both treated as null, matching the DBNull
                                ' branch above.
                                If compareTo Is DBNull.Value OrElse compareTo Is Nothing Then
                                    Me.Remove(item)
                                    Exit For
                                End If
                            ' ParameterValue is not read in this case. A where needs either a
                            ' ParameterName or a value that is neither Nothing nor DBNull to get
                            ' here: one with neither is skipped at the top, and one carrying
                            ' DBNull throws in the branch above.
                            Case Comparison.Is_Null
                                If compareTo IsNot DBNull.Value AndAlso compareTo IsNot Nothing Then
                                    Me.Remove(item)
                                    Exit For
                                End If
                            Case Comparison.LessOrEquals
                                ' Inclusive bound. With a parameter of 10, a column value of 10
                                ' stays and 11 is removed.
                                If compareTo > col.ParameterValue Then
                                    Me.Remove(item)
                                    Exit For
                                End If
                            Case Comparison.Less_Than
                                ' Strict bound. A column value equal to the parameter is removed.
                                If compareTo >= col.ParameterValue Then
                                    Me.Remove(item)
                                    Exit For
                                End If
                            Case Comparison.Like
                                ' This is the Visual Basic Like operator, so patterns use * and ?
                                ' wildcards rather than the SQL % and _. A pattern written for a
                                ' database LIKE will usually not match here.
                                If Not compareTo Like col.ParameterValue Then
                                    ' No Option Compare appears in this file, so the project
                                    ' setting decides whether this Like match is case-sensitive.
                                    Me.Remove(item)
                                    Exit For
                                End If
                            ' This is the last case of this Select. A Comparison value not listed
                            ' in this branch matches no case, so such a where neither removes the
                            ' item nor throws, and the item moves on to the next where.
                            Case Comparison.Not_Equals
                                ' Removes only same-type matches. A value of another numeric type
                                ' with the same number is kept.
                                If Object.Equals(compareTo, col.ParameterValue) Then
                                    Me.Remove(item)
                                    Exit For
                                End If
                        End Select
                    End If
                Next
            Next
            ' Returns this same collection after the in-place removals; no copy is made, so the
            ' caller's list is changed.
            Return Me
        End Function

    End Class

    '''<summary>
    ''' This is an ActiveRecord class which wraps the M_LancamentoPOCDadosExtra_2022 table.
    '''</summary>
    <Serializable()> _
    Partial Public Class M_LancamentoPOCDadosExtra_2022
        Inherits ActiveRecord(Of M_LancamentoPOCDadosExtra_2022)
        #Region ".ctors and Default Settings"
        
        ''' <summary>
        ''' Order matters. The schema must exist before SetDefaults applies column defaults, and
        ''' MarkNew makes the record new so its first Save inserts.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub
        
        ''' <summary>
        ''' With False no defaults are applied at all, so every column starts unset. With True the
        ''' database defaults are forced in. Either way the record is marked new.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            ' SetSQLProps still runs first on this path, so the schema exists whether or not
            ' defaults are forced.
            SetSQLProps()
            If useDatabaseDefaults Then
                ' ForceDefaults replaces SetDefaults on this path rather than adding to it. A
                ' record built with True never runs InitSetDefaults.
                ForceDefaults()
            End If
            MarkNew()
        End Sub
        
        
        ''' <summary>
        ''' Private wrapper over SetDefaults. The parameterless, key and column constructors call
        ''' it. New(Boolean) does not, and applies defaults only through ForceDefaults when asked.
        ''' </summary>
        Private Sub InitSetDefaults()
        SetDefaults()
        End Sub
        
        ''' <summary>
        ''' Defaults are set before LoadByKey so loaded values overwrite them. The record is not
        ''' marked new here; its state after loading is left to LoadByKey.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub
        
        ''' <summary>
        ''' Loads by any single column. columnName should be one of the names in the Columns
        ''' structure.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            ' Same order as the key constructor: schema first, then defaults, then the load, so
            ' loaded values land on top of the defaults.
            SetSQLProps()
            InitSetDefaults()
            ' columnName is not checked against Columns here. It is passed unchanged to
            ' LoadByParam together with columnValue, so a misspelt name is only found there.
            LoadByParam(columnName, columnValue)
        End Sub
        
        ''' <summary>
        ''' Can be called repeatedly, because GetTableSchema builds the schema only while it is not
        ''' yet initialized.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            ' Shared, so the Schema property and every constructor reach the same build step
            ' without needing an instance.
            GetTableSchema()
        End Sub
        
        #End Region
        
        #Region "Schema and Query Accessor"
        ''' <summary>
        ''' Built on first use, so shared callers such as CreateQuery and the typed column accessors
        ''' work before any instance exists.
        ''' </summary>
        Public Shared ReadOnly Property Schema() As TableSchema.Table
            Get
            ' Nothing here means no build has run yet for this class. The first read of Schema,
            ' through CreateQuery or any typed column accessor, triggers it.
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            ' The same shared table object is returned to every caller. A change made to it
            ' through one caller is therefore seen by all users of this class.
            Return BaseSchema
            End Get
        End Property
        
        ''' <summary>
        ''' Builds the table description in a fixed order and then publishes it twice: in BaseSchema
        ''' for this class, and in the named provider under the table name. Both the table and the
        ''' registration use the provider name SubSonicProviderContabilidade, so they refer to the
        ''' same provider.
        ''' </summary>
        Private Shared Sub GetTableSchema() 
            ' This guard stops the schema from being built and registered with the provider a
            ' second time.
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schema As TableSchema.Table = New TableSchema.Table("M_LancamentoPOCDadosExtra_2022", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                ' The collection starts empty and each Add below appends, so the order of these
                ' blocks fixes the index that every typed column accessor reads. Moving a block
                ' changes those indexes without any compile error.
                schema.Columns = New TableSchema.TableColumnCollection()
                schema.SchemaName = "dbo"
                'columns
                
                Dim colvarPKLancamentoPOCDadosExtra As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarPKLancamentoPOCDadosExtra.ColumnName = "PK_LancamentoPOCDadosExtra"
                ' Int32 pairs with the Integer type of the PK_LancamentoPOCDadosExtra property and
                ' of the key argument of Update.
                colvarPKLancamentoPOCDadosExtra.DataType = DbType.Int32
                ' MaxLength stays 0 for every Int32, DateTime and Double column in this table.
                ' Only the AnsiString columns give a length, either 50 or 250.
                colvarPKLancamentoPOCDadosExtra.MaxLength = 0
                ' Identity column: the database assigns the key, so Insert never sets it and
                ' Update must supply it.
                colvarPKLancamentoPOCDadosExtra.AutoIncrement = True
                ' The key is the only column with IsNullable False. Every other column below is
                ' declared nullable.
                colvarPKLancamentoPOCDadosExtra.IsNullable = False
                ' Only this column is marked as a primary key, so the table has a single-column
                ' key.
                colvarPKLancamentoPOCDadosExtra.IsPrimaryKey = True
                colvarPKLancamentoPOCDadosExtra.IsForeignKey = False
                ' IsReadOnly is False on all 27 columns, the identity key included.
                colvarPKLancamentoPOCDadosExtra.IsReadOnly = False
                
                ' This is the first Add, so the key sits at index 0.
                schema.Columns.Add(colvarPKLancamentoPOCDadosExtra)
                
                Dim colvarAno As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' Ano opens a run of ten columns, up to NumAlteracaoOrcamental, that are all Int32
                ' or DateTime. Each of those blocks sets the same eight fields and differs only in
                ' name and DbType.
                colvarAno.ColumnName = "Ano"
                colvarAno.DataType = DbType.Int32
                colvarAno.MaxLength = 0
                colvarAno.AutoIncrement = False
                ' Nullable. This is why the Ano property has an AnoHasValue companion, since the
                ' Ano getter alone turns NULL into 0.
                colvarAno.IsNullable = True
                colvarAno.IsPrimaryKey = False
                colvarAno.IsForeignKey = False
                colvarAno.IsReadOnly = False
                
                schema.Columns.Add(colvarAno)
                
                Dim colvarFKEscola As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarFKEscola.ColumnName = "FK_Escola"
                colvarFKEscola.DataType = DbType.Int32
                colvarFKEscola.MaxLength = 0
                colvarFKEscola.AutoIncrement = False
                colvarFKEscola.IsNullable = True
                colvarFKEscola.IsPrimaryKey = False
                colvarFKEscola.IsForeignKey = False
                colvarFKEscola.IsReadOnly = False
                
                schema.Columns.Add(colvarFKEscola)
                
                Dim colvarNumeroLancamentoPOC As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarNumeroLancamentoPOC.ColumnName = "NumeroLancamentoPOC"
                colvarNumeroLancamentoPOC.DataType = DbType.Int32
                colvarNumeroLancamentoPOC.MaxLength = 0
                colvarNumeroLancamentoPOC.AutoIncrement = False
                colvarNumeroLancamentoPOC.IsNullable = True
                colvarNumeroLancamentoPOC.IsPrimaryKey = False
                colvarNumeroLancamentoPOC.IsForeignKey = False
                colvarNumeroLancamentoPOC.IsReadOnly = False
                
                schema.Columns.Add(colvarNumeroLancamentoPOC)
                
                Dim colvarNumeroCabimento As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarNumeroCabimento.ColumnName = "NumeroCabimento"
                colvarNumeroCabimento.DataType = DbType.Int32
                colvarNumeroCabimento.MaxLength = 0
                colvarNumeroCabimento.AutoIncrement = False
                colvarNumeroCabimento.IsNullable = True
                colvarNumeroCabimento.IsPrimaryKey = False
                colvarNumeroCabimento.IsForeignKey = False
                colvarNumeroCabimento.IsReadOnly = False
                
                schema.Columns.Add(colvarNumeroCabimento)
                
                Dim colvarDataCabimento As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarDataCabimento.ColumnName = "DataCabimento"
                ' DataCabimento is the first of six DateTime columns: DataCabimento,
                ' DataAutorizacao and DataCompromisso, and then the CreatedOn, ModifiedOn and
                ' DeletedOn stamps.
                colvarDataCabimento.DataType = DbType.DateTime
                colvarDataCabimento.MaxLength = 0
                colvarDataCabimento.AutoIncrement = False
                colvarDataCabimento.IsNullable = True
                colvarDataCabimento.IsPrimaryKey = False
                colvarDataCabimento.IsForeignKey = False
                colvarDataCabimento.IsReadOnly = False
                
                schema.Columns.Add(colvarDataCabimento)
                
                Dim colvarNumeroAutorizacao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarNumeroAutorizacao.ColumnName = "NumeroAutorizacao"
                colvarNumeroAutorizacao.DataType = DbType.Int32
                colvarNumeroAutorizacao.MaxLength = 0
                colvarNumeroAutorizacao.AutoIncrement = False
                colvarNumeroAutorizacao.IsNullable = True
                colvarNumeroAutorizacao.IsPrimaryKey = False
                colvarNumeroAutorizacao.IsForeignKey = False
                colvarNumeroAutorizacao.IsReadOnly = False
                
                schema.Columns.Add(colvarNumeroAutorizacao)
                
                Dim colvarDataAutorizacao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarDataAutorizacao.ColumnName = "DataAutorizacao"
                colvarDataAutorizacao.DataType = DbType.DateTime
                colvarDataAutorizacao.MaxLength = 0
                colvarDataAutorizacao.AutoIncrement = False
                colvarDataAutorizacao.IsNullable = True
                colvarDataAutorizacao.IsPrimaryKey = False
                colvarDataAutorizacao.IsForeignKey = False
                colvarDataAutorizacao.IsReadOnly = False
                
                schema.Columns.Add(colvarDataAutorizacao)
                
                Dim colvarNumeroCompromisso As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarNumeroCompromisso.ColumnName = "NumeroCompromisso"
                colvarNumeroCompromisso.DataType = DbType.Int32
                colvarNumeroCompromisso.MaxLength = 0
                colvarNumeroCompromisso.AutoIncrement = False
                colvarNumeroCompromisso.IsNullable = True
                colvarNumeroCompromisso.IsPrimaryKey = False
                colvarNumeroCompromisso.IsForeignKey = False
                colvarNumeroCompromisso.IsReadOnly = False
                
                schema.Columns.Add(colvarNumeroCompromisso)
                
                Dim colvarDataCompromisso As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarDataCompromisso.ColumnName = "DataCompromisso"
                colvarDataCompromisso.DataType = DbType.DateTime
                colvarDataCompromisso.MaxLength = 0
                colvarDataCompromisso.AutoIncrement = False
                colvarDataCompromisso.IsNullable = True
                colvarDataCompromisso.IsPrimaryKey = False
                colvarDataCompromisso.IsForeignKey = False
                colvarDataCompromisso.IsReadOnly = False
                
                schema.Columns.Add(colvarDataCompromisso)
                
                Dim colvarNumAlteracaoOrcamental As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarNumAlteracaoOrcamental.ColumnName = "NumAlteracaoOrcamental"
                ' NumAlteracaoOrcamental, at index 10, is the last Int32 column. Every column
                ' after it is AnsiString, Double or DateTime.
                colvarNumAlteracaoOrcamental.DataType = DbType.Int32
                colvarNumAlteracaoOrcamental.MaxLength = 0
                colvarNumAlteracaoOrcamental.AutoIncrement = False
                colvarNumAlteracaoOrcamental.IsNullable = True
                colvarNumAlteracaoOrcamental.IsPrimaryKey = False
                colvarNumAlteracaoOrcamental.IsForeignKey = False
                colvarNumAlteracaoOrcamental.IsReadOnly = False
                
                schema.Columns.Add(colvarNumAlteracaoOrcamental)
                
                Dim colvarNExp As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarNExp.ColumnName = "NExp"
                ' AnsiString is non-Unicode text. This and the other reference columns hold at
                ' most 50 characters; the audit user columns hold 250.
                colvarNExp.DataType = DbType.AnsiString
                colvarNExp.MaxLength = 50
                colvarNExp.AutoIncrement = False
                colvarNExp.IsNullable = True
                colvarNExp.IsPrimaryKey = False
                colvarNExp.IsForeignKey = False
                colvarNExp.IsReadOnly = False
                
                schema.Columns.Add(colvarNExp)
                
                Dim colvarNCab As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarNCab.ColumnName = "NCab"
                ' NCab shares the settings of NExp: AnsiString, length 50 and nullable.
                colvarNCab.DataType = DbType.AnsiString
                colvarNCab.MaxLength = 50
                colvarNCab.AutoIncrement = False
                colvarNCab.IsNullable = True
                colvarNCab.IsPrimaryKey = False
                colvarNCab.IsForeignKey = False
                colvarNCab.IsReadOnly = False
                
                schema.Columns.Add(colvarNCab)
                
                Dim colvarNComp As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarNComp.ColumnName = "NComp"
                colvarNComp.DataType = DbType.AnsiString
                colvarNComp.MaxLength = 50
                colvarNComp.AutoIncrement = False
                colvarNComp.IsNullable = True
                colvarNComp.IsPrimaryKey = False
                colvarNComp.IsForeignKey = False
                colvarNComp.IsReadOnly = False
                
                schema.Columns.Add(colvarNComp)
                
                Dim colvarNProc As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarNProc.ColumnName = "NProc"
                ' NProc is the last of the four 50-character text columns, indexes 11 to 14, that
                ' are added together before MntDoc.
                colvarNProc.DataType = DbType.AnsiString
                colvarNProc.MaxLength = 50
                colvarNProc.AutoIncrement = False
                colvarNProc.IsNullable = True
                colvarNProc.IsPrimaryKey = False
                colvarNProc.IsForeignKey = False
                colvarNProc.IsReadOnly = False
                
                schema.Columns.Add(colvarNProc)
                
                Dim colvarMntDoc As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarMntDoc.ColumnName = "MntDoc"
                ' Stored as Double, a binary floating type, so amounts such as 0.1 are not held
                ' exactly.
                colvarMntDoc.DataType = DbType.Double
                colvarMntDoc.MaxLength = 0
                colvarMntDoc.AutoIncrement = False
                colvarMntDoc.IsNullable = True
                colvarMntDoc.IsPrimaryKey = False
                colvarMntDoc.IsForeignKey = False
                colvarMntDoc.IsReadOnly = False
                
                schema.Columns.Add(colvarMntDoc)
                
                Dim colvarNFat As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarNFat.ColumnName = "NFat"
                ' NFat uses the same AnsiString type and 50-character length as the text columns
                ' before MntDoc. DataFatura, NIFFornecedor and NacionalidadeFornecedor, which
                ' follow, use the same settings.
                colvarNFat.DataType = DbType.AnsiString
                colvarNFat.MaxLength = 50
                colvarNFat.AutoIncrement = False
                colvarNFat.IsNullable = True
                colvarNFat.IsPrimaryKey = False
                colvarNFat.IsForeignKey = False
                colvarNFat.IsReadOnly = False
                
                schema.Columns.Add(colvarNFat)
                
                Dim colvarDataFatura As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarDataFatura.ColumnName = "DataFatura"
                ' The invoice date is text, not DateTime. No parsing or format check happens in
                ' this class.
                colvarDataFatura.DataType = DbType.AnsiString
                colvarDataFatura.MaxLength = 50
                colvarDataFatura.AutoIncrement = False
                colvarDataFatura.IsNullable = True
                colvarDataFatura.IsPrimaryKey = False
                colvarDataFatura.IsForeignKey = False
                colvarDataFatura.IsReadOnly = False
                
                schema.Columns.Add(colvarDataFatura)
                
                Dim colvarNIFFornecedor As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarNIFFornecedor.ColumnName = "NIFFornecedor"
                ' Kept as text of up to 50 characters, so any leading zeros in the value are
                ' stored exactly as written, which a numeric column would drop.
                colvarNIFFornecedor.DataType = DbType.AnsiString
                colvarNIFFornecedor.MaxLength = 50
                colvarNIFFornecedor.AutoIncrement = False
                colvarNIFFornecedor.IsNullable = True
                colvarNIFFornecedor.IsPrimaryKey = False
                colvarNIFFornecedor.IsForeignKey = False
                colvarNIFFornecedor.IsReadOnly = False
                
                schema.Columns.Add(colvarNIFFornecedor)
                
                Dim colvarNacionalidadeFornecedor As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarNacionalidadeFornecedor.ColumnName = "NacionalidadeFornecedor"
                colvarNacionalidadeFornecedor.DataType = DbType.AnsiString
                colvarNacionalidadeFornecedor.MaxLength = 50
                colvarNacionalidadeFornecedor.AutoIncrement = False
                colvarNacionalidadeFornecedor.IsNullable = True
                colvarNacionalidadeFornecedor.IsPrimaryKey = False
                colvarNacionalidadeFornecedor.IsForeignKey = False
                colvarNacionalidadeFornecedor.IsReadOnly = False
                
                schema.Columns.Add(colvarNacionalidadeFornecedor)
                
                Dim colvarValorRDF As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarValorRDF.ColumnName = "ValorRDF"
                ' ValorRDF and MntDoc are the only Double columns. Both are read and written
                ' through Double properties that have HasValue companions.
                colvarValorRDF.DataType = DbType.Double
                colvarValorRDF.MaxLength = 0
                colvarValorRDF.AutoIncrement = False
                colvarValorRDF.IsNullable = True
                colvarValorRDF.IsPrimaryKey = False
                colvarValorRDF.IsForeignKey = False
                colvarValorRDF.IsReadOnly = False
                
                schema.Columns.Add(colvarValorRDF)
                
                Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarCreatedOn.ColumnName = "CreatedOn"
                ' The six audit columns start here and alternate a DateTime stamp with an
                ' AnsiString name: CreatedOn, CreatedBy, ModifiedOn, ModifiedBy, DeletedOn and
                ' DeletedBy.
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
                ' 250 characters, five times the length of the 50-character text columns.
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
                
                ' DeletedBy closes the list. Like every column after the key, it is nullable and
                ' not read-only.
                Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarDeletedBy.ColumnName = "DeletedBy"
                colvarDeletedBy.DataType = DbType.AnsiString
                colvarDeletedBy.MaxLength = 250
                colvarDeletedBy.AutoIncrement = False
                colvarDeletedBy.IsNullable = True
                colvarDeletedBy.IsPrimaryKey = False
                colvarDeletedBy.IsForeignKey = False
                colvarDeletedBy.IsReadOnly = False
                
                ' BaseSchema is assigned only after this final Add, so Schema never hands out a
                ' table that still lacks some of its columns.
                schema.Columns.Add(colvarDeletedBy)
                
                ' Assigned before the provider registration, so Schema returns this table from now
                ' on and queries by table name can find it.
                BaseSchema = schema
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_LancamentoPOCDadosExtra_2022", schema)
            End If
        End Sub
        
        ''' <summary>
        ''' Shared, so a query can be started with no record at hand. Each call returns a new Query
        ''' built over the single shared schema.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            ' Builds a query over this table, creating the schema first if needed.
            Return New Query(Schema)
        End Function
        #End Region
        
        #Region "Props"
        
        ''' <summary>
        ''' Update sets this property to target an existing row. Insert never sets it, because the
        ''' identity key is assigned by the database.
        ''' </summary>
        <XmlAttribute("PK_LancamentoPOCDadosExtra")> _
        Public Property PK_LancamentoPOCDadosExtra() As Integer
            Get
                ' Read as a non-nullable Integer, and there is no HasValue companion for the key.
                Return GetColumnValue(Of Integer)(Columns.PK_LancamentoPOCDadosExtra)
            End Get
            Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_LancamentoPOCDadosExtra, value)
            End Set
        End Property
        
        
        <XmlAttribute("Ano")> _
        Public Property Ano() As Integer
            Get
                ' A NULL column reads as 0, which cannot be told apart from a stored 0. Use
                ' AnoHasValue for that. The setter always writes a value, so it cannot store NULL.
                Dim colValue As Integer? = GetColumnValue(Of Integer?)(Columns.Ano)
                Return If(colValue.HasValue, colValue.Value, 0)
            End Get
            Set(ByVal value As Integer)
            SetColumnValue(Columns.Ano, value)
            End Set
        End Property
        
        ''' <summary>
        ''' Setting False writes NULL. Setting True writes 0 only when the column is NULL and leaves
        ''' an existing value untouched. XmlIgnore keeps this out of XML, so under XmlSerializer a
        ''' NULL Ano is written as 0 and comes back as 0.
        ''' </summary>
        <XmlIgnore()>
        Public Property AnoHasValue() As Boolean
            Get
                ' Reads the raw nullable value rather than Ano, because Ano has already turned
                ' NULL into 0 and would always look set.
                Return If(GetColumnValue(Of Integer?)(Columns.Ano).HasValue, True, False)
            End Get
            Set
                ' Read first so that the True branch can tell a NULL column from one that already
                ' holds a value.
                Dim colValue As Integer? = GetColumnValue(Of Integer?)(Columns.Ano)
                If Not value Then
                    ' Nothing clears the column. After this, AnoHasValue reads False and Ano reads
                    ' 0.
                    SetColumnValue(Columns.Ano, Nothing)
                Else
                    ' value is already True in this branch, so this only checks whether the column
                    ' is NULL.
                    If value And colValue Is Nothing Then
                        ' For example, with Ano NULL, setting AnoHasValue to True stores 0. With
                        ' Ano at 2022, the same assignment leaves 2022 in place.
                        SetColumnValue(Columns.Ano, 0)
                    End If
                End If
            End Set
        End Property        
        <XmlAttribute("FK_Escola")> _
        Public Property FK_Escola() As Integer
            Get
                ' Same rule as Ano: NULL reads as 0 and FK_EscolaHasValue tells the cases apart.
                ' The schema does not declare this column a foreign key.
                Dim colValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Escola)
                Return If(colValue.HasValue, colValue.Value, 0)
            End Get
            Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Escola, value)
            End Set
        End Property
        
        ''' <summary>
        ''' FK_EscolaHasValue follows AnoHasValue exactly: False writes NULL, and True writes 0 only
        ''' when the column is NULL.
        ''' </summary>
        <XmlIgnore()>
        Public Property FK_EscolaHasValue() As Boolean
            Get
                Return If(GetColumnValue(Of Integer?)(Columns.FK_Escola).HasValue, True, False)
            End Get
            Set
                Dim colValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Escola)
                If Not value Then
                    SetColumnValue(Columns.FK_Escola, Nothing)
                Else
                    If value And colValue Is Nothing Then
                        SetColumnValue(Columns.FK_Escola, 0)
                    End If
                End If
            End Set
        End Property        
        ''' <summary>
        ''' Setting this property after NumeroLancamentoPOCHasValue has been set to False writes a
        ''' number again. To keep the column NULL, clear the HasValue flag last.
        ''' </summary>
        <XmlAttribute("NumeroLancamentoPOC")> _
        Public Property NumeroLancamentoPOC() As Integer
            Get
                Dim colValue As Integer? = GetColumnValue(Of Integer?)(Columns.NumeroLancamentoPOC)
                Return If(colValue.HasValue, colValue.Value, 0)
            End Get
            Set(ByVal value As Integer)
            SetColumnValue(Columns.NumeroLancamentoPOC, value)
            End Set
        End Property
        
        <XmlIgnore()>
        Public Property NumeroLancamentoPOCHasValue() As Boolean
            Get
                Return If(GetColumnValue(Of Integer?)(Columns.NumeroLancamentoPOC).HasValue, True, False)
            End Get
            Set
                Dim colValue As Integer? = GetColumnValue(Of Integer?)(Columns.NumeroLancamentoPOC)
                If Not value Then
                    ' This setter is the only member of the class that can put NULL back into
                    ' NumeroLancamentoPOC. Insert, Update and the Integer setter always store a
                    ' number.
                    SetColumnValue(Columns.NumeroLancamentoPOC, Nothing)
                Else
                    If value And colValue Is Nothing Then
                        SetColumnValue(Columns.NumeroLancamentoPOC, 0)
                    End If
                End If
            End Set
        End Property        
        ''' <summary>
        ''' Every path through this class that writes this column stores a number, except
        ''' NumeroCabimentoHasValue. That includes Insert and Update, which pass their Integer
        ''' argument through this setter.
        ''' </summary>
        <XmlAttribute("NumeroCabimento")> _
        Public Property NumeroCabimento() As Integer
            Get
                Dim colValue As Integer? = GetColumnValue(Of Integer?)(Columns.NumeroCabimento)
                Return If(colValue.HasValue, colValue.Value, 0)
            End Get
            Set(ByVal value As Integer)
            SetColumnValue(Columns.NumeroCabimento, value)
            End Set
        End Property
        
        <XmlIgnore()>
        Public Property NumeroCabimentoHasValue() As Boolean
            Get
                Return If(GetColumnValue(Of Integer?)(Columns.NumeroCabimento).HasValue, True, False)
            End Get
            Set
                Dim colValue As Integer? = GetColumnValue(Of Integer?)(Columns.NumeroCabimento)
                If Not value Then
                    SetColumnValue(Columns.NumeroCabimento, Nothing)
                Else
                    If value And colValue Is Nothing Then
                        SetColumnValue(Columns.NumeroCabimento, 0)
                    End If
                End If
            End Set
        End Property        
        <XmlAttribute("DataCabimento")> _
        Public Property DataCabimento() As DateTime
            Get
                Dim colValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.DataCabimento)
                ' NULL reads as 1 January 1900. A stored 1900-01-01 and a NULL look the same here,
                ' so test DataCabimentoHasValue instead of comparing the date.
                Return If(colValue.HasValue, colValue.Value, New DateTime(1900, 1, 1))
            End Get
            Set(ByVal value As DateTime)
            ' The setter takes any DateTime, DateTime.MinValue included. No range check is made in
            ' this class.
            SetColumnValue(Columns.DataCabimento, value)
            End Set
        End Property
        
        <XmlIgnore()>
        Public Property DataCabimentoHasValue() As Boolean
            Get
                ' False only for a NULL column. A stored 1900-01-01 gives True, even though
                ' DataCabimento shows the same date in both cases.
                Return If(GetColumnValue(Of DateTime?)(Columns.DataCabimento).HasValue, True, False)
            End Get
            Set
                Dim colValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.DataCabimento)
                If Not value Then
                    SetColumnValue(Columns.DataCabimento, Nothing)
                Else
                    If value And colValue Is Nothing Then
                        ' Turning HasValue on for a NULL date stores 1 January 1900, the same
                        ' value the getter shows for NULL.
                        SetColumnValue(Columns.DataCabimento, New DateTime(1900, 1, 1))
                    End If
                End If
            End Set
        End Property        
        <XmlAttribute("NumeroAutorizacao")> _
        Public Property NumeroAutorizacao() As Integer
            Get
                ' A NULL authorization number and a stored 0 both come back as 0 here. Only
                ' NumeroAutorizacaoHasValue tells them apart.
                Dim colValue As Integer? = GetColumnValue(Of Integer?)(Columns.NumeroAutorizacao)
                Return If(colValue.HasValue, colValue.Value, 0)
            End Get
            Set(ByVal value As Integer)
            SetColumnValue(Columns.NumeroAutorizacao, value)
            End Set
        End Property
        
        <XmlIgnore()>
        Public Property NumeroAutorizacaoHasValue() As Boolean
            Get
                Return If(GetColumnValue(Of Integer?)(Columns.NumeroAutorizacao).HasValue, True, False)
            End Get
            Set
                Dim colValue As Integer? = GetColumnValue(Of Integer?)(Columns.NumeroAutorizacao)
                If Not value Then
                    SetColumnValue(Columns.NumeroAutorizacao, Nothing)
                Else
                    If value And colValue Is Nothing Then
                        SetColumnValue(Columns.NumeroAutorizacao, 0)
                    End If
                End If
            End Set
        End Property        
        ''' <summary>
        ''' For example, a NULL DataAutorizacao reads as 1900-01-01 00:00:00. Writing that value
        ''' back through this setter stores a real date, so the NULL is lost.
        ''' </summary>
        <XmlAttribute("DataAutorizacao")> _
        Public Property DataAutorizacao() As DateTime
            Get
                Dim colValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.DataAutorizacao)
                Return If(colValue.HasValue, colValue.Value, New DateTime(1900, 1, 1))
            End Get
            Set(ByVal value As DateTime)
            SetColumnValue(Columns.DataAutorizacao, value)
            End Set
        End Property
        
        <XmlIgnore()>
        Public Property DataAutorizacaoHasValue() As Boolean
            Get
                Return If(GetColumnValue(Of DateTime?)(Columns.DataAutorizacao).HasValue, True, False)
            End Get
            Set
                Dim colValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.DataAutorizacao)
                If Not value Then
                    SetColumnValue(Columns.DataAutorizacao, Nothing)
                Else
                    If value And colValue Is Nothing Then
                        ' Same 1900-01-01 fill as DataCabimentoHasValue. After it, DataAutorizacao
                        ' returns the same date as before, but DataAutorizacaoHasValue now reads
                        ' True.
                        SetColumnValue(Columns.DataAutorizacao, New DateTime(1900, 1, 1))
                    End If
                End If
            End Set
        End Property        
        ''' <summary>
        ''' Same NULL-as-0 rule as the other Integer columns. Check NumeroCompromissoHasValue before
        ''' treating a 0 as a stored number.
        ''' </summary>
        <XmlAttribute("NumeroCompromisso")> _
        Public Property NumeroCompromisso() As Integer
            Get
                Dim colValue As Integer? = GetColumnValue(Of Integer?)(Columns.NumeroCompromisso)
                Return If(colValue.HasValue, colValue.Value, 0)
            End Get
            Set(ByVal value As Integer)
            SetColumnValue(Columns.NumeroCompromisso, value)
            End Set
        End Property
        
        <XmlIgnore()>
        Public Property NumeroCompromissoHasValue() As Boolean
            Get
                Return If(GetColumnValue(Of Integer?)(Columns.NumeroCompromisso).HasValue, True, False)
            End Get
            Set
                Dim colValue As Integer? = GetColumnValue(Of Integer?)(Columns.NumeroCompromisso)
                If Not value Then
                    SetColumnValue(Columns.NumeroCompromisso, Nothing)
                Else
                    If value And colValue Is Nothing Then
                        SetColumnValue(Columns.NumeroCompromisso, 0)
                    End If
                End If
            End Set
        End Property        
        ''' <summary>
        ''' NULL reads as 1900-01-01 here too. DataCompromissoHasValue tells a missing date from a
        ''' stored one.
        ''' </summary>
        <XmlAttribute("DataCompromisso")> _
        Public Property DataCompromisso() As DateTime
            Get
                Dim colValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.DataCompromisso)
                Return If(colValue.HasValue, colValue.Value, New DateTime(1900, 1, 1))
            End Get
            Set(ByVal value As DateTime)
            SetColumnValue(Columns.DataCompromisso, value)
            End Set
        End Property
        
        <XmlIgnore()>
        Public Property DataCompromissoHasValue() As Boolean
            Get
                Return If(GetColumnValue(Of DateTime?)(Columns.DataCompromisso).HasValue, True, False)
            End Get
            Set
                Dim colValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.DataCompromisso)
                If Not value Then
                    SetColumnValue(Columns.DataCompromisso, Nothing)
                Else
                    If value And colValue Is Nothing Then
                        SetColumnValue(Columns.DataCompromisso, New DateTime(1900, 1, 1))
                    End If
                End If
            End Set
        End Property        
        ''' <summary>
        ''' NumAlteracaoOrcamental follows the same Integer pattern: 0 for NULL, and a setter that
        ''' can only store a number.
        ''' </summary>
        <XmlAttribute("NumAlteracaoOrcamental")> _
        Public Property NumAlteracaoOrcamental() As Integer
            Get
                Dim colValue As Integer? = GetColumnValue(Of Integer?)(Columns.NumAlteracaoOrcamental)
                Return If(colValue.HasValue, colValue.Value, 0)
            End Get
            Set(ByVal value As Integer)
            SetColumnValue(Columns.NumAlteracaoOrcamental, value)
            End Set
        End Property
        
        <XmlIgnore()>
        Public Property NumAlteracaoOrcamentalHasValue() As Boolean
            Get
                Return If(GetColumnValue(Of Integer?)(Columns.NumAlteracaoOrcamental).HasValue, True, False)
            End Get
            Set
                Dim colValue As Integer? = GetColumnValue(Of Integer?)(Columns.NumAlteracaoOrcamental)
                If Not value Then
                    SetColumnValue(Columns.NumAlteracaoOrcamental, Nothing)
                Else
                    If value And colValue Is Nothing Then
                        SetColumnValue(Columns.NumAlteracaoOrcamental, 0)
                    End If
                End If
            End Set
        End Property        
        <XmlAttribute("NExp")> _
        Public Property NExp() As String
            Get
                ' String columns return NULL as Nothing, with no substitution and no HasValue
                ' companion.
                Return GetColumnValue(Of String)(Columns.NExp)
            End Get
            Set(ByVal value As String)
            SetColumnValue(Columns.NExp, value)
            End Set
        End Property
        
        ''' <summary>
        ''' No length check is made here. A value longer than the 50 characters in the schema is
        ''' handed on unchanged.
        ''' </summary>
        <XmlAttribute("NCab")> _
        Public Property NCab() As String
            Get
                Return GetColumnValue(Of String)(Columns.NCab)
            End Get
            Set(ByVal value As String)
            SetColumnValue(Columns.NCab, value)
            End Set
        End Property
        
        ''' <summary>
        ''' NComp follows NExp: NULL comes back as Nothing, and assigning Nothing passes Nothing on
        ''' to the column.
        ''' </summary>
        <XmlAttribute("NComp")> _
        Public Property NComp() As String
            Get
                Return GetColumnValue(Of String)(Columns.NComp)
            End Get
            Set(ByVal value As String)
            SetColumnValue(Columns.NComp, value)
            End Set
        End Property
        
        <XmlAttribute("NProc")> _
        Public Property NProc() As String
            Get
                Return GetColumnValue(Of String)(Columns.NProc)
            End Get
            Set(ByVal value As String)
            SetColumnValue(Columns.NProc, value)
            End Set
        End Property
        
        <XmlAttribute("MntDoc")> _
        Public Property MntDoc() As Double
            Get
                Dim colValue As Double? = GetColumnValue(Of Double?)(Columns.MntDoc)
                ' NULL reads as 0.0. MntDocHasValue separates a missing amount from a zero amount.
                Return If(colValue.HasValue, colValue.Value, 0.0)
            End Get
            Set(ByVal value As Double)
            SetColumnValue(Columns.MntDoc, value)
            End Set
        End Property
        
        ''' <summary>
        ''' True over a NULL amount stores 0. Over an existing amount, 0.0 included, it changes
        ''' nothing.
        ''' </summary>
        <XmlIgnore()>
        Public Property MntDocHasValue() As Boolean
            Get
                Return If(GetColumnValue(Of Double?)(Columns.MntDoc).HasValue, True, False)
            End Get
            Set
                Dim colValue As Double? = GetColumnValue(Of Double?)(Columns.MntDoc)
                If Not value Then
                    SetColumnValue(Columns.MntDoc, Nothing)
                Else
                    If value And colValue Is Nothing Then
                        SetColumnValue(Columns.MntDoc, 0)
                    End If
                End If
            End Set
        End Property        
        ''' <summary>
        ''' NFat has no HasValue companion, because a String property can already return Nothing for
        ''' NULL.
        ''' </summary>
        <XmlAttribute("NFat")> _
        Public Property NFat() As String
            Get
                Return GetColumnValue(Of String)(Columns.NFat)
            End Get
            Set(ByVal value As String)
            SetColumnValue(Columns.NFat, value)
            End Set
        End Property
        
        <XmlAttribute("DataFatura")> _
        Public Property DataFatura() As String
            Get
                Return GetColumnValue(Of String)(Columns.DataFatura)
            End Get
            Set(ByVal value As String)
            SetColumnValue(Columns.DataFatura, value)
            End Set
        End Property
        
        <XmlAttribute("NIFFornecedor")> _
        Public Property NIFFornecedor() As String
            Get
                Return GetColumnValue(Of String)(Columns.NIFFornecedor)
            End Get
            Set(ByVal value As String)
            SetColumnValue(Columns.NIFFornecedor, value)
            End Set
        End Property
        
        <XmlAttribute("NacionalidadeFornecedor")> _
        Public Property NacionalidadeFornecedor() As String
            Get
                Return GetColumnValue(Of String)(Columns.NacionalidadeFornecedor)
            End Get
            Set(ByVal value As String)
            SetColumnValue(Columns.NacionalidadeFornecedor, value)
            End Set
        End Property
        
        ''' <summary>
        ''' Same NULL-as-0.0 rule as MntDoc. ValorRDFHasValue separates a missing value from a zero.
        ''' </summary>
        <XmlAttribute("ValorRDF")> _
        Public Property ValorRDF() As Double
            Get
                Dim colValue As Double? = GetColumnValue(Of Double?)(Columns.ValorRDF)
                Return If(colValue.HasValue, colValue.Value, 0.0)
            End Get
            Set(ByVal value As Double)
            SetColumnValue(Columns.ValorRDF, value)
            End Set
        End Property
        
        <XmlIgnore()>
        Public Property ValorRDFHasValue() As Boolean
            Get
                Return If(GetColumnValue(Of Double?)(Columns.ValorRDF).HasValue, True, False)
            End Get
            Set
                Dim colValue As Double? = GetColumnValue(Of Double?)(Columns.ValorRDF)
                If Not value Then
                    SetColumnValue(Columns.ValorRDF, Nothing)
                Else
                    If value And colValue Is Nothing Then
                        SetColumnValue(Columns.ValorRDF, 0)
                    End If
                End If
            End Set
        End Property        
        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
            Get
                Dim colValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                ' Audit stamps follow the same rule: NULL reads as 1900-01-01 and
                ' CreatedOnHasValue tells the cases apart.
                Return If(colValue.HasValue, colValue.Value, New DateTime(1900, 1, 1))
            End Get
            Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property
        
        <XmlIgnore()>
        Public Property CreatedOnHasValue() As Boolean
            Get
                Return If(GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue, True, False)
            End Get
            Set
                Dim colValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                Else
                    If value And colValue Is Nothing Then
                        SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                    End If
                End If
            End Set
        End Property        
        ''' <summary>
        ''' The Save calls in Insert and Update receive a user name separately from this value.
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
                Dim colValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                Return If(colValue.HasValue, colValue.Value, New DateTime(1900, 1, 1))
            End Get
            Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property
        
        <XmlIgnore()>
        Public Property ModifiedOnHasValue() As Boolean
            Get
                Return If(GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue, True, False)
            End Get
            Set
                Dim colValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                Else
                    If value And colValue Is Nothing Then
                        SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
                    End If
                End If
            End Set
        End Property        
        ''' <summary>
        ''' Like CreatedBy, a NULL comes back as Nothing, and there is no HasValue companion for
        ''' text columns.
        ''' </summary>
        <XmlAttribute("ModifiedBy")> _
        Public Property ModifiedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.ModifiedBy)
            End Get
            Set(ByVal value As String)
            SetColumnValue(Columns.ModifiedBy, value)
            End Set
        End Property
        
        <XmlAttribute("DeletedOn")> _
        Public Property DeletedOn() As DateTime
            Get
                Dim colValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
                ' A NULL here reads as 1900-01-01. Use DeletedOnHasValue rather than comparing the
                ' date.
                Return If(colValue.HasValue, colValue.Value, New DateTime(1900, 1, 1))
            End Get
            Set(ByVal value As DateTime)
            SetColumnValue(Columns.DeletedOn, value)
            End Set
        End Property
        
        ''' <summary>
        ''' Setting False clears the stamp to NULL. Setting True over a NULL stores 1900-01-01,
        ''' which DeletedOn then reports as a real date.
        ''' </summary>
        <XmlIgnore()>
        Public Property DeletedOnHasValue() As Boolean
            Get
                Return If(GetColumnValue(Of DateTime?)(Columns.DeletedOn).HasValue, True, False)
            End Get
            Set
                Dim colValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
                If Not value Then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                Else
                    If value And colValue Is Nothing Then
                        SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
                    End If
                End If
            End Set
        End Property        
        <XmlAttribute("DeletedBy")> _
        Public Property DeletedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.DeletedBy)
            End Get
            Set(ByVal value As String)
            SetColumnValue(Columns.DeletedBy, value)
            End Set
        End Property
        
        #End Region
        
        #Region "Methods"
        
        
            
        '''<summary>
        ''' Inserts a record, can be used with the Object Data Source
        '''</summary>
        Public Shared Sub Insert(ByVal varAno As Integer,varFK_Escola As Integer,varNumeroLancamentoPOC As Integer,varNumeroCabimento As Integer,varDataCabimento As DateTime,varNumeroAutorizacao As Integer,varDataAutorizacao As DateTime,varNumeroCompromisso As Integer,varDataCompromisso As DateTime,varNumAlteracaoOrcamental As Integer,varNExp As String,varNCab As String,varNComp As String,varNProc As String,varMntDoc As Double,varNFat As String,varDataFatura As String,varNIFFornecedor As String,varNacionalidadeFornecedor As String,varValorRDF As Double,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varDeletedOn As DateTime,varDeletedBy As String)
            ' Built with the parameterless constructor, so the record is new and its defaults are
            ' overwritten below. Every Integer, Double and DateTime column gets a concrete value,
            ' so this method never inserts NULL into them. A date of 1900-01-01 passed in is
            ' stored as that date.
            Dim item As New M_LancamentoPOCDadosExtra_2022()
            
            ' Values go through the typed properties, so each one is stored under the column name
            ' held in Columns.
            item.Ano = varAno
            
            item.FK_Escola = varFK_Escola
            
            item.NumeroLancamentoPOC = varNumeroLancamentoPOC
            
            item.NumeroCabimento = varNumeroCabimento
            
            item.DataCabimento = varDataCabimento
            
            item.NumeroAutorizacao = varNumeroAutorizacao
            
            item.DataAutorizacao = varDataAutorizacao
            
            item.NumeroCompromisso = varNumeroCompromisso
            
            item.DataCompromisso = varDataCompromisso
            
            item.NumAlteracaoOrcamental = varNumAlteracaoOrcamental
            
            ' The String arguments may be Nothing, and those columns then have no value when
            ' saved. Only the text columns can be left empty this way.
            item.NExp = varNExp
            
            item.NCab = varNCab
            
            item.NComp = varNComp
            
            item.NProc = varNProc
            
            ' MntDoc and ValorRDF take the Double arguments as given, 0.0 included, so a zero
            ' amount is stored as zero rather than NULL.
            item.MntDoc = varMntDoc
            
            item.NFat = varNFat
            
            item.DataFatura = varDataFatura
            
            item.NIFFornecedor = varNIFFornecedor
            
            item.NacionalidadeFornecedor = varNacionalidadeFornecedor
            
            item.ValorRDF = varValorRDF
            
            ' The audit stamps come only from the arguments. This method reads no clock, so a
            ' caller that wants the current time must pass it in.
            item.CreatedOn = varCreatedOn
            
            item.CreatedBy = varCreatedBy
            
            item.ModifiedOn = varModifiedOn
            
            item.ModifiedBy = varModifiedBy
            
            item.DeletedOn = varDeletedOn
            
            item.DeletedBy = varDeletedBy
        
            ' The name passed to Save comes from the request user when there is a current
            ' HttpContext, otherwise from the thread principal. This lets the method run outside
            ' an ASP.NET request.
            If HttpContext.Current IsNot Nothing Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                ' Thread.CurrentPrincipal is set per thread, so outside a request the name passed
                ' is that of the principal on the calling thread.
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
            
        End Sub
        
            
        '''<summary>
        ''' Updates a record, can be used with the Object Data Source
        '''</summary>
        Public Shared Sub Update(ByVal varPK_LancamentoPOCDadosExtra As Integer,varAno As Integer,varFK_Escola As Integer,varNumeroLancamentoPOC As Integer,varNumeroCabimento As Integer,varDataCabimento As DateTime,varNumeroAutorizacao As Integer,varDataAutorizacao As DateTime,varNumeroCompromisso As Integer,varDataCompromisso As DateTime,varNumAlteracaoOrcamental As Integer,varNExp As String,varNCab As String,varNComp As String,varNProc As String,varMntDoc As Double,varNFat As String,varDataFatura As String,varNIFFornecedor As String,varNacionalidadeFornecedor As String,varValorRDF As Double,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varDeletedOn As DateTime,varDeletedBy As String)
            ' A fresh record, not loaded from the database. Every column, audit ones included, is
            ' overwritten from the arguments, so callers must pass the current CreatedOn and
            ' CreatedBy or they are replaced. Integer, Double and DateTime columns cannot be set
            ' to NULL through this method.
            Dim item As New M_LancamentoPOCDadosExtra_2022()
            
                ' The key identifies which row the update targets.
                item.PK_LancamentoPOCDadosExtra = varPK_LancamentoPOCDadosExtra
            
                ' Every data column, 26 in all, is assigned below from an argument. A caller that
                ' means to change one field must still pass the current values of the other 25.
                item.Ano = varAno
            
                item.FK_Escola = varFK_Escola
            
                item.NumeroLancamentoPOC = varNumeroLancamentoPOC
            
                item.NumeroCabimento = varNumeroCabimento
            
                item.DataCabimento = varDataCabimento
            
                item.NumeroAutorizacao = varNumeroAutorizacao
            
                item.DataAutorizacao = varDataAutorizacao
            
                item.NumeroCompromisso = varNumeroCompromisso
            
                item.DataCompromisso = varDataCompromisso
            
                item.NumAlteracaoOrcamental = varNumAlteracaoOrcamental
            
                item.NExp = varNExp
            
                item.NCab = varNCab
            
                item.NComp = varNComp
            
                item.NProc = varNProc
            
                item.MntDoc = varMntDoc
            
                item.NFat = varNFat
            
                item.DataFatura = varDataFatura
            
                item.NIFFornecedor = varNIFFornecedor
            
                item.NacionalidadeFornecedor = varNacionalidadeFornecedor
            
                item.ValorRDF = varValorRDF
            
                item.CreatedOn = varCreatedOn
            
                item.CreatedBy = varCreatedBy
            
                item.ModifiedOn = varModifiedOn
            
                item.ModifiedBy = varModifiedBy
            
                item.DeletedOn = varDeletedOn
            
                item.DeletedBy = varDeletedBy
            
            ' Clears the new flag set by the constructor so Save treats the record as an existing
            ' row rather than inserting it.
            item.IsNew = False
            ' Same rule as Insert for the name passed to Save.
            If HttpContext.Current IsNot Nothing Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub
        
        #End Region
        
        #Region "Typed Columns"
        
        Public Shared ReadOnly Property PK_LancamentoPOCDadosExtraColumn() As TableSchema.TableColumn
            Get
                ' Index 0 matches the first column added in GetTableSchema. Each accessor below
                ' depends on that order, up to DeletedBy at 26.
                Return Schema.Columns(0)
            End Get
        End Property
        
        ''' <summary>
        ''' AnoColumn reads index 1, the second Add in GetTableSchema.
        ''' </summary>
        Public Shared ReadOnly Property AnoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property
        
        Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property
        
        Public Shared ReadOnly Property NumeroLancamentoPOCColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property
        
        Public Shared ReadOnly Property NumeroCabimentoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property
        
        ''' <summary>
        ''' Index 5 is the sixth Add. Adding a column before DataCabimento in GetTableSchema would
        ''' shift this index and every later one by one.
        ''' </summary>
        Public Shared ReadOnly Property DataCabimentoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property
        
        Public Shared ReadOnly Property NumeroAutorizacaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property
        
        Public Shared ReadOnly Property DataAutorizacaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property
        
        Public Shared ReadOnly Property NumeroCompromissoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property
        
        Public Shared ReadOnly Property DataCompromissoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(9)
            End Get
        End Property
        
        ''' <summary>
        ''' Index 10 is NumAlteracaoOrcamental, the last Int32 column.
        ''' </summary>
        Public Shared ReadOnly Property NumAlteracaoOrcamentalColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(10)
            End Get
        End Property
        
        ''' <summary>
        ''' Index 11 starts the text columns. Indexes 11 to 14 are NExp, NCab, NComp and NProc, in
        ''' that order.
        ''' </summary>
        Public Shared ReadOnly Property NExpColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(11)
            End Get
        End Property
        
        Public Shared ReadOnly Property NCabColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(12)
            End Get
        End Property
        
        Public Shared ReadOnly Property NCompColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(13)
            End Get
        End Property
        
        Public Shared ReadOnly Property NProcColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(14)
            End Get
        End Property
        
        ''' <summary>
        ''' For example, MntDoc is the sixteenth Add, coming after NExp, NCab, NComp and NProc at 11
        ''' to 14, so it sits at 15.
        ''' </summary>
        Public Shared ReadOnly Property MntDocColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(15)
            End Get
        End Property
        
        Public Shared ReadOnly Property NFatColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(16)
            End Get
        End Property
        
        Public Shared ReadOnly Property DataFaturaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(17)
            End Get
        End Property
        
        Public Shared ReadOnly Property NIFFornecedorColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(18)
            End Get
        End Property
        
        Public Shared ReadOnly Property NacionalidadeFornecedorColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(19)
            End Get
        End Property
        
        Public Shared ReadOnly Property ValorRDFColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(20)
            End Get
        End Property
        
        ''' <summary>
        ''' Indexes 21 to 26 are the six audit columns in their add order: CreatedOn, CreatedBy,
        ''' ModifiedOn, ModifiedBy, DeletedOn and DeletedBy.
        ''' </summary>
        Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(21)
            End Get
        End Property
        
        Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(22)
            End Get
        End Property
        
        Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(23)
            End Get
        End Property
        
        Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(24)
            End Get
        End Property
        
        Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(25)
            End Get
        End Property
        
        ''' <summary>
        ''' This is the highest index in use. Schema.Columns holds 27 entries, numbered 0 to 26.
        ''' </summary>
        Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(26)
            End Get
        End Property
        
        #End Region
            
        #Region "Columns Struct"
        ''' <summary>
        ''' Column name constants used by the properties for reading and writing values. Each one
        ''' must equal the ColumnName set in GetTableSchema.
        ''' </summary>
        Public Structure Columns
            
            ''' <summary>
            ''' A Visual Basic Structure needs at least one instance member, and Shared fields do
            ''' not count. This field is what lets the declaration compile.
            ''' </summary>
            Dim x As Integer
        
            ''' <summary>
            ''' These are Public Shared fields, not Const or ReadOnly. An assignment to one of them
            ''' anywhere would change the name that its property reads and writes through.
            ''' </summary>
            Public Shared PK_LancamentoPOCDadosExtra As String = "PK_LancamentoPOCDadosExtra"
            ''' <summary>
            ''' Each value is spelled the same as its field name and as the XmlAttribute name on the
            ''' matching property.
            ''' </summary>
            Public Shared Ano As String = "Ano"
            Public Shared FK_Escola As String = "FK_Escola"
            Public Shared NumeroLancamentoPOC As String = "NumeroLancamentoPOC"
            Public Shared NumeroCabimento As String = "NumeroCabimento"
            Public Shared DataCabimento As String = "DataCabimento"
            Public Shared NumeroAutorizacao As String = "NumeroAutorizacao"
            Public Shared DataAutorizacao As String = "DataAutorizacao"
            Public Shared NumeroCompromisso As String = "NumeroCompromisso"
            Public Shared DataCompromisso As String = "DataCompromisso"
            Public Shared NumAlteracaoOrcamental As String = "NumAlteracaoOrcamental"
            Public Shared NExp As String = "NExp"
            Public Shared NCab As String = "NCab"
            Public Shared NComp As String = "NComp"
            Public Shared NProc As String = "NProc"
            Public Shared MntDoc As String = "MntDoc"
            Public Shared NFat As String = "NFat"
            Public Shared DataFatura As String = "DataFatura"
            Public Shared NIFFornecedor As String = "NIFFornecedor"
            Public Shared NacionalidadeFornecedor As String = "NacionalidadeFornecedor"
            Public Shared ValorRDF As String = "ValorRDF"
            Public Shared CreatedOn As String = "CreatedOn"
            Public Shared CreatedBy As String = "CreatedBy"
            Public Shared ModifiedOn As String = "ModifiedOn"
            Public Shared ModifiedBy As String = "ModifiedBy"
            Public Shared DeletedOn As String = "DeletedOn"
            Public Shared DeletedBy As String = "DeletedBy"
        End Structure
        #End Region
        
    End Class
#End Region

End Namespace
