' Represents a funding source by key, number, description and a joint-source flag. The constructor
' sets all four backing fields, and the properties then expose them unchanged.
Namespace DALDTOs
Public Class DTOFonteFinanciamento

#Region "Propriedades"

    Private _PK_FonteFinanciamento As Integer
    Public Property PK_FonteFinanciamento() As Integer
        Get
            Return _PK_FonteFinanciamento
        End Get
        Set(ByVal Value As Integer)
            _PK_FonteFinanciamento = Value
        End Set
    End Property

    Private _Numero_FonteFinanciamento As String
    ''' <summary>
    ''' The public name is spelled Numero_FonteFianciamento while its field is
    ''' _Numero_FonteFinanciamento, and Descricao_FonteFianciamento below follows the same pattern.
    ''' Binding or reflection by name must use the property spelling.
    ''' </summary>
    Public Property Numero_FonteFianciamento() As String
        Get
            Return _Numero_FonteFinanciamento
        End Get
        Set(ByVal Value As String)
            _Numero_FonteFinanciamento = Value
        End Set
    End Property

    Private _Descricao_FonteFinanciamento As String
    Public Property Descricao_FonteFianciamento() As String
        Get
            Return _Descricao_FonteFinanciamento
        End Get
        Set(ByVal Value As String)
            _Descricao_FonteFinanciamento = Value
        End Set
    End Property

    Private _FF_Conjunta As Boolean
    Public Property FF_Conjunta() As Boolean
        Get
            Return _FF_Conjunta
        End Get
        Set(ByVal Value As Boolean)
            _FF_Conjunta = Value
        End Set
    End Property

#End Region

#Region "Metodos Construtores"

    ''' <summary>
    ''' Declaring this constructor removes the default parameterless one, so every instance is
    ''' created with all four values, including the FF_Conjunta flag, given explicitly.
    ''' </summary>
    Public Sub New(ByVal PKFonteFinanciamento As Integer, ByVal NumeroFonteFinanciamento As String, ByVal DescricaoFonteFinanciamento As String, ByVal FFConjunta As Boolean)

        Me._PK_FonteFinanciamento = PKFonteFinanciamento
        Me._Numero_FonteFinanciamento = NumeroFonteFinanciamento
        Me._Descricao_FonteFinanciamento = DescricaoFonteFinanciamento
        Me._FF_Conjunta = FFConjunta
    End Sub

#End Region

End Class
End Namespace
