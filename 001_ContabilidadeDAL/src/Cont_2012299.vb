' Data-only update that calls ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo for six
' chart-of-accounts codes, passing the same flag 0, the version label and the hard-coded year in
' each call. It makes no schema changes, and Run hands off to the inherited MotherRun.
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

Friend Class Cont_2012299
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    'Esta atualização pode ser executada sem CheckPlanoContasSNCCompleto pois nenhumas contas vão ser acrescentadas.

    Dim _LogVersao As String = "Atualizacao 2012.299"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' The six codes are three three-digit codes (211, 212 and 213) and three four-digit codes
        ' under 218 (2181 to 2183). Only the code changes between calls, so covering another
        ' account takes one more line of the same form.
        ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("211", 0, _LogVersao, 2018)
        ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("212", 0, _LogVersao, 2018)
        ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("213", 0, _LogVersao, 2018)
        ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("2181", 0, _LogVersao, 2018)
        ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("2182", 0, _LogVersao, 2018)
        ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("2183", 0, _LogVersao, 2018)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.299" '<-Colocar a versao a atualizar
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2018, 1, 3, 18, 25, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
