' Removes the detailed "08" accounts from the 2018 and 2019 charts of accounts, then calls
' UpdateContasPOC_Ativo_NAtivo with flag 1 for accounts 081, 0821 and 0822 in each of those years.
' The deletes run before the helper calls, and the three codes survive them because they are no
' longer than five characters.
Option Explicit On

Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Friend Class Cont_2012387
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.387"
    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim sSQL As String

        ' The ODBC escape {fn LENGTH} keeps any code of five characters or fewer. For example,
        ' '0821' (length 4) stays, while '082101' (length 6) is deleted.
        sSQL = "DELETE FROM D_ContasPOC WHERE (AnoCivil = 2018) AND (CodigoConta LIKE '08%') AND ({ fn LENGTH(CodigoConta) } > 5)"
        SQL.X(Contabilidade, sSQL, SQL.EmptyParam)

        sSQL = "DELETE FROM D_ContasPOC WHERE (AnoCivil = 2019) AND (CodigoConta LIKE '08%') AND ({ fn LENGTH(CodigoConta) } > 5)"
        SQL.X(Contabilidade, sSQL, SQL.EmptyParam)

        ' Each code is passed once for 2018 and once for 2019, with the same flag and log text.
        ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("081", 1, _LogVersao, 2018)
        ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("0821", 1, _LogVersao, 2018)
        ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("0822", 1, _LogVersao, 2018)
        ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("081", 1, _LogVersao, 2019)
        ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("0821", 1, _LogVersao, 2019)
        ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("0822", 1, _LogVersao, 2019)

    End Sub

    Public Overrides Function Version() As String

        Return "2012.387"

    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return #2/15/2019 4:35:00 PM#
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
