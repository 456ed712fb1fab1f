Public Class JS_ControloOrcamental

    Public Sub New()

    End Sub
    Public Class PropostaOrcamento

        Property dt_ext As String
        Property sw_ver As String
        Property ANO As Integer
        Property UO As String
        Property O_LINHAS As List(Of OLINHA)

    End Class

    Public Class OLINHA
        Property FOFI As String
        Property ACT As String
        Property DCT As String
        Property CT As String

        Property CE1 As String
        Property CE2 As String
        Property DCE As String
        Property BLC As String

        ''' <summary>
        ''' Null is kept as is only when a key has a single row. For larger groups, CarregaDados
        ''' sums DSP_REG with a null counted as 0.
        ''' </summary>
        Property DSP_REG As Nullable(Of Double)
        Property DSP_COR As Double
        Property PRP As Double
        Property NEL As Integer
        Property JST As String

    End Class


End Class
