' Stands in for the missing JS_ControloOrcamentalAux: the JSON file of the auxiliary budget proposal (per group, alínea and installation).
Public Class JS_ControloOrcamentalAux

    Public Sub New()

    End Sub
    Public Class PropostaOrcamentoAux

        Property dt_ext As String
        Property sw_ver As String
        Property ANO As Integer
        Property UO As String
        Property O_LINHAS As List(Of OLINHA)

    End Class

    Public Class OLINHA
        Property FOFI As String
        Property ACT As String
        Property GRP As String
        Property ALN As String
        Property INST As String
        Property VAL As Double
    End Class

End Class
