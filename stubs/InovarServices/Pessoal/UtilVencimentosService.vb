' Stands in for the other product's payroll lookups (rubrics and months of the Pessoal database); only the members its callers here use.
Namespace InovarServices.Pessoal

    Public Class UtilVencimentosService

        ''' <summary>The key of the rubric with that internal code; 0 when there is none.</summary>
        Public Function DaIDRubricaPeloCodigoInterno(CodigoInterno As String) As Integer
            Return Escalar(Of Integer)(BaseDados.Pessoal, "SELECT TOP 1 Pk_TabelaRubrica FROM TabelaRubricas WHERE CodigoInterno = @Codigo", "@Codigo", CodigoInterno)
        End Function

        ''' <summary>The key of the retroactive (previous years) rubric of that pay type and code, for teachers (1) or not (0); 0 when there is none.</summary>
        Public Function DaIDRubricaRetroactivoAnosAnteriores(TipoAbono As Integer, CodigoInterno As String, Docente As Integer) As Integer
            Return Escalar(Of Integer)(BaseDados.Pessoal, "SELECT TOP 1 Pk_TabelaRubrica FROM TabelaRubricas WHERE TipoAbono = @Tipo AND CodigoInterno = @Codigo AND Docente = @Docente AND Retroactivo = 1",
                                       "@Tipo", TipoAbono, "@Codigo", CodigoInterno, "@Docente", Docente)
        End Function

        ''' <summary>The months of the year with salaries of the school, by month number, with the month's name.</summary>
        Public Function DaListaMesesParaFazerVencimento(IDEscola As Integer, Ano As Integer) As Dictionary(Of Integer, String)
            Dim res As New Dictionary(Of Integer, String)
            For Each r As DataRow In Tabela(BaseDados.Pessoal, "SELECT DISTINCT Mes FROM FolhasVencimentos WHERE FK_Escola = @IDEscola AND Ano = @Ano ORDER BY Mes", "@IDEscola", IDEscola, "@Ano", Ano).Rows
                Dim mes As Integer = Valor(Of Integer)(r, "Mes")
                res(mes) = If(mes >= 1 AndAlso mes <= 12, Globalization.CultureInfo.GetCultureInfo("pt-PT").DateTimeFormat.GetMonthName(mes), CStr(mes))
            Next
            Return res
        End Function

    End Class

End Namespace
