' Extends M_LancamentoPOCDadosExtra with ten columns: eight text fields and two FLOAT amounts.
' Each column is added by its own CriaCampo call against the same table, and no data is copied
' into any of them. Run hands off to the inherited MotherRun.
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

Friend Class Cont_2012298
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.298"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' Text columns pass the SQL literal '' (quotes included) as their default argument, while
        ' the FLOAT columns MntDoc and ValorRDF pass the Integer 0. Every type string also spells
        ' NULL, so the columns accept missing values.
        CriaCampo("NExp", "M_LancamentoPOCDadosExtra", "VARCHAR(50) NULL", "''")
        CriaCampo("NCab", "M_LancamentoPOCDadosExtra", "VARCHAR(50) NULL", "''")
        CriaCampo("NComp", "M_LancamentoPOCDadosExtra", "VARCHAR(50) NULL", "''")
        CriaCampo("NProc", "M_LancamentoPOCDadosExtra", "VARCHAR(50) NULL", "''")
        CriaCampo("MntDoc", "M_LancamentoPOCDadosExtra", "FLOAT NULL", 0)
        CriaCampo("NFat", "M_LancamentoPOCDadosExtra", "VARCHAR(50) NULL", "''")
        ' DataFatura is declared VARCHAR(50) rather than a date type, so any date stored here is
        ' plain text and is not checked as a date by the column.
        CriaCampo("DataFatura", "M_LancamentoPOCDadosExtra", "VARCHAR(50) NULL", "''")
        CriaCampo("NIFFornecedor", "M_LancamentoPOCDadosExtra", "VARCHAR(50) NULL", "''")
        CriaCampo("NacionalidadeFornecedor", "M_LancamentoPOCDadosExtra", "VARCHAR(50) NULL", "''")
        CriaCampo("ValorRDF", "M_LancamentoPOCDadosExtra", "FLOAT NULL", 0)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.298" '<-Colocar a versao a atualizar
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2017, 12, 26, 13, 0, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
