' Carries one economic activity record: an integer key, an activity number and a description. The
' constructor assigns all three fields without validation, and each property simply reads or
' writes its field.
Imports System

Namespace DALDTOs
    Public Class DTOAtividadeEconomica

#Region "Campos"

        Private _PK_Atividade As Integer
        Public Property PK_Atividade() As Integer
            Get
                Return _PK_Atividade
            End Get
            Set(ByVal value As Integer)
                _PK_Atividade = value
            End Set
        End Property

        ''' <summary>
        ''' The activity number is kept as a String rather than a numeric type, so leading zeros or
        ''' non-digit characters pass through unchanged and comparisons are textual.
        ''' </summary>
        Private _Numero_Atividade As String
        Public Property Numero_Atividade() As String
            Get
                Return _Numero_Atividade
            End Get
            Set(ByVal value As String)
                _Numero_Atividade = value
            End Set
        End Property

        Private _Descricao_Atividade As String
        Public Property Descricao_Atividade() As String
            Get
                Return _Descricao_Atividade
            End Get
            Set(ByVal value As String)
                _Descricao_Atividade = value
            End Set
        End Property

#End Region

#Region "Construtores"

        Public Sub New(ByVal PKAtividade As Integer, ByVal NumeroAtividade As String, ByVal DescricaoAtividade As String)

            _PK_Atividade = PKAtividade
            _Numero_Atividade = NumeroAtividade
            _Descricao_Atividade = DescricaoAtividade

        End Sub

#End Region
    End Class
End Namespace
