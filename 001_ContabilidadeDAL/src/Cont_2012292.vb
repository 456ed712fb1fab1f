' Schema update that adds two columns to D_ContasPOC, creates the M_Clientes and
' M_LiquidacaoCentroCustos tables, and gives M_ReceitasNaoCobradas a client description and a
' client key. The description column is filled from NomeCliente straight after it is created, so
' it has to exist before the UPDATE runs. Run hands off to the inherited MotherRun, and ChildRun
' holds this version's steps.
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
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

Friend Class Cont_2012292
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.292"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        CriaCampo("ContaIGEFEOficial", "D_ContasPOC", "VARCHAR(100)", "''")
        CriaCampo("VidaUtilInventario", "D_ContasPOC", "FLOAT", "0")

        ' One column dictionary (column name to SQL type) serves both tables. It is cleared before
        ' the second table so that the M_Clientes columns do not carry over into it.
        Dim ct = New Dictionary(Of String, String)
        ct.Add("Nome", "VARCHAR(255)")
        ct.Add("NIF", "VARCHAR(15)")
        CriaTabela("M_Clientes", ct, "")

        CriaCampo("DescCliente", "M_ReceitasNaoCobradas", "VARCHAR(255)", Nothing)
        CriaCampo("FK_Cliente", "M_ReceitasNaoCobradas", "INT", "0")
        ' Only rows whose DescCliente is NULL or empty are copied, so a re-run leaves descriptions
        ' already filled in as they are. The {0} placeholder puts the version label into
        ' ModifiedBy.
        Dim updCli = "UPDATE M_ReceitasNaoCobradas SET DescCliente=NomeCliente, ModifiedOn=GETDATE(),ModifiedBy='{0}' WHERE ISNULL(DescCliente,'')=''".FormatWith(_LogVersao)
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, updCli, SQL.EmptyParam)

        ct.Clear()
        ct.Add("FK_ReceitaNC", "INT")
        ct.Add("FK_CentroCustos", "INT")
        ct.Add("Percentagem", "FLOAT")
        ct.Add("ValorAtribuido", "FLOAT")
        CriaTabela("M_LiquidacaoCentroCustos", ct, "")

    End Sub

    Public Overrides Function Version() As String
        Return "2012.292" '<-Colocar a versao a atualizar
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2017, 12, 19, 9, 40, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
