' Adds the contract schema to the Contabilidade database and fills its lookup lists. ChildRun
' first builds seven tables through the inherited CriaTabela, then seeds three of the lookup
' tables through CriaLinhaNaTabela. CriaLinhaNaTabela asks ExisteValorNaTabela before each insert,
' so a second run adds no duplicates. The inserts have to come after table creation because they
' target the new tables. The _LogVersao text is written as CreatedBy, which marks each seeded row
' as coming from this update.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports ContabilidadeDAL.SubSonicHelper

Class Cont_2012352
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Written as CreatedBy on seeded rows; its number matches the string Version returns.
    ''' </summary>
    Dim _LogVersao As String = "Atualizacao 2012.352"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        CriaTabelas()
        InsereValoresTabelas()

    End Sub

    ''' <summary>
    ''' One dictionary of column name to SQL type is refilled for each table. Clear is needed
    ''' between tables because Dictionary.Add throws on a key already present, and Descricao recurs
    ''' in four of the tables.
    ''' </summary>
    Private Sub CriaTabelas()

        Dim Campos As New Dictionary(Of String, String)

        'contratos
        Campos.Add("AnoEconomico", "INT")
        Campos.Add("FK_escola", "INT")
        Campos.Add("FK_Entidade", "INT")
        ' FK_TipoContrato, FK_ObjectoContrato and Fk_EstadoContrato share their names with the
        ' lookup tables created below.
        Campos.Add("FK_TipoContrato", "INT")
        Campos.Add("Fk_TipoProcedimento", "INT")
        Campos.Add("NumProcedimento", "VARCHAR(10)")
        Campos.Add("FK_ObjectoContrato", "INT")
        Campos.Add("VistoTribunalContas", "INT")
        Campos.Add("DataTribunalContas", "DATETIME")
        Campos.Add("DataInicio", "DATETIME")
        Campos.Add("DataFim", "DATETIME")
        Campos.Add("ValorContrato", "FLOAT")
        Campos.Add("PrecoContratual", "FLOAT")
        Campos.Add("Observacoes", "VARCHAR(500)")
        Campos.Add("Fk_EstadoContrato", "INT")
        Campos.Add("RegistoASE", "BIT")
        CriaTabela("M_Contrato", Campos, "")
        Campos.Clear()

        'tipocontrato
        Campos.Add("Descricao", "VARCHAR(250)")
        CriaTabela("M_TipoContrato", Campos, "")
        Campos.Clear()

        'estado contrato
        Campos.Add("Descricao", "VARCHAR(250)")
        CriaTabela("M_EstadoContrato", Campos, "")
        Campos.Clear()

        'objectocontrato
        Campos.Add("Descricao", "VARCHAR(250)")
        CriaTabela("M_ObjectoContrato", Campos, "")
        Campos.Clear()

        'valoresContratos
        Campos.Add("FK_Produto", "INT")
        Campos.Add("FK_Contrato", "INT")
        Campos.Add("QuantidadeProduto", "FLOAT")
        Campos.Add("ValorProduto", "FLOAT")
        Campos.Add("Fk_PagamentoDescricao", "INT")
        CriaTabela("M_ContratoValores", Campos, "")
        Campos.Clear()

        'associar contrato aos cabimentos
        Campos.Add("Fk_RelacaoNecessidadeValor", "INT")
        Campos.Add("FK_ContratoValores", "INT")
        Campos.Add("RegistoASE", "BIT")
        CriaTabela("M_RelacaoContratoCabimento", Campos, "")
        Campos.Clear()

        ' No Clear follows this last table, so the dictionary is left holding Descricao; nothing
        ' reads it afterwards.
        Campos.Add("Descricao", "VARCHAR(250)")
        CriaTabela("M_PagamentoDescricao", Campos, "")

    End Sub

    ''' <summary>
    ''' Seeds 7 contract types, 4 contract states and 10 payment descriptions; M_ObjectoContrato is
    ''' left empty. Rows already present are kept and only missing ones are added.
    ''' </summary>
    Private Sub InsereValoresTabelas()

        CriaLinhaNaTabela("M_TipoContrato", "Aquisição de serviços")
        CriaLinhaNaTabela("M_TipoContrato", "Locação ou aquisição de bens móveis")
        CriaLinhaNaTabela("M_TipoContrato", "Empreitada de obras públicas")
        CriaLinhaNaTabela("M_TipoContrato", "Concessão de obras públicas")
        CriaLinhaNaTabela("M_TipoContrato", "Concessão de serviços públicos")
        CriaLinhaNaTabela("M_TipoContrato", "Sociedade")
        CriaLinhaNaTabela("M_TipoContrato", "Outros")

        CriaLinhaNaTabela("M_EstadoContrato", "Criado")
        CriaLinhaNaTabela("M_EstadoContrato", "Em análise")
        CriaLinhaNaTabela("M_EstadoContrato", "Adjudicado")
        CriaLinhaNaTabela("M_EstadoContrato", "Finalizado")

        ' The ten descriptions are the same five work categories twice, first for the period and
        ' then accumulated.
        CriaLinhaNaTabela("M_PagamentoDescricao", "Pagamentos do período – Trabalhos normais")
        CriaLinhaNaTabela("M_PagamentoDescricao", "Pagamentos do período – Revisão de preços")
        CriaLinhaNaTabela("M_PagamentoDescricao", "Pagamentos do período – Trabalhos a mais")
        CriaLinhaNaTabela("M_PagamentoDescricao", "Pagamentos do período – Trabalhos de suprimento de erros e omissões")
        CriaLinhaNaTabela("M_PagamentoDescricao", "Pagamentos do período – Outros trabalhos incluindo os trabalhos a menos")

        CriaLinhaNaTabela("M_PagamentoDescricao", "Pagamentos acumulados – Trabalhos normais")
        CriaLinhaNaTabela("M_PagamentoDescricao", "Pagamentos acumulados – Revisão de preços")
        CriaLinhaNaTabela("M_PagamentoDescricao", "Pagamentos acumulados – Trabalhos a mais")
        CriaLinhaNaTabela("M_PagamentoDescricao", "Pagamentos acumulados – Trabalhos de suprimento de erros e omissões")
        CriaLinhaNaTabela("M_PagamentoDescricao", "Pagamentos acumulados – Outros trabalhos incluindo os trabalhos a menos")

    End Sub

    ''' <summary>
    ''' Exact-match lookup on Descricao; TOP 1 stops at the first hit because only presence matters,
    ''' and an empty result gives False. The table name goes into the text as given, while the
    ''' description passes through EscapeToSql.
    ''' </summary>
    Private Function ExisteValorNaTabela(NomeTabela As String, Descricao As String) As Boolean

        Dim query As String = "SELECT TOP 1 Descricao FROM {0} WHERE Descricao='{1}'"
        query = query.FormatWith(NomeTabela, Descricao.EscapeToSql)
        Dim dt = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)

        Return dt.Rows.Count > 0

    End Function
    ''' <summary>
    ''' Inserts only when absent. For example, a second run finds 'Sociedade' already in
    ''' M_TipoContrato and sends no INSERT. CreatedOn comes from the server's GETDATE.
    ''' </summary>
    Private Sub CriaLinhaNaTabela(NomeTabela As String, Descricao As String)

        If ExisteValorNaTabela(NomeTabela, Descricao) = False Then
            Dim query = "INSERT INTO {0} (Descricao,CreatedOn,CreatedBy) VALUES ('{1}',GETDATE(),'{2}')"
            query = query.FormatWith(NomeTabela, Descricao.EscapeToSql, _LogVersao)

            SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)
        End If

    End Sub


    Public Overrides Function Version() As String
        Return "2012.352"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2018, 8, 20, 9, 0, 0)
        End Get
    End Property

    ''' <summary>
    ''' IUpdateBD entry point; hands control to the inherited MotherRun with the same school key.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
