' Carries one account line (CodigoContas, Designacao) with month and accumulated amounts for
' PessoalDocente and PessoalNdocente, plus TotalLinha and a NaoMostrarValores flag. TotalLinha is
' a plain property and is not derived from the four amounts here.
Namespace DALDTOs
    Public Class DTODesenvolvimentoDespPessoal

        Public Property CodigoContas As String = ""
        Public Property Designacao As String = ""

        Public Property PessoalDocenteMes As Double
        Public Property PessoalNdocenteMes As Double
        Public Property PessoalDocenteAcumulado As Double
        Public Property PessoalNdocenteAcumulado As Double

        Public Property TotalLinha As Double

        Public Property NaoMostrarValores As Boolean

    End Class
End Namespace
