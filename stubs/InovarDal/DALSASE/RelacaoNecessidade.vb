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
                Dim colvarNumero As New TableSchema.TableColumn(tblSchema)
                colvarNumero.ColumnName = "Numero"
                colvarNumero.DataType = DbType.Int32
                colvarNumero.IsPrimaryKey = False
                colvarNumero.AutoIncrement = False
                colvarNumero.IsNullable = True
                tblSchema.Columns.Add(colvarNumero)
                BaseSchema = tblSchema
                DataService.Providers("SubSonicProviderInovarAse").AddSchema("R_RelacaoNecessidades", tblSchema)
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

        Public Shared ReadOnly Property DataAutorizacaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property

        Public Shared ReadOnly Property DataCabimentacaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property

        Public Shared ReadOnly Property DataRelacaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property

        Public Shared ReadOnly Property EncerradaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property

        Public Shared ReadOnly Property FfColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property

        Public Shared ReadOnly Property Fk_ClEconomicaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(9)
            End Get
        End Property

        Public Shared ReadOnly Property Fk_EscolaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(10)
            End Get
        End Property

        Public Shared ReadOnly Property Fk_FolioColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(11)
            End Get
        End Property

        Public Shared ReadOnly Property NumeroColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(12)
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
            Public Shared DataAutorizacao As String = "DataAutorizacao"
            Public Shared DataCabimentacao As String = "DataCabimentacao"
            Public Shared DataRelacao As String = "DataRelacao"
            Public Shared Encerrada As String = "Encerrada"
            Public Shared Ff As String = "Ff"
            Public Shared Fk_ClEconomica As String = "Fk_ClEconomica"
            Public Shared Fk_Escola As String = "Fk_Escola"
            Public Shared Fk_Folio As String = "Fk_Folio"
            Public Shared Numero As String = "Numero"
        End Structure
    End Class

End Namespace
