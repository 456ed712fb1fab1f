' Stands in for the DTOContas and DTOContGerenciaRegisto members their callers use.
Namespace DALDTOs
Partial Public Class DTOContas

    ''' <summary>
    ''' The account's code, funding source and activity, under the names the budget callers read.
    ''' </summary>
    Public ReadOnly Property Codigo As String
        Get
            Return _CodigoConta
        End Get
    End Property

    Public ReadOnly Property NumeroFF As String
        Get
            Return _FonteFinanc
        End Get
    End Property

    Public ReadOnly Property NumeroAtividade As String
        Get
            Return _Actividade
        End Get
    End Property

    Public Property ContaPai As String
    Public Property _TipoContaOriginal As String
    Public Property _OrigemFinanciamento As String

    ''' <summary>
    ''' State of the account: Status 0 when it is active.
    ''' </summary>
    Public ReadOnly Property Resource As EstadoConta
        Get
            Return New EstadoConta With {.Status = If(_ContaAtiva, 0, 1)}
        End Get
    End Property

    Public Class EstadoConta
        Public Property Status As Integer
    End Class

    ''' <summary>
    ''' The funding source, activity, classification and name under the names the official-chart mappers read.
    ''' </summary>
    Public ReadOnly Property NumFF As String
        Get
            Return _FonteFinanc
        End Get
    End Property

    Public ReadOnly Property _NumFF As String
        Get
            Return _FonteFinanc
        End Get
    End Property

    Public ReadOnly Property _Atividade As String
        Get
            Return _Actividade
        End Get
    End Property

    Public ReadOnly Property _ContaPOCE As String
        Get
            Return _Classificacao
        End Get
    End Property

    Public ReadOnly Property _ClassificacaoConta As String
        Get
            Return _Classificacao
        End Get
    End Property

    Public ReadOnly Property _OfNome As String
        Get
            Return _DescricaoConta
        End Get
    End Property

    ''' <summary>
    ''' A second funding source of the account. The charts the mappers read carry none, so it stays Nothing.
    ''' </summary>
    Public Property NumFF2 As String
End Class

Partial Public Class DTOContGerenciaRegisto

    ''' <summary>
    ''' The register's type (the funding source's code) and code, under the names the callers read.
    ''' </summary>
    Public ReadOnly Property TipoRegisto As String
        Get
            Return Tipo_Registo
        End Get
    End Property

    Public ReadOnly Property FF As String
        Get
            Return Tipo_Registo
        End Get
    End Property

    Public ReadOnly Property FK_FontesFinanciamento As String
        Get
            Return Tipo_Registo
        End Get
    End Property

    Public ReadOnly Property Rubrica As String
        Get
            Return Tipo_Registo
        End Get
    End Property

    Public ReadOnly Property CodigoRegisto As String
        Get
            Return Codigo_Registo
        End Get
    End Property

    Public ReadOnly Property Nome_Rubrica As String
        Get
            Return Codigo_Registo
        End Get
    End Property
End Class
End Namespace
