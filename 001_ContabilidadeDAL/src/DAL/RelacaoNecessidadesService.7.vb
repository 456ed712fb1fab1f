' Reads and maintains cabimento records in the accounting database, each tied to a needs relation
' either on the accounting side (FK_RelacaoNecessidades) or on the SASE side
' (FK_RelacaoNecessidadesSASE), with the unused key left at 0. A record is identified by its
' economic year plus both keys. GetPkCabimento turns that triple into a primary key, and
' GuardaCabimento, ApagaCabimento and AnulaCabimento build on it. GetUltimoNumeroCabimento and
' CheckNumeroCabimentoJaExiste support choosing a number before it is saved, and the dictionary
' readers split records by which side they belong to. The remaining helpers reopen closed
' relations and read line values, going to SASE through InovarDal.DALSASE.DB and to accounting
' through DALContab.DB.
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTO
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALFilter
Imports ContabilidadeDAL.DALViews
Imports InovarDal.DALIgefe
Imports InovarDal.DALSASE
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Models
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports InovarServices
Imports SubSonic

Namespace DAL
    Partial Public Class RelacaoNecessidadesService

        ''' <summary>
        ''' Maps each requested SASE product-line key to the Encerrada flag of its parent relation,
        ''' found through the inner join on Fk_RelacaoNecessidade. Keys that match no product line
        ''' are simply missing from the result, so callers should use TryGetValue or ContainsKey
        ''' rather than assume every key is present.
        ''' </summary>
        Function GetRelacoesNecessidadesEncerradasASE(ByVal LPksRelValores As List(Of Integer)) As Dictionary(Of Integer, Boolean)
            Dim DCRes As New Dictionary(Of Integer, Boolean)
            ' An empty list returns an empty dictionary at once, so no query is built with an
            ' empty IN list.
            If LPksRelValores.Count = 0 Then Return DCRes

            Dim DT As DataTable = InovarDal.DALSASE.DB.Select("DISTINCT " & RelacaoNecessidadesProduto.Columns.Pk_RelacaoNecessidadeProduto, RelacaoNecessidade.Columns.Encerrada).From(RelacaoNecessidade.Schema).InnerJoin(RelacaoNecessidadesProduto.Fk_RelacaoNecessidadeColumn, RelacaoNecessidade.Pk_RelacaoNecessidadeColumn).Where(RelacaoNecessidadesProduto.Columns.Pk_RelacaoNecessidadeProduto).In(LPksRelValores).ExecuteDataSet().Tables(0)

            DCRes = DT.ToDictionary(Of Integer, Boolean)(RelacaoNecessidadesProduto.Columns.Pk_RelacaoNecessidadeProduto, RelacaoNecessidade.Columns.Encerrada)

            Return DCRes
        End Function

        ''' <summary>
        ''' Reopens each accounting relation in the list by setting Encerrada to False. Each one is
        ''' saved and logged separately, so a failure partway through leaves the earlier relations
        ''' already reopened. Keys with no stored relation (IsNew after loading) are skipped without
        ''' a log entry. A key that appears twice is saved and logged twice.
        ''' </summary>
        Sub UnlockRelacaoNecessidades(ByVal LPKs As List(Of Integer), ByVal AnoCivil As Integer, ByVal UtilizadorLOG As String)
            Dim UTSrvc = New UtilService
            For i As Integer = 0 To LPKs.Count - 1
                Dim PkRel = LPKs(i)
                Dim M = New ContabilidadeDAL.DALContab.M_RelacaoNecessidades(PkRel)
                If M.IsNew Then
                    Continue For
                Else
                    ' The description is built from the loaded record, so the log shows both the
                    ' key and the human-facing relation number.
                    Dim DescLog = "Alterou PKRelacaoNec:" & PkRel & " do Numero:" & M.NumeroRelacao

                    M.Encerrada = False
                    M.Save(UtilizadorLOG)

                    ' Logged under AnoCivil, which the caller supplies and is not checked against
                    ' the relation's own year.
                    UTSrvc.SaveRegistoLOG(AnoCivil, "AUXILIO ABRIR RELAÇÃO DE NECESSIDADES", DescLog, Nothing, UtilizadorLOG)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Does nothing unless TemAse is set. Otherwise it hands the same keys to the SASE-side
        ''' RelacaoNecessidadesService, which has the same method name but is a different class that
        ''' works against the SASE data.
        ''' </summary>
        Sub UnlockRelacaoNecessidadesSASE(ByVal LPKs As List(Of Integer), ByVal AnoCivil As Integer, ByVal TemAse As Boolean, ByVal UtilizadorLOG As String)
            If Not TemAse Then Return

            Dim RNSrvcSASE = New InovarServices.SASE.RelacaoNecessidadesService
            RNSrvcSASE.UnlockRelacaoNecessidades(LPKs, AnoCivil, UtilizadorLOG)
        End Sub

        ''' <summary>
        ''' Returns the highest cabimento number used in the year, looking both at this table and at
        ''' the extra postings. For example, if the table's maximum for the year is 12 and the extra
        ''' postings report 15, the result is 15. If neither has any, the result is 0.
        ''' </summary>
        Public Function GetUltimoNumeroCabimento(AnoEconomico As Integer) As Integer
            Dim UltimoNumero = 0

            Dim Sql = "MAX(" & M_CabimentosRelNecessidades.Columns.NumeroCabimento & ") AS Numero"
            ' MAX over no matching rows still yields one row, holding NULL, so the Try call with
            ' default 0 is what makes an unused year come out as 0.
            Dim DT = DALContab.DB.Select(Sql).From(M_CabimentosRelNecessidades.Schema).Where(M_CabimentosRelNecessidades.Columns.AnoEconomico).IsEqualTo(AnoEconomico).ExecuteDataSet().Tables(0)
            If DT.Rows.Count <> 0 Then
                UltimoNumero = DT.Rows(0).Try("Numero", 0)
            End If

            'Buscar também último número dos lançamentos extra para validar o nº máximo
            Dim LpocExSrvc As New LancPocExtraService
            ' The literal 1 is passed to LancPocExtraService unchanged; its meaning lies with that
            ' service.
            Dim NrUltimaRE = LpocExSrvc.GetUltimoNumeroCabimento(1, AnoEconomico)
            ' Keeps whichever source is larger, so a number already used by an extra posting is
            ' never reported as free.
            If UltimoNumero < NrUltimaRE Then UltimoNumero = NrUltimaRE

            Return UltimoNumero
        End Function

        ''' <summary>
        ''' Returns True when NumeroCabimento is already used in that year by a record belonging to
        ''' a different relation. A number used by the caller's own relation does not count as a
        ''' conflict, and 0 always counts as no number.
        ''' </summary>
        Function CheckNumeroCabimentoJaExiste(ByVal Ano As Integer, ByVal FKRel As Integer, ByVal FKRelAse As Integer, ByVal NumeroCabimento As Integer) As Boolean
            ' Zero is the value AnulaCabimento writes, so annulled records never block each other.
            If NumeroCabimento = 0 Then Return False

            Dim StrSql As String

            StrSql = "SELECT DISTINCT " & M_CabimentosRelNecessidades.FK_RelacaoNecessidadesColumn.QualifiedName & ", " _
                                    & M_CabimentosRelNecessidades.FK_RelacaoNecessidadesSASEColumn.QualifiedName & " "
            StrSql &= "FROM " & DALContab.Tables.M_CabimentosRelNecessidades & " "
            StrSql &= "WHERE (" & M_CabimentosRelNecessidades.AnoEconomicoColumn.QualifiedName & " = @Ano) AND (" & M_CabimentosRelNecessidades.NumeroCabimentoColumn.QualifiedName & " = @NumeroCabimento) "

            ' Year and number go in as query parameters, while the table and column names come
            ' from the schema constants.
            Dim DT = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.Parameter(Of Integer)("Ano", Ano), {SQL.Parameter(Of Integer)("NumeroCabimento", NumeroCabimento)})

            If DT.Rows.Count = 0 Then
                Return False
            Else
                ' These literal column names must match the unqualified names of the two selected
                ' columns. Only the first returned row is compared, even if several distinct key
                ' pairs share the number.
                Dim PkRel = DT.Rows(0).Try("FK_RelacaoNecessidades", 0)
                Dim PkRelAse = DT.Rows(0).Try("FK_RelacaoNecessidadesSASE", 0)
                ' Example: number 7 in the year belongs to accounting relation 40. A call with
                ' FKRel 40 returns False here. A call with FKRel 41 and FKRelAse 0 matches neither
                ' branch and returns True.
                If FKRel <> 0 AndAlso FKRel = PkRel Then
                    Return False
                ElseIf FKRelAse <> 0 AndAlso FKRelAse = PkRelAse Then
                    Return False
                Else
                    Return True
                End If
            End If
        End Function

        ''' <summary>
        ''' All three values must match exactly, so the caller passes 0 for the side that is not in
        ''' use. Returns 0 when there is no match, and the first row's key if several match.
        ''' </summary>
        Function GetPkCabimento(ByVal FkRelacaoNecessidade As Integer, ByVal FkRelacaoNecessidadeSASE As Integer, ByVal AnoEconomico As Integer) As Integer
            Dim DT = DALContab.DB.Select(M_CabimentosRelNecessidades.Columns.PK_CabimentosRelNecessidades).From(M_CabimentosRelNecessidades.Schema).Where(M_CabimentosRelNecessidades.Columns.AnoEconomico).IsEqualTo(AnoEconomico).And(M_CabimentosRelNecessidades.Columns.FK_RelacaoNecessidades).IsEqualTo(FkRelacaoNecessidade).And(M_CabimentosRelNecessidades.Columns.FK_RelacaoNecessidadesSASE).IsEqualTo(FkRelacaoNecessidadeSASE).ExecuteDataSet().Tables(0)
            If DT.Rows.Count = 0 Then Return 0

            Return DT.Rows(0).Try(M_CabimentosRelNecessidades.Columns.PK_CabimentosRelNecessidades, 0)
        End Function

        ''' <summary>
        ''' When nothing matches, the result is a DTO that is all zeros, so callers can test
        ''' PkCabimento = 0.
        ''' </summary>
        Function GetCabimento(ByVal FkRelacaoNecessidade As Integer, ByVal FkRelacaoNecessidadeSASE As Integer, ByVal AnoEconomico As Integer) As DTODadosCabimento
            ' Constructor order, as used below, is PK, accounting FK, SASE FK, year, number.
            Dim res As New DTODadosCabimento(0, 0, 0, 0, 0)

            Dim DT = DALContab.DB.Select.From(M_CabimentosRelNecessidades.Schema).Where(M_CabimentosRelNecessidades.Columns.AnoEconomico).IsEqualTo(AnoEconomico).And(M_CabimentosRelNecessidades.Columns.FK_RelacaoNecessidades).IsEqualTo(FkRelacaoNecessidade).And(M_CabimentosRelNecessidades.Columns.FK_RelacaoNecessidadesSASE).IsEqualTo(FkRelacaoNecessidadeSASE).ExecuteDataSet().Tables(0)
            If DT.Rows.Count = 0 Then Return res

            Dim R As DataRow = DT.Rows(0)
            res.PkCabimento = R.Try(M_CabimentosRelNecessidades.Columns.PK_CabimentosRelNecessidades, 0)
            res.FkRelacaoNecessidades = R.Try(M_CabimentosRelNecessidades.Columns.FK_RelacaoNecessidades, 0)
            res.FkRelacaoNecessidadesSASE = R.Try(M_CabimentosRelNecessidades.Columns.FK_RelacaoNecessidadesSASE, 0)
            res.NumeroCabimento = R.Try(M_CabimentosRelNecessidades.Columns.NumeroCabimento, 0)
            res.AnoEconomico = R.Try(M_CabimentosRelNecessidades.Columns.AnoEconomico, 0)

            Return res
        End Function

        ''' <summary>
        ''' Creates or updates the record for the relation and year, then returns its primary key.
        ''' It does not check the number against other records; CheckNumeroCabimentoJaExiste has to
        ''' be called first if that matters.
        ''' </summary>
        Function GuardaCabimento(ByVal FkRelacaoNecessidade As Integer, ByVal FkRelacaoNecessidadeSASE As Integer, ByVal AnoEconomico As Integer, ByVal NumeroCabimento As Integer, ByVal UtilizadorLOG As String) As Integer
            Dim PkCabimento = GetPkCabimento(FkRelacaoNecessidade, FkRelacaoNecessidadeSASE, AnoEconomico)

            ' A key of 0 from GetPkCabimento loads nothing, which is why IsNew then selects the
            ' insert path.
            Dim M = New M_CabimentosRelNecessidades(PkCabimento)
            ' The identifying fields are set only on insert. An existing record keeps its keys and
            ' year and only gets the new number.
            If M.IsNew Then
                M.FK_RelacaoNecessidades = FkRelacaoNecessidade
                M.FK_RelacaoNecessidadesSASE = FkRelacaoNecessidadeSASE
                M.AnoEconomico = AnoEconomico
            End If

            M.NumeroCabimento = NumeroCabimento
            M.Save(UtilizadorLOG)

            Return M.PK_CabimentosRelNecessidades
        End Function

        ''' <summary>
        ''' Lists every record for one year. The year in each DTO comes from the parameter, which
        ''' equals the row's value because of the filter.
        ''' </summary>
        Function GetListaCabimentos(ByVal AnoEconomico As Integer) As List(Of DTODadosCabimento)
            Dim res As New List(Of DTODadosCabimento)

            Dim DT = DALContab.DB.Select.From(M_CabimentosRelNecessidades.Schema).Where(M_CabimentosRelNecessidades.Columns.AnoEconomico).IsEqualTo(AnoEconomico).ExecuteDataSet().Tables(0)
            For Each R As DataRow In DT.Rows
                Dim PkCab = R.Try(M_CabimentosRelNecessidades.Columns.PK_CabimentosRelNecessidades, 0)
                Dim FkRelacaoNecessidade = R.Try(M_CabimentosRelNecessidades.Columns.FK_RelacaoNecessidades, 0)
                Dim FkRelacaoNecessidadeSASE = R.Try(M_CabimentosRelNecessidades.Columns.FK_RelacaoNecessidadesSASE, 0)
                Dim NumeroCabimento = R.Try(M_CabimentosRelNecessidades.Columns.NumeroCabimento, 0)

                res.Add(New DTODadosCabimento(PkCab, FkRelacaoNecessidade, FkRelacaoNecessidadeSASE, AnoEconomico, NumeroCabimento))
            Next

            Return res
        End Function

        ''' <summary>
        ''' Lists records across all years, so the year is read from each row instead.
        ''' </summary>
        Function GetListaCabimentos() As List(Of DTODadosCabimento)
            Dim res As New List(Of DTODadosCabimento)

            Dim DT = DALContab.DB.Select.From(M_CabimentosRelNecessidades.Schema).ExecuteDataSet().Tables(0)
            For Each R As DataRow In DT.Rows
                Dim PkCab = R.Try(M_CabimentosRelNecessidades.Columns.PK_CabimentosRelNecessidades, 0)
                Dim FkRelacaoNecessidade = R.Try(M_CabimentosRelNecessidades.Columns.FK_RelacaoNecessidades, 0)
                Dim FkRelacaoNecessidadeSASE = R.Try(M_CabimentosRelNecessidades.Columns.FK_RelacaoNecessidadesSASE, 0)
                Dim NumeroCabimento = R.Try(M_CabimentosRelNecessidades.Columns.NumeroCabimento, 0)
                Dim AnoEconomico = R.Try(M_CabimentosRelNecessidades.Columns.AnoEconomico, 0)


                res.Add(New DTODadosCabimento(PkCab, FkRelacaoNecessidade, FkRelacaoNecessidadeSASE, AnoEconomico, NumeroCabimento))
            Next

            Return res
        End Function


        ''' <summary>
        ''' Builds accounting-side records for one year, keyed by FK_RelacaoNecessidades. Records
        ''' are filtered to those with an accounting key above 0 and a SASE key of 0.
        ''' </summary>
        Function GetDcCabimentosContabilidade(ByVal AnoEconomico As Integer) As Dictionary(Of Integer, DTODadosCabimento)
            Dim res As New Dictionary(Of Integer, DTODadosCabimento)

            Dim DT = DALContab.DB.Select.From(M_CabimentosRelNecessidades.Schema).Where(M_CabimentosRelNecessidades.Columns.FK_RelacaoNecessidades).IsGreaterThan(0).And(M_CabimentosRelNecessidades.Columns.FK_RelacaoNecessidadesSASE).IsEqualTo(0).And(M_CabimentosRelNecessidades.Columns.AnoEconomico).IsEqualTo(AnoEconomico).ExecuteDataSet().Tables(0)
            For Each R As DataRow In DT.Rows
                Dim PkCab = R.Try(M_CabimentosRelNecessidades.Columns.PK_CabimentosRelNecessidades, 0)
                Dim FkRelacaoNecessidade = R.Try(M_CabimentosRelNecessidades.Columns.FK_RelacaoNecessidades, 0)
                Dim FkRelacaoNecessidadeSASE = R.Try(M_CabimentosRelNecessidades.Columns.FK_RelacaoNecessidadesSASE, 0)
                Dim NumeroCabimento = R.Try(M_CabimentosRelNecessidades.Columns.NumeroCabimento, 0)

                ' If a relation has more than one record, the first row read wins. The query has
                ' no ORDER BY, so which one that is depends on how the database orders the rows.
                If Not res.ContainsKey(FkRelacaoNecessidade) Then
                    res.Add(FkRelacaoNecessidade, New DTODadosCabimento(PkCab, FkRelacaoNecessidade, FkRelacaoNecessidadeSASE, AnoEconomico, NumeroCabimento))
                End If
            Next

            Return res
        End Function

        ''' <summary>
        ''' Same as the yearly version but across all years. A relation with records in several
        ''' years is kept once, under whichever row comes first.
        ''' </summary>
        Function GetDcCabimentosContabilidade() As Dictionary(Of Integer, DTODadosCabimento)
            Dim res As New Dictionary(Of Integer, DTODadosCabimento)

            Dim DT = DALContab.DB.Select.From(M_CabimentosRelNecessidades.Schema).Where(M_CabimentosRelNecessidades.Columns.FK_RelacaoNecessidades).IsGreaterThan(0).And(M_CabimentosRelNecessidades.Columns.FK_RelacaoNecessidadesSASE).IsEqualTo(0).ExecuteDataSet().Tables(0)
            For Each R As DataRow In DT.Rows
                Dim PkCab = R.Try(M_CabimentosRelNecessidades.Columns.PK_CabimentosRelNecessidades, 0)
                Dim FkRelacaoNecessidade = R.Try(M_CabimentosRelNecessidades.Columns.FK_RelacaoNecessidades, 0)
                Dim FkRelacaoNecessidadeSASE = R.Try(M_CabimentosRelNecessidades.Columns.FK_RelacaoNecessidadesSASE, 0)
                Dim NumeroCabimento = R.Try(M_CabimentosRelNecessidades.Columns.NumeroCabimento, 0)
                Dim AnoEconomico = R.Try(M_CabimentosRelNecessidades.Columns.AnoEconomico, 0)

                If Not res.ContainsKey(FkRelacaoNecessidade) Then
                    res.Add(FkRelacaoNecessidade, New DTODadosCabimento(PkCab, FkRelacaoNecessidade, FkRelacaoNecessidadeSASE, AnoEconomico, NumeroCabimento))
                End If
            Next

            Return res
        End Function

        ''' <summary>
        ''' SASE-side mirror of the accounting dictionary for one year, keyed by
        ''' FK_RelacaoNecessidadesSASE, with the accounting key required to be 0.
        ''' </summary>
        Function GetDcCabimentosSASE(ByVal AnoEconomico As Integer) As Dictionary(Of Integer, DTODadosCabimento)
            Dim res As New Dictionary(Of Integer, DTODadosCabimento)

            Dim DT = DALContab.DB.Select.From(M_CabimentosRelNecessidades.Schema).Where(M_CabimentosRelNecessidades.Columns.FK_RelacaoNecessidades).IsEqualTo(0).And(M_CabimentosRelNecessidades.Columns.FK_RelacaoNecessidadesSASE).IsGreaterThan(0).And(M_CabimentosRelNecessidades.Columns.AnoEconomico).IsEqualTo(AnoEconomico).ExecuteDataSet().Tables(0)
            For Each R As DataRow In DT.Rows
                Dim PkCab = R.Try(M_CabimentosRelNecessidades.Columns.PK_CabimentosRelNecessidades, 0)
                Dim FkRelacaoNecessidade = R.Try(M_CabimentosRelNecessidades.Columns.FK_RelacaoNecessidades, 0)
                Dim FkRelacaoNecessidadeSASE = R.Try(M_CabimentosRelNecessidades.Columns.FK_RelacaoNecessidadesSASE, 0)
                Dim NumeroCabimento = R.Try(M_CabimentosRelNecessidades.Columns.NumeroCabimento, 0)

                ' Again the first row per SASE key wins and later duplicates are ignored.
                If Not res.ContainsKey(FkRelacaoNecessidadeSASE) Then
                    res.Add(FkRelacaoNecessidadeSASE, New DTODadosCabimento(PkCab, FkRelacaoNecessidade, FkRelacaoNecessidadeSASE, AnoEconomico, NumeroCabimento))
                End If
            Next

            Return res
        End Function

        ''' <summary>
        ''' SASE-side dictionary across all years. As with the accounting version, a key present in
        ''' several years keeps just one row.
        ''' </summary>
        Function GetDcCabimentosSASE() As Dictionary(Of Integer, DTODadosCabimento)
            Dim res As New Dictionary(Of Integer, DTODadosCabimento)

            Dim DT = DALContab.DB.Select.From(M_CabimentosRelNecessidades.Schema).Where(M_CabimentosRelNecessidades.Columns.FK_RelacaoNecessidades).IsEqualTo(0).And(M_CabimentosRelNecessidades.Columns.FK_RelacaoNecessidadesSASE).IsGreaterThan(0).ExecuteDataSet().Tables(0)
            For Each R As DataRow In DT.Rows
                Dim PkCab = R.Try(M_CabimentosRelNecessidades.Columns.PK_CabimentosRelNecessidades, 0)
                Dim FkRelacaoNecessidade = R.Try(M_CabimentosRelNecessidades.Columns.FK_RelacaoNecessidades, 0)
                Dim FkRelacaoNecessidadeSASE = R.Try(M_CabimentosRelNecessidades.Columns.FK_RelacaoNecessidadesSASE, 0)
                Dim NumeroCabimento = R.Try(M_CabimentosRelNecessidades.Columns.NumeroCabimento, 0)
                Dim AnoEconomico = R.Try(M_CabimentosRelNecessidades.Columns.AnoEconomico, 0)

                If Not res.ContainsKey(FkRelacaoNecessidadeSASE) Then
                    res.Add(FkRelacaoNecessidadeSASE, New DTODadosCabimento(PkCab, FkRelacaoNecessidade, FkRelacaoNecessidadeSASE, AnoEconomico, NumeroCabimento))
                End If

            Next

            Return res
        End Function

        ''' <summary>
        ''' Removes the row outright, unlike AnulaCabimento, which keeps the row and clears its
        ''' number.
        ''' </summary>
        Sub ApagaCabimento(ByVal PkCabimento As Integer)
            M_CabimentosRelNecessidades.Delete(PkCabimento)
        End Sub

        Sub ApagaCabimento(ByVal FkRelacaoNecessidade As Integer, ByVal FkRelacaoNecessidadeSASE As Integer, ByVal AnoEconomico As Integer)
            Dim PkCabimento = Me.GetPkCabimento(FkRelacaoNecessidade, FkRelacaoNecessidadeSASE, AnoEconomico)
            ' A missing record is a silent no-op, so calling this twice is harmless.
            If PkCabimento = 0 Then Return
            M_CabimentosRelNecessidades.Delete(PkCabimento)
        End Sub

        ''' <summary>
        ''' Annuls a cabimento by setting its number to 0 while keeping the record and its keys.
        ''' Zero is exactly the value CheckNumeroCabimentoJaExiste treats as unused. An unknown key
        ''' returns without saving.
        ''' </summary>
        Sub AnulaCabimento(ByVal PkCabimento As Integer, UtilizadorLOG As String)
            Dim M = New M_CabimentosRelNecessidades(PkCabimento)
            If M.IsNew Then Return

            M.NumeroCabimento = 0
            M.Save(UtilizadorLOG)
        End Sub

        ''' <summary>
        ''' Resolves the key triple first, then delegates, so both overloads share the same save and
        ''' log path.
        ''' </summary>
        Sub AnulaCabimento(ByVal FkRelacaoNecessidade As Integer, ByVal FkRelacaoNecessidadeSASE As Integer, ByVal AnoEconomico As Integer, UtilizadorLOG As String)
            Dim PkCabimento = Me.GetPkCabimento(FkRelacaoNecessidade, FkRelacaoNecessidadeSASE, AnoEconomico)
            If PkCabimento = 0 Then Return

            AnulaCabimento(PkCabimento, UtilizadorLOG)
        End Sub

        ''' <summary>
        ''' Maps each accounting value line of the year's relations to its relation key. The join
        ''' runs from each line's foreign key to one relation primary key, so every line appears
        ''' once and Add does not meet a repeated key.
        ''' </summary>
        Function GetDcPkValoresPkRelacao(ByVal AnoEconomico As Integer) As Dictionary(Of Integer, Integer)
            Dim DcRes As New Dictionary(Of Integer, Integer)
            Dim DT = DALContab.DB.Select(M_RelacaoNecessidadesValores.Columns.PK_RelacaoNecessidadesValor, M_RelacaoNecessidadesValores.Columns.FK_RelacaoNecessidades).From(M_RelacaoNecessidadesValores.Schema).InnerJoin(M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn, M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn).Where(M_RelacaoNecessidades.Columns.AnoEconomico).IsEqualTo(AnoEconomico).ExecuteDataSet().Tables(0)

            For Each R As DataRow In DT.Rows
                Dim PkLinha = R.Try(M_RelacaoNecessidadesValores.Columns.PK_RelacaoNecessidadesValor, 0)
                Dim PkRelacao = R.Try(M_RelacaoNecessidadesValores.Columns.FK_RelacaoNecessidades, 0)
                DcRes.Add(PkLinha, PkRelacao)
            Next

            Return DcRes
        End Function

        ''' <summary>
        ''' Returns ValorTotalComIva for each requested accounting value line. Lines that are not
        ''' found are missing from the result, and an empty list returns an empty dictionary without
        ''' querying.
        ''' </summary>
        Function GetDcPkRelacaoProd_ValorFinal(ByVal Lpks As List(Of Integer)) As Dictionary(Of Integer, Double)
            Dim DCRes As New Dictionary(Of Integer, Double)
            If Lpks.Count = 0 Then Return DCRes

            Dim DT = DALContab.DB.Select(M_RelacaoNecessidadesValores.Columns.PK_RelacaoNecessidadesValor, M_RelacaoNecessidadesValores.Columns.ValorTotalComIva).From(M_RelacaoNecessidadesValores.Schema).Where(M_RelacaoNecessidadesValores.Columns.PK_RelacaoNecessidadesValor).In(Lpks).ExecuteDataSet().Tables(0)

            ' These string column names must stay in step with the Columns constants used in the
            ' select above.
            DCRes = DT.ToDictionary(Of Integer, Double)("PK_RelacaoNecessidadesValor", "ValorTotalComIva")

            Return DCRes
        End Function

        ''' <summary>
        ''' SASE counterpart: ValorTotalComIva per SASE product-line key, read from the SASE
        ''' database, with the same empty-list shortcut.
        ''' </summary>
        Function GetDcPkRelacaoProdASE_ValorFinal(ByVal Lpks As List(Of Integer)) As Dictionary(Of Integer, Double)
            Dim DCRes As New Dictionary(Of Integer, Double)
            If Lpks.Count = 0 Then Return DCRes

            Dim DT = InovarDal.DALSASE.DB.Select(RelacaoNecessidadesProduto.Columns.Pk_RelacaoNecessidadeProduto, RelacaoNecessidadesProduto.Columns.ValorTotalComIva).From(RelacaoNecessidadesProduto.Schema).Where(RelacaoNecessidadesProduto.Columns.Pk_RelacaoNecessidadeProduto).In(Lpks).ExecuteDataSet().Tables(0)

            DCRes = DT.ToDictionary(Of Integer, Double)(RelacaoNecessidadesProduto.Columns.Pk_RelacaoNecessidadeProduto, RelacaoNecessidadesProduto.Columns.ValorTotalComIva)

            Return DCRes
        End Function

    End Class

End Namespace
