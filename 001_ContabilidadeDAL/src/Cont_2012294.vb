' Adds a single integer column, Fk_Cliente, to M_Encargo, with Nothing as its default argument and
' no data migration. Version, CreatedOn and Run follow the same pattern as the other update
' classes: a version label, a fixed creation timestamp, and a call to the inherited MotherRun that
' passes pkEscola through unchanged.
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

Friend Class Cont_2012294
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.294"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        CriaCampo("Fk_Cliente", "M_Encargo", "INT", Nothing)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.294" '<-Colocar a versao a atualizar
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2017, 12, 19, 9, 30, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
