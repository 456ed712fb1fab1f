' Adds classification columns to D_ContasPOC and seeds one of them for the current chart of
' accounts. TipoContaReceitaDespesa is created first because the two UPDATEs that follow write to
' it. BLC_DR1, BLC_DR2 and SinalNegativo are added afterwards, each as a nullable column, with no
' data.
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

Friend Class Cont_2012295
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.295"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        CriaCampo("TipoContaReceitaDespesa", "D_ContasPOC", "VARCHAR(50) NULL", Nothing)

        ' Only active accounts of the hard-coded AnoCivil are marked, and the first two characters
        ' of the code decide the letter. For example, CodigoConta '0312' gives '03' and becomes
        ' 'R', while '0215' gives '02' and becomes 'D' in the next statement. Codes starting with
        ' any other pair are changed by neither update.
        Dim sqlUpdate = "UPDATE D_ContasPOC SET TipoContaReceitaDespesa = 'R' WHERE (AnoCivil = 2018) AND (Ativa <> 0) AND (LEFT(CodigoConta, 2) IN ('01', '03')) "
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlUpdate, SQL.EmptyParam)
        sqlUpdate = "UPDATE D_ContasPOC SET TipoContaReceitaDespesa = 'D' WHERE (AnoCivil = 2018) AND (Ativa <> 0) AND (LEFT(CodigoConta, 2) IN ('02', '04')) "
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlUpdate, SQL.EmptyParam)

        CriaCampo("BLC_DR1", "D_ContasPOC", "VARCHAR(50) NULL", Nothing)
        CriaCampo("BLC_DR2", "D_ContasPOC", "VARCHAR(50) NULL", Nothing)

        CriaCampo("SinalNegativo", "D_ContasPOC", "BIT NULL", Nothing)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.295" '<-Colocar a versao a atualizar
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2017, 12, 19, 15, 43, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
