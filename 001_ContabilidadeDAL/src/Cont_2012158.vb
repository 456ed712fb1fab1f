' Renames the accounts of 2016 RECEITANAOCOBRADA launches whose codes begin with 94197#, choosing
' the new code by the UsaContaTesouro flag read from D_Escola. It then calls
' UpdateContasPOC_Ativo_NAtivo for account 6331901.
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012158
  Inherits AtualizacaoHelper
  Implements IUpdateBD

  Public Overrides Sub ChildRun(pkEscola As Integer)
    Dim Conta94197 = "74297"
    Dim SQL As String = "SELECT DISTINCT UsaContaTesouro FROM D_Escola "

    Dim DTComUsaTesouro = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.EmptyParam)
    Dim UsaContaTesouro As Boolean = False
    ' Only the first distinct value is read, so if D_Escola holds mixed settings the result
    ' depends on row order.
    If DTComUsaTesouro.Rows.Count > 0 Then
      UsaContaTesouro = DTComUsaTesouro.Rows(0).Try("UsaContaTesouro", False)
    End If
    If UsaContaTesouro Then
      Conta94197 = "74197"
    End If

    ' REPLACE swaps every 94197 in the account string, not only the leading one.
    SQL = "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '94197','" & Conta94197 & "'), ModifiedON = GETDATE(), ModifiedBY = 'Atualizacao 2012.158' "
    SQL += "WHERE (AnoEconomico = 2016) AND (LEFT(ContaPOC, 6) = '94197#') AND (CodigoTipoLancamento = 'RECEITANAOCOBRADA') "
    MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.EmptyParam)

    DAL.ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("6331901", 1, "Atualizacao 2012.158", 0)


  End Sub

  Public Overrides Function Version() As String
    Return "2012.158"
  End Function


  Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
    Get
      Return New Date(2016, 8, 8, 13, 0, 0)
    End Get
  End Property

  Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run

    MotherRun(pkEscola)

  End Sub
End Class
