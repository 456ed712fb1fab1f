' Corrects the 2020 ledger by rerouting material-requisition entries from one budget segment to
' one of two others, chosen by the entry description. It then removes duplicated 2020 accounts
' from D_ContasPOC. The ledger part needs M_LancamentoPOC_2020 and is skipped without it, while
' the duplicate removal always runs.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012460
    Inherits AtualizacaoHelper
    Implements IUpdateBD

#Region "Constantes"

    Private _LogVersao As String = "Atualizacao 2012.460"
#End Region

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim query As String = ""

        If VerificaExisteTabela("M_LancamentoPOC_2020") Then
            'Corrigir contas com o PARTIR errado nas folhas de cofre do Registo do serviço de requisição de material 
            query = "UPDATE M_LancamentoPOC_2020 SET ContaPOC=REPLACE(ContaPOC,'_16.01.03.01.13_','_16.01.03.CT.00_'), ModifiedOn=GETDATE(),ModifiedBy='" & _LogVersao & "' WHERE CodigoTipoLancamento='FCREQMATE' AND ContaPOC LIKE '%#%_%_16.01.03.01.13_%' AND DescricaoLancamento LIKE 'Folha Cofre Registo Requisição Material - 11%'"
            SQL.X(SubsonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query)
            'Corrigir contas com o PARTIR errado nas Faturas da Entrada do serviço de requisição de material 
            query = "UPDATE M_LancamentoPOC_2020 SET ContaPOC=REPLACE(ContaPOC,'_16.01.03.01.13_','_16.01.03.CS.00_'),ModifiedOn=GETDATE(),ModifiedBy='" & _LogVersao & "' WHERE CodigoTipoLancamento='FCREQMATE' AND ContaPOC LIKE '%#%_%_16.01.03.01.13_%' AND DescricaoLancamento NOT LIKE 'Folha Cofre Registo Requisição Material - 11%'"
            SQL.X(SubsonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query)
        End If

        'Corrigir ao eliminar as contas duplicadas que resultaram do update de 2020 das contas no Pool de Dados
        query = "SELECT CodigoConta,COUNT(CodigoConta),MIN(pk_contapoc) AS PkRemover FROM d_contaspoc WHERE AnoCivil=2020 GROUP BY codigoconta HAVING COUNT(codigoconta)>1"
        Dim dt As DataTable = SQL.Q(SubsonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query)
        If dt.Rows.Count > 0 Then
            Dim LPKs As List(Of Integer) = dt.ColumnAsList(Of Integer)("PkRemover")
            Dim LServ As New DAL.UtilService
            ' Keys are split into groups, with 500 as the size argument, so each DELETE carries a
            ' bounded IN list.
            Dim LListaSplit As List(Of List(Of Integer)) = LServ.GetSplittedList(LPKs, 500)
            For Each L As List(Of Integer) In LListaSplit
                SQL.X(SubsonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, "DELETE FROM D_ContasPOC WHERE PK_ContaPOC IN " & DAL.UtilService.BuildIN(L, ""))
            Next

        End If

    End Sub

#Region "IUpdateBD"

    Public Overrides Function Version() As String
        Return "2012.460"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2020, 9, 1, 12, 7, 0)
        End Get
    End Property

#Region "RUN"

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run

        Me.MotherRun(pkEscola)

    End Sub

#End Region

#End Region

End Class
