' Computes payroll-related figures for accounting and budgeting from CGA, salary-sheet and
' fund-request data. One function splits the employer contributions of a CGA file into amounts per
' person and funding source. It then pushes the gap against the posted accounting lines onto the
' largest entry of each staff group. Another joins salary-sheet numbers into one
' underscore-separated string. The last two total fund-request activity columns, once as a single
' rounded sum and once as budget lines per source and activity; they share no fields and need no
' call order.
Imports InovarDal
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
Partial Public Class VencimentosService


    ''' <summary>
    ''' Returns amounts keyed "NIF#Docente#AnoAnterior##FF", where both flags print as True or
    ''' False, plus optional "CGAD"/"CGAND" keys for gaps not placed on a person. Several lines for
    ''' one person, or two contributions whose funding-source code comes out equal, accumulate into
    ''' one key. Example: a teacher whose effect date is in Ano, with 80 under contribution 111,
    ''' gives "&lt;NIF&gt;#True#False##&lt;FF of 111&gt;" = 80.
    ''' </summary>
    Function GetValoresEntidadePatronalCGA_PorPessoa(Ano As Int32, mes As Int32, LPessoal As List(Of InovarServices.DALDTOs.DTOListaPessoal), ListaLancamentos As List(Of DTOAnalitica)) As Dictionary(Of String, Double)
        Dim UC As New InovarServices.Pessoal.UtilVencimentosCGAService
        ' Ano is replaced before the file is fetched, so the file, the earlier-year test and every
        ' FF lookup below all use the corrected year.
        Ano = UtilService.GetAnoCivilCorreto(Ano)

        Dim DTO_Ficheiro As InovarServices.DALDTOs.DTOFicheiroCGA = UC.DaFicheiroCGA(1, Ano, mes, True, "")

        Dim Ent_Patronal_Docente_Contabil As Double = 0
        Dim Ent_Patronal_Nao_Docente_Contabil As Double = 0

        ' Accounts are compared on their last 11 characters after dots are stripped, so dotted and
        ' undotted forms of an account both match; only these two codes make up the teaching
        ' staff's posted total.
        If ListaLancamentos.Exists(Function(x) {"_010305A0AA", "_010305A0A9"}.Contains(Right(x.Conta.Replace(".", ""), 11))) Then
            Ent_Patronal_Docente_Contabil = ListaLancamentos.Where(Function(x) {"_010305A0AA", "_010305A0A9"}.Contains(Right(x.Conta.Replace(".", ""), 11))).Sum(Function(x) x.Valor)
        End If


        ' Same match with two other codes gives the non-teaching total; with no matching line a
        ' total stays 0 and any computed amount then shows up as a negative gap.
        If ListaLancamentos.Exists(Function(x) {"_010305A0AB", "_010305A0F9"}.Contains(Right(x.Conta.Replace(".", ""), 11))) Then
            Ent_Patronal_Nao_Docente_Contabil = ListaLancamentos.Where(Function(x) {"_010305A0AB", "_010305A0F9"}.Contains(Right(x.Conta.Replace(".", ""), 11))).Sum(Function(x) x.Valor)
        End If


        Dim Ent_Patronal_Docente As Double = 0
        Dim Ent_Patronal_Nao_Docente As Double = 0


        ' Key and amount of the largest per-line total seen so far in each group; they start as
        ' empty and 0, so a group with no positive line keeps an empty key.
        Dim CodigoEntFuncao_Doc As String = ""
        Dim ValorMaior_Doc As Double = 0

        Dim CodigoEntFuncao_NaoDoc As String = ""
        Dim ValorMaior_NaoDoc As Double = 0


        Dim Resultado As New Dictionary(Of String, Double)

        For Each LinhaValores In DTO_Ficheiro.FicheiroCGA_Valores


            ' Lines whose person is missing from LPessoal, or whose NIF is "0" or not numeric, are
            ' skipped entirely: they add nothing to the result or to the computed group totals, so
            ' their amount ends up inside the gap.
            Dim Pessoal As InovarServices.DALDTOs.DTOListaPessoal = LPessoal.Find(Function(x) x.PK_Pessoal = LinhaValores.FK_Pessoal)

            If Pessoal Is Nothing Then Continue For
            If Pessoal.NIF_Funcionario = "0" Then Continue For
            If Not IsNumeric(Pessoal.NIF_Funcionario) Then Continue For

            ' Only a Docente value of exactly "S" after trimming counts as teaching staff;
            ' anything else, blank included, is non-teaching.
            Dim FlagDocente As Boolean = Trim(Pessoal.Docente) = "S"

            ' Lines dated in a year before Ano get a key separate from the same person's
            ' current-year amount for the same source.
            Dim FlagAnoAnterior As Boolean = UtilService.CDateMinha(LinhaValores.Data_Efeito).Year < Ano

            ' Per-line amounts and keys for each contribution; a zero contribution leaves its
            ' amount 0 and its key empty, which the key choice after the three blocks relies on.
            Dim EntFuncao As Double = 0
            Dim CodigoEntFuncao As String = ""
            Dim EntFuncao_Soma_Func123 As Double = 0
            Dim CodigoEntFuncao_Func123 As String = ""
            Dim EntFuncao_Soma_Func242 As Double = 0
            Dim CodigoEntFuncao_Func242 As String = ""


            If LinhaValores.Contribuicao_111 <> 0 Then
                Dim CodigoEntFuncao_Temp As String = Pessoal.NIF_Funcionario & "#" & FlagDocente & "#" & FlagAnoAnterior & "##" & FFService.GetFF_111(Ano, "")
                EntFuncao = LinhaValores.Contribuicao_111
                CodigoEntFuncao = CodigoEntFuncao_Temp
                If Not Resultado.ContainsKey(CodigoEntFuncao_Temp) Then Resultado.Add(CodigoEntFuncao_Temp, 0)
                Resultado(CodigoEntFuncao_Temp) += LinhaValores.Contribuicao_111


            End If


            If LinhaValores._Contribuicao123 <> 0 Then
                Dim CodigoEntFuncao_Temp_Func123 As String = Pessoal.NIF_Funcionario & "#" & FlagDocente & "#" & FlagAnoAnterior & "##" & FFService.GetFF_123_ExtraPessoal(Ano, mes, "")
                EntFuncao_Soma_Func123 = LinhaValores._Contribuicao123
                CodigoEntFuncao_Func123 = CodigoEntFuncao_Temp_Func123
                If Not Resultado.ContainsKey(CodigoEntFuncao_Temp_Func123) Then Resultado.Add(CodigoEntFuncao_Temp_Func123, 0)
                Resultado(CodigoEntFuncao_Temp_Func123) += LinhaValores._Contribuicao123
            End If

            If LinhaValores.Contribuicao_242 <> 0 Then
                ' Before 2017 the suffix is the literal "242"; from 2017 on it is the funding
                ' source returned for 243.
                Dim CodigoEntFuncao_Temp_Func242 As String = Pessoal.NIF_Funcionario & "#" & FlagDocente & "#" & FlagAnoAnterior & "##242"
                If Not (Ano < 2017) Then
                    CodigoEntFuncao_Temp_Func242 = Pessoal.NIF_Funcionario & "#" & FlagDocente & "#" & FlagAnoAnterior & "##" & FFService.GetFF_243(Ano, "")
                End If

                EntFuncao_Soma_Func242 = LinhaValores.Contribuicao_242
                CodigoEntFuncao_Func242 = CodigoEntFuncao_Temp_Func242
                If Not Resultado.ContainsKey(CodigoEntFuncao_Temp_Func242) Then Resultado.Add(CodigoEntFuncao_Temp_Func242, 0)
                Resultado(CodigoEntFuncao_Temp_Func242) += LinhaValores.Contribuicao_242
            End If

            ' Line total used both for the group sum compared with accounting and for picking the
            ' group's largest entry.
            Dim SomaGeral As Double = EntFuncao + EntFuncao_Soma_Func123 + EntFuncao_Soma_Func242
            ' The gap for this employee's group goes to the 111 key, unless the 242 amount is
            ' larger. The 123 key is picked only when the employee has no 111 or 242 key.
            Dim CodigoPessoalUsado As String = If(EntFuncao >= EntFuncao_Soma_Func242, CodigoEntFuncao, CodigoEntFuncao_Func242)
            If CodigoPessoalUsado = "" Then CodigoPessoalUsado = If(CodigoEntFuncao <> "", CodigoEntFuncao, If(CodigoEntFuncao_Func242 <> "", CodigoEntFuncao_Func242, CodigoEntFuncao_Func123))

            If FlagDocente Then
                Ent_Patronal_Docente += SomaGeral

                ' Strict comparison, so on a tie the earlier line keeps the slot: two teacher
                ' lines of 120 each leave the first line's key.
                If SomaGeral > ValorMaior_Doc Then
                    CodigoEntFuncao_Doc = CodigoPessoalUsado
                    ValorMaior_Doc = SomaGeral
                End If

            Else
                Ent_Patronal_Nao_Docente += SomaGeral

                If SomaGeral > ValorMaior_NaoDoc Then
                    CodigoEntFuncao_NaoDoc = CodigoPessoalUsado
                    ValorMaior_NaoDoc = SomaGeral
                End If

            End If




        Next

        ''Mandar arredondamentos para o codigo do cima
        Dim DiferencaCGAD As Double = UtilService.Arredonda(Ent_Patronal_Docente_Contabil - Ent_Patronal_Docente, 2)
        ' Gap is posted minus computed, rounded to two decimals. Example: posted 1000.00 against
        ' computed 995.50 gives 4.50, inside ±30, added to the largest teacher key; posted 1050
        ' against 1000 gives 50, stored alone under "CGAD". A gap that rounds to 0 changes
        ' nothing.
        If DiferencaCGAD <> 0 Then
            If DiferencaCGAD >= -30 AndAlso DiferencaCGAD <= 30 Then
                ' If the largest entry's key was never added, a small gap goes under the "CGAD" key.
                If Resultado.ContainsKey(CodigoEntFuncao_Doc) Then
                    Resultado(CodigoEntFuncao_Doc) += DiferencaCGAD
                Else
                    Resultado.Add("CGAD", DiferencaCGAD)
                End If
            Else
                Resultado.Add("CGAD", DiferencaCGAD)
            End If
        End If


        Dim DiferencaCGAND As Double = UtilService.Arredonda(Ent_Patronal_Nao_Docente_Contabil - Ent_Patronal_Nao_Docente, 2)
        ' Same rule for non-teaching staff, with "CGAND" as the separate key.
        If DiferencaCGAND <> 0 Then
            If DiferencaCGAND >= -30 AndAlso DiferencaCGAND <= 30 Then
                If Resultado.ContainsKey(CodigoEntFuncao_NaoDoc) Then
                    Resultado(CodigoEntFuncao_NaoDoc) += DiferencaCGAND
                Else
                    Resultado.Add("CGAND", DiferencaCGAND)
                End If
            Else
                Resultado.Add("CGAND", DiferencaCGAND)
            End If
        End If


        ' Keys are only created for non-zero contributions and non-zero gaps, so an empty file
        ' with no matching accounting lines returns an empty dictionary.
        Return Resultado



    End Function
    ''' <summary>
    ''' Parameters are checked in order: a non-zero FKFolhaVenc wins, then FKFolhaVencDescricao, and
    ''' otherwise FKFolhaCofre is used even when it is 0. Sheet numbers are joined with "_", so 12
    ''' and 15 give "12_15", in whatever order the database returns them; no rows give "".
    ''' </summary>
    Function GetNumerosFolhasVencimentos_ParaIGEFE(Optional FKFolhaVenc As Int32 = 0, Optional FKFolhaVencDescricao As Int32 = 0, Optional FKFolhaCofre As Int32 = 0) As String

        Dim Resultado As String = ""

        If FKFolhaVenc <> 0 Then

            ' All description rows of one salary sheet, with repeated sheet numbers removed by
            ' DISTINCT.
            Dim DS As DataSet = DALPESSOAL.DB.Select("DISTINCT " & DALPESSOAL.FolhasVencimentosDescricao.Columns.NumeroFolha).From(DALPESSOAL.FolhasVencimentosDescricao.Schema).Where(DALPESSOAL.FolhasVencimentosDescricao.Columns.Fk_FolhaVencimentos).IsEqualTo(FKFolhaVenc).ExecuteDataSet

            For Each Linha As DataRow In DS.Tables(0).Rows
                ' Resultado is empty only before the first row, so the first number goes in
                ' without a leading underscore.
                If Trim(Resultado) = "" Then
                    Resultado = DataRows.Try(Linha, "NumeroFolha", 0)
                Else
                    Resultado += "_" & DataRows.Try(Linha, "NumeroFolha", 0)
                End If
            Next

        ElseIf FKFolhaVencDescricao <> 0 Then
            ' Looks up a single description by its primary key.
            Dim DS As DataSet = DALPESSOAL.DB.Select("DISTINCT " & DALPESSOAL.FolhasVencimentosDescricao.Columns.NumeroFolha).From(DALPESSOAL.FolhasVencimentosDescricao.Schema).Where(DALPESSOAL.FolhasVencimentosDescricao.Columns.Pk_FolhasVencimentosDescricao).IsEqualTo(FKFolhaVencDescricao).ExecuteDataSet

            For Each Linha As DataRow In DS.Tables(0).Rows
                If Trim(Resultado) = "" Then
                    Resultado = DataRows.Try(Linha, "NumeroFolha", 0)
                Else
                    Resultado += "_" & DataRows.Try(Linha, "NumeroFolha", 0)
                End If
            Next

        Else
            ' Finds the salary-sheet descriptions linked to the cofre sheets whose initial sheet
            ' is FKFolhaCofre; DISTINCT applies to the description key, not the number, so two
            ' descriptions sharing a NumeroFolha both appear.
            Dim DS As DataSet = DALContab.DB.Select("DISTINCT " & DALContab.M_FolhaCofreFolhasVenc.Columns.FK_FolhaVencDescricao).From(DALContab.M_FolhaCofre.Schema).InnerJoin(DALContab.M_FolhaCofreFolhasVenc.FK_FolhaCofreColumn, DALContab.M_FolhaCofre.PK_FolhaCofreColumn).Where(DALContab.M_FolhaCofre.Columns.FK_FolhaCofreInicial).IsEqualTo(FKFolhaCofre).ExecuteDataSet

            For Each Linha As DataRow In DS.Tables(0).Rows
                ' Each description is loaded as its own record to read NumeroFolha, one extra read
                ' per row.
                Dim DB_Folha As New DALPESSOAL.FolhasVencimentosDescricao(DataRows.Try(Linha, "FK_FolhaVencDescricao", 0))
                If Trim(Resultado) = "" Then
                    Resultado = DB_Folha.NumeroFolha
                Else
                    Resultado += "_" & DB_Folha.NumeroFolha
                End If
            Next

        End If

        Return Resultado


    End Function

    ''' <summary>
    ''' Sums seven activity value columns, 957 included, over the fund requests of one school and
    ''' funding source for the months from DataInicio to DataFim, rounded to two decimals; 0 when
    ''' the query returns no row.
    ''' </summary>
    Function GetValorTotalReqFundosParaOrcamentoReceita(IDEscola As Int32, AnoEconomico As Int32, FF As String, DataInicio As Date, DataFim As Date, SoRegistosPagos As Boolean) As Double
        Dim Lmeses As New List(Of Int32)
        AnoEconomico = UtilService.GetAnoCivilCorreto(AnoEconomico)
        Dim TextoSql As String

        ' Only the month parts of the dates are used, their years are ignored, and an end month
        ' earlier than the start month adds nothing. Each month m adds m and the codes "2m" to
        ' "5m" converted to integers: March gives 3, 23, 33, 43, 53; December gives 12, 212, 312,
        ' 412, 512.
        For i As Integer = DataInicio.Month To DataFim.Month
            Lmeses.Add(i)
            Lmeses.Add("2" & i)
            Lmeses.Add("3" & i)
            Lmeses.Add("4" & i)
            Lmeses.Add("5" & i)
        Next

        TextoSql = "SELECT SUM(" & DALPESSOAL.RequisicaoFundosRubrica.Activ190ValorColumn.QualifiedName & " + " &
                           DALPESSOAL.RequisicaoFundosRubrica.Activ191ValorColumn.QualifiedName & " + " &
                           DALPESSOAL.RequisicaoFundosRubrica.Activ192ValorColumn.QualifiedName & " + " &
                           DALPESSOAL.RequisicaoFundosRubrica.Activ197ValorColumn.QualifiedName & " " &
                            "+ " & DALPESSOAL.RequisicaoFundosRubrica.Activ198ValorColumn.QualifiedName & " + " &
                           DALPESSOAL.RequisicaoFundosRubrica.Activ199ValorColumn.QualifiedName & " + " &
                           DALPESSOAL.RequisicaoFundosRubrica.Activ957ValorColumn.QualifiedName & ") AS Total "
        TextoSql &= "FROM " & DALPESSOAL.Tables.RequisicaoFundosRubrica & " INNER JOIN "
        TextoSql &= DALPESSOAL.Tables.RequisicaoFundo & " ON " & DALPESSOAL.RequisicaoFundosRubrica.Fk_RequisicaoFundosColumn.QualifiedName & " = " & DALPESSOAL.RequisicaoFundo.Pk_RequisicaoFundosColumn.QualifiedName & " "

        ' Paid-only mode filters on the year and month of each rubric's payment date; otherwise
        ' the request's own Ano and Mes columns decide. School, year and FF are bound as
        ' parameters while the month list is written into the SQL text.
        If SoRegistosPagos Then
            TextoSql &= "WHERE (" & DALPESSOAL.RequisicaoFundo.Fk_EscolaColumn.QualifiedName & " = @IDEscola) AND (YEAR(" & DALPESSOAL.RequisicaoFundosRubrica.DataPagamentoColumn.QualifiedName & ") = @AnoEconomico) AND (MONTH(" & DALPESSOAL.RequisicaoFundosRubrica.DataPagamentoColumn.QualifiedName & ") IN " & UtilService.BuildIN(Lmeses, "") & ") AND (" & DALPESSOAL.RequisicaoFundo.FonteFinanciamentoColumn.QualifiedName & " = @FF) "
        Else
            TextoSql &= "WHERE (" & DALPESSOAL.RequisicaoFundo.Fk_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & DALPESSOAL.RequisicaoFundo.AnoColumn.QualifiedName & " = @AnoEconomico) AND (" & DALPESSOAL.RequisicaoFundo.MesColumn.QualifiedName & " IN " & UtilService.BuildIN(Lmeses, "") & ") AND (" & DALPESSOAL.RequisicaoFundo.FonteFinanciamentoColumn.QualifiedName & " = @FF) "
        End If

        Dim DT As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, TextoSql, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("FF", FF))

        If DT.Rows.Count > 0 Then
            ' Total is read with 0 as the fallback value.
            Return UtilService.Arredonda(DataRows.Try(Of Double)(DT.Rows(0), "Total", 0), 2)
        End If

        Return 0

    End Function

    ''' <summary>
    ''' Returns one budget line for each funding source and activity among 190, 191, 192, 197, 198
    ''' and 199 whose summed value for the school and year is non-zero. Each line carries the
    ''' year-corrected activity code and the source, with 0 in the amount positions.
    ''' </summary>
    Function GetFFAtivReqFundosParaOrcamentoDespesaPessoal(IDEscola As Integer, AnoEconomico As Integer, FF As String) As List(Of DTOOrcamento)
        Dim L As New List(Of DTOOrcamento)
        Dim TextoSql As String = ""

        Dim FieldAtiv190 As String = DALPESSOAL.RequisicaoFundosRubrica.Columns.Activ190Valor
        Dim FieldAtiv191 As String = DALPESSOAL.RequisicaoFundosRubrica.Columns.Activ191Valor
        Dim FieldAtiv192 As String = DALPESSOAL.RequisicaoFundosRubrica.Columns.Activ192Valor
        Dim FieldAtiv197 As String = DALPESSOAL.RequisicaoFundosRubrica.Columns.Activ197Valor
        Dim FieldAtiv198 As String = DALPESSOAL.RequisicaoFundosRubrica.Columns.Activ198Valor
        Dim FieldAtiv199 As String = DALPESSOAL.RequisicaoFundosRubrica.Columns.Activ199Valor

        AnoEconomico = UtilService.GetAnoCivilCorreto(AnoEconomico)

        TextoSql = "SELECT SUM(" & FieldAtiv190 & ") AS Total190, SUM(" & FieldAtiv191 & ") AS Total191, SUM(" & FieldAtiv192 & ") AS Total192, SUM(" & FieldAtiv197 & ") AS Total197 "
        TextoSql &= ", SUM(" & FieldAtiv198 & ") AS Total198, SUM(" & FieldAtiv199 & ") AS Total199, " & DALPESSOAL.RequisicaoFundo.FonteFinanciamentoColumn.QualifiedName & " "
        TextoSql &= "FROM " & DALPESSOAL.Tables.RequisicaoFundosRubrica & " INNER JOIN "
        TextoSql &= DALPESSOAL.Tables.RequisicaoFundo & " ON " & DALPESSOAL.RequisicaoFundosRubrica.Fk_RequisicaoFundosColumn.QualifiedName & " = " & DALPESSOAL.RequisicaoFundo.Pk_RequisicaoFundosColumn.QualifiedName & " "
        TextoSql &= "WHERE (" & DALPESSOAL.RequisicaoFundo.Fk_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & DALPESSOAL.RequisicaoFundo.AnoColumn.QualifiedName & " = @AnoEconomico) "
        ' FF "0" drops the source filter and returns every source; @FF is still passed but not
        ' referenced then.
        If FF <> "0" Then
            TextoSql &= " AND (" & DALPESSOAL.RequisicaoFundo.FonteFinanciamentoColumn.QualifiedName & " =  @FF) "
        End If

        ' Grouping by source gives one row per source, so the inner loop below runs once for each
        ' source.
        TextoSql &= "GROUP BY " & DALPESSOAL.RequisicaoFundo.FonteFinanciamentoColumn.QualifiedName & " "

        Dim DT As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, TextoSql, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("FF", FF))
        ' Distinct source values taken as integers; the loop variable reuses the FF parameter,
        ' overwriting it with each source in turn, after the query has already run.
        Dim Lff As List(Of Int32) = CType(DataTables.Distinct(DT, "FonteFinanciamento"), IEnumerable(Of Int32)).ToList
        For Each FF In Lff
            Dim DR() As DataRow = DT.Select("FonteFinanciamento = " & FF & "")
            For Each Linha In DR
                ' Example: a source with Total190 = 500 and all other totals 0 yields a single
                ' DTOOrcamento, for the activity code GetAtividadeCorreta returns for 190 in that
                ' year.
                If DataRows.Try(Of Double)(Linha, "Total190", 0) <> 0 Then
                    L.Add(New DTOOrcamento(0, 0, TabelasService.GetAtividadeCorreta(AnoEconomico, "190"), 0, FF, 0, 0, "", "", True, 0))
                End If

                If DataRows.Try(Of Double)(Linha, "Total191", 0) <> 0 Then
                    L.Add(New DTOOrcamento(0, 0, TabelasService.GetAtividadeCorreta(AnoEconomico, "191"), 0, FF, 0, 0, "", "", True, 0))
                End If

                If DataRows.Try(Of Double)(Linha, "Total192", 0) <> 0 Then
                    L.Add(New DTOOrcamento(0, 0, TabelasService.GetAtividadeCorreta(AnoEconomico, "192"), 0, FF, 0, 0, "", "", True, 0))
                End If

                If DataRows.Try(Of Double)(Linha, "Total197", 0) <> 0 Then
                    L.Add(New DTOOrcamento(0, 0, TabelasService.GetAtividadeCorreta(AnoEconomico, "197"), 0, FF, 0, 0, "", "", True, 0))
                End If

                If DataRows.Try(Of Double)(Linha, "Total198", 0) <> 0 Then
                    L.Add(New DTOOrcamento(0, 0, TabelasService.GetAtividadeCorreta(AnoEconomico, "198"), 0, FF, 0, 0, "", "", True, 0))
                End If

                If DataRows.Try(Of Double)(Linha, "Total199", 0) <> 0 Then
                    L.Add(New DTOOrcamento(0, 0, TabelasService.GetAtividadeCorreta(AnoEconomico, "199"), 0, FF, 0, 0, "", "", True, 0))
                End If
            Next
        Next

        ' An empty list means no request had a non-zero value in any of the six activities.
        Return L
    End Function


End Class
End Namespace
