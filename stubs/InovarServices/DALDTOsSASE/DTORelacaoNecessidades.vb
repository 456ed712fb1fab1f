' Stands in for DTORelacaoNecessidades, the other product's school social-action (SASE) DTO; carries only the members its callers here use.
Namespace InovarServices.DALDTOsSASE

    Public Class DTORelacaoNecessidades
        Public Property AnoEconomico As Integer
        Public Property Atividade As String
        Public Property ClEconomica As String
        Public Property DataAutorizacao As String
        Public Property DataCabimentacao As String
        Public Property DataEconomato As String
        Public Property DataRelacao As String
        Public Property FF As String
        Public Property Fk_ClEconomica As Integer
        Public Property FK_Sector As Integer
        Public Property FkFolio As Integer
        Public Property NomeRequisitante As String
        Public Property NomeSector As String
        Public Property NumeroCabimento As String
        Public Property NumeroRDF As Integer
        Public Property NumeroRelacaoNecessidade As Integer
        Public Property NumeroRequisicao As Integer
        Public Property ObsAutorizacao As String
        Public Property ObsCabimentacao As String
        Public Property ObsEconomato As String
        Public Property ObsRelacao As String
        Public Property PK_RelacaoNecessidade As Integer
        Public Property SaldoAtual As Double
    End Class

End Namespace
