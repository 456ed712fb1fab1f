' Update 2012.382 changes account 7511119 to 75111119 on the 2019 POC entries of school 1 whose
' entry type is FCREQMATE. It then passes revenue heading 129 to CriaNovaRubricaReceitaEstado for
' 2019 and calls ValidaContas with "7". The fix first selects the matching primary keys and then
' updates each row by its key, stamping ModifiedOn and ModifiedBy with _LogVersao so the change
' can be traced.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012382
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.382"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        'Vamos corrigir nas contas POC a conta incorrecta 7511119

        Dim StrSql As String = ""

        StrSql = "SELECT PK_LancamentoPOC "
        StrSql &= "FROM M_LancamentoPOC "
        StrSql &= "WHERE (ContaPOC = '7511119') AND (CodigoTipoLancamento = 'FCREQMATE') AND (FK_Escola = 1) AND (AnoEconomico = 2019) "
        Dim dtLanc As DataTable = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.EmptyParam)
        For Each drLanc As DataRow In dtLanc.Rows
            Dim IdLancamento As Integer = drLanc.Try("PK_LancamentoPOC", 0)
            ' A row whose key can't be read gets 0 from Try, and the resulting UPDATE matches no
            ' row. A rerun selects nothing, because the old account no longer matches.
            StrSql = "UPDATE M_LancamentoPOC SET ContaPOC = '75111119', ModifiedON = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_LancamentoPOC = " & IdLancamento & ")"
            SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.EmptyParam)
        Next

        'Esta rubrica tinha uma descrição errada.
        Call ContabilidadeDAL.DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("129", 5, "06.03.01.OD.00", "Transferências Correntes - Administração Central - Estado", "Admin. Central", 2019, _LogVersao)

        'Vamos actualizar as contas POC
        Call ValidaContas("7") 'Vai a 2012382

    End Sub

#Region "Funções auxiliares"

    Private Sub ValidaContas(ByVal Conta As String)

    End Sub

#End Region

    Public Overrides Function Version() As String
        Return "2012.382"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2019, 1, 31, 15, 30, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
