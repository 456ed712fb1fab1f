' Applies one-time data corrections to the accounting database in a fixed order. Negative debits
' or credits in 2018 entries of school 1 are moved to the opposite side so that both are
' non-negative. Three account-code prefixes are then renamed in 2019 entries. Budget-heading
' descriptions are filled in, five more headings are added, and finally a classification check is
' called for school 1.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data


Friend Class Cont_2012374
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Stamped into ModifiedBy by the entry updates, and passed to the helpers that add headings
    ''' and check classifications.
    ''' </summary>
    Dim _LogVersao As String = "Atualizacao 2012.374"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim dalAct As New DAL.ActualizacoesService
        dalAct.CriaTabela("ControloAcessosContabilidade")

        ' Only entries with at least one negative side are selected, fixed to year 2018 and school
        ' 1.
        Dim strQ As String = "SELECT PK_LancamentoPOC, ValorDebito,  ValorCredito "
        strQ += "FROM M_LancamentoPOC "
        strQ += "WHERE (AnoEconomico = 2018) AND (FK_Escola = 1) AND ((ValorDebito < 0) OR (ValorCredito < 0)) "


        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strQ, SQL.EmptyParam)

        ' Each selected entry is rebalanced and written back on its own. Rows that were already
        ' non-negative never reach this loop because the query filters them out.
        For Each DrDados As DataRow In dt.Rows

            ' Both sides are held in locals so the swap below can adjust them together before a
            ' single UPDATE writes them.
            Dim PK_LancamentoPOC As Integer = DrDados.Try("PK_LancamentoPOC", 0)
            Dim ValorCR As Double = DrDados.Try("ValorCredito", 0.0)
            Dim ValorDB As Double = DrDados.Try("ValorDebito", 0.0)
            ' A negative amount moves to the opposite side as a positive value and is added to what
            ' that side holds. For example, debit 100 and credit -50 becomes debit 150 and credit 0.
            ' When both sides are negative, the credit check runs first and its result is added to
            ' the debit. So debit -50 and credit -30 ends as debit 0 and credit 20, the same balance.
            If ValorCR < 0 Then
                ValorDB = ValorDB - ValorCR
                ValorCR = 0
            End If
            If ValorDB < 0 Then
                ValorCR = ValorCR - ValorDB
                ValorDB = 0
            End If
            ' Replace turns the culture-formatted Double into a SQL literal with a dot, so 150,5
            ' under a comma-decimal culture is written as 150.5. The row is picked by its own
            ' primary key.
            Dim strUpdate As String = "UPDATE M_LancamentoPOC SET ValorDebito = " & Replace(ValorDB, ",", ".") & ", ValorCredito = " & Replace(ValorCR, ",", ".") & ", ModifiedOn = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (PK_LancamentoPOC = " & PK_LancamentoPOC & ") "
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strUpdate, SQL.EmptyParam)
        Next


        ' Three statements are joined by semicolons into one batch. Each LIKE keeps only 2019
        ' codes that start with the old prefix, and REPLACE swaps that prefix, so 6238#x becomes
        ' 62351#x.
        strQ = "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '6238#','62351#'), ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC LIKE '6238#%') AND (AnoEconomico = 2019); "
        strQ += "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '622321#','62321#'), ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC LIKE '622321#%') AND (AnoEconomico = 2019); "
        strQ += "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '622352#','62352#'), ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC LIKE '622352#%') AND (AnoEconomico = 2019) "
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strQ, SQL.EmptyParam)


        ' The column written by the next batch is requested first, as VARCHAR(200) NULL with
        ' default ''. The UPDATEs below would fail with an invalid column name on a table without
        ' it.
        CriaCampo("DescricaoRubricaContabilidade", "D_RubricasContabilidade", "VARCHAR(200) NULL", "''")
        ' Each statement matches one Rubrica, RubricaAlinea and SubAlinea triple. A triple with no
        ' row updates nothing, so these statements only label rows that already exist.
        strQ = "UPDATE D_RubricasContabilidade SET DescricaoRubricaContabilidade = 'Transferências DGEstE' WHERE (Rubrica = '04.03.01') AND (RubricaAlinea = '42') AND (SubAlinea = '39'); "
        strQ += "UPDATE D_RubricasContabilidade SET DescricaoRubricaContabilidade = 'Descentralização Norte' WHERE (Rubrica = '04.05.01') AND (RubricaAlinea = 'B1') AND (SubAlinea = '00'); "
        strQ += "UPDATE D_RubricasContabilidade SET DescricaoRubricaContabilidade = 'Descentralização Centro' WHERE (Rubrica = '04.05.01') AND (RubricaAlinea = 'B2') AND (SubAlinea = '00'); "
        strQ += "UPDATE D_RubricasContabilidade SET DescricaoRubricaContabilidade = 'Descentralização Lisboa' WHERE (Rubrica = '04.05.01') AND (RubricaAlinea = 'B3') AND (SubAlinea = '00'); "
        strQ += "UPDATE D_RubricasContabilidade SET DescricaoRubricaContabilidade = 'Descentralização Algarve' WHERE (Rubrica = '04.05.01') AND (RubricaAlinea = 'B4') AND (SubAlinea = '00'); "
        strQ += "UPDATE D_RubricasContabilidade SET DescricaoRubricaContabilidade = 'Descentralização Alentejo' WHERE (Rubrica = '04.05.01') AND (RubricaAlinea = 'B5') AND (SubAlinea = '00'); "
        strQ += "UPDATE D_RubricasContabilidade SET DescricaoRubricaContabilidade = 'Despesas correntes' WHERE (Rubrica = '06.02.03') AND (RubricaAlinea = 'C0') AND (SubAlinea = '00'); "
        strQ += "UPDATE D_RubricasContabilidade SET DescricaoRubricaContabilidade = 'Despesas correntes ano anterior' WHERE (Rubrica = '06.02.03') AND (RubricaAlinea = 'C0') AND (SubAlinea = '09'); "
        strQ += "UPDATE D_RubricasContabilidade SET DescricaoRubricaContabilidade = 'Despesas correntes parque escolar' WHERE (Rubrica = '06.02.03') AND (RubricaAlinea = 'D0') AND (SubAlinea = 'D0'); "
        strQ += "UPDATE D_RubricasContabilidade SET DescricaoRubricaContabilidade = 'Despesas correntes parque escolar ano anterior' WHERE (Rubrica = '06.02.03') AND (RubricaAlinea = 'D0') AND (SubAlinea = '09'); "
        strQ += "UPDATE D_RubricasContabilidade SET DescricaoRubricaContabilidade = 'Manuais 1º ciclo' WHERE (Rubrica = '06.02.03') AND (RubricaAlinea = 'M1') AND (SubAlinea = '00'); "
        strQ += "UPDATE D_RubricasContabilidade SET DescricaoRubricaContabilidade = 'Manuais 2º ciclo' WHERE (Rubrica = '06.02.03') AND (RubricaAlinea = 'M2') AND (SubAlinea = '00'); "
        strQ += "UPDATE D_RubricasContabilidade SET DescricaoRubricaContabilidade = 'Manuais 3º ciclo' WHERE (Rubrica = '06.02.03') AND (RubricaAlinea = 'M3') AND (SubAlinea = '00'); "
        strQ += "UPDATE D_RubricasContabilidade SET DescricaoRubricaContabilidade = 'Despesas de capital' WHERE (Rubrica = '11.02.00') AND (RubricaAlinea = '00') AND (SubAlinea = '00'); "
        strQ += "UPDATE D_RubricasContabilidade SET DescricaoRubricaContabilidade = 'Despesas de capital anos anteriores' WHERE (Rubrica = '11.02.00') AND (RubricaAlinea = 'C0') AND (SubAlinea = '09'); "
        strQ += "UPDATE D_RubricasContabilidade SET DescricaoRubricaContabilidade = 'Despesas de capital parque escolar' WHERE (Rubrica = '11.02.00') AND (RubricaAlinea = 'D0') AND (SubAlinea = 'D0'); "
        strQ += "UPDATE D_RubricasContabilidade SET DescricaoRubricaContabilidade = 'Despesas de capital parque escolar anos anteriores' WHERE (Rubrica = '11.02.00') AND (RubricaAlinea = 'D0') AND (SubAlinea = '09') "
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strQ, SQL.EmptyParam)

        ' None of these five triples appears in the batch above. Each is passed with its
        ' description and the log text to the shared helper.
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaRubricasContabilidade("06.02.03", "MS", "00", "Manuais secundário", _LogVersao)
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaRubricasContabilidade("06.02.03", "M1", "09", "Manuais 1º ciclo anos anteriores", _LogVersao)
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaRubricasContabilidade("06.02.03", "M2", "09", "Manuais 2º ciclo anos anteriores", _LogVersao)
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaRubricasContabilidade("06.02.03", "M3", "09", "Manuais 3º ciclo anos anteriores", _LogVersao)
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaRubricasContabilidade("06.02.03", "MS", "09", "Manuais secundário anos anteriores", _LogVersao)

        ' Called with school 1 and the log text, after the heading rows above are in place.
        Dim daAceC As New DAL.AnoEconomicoConfService2
        daAceC.CheckClassif010204_2019(1, _LogVersao)


        ValidaContas("6")
        ValidaContas("7")
        ValidaContas("0")

    End Sub


    Private Sub ValidaContas(Conta As String)

    End Sub

    ''' <summary>
    ''' Returns the same number that appears in _LogVersao.
    ''' </summary>
    Public Overrides Function Version() As String
        Return "2012.374"
    End Function

    Public Overloads ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2019, 1, 14, 14, 20, 0)
        End Get
    End Property

    ''' <summary>
    ''' IUpdateBD entry point; it only delegates to the inherited MotherRun with the school key.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
