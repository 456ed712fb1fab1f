' Stands in for Encargo, the other product's SubSonic record of table M_Encargo in its school social-action (SASE) database; columns and members its callers here use only.
Imports SubSonic

Namespace InovarDal.DALSASE

    <Serializable()> _
    Public Class Encargo
        Inherits ActiveRecord(Of Encargo)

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
                Dim tblSchema As New TableSchema.Table("M_Encargo", TableType.Table, DataService.GetInstance("SubSonicProviderInovarAse"))
                tblSchema.Columns = New TableSchema.TableColumnCollection()
                tblSchema.SchemaName = "dbo"
                Dim colvarPk_Encargo As New TableSchema.TableColumn(tblSchema)
                colvarPk_Encargo.ColumnName = "Pk_Encargo"
                colvarPk_Encargo.DataType = DbType.Int32
                colvarPk_Encargo.IsPrimaryKey = True
                colvarPk_Encargo.AutoIncrement = True
                colvarPk_Encargo.IsNullable = False
                tblSchema.Columns.Add(colvarPk_Encargo)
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
                Dim colvarCodigoRDF As New TableSchema.TableColumn(tblSchema)
                colvarCodigoRDF.ColumnName = "CodigoRDF"
                colvarCodigoRDF.DataType = DbType.String
                colvarCodigoRDF.IsPrimaryKey = False
                colvarCodigoRDF.AutoIncrement = False
                colvarCodigoRDF.IsNullable = True
                tblSchema.Columns.Add(colvarCodigoRDF)
                Dim colvarCodigoRequisicao As New TableSchema.TableColumn(tblSchema)
                colvarCodigoRequisicao.ColumnName = "CodigoRequisicao"
                colvarCodigoRequisicao.DataType = DbType.String
                colvarCodigoRequisicao.IsPrimaryKey = False
                colvarCodigoRequisicao.AutoIncrement = False
                colvarCodigoRequisicao.IsNullable = True
                tblSchema.Columns.Add(colvarCodigoRequisicao)
                Dim colvarDataAutorizacaoPagam As New TableSchema.TableColumn(tblSchema)
                colvarDataAutorizacaoPagam.ColumnName = "DataAutorizacaoPagam"
                colvarDataAutorizacaoPagam.DataType = DbType.DateTime
                colvarDataAutorizacaoPagam.IsPrimaryKey = False
                colvarDataAutorizacaoPagam.AutoIncrement = False
                colvarDataAutorizacaoPagam.IsNullable = True
                tblSchema.Columns.Add(colvarDataAutorizacaoPagam)
                Dim colvarDataDeCompromisso As New TableSchema.TableColumn(tblSchema)
                colvarDataDeCompromisso.ColumnName = "DataDeCompromisso"
                colvarDataDeCompromisso.DataType = DbType.DateTime
                colvarDataDeCompromisso.IsPrimaryKey = False
                colvarDataDeCompromisso.AutoIncrement = False
                colvarDataDeCompromisso.IsNullable = True
                tblSchema.Columns.Add(colvarDataDeCompromisso)
                Dim colvarDataFatura As New TableSchema.TableColumn(tblSchema)
                colvarDataFatura.ColumnName = "DataFatura"
                colvarDataFatura.DataType = DbType.DateTime
                colvarDataFatura.IsPrimaryKey = False
                colvarDataFatura.AutoIncrement = False
                colvarDataFatura.IsNullable = True
                tblSchema.Columns.Add(colvarDataFatura)
                Dim colvarDataPagamento As New TableSchema.TableColumn(tblSchema)
                colvarDataPagamento.ColumnName = "DataPagamento"
                colvarDataPagamento.DataType = DbType.DateTime
                colvarDataPagamento.IsPrimaryKey = False
                colvarDataPagamento.AutoIncrement = False
                colvarDataPagamento.IsNullable = True
                tblSchema.Columns.Add(colvarDataPagamento)
                Dim colvarDataRDF As New TableSchema.TableColumn(tblSchema)
                colvarDataRDF.ColumnName = "DataRDF"
                colvarDataRDF.DataType = DbType.DateTime
                colvarDataRDF.IsPrimaryKey = False
                colvarDataRDF.AutoIncrement = False
                colvarDataRDF.IsNullable = True
                tblSchema.Columns.Add(colvarDataRDF)
                Dim colvarDataRequisicao As New TableSchema.TableColumn(tblSchema)
                colvarDataRequisicao.ColumnName = "DataRequisicao"
                colvarDataRequisicao.DataType = DbType.DateTime
                colvarDataRequisicao.IsPrimaryKey = False
                colvarDataRequisicao.AutoIncrement = False
                colvarDataRequisicao.IsNullable = True
                tblSchema.Columns.Add(colvarDataRequisicao)
                Dim colvarExtraOrcamental As New TableSchema.TableColumn(tblSchema)
                colvarExtraOrcamental.ColumnName = "ExtraOrcamental"
                colvarExtraOrcamental.DataType = DbType.Boolean
                colvarExtraOrcamental.IsPrimaryKey = False
                colvarExtraOrcamental.AutoIncrement = False
                colvarExtraOrcamental.IsNullable = True
                tblSchema.Columns.Add(colvarExtraOrcamental)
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
                Dim colvarFk_EncargoEstornado As New TableSchema.TableColumn(tblSchema)
                colvarFk_EncargoEstornado.ColumnName = "Fk_EncargoEstornado"
                colvarFk_EncargoEstornado.DataType = DbType.Int32
                colvarFk_EncargoEstornado.IsPrimaryKey = False
                colvarFk_EncargoEstornado.AutoIncrement = False
                colvarFk_EncargoEstornado.IsNullable = True
                tblSchema.Columns.Add(colvarFk_EncargoEstornado)
                Dim colvarFk_Escola As New TableSchema.TableColumn(tblSchema)
                colvarFk_Escola.ColumnName = "Fk_Escola"
                colvarFk_Escola.DataType = DbType.Int32
                colvarFk_Escola.IsPrimaryKey = False
                colvarFk_Escola.AutoIncrement = False
                colvarFk_Escola.IsNullable = True
                tblSchema.Columns.Add(colvarFk_Escola)
                Dim colvarFk_FolhaCofre As New TableSchema.TableColumn(tblSchema)
                colvarFk_FolhaCofre.ColumnName = "Fk_FolhaCofre"
                colvarFk_FolhaCofre.DataType = DbType.Int32
                colvarFk_FolhaCofre.IsPrimaryKey = False
                colvarFk_FolhaCofre.AutoIncrement = False
                colvarFk_FolhaCofre.IsNullable = True
                tblSchema.Columns.Add(colvarFk_FolhaCofre)
                Dim colvarFk_FolhaCofreMovimento As New TableSchema.TableColumn(tblSchema)
                colvarFk_FolhaCofreMovimento.ColumnName = "Fk_FolhaCofreMovimento"
                colvarFk_FolhaCofreMovimento.DataType = DbType.Int32
                colvarFk_FolhaCofreMovimento.IsPrimaryKey = False
                colvarFk_FolhaCofreMovimento.AutoIncrement = False
                colvarFk_FolhaCofreMovimento.IsNullable = True
                tblSchema.Columns.Add(colvarFk_FolhaCofreMovimento)
                Dim colvarFk_Folio As New TableSchema.TableColumn(tblSchema)
                colvarFk_Folio.ColumnName = "Fk_Folio"
                colvarFk_Folio.DataType = DbType.Int32
                colvarFk_Folio.IsPrimaryKey = False
                colvarFk_Folio.AutoIncrement = False
                colvarFk_Folio.IsNullable = True
                tblSchema.Columns.Add(colvarFk_Folio)
                Dim colvarFk_FormaPagamento As New TableSchema.TableColumn(tblSchema)
                colvarFk_FormaPagamento.ColumnName = "Fk_FormaPagamento"
                colvarFk_FormaPagamento.DataType = DbType.Int32
                colvarFk_FormaPagamento.IsPrimaryKey = False
                colvarFk_FormaPagamento.AutoIncrement = False
                colvarFk_FormaPagamento.IsNullable = True
                tblSchema.Columns.Add(colvarFk_FormaPagamento)
                Dim colvarFk_Fornecedor As New TableSchema.TableColumn(tblSchema)
                colvarFk_Fornecedor.ColumnName = "Fk_Fornecedor"
                colvarFk_Fornecedor.DataType = DbType.Int32
                colvarFk_Fornecedor.IsPrimaryKey = False
                colvarFk_Fornecedor.AutoIncrement = False
                colvarFk_Fornecedor.IsNullable = True
                tblSchema.Columns.Add(colvarFk_Fornecedor)
                Dim colvarFk_RubricaColuna6 As New TableSchema.TableColumn(tblSchema)
                colvarFk_RubricaColuna6.ColumnName = "Fk_RubricaColuna6"
                colvarFk_RubricaColuna6.DataType = DbType.Int32
                colvarFk_RubricaColuna6.IsPrimaryKey = False
                colvarFk_RubricaColuna6.AutoIncrement = False
                colvarFk_RubricaColuna6.IsNullable = True
                tblSchema.Columns.Add(colvarFk_RubricaColuna6)
                Dim colvarFk_Setor As New TableSchema.TableColumn(tblSchema)
                colvarFk_Setor.ColumnName = "Fk_Setor"
                colvarFk_Setor.DataType = DbType.Int32
                colvarFk_Setor.IsPrimaryKey = False
                colvarFk_Setor.AutoIncrement = False
                colvarFk_Setor.IsNullable = True
                tblSchema.Columns.Add(colvarFk_Setor)
                Dim colvarNumAutorizacao As New TableSchema.TableColumn(tblSchema)
                colvarNumAutorizacao.ColumnName = "NumAutorizacao"
                colvarNumAutorizacao.DataType = DbType.Int32
                colvarNumAutorizacao.IsPrimaryKey = False
                colvarNumAutorizacao.AutoIncrement = False
                colvarNumAutorizacao.IsNullable = True
                tblSchema.Columns.Add(colvarNumAutorizacao)
                Dim colvarNumExtraO As New TableSchema.TableColumn(tblSchema)
                colvarNumExtraO.ColumnName = "NumExtraO"
                colvarNumExtraO.DataType = DbType.Int32
                colvarNumExtraO.IsPrimaryKey = False
                colvarNumExtraO.AutoIncrement = False
                colvarNumExtraO.IsNullable = True
                tblSchema.Columns.Add(colvarNumExtraO)
                Dim colvarNumeroDeCompromisso As New TableSchema.TableColumn(tblSchema)
                colvarNumeroDeCompromisso.ColumnName = "NumeroDeCompromisso"
                colvarNumeroDeCompromisso.DataType = DbType.Int32
                colvarNumeroDeCompromisso.IsPrimaryKey = False
                colvarNumeroDeCompromisso.AutoIncrement = False
                colvarNumeroDeCompromisso.IsNullable = True
                tblSchema.Columns.Add(colvarNumeroDeCompromisso)
                Dim colvarNumeroFatura As New TableSchema.TableColumn(tblSchema)
                colvarNumeroFatura.ColumnName = "NumeroFatura"
                colvarNumeroFatura.DataType = DbType.String
                colvarNumeroFatura.IsPrimaryKey = False
                colvarNumeroFatura.AutoIncrement = False
                colvarNumeroFatura.IsNullable = True
                tblSchema.Columns.Add(colvarNumeroFatura)
                Dim colvarNumeroRDF As New TableSchema.TableColumn(tblSchema)
                colvarNumeroRDF.ColumnName = "NumeroRDF"
                colvarNumeroRDF.DataType = DbType.Int32
                colvarNumeroRDF.IsPrimaryKey = False
                colvarNumeroRDF.AutoIncrement = False
                colvarNumeroRDF.IsNullable = True
                tblSchema.Columns.Add(colvarNumeroRDF)
                Dim colvarNumeroRequisicao As New TableSchema.TableColumn(tblSchema)
                colvarNumeroRequisicao.ColumnName = "NumeroRequisicao"
                colvarNumeroRequisicao.DataType = DbType.Int32
                colvarNumeroRequisicao.IsPrimaryKey = False
                colvarNumeroRequisicao.AutoIncrement = False
                colvarNumeroRequisicao.IsNullable = True
                tblSchema.Columns.Add(colvarNumeroRequisicao)
                Dim colvarObservacoes As New TableSchema.TableColumn(tblSchema)
                colvarObservacoes.ColumnName = "Observacoes"
                colvarObservacoes.DataType = DbType.String
                colvarObservacoes.IsPrimaryKey = False
                colvarObservacoes.AutoIncrement = False
                colvarObservacoes.IsNullable = True
                tblSchema.Columns.Add(colvarObservacoes)
                Dim colvarValorTotalComIva As New TableSchema.TableColumn(tblSchema)
                colvarValorTotalComIva.ColumnName = "ValorTotalComIva"
                colvarValorTotalComIva.DataType = DbType.Decimal
                colvarValorTotalComIva.IsPrimaryKey = False
                colvarValorTotalComIva.AutoIncrement = False
                colvarValorTotalComIva.IsNullable = True
                tblSchema.Columns.Add(colvarValorTotalComIva)
                Dim colvarValorTotalComIvaInicial As New TableSchema.TableColumn(tblSchema)
                colvarValorTotalComIvaInicial.ColumnName = "ValorTotalComIvaInicial"
                colvarValorTotalComIvaInicial.DataType = DbType.Decimal
                colvarValorTotalComIvaInicial.IsPrimaryKey = False
                colvarValorTotalComIvaInicial.AutoIncrement = False
                colvarValorTotalComIvaInicial.IsNullable = True
                tblSchema.Columns.Add(colvarValorTotalComIvaInicial)
                Dim colvarValorTotalIva As New TableSchema.TableColumn(tblSchema)
                colvarValorTotalIva.ColumnName = "ValorTotalIva"
                colvarValorTotalIva.DataType = DbType.Decimal
                colvarValorTotalIva.IsPrimaryKey = False
                colvarValorTotalIva.AutoIncrement = False
                colvarValorTotalIva.IsNullable = True
                tblSchema.Columns.Add(colvarValorTotalIva)
                Dim colvarValorTotalIvaInicial As New TableSchema.TableColumn(tblSchema)
                colvarValorTotalIvaInicial.ColumnName = "ValorTotalIvaInicial"
                colvarValorTotalIvaInicial.DataType = DbType.Decimal
                colvarValorTotalIvaInicial.IsPrimaryKey = False
                colvarValorTotalIvaInicial.AutoIncrement = False
                colvarValorTotalIvaInicial.IsNullable = True
                tblSchema.Columns.Add(colvarValorTotalIvaInicial)
                Dim colvarValorTotalSemIva As New TableSchema.TableColumn(tblSchema)
                colvarValorTotalSemIva.ColumnName = "ValorTotalSemIva"
                colvarValorTotalSemIva.DataType = DbType.Decimal
                colvarValorTotalSemIva.IsPrimaryKey = False
                colvarValorTotalSemIva.AutoIncrement = False
                colvarValorTotalSemIva.IsNullable = True
                tblSchema.Columns.Add(colvarValorTotalSemIva)
                Dim colvarValorTotalSemIvaInicial As New TableSchema.TableColumn(tblSchema)
                colvarValorTotalSemIvaInicial.ColumnName = "ValorTotalSemIvaInicial"
                colvarValorTotalSemIvaInicial.DataType = DbType.Decimal
                colvarValorTotalSemIvaInicial.IsPrimaryKey = False
                colvarValorTotalSemIvaInicial.AutoIncrement = False
                colvarValorTotalSemIvaInicial.IsNullable = True
                tblSchema.Columns.Add(colvarValorTotalSemIvaInicial)
                BaseSchema = tblSchema
                DataService.Providers("SubSonicProviderInovarAse").AddSchema("M_Encargo", tblSchema)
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

        Public Property CodigoRDF() As String
            Get
                Return GetColumnValue(Of String)(Columns.CodigoRDF)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.CodigoRDF, value)
            End Set
        End Property

        Public Property CodigoRequisicao() As String
            Get
                Return GetColumnValue(Of String)(Columns.CodigoRequisicao)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.CodigoRequisicao, value)
            End Set
        End Property

        Public Property DataAutorizacaoPagam() As DateTime
            Get
                Return GetColumnValue(Of DateTime)(Columns.DataAutorizacaoPagam)
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.DataAutorizacaoPagam, value)
            End Set
        End Property

        ''' <summary>False when the column is NULL (then DataAutorizacaoPagam reads as the type's default); setting False stores NULL.</summary>
        Public Property DataAutorizacaoPagamHasValue() As Boolean
            Get
                Return GetColumnValue(Of DateTime?)(Columns.DataAutorizacaoPagam).HasValue
            End Get
            Set(ByVal value As Boolean)
                If Not value Then
                    SetColumnValue(Columns.DataAutorizacaoPagam, Nothing)
                ElseIf Not GetColumnValue(Of DateTime?)(Columns.DataAutorizacaoPagam).HasValue Then
                    SetColumnValue(Columns.DataAutorizacaoPagam, New DateTime())
                End If
            End Set
        End Property

        Public Property DataDeCompromisso() As DateTime
            Get
                Return GetColumnValue(Of DateTime)(Columns.DataDeCompromisso)
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.DataDeCompromisso, value)
            End Set
        End Property

        ''' <summary>False when the column is NULL (then DataDeCompromisso reads as the type's default); setting False stores NULL.</summary>
        Public Property DataDeCompromissoHasValue() As Boolean
            Get
                Return GetColumnValue(Of DateTime?)(Columns.DataDeCompromisso).HasValue
            End Get
            Set(ByVal value As Boolean)
                If Not value Then
                    SetColumnValue(Columns.DataDeCompromisso, Nothing)
                ElseIf Not GetColumnValue(Of DateTime?)(Columns.DataDeCompromisso).HasValue Then
                    SetColumnValue(Columns.DataDeCompromisso, New DateTime())
                End If
            End Set
        End Property

        Public Property DataFatura() As DateTime
            Get
                Return GetColumnValue(Of DateTime)(Columns.DataFatura)
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.DataFatura, value)
            End Set
        End Property

        ''' <summary>False when the column is NULL (then DataFatura reads as the type's default); setting False stores NULL.</summary>
        Public Property DataFaturaHasValue() As Boolean
            Get
                Return GetColumnValue(Of DateTime?)(Columns.DataFatura).HasValue
            End Get
            Set(ByVal value As Boolean)
                If Not value Then
                    SetColumnValue(Columns.DataFatura, Nothing)
                ElseIf Not GetColumnValue(Of DateTime?)(Columns.DataFatura).HasValue Then
                    SetColumnValue(Columns.DataFatura, New DateTime())
                End If
            End Set
        End Property

        Public Property DataPagamento() As DateTime
            Get
                Return GetColumnValue(Of DateTime)(Columns.DataPagamento)
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.DataPagamento, value)
            End Set
        End Property

        ''' <summary>False when the column is NULL (then DataPagamento reads as the type's default); setting False stores NULL.</summary>
        Public Property DataPagamentoHasValue() As Boolean
            Get
                Return GetColumnValue(Of DateTime?)(Columns.DataPagamento).HasValue
            End Get
            Set(ByVal value As Boolean)
                If Not value Then
                    SetColumnValue(Columns.DataPagamento, Nothing)
                ElseIf Not GetColumnValue(Of DateTime?)(Columns.DataPagamento).HasValue Then
                    SetColumnValue(Columns.DataPagamento, New DateTime())
                End If
            End Set
        End Property

        Public Property DataRDF() As DateTime
            Get
                Return GetColumnValue(Of DateTime)(Columns.DataRDF)
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.DataRDF, value)
            End Set
        End Property

        Public Property DataRequisicao() As DateTime
            Get
                Return GetColumnValue(Of DateTime)(Columns.DataRequisicao)
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.DataRequisicao, value)
            End Set
        End Property

        ''' <summary>False when the column is NULL (then DataRequisicao reads as the type's default); setting False stores NULL.</summary>
        Public Property DataRequisicaoHasValue() As Boolean
            Get
                Return GetColumnValue(Of DateTime?)(Columns.DataRequisicao).HasValue
            End Get
            Set(ByVal value As Boolean)
                If Not value Then
                    SetColumnValue(Columns.DataRequisicao, Nothing)
                ElseIf Not GetColumnValue(Of DateTime?)(Columns.DataRequisicao).HasValue Then
                    SetColumnValue(Columns.DataRequisicao, New DateTime())
                End If
            End Set
        End Property

        Public Property ExtraOrcamental() As Boolean
            Get
                Return GetColumnValue(Of Boolean)(Columns.ExtraOrcamental)
            End Get
            Set(ByVal value As Boolean)
                SetColumnValue(Columns.ExtraOrcamental, value)
            End Set
        End Property

        ''' <summary>False when the column is NULL (then ExtraOrcamental reads as the type's default); setting False stores NULL.</summary>
        Public Property ExtraOrcamentalHasValue() As Boolean
            Get
                Return GetColumnValue(Of Boolean?)(Columns.ExtraOrcamental).HasValue
            End Get
            Set(ByVal value As Boolean)
                If Not value Then
                    SetColumnValue(Columns.ExtraOrcamental, Nothing)
                ElseIf Not GetColumnValue(Of Boolean?)(Columns.ExtraOrcamental).HasValue Then
                    SetColumnValue(Columns.ExtraOrcamental, New Boolean())
                End If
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

        Public Property Fk_EncargoEstornado() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.Fk_EncargoEstornado)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.Fk_EncargoEstornado, value)
            End Set
        End Property

        ''' <summary>False when the column is NULL (then Fk_EncargoEstornado reads as the type's default); setting False stores NULL.</summary>
        Public Property Fk_EncargoEstornadoHasValue() As Boolean
            Get
                Return GetColumnValue(Of Integer?)(Columns.Fk_EncargoEstornado).HasValue
            End Get
            Set(ByVal value As Boolean)
                If Not value Then
                    SetColumnValue(Columns.Fk_EncargoEstornado, Nothing)
                ElseIf Not GetColumnValue(Of Integer?)(Columns.Fk_EncargoEstornado).HasValue Then
                    SetColumnValue(Columns.Fk_EncargoEstornado, New Integer())
                End If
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

        Public Property Fk_FolhaCofre() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.Fk_FolhaCofre)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.Fk_FolhaCofre, value)
            End Set
        End Property

        Public Property Fk_FolhaCofreMovimento() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.Fk_FolhaCofreMovimento)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.Fk_FolhaCofreMovimento, value)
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

        Public Property Fk_FormaPagamento() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.Fk_FormaPagamento)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.Fk_FormaPagamento, value)
            End Set
        End Property

        Public Property Fk_Fornecedor() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.Fk_Fornecedor)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.Fk_Fornecedor, value)
            End Set
        End Property

        Public Property Fk_RubricaColuna6() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.Fk_RubricaColuna6)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.Fk_RubricaColuna6, value)
            End Set
        End Property

        Public Property Fk_Setor() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.Fk_Setor)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.Fk_Setor, value)
            End Set
        End Property

        Public Property NumAutorizacao() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.NumAutorizacao)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.NumAutorizacao, value)
            End Set
        End Property

        Public Property NumExtraO() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.NumExtraO)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.NumExtraO, value)
            End Set
        End Property

        Public Property NumeroDeCompromisso() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.NumeroDeCompromisso)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.NumeroDeCompromisso, value)
            End Set
        End Property

        Public Property NumeroFatura() As String
            Get
                Return GetColumnValue(Of String)(Columns.NumeroFatura)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.NumeroFatura, value)
            End Set
        End Property

        Public Property NumeroRDF() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.NumeroRDF)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.NumeroRDF, value)
            End Set
        End Property

        Public Property NumeroRequisicao() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.NumeroRequisicao)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.NumeroRequisicao, value)
            End Set
        End Property

        Public Property Observacoes() As String
            Get
                Return GetColumnValue(Of String)(Columns.Observacoes)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Observacoes, value)
            End Set
        End Property

        Public Property Pk_Encargo() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.Pk_Encargo)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.Pk_Encargo, value)
            End Set
        End Property

        Public Property ValorTotalComIva() As Decimal
            Get
                Return GetColumnValue(Of Decimal)(Columns.ValorTotalComIva)
            End Get
            Set(ByVal value As Decimal)
                SetColumnValue(Columns.ValorTotalComIva, value)
            End Set
        End Property

        Public Property ValorTotalComIvaInicial() As Decimal
            Get
                Return GetColumnValue(Of Decimal)(Columns.ValorTotalComIvaInicial)
            End Get
            Set(ByVal value As Decimal)
                SetColumnValue(Columns.ValorTotalComIvaInicial, value)
            End Set
        End Property

        Public Property ValorTotalIva() As Decimal
            Get
                Return GetColumnValue(Of Decimal)(Columns.ValorTotalIva)
            End Get
            Set(ByVal value As Decimal)
                SetColumnValue(Columns.ValorTotalIva, value)
            End Set
        End Property

        Public Property ValorTotalIvaInicial() As Decimal
            Get
                Return GetColumnValue(Of Decimal)(Columns.ValorTotalIvaInicial)
            End Get
            Set(ByVal value As Decimal)
                SetColumnValue(Columns.ValorTotalIvaInicial, value)
            End Set
        End Property

        Public Property ValorTotalSemIva() As Decimal
            Get
                Return GetColumnValue(Of Decimal)(Columns.ValorTotalSemIva)
            End Get
            Set(ByVal value As Decimal)
                SetColumnValue(Columns.ValorTotalSemIva, value)
            End Set
        End Property

        Public Property ValorTotalSemIvaInicial() As Decimal
            Get
                Return GetColumnValue(Of Decimal)(Columns.ValorTotalSemIvaInicial)
            End Get
            Set(ByVal value As Decimal)
                SetColumnValue(Columns.ValorTotalSemIvaInicial, value)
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

        Public Shared ReadOnly Property DataDeCompromissoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property

        Public Shared ReadOnly Property DataPagamentoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(9)
            End Get
        End Property

        Public Shared ReadOnly Property DataRDFColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(10)
            End Get
        End Property

        Public Shared ReadOnly Property ExtraOrcamentalColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(12)
            End Get
        End Property

        Public Shared ReadOnly Property FfColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(13)
            End Get
        End Property

        Public Shared ReadOnly Property Fk_ClEconomicaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(14)
            End Get
        End Property

        Public Shared ReadOnly Property Fk_EncargoEstornadoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(15)
            End Get
        End Property

        Public Shared ReadOnly Property Fk_EscolaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(16)
            End Get
        End Property

        Public Shared ReadOnly Property Fk_FolhaCofreMovimentoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(18)
            End Get
        End Property

        Public Shared ReadOnly Property Fk_FolioColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(19)
            End Get
        End Property

        Public Shared ReadOnly Property Fk_FornecedorColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(21)
            End Get
        End Property

        Public Shared ReadOnly Property Fk_RubricaColuna6Column() As TableSchema.TableColumn
            Get
                Return Schema.Columns(22)
            End Get
        End Property

        Public Shared ReadOnly Property Fk_SetorColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(23)
            End Get
        End Property

        Public Shared ReadOnly Property NumeroDeCompromissoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(26)
            End Get
        End Property

        Public Shared ReadOnly Property NumeroRDFColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(28)
            End Get
        End Property

        Public Shared ReadOnly Property NumeroRequisicaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(29)
            End Get
        End Property

        Public Shared ReadOnly Property Pk_EncargoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property ValorTotalComIvaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(31)
            End Get
        End Property

        Public Structure Columns
            Dim x As Integer
            Public Shared Pk_Encargo As String = "Pk_Encargo"
            Public Shared AnoEconomico As String = "AnoEconomico"
            Public Shared Atividade As String = "Atividade"
            Public Shared ClEconomica As String = "ClEconomica"
            Public Shared CodigoRDF As String = "CodigoRDF"
            Public Shared CodigoRequisicao As String = "CodigoRequisicao"
            Public Shared DataAutorizacaoPagam As String = "DataAutorizacaoPagam"
            Public Shared DataDeCompromisso As String = "DataDeCompromisso"
            Public Shared DataFatura As String = "DataFatura"
            Public Shared DataPagamento As String = "DataPagamento"
            Public Shared DataRDF As String = "DataRDF"
            Public Shared DataRequisicao As String = "DataRequisicao"
            Public Shared ExtraOrcamental As String = "ExtraOrcamental"
            Public Shared Ff As String = "Ff"
            Public Shared Fk_ClEconomica As String = "Fk_ClEconomica"
            Public Shared Fk_EncargoEstornado As String = "Fk_EncargoEstornado"
            Public Shared Fk_Escola As String = "Fk_Escola"
            Public Shared Fk_FolhaCofre As String = "Fk_FolhaCofre"
            Public Shared Fk_FolhaCofreMovimento As String = "Fk_FolhaCofreMovimento"
            Public Shared Fk_Folio As String = "Fk_Folio"
            Public Shared Fk_FormaPagamento As String = "Fk_FormaPagamento"
            Public Shared Fk_Fornecedor As String = "Fk_Fornecedor"
            Public Shared Fk_RubricaColuna6 As String = "Fk_RubricaColuna6"
            Public Shared Fk_Setor As String = "Fk_Setor"
            Public Shared NumAutorizacao As String = "NumAutorizacao"
            Public Shared NumExtraO As String = "NumExtraO"
            Public Shared NumeroDeCompromisso As String = "NumeroDeCompromisso"
            Public Shared NumeroFatura As String = "NumeroFatura"
            Public Shared NumeroRDF As String = "NumeroRDF"
            Public Shared NumeroRequisicao As String = "NumeroRequisicao"
            Public Shared Observacoes As String = "Observacoes"
            Public Shared ValorTotalComIva As String = "ValorTotalComIva"
            Public Shared ValorTotalComIvaInicial As String = "ValorTotalComIvaInicial"
            Public Shared ValorTotalIva As String = "ValorTotalIva"
            Public Shared ValorTotalIvaInicial As String = "ValorTotalIvaInicial"
            Public Shared ValorTotalSemIva As String = "ValorTotalSemIva"
            Public Shared ValorTotalSemIvaInicial As String = "ValorTotalSemIvaInicial"
        End Structure
    End Class

End Namespace
