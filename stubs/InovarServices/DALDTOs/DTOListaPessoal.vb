' Stands in for DTOListaPessoal, the other product's staff and payroll (Pessoal) DTO; carries only the members its callers here use.
Namespace InovarServices.DALDTOs

    Public Class DTOListaPessoal
        Public Property _FuncionarioAtivo As Boolean
        Public Property Docente As String
        Public Property NIF_Funcionario As String
        Public Property Nome As String
        Public Property NumProcesso As Integer
        Public Property Pessoa As String
        Public Property PK_Pessoal As Integer
    End Class

End Namespace
