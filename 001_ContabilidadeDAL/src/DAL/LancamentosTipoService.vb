' Reads, saves and deletes lancamento tipo records, which are a header row in D_POCELancamentoTipo
' with child lines in D_POCELancamentoTipo_Linha, and maps them to DTOLancamentoTipo objects. It
' also reads and saves the links in M_CargoLancamentoTipo that tie a staff member and cargo pair
' to one of those types. Each line's turma and disciplina ids are stored as JSON integer arrays
' and converted with ServiceStack.Text in both directions. Saving a header always rewrites its
' lines: the existing lines for that key are deleted and the DTO's lines are inserted again. The
' analytics part turns a type and its lines into a DTOAnalitica by matching each line's level-5
' code against the analytic data for the school year derived from a date.
Imports InovarServices
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports InovarDal
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Extensions.Collections
Imports VI = ContabilidadeDAL.DALContab.D_POCELancamentoTipo
Imports VIL = ContabilidadeDAL.DALContab.D_POCELancamentoTipo_Linha
Imports CL = ContabilidadeDAL.DALContab.M_CargoLancamentoTipo
Imports P = InovarDal.DALPESSOAL.Pessoal
Imports PC = InovarDal.DALPESSOAL.PessoalCargo
Imports Cs = InovarDal.DALPESSOAL.Me_CargoSituacao_Pd



Namespace DAL
    ''' <summary>
    ''' All members are Shared and keep no state between calls, so every call runs its own queries
    ''' through DB, DALPESSOAL.DB or SQL.Q.
    ''' </summary>
    Public Class LancamentosTipoService

        ''' <summary>
        ''' The AS alias renames the key column to PK_LancamentosTipo, which lets ExecuteTypedList
        ''' fill the DTO property of that name. Filtering happens in memory after every row is
        ''' loaded. Example: types 1, 2 and 3, where 2 is inactive and 3 is linked to a cargo, give
        ''' {1} with apenasAtivos True and {1, 2} with False.
        ''' </summary>
        Public Shared Function GetLancamentosTipo(apenasAtivos As Boolean) As IEnumerable(Of DTOLancamentoTipo)
            Dim Result As List(Of DTOLancamentoTipo) = DB.Select(VI.Columns.PK_POCELancamentoTipo + " AS PK_LancamentosTipo", _
                     VI.Columns.FK_Escola, _
                     VI.Columns.Sigla, _
                     VI.Columns.Nome, _
                     VI.Columns.Ativo) _
            .From(VI.Schema) _
            .ExecuteTypedList(Of DTOLancamentoTipo)()
            If apenasAtivos Then
                Result = Result.FindAll(Function(x) x.Ativo)
            End If

            ' Any type referenced by a cargo link is hidden from this list, whether or not it is
            ' active; the HashSet keeps each Contains check cheap.
            Dim idsLancamentosCargos = GetFkLancamentosTiposCargosPessoal()
            Result.RemoveAll(Function(x) idsLancamentosCargos.Contains(x.PK_LancamentosTipo))
            Return Result
        End Function

        ''' <summary>
        ''' A key with no row gives an empty DTO from the parameterless constructor rather than
        ''' Nothing, so callers must inspect its fields to detect a miss.
        ''' </summary>
        Public Shared Function GetLancamentoTipo(PK_LancamentoTipo As Integer) As DTOLancamentoTipo
            Dim VIT = New D_POCELancamentoTipo(PK_LancamentoTipo)
            If VIT.IsNew Then Return New DTOLancamentoTipo

            Dim res = New DTOLancamentoTipo(VIT.PK_POCELancamentoTipo, _
                                    VIT.FK_Escola, _
                                    VIT.Sigla, _
                                    VIT.Nome, _
                                    VIT.Ativo _
                                    )
            Return res
        End Function

        ''' <summary>
        ''' Same header mapping as GetLancamentoTipo, plus the lines; a missing header returns the
        ''' empty DTO without querying any lines.
        ''' </summary>
        Public Shared Function GetLancamentoTipoComLinhas(PK_LancamentoTipo As Integer) As DTOLancamentoTipo
            Dim VIT = New D_POCELancamentoTipo(PK_LancamentoTipo)
            If VIT.IsNew Then Return New DTOLancamentoTipo
            Dim res = New DTOLancamentoTipo(VIT.PK_POCELancamentoTipo, _
                                    VIT.FK_Escola, _
                                    VIT.Sigla, _
                                    VIT.Nome, _
                                    VIT.Ativo _
                                    )
            res.LinhasLancamento = GetLinhasLancamentoTipo(PK_LancamentoTipo)
            Return res
        End Function

        ''' <summary>
        ''' Reads the lines of one type. The AS aliases must match the names later passed to
        ''' row.Try, and each read is given a fallback of 0 or an empty string.
        ''' </summary>
        Public Shared Function GetLinhasLancamentoTipo(PK_LancamentoTipo As Integer) As List(Of DTOLancamentoTipo.Linha)
            Dim res As List(Of DTOLancamentoTipo.Linha) = New List(Of DTOLancamentoTipo.Linha)
            Dim dt As DataTable = DB.Select(VIL.Columns.PK_POCELancamentoTipo_Linha + " AS PK_LancamentosTipo_Linhas",
                                             VIL.Columns.FK_POCELancamentoTipo + " AS FK_LancamentoTipo",
                                             VIL.Columns.ContaRefletida,
                                             VIL.Columns.CodNivel1,
                                             VIL.Columns.CodNivel2,
                                             VIL.Columns.CodNivel3,
                                             VIL.Columns.CodNivel4,
                                             VIL.Columns.CodNivel5,
                                             VIL.Columns.IdsTurmas,
                                             VIL.Columns.IdsDisciplinas,
                                             VIL.Columns.NumAlunos) _
                    .From(VIL.Schema) _
                    .Where(VIL.FK_POCELancamentoTipoColumn).IsEqualTo(PK_LancamentoTipo).ExecuteDataSet.Tables(0)
            For Each row As DataRow In dt.Rows
                Dim PK_LancamentosTipo_Linhas = row.Try("PK_LancamentosTipo_Linhas", 0)
                Dim FK_LancamentoTipo = row.Try("FK_LancamentoTipo", 0)
                Dim ContaRefletida = row.Try(VIL.Columns.ContaRefletida, "")
                Dim CodNivel1 = row.Try(VIL.Columns.CodNivel1, "")
                Dim CodNivel2 = row.Try(VIL.Columns.CodNivel2, "")
                Dim CodNivel3 = row.Try(VIL.Columns.CodNivel3, "")
                Dim CodNivel4 = row.Try(VIL.Columns.CodNivel4, "")
                Dim CodNivel5 = row.Try(VIL.Columns.CodNivel5, "")
                Dim IdsTurmas = row.Try(VIL.Columns.IdsTurmas, "")
                Dim IdsDisciplinas = row.Try(VIL.Columns.IdsDisciplinas, "")
                Dim NumAlunos As Integer = row.Try(VIL.Columns.NumAlunos, 0)

                Dim LidsTurmas As List(Of Integer) = New List(Of Integer)
                Dim LidsDisc As List(Of Integer) = New List(Of Integer)

                ' An empty string means no ids. A JSON text such as "[3,7]" becomes {3, 7}. A
                ' Nothing result is replaced by an empty list, so later Contains calls on
                ' LidsTurmas and LidsDisc never meet Nothing.
                If IdsTurmas <> "" Then
                    LidsTurmas = ServiceStack.Text.JsonSerializer.DeserializeFromString(Of List(Of Integer))(IdsTurmas)
                    If LidsTurmas Is Nothing Then LidsTurmas = New List(Of Integer)
                End If

                If IdsDisciplinas <> "" Then
                    LidsDisc = ServiceStack.Text.JsonSerializer.DeserializeFromString(Of List(Of Integer))(IdsDisciplinas)
                    If LidsDisc Is Nothing Then LidsDisc = New List(Of Integer)
                End If

                Dim linha As DTOLancamentoTipo.Linha = New DTOLancamentoTipo.Linha(PK_LancamentosTipo_Linhas, _
                      FK_LancamentoTipo, _
                      ContaRefletida, _
                      CodNivel1, _
                      CodNivel2, _
                      CodNivel3, _
                      CodNivel4, _
                      CodNivel5, _
                      LidsTurmas, _
                      LidsDisc, _
                      NumAlunos)
                res.Add(linha)
            Next
            Return res
        End Function

        ''' <summary>
        ''' Overload without a key that reads the lines of every type, with the same column aliases
        ''' and JSON handling as the keyed overload; GetCargosLancamentosTipo groups its result by
        ''' FK_LancamentosTipo.
        ''' </summary>
        Public Shared Function GetLinhasLancamentoTipo() As List(Of DTOLancamentoTipo.Linha)
            Dim res As List(Of DTOLancamentoTipo.Linha) = New List(Of DTOLancamentoTipo.Linha)
            Dim dt As DataTable = DB.Select(VIL.Columns.PK_POCELancamentoTipo_Linha + " AS PK_LancamentosTipo_Linhas",
                                             VIL.Columns.FK_POCELancamentoTipo + " AS FK_LancamentoTipo",
                                             VIL.Columns.ContaRefletida,
                                             VIL.Columns.CodNivel1,
                                             VIL.Columns.CodNivel2,
                                             VIL.Columns.CodNivel3,
                                             VIL.Columns.CodNivel4,
                                             VIL.Columns.CodNivel5,
                                             VIL.Columns.IdsTurmas,
                                             VIL.Columns.IdsDisciplinas,
                                             VIL.Columns.NumAlunos) _
                    .From(VIL.Schema).ExecuteDataSet.Tables(0)
            For Each row As DataRow In dt.Rows
                Dim PK_LancamentosTipo_Linhas = row.Try("PK_LancamentosTipo_Linhas", 0)
                Dim FK_LancamentoTipo = row.Try("FK_LancamentoTipo", 0)
                Dim ContaRefletida = row.Try(VIL.Columns.ContaRefletida, "")
                Dim CodNivel1 = row.Try(VIL.Columns.CodNivel1, "")
                Dim CodNivel2 = row.Try(VIL.Columns.CodNivel2, "")
                Dim CodNivel3 = row.Try(VIL.Columns.CodNivel3, "")
                Dim CodNivel4 = row.Try(VIL.Columns.CodNivel4, "")
                Dim CodNivel5 = row.Try(VIL.Columns.CodNivel5, "")
                Dim IdsTurmas = row.Try(VIL.Columns.IdsTurmas, "")
                Dim IdsDisciplinas = row.Try(VIL.Columns.IdsDisciplinas, "")
                Dim NumAlunos As Integer = row.Try(VIL.Columns.NumAlunos, 0)

                Dim LidsTurmas As List(Of Integer) = New List(Of Integer)
                Dim LidsDisc As List(Of Integer) = New List(Of Integer)

                If IdsTurmas <> "" Then
                    LidsTurmas = ServiceStack.Text.JsonSerializer.DeserializeFromString(Of List(Of Integer))(IdsTurmas)
                    If LidsTurmas Is Nothing Then LidsTurmas = New List(Of Integer)
                End If

                If IdsDisciplinas <> "" Then
                    LidsDisc = ServiceStack.Text.JsonSerializer.DeserializeFromString(Of List(Of Integer))(IdsDisciplinas)
                    If LidsDisc Is Nothing Then LidsDisc = New List(Of Integer)
                End If

                Dim linha As DTOLancamentoTipo.Linha = New DTOLancamentoTipo.Linha(PK_LancamentosTipo_Linhas, _
                      FK_LancamentoTipo, _
                      ContaRefletida, _
                      CodNivel1, _
                      CodNivel2, _
                      CodNivel3, _
                      CodNivel4, _
                      CodNivel5, _
                      LidsTurmas, _
                      LidsDisc, _
                      NumAlunos)
                res.Add(linha)
            Next
            Return res
        End Function

        ''' <summary>
        ''' Builds one entry per active staff member who holds a docente cargo situation for the
        ''' year with ReducaoCL above 0. Staff who have a saved link get its key, type and lines.
        ''' Staff with no link get a placeholder with key 0, type 0 and no lines. The result is
        ''' sorted by DescricaoCargo.
        ''' </summary>
        Public Shared Function GetCargosLancamentosTipo(anoLetivo As Integer) As List(Of DTOCargoPessoalLancamentoTipo)
            Dim res As List(Of DTOCargoPessoalLancamentoTipo) = New List(Of DTOCargoPessoalLancamentoTipo)
            Dim _cs As InovarServices.Pessoal.CargosService = New InovarServices.Pessoal.CargosService()
            Dim ListaCargos = _cs.GetListaCargosSituacaoDocente(anoLetivo, True) 'cargos com designação na escola
            ' With no cargos there is nothing to match. The early return also keeps BuildIN from
            ' receiving an empty id list.
            If ListaCargos.Count = 0 Then Return res
            Dim LDic As Dictionary(Of String, DTOCargoPessoalLancamentoTipo) = New Dictionary(Of String, DTOCargoPessoalLancamentoTipo)
            'Vai buscar todos os cargos lancamentos tipos
            Dim dt As DataTable = DB.Select(CL.Columns.PK_CargoLancamentoTipo,
                                             CL.Columns.Fk_Pessoal,
                                             CL.Columns.Fk_Cargo,
                                             CL.Columns.Fk_LancamentoTipo) _
                    .From(CL.Schema).ExecuteDataSet.Tables(0)
            'Vai buscar as linhas de lancamentos tipos
            Dim Llinhas As List(Of DTOLancamentoTipo.Linha) = GetLinhasLancamentoTipo()
            ' Groups every line by its type, for example lines with FK 5, 5 and 8 give {5: [a, b],
            ' 8: [c]}, so each link below finds its lines with one dictionary lookup.
            Dim LDicLinhas As Dictionary(Of Integer, List(Of DTOLancamentoTipo.Linha)) = New Dictionary(Of Integer, List(Of DTOLancamentoTipo.Linha))
            For Each linha As DTOLancamentoTipo.Linha In Llinhas
                If Not LDicLinhas.ContainsKey(linha.FK_LancamentosTipo) Then LDicLinhas.Add(linha.FK_LancamentosTipo, New List(Of DTOLancamentoTipo.Linha))
                LDicLinhas(linha.FK_LancamentosTipo).Add(linha)
            Next

            ' This is a deferred LINQ Select, so each Contains call below and the BuildIN call
            ' enumerate ListaCargos again.
            Dim Lcargos As IEnumerable(Of Integer) = ListaCargos.Select(Function(x) x.PKCargoSitucaoPD)
            ' Keeps only links whose cargo is in this year's list.
            For Each row As DataRow In dt.Rows
                Dim fkCargo = row.Try(CL.Columns.Fk_Cargo, 0)
                If Not Lcargos.Contains(fkCargo) Then Continue For
                Dim Pk_CargoLancamentoTipo = row.Try(CL.Columns.PK_CargoLancamentoTipo, 0)
                Dim FkLancamentoTipo = row.Try(CL.Columns.Fk_LancamentoTipo, 0)
                Dim fkPessoal = row.Try(CL.Columns.Fk_Pessoal, 0)
                Dim lLinhasCargo As List(Of DTOLancamentoTipo.Linha) = New List(Of DTOLancamentoTipo.Linha)
                ' A link whose type has no lines keeps the fresh empty list. Links to the same
                ' type otherwise share one list instance from LDicLinhas.
                If LDicLinhas.ContainsKey(FkLancamentoTipo) Then lLinhasCargo = LDicLinhas(FkLancamentoTipo)
                ' The key joins cargo and staff ids, for example cargo 12 and staff 34 give
                ' "12,34". The indexer assignment lets a later link row for the same pair replace
                ' an earlier one.
                Dim idDic = CStr(fkCargo) + "," + CStr(fkPessoal)
                LDic(idDic) = New DTOCargoPessoalLancamentoTipo(Pk_CargoLancamentoTipo,
                                                                                    fkCargo,
                                                                                    "",
                                                                                    "",
                                                                                    FkLancamentoTipo,
                                                                                    fkPessoal,
                                                                                    "",
                                                                                    lLinhasCargo)
            Next
            'Mas agora vou buscar so os cargos docentes de PD, com designação na escola
            Dim CmdText As String = DALPESSOAL.DB.Select(P.NomeColumn.QualifiedName, P.Columns.Pk_Pessoal, PC.Columns.Fk_Cargo, Cs.Columns.CodCargo, Cs.Columns.DesignacaoEscola) _
                .From(PC.Schema).InnerJoin(P.Pk_PessoalColumn, PC.Fk_PessoalColumn) _
                                    .InnerJoin(Cs.Pk_CargoSituacaoPDColumn, PC.Fk_CargoColumn) _
                                    .BuildSqlStatement()
            ' The filter is appended as raw text after the built statement. The IN list comes from
            ' UtilService.BuildIN over the cargo ids, and only the year travels as a parameter.
            ' The year test compares the first four characters of AnoLectivo with anoLetivo.
            CmdText += "WHERE " + PC.Columns.Fk_Cargo + " IN " + UtilService.BuildIN(Lcargos, "") + " AND " +
                                                          PC.Columns.ReducaoCL + ">0 AND " +
                                                          P.ActivoColumn.QualifiedName + "=1 AND LEFT(" + PC.AnoLectivoColumn.QualifiedName + ",4)=@anoLetivo "
            Dim dtPessoal As DataTable = SQL.Q(SubsonicProviderHelpers.Pessoal, CmdText,
                                               SQL.Parameter("anoLetivo", anoLetivo))
            For Each row As DataRow In dtPessoal.Rows
                Dim fkCargo = row.Try(PC.Columns.Fk_Cargo, 0)
                Dim fkPessoal = row.Try(P.Columns.Pk_Pessoal, 0)
                Dim NomePessoal = row.Try(P.Columns.Nome, "")
                Dim CodCargo = row.Try(Cs.Columns.CodCargo, "")
                Dim DesignacaoEscola = row.Try(Cs.Columns.DesignacaoEscola, "")
                Dim idDic = CStr(fkCargo) + "," + CStr(fkPessoal)
                Dim LLinhasPessoal As List(Of DTOLancamentoTipo.Linha) = New List(Of DTOLancamentoTipo.Linha)
                ' The name, cargo code and school designation always come from this staff query.
                ' Only the link key, type and lines come from LDic.
                If LDic.ContainsKey(idDic) Then
                    Dim cargo = LDic(idDic)
                    res.Add(New DTOCargoPessoalLancamentoTipo(cargo.Pk_CargoLancamentoTipo,
                                                              fkCargo,
                                                              CodCargo,
                                                              DesignacaoEscola,
                                                              cargo.FkLancamentoTipo,
                                                              fkPessoal,
                                                              NomePessoal,
                                                              cargo.Linhas))
                Else
                    ' A staff member without a saved link still appears, with zero keys, so the
                    ' caller can offer a type to assign.
                    res.Add(New DTOCargoPessoalLancamentoTipo(0,
                                                              fkCargo,
                                                              CodCargo,
                                                              DesignacaoEscola,
                                                              0,
                                                              fkPessoal,
                                                              NomePessoal,
                                                              New List(Of DTOLancamentoTipo.Linha)))
                End If
            Next
            ' Sorting happens after both sources are merged, so placeholders and linked entries
            ' are interleaved by description.
            Return res.OrderBy(Function(x) x.DescricaoCargo).ToList
        End Function

        ''' <summary>
        ''' Returns the link key for a cargo and staff pair, or 0 when no link row exists.
        ''' </summary>
        Public Shared Function GetPkCargoTipoLancamento(pkCargo As Integer, fkPessoal As Integer) As Integer
            Dim dt As DataTable = DB.Select("TOP 1 " + CL.Columns.PK_CargoLancamentoTipo).
                From(CL.Schema).
                Where(CL.Columns.Fk_Cargo).IsEqualTo(pkCargo).
                And(CL.Columns.Fk_Pessoal).IsEqualTo(fkPessoal).
            ExecuteDataSet.Tables(0)
            If dt.Rows.Count = 0 Then Return 0
            Return dt.Rows(0).Try(CL.Columns.PK_CargoLancamentoTipo, 0)
        End Function

        ''' <summary>
        ''' Only keys above 0 are collected, so placeholder links saved with type 0 never hide a
        ''' real type in GetLancamentosTipo.
        ''' </summary>
        Public Shared Function GetFkLancamentosTiposCargosPessoal() As HashSet(Of Integer)
            Dim dt As DataTable = DB.Select("DISTINCT " + CL.Columns.Fk_LancamentoTipo).
                From(CL.Schema).
                Where(CL.Columns.Fk_LancamentoTipo).IsGreaterThan(0).
            ExecuteDataSet.Tables(0)

            Return New HashSet(Of Integer)(dt.ColumnAsList(Of Integer)(CL.Columns.Fk_LancamentoTipo))
        End Function


        ''' <summary>
        ''' Returns -1 for Nothing input; otherwise it returns the header key after saving. The
        ''' record is loaded by the DTO's key, the four header fields are overwritten, and it is
        ''' saved with the given user for logging.
        ''' </summary>
        Public Shared Function SaveLancamentoTipo(lancamento As DTOLancamentoTipo, UtilizadorLOG As String) As Integer

            ' Validação dos dados

            If lancamento Is Nothing Then Return -1

            ' Inserção dos dados

            Dim VI = New D_POCELancamentoTipo(lancamento.PK_LancamentosTipo)

            VI.FK_Escola = lancamento.FK_Escola
            VI.Sigla = lancamento.Sigla
            VI.Nome = lancamento.Nome
            VI.Ativo = lancamento.Ativo
            ' Lines are handled only after this Save, because they need the header's key as their
            ' foreign key.
            VI.Save(UtilizadorLOG)
            ' Guardar das linhas
            If VI.PK_POCELancamentoTipo <> 0 AndAlso
                lancamento.LinhasLancamento IsNot Nothing Then
                ' Writing the key back into the caller's DTO lets SaveLinhasLancamentoTipo pass
                ' its zero-key check and stamp the right FK on each line. If LinhasLancamento is
                ' Nothing, the existing lines are left untouched. An empty list deletes them all.
                lancamento.PK_LancamentosTipo = VI.PK_POCELancamentoTipo
                SaveLinhasLancamentoTipo(lancamento, UtilizadorLOG)
            End If

            Return VI.PK_POCELancamentoTipo
        End Function

        ''' <summary>
        ''' Returns False without touching the database when there is no DTO, no key or no line
        ''' list. Otherwise it deletes every stored line of the type and inserts the DTO lines as
        ''' new rows. The line keys held in the DTO are therefore ignored, and the new rows get new
        ''' keys.
        ''' </summary>
        Private Shared Function SaveLinhasLancamentoTipo(lancamento As DTOLancamentoTipo, UtilizadorLOG As String) As Boolean
            If lancamento Is Nothing OrElse
            lancamento.PK_LancamentosTipo = 0 OrElse
            lancamento.LinhasLancamento Is Nothing Then Return False

            'Apagar linhas já existentes
            DeleteLinhasLancamentoTipoByFK_LancamentoTipo(lancamento.PK_LancamentosTipo, UtilizadorLOG)

            Dim VIL = New D_POCELancamentoTipo_LinhaCollection
            For Each linha In lancamento.LinhasLancamento
                Dim i = New D_POCELancamentoTipo_Linha
                i.FK_POCELancamentoTipo = lancamento.PK_LancamentosTipo
                i.CodNivel1 = linha.CodNivel1
                i.CodNivel2 = linha.CodNivel2
                i.CodNivel3 = linha.CodNivel3
                i.CodNivel4 = linha.CodNivel4
                i.CodNivel5 = linha.CodNivel5
                i.ContaRefletida = linha.ContaRefletida
                ' Both id lists are stored as JSON text, for example {3, 7} becomes "[3,7]".
                ' GetLinhasLancamentoTipo reads them back with the matching deserializer.
                i.IdsTurmas = ServiceStack.Text.JsonSerializer.SerializeToString(Of List(Of Integer))(linha.LidsTurmas)
                i.IdsDisciplinas = ServiceStack.Text.JsonSerializer.SerializeToString(Of List(Of Integer))(linha.LidsDisc)
                i.NumAlunos = linha.NumAlunos
                VIL.Add(i)
            Next
            ' Rows are written only after the loop, in one SaveAll call on the collection.
            VIL.SaveAll(UtilizadorLOG)

            Return True
        End Function

        ''' <summary>
        ''' The existing link for the cargo and staff pair is looked up first, so saving a DTO that
        ''' still has key 0 updates that pair's row instead of adding a second one. The final key is
        ''' written back into info, which is passed ByRef, and is also returned.
        ''' </summary>
        Public Shared Function SaveCargosLancamentoTipo(ByRef info As DTOCargoPessoalLancamentoTipo, utilizadorLOG As String) As Integer
            Dim pk = GetPkCargoTipoLancamento(info.FkCargo, info.FkPessoal)
            ' A found key overrides whatever key info carried; when none is found, info's own key
            ' is used, and 0 there leads to a new row.
            If pk > 0 Then info.Pk_CargoLancamentoTipo = pk
            Dim cl = New M_CargoLancamentoTipo(info.Pk_CargoLancamentoTipo)
            cl.Fk_Cargo = info.FkCargo
            cl.Fk_LancamentoTipo = info.FkLancamentoTipo
            cl.Fk_Pessoal = info.FkPessoal
            cl.Save(utilizadorLOG)
            info.Pk_CargoLancamentoTipo = cl.PK_CargoLancamentoTipo
            Return cl.PK_CargoLancamentoTipo
        End Function

        ''' <summary>
        ''' Returns False when the header does not exist. Otherwise the lines are deleted before the
        ''' header, and the result is True only when the header delete affects at least one row.
        ''' Rows in M_CargoLancamentoTipo that point to this type are left as they are.
        ''' </summary>
        Public Shared Function DeleteLancamentoTipo(PK_LancamentoTipo As Integer, UtilizadorLOG As String) As Boolean
            Dim VI = New D_POCELancamentoTipo(PK_LancamentoTipo)
            If VI.IsNew Then Return False

            DeleteLinhasLancamentoTipoByFK_LancamentoTipo(PK_LancamentoTipo, UtilizadorLOG)

            Return D_POCELancamentoTipo.Delete(D_POCELancamentoTipo.Columns.PK_POCELancamentoTipo, PK_LancamentoTipo, UtilizadorLOG) > 0
        End Function

        ''' <summary>
        ''' Returns True only when at least one line was removed, so a type with no lines gives
        ''' False. Both callers ignore this result.
        ''' </summary>
        Private Shared Function DeleteLinhasLancamentoTipoByFK_LancamentoTipo(FK_LancamentoTipo As Integer, UtilizadorLOG As String) As Boolean
            Return D_POCELancamentoTipo_Linha.Delete(D_POCELancamentoTipo_Linha.Columns.FK_POCELancamentoTipo, FK_LancamentoTipo, UtilizadorLOG) > 0
        End Function

        ''' <summary>
        ''' A blank or Nothing sigla counts as already taken. Pass the record's own key as ExceptoPK
        ''' when editing, so its current sigla does not count against it. Example: with "AB" only on
        ''' record 5, the call with 5 counts 0 rows and returns False, while the call with the
        ''' default 0 counts 1 and returns True.
        ''' </summary>
        Public Shared Function CheckIfSiglaJaExiste(Sigla As String, Optional ExceptoPK As Integer = 0) As Boolean
            If String.IsNullOrWhiteSpace(Sigla) Then Return True

            Dim dt As DataTable = DB.Select _
                (New SubSonic.Aggregate(VI.Columns.PK_POCELancamentoTipo, "COUNT", SubSonic.AggregateFunction.Count)). _
                From(VI.Schema). _
                Where(VI.SiglaColumn).IsEqualTo(Sigla). _
                And(VI.PK_POCELancamentoTipoColumn).IsNotEqualTo(ExceptoPK). _
                ExecuteDataSet.Tables(0)

            ' The aggregate query gives one row aliased COUNT, and any count of 1 or more means
            ' the sigla is in use.
            Return dt.Rows.Count = 1 AndAlso dt.Rows(0).Try("COUNT", 0) >= 1
        End Function

        ''' <summary>
        ''' Returns the key of one record with this sigla, or 0 when none matches.
        ''' </summary>
        Public Shared Function GetPkSigla(Sigla As String) As Integer
            Dim dt As DataTable = DB.Select("TOP 1 " + VI.Columns.PK_POCELancamentoTipo). _
            From(VI.Schema). _
            Where(VI.SiglaColumn).IsEqualTo(Sigla). _
                ExecuteDataSet.Tables(0)
            If dt.Rows.Count = 0 Then Return 0

            Return dt.Rows(0).Try(VI.Columns.PK_POCELancamentoTipo, 0)
        End Function
        ''' <summary>
        ''' Unlike GetLancamentoTipo, a miss returns Nothing here rather than an empty DTO.
        ''' </summary>
        Public Shared Function GetLancamentoTipoSiga(Sigla As String) As DTOLancamentoTipo
            Dim res As List(Of DTOLancamentoTipo) = DB.Select("TOP 1 " + VI.Columns.PK_POCELancamentoTipo + " AS PK_LancamentosTipo",
                                                              VI.Columns.FK_Escola,
                                                              VI.Columns.Sigla,
                                                              VI.Columns.Nome,
                                                              VI.Columns.Ativo) _
                                              .From(VI.Schema) _
                                              .Where(VI.SiglaColumn).IsEqualTo(Sigla) _
                                              .ExecuteTypedList(Of DTOLancamentoTipo)()
            If res.Count = 0 Then Return Nothing
            Return res.First
        End Function

        '==============================================================================================================================================================================================================================================================================
        '=============================================================      A N A L I T I C A                =============================================================================================================================================================
        '==============================================================================================================================================================================================================================================================================




        Public Shared Function ConverteLancamentoTipoParaAnalitica(dto As DTOLancamentoTipo, AnoEconomico As Integer, DataAnalitica As Date, TemProgramaAlunos As Boolean, TemGalmelioProfissional As Boolean, TemGalmelioRecorrente As Boolean, TemProgramaEFA As Boolean) As DTOAnalitica
            ' Returns Nothing for a Nothing DTO. Otherwise it always returns a DTOAnalitica, which
            ' has no lines when the type has none or when no line's level-5 code has analytic
            ' data. The lines are processed in CodNivel5 order. Each line is matched with the
            ' first analytic data entry for the same code, and lines without a match are skipped.
            If dto Is Nothing Then Return Nothing

            Dim dAncho As DTOAnalitica
            Dim _CAS = New ContabilidadeAnaliticaService
            ' The True constructor argument and the per-year data loaded from _TDS are passed down
            ' to every line conversion as one shared DTOTurmasDisciplinas.
            Dim _TDS As TurmasDisciplinasService = New TurmasDisciplinasService(True)
            Dim DadosAnaliticoFinal As DTOAnalitica

            Dim DadosAnaliticosSel As DTODadosAnalitica
            Dim DadosTurmasDisciplinisSel As DTOTurmasDisciplinas = New DTOTurmasDisciplinas

            DadosAnaliticoFinal = New DTOAnalitica(0, "", DataAnalitica, "", 0, New List(Of DTOAnalitica.Linha), AnoEconomico, 0, 0, 0, 0, 0)
            If dto.LinhasLancamento IsNot Nothing AndAlso dto.LinhasLancamento.Any() Then
                'Vou buscar todas as contas que tenham transmissao para o CodMISI, pois através do codigo análitico vamos buscar os dados das contas 

                Dim DictionaryCodMISI_Escolas As Dictionary(Of String, Integer) = _CAS.DevDcCodigoMISI_IdsEscolas
                ' Mapping the empty code to 0 lets an empty-code school lookup in
                ' ConverteLinhaLancamentoTipoParaLinhaAnalitica find 0 instead of throwing
                ' KeyNotFoundException. The indexer adds the entry or overwrites it.
                DictionaryCodMISI_Escolas(String.Empty) = 0

                ' The school year starts in September. A date of 15 March 2024 gives 2023, and 10
                ' October 2024 gives 2024.
                Dim anoLetivo = If(DataAnalitica.Month < 9, DataAnalitica.Year - 1, DataAnalitica.Year)
                DadosTurmasDisciplinisSel = _TDS.GetDisciplinasTurmasAlunos(anoLetivo, TemProgramaAlunos, TemGalmelioProfissional, TemGalmelioRecorrente, TemProgramaEFA, True)

                Dim DadosAnaliticosTodos As IEnumerable(Of DTODadosAnalitica) = DadosAnaliticaService.GetListaDadosAnaliticaCodigoTodos(anoLetivo)

                For Each l As DTOLancamentoTipo.Linha In dto.LinhasLancamento.OrderBy(Function(x) x.CodNivel5)
                    ' DefaultIfEmpty means the result is never Nothing. A miss gives a new
                    ' DTODadosAnalitica, and VB's string = treats Nothing and "" alike, so the
                    ' empty test below catches it either way.
                    DadosAnaliticosSel = DadosAnaliticosTodos.AsParallel.Where(Function(x) x.CodNivel5 = l.CodNivel5).DefaultIfEmpty(New DTODadosAnalitica).FirstOrDefault
                    If DadosAnaliticosSel.CodNivel5 = "" Then
                    Else
                        ' DadosAnaliticosSel is never Nothing at this point, so the converter's
                        ' Nothing branch is not reached from this caller.
                        DadosAnaliticoFinal.AdicionaLinhaAnalitica(ConverteLinhaLancamentoTipoParaLinhaAnalitica(l, DadosAnaliticoFinal.Valor, DadosAnaliticosSel, DictionaryCodMISI_Escolas, DadosTurmasDisciplinisSel))
                    End If
                Next
            End If
            dAncho = DadosAnaliticoFinal
            Return dAncho
        End Function

        ''' <summary>
        ''' Builds one analytic line from a type line. School, level and teaching type come from the
        ''' analytic data, or are derived from the level-5 code when that data is Nothing. The class
        ''' and subject data is then narrowed by CodNivel1, filtered to the line's chosen ids, and
        ''' used for the student count when the line has none.
        ''' </summary>
        Public Shared Function ConverteLinhaLancamentoTipoParaLinhaAnalitica(linha As DTOLancamentoTipo.Linha, Valor As Double, DadosAnaliticosConta As DTODadosAnalitica, HashEscolas As Dictionary(Of String, Integer), DadosTurmasDisciplinas As DTOTurmasDisciplinas) As DTOAnalitica.Linha
            Dim _CAS = New ContabilidadeAnaliticaService
            Dim lAncho As DTOAnalitica.Linha

            lAncho = New DTOAnalitica.Linha()
            lAncho.CodNivel1 = linha.CodNivel1
            lAncho.CodNivel2 = linha.CodNivel2
            lAncho.CodNivel3 = linha.CodNivel3
            lAncho.CodNivel4 = linha.CodNivel4
            lAncho.CodNivel5 = linha.CodNivel5

            lAncho.ContaAnalitica = linha.CodNivel5
            lAncho.ContaRefletida = linha.ContaRefletida
            lAncho.Valor = Valor

            If DadosAnaliticosConta Is Nothing Then
                ' This lookup throws KeyNotFoundException when the school code derived from the
                ' account is not a key in HashEscolas. The empty-code entry added by the caller
                ' covers only the empty code.
                lAncho.IdEscola = HashEscolas(_CAS.DevCodEscolaPorContaPOC9(linha.CodNivel5))
                lAncho.IdNivel = _CAS.GetIdNivelCodigoConta(linha.CodNivel5)
                lAncho.TipoEnsino = ContabilidadeAnaliticaService.GetTipoEnsinoCodigoConta(linha.CodNivel5)
            Else
                lAncho.IdEscola = DadosAnaliticosConta.IdEscola
                lAncho.IdNivel = DadosAnaliticosConta.IdNivel
                lAncho.TipoEnsino = DadosAnaliticosConta.TipoEnsino

                lAncho.Nivel1 = DadosAnaliticosConta.Nivel1
                lAncho.Nivel2 = DadosAnaliticosConta.Nivel2
                lAncho.Nivel3 = DadosAnaliticosConta.Nivel3
                lAncho.Nivel4 = DadosAnaliticosConta.Nivel4
                lAncho.Nivel5 = DadosAnaliticosConta.Nivel5
            End If

            Dim DadosTurmasDisciplinas2 As DTOTurmasDisciplinas
            ' "91", "941" and "942" narrow by school, level and teaching type, "95" by teaching
            ' type only, and "96" and "99" by level and teaching type. Any other code gets a copy
            ' of the full lists.
            Select Case linha.CodNivel1
                Case "91"
                    DadosTurmasDisciplinas2 = DadosTurmasDisciplinas.GetTurmasDisciplinasAlunos(lAncho.IdEscola, lAncho.IdNivel, lAncho.TipoEnsino, True)

                    ' For "91" the selected lists are the same objects that the RemoveAll calls
                    ' below filter, so the line ends up holding only the chosen classes and
                    ' subjects. TodasDisciplinas is cloned before that filtering and keeps every
                    ' subject in scope.
                    lAncho.ListaDisciplinasSel = DadosTurmasDisciplinas2.ListaDisciplinas

                    lAncho.ListaTurmasSel = DadosTurmasDisciplinas2.ListaTurmas

                    lAncho.TodasDisciplinas = DadosTurmasDisciplinas2.ListaDisciplinas.Clone()

                Case "941"
                    DadosTurmasDisciplinas2 = DadosTurmasDisciplinas.GetTurmasDisciplinasAlunos(lAncho.IdEscola, lAncho.IdNivel, lAncho.TipoEnsino, True)
                Case "942"
                    DadosTurmasDisciplinas2 = DadosTurmasDisciplinas.GetTurmasDisciplinasAlunos(lAncho.IdEscola, lAncho.IdNivel, lAncho.TipoEnsino, True)
                Case "95"
                    DadosTurmasDisciplinas2 = DadosTurmasDisciplinas.GetTurmasDisciplinasAlunos(lAncho.TipoEnsino, True)
                Case "96"
                    DadosTurmasDisciplinas2 = DadosTurmasDisciplinas.GetTurmasDisciplinasAlunos(lAncho.IdNivel, lAncho.TipoEnsino, True)
                Case "99"
                    DadosTurmasDisciplinas2 = DadosTurmasDisciplinas.GetTurmasDisciplinasAlunos(lAncho.IdNivel, lAncho.TipoEnsino, True)
                Case Else
                    ' Cloning the lists here keeps the RemoveAll below from shrinking the shared
                    ' DadosTurmasDisciplinas used by later lines.
                    DadosTurmasDisciplinas2 = New DTOTurmasDisciplinas With {.NumAlunos = DadosTurmasDisciplinas.NumAlunos, .ListaTurmas = DadosTurmasDisciplinas.ListaTurmas.Clone(), .ListaDisciplinas = DadosTurmasDisciplinas.ListaDisciplinas.Clone(), .Matriculas = DadosTurmasDisciplinas.Matriculas}
            End Select


            ' Keeps only the classes and subjects whose ids appear in the line's lists. For
            ' example, LidsTurmas {3,7} keeps classes 3 and 7. An empty list on the line removes
            ' every entry. Each case above gives this line its own lists, so DadosTurmasDisciplinas
            ' stays whole for the next lines.
            DadosTurmasDisciplinas2.ListaTurmas.RemoveAll(Function(x) linha.LidsTurmas.Contains(x.IdTurma) = False)
            DadosTurmasDisciplinas2.ListaDisciplinas.RemoveAll(Function(x) linha.LidsDisc.Contains(x.IdDisciplina) = False)


            ' A non-zero count stored on the line always wins. At 0, the count from the narrowed
            ' data is used, except for "91" lines whose CodNivel5 does not end in "4", which keep
            ' 0. Example: "91" with CodNivel5 "91234" takes the data's count, while "91235" stays
            ' at 0.
            lAncho.NumAlunos = linha.NumAlunos
            If lAncho.NumAlunos = 0 Then
                If (linha.CodNivel1 = "91" And Right(linha.CodNivel5, 1) = "4") Or linha.CodNivel1 <> "91" Then
                    lAncho.NumAlunos = DadosTurmasDisciplinas2.NumAlunos
                End If
            End If
            Return lAncho
        End Function

    End Class

End Namespace
