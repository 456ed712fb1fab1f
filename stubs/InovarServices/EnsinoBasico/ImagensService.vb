' Stands in for the other product's images service; only the members its callers here use.
Imports InovarServices.DALDTOs

Namespace InovarServices.EnsinoBasico

    Public Class ImagensService

        ''' <summary>The school's report logos (images database, LogotiposRelatorios); Nothing/False where there is no row or value.</summary>
        Public Function DaLogotiposRelatoriosByte(IDEscola As Integer) As DTOLogotiposRelatoriosByte
            Dim logos As New DTOLogotiposRelatoriosByte
            Dim dt As DataTable = Tabela(Imagens, "SELECT TOP 1 LogotipoEscola, LogotipoMinisterio, LogotipoEscolaDireita FROM LogotiposRelatorios WHERE FK_Escola = @IDEscola", "@IDEscola", IDEscola)
            If dt.Rows.Count > 0 Then
                Dim r As DataRow = dt.Rows(0)
                logos.Logotipo_Escola = Valor(Of Byte())(r, "LogotipoEscola")
                logos.Logotipo_ME = Valor(Of Byte())(r, "LogotipoMinisterio")
                logos.LogotipoEscola_Direita = Valor(Of Boolean)(r, "LogotipoEscolaDireita")
            End If
            Return logos
        End Function

    End Class

End Namespace
