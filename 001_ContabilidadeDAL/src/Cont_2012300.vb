' Adds an integer Fk_Aluno column to F_Fornecedor, a table reached through the Ident connection
' rather than the Contabilidade connection used by most updates. The column is added only when
' VerificaExisteTabela finds the table on that connection, so a database without F_Fornecedor is
' left unchanged.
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

Friend Class Cont_2012300
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    'Esta atualização pode ser executada sem CheckPlanoContasSNCCompleto pois nenhumas contas vão ser acrescentadas.

    Dim _LogVersao As String = "Atualizacao 2012.300"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        If VerificaExisteTabela("F_Fornecedor", SubSonicHelper.ConnString.SubsonicProviderHelpers.Ident) Then
            ' CriaCampoComConnection takes the connection explicitly, unlike CriaCampo, so the
            ' same Ident provider is passed both to the existence check and to the column
            ' creation.
            CriaCampoComConnection("Fk_Aluno", "F_Fornecedor", "INT", SubSonicHelper.ConnString.SubsonicProviderHelpers.Ident, Nothing)
        End If
    End Sub

    Public Overrides Function Version() As String
        Return "2012.300" '<-Colocar a versao a atualizar
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2018, 1, 4, 15, 0, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
