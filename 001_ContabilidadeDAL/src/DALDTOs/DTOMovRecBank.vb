' Carries one movement line tied to a PK_FolhaCofre key, with description, debit, credit and two
' dates. It also holds extra data: a POC account code, an Ase flag, a list of SNC movement strings
' and a key to old SNC account records. The first six values sit in private fields behind explicit
' properties. The last four are auto-properties whose own names begin with an underscore. The
' constructor sets all ten.
Namespace DALDTOs

    Public Class DTOMovRecBank
        Private _PK_FolhaCofre As Integer
        Private _Descricacao As String

        ''' <summary>
        ''' Data and DataMov are kept as strings, so no date parsing or checking happens in this
        ''' class. Their format is whatever the caller supplies.
        ''' </summary>
        Private _Data As String

        Private _Debito As Double
        ''' <summary>
        ''' Debito and Credito are stored independently. Nothing here ensures that only one of them
        ''' is non-zero.
        ''' </summary>
        Private _Credito As Double
        Private _DataMov As String


        Public Property PK_FolhaCofre() As Integer
            Get
                Return _PK_FolhaCofre
            End Get
            Set(ByVal value As Integer)
                _PK_FolhaCofre = value
            End Set
        End Property

        Public Property Descricao() As String
            Get
                Return _Descricacao
            End Get
            Set(ByVal value As String)
                _Descricacao = value
            End Set
        End Property

        Public Property Data() As String
            Get
                Return _Data
            End Get
            Set(ByVal value As String)
                _Data = value
            End Set
        End Property


        Public Property Debito() As Double
            Get
                Return _Debito
            End Get
            Set(ByVal value As Double)
                _Debito = value
            End Set
        End Property

        Public Property Credito() As Double
            Get
                Return _Credito
            End Get
            Set(ByVal value As Double)
                _Credito = value
            End Set
        End Property

        Public Property DataMov() As String
            Get
                Return _DataMov
            End Get
            Set(ByVal value As String)
                _DataMov = value
            End Set
        End Property

        Public Property _ContaPOC As String
        Public Property _RegistoAse As Boolean
        Public Property _ListaMovimentosSNC As List(Of String)
        Public Property _FKRegistosAnotigosContaSNC As Integer

        Public Sub New(ByVal PK_FolhaCofre As Integer, ByVal Descricao As String, Data As String, ByVal Debito As Double, ByVal Credito As Double, DataMov As String, ContaPOC As String, RegistoAse As Boolean, ListaMovimentosSNC As List(Of String), FKRegistosAnotigosContaSNC As Integer)
            _PK_FolhaCofre = PK_FolhaCofre
            _Descricacao = Descricao
            _Data = Data
            _Debito = Debito
            _Credito = Credito
            _DataMov = DataMov
            ' These four lines assign the auto-properties through their underscore names. The
            ' lines above write the private fields directly.
            _ContaPOC = ContaPOC
            _RegistoAse = RegistoAse
            ' The list reference is stored as given, so the caller's list and this property are
            ' one object. Later changes through either are seen by both.
            _ListaMovimentosSNC = ListaMovimentosSNC
            _FKRegistosAnotigosContaSNC = FKRegistosAnotigosContaSNC
        End Sub


    End Class




End Namespace
