' Stands in for RelacaoNecessidade, the other product's SubSonic record of table R_RelacaoNecessidades in its school social-action (SASE) database; columns and members its callers here use only.
Imports SubSonic

Namespace InovarDal.DALSASE

    <Serializable()> _
    Public Class RelacaoNecessidade
        Inherits ActiveRecord(Of RelacaoNecessidade)

        Public Sub New()
            SetSQLProps()
            MarkNew()
        End Sub

        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            LoadByKey(keyID)
        End Sub

        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            LoadByParam(columnName, columnValue)
        End Sub

        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub

        Public Shared ReadOnly Property Schema() As TableSchema.Table
            Get
                If BaseSchema Is Nothing Then SetSQLProps()
                Return BaseSchema
            End Get
        End Property

        Private Shared Sub GetTableSchema()
            If Not IsSchemaInitialized Then
                Dim tblSchema As New TableSchema.Table("R_RelacaoNecessidades", TableType.Table, DataService.GetInstance("SubSonicProviderInovarAse"))
                tblSchema.Columns = New TableSchema.TableColumnCollection()
                tblSchema.SchemaName = "dbo"
                Dim colvarPk_RelacaoNecessidade As New TableSchema.TableColumn(tblSchema)
                colvarPk_RelacaoNecessidade.ColumnName = "Pk_RelacaoNecessidade"
                colvarPk_RelacaoNecessidade.DataType = DbType.Int32
                colvarPk_RelacaoNecessidade.IsPrimaryKey = True
                colvarPk_RelacaoNecessidade.AutoIncrement = True
                colvarPk_RelacaoNecessidade.IsNullable = False
                tblSchema.Columns.Add(colvarPk_RelacaoNecessidade)
                Dim colvarAnoEconomico As New TableSchema.TableColumn(tblSchema)
                colvarAnoEconomico.ColumnName = "AnoEconomico"
                colvarAnoEconomico.DataType = DbType.Int32
                colvarAnoEconomico.IsPrimaryKey = False
                colvarAnoEconomico.AutoIncrement = False
                colvarAnoEconomico.IsNullable = True
                tblSchema.Columns.Add(colvarAnoEconomico)
                Dim colvarAtividade As New TableSchema.TableColumn(tblSchema)
                colvarAtividade.ColumnName = "Atividade"
                colvarAtividade.DataType = DbType.String
                colvarAtividade.IsPrimaryKey = False
                colvarAtividade.AutoIncrement = False
                colvarAtividade.IsNullable = True
                tblSchema.Columns.Add(colvarAtividade)
                Dim colvarClEconomica As New TableSchema.TableColumn(tblSchema)
                colvarClEconomica.ColumnName = "ClEconomica"
                colvarClEconomica.DataType = DbType.String
                colvarClEconomica.IsPrimaryKey = False
                colvarClEconomica.AutoIncrement = False
                colvarClEconomica.IsNullable = True
                tblSchema.Columns.Add(colvarClEconomica)
                Dim colvarCodigo As New TableSchema.TableColumn(tblSchema)
                colvarCodigo.ColumnName = "Codigo"
                colvarCodigo.DataType = DbType.String
                colvarCodigo.IsPrimaryKey = False
                colvarCodigo.AutoIncrement = False
                colvarCodigo.IsNullable = True
                tblSchema.Columns.Add(colvarCodigo)
                Dim colvarDataAutorizacao As New TableSchema.TableColumn(tblSchema)
                colvarDataAutorizacao.ColumnName = "DataAutorizacao"
                colvarDataAutorizacao.DataType = DbType.DateTime
                colvarDataAutorizacao.IsPrimaryKey = False
                colvarDataAutorizacao.AutoIncrement = False
                colvarDataAutorizacao.IsNullable = True
                tblSchema.Columns.Add(colvarDataAutorizacao)
                Dim colvarDataCabimentacao As New TableSchema.TableColumn(tblSchema)
                colvarDataCabimentacao.ColumnName = "DataCabimentacao"
                colvarDataCabimentacao.DataType = DbType.DateTime
                colvarDataCabimentacao.IsPrimaryKey = False
                colvarDataCabimentacao.AutoIncrement = False
                colvarDataCabimentacao.IsNullable = True
                tblSchema.Columns.Add(colvarDataCabimentacao)
                Dim colvarDataEconomato As New TableSchema.TableColumn(tblSchema)
                colvarDataEconomato.ColumnName = "DataEconomato"
                colvarDataEconomato.DataType = DbType.DateTime
                colvarDataEconomato.IsPrimaryKey = False
                colvarDataEconomato.AutoIncrement = False
                colvarDataEconomato.IsNullable = True
                tblSchema.Columns.Add(colvarDataEconomato)
                Dim colvarDataRelacao As New TableSchema.TableColumn(tblSchema)
                colvarDataRelacao.ColumnName = "DataRelacao"
                colvarDataRelacao.DataType = DbType.DateTime
                colvarDataRelacao.IsPrimaryKey = False
                colvarDataRelacao.AutoIncrement = False
                colvarDataRelacao.IsNullable = True
                tblSchema.Columns.Add(colvarDataRelacao)
                Dim colvarEncerrada As New TableSchema.TableColumn(tblSchema)
                colvarEncerrada.ColumnName = "Encerrada"
                colvarEncerrada.DataType = DbType.Boolean
                colvarEncerrada.IsPrimaryKey = False
                colvarEncerrada.AutoIncrement = False
                colvarEncerrada.IsNullable = True
                tblSchema.Columns.Add(colvarEncerrada)
                Dim colvarFf As New TableSchema.TableColumn(tblSchema)
                colvarFf.ColumnName = "Ff"
                colvarFf.DataType = DbType.String
                colvarFf.IsPrimaryKey = False
                colvarFf.AutoIncrement = False
                colvarFf.IsNullable = True
                tblSchema.Columns.Add(colvarFf)
                Dim colvarFk_ClEconomica As New TableSchema.TableColumn(tblSchema)
                colvarFk_ClEconomica.ColumnName = "Fk_ClEconomica"
                colvarFk_ClEconomica.DataType = DbType.Int32
                colvarFk_ClEconomica.IsPrimaryKey = False
                colvarFk_ClEconomica.AutoIncrement = False
                colvarFk_ClEconomica.IsNullable = True
                tblSchema.Columns.Add(colvarFk_ClEconomica)
                Dim colvarFk_Escola As New TableSchema.TableColumn(tblSchema)
                colvarFk_Escola.ColumnName = "Fk_Escola"
                colvarFk_Escola.DataType = DbType.Int32
                colvarFk_Escola.IsPrimaryKey = False
                colvarFk_Escola.AutoIncrement = False
                colvarFk_Escola.IsNullable = True
                tblSchema.Columns.Add(colvarFk_Escola)
                Dim colvarFk_Folio As New TableSchema.TableColumn(tblSchema)
                colvarFk_Folio.ColumnName = "Fk_Folio"
                colvarFk_Folio.DataType = DbType.Int32
                colvarFk_Folio.IsPrimaryKey = False
                colvarFk_Folio.AutoIncrement = False
                colvarFk_Folio.IsNullable = True
                tblSchema.Columns.Add(colvarFk_Folio)
                Dim colvarFk_Requisitante As New TableSchema.TableColumn(tblSchema)
                colvarFk_Requisitante.ColumnName = "Fk_Requisitante"
                colvarFk_Requisitante.DataType = DbType.Int32
                colvarFk_Requisitante.IsPrimaryKey = False
                colvarFk_Requisitante.AutoIncrement = False
                colvarFk_Requisitante.IsNullable = True
                tblSchema.Columns.Add(colvarFk_Requisitante)
                Dim colvarFk_Sector As New TableSchema.TableColumn(tblSchema)
                colvarFk_Sector.ColumnName = "Fk_Sector"
                colvarFk_Sector.DataType = DbType.Int32
                colvarFk_Sector.IsPrimaryKey = False
                colvarFk_Sector.AutoIncrement = False
                colvarFk_Sector.IsNullable = True
                tblSchema.Columns.Add(colvarFk_Sector)
                Dim colvarNumero As New TableSchema.TableColumn(tblSchema)
                colvarNumero.ColumnName = "Numero"
                colvarNumero.DataType = DbType.Int32
                colvarNumero.IsPrimaryKey = False
                colvarNumero.AutoIncrement = False
                colvarNumero.IsNullable = True
                tblSchema.Columns.Add(colvarNumero)
                Dim colvarObservacoesAutorizacao As New TableSchema.TableColumn(tblSchema)
                colvarObservacoesAutorizacao.ColumnName = "ObservacoesAutorizacao"
                colvarObservacoesAutorizacao.DataType = DbType.String
                colvarObservacoesAutorizacao.IsPrimaryKey = False
                colvarObservacoesAutorizacao.AutoIncrement = False
                colvarObservacoesAutorizacao.IsNullable = True
                tblSchema.Columns.Add(colvarObservacoesAutorizacao)
                Dim colvarObservacoesCabimentacao As New TableSchema.TableColumn(tblSchema)
                colvarObservacoesCabimentacao.ColumnName = "ObservacoesCabimentacao"
                colvarObservacoesCabimentacao.DataType = DbType.String
                colvarObservacoesCabimentacao.IsPrimaryKey = False
                colvarObservacoesCabimentacao.AutoIncrement = False
                colvarObservacoesCabimentacao.IsNullable = True
                tblSchema.Columns.Add(colvarObservacoesCabimentacao)
                Dim colvarObservacoesEconomato As New TableSchema.TableColumn(tblSchema)
                colvarObservacoesEconomato.ColumnName = "ObservacoesEconomato"
                colvarObservacoesEconomato.DataType = DbType.String
                colvarObservacoesEconomato.IsPrimaryKey = False
                colvarObservacoesEconomato.AutoIncrement = False
                colvarObservacoesEconomato.IsNullable = True
                tblSchema.Columns.Add(colvarObservacoesEconomato)
                Dim colvarObservacoesRelacao As New TableSchema.TableColumn(tblSchema)
                colvarObservacoesRelacao.ColumnName = "ObservacoesRelacao"
                colvarObservacoesRelacao.DataType = DbType.String
                colvarObservacoesRelacao.IsPrimaryKey = False
                colvarObservacoesRelacao.AutoIncrement = False
                colvarObservacoesRelacao.IsNullable = True
                tblSchema.Columns.Add(colvarObservacoesRelacao)
                BaseSchema = tblSchema
                DataService.Providers("SubSonicProviderInovarAse").AddSchema("R_RelacaoNecessidades", tblSchema)
            End If
        End Sub

        Public Property AnoEconomico() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.AnoEconomico)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.AnoEconomico, value)
            End Set
        End Property

        Public Property Atividade() As String
            Get
                Return GetColumnValue(Of String)(Columns.Atividade)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Atividade, value)
            End Set
        End Property

        Public Property ClEconomica() As String
            Get
                Return GetColumnValue(Of String)(Columns.ClEconomica)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.ClEconomica, value)
            End Set
        End Property

        Public Property Codigo() As String
            Get
                Return GetColumnValue(Of String)(Columns.Codigo)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Codigo, value)
            End Set
        End Property

        Public Property DataAutorizacao() As DateTime
            Get
                Return GetColumnValue(Of DateTime)(Columns.DataAutorizacao)
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.DataAutorizacao, value)
            End Set
        End Property

        Public Property DataCabimentacao() As DateTime
            Get
                Return GetColumnValue(Of DateTime)(Columns.DataCabimentacao)
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.DataCabimentacao, value)
            End Set
        End Property

        Public Property DataEconomato() As DateTime
            Get
                Return GetColumnValue(Of DateTime)(Columns.DataEconomato)
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.DataEconomato, value)
            End Set
        End Property

        Public Property DataRelacao() As DateTime
            Get
                Return GetColumnValue(Of DateTime)(Columns.DataRelacao)
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.DataRelacao, value)
            End Set
        End Property

        ''' <summary>False when the column is NULL (then DataRelacao reads as the type's default); setting False stores NULL.</summary>
        Public Property DataRelacaoHasValue() As Boolean
            Get
                Return GetColumnValue(Of DateTime?)(Columns.DataRelacao).HasValue
            End Get
            Set(ByVal value As Boolean)
                If Not value Then
                    SetColumnValue(Columns.DataRelacao, Nothing)
                ElseIf Not GetColumnValue(Of DateTime?)(Columns.DataRelacao).HasValue Then
                    SetColumnValue(Columns.DataRelacao, New DateTime())
                End If
            End Set
        End Property

        Public Property Encerrada() As Boolean
            Get
                Return GetColumnValue(Of Boolean)(Columns.Encerrada)
            End Get
            Set(ByVal value As Boolean)
                SetColumnValue(Columns.Encerrada, value)
            End Set
        End Property

        Public Property Ff() As String
            Get
                Return GetColumnValue(Of String)(Columns.Ff)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Ff, value)
            End Set
        End Property

        Public Property Fk_ClEconomica() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.Fk_ClEconomica)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.Fk_ClEconomica, value)
            End Set
        End Property

        Public Property Fk_Escola() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.Fk_Escola)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.Fk_Escola, value)
            End Set
        End Property

        Public Property Fk_Folio() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.Fk_Folio)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.Fk_Folio, value)
            End Set
        End Property

        Public Property Fk_Requisitante() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.Fk_Requisitante)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.Fk_Requisitante, value)
            End Set
        End Property

        Public Property Fk_Sector() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.Fk_Sector)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.Fk_Sector, value)
            End Set
        End Property

        Public Property Numero() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.Numero)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.Numero, value)
            End Set
        End Property

        Public Property ObservacoesAutorizacao() As String
            Get
                Return GetColumnValue(Of String)(Columns.ObservacoesAutorizacao)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.ObservacoesAutorizacao, value)
            End Set
        End Property

        Public Property ObservacoesCabimentacao() As String
            Get
                Return GetColumnValue(Of String)(Columns.ObservacoesCabimentacao)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.ObservacoesCabimentacao, value)
            End Set
        End Property

        Public Property ObservacoesEconomato() As String
            Get
                Return GetColumnValue(Of String)(Columns.ObservacoesEconomato)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.ObservacoesEconomato, value)
            End Set
        End Property

        Public Property ObservacoesRelacao() As String
            Get
                Return GetColumnValue(Of String)(Columns.ObservacoesRelacao)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.ObservacoesRelacao, value)
            End Set
        End Property

        Public Property Pk_RelacaoNecessidade() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.Pk_RelacaoNecessidade)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.Pk_RelacaoNecessidade, value)
            End Set
        End Property

        Public Shared ReadOnly Property AnoEconomicoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property AtividadeColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property ClEconomicaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property DataAutorizacaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property

        Public Shared ReadOnly Property DataCabimentacaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property

        Public Shared ReadOnly Property DataRelacaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property

        Public Shared ReadOnly Property EncerradaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(9)
            End Get
        End Property

        Public Shared ReadOnly Property FfColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(10)
            End Get
        End Property

        Public Shared ReadOnly Property Fk_ClEconomicaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(11)
            End Get
        End Property

        Public Shared ReadOnly Property Fk_EscolaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(12)
            End Get
        End Property

        Public Shared ReadOnly Property Fk_FolioColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(13)
            End Get
        End Property

        Public Shared ReadOnly Property NumeroColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(16)
            End Get
        End Property

        Public Shared ReadOnly Property Pk_RelacaoNecessidadeColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        Public Structure Columns
            Dim x As Integer
            Public Shared Pk_RelacaoNecessidade As String = "Pk_RelacaoNecessidade"
            Public Shared AnoEconomico As String = "AnoEconomico"
            Public Shared Atividade As String = "Atividade"
            Public Shared ClEconomica As String = "ClEconomica"
            Public Shared Codigo As String = "Codigo"
            Public Shared DataAutorizacao As String = "DataAutorizacao"
            Public Shared DataCabimentacao As String = "DataCabimentacao"
            Public Shared DataEconomato As String = "DataEconomato"
            Public Shared DataRelacao As String = "DataRelacao"
            Public Shared Encerrada As String = "Encerrada"
            Public Shared Ff As String = "Ff"
            Public Shared Fk_ClEconomica As String = "Fk_ClEconomica"
            Public Shared Fk_Escola As String = "Fk_Escola"
            Public Shared Fk_Folio As String = "Fk_Folio"
            Public Shared Fk_Requisitante As String = "Fk_Requisitante"
            Public Shared Fk_Sector As String = "Fk_Sector"
            Public Shared Numero As String = "Numero"
            Public Shared ObservacoesAutorizacao As String = "ObservacoesAutorizacao"
            Public Shared ObservacoesCabimentacao As String = "ObservacoesCabimentacao"
            Public Shared ObservacoesEconomato As String = "ObservacoesEconomato"
            Public Shared ObservacoesRelacao As String = "ObservacoesRelacao"
        End Structure
    End Class

End Namespace
