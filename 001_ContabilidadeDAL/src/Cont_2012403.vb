' Renames a fixed set of account codes for school key 1 and economic year 2018, both in
' M_LancamentoPOC entries and in M_BalancetePOCValores balance lines, then recalculates two
' balance periods. ChildRun takes the old-to-new code map from GetContasAlterar and runs three
' lookups before changing anything: old-code balance lines with their amounts, lines that already
' carry a new code, and the distinct entry codes under a set of seven-character prefixes. It then
' walks each mapping. Entry codes are rewritten by string replacement. A balance line is
' relabelled when its balancete has no new-code line, or otherwise merged into that line and
' detached. Run forwards to the inherited MotherRun.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012403
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Written into ModifiedBy on every UPDATE below and into both log texts, so rows touched by
    ''' this update carry this exact value.
    ''' </summary>
    Dim _LogVersao As String = "Atualizacao 2012.403"

    ''' <summary>
    ''' All three lookups run before the first UPDATE, so dtCoimbra and dtCoimbraSaved are a
    ''' snapshot of the state before the update. The amounts merged later come from that snapshot,
    ''' not from rows already changed by earlier mappings.
    ''' </summary>
    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)

        ' Keys are the old codes and values the new codes, both written with dots.
        Dim ContasAlterar As Dictionary(Of String, String) = Me.GetContasAlterar


        ' Balance lines are matched on dot-free codes, so two parallel dot-free lists are built,
        ' e.g. "011.1501010000000121" becomes "0111501010000000121".
        Dim ContasAlterarCoimbra As New List(Of String)
        Dim ContasAlterarSaved As New List(Of String)

        For Each _Key As String In ContasAlterar.Keys
            ContasAlterarCoimbra.Add(Replace(_Key, ".", ""))
            ContasAlterarSaved.Add(Replace(ContasAlterar(_Key), ".", ""))
        Next

        ' The first lookup returns old-code balance lines with all ten amount columns. It reaches
        ' D_AnoEconomico through M_BalancetePOC so it can filter on year 2018 and school 1. The
        ' text that BuildIN returns for the list is placed between "IN " and ")".
        Dim sqlCoimbra As String = ""
        sqlCoimbra += "SELECT M_BalancetePOCValores.PK_BalancetePOCValor, M_BalancetePOCValores.ContaPOC, M_BalancetePOCValores.FK_BalancetePOC, "
        sqlCoimbra += "M_BalancetePOCValores.AnoAnteriorDebito, M_BalancetePOCValores.AnoAnteriorCredito, M_BalancetePOCValores.AcumuladoDebito,  "
        sqlCoimbra += "M_BalancetePOCValores.AcumuladoCredito, M_BalancetePOCValores.SaldoAnteriorDebito, M_BalancetePOCValores.SaldoAnteriorCredito, "
        sqlCoimbra += "M_BalancetePOCValores.AtualDebito, M_BalancetePOCValores.AtualCredito, M_BalancetePOCValores.SaldoDebito, M_BalancetePOCValores.SaldoCredito "
        sqlCoimbra += "FROM M_BalancetePOCValores INNER JOIN "
        sqlCoimbra += "M_BalancetePOC ON M_BalancetePOCValores.FK_BalancetePOC = M_BalancetePOC.PK_BalancetePOC INNER JOIN "
        sqlCoimbra += "D_AnoEconomico ON M_BalancetePOC.FK_AnoEconomico = D_AnoEconomico.PK_AnoEconomico "
        sqlCoimbra += "WHERE (M_BalancetePOC.FK_Escola = 1) AND (D_AnoEconomico.Ano = 2018) AND (M_BalancetePOCValores.ContaPOC IN " & DAL.UtilService.BuildIN(ContasAlterarCoimbra) & ") "
        Dim dtCoimbra As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlCoimbra, SQL.EmptyParam)


        sqlCoimbra = ""
        ' The second lookup needs only the key, the code and FK_BalancetePOC of lines that already
        ' hold a new code. These columns are enough to choose between relabelling and merging.
        sqlCoimbra += "SELECT M_BalancetePOCValores.PK_BalancetePOCValor, M_BalancetePOCValores.ContaPOC, M_BalancetePOCValores.FK_BalancetePOC  "
        sqlCoimbra += "FROM M_BalancetePOCValores INNER JOIN "
        sqlCoimbra += "M_BalancetePOC ON M_BalancetePOCValores.FK_BalancetePOC = M_BalancetePOC.PK_BalancetePOC INNER JOIN "
        sqlCoimbra += "D_AnoEconomico ON M_BalancetePOC.FK_AnoEconomico = D_AnoEconomico.PK_AnoEconomico "
        sqlCoimbra += "WHERE (M_BalancetePOC.FK_Escola = 1) AND (D_AnoEconomico.Ano = 2018) AND (M_BalancetePOCValores.ContaPOC IN " & DAL.UtilService.BuildIN(ContasAlterarSaved) & ") "
        Dim dtCoimbraSaved As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlCoimbra, SQL.EmptyParam)

        sqlCoimbra = ""
        ' The third lookup returns distinct entry codes whose dot-free form starts with a listed
        ' seven-character prefix and that have a nonzero FK_OrcamentoReceitaValor or a non-empty
        ' TipoEncerrAbertura. For example, "01311.1501010000000121" becomes
        ' "013111501010000000121", and its first seven characters "0131115" are in the list.
        sqlCoimbra += "SELECT ContaPOC "
        sqlCoimbra += "FROM M_LancamentoPOC "
        sqlCoimbra += "WHERE (AnoEconomico = 2018) AND (FK_Escola = 1) AND (left(replace(ContaPOC,'.',''),7) in ('0111501', '0121501', '0131115', '0131215', '0132115', '0132215', '0133115', '0133215', '0141501', "
        sqlCoimbra += "'0151150', '0152150', '0153150', '0154150', '0161150', '0162150', '0163150', '0171150', '0172150', '0173150', '0181150', '0182150')) AND (FK_OrcamentoReceitaValor<>0 OR TipoEncerrAbertura <> '' ) "
        sqlCoimbra += "GROUP BY ContaPOC "
        Dim dtColimbraLancamentos As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlCoimbra, SQL.EmptyParam)


        For Each _key As String In ContasAlterar.Keys

            ' A match on either the dotted or the dot-free old code, anywhere inside the stored
            ' code, is enough. This only decides whether the entry UPDATEs below run.
            Dim drs As DataRow() = dtColimbraLancamentos.Select("ContaPOC LIKE '%" & _key & "%' OR ContaPOC Like '%" & Replace(_key, ".", "") & "%'")

            ' The UPDATEs do not repeat the FK_OrcamentoReceitaValor/TipoEncerrAbertura condition.
            ' Once one qualifying entry exists, every 2018 entry for school 1 that contains the
            ' old code is rewritten. If none qualifies, none is touched.
            If drs.Length > 0 Then
                ' REPLACE swaps only the matched substring and keeps the rest of ContaPOC. For
                ' example, "011.1501010000000121" inside a longer code becomes
                ' "011.1501015300000121" in the same position.
                sqlCoimbra = "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '" & _key & "', '" & ContasAlterar(_key) & "')," _
                            & " ModifiedON = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2018) AND (FK_Escola = 1) AND (ContaPOC LIKE '%" & _key & "%'); "

                ' A second statement in the same batch handles entries stored without dots, using
                ' both codes with dots removed.
                sqlCoimbra += "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '" & Replace(_key, ".", "") & "', '" & Replace(ContasAlterar(_key), ".", "") & "')," _
                            & " ModifiedON = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2018) AND (FK_Escola = 1) AND (ContaPOC LIKE '%" & Replace(_key, ".", "") & "%'); "

                ' The two UPDATE statements go to SQL.X as one text, separated by semicolons.
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlCoimbra, SQL.EmptyParam)
            End If

            ' Visits every snapshot balance line for this old code, across all 2018 balancetes of
            ' school 1.
            For Each dr As DataRow In dtCoimbra.Select("ContaPOC = '" & Replace(_key, ".", "") & "'")
                Dim Old_FK_BalancentePOC As Integer = dr.Try("FK_BalancetePOC", 0)
                ' The pairing is per balancete. A new-code line counts only if it shares this
                ' line's FK_BalancetePOC.
                Dim drsSaved As DataRow() = dtCoimbraSaved.Select("FK_BalancetePOC = " & Old_FK_BalancentePOC & " AND ContaPOC = '" & Replace((ContasAlterar(_key)), ".", "") & "'")
                ' With no counterpart, the old line is relabelled with the dot-free new code and
                ' keeps its amounts. Continue For skips the merge branch.
                If drsSaved Is Nothing OrElse drsSaved.Count = 0 Then
                    Dim Old_PK_BalancentePOCValor As Integer = dr.Try("PK_BalancetePOCValor", 0)
                    sqlCoimbra = "UPDATE M_BalancetePOCValores SET ContaPOC = '" & Replace((ContasAlterar(_key)), ".", "") & "', ModifiedON = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_BalancetePOCValor = " & Old_PK_BalancentePOCValor & ")"
                    SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlCoimbra, SQL.EmptyParam)
                    Continue For
                End If

                ' Merge branch, taken once for each counterpart found in the same balancete.
                For Each drOK As DataRow In drsSaved
                    ' This is the key of the old line, not the counterpart. It is needed to detach
                    ' the old line before its amounts are added to the counterpart.
                    Dim Old_PK_BalancentePOCValor As Integer = dr.Try("PK_BalancetePOCValor", 0)
                    'Update para apagar a conta antiga
                    sqlCoimbra = "UPDATE M_BalancetePOCValores SET FK_BalancetePOC = -1 * FK_BalancetePOC, ModifiedON = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_BalancetePOCValor = " & Old_PK_BalancentePOCValor & ")"
                    ' Negating FK_BalancetePOC keeps the row but removes it from its balancete.
                    ' For example, 57 becomes -57, so joins on PK_BalancetePOC like the ones above
                    ' no longer match it unless some balancete key is -57.
                    SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlCoimbra, SQL.EmptyParam)

                    Dim New_PK_BalancentePOCValor As Integer = drOK.Try("PK_BalancetePOCValor", 0)
                    ' These ten amounts come from the snapshot row, not from a fresh read. They
                    ' are what gets added to the counterpart.
                    Dim _AnoAnteriorDebito As Double = dr.Try(Of Double)("AnoAnteriorDebito", 0)
                    Dim _AnoAnteriorCredito As Double = dr.Try(Of Double)("AnoAnteriorCredito", 0)
                    Dim _AcumuladoDebito As Double = dr.Try(Of Double)("AcumuladoDebito", 0)
                    Dim _AcumuladoCredito As Double = dr.Try(Of Double)("AcumuladoCredito", 0)
                    Dim _SaldoAnteriorDebito As Double = dr.Try(Of Double)("SaldoAnteriorDebito", 0)
                    Dim _SaldoAnteriorCredito As Double = dr.Try(Of Double)("SaldoAnteriorCredito", 0)
                    Dim _AtualDebito As Double = dr.Try(Of Double)("AtualDebito", 0)
                    Dim _AtualCredito As Double = dr.Try(Of Double)("AtualCredito", 0)
                    Dim _SaldoDebito As Double = dr.Try(Of Double)("SaldoDebito", 0)
                    Dim _SaldoCredito As Double = dr.Try(Of Double)("SaldoCredito", 0)

                    ' Each column becomes the counterpart's stored value plus the old amount plus
                    ' a tiny constant, rounded to 2 decimals. For example, a stored 100.1 and an
                    ' old amount of 25.25 give ROUND(100.1 + 25.25 + 0.0000000000000001, 2), which
                    ' is 125.35.
                    sqlCoimbra = "UPDATE M_BalancetePOCValores SET ModifiedON = GETDATE(), ModifiedBy = '" & _LogVersao & "', "

                    ' The Double is turned into text under the current culture. Replacing "," with
                    ' "." keeps the SQL literal valid where the culture uses a decimal comma, e.g.
                    ' "25,25" becomes "25.25".
                    sqlCoimbra += "AnoAnteriorDebito = ROUND(AnoAnteriorDebito + " & Replace(_AnoAnteriorDebito, ",", ".") & " + 0.0000000000000001, 2), "
                    sqlCoimbra += "AnoAnteriorCredito = ROUND(AnoAnteriorCredito + " & Replace(_AnoAnteriorCredito, ",", ".") & " + 0.0000000000000001, 2), "
                    sqlCoimbra += "AcumuladoDebito = ROUND(AcumuladoDebito + " & Replace(_AcumuladoDebito, ",", ".") & " + 0.0000000000000001, 2), "
                    sqlCoimbra += "AcumuladoCredito = ROUND(AcumuladoCredito + " & Replace(_AcumuladoCredito, ",", ".") & " + 0.0000000000000001, 2), "
                    sqlCoimbra += "SaldoAnteriorDebito = ROUND(SaldoAnteriorDebito + " & Replace(_SaldoAnteriorDebito, ",", ".") & " + 0.0000000000000001, 2), "
                    sqlCoimbra += "SaldoAnteriorCredito = ROUND(SaldoAnteriorCredito + " & Replace(_SaldoAnteriorCredito, ",", ".") & " + 0.0000000000000001, 2), "
                    sqlCoimbra += "AtualDebito = ROUND(AtualDebito + " & Replace(_AtualDebito, ",", ".") & " + 0.0000000000000001, 2), "
                    sqlCoimbra += "AtualCredito = ROUND(AtualCredito + " & Replace(_AtualCredito, ",", ".") & " + 0.0000000000000001, 2), "
                    sqlCoimbra += "SaldoDebito = ROUND(SaldoDebito + " & Replace(_SaldoDebito, ",", ".") & " + 0.0000000000000001, 2), "
                    sqlCoimbra += "SaldoCredito = ROUND(SaldoCredito + " & Replace(_SaldoCredito, ",", ".") & " + 0.0000000000000001, 2)  "
                    ' The additions land on the counterpart's own key, taken from the second
                    ' lookup.
                    sqlCoimbra += "WHERE (PK_BalancetePOCValor = " & New_PK_BalancentePOCValor & ")"
                    SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlCoimbra, SQL.EmptyParam)
                Next
            Next

        Next

        'recalcular BC coimbra
        If dtCoimbra.Rows.Count > 0 Then
            ' Recalculation depends only on whether the snapshot had old-code balance lines.
            ' Changes made only to entries do not trigger it.
            Dim _Util As New DAL.UtilService
            Dim _MapaBalanceteDal As New DAL.MapaBalanceteService
            Dim _sase As New DAL.SaseService
            ' The flag is computed once and passed unchanged to both recalculations.
            Dim TemGalmelioSase As Boolean = _sase.checkTemGalmelioASE()
            ' The loop runs for i = 13 and i = 14, and each value is passed as the month argument.
            For i As Integer = 13 To 14
                ' Each recalculation sits between two log writes. The first passes 0 and returns
                ' PKLogBc, which the second receives along with the same text plus " recalculado".
                Dim PKLogBc As Integer = _Util.SaveRegistoLOG(0, 2018, "GRAVAÇÃO-BALANCETE-" & _LogVersao, "Mes:" & i, Nothing, _LogVersao)
                ' School 1 and year 2018 are fixed here, matching the filters in every query
                ' above.
                _MapaBalanceteDal.RecalcularGravarMesBalancete(1, 2018, i, TemGalmelioSase, _LogVersao)
                _Util.SaveRegistoLOG(PKLogBc, 2018, "GRAVAÇÃO-BALANCETE-" & _LogVersao, "Mes:" & i & " recalculado", Nothing, _LogVersao)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Builds 126 pairs: 21 leading segments, each combined with six trailing digit groups. Each
    ''' new code differs from its key only where "0100" after "1501" becomes "0153". Dictionary.Add
    ''' throws on a repeated key, so a duplicated line would stop ChildRun before any lookup runs.
    ''' </summary>
    Private Function GetContasAlterar() As Dictionary(Of String, String)
        Dim contas As New Dictionary(Of String, String)
        contas.Add("011.1501010000000121", "011.1501015300000121")
        contas.Add("011.1501010000000123", "011.1501015300000123")
        contas.Add("011.1501010000000129", "011.1501015300000129")
        contas.Add("011.1501010000000243", "011.1501015300000243")
        contas.Add("011.1501010000000282", "011.1501015300000282")
        contas.Add("011.1501010000000288", "011.1501015300000288")
        contas.Add("012.1501010000000121", "012.1501015300000121")
        contas.Add("012.1501010000000123", "012.1501015300000123")
        contas.Add("012.1501010000000129", "012.1501015300000129")
        contas.Add("012.1501010000000243", "012.1501015300000243")
        contas.Add("012.1501010000000282", "012.1501015300000282")
        contas.Add("012.1501010000000288", "012.1501015300000288")
        contas.Add("01311.1501010000000121", "01311.1501015300000121")
        contas.Add("01311.1501010000000123", "01311.1501015300000123")
        contas.Add("01311.1501010000000129", "01311.1501015300000129")
        contas.Add("01311.1501010000000243", "01311.1501015300000243")
        contas.Add("01311.1501010000000282", "01311.1501015300000282")
        contas.Add("01311.1501010000000288", "01311.1501015300000288")
        contas.Add("01312.1501010000000121", "01312.1501015300000121")
        contas.Add("01312.1501010000000123", "01312.1501015300000123")
        contas.Add("01312.1501010000000129", "01312.1501015300000129")
        contas.Add("01312.1501010000000243", "01312.1501015300000243")
        contas.Add("01312.1501010000000282", "01312.1501015300000282")
        contas.Add("01312.1501010000000288", "01312.1501015300000288")
        contas.Add("01321.1501010000000121", "01321.1501015300000121")
        contas.Add("01321.1501010000000123", "01321.1501015300000123")
        contas.Add("01321.1501010000000129", "01321.1501015300000129")
        contas.Add("01321.1501010000000243", "01321.1501015300000243")
        contas.Add("01321.1501010000000282", "01321.1501015300000282")
        contas.Add("01321.1501010000000288", "01321.1501015300000288")
        contas.Add("01322.1501010000000121", "01322.1501015300000121")
        contas.Add("01322.1501010000000123", "01322.1501015300000123")
        contas.Add("01322.1501010000000129", "01322.1501015300000129")
        contas.Add("01322.1501010000000243", "01322.1501015300000243")
        contas.Add("01322.1501010000000282", "01322.1501015300000282")
        contas.Add("01322.1501010000000288", "01322.1501015300000288")
        contas.Add("01331.1501010000000121", "01331.1501015300000121")
        contas.Add("01331.1501010000000123", "01331.1501015300000123")
        contas.Add("01331.1501010000000129", "01331.1501015300000129")
        contas.Add("01331.1501010000000243", "01331.1501015300000243")
        contas.Add("01331.1501010000000282", "01331.1501015300000282")
        contas.Add("01331.1501010000000288", "01331.1501015300000288")
        contas.Add("01332.1501010000000121", "01332.1501015300000121")
        contas.Add("01332.1501010000000123", "01332.1501015300000123")
        contas.Add("01332.1501010000000129", "01332.1501015300000129")
        contas.Add("01332.1501010000000243", "01332.1501015300000243")
        contas.Add("01332.1501010000000282", "01332.1501015300000282")
        contas.Add("01332.1501010000000288", "01332.1501015300000288")
        contas.Add("014.1501010000000121", "014.1501015300000121")
        contas.Add("014.1501010000000123", "014.1501015300000123")
        contas.Add("014.1501010000000129", "014.1501015300000129")
        contas.Add("014.1501010000000243", "014.1501015300000243")
        contas.Add("014.1501010000000282", "014.1501015300000282")
        contas.Add("014.1501010000000288", "014.1501015300000288")
        contas.Add("0151.1501010000000121", "0151.1501015300000121")
        contas.Add("0151.1501010000000123", "0151.1501015300000123")
        contas.Add("0151.1501010000000129", "0151.1501015300000129")
        contas.Add("0151.1501010000000243", "0151.1501015300000243")
        contas.Add("0151.1501010000000282", "0151.1501015300000282")
        contas.Add("0151.1501010000000288", "0151.1501015300000288")
        contas.Add("0152.1501010000000121", "0152.1501015300000121")
        contas.Add("0152.1501010000000123", "0152.1501015300000123")
        contas.Add("0152.1501010000000129", "0152.1501015300000129")
        contas.Add("0152.1501010000000243", "0152.1501015300000243")
        contas.Add("0152.1501010000000282", "0152.1501015300000282")
        contas.Add("0152.1501010000000288", "0152.1501015300000288")
        contas.Add("0153.1501010000000121", "0153.1501015300000121")
        contas.Add("0153.1501010000000123", "0153.1501015300000123")
        contas.Add("0153.1501010000000129", "0153.1501015300000129")
        contas.Add("0153.1501010000000243", "0153.1501015300000243")
        contas.Add("0153.1501010000000282", "0153.1501015300000282")
        contas.Add("0153.1501010000000288", "0153.1501015300000288")
        contas.Add("0154.1501010000000121", "0154.1501015300000121")
        contas.Add("0154.1501010000000123", "0154.1501015300000123")
        contas.Add("0154.1501010000000129", "0154.1501015300000129")
        contas.Add("0154.1501010000000243", "0154.1501015300000243")
        contas.Add("0154.1501010000000282", "0154.1501015300000282")
        contas.Add("0154.1501010000000288", "0154.1501015300000288")
        contas.Add("0161.1501010000000121", "0161.1501015300000121")
        contas.Add("0161.1501010000000123", "0161.1501015300000123")
        contas.Add("0161.1501010000000129", "0161.1501015300000129")
        contas.Add("0161.1501010000000243", "0161.1501015300000243")
        contas.Add("0161.1501010000000282", "0161.1501015300000282")
        contas.Add("0161.1501010000000288", "0161.1501015300000288")
        contas.Add("0162.1501010000000121", "0162.1501015300000121")
        contas.Add("0162.1501010000000123", "0162.1501015300000123")
        contas.Add("0162.1501010000000129", "0162.1501015300000129")
        contas.Add("0162.1501010000000243", "0162.1501015300000243")
        contas.Add("0162.1501010000000282", "0162.1501015300000282")
        contas.Add("0162.1501010000000288", "0162.1501015300000288")
        contas.Add("0163.1501010000000121", "0163.1501015300000121")
        contas.Add("0163.1501010000000123", "0163.1501015300000123")
        contas.Add("0163.1501010000000129", "0163.1501015300000129")
        contas.Add("0163.1501010000000243", "0163.1501015300000243")
        contas.Add("0163.1501010000000282", "0163.1501015300000282")
        contas.Add("0163.1501010000000288", "0163.1501015300000288")
        contas.Add("0171.1501010000000121", "0171.1501015300000121")
        contas.Add("0171.1501010000000123", "0171.1501015300000123")
        contas.Add("0171.1501010000000129", "0171.1501015300000129")
        contas.Add("0171.1501010000000243", "0171.1501015300000243")
        contas.Add("0171.1501010000000282", "0171.1501015300000282")
        contas.Add("0171.1501010000000288", "0171.1501015300000288")
        contas.Add("0172.1501010000000121", "0172.1501015300000121")
        contas.Add("0172.1501010000000123", "0172.1501015300000123")
        contas.Add("0172.1501010000000129", "0172.1501015300000129")
        contas.Add("0172.1501010000000243", "0172.1501015300000243")
        contas.Add("0172.1501010000000282", "0172.1501015300000282")
        contas.Add("0172.1501010000000288", "0172.1501015300000288")
        contas.Add("0173.1501010000000121", "0173.1501015300000121")
        contas.Add("0173.1501010000000123", "0173.1501015300000123")
        contas.Add("0173.1501010000000129", "0173.1501015300000129")
        contas.Add("0173.1501010000000243", "0173.1501015300000243")
        contas.Add("0173.1501010000000282", "0173.1501015300000282")
        contas.Add("0173.1501010000000288", "0173.1501015300000288")
        contas.Add("0181.1501010000000121", "0181.1501015300000121")
        contas.Add("0181.1501010000000123", "0181.1501015300000123")
        contas.Add("0181.1501010000000129", "0181.1501015300000129")
        contas.Add("0181.1501010000000243", "0181.1501015300000243")
        contas.Add("0181.1501010000000282", "0181.1501015300000282")
        contas.Add("0181.1501010000000288", "0181.1501015300000288")
        contas.Add("0182.1501010000000121", "0182.1501015300000121")
        contas.Add("0182.1501010000000123", "0182.1501015300000123")
        contas.Add("0182.1501010000000129", "0182.1501015300000129")
        contas.Add("0182.1501010000000243", "0182.1501015300000243")
        contas.Add("0182.1501010000000282", "0182.1501015300000282")
        contas.Add("0182.1501010000000288", "0182.1501015300000288")

        Return contas
    End Function


    ''' <summary>
    ''' Matches the number embedded in _LogVersao.
    ''' </summary>
    Public Overrides Function Version() As String
        Return "2012.403"
    End Function

    ''' <summary>
    ''' Returns a constant timestamp for this update through IUpdateBD.
    ''' </summary>
    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2019, 5, 3, 14, 30, 0)
        End Get
    End Property

    ''' <summary>
    ''' IUpdateBD entry point that passes pkEscola straight to the inherited MotherRun.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub


End Class
