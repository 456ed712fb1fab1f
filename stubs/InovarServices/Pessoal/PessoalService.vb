' Stands in for the other product's staff service (Pessoal database); only the members its callers here use.
Imports InovarServices.DALDTOs

Namespace InovarServices.Pessoal

    Public Class PessoalService

        ''' <summary>The staff of the school (0 for all), with tax number, process number and whether each is a teacher ("S"/"N") and active.</summary>
        Public Function DaListaPessoal(IDEscola As Integer) As List(Of DTOListaPessoal)
            Return (From r As DataRow In Tabela(BaseDados.Pessoal, "SELECT PK_Pessoal, Nome, Cf, Numproc, Docente, Activo FROM Pessoal WHERE (@IDEscola = 0 OR FK_Escola = @IDEscola) AND ISNULL(Deleted, 0) = 0 ORDER BY Nome",
                                                "@IDEscola", IDEscola).Rows
                    Select New DTOListaPessoal With {.PK_Pessoal = Valor(Of Integer)(r, "PK_Pessoal"), .Nome = Valor(Of String)(r, "Nome"), .Pessoa = Valor(Of String)(r, "Nome"),
                                                     .NIF_Funcionario = CStr(Valor(Of Integer)(r, "Cf")), .NumProcesso = Valor(Of Integer)(r, "Numproc"),
                                                     .Docente = If(Valor(Of Boolean)(r, "Docente"), "S", "N"), ._FuncionarioAtivo = Valor(Of Boolean)(r, "Activo")}).ToList()
        End Function

    End Class

End Namespace
