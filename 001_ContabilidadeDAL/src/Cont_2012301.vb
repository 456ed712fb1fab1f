' Adds two accounting records, codes 0715 and 0725, for the receipt and the delivery of own
' revenue, once it has made sure the chart of accounts for the year exists. If M_LancamentoPOC has
' no postings and d_contaspoc has no accounts for the year, it calls
' AuxiliosSNCService.CheckPlanoContasSNC2018Completo and returns without adding the two records.
' Otherwise it goes on to UtilsSNCService for both inserts.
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

Friend Class Cont_2012301
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.301"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        'Mapear Receções e Entregas de receitas próprias como dois cabimentos ao POC

        Dim sqlSelect = "SELECT COUNT(*) AS Total FROM M_LancamentoPOC "
        Dim dtCount = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlSelect, SQL.EmptyParam)
        ' Starts as True, so if the count query returns no row the account check is skipped and
        ' the records are added.
        Dim planoContasComplete = True

        If dtCount.Rows.Count > 0 Then
            ' Any posting at all counts as complete. A Total of 1 or more gives True and goes
            ' straight to the inserts, while a Total of 0 gives False and triggers the account
            ' check.
            planoContasComplete = dtCount.Rows(0).Try(Of Integer)("Total", 0) > 0
        End If

        If planoContasComplete = False Then
            'verificar se existem contas 2018
            sqlSelect = "SELECT COUNT(*) AS Total FROM d_contaspoc WHERE (AnoCivil = 2018) "
            dtCount = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlSelect, SQL.EmptyParam)
            If dtCount.Rows.Count > 0 Then
                If dtCount.Rows(0).Try(Of Integer)("Total", 0) = 0 Then
                    'Nao existem contas de 2018, vamos criar todas as contas do zero
                    Dim auxSncService = New AuxiliosSNCService
                    auxSncService.CheckPlanoContasSNC2018Completo(_LogVersao)
                    ' For example, zero postings and zero accounts for the year build the chart
                    ' and stop here, while zero postings with, say, 40 accounts for the year fall
                    ' through to the two inserts below.
                    Return 'aborta update Cont_2012301
                End If
            End If
        End If

        UtilsSNCService.CriaNovoRegistoTabela_ContasSNC_Atualizacoes("0715", "Receção de receitas próprias - duplo cabimento", 1, 2018, "", "", "", "", "0719", 0, "", "", "", 0, _LogVersao)
        UtilsSNCService.CriaNovoRegistoTabela_ContasSNC_Atualizacoes("0725", "Entrega de receitas próprias - duplo cabimento", 1, 2018, "", "", "", "", "0729", 0, "", "", "", 0, _LogVersao)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.301" '<-Colocar a versao a atualizar
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2018, 1, 8, 18, 30, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
