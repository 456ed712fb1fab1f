' For 2019, renames the economic classifications '010114 SFC9' to '010114 SFD9' and '010114 SNC9'
' to '010114 SND9'. It does this in the values of budgets whose Pessoal is nonzero and in balance
' sheet detail lines with TipoRubrica 1. Each matching row is read first and then updated one at a
' time by its primary key. Finally, account 43513 gets an inventory useful life of 8 years for
' 2018 and 2019.
Option Explicit On

Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Friend Class Cont_2012390
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.390"
    Public Overrides Sub ChildRun(pkEscola As Integer)

        Dim sSQL As String = "select PK_OrcamentoValor, ClassificacaoEconomica "
        sSQL &= "from E_OrcamentoValores "
        ' isnull treats a null Pessoal as 0, so those budgets are excluded. Only budgets for
        ' economic year 2019 qualify.
        sSQL &= "where (FK_Orcamento in (select PK_Orcamento from E_Orcamento where (isnull(Pessoal,0) <> 0) and (AnoEconomico = 2019))) and (ClassificacaoEconomica in ('010114 SFC9', '010114 SNC9')) "

        Dim dt As DataTable = SQL.Q(Contabilidade, sSQL, SQL.EmptyParam)

        For Each dr As DataRow In dt.Rows

            Dim iPK_OrcamentoValor As Integer = dr.Try("PK_OrcamentoValor", 0)
            Dim sCLASSIFICACAOECONOMICA As String = dr.Try("ClassificacaoEconomica", "")
            Dim sNovoCLASSIFICACAOECONOMICA As String = ""

            ' Maps each old code to its new one. Case Else skips a value that passed the SQL
            ' filter but is not exactly one of these strings. One example is a value with trailing
            ' spaces, which SQL Server equality ignores but a VB string comparison does not.
            Select Case sCLASSIFICACAOECONOMICA
                Case "010114 SFC9"
                    sNovoCLASSIFICACAOECONOMICA = "010114 SFD9"
                Case "010114 SNC9"
                    sNovoCLASSIFICACAOECONOMICA = "010114 SND9"
                Case Else
                    Continue For
            End Select

            ' The new code is only empty when Case Else was taken, and that case already moves on
            ' to the next row.
            If sNovoCLASSIFICACAOECONOMICA <> "" Then

                'atualizar orcamento
                sSQL = "UPDATE E_OrcamentoValores SET ClassificacaoEconomica = '" & sNovoCLASSIFICACAOECONOMICA & "', ModifiedON = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_OrcamentoValor = " & iPK_OrcamentoValor & ") "
                SQL.X(Contabilidade, sSQL, SQL.EmptyParam)

            End If

        Next

        sSQL = "select PK_BalanceteDiscriminacao, Rubrica "
        sSQL &= "from M_BalanceteDiscriminacao "
        ' The year is taken from the parent M_Balancete rows. Only discriminations with
        ' TipoRubrica 1 are renamed.
        sSQL &= "where (FK_Balancete in (select PK_Balancete from M_Balancete where (AnoEconomico = 2019))) and (TipoRubrica = 1) and (Rubrica in ('010114 SFC9', '010114 SNC9')) "

        dt = SQL.Q(Contabilidade, sSQL, SQL.EmptyParam)

        For Each dr As DataRow In dt.Rows

            Dim iPK_BalanceteDiscriminacao As Integer = dr.Try("PK_BalanceteDiscriminacao", 0)
            Dim sRUBRICA As String = dr.Try("Rubrica", "")
            Dim sNovoRUBRICA As String = ""

            Select Case sRUBRICA
                Case "010114 SFC9"
                    sNovoRUBRICA = "010114 SFD9"
                Case "010114 SNC9"
                    sNovoRUBRICA = "010114 SND9"
                Case Else
                    Continue For
            End Select

            If sNovoRUBRICA <> "" Then

                'atualizar balancete
                sSQL = "UPDATE M_BalanceteDiscriminacao SET Rubrica = '" & sNovoRUBRICA & "', ModifiedON = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_BalanceteDiscriminacao = " & iPK_BalanceteDiscriminacao & ") "
                SQL.X(Contabilidade, sSQL, SQL.EmptyParam)

            End If

        Next

        ' Same kind of update as the inventory life changes in other updates: an exact CodigoConta
        ' match for both years.
        sSQL = "UPDATE D_ContasPOC SET ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "', VidaUtilInventario = 8 WHERE CodigoConta = '43513' AND (AnoCivil IN (2018, 2019)); "
        SQL.X(Contabilidade, sSQL, SQL.EmptyParam)

    End Sub

    Public Overrides Function Version() As String

        Return "2012.390"

    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return #2/22/2019 2:00:00 PM#
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
