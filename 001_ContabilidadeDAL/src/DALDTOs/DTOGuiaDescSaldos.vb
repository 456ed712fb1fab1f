' Holds one row of a guia's itemised balance: the rubrica, its activity, the funding source, the
' funds received, the amount paid and the balance. The constructor copies every argument into a
' private backing field, and each public property reads or writes that field with no checks. The
' balance is stored as it is passed in; nothing here derives it from the received and paid
' amounts. RubricaReduzida is the only member that computes anything: it trims the rubrica text.
Namespace DALDTOs
Public Class DTOGuiaDescSaldos

#Region "Declarations"

    ''' <summary>
    ''' Unlike the other values, this is a public auto-property whose name starts with an
    ''' underscore, not a private backing field. It stays 0 when the constructor's optional last
    ''' argument is left out.
    ''' </summary>
    Public Property _FKClassificacaoEconomica As Integer
    ''' <summary>
    ''' Positional callers must follow this parameter order: RubricaMaterial comes before
    ''' FKAtividade, although the assignments below list them differently.
    ''' </summary>
    Public Sub New(PKGuiaDescriminada As Integer, FKRubrica As Integer, Rubrica As String, RubricaMaterial As Boolean, FKAtividade As Integer, Actividade As String, FKFonteFinanc As Integer, NumFF As String, FundosRecebidos As Double, ValorPagamento As Double, Saldo As Double, Optional FKClassificacaoEconomica As Integer = 0)
        _PK_NGuiaDescriminada = PKGuiaDescriminada
        _FK_Rubrica = FKRubrica
        _Rubrica = Rubrica
        _FK_Atividade = FKAtividade
        _Actividade = Actividade
        _Rubrica_Material = RubricaMaterial
        _FK_FonteFinanc = FKFonteFinanc
        _Num_FF = NumFF
        _Fundos_Recebidos = FundosRecebidos
        _Valor_Pagamento = ValorPagamento
        _Saldo = Saldo
        _FKClassificacaoEconomica = FKClassificacaoEconomica
    End Sub

#End Region 'Declarations

#Region "Propriedades"

    ''' <summary>
    ''' The property is spelled PK_NGuiaDescriminiada and its backing field _PK_NGuiaDescriminada,
    ''' so code that refers to either one must use that exact spelling.
    ''' </summary>
    Public Property PK_NGuiaDescriminiada As Integer
        Get
            Return _PK_NGuiaDescriminada
        End Get
        Set(value As Integer)
            _PK_NGuiaDescriminada = value
        End Set
    End Property
    Private _PK_NGuiaDescriminada As Integer

    Public Property FK_Rubrica As Integer
        Get
            Return _FK_Rubrica
        End Get
        Set(value As Integer)

            _FK_Rubrica = value
        End Set
    End Property
    Private _FK_Rubrica As Integer

    Public Property Rubrica As String
        Get
            Return _Rubrica
        End Get
        Set(value As String)
            _Rubrica = value
        End Set
    End Property
    Private _Rubrica As String


    Public Property Rubrica_Material As Boolean
        Get
            Return _Rubrica_Material
        End Get
        Set(value As Boolean)
            _Rubrica_Material = value
        End Set
    End Property
    Private _Rubrica_Material As Boolean


    Public Property FK_Atividade As Integer
        Get
            Return _FK_Atividade
        End Get
        Set(value As Integer)
            _FK_Atividade = value
        End Set
    End Property
    Private _FK_Atividade As Integer

    Public Property Actividade As String
        Get
            Return _Actividade
        End Get
        Set(value As String)
            _Actividade = value
        End Set
    End Property
    Private _Actividade As String

    Public Property FK_FonteFinanc As Integer
        Get
            Return _FK_FonteFinanc
        End Get
        Set(value As Integer)
            _FK_FonteFinanc = value
        End Set
    End Property
    Private _FK_FonteFinanc As Integer

    Public Property Num_FF As String
        Get
            Return _Num_FF
        End Get
        Set(value As String)
            _Num_FF = value
        End Set
    End Property
    Private _Num_FF As String

    Public Property Fundos_Recebidos As Double
        Get
            Return _Fundos_Recebidos
        End Get
        Set(value As Double)
            _Fundos_Recebidos = value
        End Set
    End Property
    Private _Fundos_Recebidos As Double


    Public Property Valor_Pagamento As Double
        Get
            Return _Valor_Pagamento
        End Get
        Set(value As Double)
            _Valor_Pagamento = value
        End Set
    End Property
    Private _Valor_Pagamento As Double

    ''' <summary>
    ''' Set by the caller or the constructor like any other field; it is not recalculated when
    ''' Fundos_Recebidos or Valor_Pagamento change.
    ''' </summary>
    Public Property Saldo As Double
        Get
            Return _Saldo
        End Get
        Set(value As Double)
            _Saldo = value
        End Set
    End Property
    Private _Saldo As Double

#End Region 'Propriedades

    ''' <summary>
    ''' Read-only and computed on each read from Rubrica, so it changes whenever Rubrica changes.
    ''' </summary>
    Public ReadOnly Property RubricaReduzida As String
        Get

            ' Mid starts counting at 1 and returns at most 8 characters. A 10-character rubrica
            ' such as "0102030405" gives "01020304", and a rubrica shorter than 8 characters comes
            ' back whole.
            Return Mid(Rubrica, 1, 8)


        End Get
    End Property

End Class
End Namespace
