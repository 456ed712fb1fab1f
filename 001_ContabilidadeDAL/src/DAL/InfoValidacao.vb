' Records the context of a validation run that reported errors, and defines a two-dimensional
' point whose Y can be mirrored against a page height.
Namespace DAL
Partial Public Class ValidacaoServiceNew

    Partial Public Class InfoErrosValidacao
        Property URLSite As String
        Property CorridoEm As Date
        Property CorridoNaVersao As String


        ''' <summary>
        ''' Sets every string property to empty rather than Nothing, while CorridoEm keeps the
        ''' default Date value.
        ''' </summary>
        Sub New()
            Me.Escola = ""
            Me.NIF = ""
            Me.Validador = ""
            Me.ValidadorTexto = ""
            Me.URLSite = ""
            Me.CorridoNaVersao = ""
        End Sub

        Sub New(Escola As String, Nif As String, Validador As String, ValidadorTexto As String, URLsite As String, Versao As String, Data As Date)
            Me.Escola = Escola
            Me.NIF = Nif
            Me.Validador = Validador
            Me.ValidadorTexto = ValidadorTexto
            Me.URLSite = URLsite
            Me.CorridoNaVersao = Versao
            Me.CorridoEm = Data
        End Sub

    End Class

End Class
Public Class PosicaoDuasDimencoes
    Public X As Single
    Public Y As Single

    Sub New(x As Single, y As Single)
        Me.X = x
        Me.Y = y
    End Sub

    ''' <summary>
    ''' Measures Y from the opposite page edge; for example, pageHeight 800 and Y 50 give 750.
    ''' </summary>
    Function GetY(ByVal pageHeight As Double) As Double
        Return pageHeight - Y
    End Function


End Class
End Namespace
