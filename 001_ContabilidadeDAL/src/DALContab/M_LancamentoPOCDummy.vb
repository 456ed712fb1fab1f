Option Explicit On
Option Strict On

Imports System
Imports System.Collections.Generic
Imports System.Data
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Xml.Serialization


Namespace DALContab 
    ''' <summary>
    ''' Active record for one row of M_LancamentoPOCDummy in the dbo schema, served by the
    ''' SubSonicProviderContabilidade provider. Every column except the key is nullable. Each
    ''' value-type column has two properties: a plain one that reads NULL as a default value, and a
    ''' ...HasValue one that reads and sets NULL. The class is serializable. Column properties are
    ''' written as XML attributes, and the HasValue companions are left out of XML.
    ''' </summary>
    <Serializable()> _
    Public Class M_LancamentoPOCDummy
        Inherits ActiveRecord(Of M_LancamentoPOCDummy)
#Region "Default Settings"
        ''' <summary>
        ''' New record. The schema is built first, then SetDefaults runs, then the record is marked
        ''' new so that Save inserts.
        ''' </summary>
        Public Sub New()
            ' SetSQLProps runs before anything else so that the shared table description exists
            ' before SetDefaults and MarkNew work on this record's column values. The
            ' parameterless, key and column-value constructors all begin with this same call.
            SetSQLProps()
            ' InitSetDefaults is the same wrapper the key and column-value constructors use, so
            ' all three give a record the same starting values. Defaults go in before MarkNew, so
            ' the new-record flag is set only after the values are in place.
            InitSetDefaults()
            ' This is the public parameterless constructor, so XmlSerializer uses it when
            ' deserializing. A deserialized record therefore goes through SetDefaults and MarkNew
            ' before its XML attributes are applied through the property setters.
            MarkNew()
        End Sub
        
        ''' <summary>
        ''' Also a new record. When useDatabaseDefaults is True, ForceDefaults supplies the starting
        ''' values. SetDefaults is not called in either case, and when the argument is False no
        ''' default-setting call is made at all.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            ' Schema setup is the only step this constructor shares with the others. What happens
            ' to the column values next depends only on the Boolean argument.
            SetSQLProps()
            ' Worked case: New(False) runs SetSQLProps and then MarkNew and nothing else.
            ' New(True) runs SetSQLProps, ForceDefaults and MarkNew, in that order.
            If useDatabaseDefaults Then
                ' This is the only place in the class that calls ForceDefaults instead of going
                ' through InitSetDefaults.
                ForceDefaults()
            End If
            ' MarkNew comes last on both branches, after any defaults have been applied, so Save
            ' on a record built here inserts a row.
            MarkNew()
        End Sub
        
        ''' <summary>
        ''' Single place from which the constructors apply SetDefaults.
        ''' </summary>
        Private Sub InitSetDefaults()
            ' New(Boolean) is the one constructor that bypasses this wrapper. A change made here
            ' reaches New(), New(keyID) and New(columnName, columnValue), but not New(Boolean).
            SetDefaults()
        End Sub
        
        ''' <summary>
        ''' Loads the row with this key. SetSQLProps runs before LoadByKey because loading needs the
        ''' schema in place. MarkNew is not called here.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            ' Creating the schema here lets a load by key be the very first use of the class in
            ' the process, with no earlier instance or query needed.
            SetSQLProps()
            ' Defaults are set before the load, so values read from the matching row are written
            ' over them, not the other way round.
            InitSetDefaults()
            ' keyID is typed Object and passed on unchanged. The key it is matched against is
            ' PK_LancamentoPOC, which is the only column that GetTableSchema marks IsPrimaryKey
            ' and which it declares as Int32.
            LoadByKey(keyID)
        End Sub
        
        ''' <summary>
        ''' Loads by matching columnName against columnValue. The column name should be one of the
        ''' strings in the Columns structure.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            ' Same first step as the key constructor. The schema has to exist before the column
            ' name can be resolved for the lookup.
            SetSQLProps()
            ' Defaults are applied first here as well, so the values loaded by LoadByParam replace
            ' them rather than being replaced by them.
            InitSetDefaults()
            ' Example: New(Columns.ContaPOC, someText) loads by the ContaPOC column. The name
            ' travels as a plain String, so a misspelled name is not caught at compile time, which
            ' is why the Columns fields are the safer source.
            LoadByParam(columnName,columnValue)
        End Sub
        
        ''' <summary>
        ''' Shared, so the Schema property can call it without an instance. Every constructor calls
        ''' it before touching column values.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            ' It is Shared because it touches only shared state. GetTableSchema fills the shared
            ' BaseSchema and registers it with the provider once for the whole class, not once per
            ' instance.
            GetTableSchema()
        End Sub
#End Region

#Region "Schema Accessor"
        ''' <summary>
        ''' Builds the schema on first access. CreateQuery and the typed column properties therefore
        ''' work before any instance has been created.
        ''' </summary>
        Public Shared ReadOnly Property Schema() As TableSchema.Table
            Get
                ' BaseSchema is Nothing only until the first construction or the first use of
                ' Schema, CreateQuery or a typed column property. After that this test is False
                ' and the cached table is returned directly.
                If BaseSchema Is Nothing Then
                    ' Going through SetSQLProps rather than calling GetTableSchema directly keeps
                    ' a single entry point for schema creation, shared by this property and by the
                    ' constructors.
                    SetSQLProps()
                End If
                ' The caller receives the shared table object, so the typed column properties and
                ' every query built by CreateQuery read one and the same column collection.
                Return BaseSchema
            End Get
        End Property
        
        ''' <summary>
        ''' The body runs only while IsSchemaInitialized is False. Later calls return without
        ''' rebuilding or re-registering the schema.
        ''' </summary>
        Private Shared Sub GetTableSchema() 
            ' Everything inside this block builds a single TableSchema.Table named
            ' M_LancamentoPOCDummy for the SubSonicProviderContabilidade provider. It fills in 39
            ' columns and then publishes the table through BaseSchema and through the provider's
            ' own schema list.
            If Not IsSchemaInitialized Then 
                'Schema declaration
                Dim tblSchema As TableSchema.Table = New TableSchema.Table("M_LancamentoPOCDummy", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                ' The order of the Columns.Add calls below fixes the positions that the typed
                ' column properties read, from PK_LancamentoPOC at 0 through ModifiedBy at 38.
                tblSchema.Columns = New TableSchema.TableColumnCollection()
                ' SchemaName is set to dbo before any column is added, so the table already names
                ' its owning schema when the columns are attached.
                tblSchema.SchemaName = "dbo"
                'columns
                Dim colvarPKLancamentoPOC As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarPKLancamentoPOC.ColumnName = "PK_LancamentoPOC"
                ' Int32 on the key matches the Integer type of the PK_LancamentoPOC property and
                ' of the varPK_LancamentoPOC parameter of Update. Changing the key type means
                ' changing all three together.
                colvarPKLancamentoPOC.DataType = DbType.Int32
                colvarPKLancamentoPOC.MaxLength = 0
                ' AutoIncrement is True on this column alone. Every other column below sets it to
                ' False.
                colvarPKLancamentoPOC.AutoIncrement = True
                ' This is the one column declared non-nullable, which is why PK_LancamentoPOC is a
                ' plain Integer property with no HasValue companion.
                colvarPKLancamentoPOC.IsNullable = False
                ' IsPrimaryKey is True here and False on the other 38 columns, so this is the only
                ' column LoadByKey can match. It is also the column whose value Update sets before
                ' saving with IsNew False.
                colvarPKLancamentoPOC.IsPrimaryKey = True
                colvarPKLancamentoPOC.IsForeignKey = False
                colvarPKLancamentoPOC.IsReadOnly = False
                tblSchema.Columns.Add(colvarPKLancamentoPOC)
                
                ' Every column from here on is nullable. All the FK_ and Fk_ columns are Int32
                ' with IsForeignKey set to False.
                Dim colvarFKEncargo As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarFKEncargo.ColumnName = "FK_Encargo"
                ' The schema type is Int32 and the property getter reads Nullable(Of Integer).
                ' Changing the type would mean also changing the property, its HasValue companion
                ' and the matching Insert and Update parameters.
                colvarFKEncargo.DataType = DbType.Int32
                colvarFKEncargo.MaxLength = 0
                colvarFKEncargo.AutoIncrement = False
                ' IsNullable True matches the FK_EncargoHasValue companion, which is the only
                ' route by which this class writes NULL to the column.
                colvarFKEncargo.IsNullable = True
                colvarFKEncargo.IsPrimaryKey = False
                colvarFKEncargo.IsForeignKey = False
                colvarFKEncargo.IsReadOnly = False
                tblSchema.Columns.Add(colvarFKEncargo)
                
                Dim colvarDataLancamento As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarDataLancamento.ColumnName = "DataLancamento"
                ' This is one of three DateTime columns, with CreatedOn and ModifiedOn. All three
                ' properties use the same 1900-01-01 placeholder, so changing that placeholder
                ' means editing six places: each of the three getters and each of the three
                ' HasValue setters.
                colvarDataLancamento.DataType = DbType.DateTime
                colvarDataLancamento.MaxLength = 0
                colvarDataLancamento.AutoIncrement = False
                colvarDataLancamento.IsNullable = True
                colvarDataLancamento.IsPrimaryKey = False
                colvarDataLancamento.IsForeignKey = False
                colvarDataLancamento.IsReadOnly = False
                tblSchema.Columns.Add(colvarDataLancamento)
                
                Dim colvarCodigoTipoLancamento As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarCodigoTipoLancamento.ColumnName = "CodigoTipoLancamento"
                ' Declared width is 50 non-Unicode characters. DescricaoLancamento allows 255,
                ' ContaPOC 100, TipoEncerrAbertura 50, and CreatedBy and ModifiedBy 250.
                colvarCodigoTipoLancamento.DataType = DbType.AnsiString
                ' MaxLength is schema metadata only. The CodigoTipoLancamento setter passes any
                ' string, of any length, to SetColumnValue without checking it against this
                ' figure.
                colvarCodigoTipoLancamento.MaxLength = 50
                colvarCodigoTipoLancamento.AutoIncrement = False
                colvarCodigoTipoLancamento.IsNullable = True
                colvarCodigoTipoLancamento.IsPrimaryKey = False
                colvarCodigoTipoLancamento.IsForeignKey = False
                colvarCodigoTipoLancamento.IsReadOnly = False
                tblSchema.Columns.Add(colvarCodigoTipoLancamento)
                
                Dim colvarNumeroLancamento As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarNumeroLancamento.ColumnName = "NumeroLancamento"
                ' NumeroLancamento is an ordinary nullable Int32 like the FK_ columns. Its getter
                ' turns NULL into 0, and it has a HasValue companion with the same rules as
                ' FK_EncargoHasValue.
                colvarNumeroLancamento.DataType = DbType.Int32
                colvarNumeroLancamento.MaxLength = 0
                colvarNumeroLancamento.AutoIncrement = False
                colvarNumeroLancamento.IsNullable = True
                colvarNumeroLancamento.IsPrimaryKey = False
                colvarNumeroLancamento.IsForeignKey = False
                colvarNumeroLancamento.IsReadOnly = False
                tblSchema.Columns.Add(colvarNumeroLancamento)
                
                Dim colvarDescricaoLancamento As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarDescricaoLancamento.ColumnName = "DescricaoLancamento"
                colvarDescricaoLancamento.DataType = DbType.AnsiString
                ' 255 is the widest declared length among the six AnsiString columns in this
                ' table.
                colvarDescricaoLancamento.MaxLength = 255
                colvarDescricaoLancamento.AutoIncrement = False
                colvarDescricaoLancamento.IsNullable = True
                colvarDescricaoLancamento.IsPrimaryKey = False
                colvarDescricaoLancamento.IsForeignKey = False
                colvarDescricaoLancamento.IsReadOnly = False
                tblSchema.Columns.Add(colvarDescricaoLancamento)
                
                Dim colvarContaPOC As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarContaPOC.ColumnName = "ContaPOC"
                colvarContaPOC.DataType = DbType.AnsiString
                ' ContaPOC is stored as non-Unicode text. Nothing in this class parses its content
                ' or gives it any structure.
                colvarContaPOC.MaxLength = 100
                colvarContaPOC.AutoIncrement = False
                colvarContaPOC.IsNullable = True
                colvarContaPOC.IsPrimaryKey = False
                colvarContaPOC.IsForeignKey = False
                colvarContaPOC.IsReadOnly = False
                tblSchema.Columns.Add(colvarContaPOC)
                
                Dim colvarValorDebito As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarValorDebito.ColumnName = "ValorDebito"
                ' ValorDebito and ValorCredito are both stored as Double. Their getters return 0.0
                ' for NULL.
                colvarValorDebito.DataType = DbType.Double
                ' MaxLength stays 0 on the Double columns, as on every non-string column here.
                ' Only the six AnsiString columns carry a nonzero length.
                colvarValorDebito.MaxLength = 0
                colvarValorDebito.AutoIncrement = False
                colvarValorDebito.IsNullable = True
                colvarValorDebito.IsPrimaryKey = False
                colvarValorDebito.IsForeignKey = False
                colvarValorDebito.IsReadOnly = False
                tblSchema.Columns.Add(colvarValorDebito)
                
                Dim colvarValorCredito As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarValorCredito.ColumnName = "ValorCredito"
                ' ValorCredito repeats ValorDebito's settings exactly, so the properties, Insert
                ' and Update read and write the pair the same way.
                colvarValorCredito.DataType = DbType.Double
                colvarValorCredito.MaxLength = 0
                colvarValorCredito.AutoIncrement = False
                colvarValorCredito.IsNullable = True
                colvarValorCredito.IsPrimaryKey = False
                colvarValorCredito.IsForeignKey = False
                colvarValorCredito.IsReadOnly = False
                tblSchema.Columns.Add(colvarValorCredito)
                
                Dim colvarFKEscola As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarFKEscola.ColumnName = "FK_Escola"
                ' FK_Escola is a nullable Int32 whose getter returns 0 for NULL. A test of
                ' FK_Escola = 0 therefore also matches rows where the column is NULL.
                colvarFKEscola.DataType = DbType.Int32
                colvarFKEscola.MaxLength = 0
                colvarFKEscola.AutoIncrement = False
                colvarFKEscola.IsNullable = True
                colvarFKEscola.IsPrimaryKey = False
                colvarFKEscola.IsForeignKey = False
                colvarFKEscola.IsReadOnly = False
                tblSchema.Columns.Add(colvarFKEscola)
                
                Dim colvarAnoEconomico As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarAnoEconomico.ColumnName = "AnoEconomico"
                colvarAnoEconomico.DataType = DbType.Int32
                colvarAnoEconomico.MaxLength = 0
                colvarAnoEconomico.AutoIncrement = False
                colvarAnoEconomico.IsNullable = True
                colvarAnoEconomico.IsPrimaryKey = False
                colvarAnoEconomico.IsForeignKey = False
                colvarAnoEconomico.IsReadOnly = False
                tblSchema.Columns.Add(colvarAnoEconomico)
                
                Dim colvarAnulacaoDePKLancamentoPOC As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarAnulacaoDePKLancamentoPOC.ColumnName = "AnulacaoDePK_LancamentoPOC"
                ' The column is declared Int32 like PK_LancamentoPOC, but it is nullable, not
                ' auto-incremented and not marked as a key. Nothing in this class ties its value
                ' to an existing row.
                colvarAnulacaoDePKLancamentoPOC.DataType = DbType.Int32
                colvarAnulacaoDePKLancamentoPOC.MaxLength = 0
                colvarAnulacaoDePKLancamentoPOC.AutoIncrement = False
                colvarAnulacaoDePKLancamentoPOC.IsNullable = True
                colvarAnulacaoDePKLancamentoPOC.IsPrimaryKey = False
                colvarAnulacaoDePKLancamentoPOC.IsForeignKey = False
                colvarAnulacaoDePKLancamentoPOC.IsReadOnly = False
                tblSchema.Columns.Add(colvarAnulacaoDePKLancamentoPOC)
                
                Dim colvarFKFolhaCofre As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarFKFolhaCofre.ColumnName = "FK_FolhaCofre"
                colvarFKFolhaCofre.DataType = DbType.Int32
                colvarFKFolhaCofre.MaxLength = 0
                colvarFKFolhaCofre.AutoIncrement = False
                colvarFKFolhaCofre.IsNullable = True
                colvarFKFolhaCofre.IsPrimaryKey = False
                colvarFKFolhaCofre.IsForeignKey = False
                colvarFKFolhaCofre.IsReadOnly = False
                tblSchema.Columns.Add(colvarFKFolhaCofre)
                
                Dim colvarAlteracaoManual As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarAlteracaoManual.ColumnName = "AlteracaoManual"
                ' AlteracaoManual is the only Boolean column. Its HasValue companion writes False,
                ' not 0, when it turns a NULL into a value.
                colvarAlteracaoManual.DataType = DbType.Boolean
                colvarAlteracaoManual.MaxLength = 0
                colvarAlteracaoManual.AutoIncrement = False
                colvarAlteracaoManual.IsNullable = True
                colvarAlteracaoManual.IsPrimaryKey = False
                colvarAlteracaoManual.IsForeignKey = False
                colvarAlteracaoManual.IsReadOnly = False
                tblSchema.Columns.Add(colvarAlteracaoManual)
                
                Dim colvarFKReqFundosMaterial As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarFKReqFundosMaterial.ColumnName = "FK_ReqFundosMaterial"
                colvarFKReqFundosMaterial.DataType = DbType.Int32
                colvarFKReqFundosMaterial.MaxLength = 0
                colvarFKReqFundosMaterial.AutoIncrement = False
                colvarFKReqFundosMaterial.IsNullable = True
                colvarFKReqFundosMaterial.IsPrimaryKey = False
                colvarFKReqFundosMaterial.IsForeignKey = False
                colvarFKReqFundosMaterial.IsReadOnly = False
                tblSchema.Columns.Add(colvarFKReqFundosMaterial)
                
                Dim colvarFKReqFundosPessoal As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarFKReqFundosPessoal.ColumnName = "FK_ReqFundosPessoal"
                colvarFKReqFundosPessoal.DataType = DbType.Int32
                colvarFKReqFundosPessoal.MaxLength = 0
                colvarFKReqFundosPessoal.AutoIncrement = False
                colvarFKReqFundosPessoal.IsNullable = True
                colvarFKReqFundosPessoal.IsPrimaryKey = False
                colvarFKReqFundosPessoal.IsForeignKey = False
                colvarFKReqFundosPessoal.IsReadOnly = False
                tblSchema.Columns.Add(colvarFKReqFundosPessoal)
                
                Dim colvarFKGuiaMaterial As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarFKGuiaMaterial.ColumnName = "FK_GuiaMaterial"
                colvarFKGuiaMaterial.DataType = DbType.Int32
                colvarFKGuiaMaterial.MaxLength = 0
                colvarFKGuiaMaterial.AutoIncrement = False
                colvarFKGuiaMaterial.IsNullable = True
                colvarFKGuiaMaterial.IsPrimaryKey = False
                colvarFKGuiaMaterial.IsForeignKey = False
                colvarFKGuiaMaterial.IsReadOnly = False
                tblSchema.Columns.Add(colvarFKGuiaMaterial)
                
                Dim colvarFKGuiaPessoal As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarFKGuiaPessoal.ColumnName = "FK_GuiaPessoal"
                colvarFKGuiaPessoal.DataType = DbType.Int32
                colvarFKGuiaPessoal.MaxLength = 0
                colvarFKGuiaPessoal.AutoIncrement = False
                colvarFKGuiaPessoal.IsNullable = True
                colvarFKGuiaPessoal.IsPrimaryKey = False
                colvarFKGuiaPessoal.IsForeignKey = False
                colvarFKGuiaPessoal.IsReadOnly = False
                tblSchema.Columns.Add(colvarFKGuiaPessoal)
                
                Dim colvarFKFolhaVencimentos As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarFKFolhaVencimentos.ColumnName = "FK_FolhaVencimentos"
                colvarFKFolhaVencimentos.DataType = DbType.Int32
                colvarFKFolhaVencimentos.MaxLength = 0
                colvarFKFolhaVencimentos.AutoIncrement = False
                colvarFKFolhaVencimentos.IsNullable = True
                colvarFKFolhaVencimentos.IsPrimaryKey = False
                colvarFKFolhaVencimentos.IsForeignKey = False
                colvarFKFolhaVencimentos.IsReadOnly = False
                tblSchema.Columns.Add(colvarFKFolhaVencimentos)
                
                Dim colvarFKOrcamentoReceitaValor As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarFKOrcamentoReceitaValor.ColumnName = "FK_OrcamentoReceitaValor"
                colvarFKOrcamentoReceitaValor.DataType = DbType.Int32
                colvarFKOrcamentoReceitaValor.MaxLength = 0
                colvarFKOrcamentoReceitaValor.AutoIncrement = False
                colvarFKOrcamentoReceitaValor.IsNullable = True
                colvarFKOrcamentoReceitaValor.IsPrimaryKey = False
                colvarFKOrcamentoReceitaValor.IsForeignKey = False
                colvarFKOrcamentoReceitaValor.IsReadOnly = False
                tblSchema.Columns.Add(colvarFKOrcamentoReceitaValor)
                
                Dim colvarFKOrcamentoDespesaValor As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarFKOrcamentoDespesaValor.ColumnName = "FK_OrcamentoDespesaValor"
                colvarFKOrcamentoDespesaValor.DataType = DbType.Int32
                colvarFKOrcamentoDespesaValor.MaxLength = 0
                colvarFKOrcamentoDespesaValor.AutoIncrement = False
                colvarFKOrcamentoDespesaValor.IsNullable = True
                colvarFKOrcamentoDespesaValor.IsPrimaryKey = False
                colvarFKOrcamentoDespesaValor.IsForeignKey = False
                colvarFKOrcamentoDespesaValor.IsReadOnly = False
                tblSchema.Columns.Add(colvarFKOrcamentoDespesaValor)
                
                Dim colvarFKRelacaoNecessidade As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarFKRelacaoNecessidade.ColumnName = "FK_RelacaoNecessidade"
                colvarFKRelacaoNecessidade.DataType = DbType.Int32
                colvarFKRelacaoNecessidade.MaxLength = 0
                colvarFKRelacaoNecessidade.AutoIncrement = False
                colvarFKRelacaoNecessidade.IsNullable = True
                colvarFKRelacaoNecessidade.IsPrimaryKey = False
                colvarFKRelacaoNecessidade.IsForeignKey = False
                colvarFKRelacaoNecessidade.IsReadOnly = False
                tblSchema.Columns.Add(colvarFKRelacaoNecessidade)
                
                Dim colvarFKPOCEAmortizacoes As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                ' This column follows the same nullable Int32 pattern as FK_Encargo. Its typed
                ' column is index 22, because it is the twenty-third column added.
                colvarFKPOCEAmortizacoes.ColumnName = "FK_POCEAmortizacoes"
                colvarFKPOCEAmortizacoes.DataType = DbType.Int32
                colvarFKPOCEAmortizacoes.MaxLength = 0
                colvarFKPOCEAmortizacoes.AutoIncrement = False
                colvarFKPOCEAmortizacoes.IsNullable = True
                colvarFKPOCEAmortizacoes.IsPrimaryKey = False
                colvarFKPOCEAmortizacoes.IsForeignKey = False
                colvarFKPOCEAmortizacoes.IsReadOnly = False
                tblSchema.Columns.Add(colvarFKPOCEAmortizacoes)
                
                Dim colvarFKPOCECargaHorVenc As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarFKPOCECargaHorVenc.ColumnName = "FK_POCECargaHorVenc"
                colvarFKPOCECargaHorVenc.DataType = DbType.Int32
                colvarFKPOCECargaHorVenc.MaxLength = 0
                colvarFKPOCECargaHorVenc.AutoIncrement = False
                colvarFKPOCECargaHorVenc.IsNullable = True
                colvarFKPOCECargaHorVenc.IsPrimaryKey = False
                colvarFKPOCECargaHorVenc.IsForeignKey = False
                colvarFKPOCECargaHorVenc.IsReadOnly = False
                tblSchema.Columns.Add(colvarFKPOCECargaHorVenc)
                
                Dim colvarFKRelacaoNecessidadeSASE As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                ' The four FK_ columns ending in SASE follow the same nullable Int32 pattern as
                ' the ones without the suffix. Each has its own HasValue companion.
                colvarFKRelacaoNecessidadeSASE.ColumnName = "FK_RelacaoNecessidadeSASE"
                colvarFKRelacaoNecessidadeSASE.DataType = DbType.Int32
                colvarFKRelacaoNecessidadeSASE.MaxLength = 0
                colvarFKRelacaoNecessidadeSASE.AutoIncrement = False
                colvarFKRelacaoNecessidadeSASE.IsNullable = True
                colvarFKRelacaoNecessidadeSASE.IsPrimaryKey = False
                colvarFKRelacaoNecessidadeSASE.IsForeignKey = False
                colvarFKRelacaoNecessidadeSASE.IsReadOnly = False
                tblSchema.Columns.Add(colvarFKRelacaoNecessidadeSASE)
                
                Dim colvarFKEncargoSASE As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarFKEncargoSASE.ColumnName = "FK_EncargoSASE"
                colvarFKEncargoSASE.DataType = DbType.Int32
                colvarFKEncargoSASE.MaxLength = 0
                colvarFKEncargoSASE.AutoIncrement = False
                colvarFKEncargoSASE.IsNullable = True
                colvarFKEncargoSASE.IsPrimaryKey = False
                colvarFKEncargoSASE.IsForeignKey = False
                colvarFKEncargoSASE.IsReadOnly = False
                tblSchema.Columns.Add(colvarFKEncargoSASE)
                
                Dim colvarFKReceitaNaoCobrada As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarFKReceitaNaoCobrada.ColumnName = "FK_ReceitaNaoCobrada"
                colvarFKReceitaNaoCobrada.DataType = DbType.Int32
                colvarFKReceitaNaoCobrada.MaxLength = 0
                colvarFKReceitaNaoCobrada.AutoIncrement = False
                colvarFKReceitaNaoCobrada.IsNullable = True
                colvarFKReceitaNaoCobrada.IsPrimaryKey = False
                colvarFKReceitaNaoCobrada.IsForeignKey = False
                colvarFKReceitaNaoCobrada.IsReadOnly = False
                tblSchema.Columns.Add(colvarFKReceitaNaoCobrada)
                
                Dim colvarFKFolhaCofreSASE As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarFKFolhaCofreSASE.ColumnName = "FK_FolhaCofreSASE"
                colvarFKFolhaCofreSASE.DataType = DbType.Int32
                colvarFKFolhaCofreSASE.MaxLength = 0
                colvarFKFolhaCofreSASE.AutoIncrement = False
                colvarFKFolhaCofreSASE.IsNullable = True
                colvarFKFolhaCofreSASE.IsPrimaryKey = False
                colvarFKFolhaCofreSASE.IsForeignKey = False
                colvarFKFolhaCofreSASE.IsReadOnly = False
                tblSchema.Columns.Add(colvarFKFolhaCofreSASE)
                
                Dim colvarFKBalancoValorSASE As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarFKBalancoValorSASE.ColumnName = "FK_BalancoValorSASE"
                colvarFKBalancoValorSASE.DataType = DbType.Int32
                colvarFKBalancoValorSASE.MaxLength = 0
                colvarFKBalancoValorSASE.AutoIncrement = False
                colvarFKBalancoValorSASE.IsNullable = True
                colvarFKBalancoValorSASE.IsPrimaryKey = False
                colvarFKBalancoValorSASE.IsForeignKey = False
                colvarFKBalancoValorSASE.IsReadOnly = False
                tblSchema.Columns.Add(colvarFKBalancoValorSASE)
                
                Dim colvarFkSaldosIniciais As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                ' Four columns use the Fk_ spelling: Fk_SaldosIniciais, Fk_BalancoExistencias,
                ' Fk_AquisicaoBens and Fk_AbateBens. The same spelling is used for their
                ' properties, their XML attribute names, their typed column properties and their
                ' Columns fields.
                colvarFkSaldosIniciais.ColumnName = "Fk_SaldosIniciais"
                colvarFkSaldosIniciais.DataType = DbType.Int32
                colvarFkSaldosIniciais.MaxLength = 0
                colvarFkSaldosIniciais.AutoIncrement = False
                colvarFkSaldosIniciais.IsNullable = True
                colvarFkSaldosIniciais.IsPrimaryKey = False
                colvarFkSaldosIniciais.IsForeignKey = False
                colvarFkSaldosIniciais.IsReadOnly = False
                tblSchema.Columns.Add(colvarFkSaldosIniciais)
                
                Dim colvarFkBalancoExistencias As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarFkBalancoExistencias.ColumnName = "Fk_BalancoExistencias"
                colvarFkBalancoExistencias.DataType = DbType.Int32
                colvarFkBalancoExistencias.MaxLength = 0
                colvarFkBalancoExistencias.AutoIncrement = False
                colvarFkBalancoExistencias.IsNullable = True
                colvarFkBalancoExistencias.IsPrimaryKey = False
                colvarFkBalancoExistencias.IsForeignKey = False
                colvarFkBalancoExistencias.IsReadOnly = False
                tblSchema.Columns.Add(colvarFkBalancoExistencias)
                
                Dim colvarFkAquisicaoBens As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarFkAquisicaoBens.ColumnName = "Fk_AquisicaoBens"
                colvarFkAquisicaoBens.DataType = DbType.Int32
                colvarFkAquisicaoBens.MaxLength = 0
                colvarFkAquisicaoBens.AutoIncrement = False
                colvarFkAquisicaoBens.IsNullable = True
                colvarFkAquisicaoBens.IsPrimaryKey = False
                colvarFkAquisicaoBens.IsForeignKey = False
                colvarFkAquisicaoBens.IsReadOnly = False
                tblSchema.Columns.Add(colvarFkAquisicaoBens)
                
                Dim colvarFkAbateBens As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarFkAbateBens.ColumnName = "Fk_AbateBens"
                colvarFkAbateBens.DataType = DbType.Int32
                colvarFkAbateBens.MaxLength = 0
                colvarFkAbateBens.AutoIncrement = False
                colvarFkAbateBens.IsNullable = True
                colvarFkAbateBens.IsPrimaryKey = False
                colvarFkAbateBens.IsForeignKey = False
                colvarFkAbateBens.IsReadOnly = False
                tblSchema.Columns.Add(colvarFkAbateBens)
                
                Dim colvarAnoEncerrAnalitica As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                ' AnoEncerrAnalitica is Int32 and nullable, with no range set in the schema.
                ' Through its property, NULL reads as 0.
                colvarAnoEncerrAnalitica.ColumnName = "AnoEncerrAnalitica"
                colvarAnoEncerrAnalitica.DataType = DbType.Int32
                colvarAnoEncerrAnalitica.MaxLength = 0
                colvarAnoEncerrAnalitica.AutoIncrement = False
                colvarAnoEncerrAnalitica.IsNullable = True
                colvarAnoEncerrAnalitica.IsPrimaryKey = False
                colvarAnoEncerrAnalitica.IsForeignKey = False
                colvarAnoEncerrAnalitica.IsReadOnly = False
                tblSchema.Columns.Add(colvarAnoEncerrAnalitica)
                
                Dim colvarTipoEncerrAbertura As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarTipoEncerrAbertura.ColumnName = "TipoEncerrAbertura"
                ' TipoEncerrAbertura is the last AnsiString column before the four closing
                ' columns, and it has the same declared width as CodigoTipoLancamento.
                colvarTipoEncerrAbertura.DataType = DbType.AnsiString
                colvarTipoEncerrAbertura.MaxLength = 50
                colvarTipoEncerrAbertura.AutoIncrement = False
                colvarTipoEncerrAbertura.IsNullable = True
                colvarTipoEncerrAbertura.IsPrimaryKey = False
                colvarTipoEncerrAbertura.IsForeignKey = False
                colvarTipoEncerrAbertura.IsReadOnly = False
                tblSchema.Columns.Add(colvarTipoEncerrAbertura)
                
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
                ' CreatedBy and ModifiedBy are the only 250-character columns. Both are plain
                ' string properties with no HasValue companion.
                colvarCreatedBy.DataType = DbType.AnsiString
                colvarCreatedBy.MaxLength = 250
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
                colvarModifiedBy.MaxLength = 250
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False
                tblSchema.Columns.Add(colvarModifiedBy)
                
                ' BaseSchema is assigned before the schema is registered, so the Schema property
                ' returns this table once GetTableSchema has run. Registering it under
                ' "M_LancamentoPOCDummy" with the SubSonicProviderContabilidade provider lets
                ' queries that name the table find these columns.
                BaseSchema = tblSchema
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_LancamentoPOCDummy",tblSchema)
            End If
        End Sub
#End Region

#Region "Query Accessor"
        ''' <summary>
        ''' The query is built on Schema, so calling this also triggers schema creation on first
        ''' use.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            ' Each call builds a new Query object around the shared schema, so conditions added to
            ' one query do not carry over to the next call.
            Return New Query(Schema)
        End Function
#End Region

#Region "Properties"
        
        ''' <summary>
        ''' Key of the row. Update writes to the row whose key is set here; a row saved by Insert
        ''' gets its value from the database.
        ''' </summary>
        <XmlAttribute("PK_LancamentoPOC")> _
        Public Property PK_LancamentoPOC As Integer
            Get
                ' Unlike every other value-type property, this getter asks GetColumnValue for
                ' Integer directly instead of Nullable(Of Integer), and substitutes no default.
                Return GetColumnValue(Of Integer)(Columns.PK_LancamentoPOC)
            End Get
            Set(value As Integer)
                ' Update depends on this setter. Assigning the key to a freshly built record and
                ' then clearing IsNew is how it points Save at an existing row.
                SetColumnValue(Columns.PK_LancamentoPOC, value)
            End Set
        End Property
        
        ''' <summary>
        ''' XML carries the getter's value and the HasValue companion is ignored. A NULL column is
        ''' therefore written as 0 and comes back as a stored 0 after deserialization.
        ''' </summary>
        <XmlAttribute("FK_Encargo")> _
        Public Property FK_Encargo As Integer
            Get
                ' A NULL column reads as 0, the same as a stored 0. Check FK_EncargoHasValue when
                ' the difference matters.
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Encargo).GetValueOrDefault
            End Get
            Set(value As Integer)
                ' The Integer is passed straight through, so any assignment here leaves
                ' FK_EncargoHasValue True. NULL cannot be written through this property, only
                ' through the companion.
                SetColumnValue(Columns.FK_Encargo, value)
            End Set
        End Property
        
        ''' <summary>
        ''' Companion to FK_Encargo, whose getter returns 0 both for NULL and for a stored 0.
        ''' Reading this property tells the two apart. Setting it to False writes NULL. Setting it
        ''' to True writes 0 only when the column is NULL, and leaves an existing value untouched.
        ''' Every ...HasValue property below follows the same rules.
        ''' </summary>
        <XmlIgnore()> _
        Public Property FK_EncargoHasValue As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Encargo).HasValue
            End Get
            Set(value As Boolean)
                ' The current state is read before any write, so setting True on a column that
                ' already holds a value does nothing.
                Dim hasValue As Boolean = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Encargo).HasValue
                If Not value Then
                    SetColumnValue(Columns.FK_Encargo, Nothing)
                ElseIf value And Not hasValue Then
                    ' 0 is what the FK_Encargo getter already returns for NULL, so turning
                    ' HasValue on does not change the visible value. Before, FK_Encargo reads 0
                    ' with HasValue False; after, it reads 0 with HasValue True.
                    SetColumnValue(Columns.FK_Encargo, 0)
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Worked case for XML: a record whose DataLancamento is NULL is written with this
        ''' attribute set to 1900-01-01. After deserialization the date is stored, and
        ''' DataLancamentoHasValue reads True.
        ''' </summary>
        <XmlAttribute("DataLancamento")> _
        Public Property DataLancamento As Date
            Get
                ' A NULL date reads as 1 January 1900, not as Date.MinValue. A check against
                ' MinValue will never detect a missing date here.
                Return GetColumnValue(Of Nullable(Of Date))(Columns.DataLancamento).GetValueOrDefault(New Date(1900,1,1))
            End Get
            Set(value As Date)
                ' Any Date is stored as given, and 1900-01-01 is not turned back into NULL.
                ' Reading a NULL date through the getter and assigning it back therefore turns the
                ' NULL into a real 1900-01-01.
                SetColumnValue(Columns.DataLancamento, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property DataLancamentoHasValue As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Date))(Columns.DataLancamento).HasValue
            End Get
            Set(value As Boolean)
                Dim hasValue As Boolean = GetColumnValue(Of Nullable(Of Date))(Columns.DataLancamento).HasValue
                If Not value Then
                    SetColumnValue(Columns.DataLancamento, Nothing)
                ElseIf value And Not hasValue Then
                    ' This uses the same placeholder as the getter. After setting True on a NULL
                    ' date, DataLancamento returns 1900-01-01 and DataLancamentoHasValue reads
                    ' True.
                    SetColumnValue(Columns.DataLancamento, New Date(1900,1,1))
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' String properties have no HasValue companion and no substituted default. The getter
        ''' returns whatever GetColumnValue(Of String) gives back.
        ''' </summary>
        <XmlAttribute("CodigoTipoLancamento")> _
        Public Property CodigoTipoLancamento As String
            Get
                Return GetColumnValue(Of String)(Columns.CodigoTipoLancamento)
            End Get
            Set(value As String)
                ' The setter neither trims the string nor checks it against the width declared in
                ' GetTableSchema. Whatever arrives is handed to SetColumnValue, and Nothing is
                ' handed on as Nothing.
                SetColumnValue(Columns.CodigoTipoLancamento, value)
            End Set
        End Property
        
        ''' <summary>
        ''' Worked case: a row with NumeroLancamento NULL reads 0 here, and NumeroLancamentoHasValue
        ''' reads False. After NumeroLancamento = 0, the getter still reads 0 but HasValue reads
        ''' True.
        ''' </summary>
        <XmlAttribute("NumeroLancamento")> _
        Public Property NumeroLancamento As Integer
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroLancamento).GetValueOrDefault
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.NumeroLancamento, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property NumeroLancamentoHasValue As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroLancamento).HasValue
            End Get
            Set(value As Boolean)
                Dim hasValue As Boolean = GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroLancamento).HasValue
                If Not value Then
                    SetColumnValue(Columns.NumeroLancamento, Nothing)
                ElseIf value And Not hasValue Then
                    SetColumnValue(Columns.NumeroLancamento, 0)
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' This is a plain pass-through string property. When its value is Nothing, XmlSerializer
        ''' writes no DescricaoLancamento attribute at all, unlike the value-type properties, which
        ''' always write a value.
        ''' </summary>
        <XmlAttribute("DescricaoLancamento")> _
        Public Property DescricaoLancamento As String
            Get
                Return GetColumnValue(Of String)(Columns.DescricaoLancamento)
            End Get
            Set(value As String)
                SetColumnValue(Columns.DescricaoLancamento, value)
            End Set
        End Property
        
        ''' <summary>
        ''' ContaPOC is read and written as a raw string. This property does no parsing and no
        ''' validation of its content.
        ''' </summary>
        <XmlAttribute("ContaPOC")> _
        Public Property ContaPOC As String
            Get
                Return GetColumnValue(Of String)(Columns.ContaPOC)
            End Get
            Set(value As String)
                SetColumnValue(Columns.ContaPOC, value)
            End Set
        End Property
        
        ''' <summary>
        ''' Because the type is Double, amounts are binary floating point. A value such as 0.1 is
        ''' stored as the nearest Double, and sums of several amounts can differ from the decimal
        ''' total in the last digits.
        ''' </summary>
        <XmlAttribute("ValorDebito")> _
        Public Property ValorDebito As Double
            Get
                ' NULL reads as 0.0, so a missing debit and a debit of exactly 0 look the same
                ' here. Use ValorDebitoHasValue to tell them apart.
                Return GetColumnValue(Of Nullable(Of Double))(Columns.ValorDebito).GetValueOrDefault
            End Get
            Set(value As Double)
                SetColumnValue(Columns.ValorDebito, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property ValorDebitoHasValue As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Double))(Columns.ValorDebito).HasValue
            End Get
            Set(value As Boolean)
                Dim hasValue As Boolean = GetColumnValue(Of Nullable(Of Double))(Columns.ValorDebito).HasValue
                If Not value Then
                    SetColumnValue(Columns.ValorDebito, Nothing)
                ElseIf value And Not hasValue Then
                    ' On a NULL debit, setting ValorDebitoHasValue to True stores zero. The debit
                    ' then counts as a recorded amount of zero rather than a missing one.
                    SetColumnValue(Columns.ValorDebito, 0)
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Worked case: with ValorDebito = 150.0 and ValorCredito NULL, the getters return 150.0
        ''' and 0.0. Only ValorCreditoHasValue, which is False here, shows that no credit was
        ''' recorded.
        ''' </summary>
        <XmlAttribute("ValorCredito")> _
        Public Property ValorCredito As Double
            Get
                ' NULL reads as 0.0, the same as a credit of exactly 0. Use ValorCreditoHasValue
                ' to tell them apart.
                Return GetColumnValue(Of Nullable(Of Double))(Columns.ValorCredito).GetValueOrDefault
            End Get
            Set(value As Double)
                SetColumnValue(Columns.ValorCredito, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property ValorCreditoHasValue As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Double))(Columns.ValorCredito).HasValue
            End Get
            Set(value As Boolean)
                Dim hasValue As Boolean = GetColumnValue(Of Nullable(Of Double))(Columns.ValorCredito).HasValue
                If Not value Then
                    SetColumnValue(Columns.ValorCredito, Nothing)
                ElseIf value And Not hasValue Then
                    SetColumnValue(Columns.ValorCredito, 0)
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Reads and writes go through the name in Columns.FK_Escola, not through the position that
        ''' FK_EscolaColumn uses. Reordering the schema therefore leaves this property working,
        ''' while the typed column index shifts.
        ''' </summary>
        <XmlAttribute("FK_Escola")> _
        Public Property FK_Escola As Integer
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola).GetValueOrDefault
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.FK_Escola, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property FK_EscolaHasValue As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola).HasValue
            End Get
            Set(value As Boolean)
                Dim hasValue As Boolean = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola).HasValue
                If Not value Then
                    SetColumnValue(Columns.FK_Escola, Nothing)
                ElseIf value And Not hasValue Then
                    SetColumnValue(Columns.FK_Escola, 0)
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Apart from the 0 returned for NULL, a stored AnoEconomico reads back unchanged. Only
        ''' AnoEconomicoHasValue tells a real 0 apart from a missing value.
        ''' </summary>
        <XmlAttribute("AnoEconomico")> _
        Public Property AnoEconomico As Integer
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEconomico).GetValueOrDefault
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.AnoEconomico, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property AnoEconomicoHasValue As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEconomico).HasValue
            End Get
            Set(value As Boolean)
                Dim hasValue As Boolean = GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEconomico).HasValue
                If Not value Then
                    SetColumnValue(Columns.AnoEconomico, Nothing)
                ElseIf value And Not hasValue Then
                    SetColumnValue(Columns.AnoEconomico, 0)
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The getter returns 0 when the column is NULL. This class never compares the value with
        ''' PK_LancamentoPOC or checks that a row with that key exists.
        ''' </summary>
        <XmlAttribute("AnulacaoDePK_LancamentoPOC")> _
        Public Property AnulacaoDePK_LancamentoPOC As Integer
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.AnulacaoDePK_LancamentoPOC).GetValueOrDefault
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.AnulacaoDePK_LancamentoPOC, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property AnulacaoDePK_LancamentoPOCHasValue As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.AnulacaoDePK_LancamentoPOC).HasValue
            End Get
            Set(value As Boolean)
                Dim hasValue As Boolean = GetColumnValue(Of Nullable(Of Integer))(Columns.AnulacaoDePK_LancamentoPOC).HasValue
                If Not value Then
                    SetColumnValue(Columns.AnulacaoDePK_LancamentoPOC, Nothing)
                ElseIf value And Not hasValue Then
                    SetColumnValue(Columns.AnulacaoDePK_LancamentoPOC, 0)
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' FK_FolhaCofre and FK_FolhaCofreSASE are separate columns, each with its own getter,
        ''' setter and HasValue companion. Setting one does not affect the other.
        ''' </summary>
        <XmlAttribute("FK_FolhaCofre")> _
        Public Property FK_FolhaCofre As Integer
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_FolhaCofre).GetValueOrDefault
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.FK_FolhaCofre, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property FK_FolhaCofreHasValue As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_FolhaCofre).HasValue
            End Get
            Set(value As Boolean)
                Dim hasValue As Boolean = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_FolhaCofre).HasValue
                If Not value Then
                    SetColumnValue(Columns.FK_FolhaCofre, Nothing)
                ElseIf value And Not hasValue Then
                    SetColumnValue(Columns.FK_FolhaCofre, 0)
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Nullable flag. NULL reads as False, the same as a stored False.
        ''' </summary>
        <XmlAttribute("AlteracaoManual")> _
        Public Property AlteracaoManual As Boolean
            Get
                ' GetValueOrDefault with no argument gives False for a NULL flag, the same as the
                ' default Boolean value.
                Return GetColumnValue(Of Nullable(Of Boolean))(Columns.AlteracaoManual).GetValueOrDefault
            End Get
            Set(value As Boolean)
                ' Assigning either True or False stores a real value, so after this setter runs,
                ' AlteracaoManualHasValue reads True.
                SetColumnValue(Columns.AlteracaoManual, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property AlteracaoManualHasValue As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Boolean))(Columns.AlteracaoManual).HasValue
            End Get
            Set(value As Boolean)
                Dim hasValue As Boolean = GetColumnValue(Of Nullable(Of Boolean))(Columns.AlteracaoManual).HasValue
                If Not value Then
                    SetColumnValue(Columns.AlteracaoManual, Nothing)
                ElseIf value And Not hasValue Then
                    ' Here the placeholder is False. After setting True on a NULL flag,
                    ' AlteracaoManual still reads False but AlteracaoManualHasValue reads True.
                    SetColumnValue(Columns.AlteracaoManual, False)
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The properties from here down to AnoEncerrAnalitica repeat the FK_Encargo pattern, each
        ''' with its own column name. None of them call a shared helper, so a change to the pattern
        ''' has to be made in each copy.
        ''' </summary>
        <XmlAttribute("FK_ReqFundosMaterial")> _
        Public Property FK_ReqFundosMaterial As Integer
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ReqFundosMaterial).GetValueOrDefault
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.FK_ReqFundosMaterial, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property FK_ReqFundosMaterialHasValue As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ReqFundosMaterial).HasValue
            End Get
            Set(value As Boolean)
                Dim hasValue As Boolean = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ReqFundosMaterial).HasValue
                If Not value Then
                    SetColumnValue(Columns.FK_ReqFundosMaterial, Nothing)
                ElseIf value And Not hasValue Then
                    SetColumnValue(Columns.FK_ReqFundosMaterial, 0)
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The typed column for this field is index 15, the sixteenth column added. The property
        ''' itself ignores positions and looks the column up by the name in
        ''' Columns.FK_ReqFundosPessoal.
        ''' </summary>
        <XmlAttribute("FK_ReqFundosPessoal")> _
        Public Property FK_ReqFundosPessoal As Integer
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ReqFundosPessoal).GetValueOrDefault
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.FK_ReqFundosPessoal, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property FK_ReqFundosPessoalHasValue As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ReqFundosPessoal).HasValue
            End Get
            Set(value As Boolean)
                Dim hasValue As Boolean = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ReqFundosPessoal).HasValue
                If Not value Then
                    SetColumnValue(Columns.FK_ReqFundosPessoal, Nothing)
                ElseIf value And Not hasValue Then
                    SetColumnValue(Columns.FK_ReqFundosPessoal, 0)
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' FK_GuiaMaterial and FK_GuiaPessoal sit next to each other in the schema, at indexes 16
        ''' and 17, and are read the same way. NULL reads as 0 in both.
        ''' </summary>
        <XmlAttribute("FK_GuiaMaterial")> _
        Public Property FK_GuiaMaterial As Integer
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_GuiaMaterial).GetValueOrDefault
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.FK_GuiaMaterial, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property FK_GuiaMaterialHasValue As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_GuiaMaterial).HasValue
            End Get
            Set(value As Boolean)
                Dim hasValue As Boolean = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_GuiaMaterial).HasValue
                If Not value Then
                    SetColumnValue(Columns.FK_GuiaMaterial, Nothing)
                ElseIf value And Not hasValue Then
                    SetColumnValue(Columns.FK_GuiaMaterial, 0)
                End If
            End Set
        End Property
        
        <XmlAttribute("FK_GuiaPessoal")> _
        Public Property FK_GuiaPessoal As Integer
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_GuiaPessoal).GetValueOrDefault
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.FK_GuiaPessoal, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property FK_GuiaPessoalHasValue As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_GuiaPessoal).HasValue
            End Get
            Set(value As Boolean)
                Dim hasValue As Boolean = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_GuiaPessoal).HasValue
                If Not value Then
                    SetColumnValue(Columns.FK_GuiaPessoal, Nothing)
                ElseIf value And Not hasValue Then
                    SetColumnValue(Columns.FK_GuiaPessoal, 0)
                End If
            End Set
        End Property
        
        <XmlAttribute("FK_FolhaVencimentos")> _
        Public Property FK_FolhaVencimentos As Integer
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_FolhaVencimentos).GetValueOrDefault
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.FK_FolhaVencimentos, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property FK_FolhaVencimentosHasValue As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_FolhaVencimentos).HasValue
            End Get
            Set(value As Boolean)
                ' hasValue is read once, at the start of the setter. Only the True branch uses it;
                ' the False branch writes NULL whether or not the column was already NULL.
                Dim hasValue As Boolean = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_FolhaVencimentos).HasValue
                If Not value Then
                    SetColumnValue(Columns.FK_FolhaVencimentos, Nothing)
                ElseIf value And Not hasValue Then
                    ' This line is reached only when value is True and the column is NULL, because
                    ' the value part of the test is always True at this point. With a stored value
                    ' such as 7, nothing is written and FK_FolhaVencimentos stays 7.
                    SetColumnValue(Columns.FK_FolhaVencimentos, 0)
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The receita and despesa links are two independent nullable Int32 columns. Setting one
        ''' never changes the other.
        ''' </summary>
        <XmlAttribute("FK_OrcamentoReceitaValor")> _
        Public Property FK_OrcamentoReceitaValor As Integer
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_OrcamentoReceitaValor).GetValueOrDefault
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.FK_OrcamentoReceitaValor, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property FK_OrcamentoReceitaValorHasValue As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_OrcamentoReceitaValor).HasValue
            End Get
            Set(value As Boolean)
                Dim hasValue As Boolean = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_OrcamentoReceitaValor).HasValue
                If Not value Then
                    SetColumnValue(Columns.FK_OrcamentoReceitaValor, Nothing)
                ElseIf value And Not hasValue Then
                    SetColumnValue(Columns.FK_OrcamentoReceitaValor, 0)
                End If
            End Set
        End Property
        
        <XmlAttribute("FK_OrcamentoDespesaValor")> _
        Public Property FK_OrcamentoDespesaValor As Integer
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_OrcamentoDespesaValor).GetValueOrDefault
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.FK_OrcamentoDespesaValor, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property FK_OrcamentoDespesaValorHasValue As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_OrcamentoDespesaValor).HasValue
            End Get
            Set(value As Boolean)
                Dim hasValue As Boolean = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_OrcamentoDespesaValor).HasValue
                If Not value Then
                    SetColumnValue(Columns.FK_OrcamentoDespesaValor, Nothing)
                ElseIf value And Not hasValue Then
                    SetColumnValue(Columns.FK_OrcamentoDespesaValor, 0)
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' FK_RelacaoNecessidade and FK_RelacaoNecessidadeSASE are distinct columns, at indexes 21
        ''' and 24, and each keeps its own NULL state.
        ''' </summary>
        <XmlAttribute("FK_RelacaoNecessidade")> _
        Public Property FK_RelacaoNecessidade As Integer
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNecessidade).GetValueOrDefault
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.FK_RelacaoNecessidade, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property FK_RelacaoNecessidadeHasValue As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNecessidade).HasValue
            End Get
            Set(value As Boolean)
                Dim hasValue As Boolean = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNecessidade).HasValue
                If Not value Then
                    SetColumnValue(Columns.FK_RelacaoNecessidade, Nothing)
                ElseIf value And Not hasValue Then
                    SetColumnValue(Columns.FK_RelacaoNecessidade, 0)
                End If
            End Set
        End Property
        
        <XmlAttribute("FK_POCEAmortizacoes")> _
        Public Property FK_POCEAmortizacoes As Integer
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_POCEAmortizacoes).GetValueOrDefault
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.FK_POCEAmortizacoes, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property FK_POCEAmortizacoesHasValue As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_POCEAmortizacoes).HasValue
            End Get
            Set(value As Boolean)
                Dim hasValue As Boolean = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_POCEAmortizacoes).HasValue
                If Not value Then
                    SetColumnValue(Columns.FK_POCEAmortizacoes, Nothing)
                ElseIf value And Not hasValue Then
                    SetColumnValue(Columns.FK_POCEAmortizacoes, 0)
                End If
            End Set
        End Property
        
        <XmlAttribute("FK_POCECargaHorVenc")> _
        Public Property FK_POCECargaHorVenc As Integer
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_POCECargaHorVenc).GetValueOrDefault
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.FK_POCECargaHorVenc, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property FK_POCECargaHorVencHasValue As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_POCECargaHorVenc).HasValue
            End Get
            Set(value As Boolean)
                Dim hasValue As Boolean = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_POCECargaHorVenc).HasValue
                If Not value Then
                    SetColumnValue(Columns.FK_POCECargaHorVenc, Nothing)
                ElseIf value And Not hasValue Then
                    SetColumnValue(Columns.FK_POCECargaHorVenc, 0)
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Like every Int32 property here, this one maps NULL to 0 in its getter and keeps the real
        ''' NULL state in its HasValue companion.
        ''' </summary>
        <XmlAttribute("FK_RelacaoNecessidadeSASE")> _
        Public Property FK_RelacaoNecessidadeSASE As Integer
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNecessidadeSASE).GetValueOrDefault
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.FK_RelacaoNecessidadeSASE, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property FK_RelacaoNecessidadeSASEHasValue As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNecessidadeSASE).HasValue
            End Get
            Set(value As Boolean)
                Dim hasValue As Boolean = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNecessidadeSASE).HasValue
                If Not value Then
                    SetColumnValue(Columns.FK_RelacaoNecessidadeSASE, Nothing)
                ElseIf value And Not hasValue Then
                    SetColumnValue(Columns.FK_RelacaoNecessidadeSASE, 0)
                End If
            End Set
        End Property
        
        <XmlAttribute("FK_EncargoSASE")> _
        Public Property FK_EncargoSASE As Integer
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_EncargoSASE).GetValueOrDefault
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.FK_EncargoSASE, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property FK_EncargoSASEHasValue As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_EncargoSASE).HasValue
            End Get
            Set(value As Boolean)
                Dim hasValue As Boolean = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_EncargoSASE).HasValue
                If Not value Then
                    SetColumnValue(Columns.FK_EncargoSASE, Nothing)
                ElseIf value And Not hasValue Then
                    SetColumnValue(Columns.FK_EncargoSASE, 0)
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' FK_ReceitaNaoCobrada is index 26 in the schema. Its getter, setter and companion follow
        ''' the shared Int32 pattern with no variation.
        ''' </summary>
        <XmlAttribute("FK_ReceitaNaoCobrada")> _
        Public Property FK_ReceitaNaoCobrada As Integer
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ReceitaNaoCobrada).GetValueOrDefault
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.FK_ReceitaNaoCobrada, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property FK_ReceitaNaoCobradaHasValue As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ReceitaNaoCobrada).HasValue
            End Get
            Set(value As Boolean)
                Dim hasValue As Boolean = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ReceitaNaoCobrada).HasValue
                If Not value Then
                    SetColumnValue(Columns.FK_ReceitaNaoCobrada, Nothing)
                ElseIf value And Not hasValue Then
                    SetColumnValue(Columns.FK_ReceitaNaoCobrada, 0)
                End If
            End Set
        End Property
        
        <XmlAttribute("FK_FolhaCofreSASE")> _
        Public Property FK_FolhaCofreSASE As Integer
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_FolhaCofreSASE).GetValueOrDefault
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.FK_FolhaCofreSASE, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property FK_FolhaCofreSASEHasValue As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_FolhaCofreSASE).HasValue
            End Get
            Set(value As Boolean)
                Dim hasValue As Boolean = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_FolhaCofreSASE).HasValue
                If Not value Then
                    SetColumnValue(Columns.FK_FolhaCofreSASE, Nothing)
                ElseIf value And Not hasValue Then
                    SetColumnValue(Columns.FK_FolhaCofreSASE, 0)
                End If
            End Set
        End Property
        
        <XmlAttribute("FK_BalancoValorSASE")> _
        Public Property FK_BalancoValorSASE As Integer
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_BalancoValorSASE).GetValueOrDefault
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.FK_BalancoValorSASE, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property FK_BalancoValorSASEHasValue As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_BalancoValorSASE).HasValue
            End Get
            Set(value As Boolean)
                Dim hasValue As Boolean = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_BalancoValorSASE).HasValue
                If Not value Then
                    SetColumnValue(Columns.FK_BalancoValorSASE, Nothing)
                ElseIf value And Not hasValue Then
                    SetColumnValue(Columns.FK_BalancoValorSASE, 0)
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' This is the first of the four Fk_ properties. The lowercase k appears in the property
        ''' name, the XML attribute and the Columns field alike, so code that refers to it must use
        ''' the same casing.
        ''' </summary>
        <XmlAttribute("Fk_SaldosIniciais")> _
        Public Property Fk_SaldosIniciais As Integer
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_SaldosIniciais).GetValueOrDefault
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.Fk_SaldosIniciais, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property Fk_SaldosIniciaisHasValue As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_SaldosIniciais).HasValue
            End Get
            Set(value As Boolean)
                Dim hasValue As Boolean = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_SaldosIniciais).HasValue
                If Not value Then
                    SetColumnValue(Columns.Fk_SaldosIniciais, Nothing)
                ElseIf value And Not hasValue Then
                    SetColumnValue(Columns.Fk_SaldosIniciais, 0)
                End If
            End Set
        End Property
        
        <XmlAttribute("Fk_BalancoExistencias")> _
        Public Property Fk_BalancoExistencias As Integer
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_BalancoExistencias).GetValueOrDefault
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.Fk_BalancoExistencias, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property Fk_BalancoExistenciasHasValue As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_BalancoExistencias).HasValue
            End Get
            Set(value As Boolean)
                Dim hasValue As Boolean = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_BalancoExistencias).HasValue
                If Not value Then
                    SetColumnValue(Columns.Fk_BalancoExistencias, Nothing)
                ElseIf value And Not hasValue Then
                    SetColumnValue(Columns.Fk_BalancoExistencias, 0)
                End If
            End Set
        End Property
        
        <XmlAttribute("Fk_AquisicaoBens")> _
        Public Property Fk_AquisicaoBens As Integer
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_AquisicaoBens).GetValueOrDefault
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.Fk_AquisicaoBens, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property Fk_AquisicaoBensHasValue As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_AquisicaoBens).HasValue
            End Get
            Set(value As Boolean)
                Dim hasValue As Boolean = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_AquisicaoBens).HasValue
                If Not value Then
                    SetColumnValue(Columns.Fk_AquisicaoBens, Nothing)
                ElseIf value And Not hasValue Then
                    SetColumnValue(Columns.Fk_AquisicaoBens, 0)
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Fk_AbateBens is the last of the Fk_ group, at schema index 32, and is read exactly like
        ''' the FK_ columns.
        ''' </summary>
        <XmlAttribute("Fk_AbateBens")> _
        Public Property Fk_AbateBens As Integer
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_AbateBens).GetValueOrDefault
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.Fk_AbateBens, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property Fk_AbateBensHasValue As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_AbateBens).HasValue
            End Get
            Set(value As Boolean)
                Dim hasValue As Boolean = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_AbateBens).HasValue
                If Not value Then
                    SetColumnValue(Columns.Fk_AbateBens, Nothing)
                ElseIf value And Not hasValue Then
                    SetColumnValue(Columns.Fk_AbateBens, 0)
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' AnoEncerrAnalitica is the last Int32 column, and its property is the last one that uses
        ''' 0 as the NULL placeholder.
        ''' </summary>
        <XmlAttribute("AnoEncerrAnalitica")> _
        Public Property AnoEncerrAnalitica As Integer
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEncerrAnalitica).GetValueOrDefault
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.AnoEncerrAnalitica, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property AnoEncerrAnaliticaHasValue As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEncerrAnalitica).HasValue
            End Get
            Set(value As Boolean)
                Dim hasValue As Boolean = GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEncerrAnalitica).HasValue
                If Not value Then
                    SetColumnValue(Columns.AnoEncerrAnalitica, Nothing)
                ElseIf value And Not hasValue Then
                    SetColumnValue(Columns.AnoEncerrAnalitica, 0)
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' TipoEncerrAbertura is a plain string like CodigoTipoLancamento. Both were declared with
        ''' a width of 50, and neither property checks that width.
        ''' </summary>
        <XmlAttribute("TipoEncerrAbertura")> _
        Public Property TipoEncerrAbertura As String
            Get
                Return GetColumnValue(Of String)(Columns.TipoEncerrAbertura)
            End Get
            Set(value As String)
                SetColumnValue(Columns.TipoEncerrAbertura, value)
            End Set
        End Property
        
        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn As Date
            Get
                ' As with DataLancamento, a NULL creation date reads as 1900-01-01.
                Return GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn).GetValueOrDefault(New Date(1900,1,1))
            End Get
            Set(value As Date)
                ' Any Date passed here is stored as given. A caller can write a real creation
                ' date, the placeholder 1900-01-01 or Date.MinValue, and each is kept as a value.
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property CreatedOnHasValue As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn).HasValue
            End Get
            Set(value As Boolean)
                Dim hasValue As Boolean = GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn).HasValue
                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And Not hasValue Then
                    ' This is the same placeholder as the CreatedOn getter uses. The value seen
                    ' after turning HasValue on matches what the getter showed while the column
                    ' was NULL.
                    SetColumnValue(Columns.CreatedOn, New Date(1900,1,1))
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The string is passed straight to SetColumnValue. CreatedBy has no HasValue companion and
        ''' no default substituted on read.
        ''' </summary>
        <XmlAttribute("CreatedBy")> _
        Public Property CreatedBy As String
            Get
                Return GetColumnValue(Of String)(Columns.CreatedBy)
            End Get
            Set(value As String)
                SetColumnValue(Columns.CreatedBy, value)
            End Set
        End Property
        
        <XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn As Date
            Get
                ' A NULL modification date also reads as 1900-01-01. Only ModifiedOnHasValue shows
                ' whether the column is really set.
                Return GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn).GetValueOrDefault(New Date(1900,1,1))
            End Get
            Set(value As Date)
                ' As with CreatedOn, whatever date the caller assigns is stored, and nothing here
                ' sets this column automatically.
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property ModifiedOnHasValue As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn).HasValue
            End Get
            Set(value As Boolean)
                Dim hasValue As Boolean = GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn).HasValue
                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And Not hasValue Then
                    SetColumnValue(Columns.ModifiedOn, New Date(1900,1,1))
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' This is the last column property. Its name string in Columns and its schema position,
        ''' 38, are both the last in their lists.
        ''' </summary>
        <XmlAttribute("ModifiedBy")> _
        Public Property ModifiedBy As String
            Get
                Return GetColumnValue(Of String)(Columns.ModifiedBy)
            End Get
            Set(value As String)
                SetColumnValue(Columns.ModifiedBy, value)
            End Set
        End Property
        
#End Region


#Region "Shared Methods"

        ''' <summary>
        ''' Adds one row. There is no key argument because PK_LancamentoPOC is an auto-increment
        ''' column that the database fills. Every nullable integer, amount, flag and date is
        ''' assigned through its typed setter, so this method never stores NULL in those columns:
        ''' passing 0 stores 0, and passing a default date stores that date. A row that needs NULL
        ''' links has to be built on an instance, using the ...HasValue properties.
        ''' </summary>
        Public Shared Sub Insert(varFK_Encargo As Integer,varDataLancamento As Date,varCodigoTipoLancamento As String,varNumeroLancamento As Integer,varDescricaoLancamento As String,varContaPOC As String,varValorDebito As Double,varValorCredito As Double,varFK_Escola As Integer,varAnoEconomico As Integer,varAnulacaoDePK_LancamentoPOC As Integer,varFK_FolhaCofre As Integer,varAlteracaoManual As Boolean,varFK_ReqFundosMaterial As Integer,varFK_ReqFundosPessoal As Integer,varFK_GuiaMaterial As Integer,varFK_GuiaPessoal As Integer,varFK_FolhaVencimentos As Integer,varFK_OrcamentoReceitaValor As Integer,varFK_OrcamentoDespesaValor As Integer,varFK_RelacaoNecessidade As Integer,varFK_POCEAmortizacoes As Integer,varFK_POCECargaHorVenc As Integer,varFK_RelacaoNecessidadeSASE As Integer,varFK_EncargoSASE As Integer,varFK_ReceitaNaoCobrada As Integer,varFK_FolhaCofreSASE As Integer,varFK_BalancoValorSASE As Integer,varFk_SaldosIniciais As Integer,varFk_BalancoExistencias As Integer,varFk_AquisicaoBens As Integer,varFk_AbateBens As Integer,varAnoEncerrAnalitica As Integer,varTipoEncerrAbertura As String,varCreatedOn As Date,varCreatedBy As String,varModifiedOn As Date,varModifiedBy As String)
            ' New() is used rather than New(True), so SetDefaults runs and the record is marked
            ' new. All 38 non-key columns are then assigned below, so no value from SetDefaults
            ' survives into the saved row.
            Dim item As New M_LancamentoPOCDummy()
            ' Each assignment goes through the public property setter, so Insert applies exactly
            ' the same conversions as code that fills an instance by hand. The order of the
            ' assignments does not matter, because each one touches only its own column.
            item.FK_Encargo = varFK_Encargo
            item.DataLancamento = varDataLancamento
            item.CodigoTipoLancamento = varCodigoTipoLancamento
            item.NumeroLancamento = varNumeroLancamento
            item.DescricaoLancamento = varDescricaoLancamento
            item.ContaPOC = varContaPOC
            ' Worked case: passing varValorDebito 0 and varValorCredito 250.5 stores 0 in
            ' ValorDebito rather than NULL. On the saved row, ValorDebitoHasValue reads True.
            item.ValorDebito = varValorDebito
            item.ValorCredito = varValorCredito
            item.FK_Escola = varFK_Escola
            item.AnoEconomico = varAnoEconomico
            item.AnulacaoDePK_LancamentoPOC = varAnulacaoDePK_LancamentoPOC
            item.FK_FolhaCofre = varFK_FolhaCofre
            ' A Boolean parameter cannot express a missing flag, so this method stores
            ' AlteracaoManual as True or False.
            item.AlteracaoManual = varAlteracaoManual
            item.FK_ReqFundosMaterial = varFK_ReqFundosMaterial
            item.FK_ReqFundosPessoal = varFK_ReqFundosPessoal
            item.FK_GuiaMaterial = varFK_GuiaMaterial
            item.FK_GuiaPessoal = varFK_GuiaPessoal
            item.FK_FolhaVencimentos = varFK_FolhaVencimentos
            item.FK_OrcamentoReceitaValor = varFK_OrcamentoReceitaValor
            item.FK_OrcamentoDespesaValor = varFK_OrcamentoDespesaValor
            item.FK_RelacaoNecessidade = varFK_RelacaoNecessidade
            item.FK_POCEAmortizacoes = varFK_POCEAmortizacoes
            item.FK_POCECargaHorVenc = varFK_POCECargaHorVenc
            item.FK_RelacaoNecessidadeSASE = varFK_RelacaoNecessidadeSASE
            item.FK_EncargoSASE = varFK_EncargoSASE
            item.FK_ReceitaNaoCobrada = varFK_ReceitaNaoCobrada
            item.FK_FolhaCofreSASE = varFK_FolhaCofreSASE
            item.FK_BalancoValorSASE = varFK_BalancoValorSASE
            item.Fk_SaldosIniciais = varFk_SaldosIniciais
            item.Fk_BalancoExistencias = varFk_BalancoExistencias
            item.Fk_AquisicaoBens = varFk_AquisicaoBens
            item.Fk_AbateBens = varFk_AbateBens
            item.AnoEncerrAnalitica = varAnoEncerrAnalitica
            ' Strings differ from the other types here: a Nothing argument reaches SetColumnValue
            ' unchanged, because the string setters do no conversion.
            item.TipoEncerrAbertura = varTipoEncerrAbertura
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            ' ModifiedBy is the last assignment. After it, every non-key column in the schema
            ' holds a value taken from the arguments.
            item.ModifiedBy = varModifiedBy
        
            ' Inside a web request, the name handed to Save comes from the request's user. Outside
            ' one, for example in a service or a test, the thread principal supplies it. Insert
            ' and Update choose the name the same way.
            If System.Web.HttpContext.Current IsNot Nothing Then
                ' Save receives the user name as its only argument. No other value is computed in
                ' this method before the row is written.
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                ' With no web request, the thread principal supplies the name instead.
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If

        End Sub

        ''' <summary>
        ''' Overwrites every column of the row identified by varPK_LancamentoPOC with the arguments.
        ''' The stored row is not read first, so whatever is passed replaces what was there,
        ''' including CreatedOn and CreatedBy. Nullable columns receive values through their typed
        ''' setters, so none of them can be set back to NULL this way: passing 0 stores 0.
        ''' </summary>
        Public Shared Sub Update(varPK_LancamentoPOC As Integer,varFK_Encargo As Integer,varDataLancamento As Date,varCodigoTipoLancamento As String,varNumeroLancamento As Integer,varDescricaoLancamento As String,varContaPOC As String,varValorDebito As Double,varValorCredito As Double,varFK_Escola As Integer,varAnoEconomico As Integer,varAnulacaoDePK_LancamentoPOC As Integer,varFK_FolhaCofre As Integer,varAlteracaoManual As Boolean,varFK_ReqFundosMaterial As Integer,varFK_ReqFundosPessoal As Integer,varFK_GuiaMaterial As Integer,varFK_GuiaPessoal As Integer,varFK_FolhaVencimentos As Integer,varFK_OrcamentoReceitaValor As Integer,varFK_OrcamentoDespesaValor As Integer,varFK_RelacaoNecessidade As Integer,varFK_POCEAmortizacoes As Integer,varFK_POCECargaHorVenc As Integer,varFK_RelacaoNecessidadeSASE As Integer,varFK_EncargoSASE As Integer,varFK_ReceitaNaoCobrada As Integer,varFK_FolhaCofreSASE As Integer,varFK_BalancoValorSASE As Integer,varFk_SaldosIniciais As Integer,varFk_BalancoExistencias As Integer,varFk_AquisicaoBens As Integer,varFk_AbateBens As Integer,varAnoEncerrAnalitica As Integer,varTipoEncerrAbertura As String,varCreatedOn As Date,varCreatedBy As String,varModifiedOn As Date,varModifiedBy As String)
            ' Built from scratch rather than loaded, so no value from the existing row survives
            ' the save. Only the arguments reach the database.
            Dim item As New M_LancamentoPOCDummy()
            ' The key is the only value that ties this update to an existing row. A key with no
            ' matching row leaves the table without that row.
            item.PK_LancamentoPOC = varPK_LancamentoPOC
            ' From here on, the assignments match Insert line for line, in the same order. Only
            ' the key assignment above and the IsNew change below set Update apart.
            item.FK_Encargo = varFK_Encargo
            item.DataLancamento = varDataLancamento
            item.CodigoTipoLancamento = varCodigoTipoLancamento
            item.NumeroLancamento = varNumeroLancamento
            item.DescricaoLancamento = varDescricaoLancamento
            item.ContaPOC = varContaPOC
            item.ValorDebito = varValorDebito
            item.ValorCredito = varValorCredito
            item.FK_Escola = varFK_Escola
            item.AnoEconomico = varAnoEconomico
            item.AnulacaoDePK_LancamentoPOC = varAnulacaoDePK_LancamentoPOC
            item.FK_FolhaCofre = varFK_FolhaCofre
            ' Update cannot clear this flag to NULL. The column ends up True or False, exactly as
            ' passed.
            item.AlteracaoManual = varAlteracaoManual
            item.FK_ReqFundosMaterial = varFK_ReqFundosMaterial
            item.FK_ReqFundosPessoal = varFK_ReqFundosPessoal
            item.FK_GuiaMaterial = varFK_GuiaMaterial
            item.FK_GuiaPessoal = varFK_GuiaPessoal
            item.FK_FolhaVencimentos = varFK_FolhaVencimentos
            item.FK_OrcamentoReceitaValor = varFK_OrcamentoReceitaValor
            item.FK_OrcamentoDespesaValor = varFK_OrcamentoDespesaValor
            item.FK_RelacaoNecessidade = varFK_RelacaoNecessidade
            item.FK_POCEAmortizacoes = varFK_POCEAmortizacoes
            item.FK_POCECargaHorVenc = varFK_POCECargaHorVenc
            item.FK_RelacaoNecessidadeSASE = varFK_RelacaoNecessidadeSASE
            item.FK_EncargoSASE = varFK_EncargoSASE
            item.FK_ReceitaNaoCobrada = varFK_ReceitaNaoCobrada
            item.FK_FolhaCofreSASE = varFK_FolhaCofreSASE
            item.FK_BalancoValorSASE = varFK_BalancoValorSASE
            item.Fk_SaldosIniciais = varFk_SaldosIniciais
            item.Fk_BalancoExistencias = varFk_BalancoExistencias
            item.Fk_AquisicaoBens = varFk_AquisicaoBens
            item.Fk_AbateBens = varFk_AbateBens
            item.AnoEncerrAnalitica = varAnoEncerrAnalitica
            item.TipoEncerrAbertura = varTipoEncerrAbertura
            ' To keep the original creation data, a caller has to read CreatedOn and CreatedBy
            ' from the stored row first and pass them back in. Whatever is passed here is what
            ' gets saved.
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            ' After this line all 38 non-key columns hold argument values. Together with the key
            ' set earlier, that covers all 39 schema columns.
            item.ModifiedBy = varModifiedBy
        
            ' New() marks the record as new, so without this flag Save would insert a second row
            ' instead of writing to the row whose key was set above.
            item.IsNew = False
            ' The name is chosen the same way as in Insert: the request's user inside a web
            ' request, otherwise the thread principal.
            If System.Web.HttpContext.Current IsNot Nothing Then
                ' With IsNew False, this Save writes to the existing row identified by
                ' PK_LancamentoPOC. The user name is chosen exactly as in Insert.
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

#End Region

#Region "Typed Columns"

        ''' <summary>
        ''' Each typed column reads Schema.Columns by position. These indexes hold only while
        ''' GetTableSchema adds the columns in exactly this order. Inserting, removing or reordering
        ''' a column there shifts every index after it.
        ''' </summary>
        Public Shared ReadOnly Property PK_LancamentoPOCColumn() As TableSchema.TableColumn
            Get
                ' Index 0 is the key because PK_LancamentoPOC is the first column added.
                Return Schema.Columns(0)
            End Get
        End Property

        ''' <summary>
        ''' Index 1, because FK_Encargo is the second Columns.Add call in GetTableSchema. Counted
        ''' the same way, ValorDebito is the eighth call and so reads index 7.
        ''' </summary>
        Public Shared ReadOnly Property FK_EncargoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        ''' <summary>
        ''' Index 2 for DataLancamento. If a column were inserted before it in GetTableSchema, this
        ''' property would start returning a different column without any compile error.
        ''' </summary>
        Public Shared ReadOnly Property DataLancamentoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property CodigoTipoLancamentoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property NumeroLancamentoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property

        Public Shared ReadOnly Property DescricaoLancamentoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property

        Public Shared ReadOnly Property ContaPOCColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property

        ''' <summary>
        ''' ValorDebito is at 7 and ValorCredito at 8. Both are Double columns, and both have
        ''' MaxLength 0.
        ''' </summary>
        Public Shared ReadOnly Property ValorDebitoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property

        Public Shared ReadOnly Property ValorCreditoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property

        Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(9)
            End Get
        End Property

        Public Shared ReadOnly Property AnoEconomicoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(10)
            End Get
        End Property

        Public Shared ReadOnly Property AnulacaoDePK_LancamentoPOCColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(11)
            End Get
        End Property

        Public Shared ReadOnly Property FK_FolhaCofreColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(12)
            End Get
        End Property

        ''' <summary>
        ''' Index 13: AlteracaoManual, the only Boolean column, is the fourteenth column added.
        ''' </summary>
        Public Shared ReadOnly Property AlteracaoManualColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(13)
            End Get
        End Property

        Public Shared ReadOnly Property FK_ReqFundosMaterialColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(14)
            End Get
        End Property

        Public Shared ReadOnly Property FK_ReqFundosPessoalColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(15)
            End Get
        End Property

        Public Shared ReadOnly Property FK_GuiaMaterialColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(16)
            End Get
        End Property

        Public Shared ReadOnly Property FK_GuiaPessoalColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(17)
            End Get
        End Property

        Public Shared ReadOnly Property FK_FolhaVencimentosColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(18)
            End Get
        End Property

        Public Shared ReadOnly Property FK_OrcamentoReceitaValorColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(19)
            End Get
        End Property

        Public Shared ReadOnly Property FK_OrcamentoDespesaValorColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(20)
            End Get
        End Property

        Public Shared ReadOnly Property FK_RelacaoNecessidadeColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(21)
            End Get
        End Property

        Public Shared ReadOnly Property FK_POCEAmortizacoesColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(22)
            End Get
        End Property

        Public Shared ReadOnly Property FK_POCECargaHorVencColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(23)
            End Get
        End Property

        Public Shared ReadOnly Property FK_RelacaoNecessidadeSASEColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(24)
            End Get
        End Property

        Public Shared ReadOnly Property FK_EncargoSASEColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(25)
            End Get
        End Property

        Public Shared ReadOnly Property FK_ReceitaNaoCobradaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(26)
            End Get
        End Property

        Public Shared ReadOnly Property FK_FolhaCofreSASEColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(27)
            End Get
        End Property

        Public Shared ReadOnly Property FK_BalancoValorSASEColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(28)
            End Get
        End Property

        ''' <summary>
        ''' Index 29 is Fk_SaldosIniciais, the first of the four Fk_ columns, which occupy positions
        ''' 29 to 32.
        ''' </summary>
        Public Shared ReadOnly Property Fk_SaldosIniciaisColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(29)
            End Get
        End Property

        Public Shared ReadOnly Property Fk_BalancoExistenciasColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(30)
            End Get
        End Property

        Public Shared ReadOnly Property Fk_AquisicaoBensColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(31)
            End Get
        End Property

        Public Shared ReadOnly Property Fk_AbateBensColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(32)
            End Get
        End Property

        Public Shared ReadOnly Property AnoEncerrAnaliticaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(33)
            End Get
        End Property

        ''' <summary>
        ''' Index 34 is TipoEncerrAbertura. CreatedOn, CreatedBy, ModifiedOn and ModifiedBy follow
        ''' it at 35 to 38.
        ''' </summary>
        Public Shared ReadOnly Property TipoEncerrAberturaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(34)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(35)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(36)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(37)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
            Get
                ' Index 38 is the last of the 39 columns added, so the table has exactly 39
                ' columns in this order.
                Return Schema.Columns(38)
            End Get
        End Property

#End Region

#Region "Columns Struct"
        ''' <summary>
        ''' The structure serves only as a holder for the column name strings. The properties pass
        ''' these strings to GetColumnValue and SetColumnValue, and callers can pass them to the
        ''' column-value constructor.
        ''' </summary>
        Public Structure Columns
            
            ''' <summary>
            ''' A Visual Basic Structure must declare at least one instance member. This field
            ''' exists only to meet that rule; the shared name strings carry the content.
            ''' </summary>
            Dim x As Integer
        
            ''' <summary>
            ''' Each string must match the ColumnName set in GetTableSchema character for character,
            ''' including the mixed "FK_" and "Fk_" prefixes. The property accessors look columns up
            ''' by these names, and the compiler cannot catch a mismatch.
            ''' </summary>
            Public Shared PK_LancamentoPOC As String = "PK_LancamentoPOC"
            ''' <summary>
            ''' These are Shared fields, not Const or ReadOnly, so they are read at run time on
            ''' every property access. Each lookup uses whatever string the field holds at that
            ''' moment.
            ''' </summary>
            Public Shared FK_Encargo As String = "FK_Encargo"
            Public Shared DataLancamento As String = "DataLancamento"
            Public Shared CodigoTipoLancamento As String = "CodigoTipoLancamento"
            Public Shared NumeroLancamento As String = "NumeroLancamento"
            Public Shared DescricaoLancamento As String = "DescricaoLancamento"
            Public Shared ContaPOC As String = "ContaPOC"
            Public Shared ValorDebito As String = "ValorDebito"
            Public Shared ValorCredito As String = "ValorCredito"
            Public Shared FK_Escola As String = "FK_Escola"
            Public Shared AnoEconomico As String = "AnoEconomico"
            ''' <summary>
            ''' AnulacaoDePK_LancamentoPOC contains the key column's name inside it. Because columns
            ''' are looked up by the full string, the two names never match each other.
            ''' </summary>
            Public Shared AnulacaoDePK_LancamentoPOC As String = "AnulacaoDePK_LancamentoPOC"
            Public Shared FK_FolhaCofre As String = "FK_FolhaCofre"
            Public Shared AlteracaoManual As String = "AlteracaoManual"
            Public Shared FK_ReqFundosMaterial As String = "FK_ReqFundosMaterial"
            Public Shared FK_ReqFundosPessoal As String = "FK_ReqFundosPessoal"
            Public Shared FK_GuiaMaterial As String = "FK_GuiaMaterial"
            Public Shared FK_GuiaPessoal As String = "FK_GuiaPessoal"
            Public Shared FK_FolhaVencimentos As String = "FK_FolhaVencimentos"
            Public Shared FK_OrcamentoReceitaValor As String = "FK_OrcamentoReceitaValor"
            Public Shared FK_OrcamentoDespesaValor As String = "FK_OrcamentoDespesaValor"
            Public Shared FK_RelacaoNecessidade As String = "FK_RelacaoNecessidade"
            Public Shared FK_POCEAmortizacoes As String = "FK_POCEAmortizacoes"
            Public Shared FK_POCECargaHorVenc As String = "FK_POCECargaHorVenc"
            Public Shared FK_RelacaoNecessidadeSASE As String = "FK_RelacaoNecessidadeSASE"
            Public Shared FK_EncargoSASE As String = "FK_EncargoSASE"
            Public Shared FK_ReceitaNaoCobrada As String = "FK_ReceitaNaoCobrada"
            Public Shared FK_FolhaCofreSASE As String = "FK_FolhaCofreSASE"
            Public Shared FK_BalancoValorSASE As String = "FK_BalancoValorSASE"
            ''' <summary>
            ''' From here to Fk_AbateBens, the strings use the lowercase-k spelling, matching the
            ''' ColumnName values set in GetTableSchema for those four columns.
            ''' </summary>
            Public Shared Fk_SaldosIniciais As String = "Fk_SaldosIniciais"
            Public Shared Fk_BalancoExistencias As String = "Fk_BalancoExistencias"
            Public Shared Fk_AquisicaoBens As String = "Fk_AquisicaoBens"
            Public Shared Fk_AbateBens As String = "Fk_AbateBens"
            Public Shared AnoEncerrAnalitica As String = "AnoEncerrAnalitica"
            Public Shared TipoEncerrAbertura As String = "TipoEncerrAbertura"
            Public Shared CreatedOn As String = "CreatedOn"
            Public Shared CreatedBy As String = "CreatedBy"
            Public Shared ModifiedOn As String = "ModifiedOn"
            ''' <summary>
            ''' This is the last of the 39 name strings. There is one string per schema column, in
            ''' the same order as the Columns.Add calls.
            ''' </summary>
            Public Shared ModifiedBy As String = "ModifiedBy"

        End Structure
#End Region
    End Class
End Namespace
