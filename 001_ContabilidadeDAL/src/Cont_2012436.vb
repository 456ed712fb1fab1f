''' <summary>
''' Adds two nullable INT columns defaulting to 0: MedidaRequisicao on M_RequisicaoFundos and
''' FK_GuiaReceita on M_RequisicaoFundosGuias, both through the inherited CriaCampo. Run passes the
''' school key to the inherited MotherRun.
''' </summary>
Friend Class Cont_2012436
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.436"
    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        CriaCampo("MedidaRequisicao", "M_RequisicaoFundos", "INT NULL", "0")
        CriaCampo("FK_GuiaReceita", "M_RequisicaoFundosGuias", "INT NULL", "0")
    End Sub

#Region "Metodos de Update"
    Public Overrides Function Version() As String
        Return "2012.436"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2019, 12, 28, 16, 30, 0)
        End Get
    End Property

    Public Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
#End Region
End Class
