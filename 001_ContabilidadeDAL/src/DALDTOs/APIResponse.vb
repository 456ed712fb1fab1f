' Stands in for the missing APIResponse(Of T): the envelope of the inventory (CIBE) REST answers.
Imports System.Net

Namespace DALDTOs
    ''' <summary>
    ''' The data of the answer plus its outcome. The parameterless constructor and the setters are
    ''' there for the JSON readers (RestSharp, ServiceStack) that fill it from the body.
    ''' </summary>
    Public Class APIResponse(Of T)
        Public Property Dados As T
        Public Property Success As Boolean
        Public Property Message As String
        Public Property Details As String
        Public Property Status As HttpStatusCode

        Public Sub New()
        End Sub

        Public Sub New(Dados As T, Success As Boolean, Message As String, Details As String, Status As HttpStatusCode)
            Me.Dados = Dados
            Me.Success = Success
            Me.Message = Message
            Me.Details = Details
            Me.Status = Status
        End Sub
    End Class
End Namespace
