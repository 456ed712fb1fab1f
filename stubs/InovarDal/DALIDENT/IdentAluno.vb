' Stands in for IdentAluno, the other product's SubSonic record of table Ident_Aluno in its identification (Ident) database; columns and members its callers here use only.
Imports SubSonic

Namespace InovarDal.DALIDENT

    <Serializable()> _
    Public Class IdentAluno
        Inherits ActiveRecord(Of IdentAluno)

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
                Dim tblSchema As New TableSchema.Table("Ident_Aluno", TableType.Table, DataService.GetInstance("SubSonicProviderIdent"))
                tblSchema.Columns = New TableSchema.TableColumnCollection()
                tblSchema.SchemaName = "dbo"
                Dim colvarPk_IdentAluno As New TableSchema.TableColumn(tblSchema)
                colvarPk_IdentAluno.ColumnName = "Pk_IdentAluno"
                colvarPk_IdentAluno.DataType = DbType.Int32
                colvarPk_IdentAluno.IsPrimaryKey = True
                colvarPk_IdentAluno.AutoIncrement = True
                colvarPk_IdentAluno.IsNullable = False
                tblSchema.Columns.Add(colvarPk_IdentAluno)
                Dim colvarDeletedOn As New TableSchema.TableColumn(tblSchema)
                colvarDeletedOn.ColumnName = "DeletedOn"
                colvarDeletedOn.DataType = DbType.DateTime
                colvarDeletedOn.IsPrimaryKey = False
                colvarDeletedOn.AutoIncrement = False
                colvarDeletedOn.IsNullable = True
                tblSchema.Columns.Add(colvarDeletedOn)
                Dim colvarEmail As New TableSchema.TableColumn(tblSchema)
                colvarEmail.ColumnName = "Email"
                colvarEmail.DataType = DbType.String
                colvarEmail.IsPrimaryKey = False
                colvarEmail.AutoIncrement = False
                colvarEmail.IsNullable = True
                tblSchema.Columns.Add(colvarEmail)
                Dim colvarFax As New TableSchema.TableColumn(tblSchema)
                colvarFax.ColumnName = "Fax"
                colvarFax.DataType = DbType.String
                colvarFax.IsPrimaryKey = False
                colvarFax.AutoIncrement = False
                colvarFax.IsNullable = True
                tblSchema.Columns.Add(colvarFax)
                Dim colvarIban As New TableSchema.TableColumn(tblSchema)
                colvarIban.ColumnName = "Iban"
                colvarIban.DataType = DbType.String
                colvarIban.IsPrimaryKey = False
                colvarIban.AutoIncrement = False
                colvarIban.IsNullable = True
                tblSchema.Columns.Add(colvarIban)
                Dim colvarId_Codigo_Postal As New TableSchema.TableColumn(tblSchema)
                colvarId_Codigo_Postal.ColumnName = "Id_Codigo_Postal"
                colvarId_Codigo_Postal.DataType = DbType.Int32
                colvarId_Codigo_Postal.IsPrimaryKey = False
                colvarId_Codigo_Postal.AutoIncrement = False
                colvarId_Codigo_Postal.IsNullable = True
                tblSchema.Columns.Add(colvarId_Codigo_Postal)
                Dim colvarNFiscal As New TableSchema.TableColumn(tblSchema)
                colvarNFiscal.ColumnName = "NFiscal"
                colvarNFiscal.DataType = DbType.Int32
                colvarNFiscal.IsPrimaryKey = False
                colvarNFiscal.AutoIncrement = False
                colvarNFiscal.IsNullable = True
                tblSchema.Columns.Add(colvarNFiscal)
                Dim colvarNib As New TableSchema.TableColumn(tblSchema)
                colvarNib.ColumnName = "Nib"
                colvarNib.DataType = DbType.String
                colvarNib.IsPrimaryKey = False
                colvarNib.AutoIncrement = False
                colvarNib.IsNullable = True
                tblSchema.Columns.Add(colvarNib)
                Dim colvarNome As New TableSchema.TableColumn(tblSchema)
                colvarNome.ColumnName = "Nome"
                colvarNome.DataType = DbType.String
                colvarNome.IsPrimaryKey = False
                colvarNome.AutoIncrement = False
                colvarNome.IsNullable = True
                tblSchema.Columns.Add(colvarNome)
                Dim colvarNumeroProcesso As New TableSchema.TableColumn(tblSchema)
                colvarNumeroProcesso.ColumnName = "NumeroProcesso"
                colvarNumeroProcesso.DataType = DbType.String
                colvarNumeroProcesso.IsPrimaryKey = False
                colvarNumeroProcesso.AutoIncrement = False
                colvarNumeroProcesso.IsNullable = True
                tblSchema.Columns.Add(colvarNumeroProcesso)
                Dim colvarResidencia As New TableSchema.TableColumn(tblSchema)
                colvarResidencia.ColumnName = "Residencia"
                colvarResidencia.DataType = DbType.String
                colvarResidencia.IsPrimaryKey = False
                colvarResidencia.AutoIncrement = False
                colvarResidencia.IsNullable = True
                tblSchema.Columns.Add(colvarResidencia)
                Dim colvarSubsidioNumero As New TableSchema.TableColumn(tblSchema)
                colvarSubsidioNumero.ColumnName = "SubsidioNumero"
                colvarSubsidioNumero.DataType = DbType.String
                colvarSubsidioNumero.IsPrimaryKey = False
                colvarSubsidioNumero.AutoIncrement = False
                colvarSubsidioNumero.IsNullable = True
                tblSchema.Columns.Add(colvarSubsidioNumero)
                Dim colvarSwift_Bic As New TableSchema.TableColumn(tblSchema)
                colvarSwift_Bic.ColumnName = "Swift_Bic"
                colvarSwift_Bic.DataType = DbType.String
                colvarSwift_Bic.IsPrimaryKey = False
                colvarSwift_Bic.AutoIncrement = False
                colvarSwift_Bic.IsNullable = True
                tblSchema.Columns.Add(colvarSwift_Bic)
                Dim colvarTELEFONE1 As New TableSchema.TableColumn(tblSchema)
                colvarTELEFONE1.ColumnName = "TELEFONE1"
                colvarTELEFONE1.DataType = DbType.String
                colvarTELEFONE1.IsPrimaryKey = False
                colvarTELEFONE1.AutoIncrement = False
                colvarTELEFONE1.IsNullable = True
                tblSchema.Columns.Add(colvarTELEFONE1)
                Dim colvarTelemovel As New TableSchema.TableColumn(tblSchema)
                colvarTelemovel.ColumnName = "Telemovel"
                colvarTelemovel.DataType = DbType.String
                colvarTelemovel.IsPrimaryKey = False
                colvarTelemovel.AutoIncrement = False
                colvarTelemovel.IsNullable = True
                tblSchema.Columns.Add(colvarTelemovel)
                BaseSchema = tblSchema
                DataService.Providers("SubSonicProviderIdent").AddSchema("Ident_Aluno", tblSchema)
            End If
        End Sub

        Public Property Email() As String
            Get
                Return GetColumnValue(Of String)(Columns.Email)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Email, value)
            End Set
        End Property

        Public Property Fax() As String
            Get
                Return GetColumnValue(Of String)(Columns.Fax)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Fax, value)
            End Set
        End Property

        Public Property Iban() As String
            Get
                Return GetColumnValue(Of String)(Columns.Iban)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Iban, value)
            End Set
        End Property

        Public Property Id_Codigo_Postal() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.Id_Codigo_Postal)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.Id_Codigo_Postal, value)
            End Set
        End Property

        ''' <summary>False when the column is NULL (then Id_Codigo_Postal reads as the type's default); setting False stores NULL.</summary>
        Public Property Id_Codigo_PostalHasValue() As Boolean
            Get
                Return GetColumnValue(Of Integer?)(Columns.Id_Codigo_Postal).HasValue
            End Get
            Set(ByVal value As Boolean)
                If Not value Then
                    SetColumnValue(Columns.Id_Codigo_Postal, Nothing)
                ElseIf Not GetColumnValue(Of Integer?)(Columns.Id_Codigo_Postal).HasValue Then
                    SetColumnValue(Columns.Id_Codigo_Postal, New Integer())
                End If
            End Set
        End Property

        Public Property NFiscal() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.NFiscal)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.NFiscal, value)
            End Set
        End Property

        ''' <summary>False when the column is NULL (then NFiscal reads as the type's default); setting False stores NULL.</summary>
        Public Property NFiscalHasValue() As Boolean
            Get
                Return GetColumnValue(Of Integer?)(Columns.NFiscal).HasValue
            End Get
            Set(ByVal value As Boolean)
                If Not value Then
                    SetColumnValue(Columns.NFiscal, Nothing)
                ElseIf Not GetColumnValue(Of Integer?)(Columns.NFiscal).HasValue Then
                    SetColumnValue(Columns.NFiscal, New Integer())
                End If
            End Set
        End Property

        Public Property Nib() As String
            Get
                Return GetColumnValue(Of String)(Columns.Nib)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Nib, value)
            End Set
        End Property

        Public Property Nome() As String
            Get
                Return GetColumnValue(Of String)(Columns.Nome)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Nome, value)
            End Set
        End Property

        Public Property NumeroProcesso() As String
            Get
                Return GetColumnValue(Of String)(Columns.NumeroProcesso)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.NumeroProcesso, value)
            End Set
        End Property

        Public Property Pk_IdentAluno() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.Pk_IdentAluno)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.Pk_IdentAluno, value)
            End Set
        End Property

        Public Property Residencia() As String
            Get
                Return GetColumnValue(Of String)(Columns.Residencia)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Residencia, value)
            End Set
        End Property

        Public Property SubsidioNumero() As String
            Get
                Return GetColumnValue(Of String)(Columns.SubsidioNumero)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.SubsidioNumero, value)
            End Set
        End Property

        Public Property Swift_Bic() As String
            Get
                Return GetColumnValue(Of String)(Columns.Swift_Bic)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Swift_Bic, value)
            End Set
        End Property

        Public Property TELEFONE1() As String
            Get
                Return GetColumnValue(Of String)(Columns.TELEFONE1)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.TELEFONE1, value)
            End Set
        End Property

        Public Property Telemovel() As String
            Get
                Return GetColumnValue(Of String)(Columns.Telemovel)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Telemovel, value)
            End Set
        End Property

        Public Structure Columns
            Dim x As Integer
            Public Shared Pk_IdentAluno As String = "Pk_IdentAluno"
            Public Shared DeletedOn As String = "DeletedOn"
            Public Shared Email As String = "Email"
            Public Shared Fax As String = "Fax"
            Public Shared Iban As String = "Iban"
            Public Shared Id_Codigo_Postal As String = "Id_Codigo_Postal"
            Public Shared NFiscal As String = "NFiscal"
            Public Shared Nib As String = "Nib"
            Public Shared Nome As String = "Nome"
            Public Shared NumeroProcesso As String = "NumeroProcesso"
            Public Shared Residencia As String = "Residencia"
            Public Shared SubsidioNumero As String = "SubsidioNumero"
            Public Shared Swift_Bic As String = "Swift_Bic"
            Public Shared TELEFONE1 As String = "TELEFONE1"
            Public Shared Telemovel As String = "Telemovel"
        End Structure
    End Class

End Namespace
