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
                Dim colvarValorTotalComIva As New TableSchema.TableColumn(tblSchema)
                colvarValorTotalComIva.ColumnName = "ValorTotalComIva"
                colvarValorTotalComIva.DataType = DbType.Decimal
                colvarValorTotalComIva.IsPrimaryKey = False
                colvarValorTotalComIva.AutoIncrement = False
                colvarValorTotalComIva.IsNullable = True
                tblSchema.Columns.Add(colvarValorTotalComIva)
                BaseSchema = tblSchema
                DataService.Providers("SubSonicProviderInovarAse").AddSchema("M_Encargo", tblSchema)
            End If
        End Sub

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
                Return Schema.Columns(5)
            End Get
        End Property

        Public Shared ReadOnly Property DataPagamentoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property

        Public Shared ReadOnly Property DataRDFColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property

        Public Shared ReadOnly Property ExtraOrcamentalColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property

        Public Shared ReadOnly Property FfColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(9)
            End Get
        End Property

        Public Shared ReadOnly Property Fk_ClEconomicaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(10)
            End Get
        End Property

        Public Shared ReadOnly Property Fk_EncargoEstornadoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(11)
            End Get
        End Property

        Public Shared ReadOnly Property Fk_EscolaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(12)
            End Get
        End Property

        Public Shared ReadOnly Property Fk_FolhaCofreMovimentoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(14)
            End Get
        End Property

        Public Shared ReadOnly Property Fk_FolioColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(15)
            End Get
        End Property

        Public Shared ReadOnly Property Fk_FornecedorColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(16)
            End Get
        End Property

        Public Shared ReadOnly Property Fk_RubricaColuna6Column() As TableSchema.TableColumn
            Get
                Return Schema.Columns(17)
            End Get
        End Property

        Public Shared ReadOnly Property Fk_SetorColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(18)
            End Get
        End Property

        Public Shared ReadOnly Property NumeroDeCompromissoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(19)
            End Get
        End Property

        Public Shared ReadOnly Property NumeroRDFColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(21)
            End Get
        End Property

        Public Shared ReadOnly Property NumeroRequisicaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(22)
            End Get
        End Property

        Public Shared ReadOnly Property Pk_EncargoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property ValorTotalComIvaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(23)
            End Get
        End Property

        Public Structure Columns
            Dim x As Integer
            Public Shared Pk_Encargo As String = "Pk_Encargo"
            Public Shared AnoEconomico As String = "AnoEconomico"
            Public Shared Atividade As String = "Atividade"
            Public Shared ClEconomica As String = "ClEconomica"
            Public Shared DataAutorizacaoPagam As String = "DataAutorizacaoPagam"
            Public Shared DataDeCompromisso As String = "DataDeCompromisso"
            Public Shared DataPagamento As String = "DataPagamento"
            Public Shared DataRDF As String = "DataRDF"
            Public Shared ExtraOrcamental As String = "ExtraOrcamental"
            Public Shared Ff As String = "Ff"
            Public Shared Fk_ClEconomica As String = "Fk_ClEconomica"
            Public Shared Fk_EncargoEstornado As String = "Fk_EncargoEstornado"
            Public Shared Fk_Escola As String = "Fk_Escola"
            Public Shared Fk_FolhaCofre As String = "Fk_FolhaCofre"
            Public Shared Fk_FolhaCofreMovimento As String = "Fk_FolhaCofreMovimento"
            Public Shared Fk_Folio As String = "Fk_Folio"
            Public Shared Fk_Fornecedor As String = "Fk_Fornecedor"
            Public Shared Fk_RubricaColuna6 As String = "Fk_RubricaColuna6"
            Public Shared Fk_Setor As String = "Fk_Setor"
            Public Shared NumeroDeCompromisso As String = "NumeroDeCompromisso"
            Public Shared NumeroFatura As String = "NumeroFatura"
            Public Shared NumeroRDF As String = "NumeroRDF"
            Public Shared NumeroRequisicao As String = "NumeroRequisicao"
            Public Shared ValorTotalComIva As String = "ValorTotalComIva"
        End Structure
    End Class

End Namespace
