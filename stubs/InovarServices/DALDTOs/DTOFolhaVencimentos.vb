' Stands in for DTOFolhaVencimentos, the other product's staff and payroll (Pessoal) DTO; carries only the members its callers here use.
Namespace InovarServices.DALDTOs

    Public Class DTOFolhaVencimentos
        Public Property FolhaVenc_Descricao As List(Of DTOFolhaVencimentosDescricao)
        Public Property PK_FolhaVencimentos As Integer
    End Class

End Namespace
