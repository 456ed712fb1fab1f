' Holds one economic-classification row: its parent and own record codes, description, movement
' amount and funding source. All values are filled by a single constructor, and every property
' stays publicly writable afterwards.
Namespace DALDTOs
    Public Class DTOTribunalContasRecebPagam
        Public Property _PKTribunalContasRecebPagam As Integer
        Public Property _ClassificacaoEconomica As String
        Public Property _CodigoRegistoPai As String
        Public Property _CodigoRegisto As String
        Public Property _DescricaoRegisto As String
        Public Property _ValorMovimento As Double
        Public Property _FonteFinanc As String

        ''' <summary>
        ''' Copies each argument into the property of the same name; callers that leave out the
        ''' funding source get the optional parameter's default.
        ''' </summary>
        Public Sub New(PKTribunalContasRecebPagam As Integer, ClassificacaoEconomica As String, CodigoRegistoPai As String, CodigoRegisto As String, DescricaoRegisto As String, ValorMovimento As Double, Optional FonteFinanc As String = "")
            Me._PKTribunalContasRecebPagam = PKTribunalContasRecebPagam
            Me._ClassificacaoEconomica = ClassificacaoEconomica
            Me._CodigoRegistoPai = CodigoRegistoPai
            Me._CodigoRegisto = CodigoRegisto
            Me._DescricaoRegisto = DescricaoRegisto
            Me._ValorMovimento = ValorMovimento
            Me._FonteFinanc = FonteFinanc
        End Sub
    End Class
End Namespace
