' Stands in for the DTODesempenhoOrcamental.ValoresConta member its callers use.
Namespace DALDTOs
    Partial Public Class DTODesempenhoOrcamental

        Partial Public Class ValoresConta

            ''' <summary>
            ''' True when the account's economic classification holds ClassEconomica (e.g. "02.01.02A000" for the
            ''' guide values of GetValoresRubricasGuias_RAP) or when the account code starts with it, as for the
            ''' "07" treasury accounts (e.g. "0715" for "0715121").
            ''' </summary>
            Public Function Contem_ClassEconomica(ClassEconomica As String) As Boolean
                If DadosConta Is Nothing OrElse String.IsNullOrEmpty(ClassEconomica) Then Return False
                If Not String.IsNullOrEmpty(DadosConta._Classificacao) AndAlso DadosConta._Classificacao.Contains(ClassEconomica) Then Return True
                Return Not String.IsNullOrEmpty(DadosConta._CodigoConta) AndAlso DadosConta._CodigoConta.Replace(".", "").StartsWith(ClassEconomica)
            End Function

        End Class

    End Class
End Namespace
