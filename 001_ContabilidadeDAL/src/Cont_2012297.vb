' Adds the nullable integer column FK_RubricaContabilidadeGeral to G_GuiaCompRecDescriminada_Docs,
' with no data migration. Run hands off to the inherited MotherRun, and Version returns the same
' label that _LogVersao holds.
Imports MilaLia.Core.Extensions
Imports MilaLia.Core
Imports ContabilidadeDAL.PlanoContabilidade
Imports ContabilidadeDAL.Models
Imports ContabilidadeDAL.LancamentosContabilidade
Imports ContabilidadeDAL.SaftPt.Models
Imports ContabilidadeDAL.SaftPt
Imports ContabilidadeDAL.Orcamento
Imports ContabilidadeDAL.FluxoEconomico
Imports ContabilidadeDAL.DAL.AtualizacaoSNC
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.Aquisicoes
Imports ContabilidadeDAL.Utils
Imports ContabilidadeDAL.Models.LigacoesFornecedores
Imports ContabilidadeDAL.Models.GuiasCompRec

Friend Class Cont_2012297
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.297"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' Unlike the string defaults passed in other updates, the default argument here is the
        ' Integer 0, which matches the INT column type.
        CriaCampo("FK_RubricaContabilidadeGeral", "G_GuiaCompRecDescriminada_Docs", "INT NULL", 0)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.297" '<-Colocar a versao a atualizar
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2017, 12, 21, 16, 50, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
