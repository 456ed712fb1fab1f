' Stands in for DTORelacaoNecessidades, the other product's school social-action (SASE) DTO; carries only the members its callers here use.
Namespace InovarServices.DALDTOsSASE

    Public Class DTORelacaoNecessidades
        Public Property FK_Requisitante As Integer
        Public Property FK_Escola As Integer
        Public Property Encerrada As Boolean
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

        Public Sub New()
        End Sub

        Public Sub New(ByVal PK_RelacaoNecessidade_ As Object, ByVal FK_Requisitante_ As Object, ByVal FK_Sector_ As Object, ByVal FK_Escola_ As Object, ByVal NomeRequisitante_ As Object, ByVal NumeroRelacaoNecessidade_ As Object, ByVal NomeSector_ As Object, ByVal DataRelacao_ As Object, ByVal DataEconomato_ As Object, ByVal DataCabimentacao_ As Object, ByVal DataAutorizacao_ As Object, ByVal NumeroRequisicao_ As Object, ByVal NumeroRDF_ As Object, ByVal ObsRelacao_ As Object, ByVal ObsEconomato_ As Object, ByVal ObsCabimentacao_ As Object, ByVal ObsAutorizacao_ As Object, ByVal AnoEconomico_ As Object, ByVal Atividade_ As Object, ByVal FF_ As Object, ByVal Fk_ClEconomica_ As Object, ByVal ClEconomica_ As Object, ByVal Encerrada_ As Object, ByVal SaldoAtual_ As Object, ByVal FkFolio_ As Object, ByVal NumeroCabimento_ As Object)
            PK_RelacaoNecessidade = PK_RelacaoNecessidade_
            FK_Requisitante = FK_Requisitante_
            FK_Sector = FK_Sector_
            FK_Escola = FK_Escola_
            NomeRequisitante = NomeRequisitante_
            NumeroRelacaoNecessidade = NumeroRelacaoNecessidade_
            NomeSector = NomeSector_
            DataRelacao = DataRelacao_
            DataEconomato = DataEconomato_
            DataCabimentacao = DataCabimentacao_
            DataAutorizacao = DataAutorizacao_
            NumeroRequisicao = NumeroRequisicao_
            NumeroRDF = NumeroRDF_
            ObsRelacao = ObsRelacao_
            ObsEconomato = ObsEconomato_
            ObsCabimentacao = ObsCabimentacao_
            ObsAutorizacao = ObsAutorizacao_
            AnoEconomico = AnoEconomico_
            Atividade = Atividade_
            FF = FF_
            Fk_ClEconomica = Fk_ClEconomica_
            ClEconomica = ClEconomica_
            Encerrada = Encerrada_
            SaldoAtual = SaldoAtual_
            FkFolio = FkFolio_
            NumeroCabimento = NumeroCabimento_
        End Sub
    End Class

End Namespace
