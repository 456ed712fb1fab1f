' Records the minutes entry attached to a balance sheet: a key, the minutes number, three officer
' names and a description. The constructor assigns its six arguments directly, and each property
' reads or writes one field.
Imports System

Namespace DALDTOs
    Public Class DTOBalanceteAta

#Region "Campos"

        Private _PK_BalanceteAta As Integer
        Public Property PK_BalanceteAta() As Integer
            Get
                Return _PK_BalanceteAta
            End Get
            Set(ByVal value As Integer)
                _PK_BalanceteAta = value
            End Set
        End Property

        ''' <summary>
        ''' Numero_Ata is an Integer with no range check, so zero or negative numbers are accepted
        ''' as given.
        ''' </summary>
        Private _Numero_Ata As Integer
        Public Property Numero_Ata() As Integer
            Get
                Return _Numero_Ata
            End Get
            Set(ByVal value As Integer)
                _Numero_Ata = value
            End Set
        End Property

        Private _Presidente_Ata As String
        Public Property Presidente_Ata() As String
            Get
                Return _Presidente_Ata
            End Get
            Set(ByVal value As String)
                _Presidente_Ata = value
            End Set
        End Property

        ''' <summary>
        ''' The backing field is spelled _VicePresicente_Ata while the property is
        ''' VicePresidente_Ata, and the constructor parameter uses the field's spelling. A search or
        ''' rename by one spelling will not find the other.
        ''' </summary>
        Private _VicePresicente_Ata As String
        Public Property VicePresidente_Ata() As String
            Get
                Return _VicePresicente_Ata
            End Get
            Set(ByVal value As String)
                _VicePresicente_Ata = value
            End Set
        End Property

        Private _Secretario_Ata As String
        Public Property Secretario_Ata() As String
            Get
                Return _Secretario_Ata
            End Get
            Set(ByVal value As String)
                _Secretario_Ata = value
            End Set
        End Property

        Private _Descricao_Ata As String
        Public Property Descricao_Ata() As String
            Get
                Return _Descricao_Ata
            End Get
            Set(ByVal value As String)
                _Descricao_Ata = value
            End Set
        End Property

#End Region

#Region "Construtores"

        ''' <summary>
        ''' The three officer name parameters sit next to each other and share a type, so passing
        ''' them in the wrong order compiles and silently stores names under the wrong role.
        ''' </summary>
        Public Sub New(ByVal PKBalanceteAta As Integer, ByVal NumeroAta As Integer, ByVal PresidenteAta As String, ByVal VicePresicenteAta As String, ByVal SecretarioAta As String, ByVal DescricaoAta As String)

            _PK_BalanceteAta = PKBalanceteAta
            _Numero_Ata = NumeroAta
            _Presidente_Ata = PresidenteAta
            _VicePresicente_Ata = VicePresicenteAta
            _Secretario_Ata = SecretarioAta
            _Descricao_Ata = DescricaoAta

        End Sub

#End Region

    End Class
End Namespace
