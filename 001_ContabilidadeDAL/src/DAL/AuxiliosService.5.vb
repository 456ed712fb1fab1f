' Maintenance routines for school accounting data. The staff-hours routines find, month by month,
' saved hour lines that lack classes or subjects, and try to fill them from matching lines. The
' yearly public method drives the private monthly one, and either save overload persists a
' corrected line by rewriting its summary text and replacing its class and subject child rows. The
' other routines each apply one bulk fix and write a log entry: setting a sector on uncollected
' revenues, clearing a folio sub-line, recomputing zero totals with VAT, cancelling ledger
' entries, and removing commitments. Each routine creates its own service objects and shares no
' state with the others.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Collections
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Partial Public Class AuxiliosService


    ''' <summary>
    ''' Returns, keyed by account key, the saved lines of month Mes that still lack classes or
    ''' subjects. Along the way it changes the line objects loaded from the saved values in place,
    ''' setting their foreign key, level, school and any copied lists. All early exits return the
    ''' empty DcErros.
    ''' </summary>
    Private Function CriaTurmasDisciplinasEmFaltaNaCargaHorariaPessoal(
                                                                        AnoEconomico As Integer,
                                                                        Mes As Integer,
                                                                        UtilizadorLOG As String,
                                                                        TemInovarAlunos As Boolean, TemInovarProfissional As Boolean, TemInovarRecorrente As Boolean, TemEFA As Boolean
                                                                        ) As Dictionary(Of String, List(Of DTOCargaHoraria.Linha))


        Dim DcErros As New Dictionary(Of String, List(Of DTOCargaHoraria.Linha))
        Dim matSrv As New ContabilidadeAnaliticaService


        '** Verificar qual foi último o Mês da Carga Hoaria
        Dim dtCH = DB.Select({"MAX(" & D_POCECargaHorariaPessoal.Columns.Mes & ") AS Mes"}).
            From(D_POCECargaHorariaPessoal.Schema).
            Where(D_POCECargaHorariaPessoal.Columns.Ano).IsEqualTo(AnoEconomico).ExecuteDataSet.Tables(0)

        ' MesCH is the highest month with staff hours saved for the year, with 0 passed as the
        ' fallback when the row has no usable value.
        Dim MesCH As Integer = 0
        If dtCH.Rows.Count > 0 Then
            MesCH = DataRows.Try(dtCH.Rows(0), "Mes", 0)
        End If

        ' Months after the last loaded month have nothing to check; e.g. MesCH = 5 and Mes = 7
        ' returns an empty result.
        If Mes > MesCH Then Return DcErros


        '*** Carrega o valores da CH até ao Mês Envergencia...
        Dim Dc_CargaHoraria_Envergencia As New Dictionary(Of String, DTOCargaHoraria)
        ' Reached only when Mes <= MesCH, so the reference lines always come from the latest
        ' loaded month, MesCH.
        If Not MesCH < Mes Then
            Dim idCH_Env = matSrv.DevIdCargaHorariaPessoal(AnoEconomico, MesCH)
            Dc_CargaHoraria_Envergencia = matSrv.CarregaCargaHorariaPessoalValores(idCH_Env)
        End If


        '----------------------------------------------------------------------

        '*** Carrega CargaHorariaPessoal
        Dim idCH_Anterior = matSrv.DevIdCargaHorariaPessoal(AnoEconomico, Mes)
        ' Without a staff-hours header for this month there are no saved lines to compare.
        If idCH_Anterior = 0 Then Return DcErros

        ' The recalculated lines for the month; only account keys present both here and in the
        ' saved values are examined in the loop below.
        Dim newDcCargaHoraria = matSrv.RecalcularDcCargaHorariaFuncionario(AnoEconomico, Mes, False, TemInovarAlunos, TemInovarProfissional, TemInovarRecorrente, TemEFA)

        '*** devolver apenas com as contas que já foram carregadas
        If newDcCargaHoraria.Count = 0 Then Return DcErros


        '*** Carrega CargaHorariaPessoalValores - ENVERGENCIA...
        Dim dcCacheOficial = matSrv.CarregaCargaHorariaPessoalValores(idCH_Anterior)
        ' These saved lines are the ones checked, mutated and possibly reported.
        If dcCacheOficial.Count = 0 Then Return DcErros


        Dim AnoEconomico_DA = AnoEconomico

        ' Months 1 to 8 belong to the school year that began the previous calendar year; e.g.
        ' AnoEconomico 2021 with Mes 3 uses 2020, while Mes 9 keeps 2021.
        If Mes.IsIn(1, 2, 3, 4, 5, 6, 7, 8) Then
            AnoEconomico_DA = AnoEconomico - 1
        End If

        '*** Devolve Disciplinas com Turmas, descricao, IdEscola
        Dim srvTurmasDisciplinas As New TurmasDisciplinasService(True)
        Dim dsDadosAnoInactivo = srvTurmasDisciplinas.GetDisciplinasTurmasAlunos(AnoEconomico_DA, TemInovarAlunos, TemInovarProfissional, TemInovarRecorrente, TemEFA, True)


        Dim DcIdsDrcEscolas = matSrv.DevDcCodigoMISI_IdsEscolas()


        '*** Constroi uma nova ListaLinhas a partir de dcCacheOficial... mas com Original
        For Each key In dcCacheOficial.Keys
            If Not newDcCargaHoraria.ContainsKey(key) Then Continue For

            Dim ListaLinhas = newDcCargaHoraria(key).ListaCargaHoraria
            If ListaLinhas.Count = 0 Then Continue For

            Dim dmSelGrupo = dcCacheOficial(key)


            '***ForBack dos SelGrupos
            For Each dmsel In dmSelGrupo.ListaCargaHoraria

                ' Lines are filtered by their first-level account code before any of their fields
                ' are touched.
                Dim dmkey = dmsel.CodNivel1

                '*** Não considera as contas seguintes....
                If dmkey.IsIn("941", "942", "95", "96", "99") Then Continue For

                '*** Se não foi introduzida Cativação.... simplesmente continua o loop
                If dmsel.PkValores = 0 Then Continue For
                ' Non-teaching lines are skipped; the comparison is made on the upper-cased name.
                If dmsel.Nivel1.ToUpper = "NÃO LETIVO" Then Continue For

                Dim dmLinhaSel = dmsel

                Dim dcTurma = dmsel.ListaTurmasSel.Count
                Dim dcDisciplinas = dmsel.ListaDisciplinasSel.Count

                '*** Permite criar os RECORDS (Disciplinas e Turmas)
                dmsel.Fk_CargaHorariaPessoal = idCH_Anterior
                ' Level and foreign key are assigned before the completeness checks, so even lines
                ' skipped at the next test are changed in memory.
                dmsel.IdNivel = matSrv.GetIdNivelCodigoConta(dmsel.CodNivel5)

                '*** Se não tiver carregada a escola, carrega-a...
                If dmsel.IdEscola = 0 Then
                    Dim codEscola = matSrv.DevCodEscolaPorContaPOC9(dmsel.CodNivel5)
                    ' The school code derived from the level-5 account is mapped to a school id,
                    ' giving 0 when the code is not in the map.
                    dmsel.IdEscola = DcIdsDrcEscolas.Try(codEscola, 0)
                End If

                '*** Agora, Compara a linha de dcCacheOficial com a de ListaLinhas!
                If dmsel.ListaTurmasSel.Count > 0 And dmsel.ListaDisciplinasSel.Count > 0 Then Continue For

                ' Subjects without classes are reported at once, with no attempt to copy classes
                ' from another month.
                If dmsel.ListaTurmasSel.Count = 0 And dmsel.ListaDisciplinasSel.Count > 0 Then
                    If Not DcErros.ContainsKey(key) Then DcErros.Add(key, New List(Of DTOCargaHoraria.Linha))
                    DcErros(key).Add(dmsel)
                    Continue For
                End If

                '*** Preenchimento Automático de Disciplinas / Turmas
                '*** Se não tiver Nada das DRC..... Caso a cativação esteja preenchida....
                Dim dmf1 = dmsel.DaDescricaoNumTurmas
                Dim dmf2 = dmsel.DaDescricaoNumDisciplinas

                ' The remaining lines lack classes, subjects or both. If the stored description
                ' carries the "Turma(s)" or "Disciplina(s)" suffix, the same text the save methods
                ' write, the line is reported without being filled.
                If dmsel.ListaTurmasSel.Count = 0 AndAlso dmf1.Contains("Turma(s)") Then

                    If Not DcErros.ContainsKey(key) Then DcErros.Add(key, New List(Of DTOCargaHoraria.Linha))
                    DcErros(key).Add(dmsel)

                ElseIf dmsel.ListaDisciplinasSel.Count = 0 AndAlso dmf2.Contains("Disciplina(s)") Then

                    If Not DcErros.ContainsKey(key) Then DcErros.Add(key, New List(Of DTOCargaHoraria.Linha))
                    DcErros(key).Add(dmsel)

                Else

                    '*** Pesquisa em Envergência e/ou MesAnterior.
                    Dim dml As DTOCargaHoraria.Linha = Nothing

                    ' When the latest month has this key, an exact match is tried first and then
                    ' the looser minimum-values match. Otherwise only an exact match in the
                    ' recalculated list of the same month is tried. There is no fallback from the
                    ' first source to the second.
                    If Dc_CargaHoraria_Envergencia.ContainsKey(key) Then
                        dml = Dc_CargaHoraria_Envergencia(key).ListaCargaHoraria.Find(Function(p) p.IsEquals(dmLinhaSel))

                        If dml Is Nothing Then dml = Dc_CargaHoraria_Envergencia(key).ListaCargaHoraria.Find(Function(p) p.IsEqualsByMinimumValues(dmLinhaSel))
                    Else
                        dml = ListaLinhas.Find(Function(p) p.IsEquals(dmLinhaSel))
                    End If

                    If dml IsNot Nothing Then
                        ' A match with neither list filled gives nothing to copy, so the line is
                        ' reported and dml is cleared to end this iteration. A line with no match
                        ' at all is skipped without being reported.
                        If dml.ListaTurmasSel.Count = 0 And dml.ListaDisciplinasSel.Count = 0 Then
                            If Not DcErros.ContainsKey(key) Then DcErros.Add(key, New List(Of DTOCargaHoraria.Linha))
                            DcErros(key).Add(dmsel)
                            dml = Nothing
                        End If
                    End If



                    If dml Is Nothing Then Continue For

                    ' Only empty lists are replaced. The assignment shares the matched line's list
                    ' instance rather than copying its items.
                    If dmsel.ListaTurmasSel.Count = 0 And dml.ListaTurmasSel.Count > 0 Then dmsel.ListaTurmasSel = dml.ListaTurmasSel
                    If dmsel.ListaDisciplinasSel.Count = 0 And dml.ListaDisciplinasSel.Count > 0 Then dmsel.ListaDisciplinasSel = dml.ListaDisciplinasSel

                    dmsel.Fk_CargaHorariaPessoal = idCH_Anterior

                    ' After copying, a line still missing either list is reported. A line that has
                    ' gained both is not added to the result.
                    If dmsel.ListaTurmasSel.Count = 0 Or dmsel.ListaDisciplinasSel.Count = 0 Then

                        If Not DcErros.ContainsKey(key) Then DcErros.Add(key, New List(Of DTOCargaHoraria.Linha))
                        DcErros(key).Add(dmsel)
                    End If

                End If

            Next

        Next


        ' Only lines that are still incomplete are returned. The changes made to the other lines
        ' stay in these in-memory objects only.
        Return DcErros


    End Function
    ''' <summary>
    ''' Runs the monthly check for every month from 1 to the last loaded month of the year and
    ''' returns the non-empty results keyed by month. If no month is loaded, MesCH is 0 and an empty
    ''' dictionary is returned. Each monthly call queries the maximum month again.
    ''' </summary>
    Public Function CriaTurmasDisciplinasEmFaltaNaCargaHorariaPessoal(
                                                                    AnoEconomico As Integer,
                                                                           UtilizadorLOG As String,
                                                                    TemInovarAlunos As Boolean, TemInovarProfissional As Boolean, TemInovarRecorrente As Boolean, TemEFA As Boolean
                                                                    ) _
                                                                    As Dictionary(Of Integer, Dictionary(Of String, List(Of DTOCargaHoraria.Linha)))

        Dim matSrv As New ContabilidadeAnaliticaService

        '** Verificar qual foi último o Mês da Carga Hoaria
        Dim dtCH = DB.Select({"MAX(" & D_POCECargaHorariaPessoal.Columns.Mes & ") AS Mes"}).
            From(D_POCECargaHorariaPessoal.Schema).
            Where(D_POCECargaHorariaPessoal.Columns.Ano).IsEqualTo(AnoEconomico).ExecuteDataSet.Tables(0)

        Dim MesCH As Integer = 0
        If dtCH.Rows.Count > 0 Then
            MesCH = DataRows.Try(dtCH.Rows(0), "Mes", 0)
        End If

        '*** Criar LISTA com meses
        Dim LMeses As New List(Of Integer)

        ' e.g. MesCH = 4 gives months 1, 2, 3 and 4.
        For i As Integer = 1 To MesCH
            LMeses.Add(i)
        Next

        Dim DcEscolas As New Dictionary(Of Integer, Dictionary(Of String, List(Of DTOCargaHoraria.Linha)))
        For Each Mes In LMeses


            Dim DcTurmasDisciplinasEmFalta As Dictionary(Of String, List(Of DTOCargaHoraria.Linha)) = CriaTurmasDisciplinasEmFaltaNaCargaHorariaPessoal(
                AnoEconomico, Mes, UtilizadorLOG,
                TemInovarAlunos, TemInovarProfissional, TemInovarRecorrente, TemEFA)
            ' Months with no incomplete lines are left out, so an empty result means every loaded
            ' month passed.
            If DcTurmasDisciplinasEmFalta.Count = 0 Then Continue For

            If Not DcEscolas.ContainsKey(Mes) Then DcEscolas.Add(Mes, DcTurmasDisciplinasEmFalta)
        Next


        Return DcEscolas
    End Function

    ''' <summary>
    ''' Saves every line in the dictionary with the same steps as the single-line overload, skipping
    ''' invalid lines instead of returning False.
    ''' </summary>
    Public Sub GuardarTurmasDisciplinasEmFaltaNaCargaHorariaPessoal(
                                    DcErros As Dictionary(Of String, List(Of DTOCargaHoraria.Linha)),
                                    UtilizadorLOG As String)

        For Each keyConta In DcErros.Keys
            If Not DcErros.ContainsKey(keyConta) Then Continue For

            Dim ListaErros = DcErros(keyConta)
            For Each itmErros In ListaErros
                '*** Proteger está parte tal como em GuardaCargaHorariaPessoal
                If itmErros.Fk_CargaHorariaPessoal = 0 Then Continue For
                If itmErros.PkValores = 0 Then Continue For

                Dim dmOriginal = itmErros
                Dim npTurmas = itmErros.ListaTurmasSel.Count
                Dim npDisciplinas = itmErros.ListaDisciplinasSel.Count

                ' Loads the existing values row by primary key. IsNew means that no row was found,
                ' so nothing is created here.
                Dim dmInserir = New D_POCECargaHorariaPessoalValores(itmErros.PkValores)
                If dmInserir.IsNew Then Continue For

                '*** Exercício para não ter que fazer o Delete e Insert tanto no UPDATE
                dmInserir.Turma = "(" & npTurmas & ") Turma(s)"
                dmInserir.Disciplina = "(" & npDisciplinas & ") Disciplina(s)"

                dmInserir.Save(UtilizadorLOG)

                ' All subject rows of this values record are deleted, and one row is inserted per
                ' list entry. An empty list leaves the record with no subjects.
                D_POCECargaHorariaPessoalDisciplinas.Delete(D_POCECargaHorariaPessoalDisciplinas.Columns.FK_CargaHorariaPessoalValores, itmErros.PkValores)
                For Each dmDisc As DTODisciplina In itmErros.ListaDisciplinasSel
                    Dim dmD As New D_POCECargaHorariaPessoalDisciplinas
                    dmD.FK_CargaHorariaPessoal = itmErros.Fk_CargaHorariaPessoal
                    dmD.Disciplina = dmDisc.NomeDisciplina
                    dmD.IdDisciplina = dmDisc.IdDisciplina
                    dmD.IdEscola = dmDisc.IdEscola
                    dmD.FK_CargaHorariaPessoalValores = itmErros.PkValores
                    dmD.Save(UtilizadorLOG)
                Next


                ' Classes are replaced the same way, and each row also keeps the school-year id.
                D_POCECargaHorariaPessoalTurmas.Delete(D_POCECargaHorariaPessoalTurmas.Columns.FK_CargaHorariaPessoalValores, itmErros.PkValores)
                For Each dmTurma As DTOTurmas In itmErros.ListaTurmasSel

                    Dim dmT As New D_POCECargaHorariaPessoalTurmas
                    dmT.FK_CargaHorariaPessoal = itmErros.Fk_CargaHorariaPessoal
                    dmT.Turma = dmTurma.NomeTurma
                    dmT.IdTurma = dmTurma.IdTurma
                    dmT.IdEscola = dmTurma.IdEscola
                    dmT.IdAnoEscolar = dmTurma.IdAnoEscolar
                    dmT.FK_CargaHorariaPessoalValores = itmErros.PkValores
                    dmT.Save(UtilizadorLOG)
                Next

            Next
        Next

    End Sub
    ''' <summary>
    ''' Single-line version. It returns False for Nothing, a zero key or a missing values record,
    ''' and True once the summary and the child rows have been rewritten.
    ''' </summary>
    Public Function GuardarTurmasDisciplinasEmFaltaNaCargaHorariaPessoal(
                                    Linha As DTOCargaHoraria.Linha,
                                    UtilizadorLOG As String) As Boolean

        If Linha Is Nothing Then Return False

        If Linha.Fk_CargaHorariaPessoal = 0 Then Return False
        If Linha.PkValores = 0 Then Return False

        Dim npTurmas = Linha.ListaTurmasSel.Count
        Dim npDisciplinas = Linha.ListaDisciplinasSel.Count


        Dim dmInserir = New D_POCECargaHorariaPessoalValores(Linha.PkValores)
        If dmInserir.IsNew Then Return False

        '*** Exercício para não ter que fazer o Delete e Insert tanto no UPDATE 
        dmInserir.Turma = "(" & npTurmas & ") Turma(s)"
        dmInserir.Disciplina = "(" & npDisciplinas & ") Disciplina(s)"

        dmInserir.Save(UtilizadorLOG)


        D_POCECargaHorariaPessoalDisciplinas.Delete(D_POCECargaHorariaPessoalDisciplinas.Columns.FK_CargaHorariaPessoalValores, Linha.PkValores)
        For Each dmDisc As DTODisciplina In Linha.ListaDisciplinasSel
            Dim dmD As New D_POCECargaHorariaPessoalDisciplinas
            dmD.FK_CargaHorariaPessoal = Linha.Fk_CargaHorariaPessoal
            dmD.Disciplina = dmDisc.NomeDisciplina
            dmD.IdDisciplina = dmDisc.IdDisciplina
            dmD.IdEscola = dmDisc.IdEscola
            dmD.FK_CargaHorariaPessoalValores = Linha.PkValores
            dmD.Save(UtilizadorLOG)
        Next


        D_POCECargaHorariaPessoalTurmas.Delete(D_POCECargaHorariaPessoalTurmas.Columns.FK_CargaHorariaPessoalValores, Linha.PkValores)
        For Each dmTurma As DTOTurmas In Linha.ListaTurmasSel

            Dim dmT As New D_POCECargaHorariaPessoalTurmas
            dmT.FK_CargaHorariaPessoal = Linha.Fk_CargaHorariaPessoal
            dmT.Turma = dmTurma.NomeTurma
            dmT.IdTurma = dmTurma.IdTurma
            dmT.IdEscola = dmTurma.IdEscola
            dmT.IdAnoEscolar = dmTurma.IdAnoEscolar
            dmT.FK_CargaHorariaPessoalValores = Linha.PkValores
            dmT.Save(UtilizadorLOG)

        Next

        Return True
    End Function

    ''' <summary>
    ''' DictRC maps an uncollected-revenue primary key to a sector id. Each revenue found is flagged
    ''' as ASE-registered and given that sector, and revenue keys with no record are skipped. Every
    ''' log entry is written under year 2016, whatever the revenue's own year.
    ''' </summary>
    Public Sub UpdateSetorAseReceitasNC_2016(DictRC As Dictionary(Of Integer, Integer), UtilizadorLOG As String)

        Dim srvUtil As New UtilService

        For Each pk In DictRC.Keys

            Dim dmRC As New M_ReceitasNaoCobradas(pk)
            If dmRC.IsNew Then Continue For

            Dim idSetor = DictRC(pk)
            dmRC.RegistoASE = True
            dmRC.FK_SetorASE = idSetor
            dmRC.Save(UtilizadorLOG)

            srvUtil.SaveRegistoLOG(2016, "AUXILIO COLOCA SETOR RECEITA NC 2016", "Alterou PKReceita:" & pk & " Setor:" & idSetor & "", Nothing, UtilizadorLOG)
        Next



    End Sub
    ''' <summary>
    ''' Clears the sub-line field of each folio found by primary key and logs each change under Ano.
    ''' Missing folios are skipped.
    ''' </summary>
    Public Sub UpdateFolioSubAlinea_39(Ano As Integer, LPK As List(Of Integer), UtilizadorLOG As String)

        Dim srvUtil As New UtilService

        For Each pk In LPK
            Dim dmF As New D_Folio(pk)
            If dmF.IsNew Then Continue For

            dmF.SubAlinea = ""
            dmF.Save(UtilizadorLOG)

            srvUtil.SaveRegistoLOG(Ano, "AUXILIO FOLIO SUBALINEA 39", "Alterou PK:" & pk & "", Nothing, UtilizadorLOG)
        Next


    End Sub
    ''' <summary>
    ''' Recomputes the final VAT-inclusive total of need-list value rows whose total is 0 while the
    ''' unit price and quantity are both non-zero. The SASE keys are handed to a separate service.
    ''' The two lists are handled independently, and an empty list skips its branch.
    ''' </summary>
    Public Sub UpdateRelNecValorFinalZero(LPKs As List(Of Integer), LPKsSase As List(Of Integer), AnoEconomico As Integer, UtilizadorLOG As String)


        If LPKs.Count > 0 Then
            Dim srvUtil As New UtilService

            Dim ivaService As New IvaService
            Dim DcIvas = ivaService.GetDicionarioIvaValores

            Dim stSqlDesp As String = ""

            stSqlDesp = "SELECT " & M_RelacaoNecessidadesValores.PK_RelacaoNecessidadesValorColumn.QualifiedName & ", " & M_RelacaoNecessidadesValores.QuantidadeColumn.QualifiedName & ", " & M_RelacaoNecessidadesValores.ValorUnitarioColumn.QualifiedName & ", " & M_RelacaoNecessidadesValores.FK_IvaColumn.QualifiedName & " "
            stSqlDesp += "FROM " & Tables.M_RelacaoNecessidadesValores & " "
            ' The IN list is built from the integer keys in LPKs, so only value rows belonging to
            ' those need lists are selected.
            stSqlDesp += "WHERE (" & M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn.QualifiedName & " IN " & UtilService.BuildIN(LPKs, "") & ") AND (" & M_RelacaoNecessidadesValores.ValorTotalComIvaColumn.QualifiedName & " = 0) AND "
            stSqlDesp += "(" & M_RelacaoNecessidadesValores.ValorUnitarioColumn.QualifiedName & " <> 0) AND (" & M_RelacaoNecessidadesValores.QuantidadeColumn.QualifiedName & " <> 0) "

            Dim dtr = SQL.Q(SubsonicProviderHelpers.Contabilidade, stSqlDesp, SQL.EmptyParam)

            For Each dr As DataRow In dtr.Rows

                Dim PKRelNecVal As Integer = DataRows.Try(dr, "PK_RelacaoNecessidadesValor", 0)
                Dim dmRNV As New M_RelacaoNecessidadesValores(PKRelNecVal)
                If dmRNV.IsNew Then Continue For

                Dim IdIva As Integer = DataRows.Try(dr, "FK_Iva", 0)
                ' An unknown VAT id gives a rate of 0, so the total equals the net amount. The
                ' rate is used as a fraction.
                Dim ValorIva As Double = If(DcIvas.ContainsKey(IdIva), DcIvas(IdIva), 0)
                Dim vu = DataRows.Try(Of Double)(dr, "ValorUnitario", 0)
                Dim q = DataRows.Try(Of Double)(dr, "Quantidade", 0)
                Dim VTC = vu * q
                ' valorComIva holds only the VAT amount; e.g. vu 10, q 3, rate 0.23 give VTC 30,
                ' VAT 6.9 and ValorFinal 36.9.
                Dim valorComIva = UtilService.Arredonda(VTC * ValorIva, 2)
                Dim ValorFinal = UtilService.Arredonda(VTC + valorComIva, 2)
                dmRNV.ValorTotalComIva = ValorFinal
                dmRNV.Save(UtilizadorLOG)

                srvUtil.SaveRegistoLOG(AnoEconomico, "AUXILIO RELNEC VALOR FINAL ZERO", "Alterou PK:" & PKRelNecVal & " Colocou Valor Final: " & ValorFinal, Nothing, UtilizadorLOG)
            Next

        End If

        If LPKsSase.Count > 0 Then
            Dim srvAuxInovar As New InovarServices.SASE.AuxiliosInovarService
            srvAuxInovar.UpdateRelNecValorFinalZero(LPKsSase, AnoEconomico, UtilizadorLOG)
        End If

    End Sub

    ''' <summary>
    ''' Cancels the missing package of POC entries for a cancellation entry. It exits when the
    ''' original entry referenced by _AnulacaoDePK is not found. Otherwise it passes the original
    ''' and cancellation numbers to the service, then logs the original number.
    ''' </summary>
    Public Sub CancelContasPocEmFalta(IDEscola As Integer, AnoEconomico As Integer, dto As DTOLancamentoContaPOC, UtilizadorLOG As String)

        Dim IsNew = SaveInGetFromTableLancPocService.CheckLancPoc_IsNew(AnoEconomico, dto._AnulacaoDePK)
        If IsNew Then Exit Sub

        Dim dtoAnul As DTOLancamentoContaPOC

        '*** Procura a abertura...
        dtoAnul = SaveInGetFromTableLancPocService.GetLancamentoContaPOC(AnoEconomico, dto._AnulacaoDePK)

        Dim srvLanc As New SaveInGetFromTableLancPocService
        srvLanc.AnulLancPoc_AnularPacoteLancamentosEmFalta(dto._DataLancamento, AnoEconomico, IDEscola,
                                                             dtoAnul._NumeroLancamento, dto._NumeroLancamento,
                                                             UtilizadorLOG)


        Dim srvUtil As New UtilService
        srvUtil.SaveRegistoLOG(AnoEconomico, "CORRIGIU LANCAMENTO POC - ANULACAO", "Corrigiu Numero :'" & dtoAnul._NumeroLancamento & "'", Nothing, UtilizadorLOG)

    End Sub

    ''' <summary>
    ''' Processes commitment numbers NCompDe through NCompAte inclusive; e.g. 10 to 12 handles 10,
    ''' 11 and 12, and a start above the end returns an empty string. Missing or already-paid
    ''' commitments only add a message. The others have their ledger entries neutralised and are
    ''' then deleted. All messages are joined with CRLF.
    ''' </summary>
    Public Function DeleteCompromissos(Ano As Integer, IDEscola As Integer, NCompDe As Integer, NCompAte As Integer,
                                       UtilizadorLOG As String) As String

        Dim listaResp As New List(Of String)

        Dim srvEncargos As New EncargosService

        Dim tab = UtilsSNCService.GetTableNameLancamentosPOC(Ano)

        For i As Integer = NCompDe To NCompAte
            Dim pkEncargo As Integer = 0

            pkEncargo = srvEncargos.GetPKEncargoPeloNumCompromisso(IDEscola, Ano, i)

            If pkEncargo = 0 Then
                listaResp.Add("Não existe Compromisso com o Nº " & i & "")
                Continue For
            Else
                '' Check Pago
                Dim bln = srvEncargos.CheckCompromissoPagoFolhaCofre(pkEncargo)

                If bln = True Then
                    listaResp.Add("O Compromisso Nº " & i & " já está Pago.")
                    Continue For
                End If


            End If


            Dim enc As New M_Encargo(pkEncargo)


            '****** INÍCIO ALTERAÇÃO:  AUXILIO DELETE COMPROMISSOS - 2020-05-27 ********************************

            If enc.FK_EncargoSASEHasValue AndAlso enc.FK_EncargoSASE > 0 Then


                ' For a commitment linked to a SASE commitment, the ledger rows are matched by the
                ' SASE key. Negating the year and the key and moving the date back 17 years takes
                ' them out of normal queries without deleting them. Only integers are concatenated
                ' into the SQL.
                Dim stSql As String =
                   "UPDATE " & tab._NomeTabela & " " &
                   "SET AnoEconomico = -1 * AnoEconomico, FK_EncargoSASE= -1 * FK_EncargoSASE, DataLancamento = DATEADD(year, - 17, DataLancamento), " &
                   "ModifiedOn = GETDATE(), ModifiedBy = 'AUXILIO DELETE COMPROMISSOS' " &
                   "WHERE (FK_EncargoSASE = " & enc.FK_EncargoSASE & ") "

                SQL.X(SubsonicProviderHelpers.Contabilidade, stSql, SQL.EmptyParam)


                stSql =
                    "DELETE FROM M_Encargo " &
                    "WHERE (PK_Encargo = " & enc.FK_EncargoSASE & ")"

                ' The linked SASE commitment row is deleted directly in the InovarAse database.
                SQL.X(SubsonicProviderHelpers.InovarAse, stSql, SQL.EmptyParam)

            Else
                '****** FIM ALTERAÇÃO:  AUXILIO DELETE COMPROMISSOS - 2020-05-27 ********************************

                Dim stSql As String =
                   "UPDATE " & tab._NomeTabela & " " &
                   "SET AnoEconomico = -1 * AnoEconomico, FK_Encargo = -1 * FK_Encargo, DataLancamento = DATEADD(year, - 17, DataLancamento), " &
                   "ModifiedOn = GETDATE(), ModifiedBy = 'AUXILIO DELETE COMPROMISSOS' " &
                   "WHERE (FK_Encargo = " & pkEncargo & ") "

                ' For a commitment with no SASE link, the same neutralisation is applied to the
                ' rows matched by the local commitment key.
                SQL.X(SubsonicProviderHelpers.Contabilidade, stSql, SQL.EmptyParam)

            End If


            ' Both branches end by deleting the local commitment through EncargosService and
            ' reporting success for its number.
            srvEncargos.DeleteEncargo(pkEncargo, "APAGOU COMPROMISSO - AUXILIOS_V2", UtilizadorLOG)
            listaResp.Add("Compromisso Nº " & i & " apagado com sucesso")
            Continue For
        Next

        Return String.Join(vbCrLf, listaResp)
    End Function

End Class
End Namespace
