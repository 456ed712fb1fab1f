''' <summary>
''' Adds one table, D_IntegracaoMEGA, through the inherited CriaTabela and has no data step. Its
''' columns hold a year pair plus school and charge keys, then request fields (IdPedido, Entidade,
''' NIF, Valor). They end with text classification codes of short fixed width, such as six
''' characters for Atividade and FF and three for Medida. Run hands off to the inherited MotherRun.
''' </summary>
Class Cont_2012354
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.354"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        CriaTabelas()

    End Sub

    Private Sub CriaTabelas()

        Dim Campos As New Dictionary(Of String, String)

        'integração com o MEGA
        Campos.Add("AnoEconomico", "INT")
        Campos.Add("AnoLetivo", "INT")
        Campos.Add("FK_escola", "INT")
        Campos.Add("FK_Encargo", "INT")

        Campos.Add("AnoLetivoIGEFE", "INT")
        Campos.Add("IdPedido", "VARCHAR(100)")
        Campos.Add("Entidade", "VARCHAR(255)")
        Campos.Add("NIF", "VARCHAR(15)")
        Campos.Add("Valor", "FLOAT")

        Campos.Add("Atividade", "VARCHAR(6)")
        Campos.Add("Conta", "VARCHAR(50)")
        Campos.Add("FF", "VARCHAR(6)")
        Campos.Add("Medida", "VARCHAR(3)")
        Campos.Add("RubricaDespesa", "VARCHAR(50)")
        Campos.Add("RubricaReceita", "VARCHAR(50)")
        CriaTabela("D_IntegracaoMEGA", Campos, "")

    End Sub

    Public Overrides Function Version() As String
        Return "2012.354"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2018, 8, 30, 18, 22, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
