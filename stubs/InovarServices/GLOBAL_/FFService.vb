' Stands in for the other product's funding-source (FF) codes service; only the members its callers here use.
Namespace InovarServices.GLOBAL_

    Public Class FFService

        ''' <summary>
        ''' The code of the "123" funding source the staff program uses in that month for the
        ''' measure, as its table of funding sources gives it (the latest entry from that month
        ''' back); "0" when there is none.
        ''' </summary>
        Public Shared Function GetFF_123(Ano As Integer, Mes As Integer, Medida As String) As String
            Dim codigo As String = Escalar(Of String)(BaseDados.Pessoal, "SELECT TOP 1 Codigo FROM FontesFinanciamento WHERE Tipo = '123' AND Ano = @Ano AND MesInicio <= @Mes AND ISNULL(Medida, '') = @Medida ORDER BY MesInicio DESC",
                                                      "@Ano", Ano, "@Mes", Mes, "@Medida", If(Medida, ""))
            Return If(String.IsNullOrEmpty(codigo), "0", codigo)
        End Function

    End Class

End Namespace
