' Stands in for the other product's SASE VAT-rates service; only the members its callers here use.
Namespace InovarServices.SASE

    Public Class IvaService

        ''' <summary>The rate (percent) of each VAT code, by its key.</summary>
        Public Function GetDicionarioIvaValores() As Dictionary(Of Integer, Double)
            Return (From r As DataRow In Tabela(Ase, "SELECT Pk_Iva, Valor FROM D_Iva").Rows).ToDictionary(Function(r) Valor(Of Integer)(r, "Pk_Iva"), Function(r) Valor(Of Double)(r, "Valor"))
        End Function

    End Class

End Namespace
