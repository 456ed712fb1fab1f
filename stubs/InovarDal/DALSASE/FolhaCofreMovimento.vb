' Stands in for FolhaCofreMovimento, the other product's SubSonic record of table M_FolhaCofreMovimento in its school social-action (SASE) database; columns and members its callers here use only.
Imports SubSonic

Namespace InovarDal.DALSASE

    <Serializable()> _
    Public Class FolhaCofreMovimento
        Inherits ActiveRecord(Of FolhaCofreMovimento)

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
                Dim tblSchema As New TableSchema.Table("M_FolhaCofreMovimento", TableType.Table, DataService.GetInstance("SubSonicProviderInovarAse"))
                tblSchema.Columns = New TableSchema.TableColumnCollection()
                tblSchema.SchemaName = "dbo"
                Dim colvarPk_FolhaCofreMovimento As New TableSchema.TableColumn(tblSchema)
                colvarPk_FolhaCofreMovimento.ColumnName = "Pk_FolhaCofreMovimento"
                colvarPk_FolhaCofreMovimento.DataType = DbType.Int32
                colvarPk_FolhaCofreMovimento.IsPrimaryKey = True
                colvarPk_FolhaCofreMovimento.AutoIncrement = True
                colvarPk_FolhaCofreMovimento.IsNullable = False
                tblSchema.Columns.Add(colvarPk_FolhaCofreMovimento)
                Dim colvarDataMovimento As New TableSchema.TableColumn(tblSchema)
                colvarDataMovimento.ColumnName = "DataMovimento"
                colvarDataMovimento.DataType = DbType.DateTime
                colvarDataMovimento.IsPrimaryKey = False
                colvarDataMovimento.AutoIncrement = False
                colvarDataMovimento.IsNullable = True
                tblSchema.Columns.Add(colvarDataMovimento)
                Dim colvarDescricaoMovimento As New TableSchema.TableColumn(tblSchema)
                colvarDescricaoMovimento.ColumnName = "DescricaoMovimento"
                colvarDescricaoMovimento.DataType = DbType.String
                colvarDescricaoMovimento.IsPrimaryKey = False
                colvarDescricaoMovimento.AutoIncrement = False
                colvarDescricaoMovimento.IsNullable = True
                tblSchema.Columns.Add(colvarDescricaoMovimento)
                Dim colvarFk_FolhaCofreMovimento As New TableSchema.TableColumn(tblSchema)
                colvarFk_FolhaCofreMovimento.ColumnName = "Fk_FolhaCofreMovimento"
                colvarFk_FolhaCofreMovimento.DataType = DbType.Int32
                colvarFk_FolhaCofreMovimento.IsPrimaryKey = False
                colvarFk_FolhaCofreMovimento.AutoIncrement = False
                colvarFk_FolhaCofreMovimento.IsNullable = True
                tblSchema.Columns.Add(colvarFk_FolhaCofreMovimento)
                Dim colvarFk_FolhaCofrePrincipal As New TableSchema.TableColumn(tblSchema)
                colvarFk_FolhaCofrePrincipal.ColumnName = "Fk_FolhaCofrePrincipal"
                colvarFk_FolhaCofrePrincipal.DataType = DbType.Int32
                colvarFk_FolhaCofrePrincipal.IsPrimaryKey = False
                colvarFk_FolhaCofrePrincipal.AutoIncrement = False
                colvarFk_FolhaCofrePrincipal.IsNullable = True
                tblSchema.Columns.Add(colvarFk_FolhaCofrePrincipal)
                Dim colvarFk_Sector As New TableSchema.TableColumn(tblSchema)
                colvarFk_Sector.ColumnName = "Fk_Sector"
                colvarFk_Sector.DataType = DbType.Int32
                colvarFk_Sector.IsPrimaryKey = False
                colvarFk_Sector.AutoIncrement = False
                colvarFk_Sector.IsNullable = True
                tblSchema.Columns.Add(colvarFk_Sector)
                Dim colvarMovimentoBancarioCredito As New TableSchema.TableColumn(tblSchema)
                colvarMovimentoBancarioCredito.ColumnName = "MovimentoBancarioCredito"
                colvarMovimentoBancarioCredito.DataType = DbType.Decimal
                colvarMovimentoBancarioCredito.IsPrimaryKey = False
                colvarMovimentoBancarioCredito.AutoIncrement = False
                colvarMovimentoBancarioCredito.IsNullable = True
                tblSchema.Columns.Add(colvarMovimentoBancarioCredito)
                Dim colvarMovimentoBancarioDebito As New TableSchema.TableColumn(tblSchema)
                colvarMovimentoBancarioDebito.ColumnName = "MovimentoBancarioDebito"
                colvarMovimentoBancarioDebito.DataType = DbType.Decimal
                colvarMovimentoBancarioDebito.IsPrimaryKey = False
                colvarMovimentoBancarioDebito.AutoIncrement = False
                colvarMovimentoBancarioDebito.IsNullable = True
                tblSchema.Columns.Add(colvarMovimentoBancarioDebito)
                Dim colvarNumDoc As New TableSchema.TableColumn(tblSchema)
                colvarNumDoc.ColumnName = "NumDoc"
                colvarNumDoc.DataType = DbType.Int32
                colvarNumDoc.IsPrimaryKey = False
                colvarNumDoc.AutoIncrement = False
                colvarNumDoc.IsNullable = True
                tblSchema.Columns.Add(colvarNumDoc)
                Dim colvarReceitasDespesasCredito As New TableSchema.TableColumn(tblSchema)
                colvarReceitasDespesasCredito.ColumnName = "ReceitasDespesasCredito"
                colvarReceitasDespesasCredito.DataType = DbType.Decimal
                colvarReceitasDespesasCredito.IsPrimaryKey = False
                colvarReceitasDespesasCredito.AutoIncrement = False
                colvarReceitasDespesasCredito.IsNullable = True
                tblSchema.Columns.Add(colvarReceitasDespesasCredito)
                Dim colvarReceitasDespesasDebito As New TableSchema.TableColumn(tblSchema)
                colvarReceitasDespesasDebito.ColumnName = "ReceitasDespesasDebito"
                colvarReceitasDespesasDebito.DataType = DbType.Decimal
                colvarReceitasDespesasDebito.IsPrimaryKey = False
                colvarReceitasDespesasDebito.AutoIncrement = False
                colvarReceitasDespesasDebito.IsNullable = True
                tblSchema.Columns.Add(colvarReceitasDespesasDebito)
                BaseSchema = tblSchema
                DataService.Providers("SubSonicProviderInovarAse").AddSchema("M_FolhaCofreMovimento", tblSchema)
            End If
        End Sub

        Public Property DataMovimento() As DateTime
            Get
                Return GetColumnValue(Of DateTime)(Columns.DataMovimento)
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.DataMovimento, value)
            End Set
        End Property

        ''' <summary>False when the column is NULL (then DataMovimento reads as the type's default); setting False stores NULL.</summary>
        Public Property DataMovimentoHasValue() As Boolean
            Get
                Return GetColumnValue(Of DateTime?)(Columns.DataMovimento).HasValue
            End Get
            Set(ByVal value As Boolean)
                If Not value Then
                    SetColumnValue(Columns.DataMovimento, Nothing)
                ElseIf Not GetColumnValue(Of DateTime?)(Columns.DataMovimento).HasValue Then
                    SetColumnValue(Columns.DataMovimento, New DateTime())
                End If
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

        Public Property MovimentoBancarioCredito() As Decimal
            Get
                Return GetColumnValue(Of Decimal)(Columns.MovimentoBancarioCredito)
            End Get
            Set(ByVal value As Decimal)
                SetColumnValue(Columns.MovimentoBancarioCredito, value)
            End Set
        End Property

        Public Property MovimentoBancarioDebito() As Decimal
            Get
                Return GetColumnValue(Of Decimal)(Columns.MovimentoBancarioDebito)
            End Get
            Set(ByVal value As Decimal)
                SetColumnValue(Columns.MovimentoBancarioDebito, value)
            End Set
        End Property

        Public Property NumDoc() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.NumDoc)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.NumDoc, value)
            End Set
        End Property

        Public Property Pk_FolhaCofreMovimento() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.Pk_FolhaCofreMovimento)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.Pk_FolhaCofreMovimento, value)
            End Set
        End Property

        Public Property ReceitasDespesasCredito() As Decimal
            Get
                Return GetColumnValue(Of Decimal)(Columns.ReceitasDespesasCredito)
            End Get
            Set(ByVal value As Decimal)
                SetColumnValue(Columns.ReceitasDespesasCredito, value)
            End Set
        End Property

        Public Property ReceitasDespesasDebito() As Decimal
            Get
                Return GetColumnValue(Of Decimal)(Columns.ReceitasDespesasDebito)
            End Get
            Set(ByVal value As Decimal)
                SetColumnValue(Columns.ReceitasDespesasDebito, value)
            End Set
        End Property

        Public Shared ReadOnly Property DescricaoMovimentoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property Fk_FolhaCofrePrincipalColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property

        Public Shared ReadOnly Property MovimentoBancarioCreditoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property

        Public Shared ReadOnly Property MovimentoBancarioDebitoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property

        Public Shared ReadOnly Property NumDocColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property

        Public Shared ReadOnly Property Pk_FolhaCofreMovimentoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property ReceitasDespesasCreditoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(9)
            End Get
        End Property

        Public Shared ReadOnly Property ReceitasDespesasDebitoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(10)
            End Get
        End Property

        Public Structure Columns
            Dim x As Integer
            Public Shared Pk_FolhaCofreMovimento As String = "Pk_FolhaCofreMovimento"
            Public Shared DataMovimento As String = "DataMovimento"
            Public Shared DescricaoMovimento As String = "DescricaoMovimento"
            Public Shared Fk_FolhaCofreMovimento As String = "Fk_FolhaCofreMovimento"
            Public Shared Fk_FolhaCofrePrincipal As String = "Fk_FolhaCofrePrincipal"
            Public Shared Fk_Sector As String = "Fk_Sector"
            Public Shared MovimentoBancarioCredito As String = "MovimentoBancarioCredito"
            Public Shared MovimentoBancarioDebito As String = "MovimentoBancarioDebito"
            Public Shared NumDoc As String = "NumDoc"
            Public Shared ReceitasDespesasCredito As String = "ReceitasDespesasCredito"
            Public Shared ReceitasDespesasDebito As String = "ReceitasDespesasDebito"
        End Structure
    End Class

End Namespace
