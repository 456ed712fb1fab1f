' Adds a ContaSNC VARCHAR(100) column to each of three D_POCE value tables, passing Nothing as the
' default argument in each call, with no data migration. Version returns the same label that
' _LogVersao carries, and Run hands off to the inherited MotherRun.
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

Friend Class Cont_2012293
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.293"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        CriaCampo("ContaSNC", "D_POCEAquisicaoBensValores", "VARCHAR(100)", Nothing)
        CriaCampo("ContaSNC", "D_POCEAmortizacoesValores", "VARCHAR(100)", Nothing)
        CriaCampo("ContaSNC", "D_POCEAbateBensValores", "VARCHAR(100)", Nothing)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.293" '<-Colocar a versao a atualizar
    End Function

    ''' <summary>
    ''' CreatedOn returns a fixed timestamp through IUpdateBD, hard-coded in each update class
    ''' rather than read at run time.
    ''' </summary>
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2017, 12, 19, 9, 50, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
