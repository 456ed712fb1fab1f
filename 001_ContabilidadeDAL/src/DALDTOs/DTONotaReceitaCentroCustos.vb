' Holds one cost-centre share of a revenue note: the row key, the cost centre's key and name, its
' percentage and the amount assigned. Values are only stored and returned. Nothing here checks
' that the percentage and amount agree or that the keys exist, so callers must keep them
' consistent.
Namespace DALDTOs
Public Class DTONotaReceitaCentroCustos
    Private _PK_NotaReceitaCentroCusto As Integer
    Private _FK_CentroCusto As Integer
    Private _Nome_CentroCusto As String
    Private _Percentagem_CentroCusto As Double
    Private _Valor_Atribuido As Double

    Public Property PK_NotaReceitaCentroCusto As Integer
        Get
            Return _PK_NotaReceitaCentroCusto
        End Get
        Set(value As Integer)
            _PK_NotaReceitaCentroCusto = value
        End Set
    End Property

    Public Property FK_CentroCusto As Integer
        Get
            Return _FK_CentroCusto
        End Get
        Set(value As Integer)
            _FK_CentroCusto = value
        End Set
    End Property

    Public Property Nome_CentroCusto As String
        Get
            Return _Nome_CentroCusto
        End Get
        Set(value As String)
            _Nome_CentroCusto = value
        End Set
    End Property

    Public Property Percentagem_CentroCusto As Double
        Get
            Return _Percentagem_CentroCusto
        End Get
        Set(value As Double)
            _Percentagem_CentroCusto = value
        End Set
    End Property

    Public Property Valor_Atribuido As Double
        Get
            Return _Valor_Atribuido
        End Get
        Set(value As Double)
            _Valor_Atribuido = value
        End Set
    End Property

    ''' <summary>
    ''' Sets every field in one call. Assigning the key through its property and the rest through
    ''' the backing fields gives the same result, since each setter only stores the value.
    ''' </summary>
    Public Sub New(PK_NotaReceitaCentroCusto As Integer, FKCentroCusto As Integer, NomeCentroCusto As String, PercentagemCentroCusto As Double, ValorAtribuido As Double)
        Me.PK_NotaReceitaCentroCusto = PK_NotaReceitaCentroCusto
        _FK_CentroCusto = FKCentroCusto
        _Nome_CentroCusto = NomeCentroCusto
        _Percentagem_CentroCusto = PercentagemCentroCusto
        _Valor_Atribuido = ValorAtribuido
    End Sub
End Class
End Namespace
