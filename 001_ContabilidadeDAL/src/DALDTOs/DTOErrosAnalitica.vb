' Records one error found against a DTOAnalitica.Linha, with its description and a
' TipoErroAnalitica kind. Both constructors start TurmasAtualmente as a new empty list, so callers
' can add to it without first checking for Nothing.
Namespace DALDTOs
    Public Class DTOErrosAnalitica

        Public Property Descricao As String
        Public Property TipoErro As TipoErroAnalitica
        Public Property Analitica As DTOAnalitica.Linha
        Public Property TurmasAtualmente As List(Of DTOTurmas)

        ''' <summary>
        ''' Sets defaults: an empty description, the Desconhecido kind and a new blank Linha instead
        ''' of Nothing.
        ''' </summary>
        Public Sub New()
            Descricao = ""
            TipoErro = TipoErroAnalitica.Desconhecido
            Analitica = New DTOAnalitica.Linha
            TurmasAtualmente = New List(Of DTOTurmas)
        End Sub
        ''' <summary>
        ''' The Linha is stored exactly as passed, so it is Nothing if the caller passes Nothing.
        ''' </summary>
        Public Sub New(ByVal Descricao As String, ByVal TipoErro As TipoErroAnalitica, ByVal Analitica As DTOAnalitica.Linha)
            Me.Descricao = Descricao
            Me.TipoErro = TipoErro
            Me.Analitica = Analitica
            Me.TurmasAtualmente = New List(Of DTOTurmas)
        End Sub

    End Class
End Namespace
