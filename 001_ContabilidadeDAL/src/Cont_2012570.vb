' Creates table G_GuiaReceitaModulo with five columns through the inherited CriaTabela.
' Cont_2012578 later fills this table, linking each row to a receipt guide through FK_GuiaReceita.
Imports MilaLia.Core

Class Cont_2012570
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.570"

    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        ' Keys are column names and values are their SQL types. A repeated key would make
        ' Dictionary.Add throw before the table is created.
        Dim dctCampos As New Dictionary(Of String, String)
        dctCampos.Add("FK_GuiaReceita", "INT")
        dctCampos.Add("Codigo", "VARCHAR(50)")
        dctCampos.Add("DescricaoProjeto", "VARCHAR(150)")
        dctCampos.Add("Valor", "FLOAT")
        dctCampos.Add("Modulo", "INT")

        CriaTabela("G_GuiaReceitaModulo", dctCampos, "")
    End Sub

    Public Overrides Function Version() As String

        Return "2012.570"

    End Function

    Public Shadows ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2023, 5, 11, 11, 5, 0)
        End Get
    End Property

    Public Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
