''' <summary>
''' Update step 2012.417: ChildRun passes the inherited CriaCampo a CodigoCPV VARCHAR(20) column for
''' P_Produto, with Nothing as the last argument. It then hands CriaTabela the ten-entry column map
''' below for D_PortalBASE_LOG. Run forwards pkEscola to the inherited MotherRun, and ChildRun
''' ignores pkEscola.
''' </summary>
Class Cont_2012417
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.417"

    Public Overrides Sub ChildRun(pkEscola As Integer)


        CriaCampo("CodigoCPV", "P_Produto", "VARCHAR(20)", Nothing)


        Dim ColunasAdd As New Dictionary(Of String, String)

        ColunasAdd.Add("AnoEconomico", "INT")
        ColunasAdd.Add("Mes", "INT")
        ColunasAdd.Add("Tipo", "VARCHAR(50)")
        ColunasAdd.Add("VersaoSoftware", "VARCHAR(50)")
        ' In SQL Server, TEXT holds long text and IMAGE holds variable-length binary data, so
        ' Erros and Ficheiro are not limited like the VARCHAR columns.
        ColunasAdd.Add("Erros", "TEXT")
        ColunasAdd.Add("Ficheiro", "IMAGE")
        ColunasAdd.Add("NomeFicheiro", "VARCHAR(255)")
        ColunasAdd.Add("EnderecoIP", "VARCHAR(255)")
        ColunasAdd.Add("IdsRegisto", "TEXT")
        ColunasAdd.Add("Descricao", "VARCHAR(255)")

        CriaTabela("D_PortalBASE_LOG", ColunasAdd, "")
    End Sub

    Public Overrides Function Version() As String
        Return "2012.417"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2019, 07, 30, 11, 0, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub


End Class
