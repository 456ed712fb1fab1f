' Passes three table definitions to the inherited CriaTabela, each as a dictionary mapping column
' names to SQL Server column types. The tables are E_PropOrcamentoValores, D_ExpIGEEFE_PropOrc,
' and D_ExpIGEEFE_PropOrcLOG. One dictionary is reused for all three, so its contents must be
' cleared between calls. Run delegates to the inherited MotherRun.
Imports MilaLia.Core
Imports SubSonic

Friend Class Cont_2012197
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' Dictionary.Add throws on a repeated key, so each column name may appear only once per
        ' table definition.
        Dim verificarTabelas As New Dictionary(Of String, String)
        verificarTabelas.Add("FF", "VARCHAR(10)")
        verificarTabelas.Add("Atividade", "VARCHAR(10)")
        verificarTabelas.Add("Bloco", "VARCHAR(5)")
        verificarTabelas.Add("ClEconomica1", "VARCHAR(50)")
        verificarTabelas.Add("ClEconomica2", "VARCHAR(50)")
        verificarTabelas.Add("ContaPOC", "VARCHAR(50)")
        verificarTabelas.Add("DescClEconomica", "VARCHAR(255)")
        verificarTabelas.Add("DescricaoPOCE", "VARCHAR(255)")
        verificarTabelas.Add("ValCorrigidoAnoAnterior", "FLOAT")
        verificarTabelas.Add("ValRegistadoAnoAnterior", "FLOAT")
        verificarTabelas.Add("Justificacao", "VARCHAR(255)")
        verificarTabelas.Add("NumElementos", "INT")
        verificarTabelas.Add("PropostaAno", "FLOAT")
        verificarTabelas.Add("Ano", "INT")
        verificarTabelas.Add("FK_Orcamento", "INT")
        CriaTabela("E_PropOrcamentoValores", verificarTabelas, "")
        ' Clear is needed before the next definition. Without it, the next table would also
        ' receive every column above, and re-adding Ano would throw.
        verificarTabelas.Clear()

        verificarTabelas.Add("FK_Escola", "INT")
        verificarTabelas.Add("Ano", "INT")
        verificarTabelas.Add("CodigoEscolaAgrupamento", "VARCHAR(50)")
        CriaTabela("D_ExpIGEEFE_PropOrc", verificarTabelas, "")
        verificarTabelas.Clear()

        verificarTabelas.Add("Fk_ExpIGEEFE_PropOrc", "INT")
        verificarTabelas.Add("VersaoSoftware", "VARCHAR(50)")
        verificarTabelas.Add("RelatorioErros", "IMAGE")
        verificarTabelas.Add("Ficheiro", "IMAGE")
        verificarTabelas.Add("NomeFicheiro", "VARCHAR(50)")
        verificarTabelas.Add("EnderecoIP", "VARCHAR(50)")
        verificarTabelas.Add("Utilizador", "VARCHAR(255)")
        verificarTabelas.Add("EnviouFicheiro", "BIT")
        verificarTabelas.Add("EnvioComSucesso", "BIT")
        verificarTabelas.Add("RelatorioEnvioFicheiro", "TEXT")


        ' No Clear follows this last call, since the dictionary goes out of scope right after it.
        CriaTabela("D_ExpIGEEFE_PropOrcLOG", verificarTabelas, "")
    End Sub

    Public Overrides Function Version() As String
        Return "2012.197"
    End Function
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 1, 18, 18, 00, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub


End Class
