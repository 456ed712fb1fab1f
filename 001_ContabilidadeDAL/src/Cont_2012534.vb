' Reworks the 2023 revenue budget as one database update step. ChildRun renames and substitutes
' state revenue rubrics, swaps rubrics inside budgets for fixed lists of funding-source numbers,
' and refreshes the state revenue rubrics from the 2023 rubric list. It then renames budget value
' descriptions and deactivates zero-valued budget lines whose rubric is missing from that list.
' The list is loaded once and shared by the refresh and the deactivation, so both work from the
' same rubric set.
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Friend Class Cont_2012534
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    ''' <summary>
    ''' Identifies this update in the helper calls and is written into modifiedby by the SQL in this
    ''' class.
    ''' </summary>
    Dim _LogVersao As String = "Atualizacao 2012.534"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ActualizacoesFuncoes.UpdateRubricaDescricaoReceitaEstado("09.04.03.00.00", "Transferências Capital - Adm. Central", "10.03.01.00.00", 2023, _LogVersao)

        ActualizacoesFuncoes.SustituiRubricaOrcamentoReceita(2023, 311017, "10.03.01.00.00", "09.04.03.00.00", _LogVersao)
        ActualizacoesFuncoes.SustituiRubricaOrcamentoReceita(2023, 311095, "10.03.01.00.00", "09.04.03.00.00", _LogVersao)
        ActualizacoesFuncoes.SustituiRubricaOrcamentoReceita(2023, 311096, "10.03.01.00.00", "09.04.03.00.00", _LogVersao)

        TrocaRubricasCorrigeLancamentosOrcReceita()

        Dim conf = New AnoEconomicoConfService2
        Dim vrLstRubricasReceitas = conf.GetListaRubricasReceita2019(2023)


        ' Only entries with a numeric _FF are kept, and their distinct codes bound which funding
        ' sources the refresh and the deactivation touch.
        Dim lstFFatribuido As List(Of DTORubricasReceita2019) = vrLstRubricasReceitas.FindAll(Function(x) IsNumeric(x._FF))
        Dim lstFFverificar As List(Of String) = (From x As DTORubricasReceita2019 In lstFFatribuido
                                                 Select x._FF).Distinct.ToList

        ActualizacoesFuncoes.AtualizaRubricasReceitasEstado(2023, _LogVersao, vrLstRubricasReceitas, lstFFverificar, True, True)

        ' These renames cover only value rows of the 2023 budgets for funding sources 311017,
        ' 311095 and 311096, as fixed in the query below.
        AlteraNomeRubricasFF111(2023, "06.03.01.DP.00", "Rec. próprias escolas/Agrup. escolas -Outras/Estado/Adm. Ctral - Pessoal")
        AlteraNomeRubricasFF111(2023, "06.03.01.OD.00", "próprias escolas/Agrup. escolas -Outras/Estado/Adm. Ctral;Outras/Estado/Adm. Ctral")
        AlteraNomeRubricasFF111(2023, "09.04.03.00.00", "Rec. próprias escolas/Agrup. escolas - Adm. Pública-Adm. central-Estado")

        DesativaRubricasOrcamentoReceita(2023, _LogVersao, vrLstRubricasReceitas, lstFFverificar)

    End Sub

    Private Sub AlteraNomeRubricasFF111(anoEconomico As Integer, rubrica As String, descricao As String)

        ' The update joins value rows to their budget and funding source, so only rows still
        ' linked by a matching fk_orcamentoReceita are reached.
        Dim sSql As String = "update e_orcamentoReceitaValores set e_orcamentoReceitaValores.modifiedon=getdate(), e_orcamentoReceitaValores.modifiedby='{0}', e_orcamentoReceitaValores.descricao='{1}' " &
            "from e_orcamentoReceitaValores inner join e_orcamentoReceita o on o.pk_orcamentoReceita=e_orcamentoReceitaValores.fk_orcamentoReceita " &
            "inner join d_fonteFinanciamento on pk_fonteFinanciamento=o.Fk_fonteFinanciamento " &
            "where o.anoEconomico={2} and numFonteFinanciamento in (311017,311095,311096) and e_orcamentoReceitaValores.rubrica='{3}'"

        ' Single quotes in the text values are doubled so each value stays inside its quoted SQL
        ' literal, and the year goes in unquoted as a number.
        sSql = sSql.FormatWith(Replace(_LogVersao, "'", "''"), Replace(descricao, "'", "''"), anoEconomico, Replace(rubrica, "'", "''"))

        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSql, SQL.EmptyParam)

    End Sub
    Private Sub DesativaRubricasOrcamentoReceita(anoEconomico As Integer, utilizadorLog As String, DtoRecEstado As List(Of DTORubricasReceita2019), lstFFverificar As List(Of String))
        ' Duplicate codes would repeat the query and deactivation for the same funding source.
        lstFFverificar = lstFFverificar.Distinct.ToList

        For Each ff As String In lstFFverificar
            Dim lstRubrAlterar As New List(Of Integer)
            Dim sSql As String = "SELECT D_ReceitasEstado.PK_ReceitaEstado, D_ReceitasEstado.Rubrica, D_FonteFinanciamento.NumFonteFinanciamento "
            sSql += "FROM D_ReceitasEstado INNER JOIN "
            sSql += "D_FonteFinanciamento ON ABS(D_ReceitasEstado.FK_FonteFinanciamento) = D_FonteFinanciamento.PK_FonteFinanciamento "
            ' The year is matched negated, so for 2023 the filter reads AnoEconomico = -2023. ABS
            ' on FK_FonteFinanciamento matches the funding source whether its key is stored
            ' positive or negative.
            sSql += "WHERE (D_ReceitasEstado.AnoEconomico = -" & anoEconomico & ") AND (D_FonteFinanciamento.NumFonteFinanciamento = '" & Replace(ff, "'", "''") & "') "
            Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSql, SQL.EmptyParam)

            ' Rows whose Rubrica equals a list entry's _RubricaParaMenus for this code are
            ' recorded as kept, and only the first match's key is recorded.
            For Each r As DTORubricasReceita2019 In DtoRecEstado.Where(Function(x) x._FF = ff)
                Dim lstFound As DataRow() = dt.Select("NumFonteFinanciamento = '" & Replace(ff, "'", "''") & "' AND Rubrica = '" & Replace(r._RubricaParaMenus, "'", "''") & "'")
                If lstFound IsNot Nothing AndAlso lstFound.Count > 0 Then
                    Dim pkrec As Integer = lstFound(0).Try("PK_ReceitaEstado", 0)
                    lstRubrAlterar.Add(pkrec)
                End If
            Next

            ' Every other row of this funding source is sent for deactivation, but only value rows
            ' with zero budgeted value are changed.
            For Each r As DataRow In dt.Select("NumFonteFinanciamento = '" & Replace(ff, "'", "''") & "'")
                Dim pkrec As Integer = r.Try("PK_ReceitaEstado", 0)
                Dim rubrica As String = r.Try("Rubrica", "")

                If Not lstRubrAlterar.Contains(pkrec) Then
                    DesativaRubricaOrcamentoReceitaSemValor(anoEconomico, rubrica, ff, utilizadorLog)
                End If
            Next

        Next
    End Sub

    Private Sub DesativaRubricaOrcamentoReceitaSemValor(anoEconomico As Integer, rubrica As String, ff As String, utilizadorLog As String)

        ' Negating fk_orcamentoReceita breaks the join to e_orcamentoReceita without deleting the
        ' row. ABS keeps a key that is already negative from flipping back to positive.
        Dim sSql As String = "update e_orcamentoReceitaValores set e_orcamentoReceitaValores.modifiedon=getdate(), e_orcamentoReceitaValores.modifiedby='{0}', e_orcamentoReceitaValores.fk_orcamentoReceita=-ABS(e_orcamentoReceitaValores.fk_orcamentoReceita) " &
            "from e_orcamentoReceitaValores inner join e_orcamentoReceita o on o.pk_orcamentoReceita=e_orcamentoReceitaValores.fk_orcamentoReceita " &
            "inner join d_fonteFinanciamento on pk_fonteFinanciamento=o.Fk_fonteFinanciamento " &
            "where o.anoEconomico={1} and numFonteFinanciamento ='{2}' and e_orcamentoReceitaValores.rubrica='{3}' and e_orcamentoReceitaValores.valorOrcamentado=0"

        sSql = sSql.FormatWith(Replace(utilizadorLog, "'", "''"), anoEconomico, Replace(ff, "'", "''"), Replace(rubrica, "'", "''"))

        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSql, SQL.EmptyParam)

    End Sub
    Private Sub TrocaRubricasCorrigeLancamentosOrcReceita()

        Dim lstRubrAReceber As List(Of Integer) = {311017, 311095, 311096}.ToList

        Dim ffComRubrica As String
        For Each ff As Integer In lstRubrAReceber
            ' The first three digits of the funding source are appended to the codes, so 311017
            ' gives "311" and the new code "0603017700000311".
            ffComRubrica = Left(ff.ToString, 3)

            ' Each call moves one old rubric and code to the new ones in a given funding source.
            ' The four M rubrics and 06.03.01.00.09 all converge on 06.03.01.OD.00.
            ActualizacoesFuncoes.TrocaRubricaOrcamentoReceita(2023, ff, "06.03.01.00.09", "0603017700000" & ffComRubrica, "06.03.01.OD.00", "0603017700000" & ffComRubrica, _LogVersao)
            ActualizacoesFuncoes.TrocaRubricaOrcamentoReceita(2023, ff, "06.03.01.M1.00", "0603019710000" & ffComRubrica, "06.03.01.OD.00", "0603017700000" & ffComRubrica, _LogVersao)
            ActualizacoesFuncoes.TrocaRubricaOrcamentoReceita(2023, ff, "06.03.01.M2.00", "0603019720000" & ffComRubrica, "06.03.01.OD.00", "0603017700000" & ffComRubrica, _LogVersao)
            ActualizacoesFuncoes.TrocaRubricaOrcamentoReceita(2023, ff, "06.03.01.M3.00", "0603019730000" & ffComRubrica, "06.03.01.OD.00", "0603017700000" & ffComRubrica, _LogVersao)
            ActualizacoesFuncoes.TrocaRubricaOrcamentoReceita(2023, ff, "06.03.01.MS.00", "0603019740000" & ffComRubrica, "06.03.01.OD.00", "0603017700000" & ffComRubrica, _LogVersao)

            ActualizacoesFuncoes.TrocaRubricaOrcamentoReceita(2023, ff, "10.03.01.00.09", "1003010000000" & ffComRubrica, "09.04.03.00.00", "0904030000000" & ffComRubrica, _LogVersao)
        Next

        ' The list is reused, so it is cleared before each new set of funding sources is loaded.
        lstRubrAReceber.Clear()
        lstRubrAReceber.AddRange({313017, 313019, 319019, 319017, 522019, 522017, 522095, 522096, 413017, 513019, 513095, 513096, 541019, 541017, 541095, 541096, 443017, 443019, 482017, 488017, 488019, 488096, 313095, 313096})
        For Each ff As Integer In lstRubrAReceber
            ffComRubrica = Left(ff.ToString, 3)
            ActualizacoesFuncoes.TrocaRubricaOrcamentoReceita(2023, ff, "16.01.05.00.00", "1601050000000" & ffComRubrica, "16.01.05.CT.00", "1601055500000" & ffComRubrica, _LogVersao)
        Next

        ' Here the code is passed unchanged as both old and new, so only the rubric changes for
        ' these single funding sources.
        ActualizacoesFuncoes.TrocaRubricaOrcamentoReceita(2023, 319019, "06.03.01.00.00", "0603010000000000319", "06.03.01.OD.00", "0603010000000000319", _LogVersao)
        ActualizacoesFuncoes.TrocaRubricaOrcamentoReceita(2023, 513017, "06.03.01.00.00", "0603010000000000513", "06.03.01.OD.00", "0603010000000000513", _LogVersao)

        lstRubrAReceber.Clear()
        lstRubrAReceber.AddRange({541017, 541019, 541095, 541096})

        ' Applies only to the 541 funding sources, moving 06.05.01.99.77 to 06.05.01.OD.00.
        For Each ff As Integer In lstRubrAReceber
            ffComRubrica = Left(ff.ToString, 3)
            ActualizacoesFuncoes.TrocaRubricaOrcamentoReceita(2023, ff, "06.05.01.99.77", "0605019900000" & ffComRubrica, "06.05.01.OD.00", "0605017700000" & ffComRubrica, _LogVersao)
        Next

    End Sub
    Public Overrides Function Version() As String
        ' Matches the suffix of _LogVersao.
        Version = "2012.534"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            CreatedOn = New Date(2023, 1, 20, 15, 5, 0)
        End Get
    End Property

    ''' <summary>
    ''' pkEscola is handed to the inherited MotherRun, and ChildRun itself never reads it.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
