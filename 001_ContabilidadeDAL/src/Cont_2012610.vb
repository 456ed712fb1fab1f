''' <summary>
''' Calls CriaCampo twice for INT columns with "0" as the last argument: FK_GuiaReceita on
''' G_GuiasValoresReceitasAnos and NumAtivExtraOrcamental on M_Encargo. Cont_2012620 later reads
''' NumAtivExtraOrcamental from M_Encargo.
''' </summary>
Class Cont_2012610
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.610"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        Me.CriaCampo("FK_GuiaReceita", "G_GuiasValoresReceitasAnos", "INT", "0")

        Me.CriaCampo("NumAtivExtraOrcamental", "M_Encargo", "INT", "0")

    End Sub

    Public Overrides Function Version() As String
        Return "2012.610"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2024, 5, 22, 9, 43, 0)
        End Get
    End Property
    Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub
End Class
