''' <summary>
''' ChildRun adds two tables that each carry FK_CentroCustos, Percentagem and ValorAtribuido, one
''' keyed by FK_GuiaReceita and one by FK_AnoEconomico. Campos is cleared between them because
''' Dictionary.Add rejects the repeated keys. It then uses CriaCampo, with Nothing as last argument,
''' to add an Economato BIT to M_RelacaoNecessidadesValores and an INT Fk_RelacaoNecValor to
''' P_ProdutoSaida.
''' </summary>
Class Cont_2012361
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.361"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim Campos As New Dictionary(Of String, String)

        Campos.Add("FK_GuiaReceita", "INT")
        Campos.Add("FK_CentroCustos", "INT")
        Campos.Add("Percentagem", "FLOAT")
        Campos.Add("ValorAtribuido", "FLOAT")
        CriaTabela("M_NotasReceitaCentroCustos", Campos, "")
        Campos.Clear()

        Campos.Add("FK_AnoEconomico", "INT")
        Campos.Add("FK_CentroCustos", "INT")
        Campos.Add("Percentagem", "FLOAT")
        Campos.Add("ValorAtribuido", "FLOAT")
        CriaTabela("M_SaldosIniciaisCentroCustos", Campos, "")

        CriaCampo("Economato", "M_RelacaoNecessidadesValores", "BIT", Nothing)
        CriaCampo("Fk_RelacaoNecValor", "P_ProdutoSaida", "INT", Nothing)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.361"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2018, 11, 8, 14, 45, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
