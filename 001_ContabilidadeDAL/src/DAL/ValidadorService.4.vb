' Cross-checks a school's M_FolhaCofre entries for one calendar month against the payment guides
' recorded for that month, and returns one DTO per discrepancy. Check_DiferencasGuiasFolhaCofre
' totals the sheet credit for each linked guide. It reads the guide number from the entry
' description and compares that total with the summed guide lines of the matching type:
' G_GuiaRepSaldos and G_GuiaCompRec through the Contabilidade provider, GuiasVencimento through
' the Pessoal provider. It then appends the result of Check_GuiasPagasSemFolhaCofre, which lists
' nonzero guide payments of the month whose key no sheet link references. Both methods rebuild the
' same grouped sheet query, so a change to one should be mirrored in the other.
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports InovarDal.DALPESSOAL
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports TribunalContasModels

Namespace DAL
Partial Public Class ValidadorService

#Region "Folha de Cofre"

    ''' <summary>
    ''' Reports, for one school and month, each sheet entry whose EscolaCredito total differs from
    ''' the summed value of the guide it names. It then appends the unlinked-payment list, so
    ''' callers get both kinds of discrepancy in one list.
    ''' </summary>
    Private Function Check_DiferencasGuiasFolhaCofre(ByVal IDEscola As Integer, ByVal AnoCivil As Integer, ByVal Mes As Integer) As List(Of DTOValidadorBalanceteFolhaCofre)
        Dim Qry As String = ""
        Dim Retorno As New List(Of DTOValidadorBalanceteFolhaCofre)
        Dim uService As New UtilService

        ' Sheet entries are joined to their guide links and EscolaCredito is summed per guide key,
        ' description, date and type flags, so several sheet rows for the same guide and date
        ' collapse into one total.
        Qry = DALContab.DB.Select(DALContab.M_FolhaCofreGuia.Columns.FK_Guia, DALContab.M_FolhaCofreGuia.Columns.GuiaRepSaldo, DALContab.M_FolhaCofreGuia.Columns.GuiaCompRec, DALContab.M_FolhaCofreGuia.Columns.GuiaPessoal,
                           "SUM(" & DALContab.M_FolhaCofre.Columns.EscolaCredito & ") AS EscolaCredito ", DALContab.M_FolhaCofre.Columns.Descricao, DALContab.M_FolhaCofre.Columns.Data _
                   ).From(DALContab.M_FolhaCofre.Schema) _
                   .InnerJoin(DALContab.M_FolhaCofreGuia.FK_FolhaCofreColumn, DALContab.M_FolhaCofre.PK_FolhaCofreColumn) _
                   .BuildSqlStatement()

        Qry += "WHERE (" & DALContab.M_FolhaCofre.Columns.FK_Escola & " = @IDEscola) "
        Qry += "GROUP BY " & DALContab.M_FolhaCofreGuia.FK_GuiaColumn.QualifiedName & ", " & DALContab.M_FolhaCofre.DescricaoColumn.QualifiedName & ", " & DALContab.M_FolhaCofre.DataColumn.QualifiedName & ", " & DALContab.M_FolhaCofreGuia.GuiaRepSaldoColumn.QualifiedName & ", " & DALContab.M_FolhaCofreGuia.GuiaCompRecColumn.QualifiedName & ", " & DALContab.M_FolhaCofreGuia.GuiaPessoalColumn.QualifiedName & " "
        ' The month filter sits in HAVING, after grouping; this works because Data is one of the
        ' grouped columns. Example: Mes 4 keeps only groups whose Data falls in month 4 of
        ' AnoCivil.
        Qry += "HAVING (YEAR(" & DALContab.M_FolhaCofre.Columns.Data & ") = @AnoCivil) AND (MONTH(" & DALContab.M_FolhaCofre.Columns.Data & ") = @Mes)"

        Dim GuiasRelacionadasFolha = SQL.Q(SubsonicProviderHelpers.Contabilidade, Qry, SQL.Parameter(Of Integer)("IDEscola", IDEscola),
                                           SQL.Parameter(Of Integer)("AnoCivil", AnoCivil),
                                           SQL.Parameter(Of Integer)("Mes", Mes))


        For Each LinhaFolha As DataRow In GuiasRelacionadasFolha.Rows
            Dim GuiaFolha As Integer = 0
            ' The guide number comes from the description, not from FK_Guia. The text is
            ' uppercased, the uppercased "Guia nº " prefix is removed, and the first
            ' space-separated token is used if numeric. Example: "Guia nº 57 pagamento" yields 57.
            ' A description without the prefix, or an empty one, leaves GuiaFolha at 0, and the
            ' guide queries then search for number 0.
            Dim DescricaoFolha = uService.TryGetValue(LinhaFolha("Descricao"), "")
            Dim GuiaFolhaT = Replace(UCase(DescricaoFolha), UCase("Guia nº "), "")
            Dim separar = Split(GuiaFolhaT, " ")
            If (IsNumeric(separar(0))) Then
                GuiaFolha = CInt(separar(0))
            End If
            Dim FolhaRepSaldos = uService.TryGetValue(LinhaFolha("GuiaRepSaldo"), False)
            Dim FolhaCompRec = uService.TryGetValue(LinhaFolha("GuiaCompRec"), False)
            Dim FolhaPessoal = uService.TryGetValue(LinhaFolha("GuiaPessoal"), False)
            ' The credit is rounded to two decimals, and the guide total below is rounded the same
            ' way, so floating-point residue in the sums does not count as a difference.
            Dim EscolaCredito = UtilService.Arredonda(uService.TryGetValue(LinhaFolha("EscolaCredito"), CDbl(0)), 2)
            ' Data is read as text and only carried into the DTO.
            Dim Data = uService.TryGetValue(LinhaFolha("Data"), "")

            ' Select Case True runs only the first flag that is set, in the order GuiaRepSaldo,
            ' GuiaCompRec, GuiaPessoal; a row with no flag set produces no check.
            Select Case True
                Case FolhaRepSaldos = True
                    Qry = "SELECT " & DALContab.G_GuiaRepSaldos.Columns.Valor & " "
                    Qry += "FROM " & DALContab.Tables.G_GuiaRepSaldos & " "
                    Qry += "WHERE (" & DALContab.G_GuiaRepSaldos.Columns.NGuia & " = @NumGuia) AND (YEAR(" & DALContab.G_GuiaRepSaldos.Columns.Pagamento & ") = @AnoCivil) AND (MONTH(" & DALContab.G_GuiaRepSaldos.Columns.Pagamento & ") = @Mes) "
                    ' GROUP BY Valor and the primary key keeps one row per slip line, so equal
                    ' amounts are all summed. Example: rows of 10.00, 10.00 and 5.00 give 25.00.
                    Qry += "GROUP BY " & DALContab.G_GuiaRepSaldos.Columns.Valor & ", " & DALContab.G_GuiaRepSaldos.Columns.PK_GuiaRepSaldos
                    ' Guide lines are matched by number and by payment year and month. A guide
                    ' paid in another month therefore sums to 0 here and is reported if the sheet
                    ' credit is nonzero.
                    Dim GuiasSel = SQL.Q(SubsonicProviderHelpers.Contabilidade, Qry, SQL.Parameter(Of Integer)("NumGuia", GuiaFolha),
                                         SQL.Parameter(Of Integer)("AnoCivil", AnoCivil),
                                         SQL.Parameter(Of Integer)("Mes", Mes))

                    Dim Valor As Double = 0
                    For Each LinhaGuia As DataRow In GuiasSel.Rows
                        Valor += LinhaGuia.Try(Of Double)("Valor", 0)
                    Next
                    ' Example: a sheet credit of 25.00 against guide lines of 10.00 and 15.00
                    ' matches and adds nothing, while lines totalling 24.99 add an entry. The
                    ' unrounded Valor is what goes into the DTO.
                    If UtilService.Arredonda(Valor, 2) <> EscolaCredito Then
                        ' The second DTO argument is 0 for both material guide types and -1 for
                        ' personnel guides. The label is rebuilt from the parsed number rather
                        ' than copied from the description.
                        Retorno.Add(New DTOValidadorBalanceteFolhaCofre(AnoCivil, 0, "Guia Nº " & GuiaFolha & " (Material - RS)", Valor, EscolaCredito, 0, Data))
                    End If

                Case FolhaCompRec = True
                    Qry = "SELECT " & DALContab.G_GuiaCompRec.Columns.Valor & " "
                    Qry += "FROM " & DALContab.Tables.G_GuiaCompRec & " "
                    Qry += "WHERE (" & DALContab.G_GuiaCompRec.Columns.NGuia & " = @NumGuia) AND (YEAR(" & DALContab.G_GuiaCompRec.Columns.Pagamento & ") = @AnoCivil) AND (MONTH(" & DALContab.G_GuiaCompRec.Columns.Pagamento & ") = @Mes) "
                    ' Same grouping as the GuiaRepSaldo branch, keeping one row per guide line so
                    ' that equal amounts are not merged before summing.
                    Qry += "GROUP BY " & DALContab.G_GuiaCompRec.Columns.Valor & ", " & DALContab.G_GuiaCompRec.Columns.PK_GuiaCompRec
                    Dim GuiasSel = SQL.Q(SubsonicProviderHelpers.Contabilidade, Qry, SQL.Parameter(Of Integer)("NumGuia", GuiaFolha),
                                         SQL.Parameter(Of Integer)("AnoCivil", AnoCivil),
                                         SQL.Parameter(Of Integer)("Mes", Mes))

                    Dim Valor As Double = 0
                    For Each LinhaGuia As DataRow In GuiasSel.Rows
                        Valor += LinhaGuia.Try(Of Double)("Valor", 0)
                    Next
                    If UtilService.Arredonda(Valor, 2) <> EscolaCredito Then
                        Retorno.Add(New DTOValidadorBalanceteFolhaCofre(AnoCivil, 0, "Guia Nº " & GuiaFolha & " (Material - CR)", Valor, EscolaCredito, 0, Data))
                    End If


                Case FolhaPessoal = True
                    ' Personnel guides live in GuiasVencimento and are queried through the Pessoal
                    ' provider; NumeroGuia and DataPagamento play the roles of NGuia and
                    ' Pagamento.
                    Qry = "SELECT " & GuiasVencimento.Columns.Valor & " "
                    Qry += "FROM " & Tables.GuiasVencimento & " "
                    Qry += "WHERE (" & GuiasVencimento.Columns.NumeroGuia & " = @NumGuia) AND (YEAR(" & GuiasVencimento.Columns.DataPagamento & ") = @AnoCivil) AND (MONTH(" & GuiasVencimento.Columns.DataPagamento & ") = @Mes) "
                    Qry += "GROUP BY " & GuiasVencimento.Columns.Valor & ", " & GuiasVencimento.Columns.Pk_GuiaVencimento
                    Dim GuiasSel = SQL.Q(SubsonicProviderHelpers.Pessoal, Qry, SQL.Parameter(Of Integer)("NumGuia", GuiaFolha),
                                         SQL.Parameter(Of Integer)("AnoCivil", AnoCivil),
                                         SQL.Parameter(Of Integer)("Mes", Mes))

                    Dim Valor As Double = 0
                    For Each LinhaGuia As DataRow In GuiasSel.Rows
                        Valor += LinhaGuia.Try(Of Double)("Valor", 0)
                    Next
                    If UtilService.Arredonda(Valor, 2) <> EscolaCredito Then
                        ' Unlike the material branches, this keeps the original sheet description
                        ' as the label.
                        Retorno.Add(New DTOValidadorBalanceteFolhaCofre(AnoCivil, -1, DescricaoFolha, Valor, EscolaCredito, 0, Data))
                    End If


            End Select

        Next

        ' The second check runs after the loop, so its entries always follow the mismatch entries
        ' in the returned list.
        Retorno.AddRange(Check_GuiasPagasSemFolhaCofre(IDEscola, AnoCivil, Mes))

        Return Retorno
    End Function

    ''' <summary>
    ''' Lists each nonzero guide payment of the month, of all three types, whose primary key no
    ''' FK_Guia references on the school's sheet links for that month. Unlike the first check,
    ''' matching here uses the stored key, not the number parsed from the description.
    ''' </summary>
    Private Function Check_GuiasPagasSemFolhaCofre(ByVal IDEscola As Integer, ByVal AnoCivil As Integer, ByVal Mes As Integer) As List(Of DTOValidadorBalanceteFolhaCofre)
        Dim Qry As String = ""
        Dim Retorno As New List(Of DTOValidadorBalanceteFolhaCofre)
        Dim uService As New UtilService

        Qry = DALContab.DB.Select(DALContab.M_FolhaCofreGuia.Columns.FK_Guia, DALContab.M_FolhaCofreGuia.Columns.GuiaRepSaldo, DALContab.M_FolhaCofreGuia.Columns.GuiaCompRec, DALContab.M_FolhaCofreGuia.Columns.GuiaPessoal,
                           "SUM(" & DALContab.M_FolhaCofre.Columns.EscolaCredito & ") AS EscolaCredito ", DALContab.M_FolhaCofre.Columns.Descricao, DALContab.M_FolhaCofre.Columns.Data _
                   ).From(DALContab.M_FolhaCofre.Schema) _
                   .InnerJoin(DALContab.M_FolhaCofreGuia.FK_FolhaCofreColumn, DALContab.M_FolhaCofre.PK_FolhaCofreColumn) _
                   .BuildSqlStatement()

        ' The school id is concatenated into the text here, so only AnoCivil and Mes are passed as
        ' parameters below.
        Qry += "WHERE (" & DALContab.M_FolhaCofre.Columns.FK_Escola & " = " & IDEscola & ") "
        Qry += "GROUP BY " & DALContab.M_FolhaCofreGuia.FK_GuiaColumn.QualifiedName & ", " & DALContab.M_FolhaCofre.DescricaoColumn.QualifiedName & ", " & DALContab.M_FolhaCofre.DataColumn.QualifiedName & ", " & DALContab.M_FolhaCofreGuia.GuiaRepSaldoColumn.QualifiedName & ", " & DALContab.M_FolhaCofreGuia.GuiaCompRecColumn.QualifiedName & ", " & DALContab.M_FolhaCofreGuia.GuiaPessoalColumn.QualifiedName & " "
        Qry += "HAVING (YEAR(" & DALContab.M_FolhaCofre.Columns.Data & ") = @AnoCivil) AND (MONTH(" & DALContab.M_FolhaCofre.Columns.Data & ") = @Mes)"


        Dim GuiasRelacionadasFolha = SQL.Q(SubsonicProviderHelpers.Contabilidade, Qry, SQL.Parameter(Of Integer)("AnoCivil", AnoCivil),
                                           SQL.Parameter(Of Integer)("Mes", Mes))

        Dim GuiasRS As New List(Of Integer)
        Dim GuiasCR As New List(Of Integer)
        Dim GuiasP As New List(Of Integer)

        ' Each linked guide key goes only under the first set flag, in the same order as the first
        ' check. Rows with no flag set are not collected, so their guides can appear as unlinked.
        For Each LinhaFolha As DataRow In GuiasRelacionadasFolha.Rows
            Dim GuiaFolha As Integer = LinhaFolha.Try("FK_Guia", 0)
            Dim FolhaRepSaldos = LinhaFolha.Try(Of Boolean)("GuiaRepSaldo", False)
            Dim FolhaCompRec = LinhaFolha.Try(Of Boolean)("GuiaCompRec", False)
            Dim FolhaPessoal = LinhaFolha.Try(Of Boolean)("GuiaPessoal", False)

            Select Case True
                Case FolhaRepSaldos = True
                    GuiasRS.Add(GuiaFolha)
                Case FolhaCompRec = True
                    GuiasCR.Add(GuiaFolha)
                Case FolhaPessoal = True
                    GuiasP.Add(GuiaFolha)
            End Select

        Next

        ' An empty list gets -1 so that BuildIN always receives at least one value and the NOT IN
        ' clause has an entry. With only -1 present, the filter excludes nothing but a key of -1,
        ' and so every nonzero payment of that type in the month is reported.
        If GuiasRS.Count = 0 Then
            GuiasRS.Add(-1)
        End If
        If GuiasCR.Count = 0 Then
            GuiasCR.Add(-1)
        End If
        If GuiasP.Count = 0 Then
            GuiasP.Add(-1)
        End If

        Qry = "SELECT " & DALContab.G_GuiaRepSaldos.Columns.Valor & ", " & DALContab.G_GuiaRepSaldos.Columns.NGuia & ", " & DALContab.G_GuiaRepSaldos.Columns.Pagamento & " "
        Qry += "FROM " & DALContab.Tables.G_GuiaRepSaldos & " "
        ' Rows with Valor 0 are skipped, so zero-value guide lines are never reported as unlinked.
        Qry += "WHERE (YEAR(" & DALContab.G_GuiaRepSaldos.Columns.Pagamento & ") = @AnoCivil) AND (MONTH(" & DALContab.G_GuiaRepSaldos.Columns.Pagamento & ") = @Mes) AND (" & DALContab.G_GuiaRepSaldos.Columns.Valor & " <> 0) AND (" & DALContab.G_GuiaRepSaldos.Columns.PK_GuiaRepSaldos & " NOT IN " & UtilService.BuildIN(GuiasRS, "") & ") "
        Dim GuiasSelR = SQL.Q(SubsonicProviderHelpers.Contabilidade, Qry, SQL.Parameter(Of Integer)("AnoCivil", AnoCivil),
                              SQL.Parameter(Of Integer)("Mes", Mes))
        For Each lG As DataRow In GuiasSelR.Rows
            ' Unlinked payments carry Mes as the second argument, the payment as the guide value,
            ' 0 as the sheet credit and an empty date. Each row is its own entry, so a guide with
            ' two unlinked lines appears twice.
            Dim GuiaF = (New DTOValidadorBalanceteFolhaCofre(AnoCivil, Mes, "Guia Nº " & lG.Try("NGuia", 0) & " (Material - RS)", lG.Try(Of Double)("Valor", 0), 0, 0, ""))
            Retorno.Add(GuiaF)
        Next

        Qry = "SELECT " & DALContab.G_GuiaCompRec.Columns.Valor & ", " & DALContab.G_GuiaCompRec.Columns.NGuia & ", " & DALContab.G_GuiaCompRec.Columns.Pagamento & "  "
        Qry += "FROM " & DALContab.Tables.G_GuiaCompRec & " "
        ' Same filters as the G_GuiaRepSaldos query, applied to G_GuiaCompRec against its own key
        ' list.
        Qry += "WHERE  (YEAR(" & DALContab.G_GuiaCompRec.Columns.Pagamento & ") = @AnoCivil) AND (MONTH(" & DALContab.G_GuiaCompRec.Columns.Pagamento & ") = @Mes) AND (" & DALContab.G_GuiaCompRec.Columns.Valor & " <> 0) AND (" & DALContab.G_GuiaCompRec.Columns.PK_GuiaCompRec & " NOT IN " & UtilService.BuildIN(GuiasCR, "") & ")  "
        Dim GuiasSelCR = SQL.Q(SubsonicProviderHelpers.Contabilidade, Qry, SQL.Parameter(Of Integer)("AnoCivil", AnoCivil),
                               SQL.Parameter(Of Integer)("Mes", Mes))
        For Each lG As DataRow In GuiasSelCR.Rows
            Dim GuiaF = (New DTOValidadorBalanceteFolhaCofre(AnoCivil, Mes, "Guia Nº " & lG.Try("NGuia", 0) & " (Material - CR)", lG.Try(Of Double)("Valor", 0), 0, 0, ""))
            Retorno.Add(GuiaF)
        Next

        Qry = "SELECT " & GuiasVencimento.Columns.Valor & ", " & GuiasVencimento.Columns.NumeroGuia & ", " & GuiasVencimento.Columns.Pk_GuiaVencimento & " AS PKGuia "
        Qry += "FROM " & Tables.GuiasVencimento & " "
        ' Personnel payments are filtered against GuiasP through the Pessoal provider, and the
        ' label's number comes from NumeroGuia.
        Qry += "WHERE (" & GuiasVencimento.Columns.Valor & " <> 0) AND (YEAR(" & GuiasVencimento.Columns.DataPagamento & ") = @AnoCivil) AND (MONTH(" & GuiasVencimento.Columns.DataPagamento & ") =@Mes) AND ( " & GuiasVencimento.Columns.Pk_GuiaVencimento & " NOT IN " & UtilService.BuildIN(GuiasP, "") & ") "
        Dim GuiasSelP = SQL.Q(SubsonicProviderHelpers.Pessoal, Qry, SQL.Parameter(Of Integer)("AnoCivil", AnoCivil),
                              SQL.Parameter(Of Integer)("Mes", Mes))
        For Each lG As DataRow In GuiasSelP.Rows
            Dim GuiaF = (New DTOValidadorBalanceteFolhaCofre(AnoCivil, Mes, "Guia Nº " & lG.Try("NumeroGuia", 0) & " (Pessoal)", lG.Try(Of Double)("Valor", 0), 0, 0, ""))
            Retorno.Add(GuiaF)
        Next
        Return Retorno
    End Function

#End Region

End Class
End Namespace
