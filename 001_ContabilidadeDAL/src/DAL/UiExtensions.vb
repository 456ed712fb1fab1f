Namespace DAL
Public Module UiExtensions

    ''' <summary>
    ''' Extrai valor de campo de QRCode
    ''' 
    ''' Formata conteúdo lido do QrCode com as informações capturadas
    ''' da nota fiscal eletrônica (por Exemplo).
    ''' Para identificar uma determinada coluna deve ser passado o 
    ''' Rótulo da coluna juntamente com seu valor
    ''' </summary>
    ''' <param name="colunas">Colunas lidas do QR Code.</param>
    ''' <param name="identificadorColuna">Rótulo da coluna.</param>
    ''' <returns>String</returns>
    Public Function ExtraiValorColunaQrCode(ByVal colunas As List(Of String), ByVal identificadorColuna As String) As String
        ' The first column that starts with the label wins, so the order of the columns decides
        ' which one is read when several match.
        Dim coluna = colunas.Find(Function(x) x.StartsWith(identificadorColuna))
        If coluna Is Nothing Then
            ' A missing column gives an empty string, which the other helpers turn into 0 or
            ' DateTime.MinValue.
            Return ""
        End If
        Return coluna.Remove(0, identificadorColuna.Length)
    End Function

    ''' <summary>
    ''' Extrai valor monetário de campo de QRCode
    ''' </summary>
    ''' <param name="colunas">Colunas lidas do QR Code.</param>
    ''' <param name="identificadorColuna">Rótulo da coluna.</param>
    ''' <returns>Double</returns>
    Public Function ExtraiValorColunaQrCodeValor(ByVal colunas As List(Of String), ByVal identificadorColuna As String) As Double
        Dim valor = ExtraiValorColunaQrCode(colunas, identificadorColuna)
        If Not IsNumeric(valor) Then
            Return 0
        End If
        ' The point is replaced by the current culture's decimal separator: "10.50"
        ' is read as 10.5 whatever that separator is.
        Return CDbl(valor.Replace(".", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator))
    End Function

    ''' <summary>
    ''' Extrai Data de Campo de QR Code.
    ''' Retorna DateTime.MinValue caso não consiga fazer o parser do campo.
    ''' </summary>
    ''' <param name="colunas">Colunas lidas do QR Code.</param>
    ''' <param name="identificadorColuna">Rótulo da coluna.</param>
    ''' <returns>DateTime</returns>
    Public Function ExtraiValorColunaQrCodeData(ByVal colunas As List(Of String), ByVal identificadorColuna As String) As DateTime
        Dim valor = ExtraiValorColunaQrCode(colunas, identificadorColuna)
        ' The field must be exactly yyyyMMdd. Nothing here is DateTime.MinValue.
        If valor.Length <> 8 Then Return Nothing
        Dim ano = valor.Substring(0, 4)
        Dim mes = valor.Substring(4, 2)
        Dim dia = valor.Substring(6, 2)
        Dim dataRetorno As DateTime
        Try
            ' CInt throws on non-digits and the constructor throws on an impossible month or day.
            ' Both cases return DateTime.MinValue.
            dataRetorno = New DateTime(CInt(ano), CInt(mes), CInt(dia))
        Catch ex As Exception
            Return Nothing
        End Try
        Return dataRetorno
    End Function
End Module
End Namespace
