' Update 2012.383 works only when the table M_LancamentoPOC_2019 exists and holds at least one
' row. In that case it calls ValidaContas with account "0" and year 2018.
Imports MilaLia.Core

Friend Class Cont_2012383
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.383"

    Public Overrides Sub ChildRun(pkEscola As Integer)


        If Not AtualizacaoHelper.VerificaExisteTabela("M_LancamentoPOC_2019") Then Exit Sub

        ' TOP (10) only probes for existence: the rows themselves are never read, and only the
        ' count is checked below.
        Dim StrSql As String = "SELECT TOP (10) PK_LancamentoPOC FROM M_LancamentoPOC_2019 "
        Dim dtRegLanc As DataTable = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.EmptyParam)

        'Não é necessária a actualização.
        If dtRegLanc.Rows.Count = 0 Then Exit Sub

        'Vamos actualizar as contas POC
        Call ValidaContas("0", 2018) 'Vai a 2012383

    End Sub

#Region "Funções auxiliares"

    Private Sub ValidaContas(ByVal Conta As String, ByVal Ano As Integer)

    End Sub

#End Region

    Public Overrides Function Version() As String
        Return "2012.383"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2019, 2, 4, 15, 30, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
