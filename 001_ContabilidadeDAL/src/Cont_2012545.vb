''' <summary>
''' Adds six nullable columns to G_GuiaRepSaldos through CriaCampo, passing the column name, the
''' table, the SQL type text and the default expression text, in that order.
''' </summary>
Class Cont_2012545
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.545"


    Public Overrides Sub ChildRun(pkEscola As Integer)

        'adicionar campos para criar guias de reembolso apenas com informacao (sem impacto oçamental)
        Me.CriaCampo("GuiaTipoPessoal", "G_GuiaRepSaldos", "BIT NULL", "0")
        ' Defaults are SQL literal text: GuiaTipoPessoal gets 0, NIFEntidade the quoted character
        ' '0', and the others the empty string ''.
        Me.CriaCampo("NomeEntidade", "G_GuiaRepSaldos", "VARCHAR(150) NULL", "''")
        Me.CriaCampo("NIFEntidade", "G_GuiaRepSaldos", "VARCHAR(50) NULL", "'0'")
        Me.CriaCampo("MoradaEntidade", "G_GuiaRepSaldos", "VARCHAR(250) NULL", "''")
        Me.CriaCampo("MotivoEntidade", "G_GuiaRepSaldos", "VARCHAR(250) NULL", "''")
        Me.CriaCampo("NumAutorizacaoGuia", "G_GuiaRepSaldos", "VARCHAR(100) NULL", "''")


    End Sub

    Public Overrides Function Version() As String
        Return "2012.545"
    End Function
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2023, 2, 8, 10, 10, 0)
        End Get
    End Property
    Public Overloads Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MyBase.MotherRun(pkEscola)
    End Sub
End Class
