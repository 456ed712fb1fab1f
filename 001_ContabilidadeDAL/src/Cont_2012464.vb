' Moves M_FolhaCofre rows from cash column D4 to D3 when their entry is tied to a 2020 funds
' requisition that has a non-zero line under financing source 111095 or 111096. A single query
' collects the sheet keys through the join chain, and each key then gets its own UPDATE stamped
' with _LogVersao.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012464
    Inherits AtualizacaoHelper
    Implements IUpdateBD

#Region "Constantes"

    Private _LogVersao As String = "Atualizacao 2012.464"
#End Region

    Public Overrides Sub ChildRun(pkEscola As Integer)

        Dim query As String = "SELECT M_FolhaCofre.PK_FolhaCofre "
        query &= "FROM M_FolhaCofreEntrada INNER JOIN "
        query &= "M_RequisicaoFundos ON M_FolhaCofreEntrada.FK_RequisicaoFundosContabilidade = M_RequisicaoFundos.PK_RequisicaoFundos INNER JOIN "
        query &= "M_FolhaCofre ON M_FolhaCofreEntrada.FK_FolhaCofre = M_FolhaCofre.PK_FolhaCofre INNER JOIN "
        query &= "M_RequisicaoFundosRubricas ON M_RequisicaoFundos.PK_RequisicaoFundos = M_RequisicaoFundosRubricas.FK_RequisicaoFundos INNER JOIN "
        query &= "D_FonteFinanciamento ON M_RequisicaoFundosRubricas.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento "
        ' A sheet joined to several qualifying rubric lines comes back once per line, and repeated
        ' keys simply set 'D3' again. Because the filter requires 'D4', a rerun selects none of
        ' the rows already moved.
        query &= "WHERE (M_RequisicaoFundos.AnoEconomico = 2020) AND (M_RequisicaoFundosRubricas.Valor <> 0) AND (D_FonteFinanciamento.NumFonteFinanciamento IN (111095, 111096)) AND (M_FolhaCofre.ColunaCaixa = 'D4')"
        Dim dt As DataTable = SQL.Q(SubsonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query)

        For Each dr As DataRow In dt.Rows
            ' Try reads PK_FolhaCofre with 0 given as the fallback value.
            query = "UPDATE M_FolhaCofre SET ColunaCaixa = 'D3', ModifiedOn=GETDATE(), ModifiedBy='" & _LogVersao & "' WHERE (PK_FolhaCofre = " & dr.Try("PK_FolhaCofre", 0) & ") "
            SQL.X(SubsonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query)
        Next

    End Sub

#Region "IUpdateBD"

    Public Overrides Function Version() As String
        Return "2012.464"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2020, 9, 14, 15, 30, 0)
        End Get
    End Property

#Region "RUN"

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run

        Me.MotherRun(pkEscola)

    End Sub

#End Region

#End Region

End Class
