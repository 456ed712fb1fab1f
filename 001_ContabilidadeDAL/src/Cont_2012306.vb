' Cleans up 2018 postings of type FCPRDF that were entered more than once on accounts starting 027
' and 028. It then copies the account of 2017 FCREQMATE postings onto the postings that annul
' them. CheckDuplicacao finds groups of identical postings and keeps the lowest key. It disables
' each other copy, unless that copy annuls another posting or has been annulled itself;
' CheckAnulacao tests the second case. Disabled copies are not deleted: their year, school, keys,
' number and type code are negated or marked with '-', and so are their description and account.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.SubSonicHelper
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports MSQL = MilaLia.Core.SQL

Class Cont_2012306
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.306"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        CheckDuplicacao("027")
        CheckDuplicacao("028")

        Dim Sql As String

        ' La is the annulling row, which points back to the original through
        ' AnulacaoDePK_LancamentoPOC. Only pairs whose accounts differ are touched, so a rerun
        ' changes nothing more.
        Sql = "UPDATE La SET La.ContaPOC=M_LancamentoPOC.ContaPOC,La.ModifiedOn=GETDATE(),La.ModifiedBy='{0}' "
        Sql &= "FROM M_LancamentoPOC "
        Sql &= "INNER JOIN M_LancamentoPOC La ON La.AnulacaoDePK_LancamentoPOC=M_LancamentoPOC.PK_LancamentoPOC "
        Sql &= "WHERE M_LancamentoPOC.AnoEconomico = 2017 "
        Sql &= "AND M_LancamentoPOC.CodigoTipoLancamento='FCREQMATE' "
        Sql &= "AND M_LancamentoPOC.FK_ReqFundosMaterial>0 AND M_LancamentoPOC.FK_FolhaCofre>0 "
        Sql &= "AND M_LancamentoPOC.FK_Escola=1 "
        Sql &= "AND La.ContaPOC<>M_LancamentoPOC.ContaPOC "

        ' The {0} placeholder takes the version text written to ModifiedBy.
        Sql = Sql.FormatWith(_LogVersao)
        MSQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, Sql, MSQL.EmptyParam)

    End Sub

    ''' <summary>
    ''' Conta is the three-character prefix compared with LEFT(ContaPOC, 3).
    ''' </summary>
    Private Sub CheckDuplicacao(Conta As String)

        Dim Sql As String

        Sql = "SELECT MIN(PK_LancamentoPOC) AS PK, NumeroLancamento, DescricaoLancamento, ContaPOC, ValorDebito, ValorCredito, FK_Encargo, FK_FolhaCofre "
        Sql &= "FROM M_LancamentoPOC "
        Sql &= "WHERE (AnoEconomico = 2018) AND (CodigoTipoLancamento = 'FCPRDF') "
        Sql &= "GROUP BY NumeroLancamento, DescricaoLancamento, ContaPOC, ValorDebito, ValorCredito, FK_Encargo, FK_FolhaCofre "
        ' HAVING keeps only groups with more than one posting; MIN picks the key of the copy that
        ' stays.
        Sql &= "HAVING (FK_Encargo > 0) AND (FK_FolhaCofre > 0) AND (LEFT(ContaPOC, 3) = '" & Conta & "') AND (COUNT(NumeroLancamento) > 1)"

        Dim dt As DataTable = MSQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, Sql, MSQL.EmptyParam)

        For Each dr As DataRow In dt.Rows

            Dim pk As Integer = DataRows.Try(dr, "PK", 0)
            Dim NumeroLanc As Integer = DataRows.Try(dr, "NumeroLancamento", 0)
            Dim DescrLanc As String = DataRows.Try(dr, "DescricaoLancamento", "")
            Dim Conta1 As String = DataRows.Try(dr, "ContaPOC", "")
            Dim Debito As Double = DataRows.Try(dr, "ValorDebito", 0.0)
            Dim Credito As Double = DataRows.Try(dr, "ValorCredito", 0.0)
            Dim Enc As Integer = DataRows.Try(dr, "FK_Encargo", 0)
            Dim FC As Integer = DataRows.Try(dr, "FK_FolhaCofre", 0)

            Sql = "SELECT PK_LancamentoPOC, AnulacaoDePK_LancamentoPOC "
            Sql &= "FROM M_LancamentoPOC "
            ' Finds the other copies by matching every grouped column, leaving out the kept key.
            ' The text values are escaped. Commas in the amounts become dots, so 12,5 is written
            ' as 12.5 and stays a valid SQL number under a comma-decimal culture.
            Sql &= "WHERE (AnoEconomico = 2018) AND (CodigoTipoLancamento = 'FCPRDF') AND (NumeroLancamento = " & NumeroLanc & ") AND (DescricaoLancamento = '" & DescrLanc.EscapeToSql & "') AND (ContaPOC = '" & Conta1.EscapeToSql & "') "
            Sql &= "AND (ValorDebito = " & Replace(Debito, ",", ".") & ") AND (ValorCredito = " & Replace(Credito, ",", ".") & ") AND (FK_Encargo = " & Enc & ") AND (FK_FolhaCofre = " & FC & ") AND (PK_LancamentoPOC <> " & pk & ") "

            Dim dt1 As DataTable = MSQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, Sql, MSQL.EmptyParam)
            For Each dr1 As DataRow In dt1.Rows
                Dim PKA As Integer = DataRows.Try(dr1, "AnulacaoDePK_LancamentoPOC", 0)
                ' A copy that annuls another posting is left in place.
                If PKA <> 0 Then
                    Continue For
                Else
                    Dim PKB As Integer = DataRows.Try(dr1, "PK_LancamentoPOC", 0)
                    ' A copy that another 2018 posting already annuls is skipped.
                    If CheckAnulacao(PKB) Then Continue For
                    ' Example: NumeroLancamento 45 becomes -45 and ContaPOC 0271 becomes -0271.
                    ' AnoEconomico -2018 and type -FCPRDF take the row out of the 2018 FCPRDF
                    ' filters used above.
                    Sql = "UPDATE M_LancamentoPOC SET FK_Escola = -1, AnoEconomico = -2018, FK_Encargo = -1 * FK_Encargo, FK_FolhaCofre = -1 * FK_FolhaCofre, DataLancamento = '" & New Date(2008, 1, 1).ToSqlDate & "', "
                    Sql &= "CodigoTipoLancamento = '-FCPRDF', NumeroLancamento = -1 * NumeroLancamento, DescricaoLancamento = '-' + DescricaoLancamento, ContaPOC = '-' + ContaPOC, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' "
                    Sql &= "WHERE (PK_LancamentoPOC = " & PKB & ")"
                    MSQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, Sql, MSQL.EmptyParam)
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Returns True when any 2018 posting names PK in AnulacaoDePK_LancamentoPOC.
    ''' </summary>
    Private Function CheckAnulacao(PK As Integer) As Boolean

        Dim Sql As String

        Sql = "SELECT PK_LancamentoPOC  "
        Sql &= "FROM M_LancamentoPOC "
        Sql &= "WHERE (AnoEconomico = 2018) AND (AnulacaoDePK_LancamentoPOC = " & PK & ") GROUP BY PK_LancamentoPOC "
        Dim dt As DataTable = MSQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, Sql, MSQL.EmptyParam)

        Return dt.Rows.Count > 0
    End Function

    Public Overrides Function Version() As String
        Return "2012.306"
    End Function

    Public ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2018, 1, 31, 11, 3, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
