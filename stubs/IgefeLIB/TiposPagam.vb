' Stands in for the other product's payment types of a charge (FK_TipoPagamento: 1 cash, 2 bank transfer, 3 cheque).
Namespace IgefeLIB

    Public Enum TiposPagam
        Numerário = 1
        TransfBancaria = 2
        Cheque = 3
    End Enum

End Namespace
