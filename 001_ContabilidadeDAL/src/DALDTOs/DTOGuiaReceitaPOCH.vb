' Holds one POCH revenue line, with its key, code, description and amount, in public
' auto-properties that the constructor sets directly.
Namespace DALDTOs
Public Class DTOGuiaReceitaPOCH

#Region "Constructores"

    ''' <summary>
    ''' The parameter names have no underscore, so they do not clash with the underscore-prefixed
    ''' properties and no Me. is needed.
    ''' </summary>
    Public Sub New(PKGuiaReceitaPOCH As Integer, CodigoPOCH As String, DescricaoPOCH As String, Valor As Double)
        _PKGuiaReceitaPOCH = PKGuiaReceitaPOCH
        _CodigoPOCH = CodigoPOCH
        _DescricaoPOCH = DescricaoPOCH
        _Valor = Valor
    End Sub

#End Region 'Contrutores

#Region "Propriedades"

    Public Property _PKGuiaReceitaPOCH As Integer
    Public Property _CodigoPOCH As String
    Public Property _DescricaoPOCH As String
    Public Property _Valor As Double

#End Region 'Propriedades

End Class
End Namespace
