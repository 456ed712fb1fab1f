' Fills in the empty ContaPOC of 2017 'RDFLIBERTMONT' postings that reference an encargo. It reads
' those postings, collects their distinct encargo keys, and looks up the matching encargos on the
' InovarAse connection, keeping only FF '121019' in sector group 'S'. For each encargo found, two
' account codes are built by appending its Atividade to two fixed prefixes. Each posting is then
' updated on its own, with the code chosen by whether it is an annulment and whether it carries a
' debit.
Imports MilaLia
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Partial Class Cont_2012217
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.217"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim strSql As String = ""
        Dim dt As DataTable

        'recuperando todos os lancamentos
        strSql = "SELECT PK_LancamentoPOC, FK_EncargoSASE, NumeroLancamento, AnulacaoDePK_LancamentoPOC, ValorDebito, ValorCredito "
        strSql += "FROM M_LancamentoPOC "
        strSql += "WHERE (AnoEconomico = 2017) AND (ContaPOC = '') AND (CodigoTipoLancamento = 'RDFLIBERTMONT') AND (FK_EncargoSASE > 0) "
        strSql += "ORDER BY PK_LancamentoPOC"
        dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)

        ' Stopping here also keeps the empty key list out of the IN clause built below.
        If dt.Rows.Count = 0 Then Exit Sub

        ' The same key list feeds the IN clause and drives the outer loop.
        Dim lstEncargos As List(Of Integer) = dt.Distinct("FK_EncargoSASE").ToList

        'recupernado os titulos
        strSql = "SELECT M_Encargo.PK_Encargo, M_Encargo.FK_Setor, M_Encargo.Atividade, M_Encargo.FF "
        strSql += "FROM M_Encargo INNER JOIN "
        strSql += "E_Sector ON M_Encargo.FK_Setor = E_Sector.PK_Sector "
        strSql += "WHERE (M_Encargo.PK_Encargo IN " & DAL.UtilService.BuildIN(lstEncargos, "") & ") AND (M_Encargo.FF = '121019') AND (E_Sector.GrupoSector = 'S') "
        Dim dtTitulos As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, strSql, SQL.EmptyParam)

        If dtTitulos.Rows.Count = 0 Then Exit Sub

        Dim CtaTitulo = "02426#121019_"
        Dim CtaLibertMont = "02526#121019_"

        For Each PkEncargo As Integer In lstEncargos
            Dim r() As DataRow = dtTitulos.Select("PK_Encargo = " & PkEncargo & "")

            ' Encargos dropped by the FF or sector filter have no row here, so their postings keep
            ' an empty ContaPOC.
            If r Is Nothing OrElse r.Count = 0 Then
                Continue For
            End If

            ' Quotes are doubled because Atividade is concatenated into a SQL string literal. A
            ' missing Atividade leaves only the bare prefix.
            Dim Atividade As String = Replace(r(0).Try("Atividade", ""), "'", "''")

            Dim ctaTot = CtaTitulo & Atividade
            Dim ctaLibMont = CtaLibertMont & Atividade

            Dim rows() As DataRow = dt.Select("FK_EncargoSASE = " & PkEncargo & "")

            For Each row As DataRow In rows
                Dim PkLancamento As Integer = row.Try("PK_LancamentoPOC", 0)
                Dim AnulacaoDePKLancamento As Integer = row.Try("AnulacaoDePK_LancamentoPOC", 0)
                Dim ValorDebito As Double = row.Try("ValorDebito", 0.0)
                Dim ValorCredito As Double = row.Try("ValorCredito", 0.0)

                Dim Sql2 = ""
                ' An annulment takes the opposite account of an ordinary posting. For example, an
                ' ordinary row with ValorDebito 50 gets ctaTot, while an annulling row with
                ' ValorDebito 50 gets ctaLibMont. Any row with ValorDebito 0 falls to the else
                ' branch whatever its ValorCredito.
                If AnulacaoDePKLancamento > 0 Then
                    If ValorDebito > 0 Then
                        Sql2 = "UPDATE M_LancamentoPOC SET ContaPOC = '" & ctaLibMont & "', ModifiedBy = '" & _LogVersao & "', ModifiedON = GETDATE() WHERE (PK_LancamentoPOC = " & PkLancamento & ")"
                    Else
                        Sql2 = "UPDATE M_LancamentoPOC SET ContaPOC = '" & ctaTot & "', ModifiedBy = '" & _LogVersao & "', ModifiedON = GETDATE() WHERE (PK_LancamentoPOC = " & PkLancamento & ")"
                    End If
                Else
                    If ValorDebito > 0 Then
                        Sql2 = "UPDATE M_LancamentoPOC SET ContaPOC = '" & ctaTot & "', ModifiedBy = '" & _LogVersao & "', ModifiedON = GETDATE() WHERE (PK_LancamentoPOC = " & PkLancamento & ")"
                    Else
                        Sql2 = "UPDATE M_LancamentoPOC SET ContaPOC = '" & ctaLibMont & "', ModifiedBy = '" & _LogVersao & "', ModifiedON = GETDATE() WHERE (PK_LancamentoPOC = " & PkLancamento & ")"
                    End If
                End If

                If Not Sql2 = "" Then
                    SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Sql2, SQL.EmptyParam)
                End If
            Next
        Next

    End Sub

    Public Overrides Function Version() As String
        Return "2012.217"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 2, 27, 17, 30, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)

    End Sub
End Class
