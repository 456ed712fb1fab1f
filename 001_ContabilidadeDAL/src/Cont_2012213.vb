' Runs three direct UPDATEs on the accounting database. The first sets DataLancamento to a fixed
' date of the economic year on every entry of that year whose date falls in another year. The
' other two shift FK_ReceitaEstado values of E_OrcamentoReceitaValores, for budgets from the
' hard-coded year onward, and their order matters.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core

Friend Class Cont_2012213
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.213"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        'fevereiro 2017 - data dos lançamentos
        Dim strs As String = ""
        ' The unseparated yyyymmdd literal is read the same way under any SQL Server language or
        ' DATEFORMAT setting.
        strs = "UPDATE M_LancamentoPOC SET DataLancamento = '20151231', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2015) AND (YEAR(DataLancamento) <> 2015) "
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strs, SQL.EmptyParam)

        'fevereiro 2017 - correção de receitas
        strs = "UPDATE E_OrcamentoReceitaValores SET E_OrcamentoReceitaValores.FK_ReceitaEstado = -1010, E_OrcamentoReceitaValores.ModifiedOn = GETDATE(), E_OrcamentoReceitaValores.ModifiedBy = '" & _LogVersao & "' "
        strs &= "FROM E_OrcamentoReceitaValores INNER JOIN "
        strs &= "E_OrcamentoReceita ON E_OrcamentoReceitaValores.FK_OrcamentoReceita = E_OrcamentoReceita.PK_OrcamentoReceita "
        ' '- 1009' is unary minus, the same value as -1009.
        strs &= "WHERE (E_OrcamentoReceita.AnoEconomico >= 2017) AND (E_OrcamentoReceitaValores.FK_ReceitaEstado = - 1009) "
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strs, SQL.EmptyParam)

        strs = "UPDATE E_OrcamentoReceitaValores SET E_OrcamentoReceitaValores.FK_ReceitaEstado = -1009, E_OrcamentoReceitaValores.ModifiedOn = GETDATE(), E_OrcamentoReceitaValores.ModifiedBy = '" & _LogVersao & "' "
        strs &= "FROM E_OrcamentoReceitaValores INNER JOIN "
        strs &= "E_OrcamentoReceita ON E_OrcamentoReceitaValores.FK_OrcamentoReceita = E_OrcamentoReceita.PK_OrcamentoReceita "
        strs &= "WHERE (E_OrcamentoReceita.AnoEconomico >= 2017) AND (E_OrcamentoReceitaValores.FK_ReceitaEstado = - 1008) "
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strs, SQL.EmptyParam)

    End Sub


    Public Overrides Function Version() As String
        Return "2012.213"
    End Function

    Public ReadOnly Property CreatedOn() As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 2, 20, 18, 36, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub
End Class
