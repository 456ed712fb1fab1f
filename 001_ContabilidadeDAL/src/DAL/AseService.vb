' Builds and stores the account-code setup for the ASE sectors of a school year. GetSetores and
' GetAseSetorCustos hold fixed default lists, and GetAseSetor and GetAseSetorCustos lay the rows
' already saved over them, where a key of 0 marks an unsaved entry. GetASESetorEscola puts
' together the schools for a sector from the offered teaching levels, the class data and the
' levels in use. AtribuirCodigosContas then writes in order: the sector row first, because its key
' is the foreign key for the school and cost rows written after it.
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALContabExtensions
Imports ContabilidadeDAL.DALContab
Imports MilaLia.Core.Extensions.Data
Imports SubSonic
Imports MilaLia.Core
Imports i9.Services
Imports InovarDal.DALIDENT
Imports Inovar.PortalBaseModels


Namespace DAL
Public Class AseService
    ''' <summary>
    ''' Created in the constructor and used only by CheckEscolasNaoAtivasEmUso to fetch the teaching
    ''' levels in use per school.
    ''' </summary>
    Private EscolaServ As EscolaService


    Public Sub New()
        EscolaServ = New EscolaService
    End Sub

    ''' <summary>
    ''' Returns one fixed second-level entry, "951". The sector account codes in GetSetores all
    ''' begin with this value.
    ''' </summary>
    Public Function GetSegundoNivel() As List(Of DTOPOCEAnaliticaSegundoNivel)

        Dim ret As New List(Of DTOPOCEAnaliticaSegundoNivel)

        ret.Add(New DTOPOCEAnaliticaSegundoNivel("ASE - Setores e programas", "951"))

        Return ret

    End Function

    ''' <summary>
    ''' Returns the fixed sector list for a year. From 2018 on there are nine sectors: Bufete and
    ''' Papelaria are each split into a profits entry and an other-costs entry, with IDs 95110/95910
    ''' and 95114/95914 and six-digit codes. Before 2018 there are seven sectors with five-digit
    ''' codes. For example, year 2017 gives sector 20 with code "95102", and year 2018 gives
    ''' "951029".
    ''' </summary>
    Public Function GetSetores(ByVal AnoLetivo As Integer) As List(Of DTOPOCENiveisEnsino)

        Dim ret As New List(Of DTOPOCENiveisEnsino)

        ' The year boundary here must match the one in GetAseSetor, which changes how saved rows
        ' are matched.
        If AnoLetivo >= 2018 Then

            ret.Add(New DTOPOCENiveisEnsino(1, "ASE - Auxílios Económicos", "951019"))
            ret.Add(New DTOPOCENiveisEnsino(20, "ASE - Refeitório", "951029"))
            ret.Add(New DTOPOCENiveisEnsino(95110, "ASE - Bufete utilização de lucros", "951031"))
            ret.Add(New DTOPOCENiveisEnsino(95910, "ASE - Bufete outros custos", "951039"))
            ret.Add(New DTOPOCENiveisEnsino(95114, "ASE - Papelaria utilização de lucros", "951041"))
            ret.Add(New DTOPOCENiveisEnsino(95914, "ASE - Papelaria outros custos", "951049"))
            ret.Add(New DTOPOCENiveisEnsino(27, "ASE - Transportes Escolares", "951059"))
            ret.Add(New DTOPOCENiveisEnsino(23, "ASE - Seguro Escolar", "951069"))
            ret.Add(New DTOPOCENiveisEnsino(28, "ASE - Leite Escolar", "951079"))

        Else

            ret.Add(New DTOPOCENiveisEnsino(1, "ASE - Auxílios Económicos", "95101"))
            ret.Add(New DTOPOCENiveisEnsino(20, "ASE - Refeitório", "95102"))
            ret.Add(New DTOPOCENiveisEnsino(10, "ASE - Bufete", "95103"))
            ret.Add(New DTOPOCENiveisEnsino(14, "ASE - Papelaria", "95104"))
            ret.Add(New DTOPOCENiveisEnsino(27, "ASE - Transportes Escolares", "95105"))
            ret.Add(New DTOPOCENiveisEnsino(23, "ASE - Seguro Escolar", "95106"))
            ret.Add(New DTOPOCENiveisEnsino(28, "ASE - Leite Escolar", "95107"))

        End If

        Return ret

    End Function

    ''' <summary>
    ''' Merges the default sectors with the rows saved for this second-level code and year. It
    ''' returns one entry per default sector, in GetSetores order. For a saved sector, the key and
    ''' stored code are filled in. For an unsaved sector, the key is 0, the code is empty, and the
    ''' provisional code is the default sector code.
    ''' </summary>
    Public Function GetAseSetor(ByVal CodigoPocSegundoNivel As String, ByVal AnoLetivo As Integer) As List(Of DTOPOCEAseSetor)

        Dim ret As New List(Of DTOPOCEAseSetor)
        Dim lstGravadas As List(Of DTOPOCEAseSetor) = GetAseSetorGravados(CodigoPocSegundoNivel, AnoLetivo)
        Dim cont As Integer = 1


        For Each setor In GetSetores(AnoLetivo)

            '********** Verificar se já existe na BD
            Dim pk As Integer = 0
            Dim cp As String = ""
            Dim cpp As String = setor._CodigoConta
            Dim salvar As DTOPOCEAseSetor = Nothing
            ' From 2018 the match needs both sector ID and account code, so a saved row with an
            ' older-format code is not picked up. Example: a saved row (20, "95102") does not
            ' match default (20, "951029"), so that sector comes back with key 0.
            If AnoLetivo >= 2018 Then
                salvar = lstGravadas.FirstOrDefault(Function(x) x._FKSetor = setor._PKNivelEnsino And x._CodigoConta = setor._CodigoConta)
            Else
                salvar = lstGravadas.FirstOrDefault(Function(x) x._FKSetor = setor._PKNivelEnsino)
            End If
            If Not salvar Is Nothing Then
                pk = salvar._PKPOCEAseSetor
                cp = salvar._CodigoConta
                ' For a saved row, the provisional code is replaced by the stored one, so
                ' AtribuirCodigosContas sees the stored value.
                cpp = salvar._CodigoContaProvisorio
            End If

            ret.Add(New DTOPOCEAseSetor(pk, setor._PKNivelEnsino, setor._NomeNivelEnsino, cp, cpp))
            cont += 1
        Next

        Return ret

    End Function

    ''' <summary>
    ''' Reads the saved sector rows for one second-level code and year. The stored CodigoPOCSetor
    ''' fills both the code and the provisional code of each DTO. Missing columns fall back to 0 or
    ''' an empty string through Try.
    ''' </summary>
    Private Function GetAseSetorGravados(ByVal CodigoPocSegundoNivel As String, ByVal AnoLetivo As Integer) As List(Of DTOPOCEAseSetor)

        Dim ret As New List(Of DTOPOCEAseSetor)
        Dim q As SqlQuery = DALContab.DB.Select.From(D_POCEASESetor.Schema) _
            .Where(D_POCEASESetor.Columns.CodigoPOCESeguncoNivel).IsEqualTo(CodigoPocSegundoNivel) _
            .And(D_POCEASESetor.Columns.AnoLetivo).IsEqualTo(AnoLetivo)
        Dim dt As DataSet = q.ExecuteDataSet

        For Each Row As DataRow In dt.Tables(0).Rows

            ret.Add(New DTOPOCEAseSetor(
                    Row.Try("PK_PoceAseSetor", 0),
                    Row.Try("Setor", 0),
                    Row.Try("DescricaoSetor", ""),
                    Row.Try("CodigoPOCSetor", ""),
                    Row.Try("CodigoPOCSetor", "")))
        Next

        Return ret

    End Function

    ''' <summary>
    ''' Returns the five fixed cost types, "1" to "5", in insertion order. Each default code equals
    ''' its key. Each entry carries the saved key and code when a saved cost with the same TipoCusto
    ''' exists, and otherwise key 0 and an empty code.
    ''' </summary>
    Public Function GetAseSetorCustos(ByVal CodigoPocSegundoNivel As String, ByVal IDSetor As Integer, ByVal AnoLetivo As Integer) As List(Of DTOPOCETipoEnsinoCustos)

        Dim ret As New List(Of DTOPOCETipoEnsinoCustos)
        Dim lstGravadas As List(Of DTOPOCETipoEnsinoCustos) = GetAseSetorCustosGravados(CodigoPocSegundoNivel, IDSetor, AnoLetivo)
        Dim LstTpCusto As New Dictionary(Of String, Tuple(Of String, String))

        LstTpCusto.Add("1", Tuple.Create(Of String, String)("Pessoal Docente", "1"))
        LstTpCusto.Add("2", Tuple.Create(Of String, String)("Pessoal N/ Docente", "2"))
        LstTpCusto.Add("3", Tuple.Create(Of String, String)("Funcionamento", "3"))
        LstTpCusto.Add("4", Tuple.Create(Of String, String)("Amortizações", "4"))
        LstTpCusto.Add("5", Tuple.Create(Of String, String)("Outros", "5"))

        For Each key As String In LstTpCusto.Keys

            '********** Verificar se já existe na BD
            Dim pk As Integer = 0
            Dim cp As String = ""
            Dim salvar As DTOPOCETipoEnsinoCustos = lstGravadas.FirstOrDefault(Function(x) x._TipoCusto = key)
            If Not salvar Is Nothing Then
                pk = salvar._PKPOCECusto
                cp = salvar._CodigoConta
            End If

            ' Item1 is the display name and Item2 the default code that becomes the provisional
            ' code. For example, key "3" gives ("Funcionamento", "3").
            ret.Add(New DTOPOCETipoEnsinoCustos(pk, key, LstTpCusto.Item(key).Item1, cp, LstTpCusto.Item(key).Item2))

        Next

        Return ret

    End Function

    ''' <summary>
    ''' Reads the saved costs of one sector by joining each cost to its parent sector row. The
    ''' filters are sector ID, year and second-level code. The stored CodigoPOCCusto fills both code
    ''' fields of the DTO.
    ''' </summary>
    Private Function GetAseSetorCustosGravados(ByVal CodigoPocSegundoNivel As String, ByVal IDSetor As Integer, ByVal AnoLetivo As Integer) As List(Of DTOPOCETipoEnsinoCustos)

        Dim ret As New List(Of DTOPOCETipoEnsinoCustos)
        Dim q As SqlQuery = DALContab.DB.Select(D_POCEASESetorCusto.Columns.PK_PoceAseSetorCusto,
                                      D_POCEASESetorCusto.Columns.TipoCusto,
                                      D_POCEASESetorCusto.Columns.NomeCusto,
                                      D_POCEASESetorCusto.Columns.CodigoPOCCusto) _
                            .From(D_POCEASESetorCusto.Schema) _
                            .InnerJoin(D_POCEASESetor.PK_PoceAseSetorColumn, D_POCEASESetorCusto.FK_PoceAseSetorColumn) _
                            .Where(D_POCEASESetor.Columns.Setor).IsEqualTo(IDSetor) _
                            .And(D_POCEASESetor.Columns.AnoLetivo).IsEqualTo(AnoLetivo) _
                            .And(D_POCEASESetor.Columns.CodigoPOCESeguncoNivel).IsEqualTo(CodigoPocSegundoNivel)

        Dim dt As DataSet = q.ExecuteDataSet

        For Each Row As DataRow In dt.Tables(0).Rows

            ret.Add(New DTOPOCETipoEnsinoCustos(
                    Row.Try("PK_PoceAseSetorCusto", 0),
                    Row.Try("TipoCusto", ""),
                    Row.Try("NomeCusto", ""),
                    Row.Try("CodigoPOCCusto", ""),
                    Row.Try("CodigoPOCCusto", "")))
        Next

        Return ret

    End Function

    ''' <summary>
    ''' Writes one sector row through the SubSonic record, where PK 0 creates a new row. It returns
    ''' the row key after Save, which the caller needs as the foreign key for the school and cost
    ''' rows.
    ''' </summary>
    Private Function SavePOCEAseSetor(ByVal PK As Integer, ByVal AnoLetivo As Integer, ByVal CodigoPocSegundoNivel As String, ByVal Setor As Integer, ByVal DescricaoSetor As String, ByVal CodigoConta As String, ByVal UtilizadorLOG As String) As Integer

        Dim nl As New D_POCEASESetor(PK)

        nl.AnoLetivo = AnoLetivo
        nl.CodigoPOCESeguncoNivel = CodigoPocSegundoNivel
        nl.Setor = Setor
        nl.CodigoPOCSetor = CodigoConta
        nl.DescricaoSetor = DescricaoSetor

        nl.Save(UtilizadorLOG)

        Return nl.PK_PoceAseSetor

    End Function

    ''' <summary>
    ''' Writes one cost row under the sector key FKPoceAseSetor. PK 0 creates a new row.
    ''' </summary>
    Private Sub SavePOCEAseSetorCusto(ByVal PK As Integer, ByVal FKPoceAseSetor As Integer, ByVal TipoCusto As String, ByVal NomeCusto As String, ByVal CodigoPOCCusto As String, ByVal UtilizadorLOG As String)

        Dim nl As New D_POCEASESetorCusto(PK)

        nl.FK_PoceAseSetor = FKPoceAseSetor
        nl.TipoCusto = TipoCusto
        nl.NomeCusto = NomeCusto
        nl.CodigoPOCCusto = CodigoPOCCusto

        nl.Save(UtilizadorLOG)

    End Sub

    ''' <summary>
    ''' Persists the configuration of one sector. The costs are read before the sector row might be
    ''' created, so for a new sector every cost has key 0 and all five are inserted. Saved costs are
    ''' never updated here. Schools in LstIdsEscolasNaoAtribuidas are removed, schools whose
    ''' provisional code begins with "1" are skipped or removed, and the others are inserted or have
    ''' a changed code updated.
    ''' </summary>
    Public Sub AtribuirCodigosContas(ByVal CodigoPocSegundoNivel As String, ByVal AnoLetivo As Integer, ByVal IDSetor As Integer, ByVal LstIdsEscolasNaoAtribuidas As List(Of Integer), ByVal UtilizadorLog As String, ByVal TemAlunos As Boolean, ByVal TemProfissional As Boolean, ByVal TemRecorrente As Boolean, ByVal TemEFA As Boolean)

        ' The cost lookup and the sector lookup use the same second-level code and year, so costs
        ' attach to the sector handled below.
        Dim lstCustos As List(Of DTOPOCETipoEnsinoCustos) = GetAseSetorCustos(CodigoPocSegundoNivel, IDSetor, AnoLetivo)

        ' The sector IDs in each GetSetores list are distinct, so this body runs at most once. An
        ' IDSetor missing from the year's list does nothing.
        For Each setor In GetAseSetor(CodigoPocSegundoNivel, AnoLetivo).Where(Function(x) x._FKSetor = IDSetor)

            Dim pk As Integer = setor._PKPOCEAseSetor

            '********** Verificar se existe na BD
            If pk = 0 Then _
                pk = SavePOCEAseSetor(0, AnoLetivo, CodigoPocSegundoNivel, IDSetor, setor._DescricaoSetor, setor._CodigoContaProvisorio, UtilizadorLog)

            '********** Escolas
            For Each sE In GetASESetorEscola(setor._FKSetor, AnoLetivo, TemAlunos, TemProfissional, TemRecorrente, TemEFA)
                '********** Retirar as escolas não atribuidas
                If LstIdsEscolasNaoAtribuidas.Contains(sE._FKEscolaAgrupamento) Then
                    ' Only rows that were saved have something to delete. An unsaved school in the
                    ' exclusion list is just passed over.
                    If sE.PK_POCEASESetorEscola > 0 Then _
                        D_POCEASESetorEscola.Delete(sE.PK_POCEASESetorEscola)
                Else
                    '********** Retirar as escolas não ativas
                    If Left(sE._CodigoContaProvisorio, 1) = "1" And sE.PK_POCEASESetorEscola = 0 Then
                        ' A provisional code starting with "1" with no saved row means nothing is
                        ' written.
                        Continue For
                    ElseIf Left(sE._CodigoContaProvisorio, 1) = "1" And sE.PK_POCEASESetorEscola > 0 Then
                        ' The same case with a saved row deletes that row, so it disappears from
                        ' the sector.
                        RetirarEscola(sE.PK_POCEASESetorEscola)
                        Continue For

                    End If
                    '********** Verificar se existe na BD
                    Dim pkE As Integer = sE.PK_POCEASESetorEscola
                    ' An unsaved school with no school code has no code to store and is skipped.
                    If pkE = 0 And sE._CodigoContaProvisorio = "" Then Continue For
                    ' The provisional code goes into both CodigoEscola and CodigoPOCEscola.
                    ' SavePOCEAseSetorEscola converts it with CInt, so it must be numeric; the
                    ' empty case is filtered out just above.
                    If pkE = 0 Then
                        pkE = SavePOCEAseSetorEscola(0, pk, sE._FKEscolaAgrupamento, sE._CodigoContaProvisorio, sE._CodigoContaProvisorio, sE._NomeEscola, UtilizadorLog)
                    Else
                        ' A saved school is rewritten only when its provisional code is non-empty
                        ' and differs from the stored one. An empty provisional code leaves the
                        ' stored row as it is.
                        If sE._CodigoConta <> sE._CodigoContaProvisorio And sE._CodigoContaProvisorio <> "" Then
                            sE._CodigoConta = sE._CodigoContaProvisorio
                            pkE = SavePOCEAseSetorEscola(pkE, pk, sE._FKEscolaAgrupamento, sE._CodigoContaProvisorio, sE._CodigoContaProvisorio, sE._NomeEscola, UtilizadorLog)
                        End If
                    End If
                End If

            Next

            '********** Custos padrão
            For Each c In lstCustos
                ' Only unsaved cost types are inserted, each with its default code, for example
                ' "1" to "5", under the sector key pk.
                Dim pkC As Integer = c._PKPOCECusto
                If pkC = 0 Then
                    SavePOCEAseSetorCusto(0, pk, c._TipoCusto, c._NomeCusto, c._CodigoContaProvisorio, UtilizadorLog)
                End If
            Next

        Next

    End Sub

    ''' <summary>
    ''' A key of 0 means the school was never saved, so there is nothing to delete.
    ''' </summary>
    Public Sub RetirarEscola(ByVal PK_POCEASESetorEscola As Integer)
        If PK_POCEASESetorEscola = 0 Then Exit Sub
        D_POCEASESetorEscola.Delete(PK_POCEASESetorEscola)
    End Sub
    ''' <summary>
    ''' Returns the latest ModifiedOn among the costs of all sectors of the year as a Portuguese
    ''' message. An empty result or a NULL maximum, such as a year with no costs, gives an empty
    ''' string.
    ''' </summary>
    Public Function getLogAseSetorCustos(ByVal AnoLetivo As Integer) As String
        Dim ds As DataSet = DALContab.DB.Select("MAX (" & D_POCEASESetorCusto.ModifiedOnColumn.QualifiedName & ") AS Ultimo ").From(D_POCEASESetorCusto.Schema) _
             .InnerJoin(D_POCEASESetor.PK_PoceAseSetorColumn, D_POCEASESetorCusto.FK_PoceAseSetorColumn) _
             .Where(D_POCEASESetor.Columns.AnoLetivo).IsEqualTo(AnoLetivo).ExecuteDataSet()
        If ds.Tables(0).Rows.Count = 0 Then Return ""

        If ds.Tables(0).Rows(0).Item(0) Is DBNull.Value Then Return ""
        ' The date is joined to the text through string concatenation, so its format follows the
        ' current culture.
        Return "Ultima atualização em " & ds.Tables(0).Rows(0).Try("Ultimo", New Date(1900, 1, 1))
    End Function
    ''' <summary>
    ''' Saved school rows for one sector ID and year. Each row carries its parent sector's account
    ''' code, and its stored CodigoPOCEscola fills both code fields. The flag argument is always
    ''' True for saved rows.
    ''' </summary>
    Public Function GetSaseSetorEscolaGravadas(ByVal FkSetor As Integer, ByVal AnoLetivo As Integer) As List(Of DTOPOCEAseSetorEscola)

        Dim ret As New List(Of DTOPOCEAseSetorEscola)

        Dim ds As DataSet = DALContab.DB.Select(D_POCEASESetorEscola.Columns.PK_POCEASESetorEscola,
                                D_POCEASESetorEscola.Columns.FK_EscolaAgrupamento,
                                D_POCEASESetorEscola.Columns.NomeEscola,
                                D_POCEASESetorEscola.Columns.CodigoEscola,
                                D_POCEASESetorEscola.Columns.CodigoPOCEscola,
                                D_POCEASESetor.Columns.CodigoPOCSetor) _
             .From(D_POCEASESetorEscola.Schema) _
             .InnerJoin(D_POCEASESetor.PK_PoceAseSetorColumn, D_POCEASESetorEscola.FK_PoceAseSetorColumn) _
             .Where(D_POCEASESetor.Columns.AnoLetivo).IsEqualTo(AnoLetivo) _
             .And(D_POCEASESetor.Columns.Setor).IsEqualTo(FkSetor) _
             .ExecuteDataSet()


        For Each Row As DataRow In ds.Tables(0).Rows
            ret.Add(New DTOPOCEAseSetorEscola(
                            Row.Try(D_POCEASESetorEscola.Columns.PK_POCEASESetorEscola, 0),
                            Row.Try(D_POCEASESetorEscola.Columns.FK_EscolaAgrupamento, 0),
                            Row.Try(D_POCEASESetorEscola.Columns.NomeEscola, ""),
                            Row.Try(D_POCEASESetorEscola.Columns.CodigoPOCEscola, ""),
                            Row.Try(D_POCEASESetorEscola.Columns.CodigoPOCEscola, ""),
                            True,
                            Row.Try(D_POCEASESetor.Columns.CodigoPOCSetor, "")))
        Next

        Return ret

    End Function
    ''' <summary>
    ''' Same mapping as the other overloads, but the filter is the parent sector's account code
    ''' instead of the sector ID.
    ''' </summary>
    Public Function GetSaseSetorEscolaGravadas(ByVal ContaPOCSetor As String, ByVal AnoLetivo As Integer) As List(Of DTOPOCEAseSetorEscola)

        Dim ret As New List(Of DTOPOCEAseSetorEscola)

        Dim ds As DataSet = DALContab.DB.Select(D_POCEASESetorEscola.Columns.PK_POCEASESetorEscola,
                                D_POCEASESetorEscola.Columns.FK_EscolaAgrupamento,
                                D_POCEASESetorEscola.Columns.NomeEscola,
                                D_POCEASESetorEscola.Columns.CodigoEscola,
                                D_POCEASESetorEscola.Columns.CodigoPOCEscola,
                                D_POCEASESetor.Columns.CodigoPOCSetor) _
             .From(D_POCEASESetorEscola.Schema) _
             .InnerJoin(D_POCEASESetor.PK_PoceAseSetorColumn, D_POCEASESetorEscola.FK_PoceAseSetorColumn) _
             .Where(D_POCEASESetor.Columns.AnoLetivo).IsEqualTo(AnoLetivo) _
             .And(D_POCEASESetor.Columns.CodigoPOCSetor).IsEqualTo(ContaPOCSetor) _
             .ExecuteDataSet()


        For Each Row As DataRow In ds.Tables(0).Rows
            ret.Add(New DTOPOCEAseSetorEscola(
                            Row.Try(D_POCEASESetorEscola.Columns.PK_POCEASESetorEscola, 0),
                            Row.Try(D_POCEASESetorEscola.Columns.FK_EscolaAgrupamento, 0),
                            Row.Try(D_POCEASESetorEscola.Columns.NomeEscola, ""),
                            Row.Try(D_POCEASESetorEscola.Columns.CodigoPOCEscola, ""),
                            Row.Try(D_POCEASESetorEscola.Columns.CodigoPOCEscola, ""),
                            True,
                            Row.Try(D_POCEASESetor.Columns.CodigoPOCSetor, "")))
        Next
        Return ret

    End Function
    ''' <summary>
    ''' Same mapping, with every saved school of the year across all sectors.
    ''' </summary>
    Public Function GetSaseSetorEscolaGravadas(ByVal AnoLetivo As Integer) As List(Of DTOPOCEAseSetorEscola)

        Dim ret As New List(Of DTOPOCEAseSetorEscola)

        Dim ds As DataSet = DALContab.DB.Select(D_POCEASESetorEscola.Columns.PK_POCEASESetorEscola,
                                D_POCEASESetorEscola.Columns.FK_EscolaAgrupamento,
                                D_POCEASESetorEscola.Columns.NomeEscola,
                                D_POCEASESetorEscola.Columns.CodigoEscola,
                                D_POCEASESetorEscola.Columns.CodigoPOCEscola,
                                D_POCEASESetor.Columns.CodigoPOCSetor) _
             .From(D_POCEASESetorEscola.Schema) _
             .InnerJoin(D_POCEASESetor.PK_PoceAseSetorColumn, D_POCEASESetorEscola.FK_PoceAseSetorColumn) _
             .Where(D_POCEASESetor.Columns.AnoLetivo).IsEqualTo(AnoLetivo) _
             .ExecuteDataSet()


        For Each Row As DataRow In ds.Tables(0).Rows
            ret.Add(New DTOPOCEAseSetorEscola(
                            Row.Try(D_POCEASESetorEscola.Columns.PK_POCEASESetorEscola, 0),
                            Row.Try(D_POCEASESetorEscola.Columns.FK_EscolaAgrupamento, 0),
                            Row.Try(D_POCEASESetorEscola.Columns.NomeEscola, ""),
                            Row.Try(D_POCEASESetorEscola.Columns.CodigoPOCEscola, ""),
                            Row.Try(D_POCEASESetorEscola.Columns.CodigoPOCEscola, ""),
                            True,
                            Row.Try(D_POCEASESetor.Columns.CodigoPOCSetor, "")))
        Next
        Return ret

    End Function
    ''' <summary>
    ''' Builds the school list for a sector and year. It takes schools with any offered teaching
    ''' level, optionally keeps only those with classes in the year, adds saved keys and codes,
    ''' appends schools in use from CheckEscolasNaoAtivasEmUso, and finally keeps one entry per
    ''' school.
    ''' </summary>
    Public Function GetASESetorEscola(ByVal FkSetor As Integer, ByVal AnoLetivo As Integer, ByVal TemAlunos As Boolean, ByVal TemProfissional As Boolean, ByVal TemRecorrente As Boolean, ByVal TemEFA As Boolean) As List(Of DTOPOCEAseSetorEscola)
        Dim ret As New List(Of DTOPOCEAseSetorEscola)
        Dim strSql As String = ""
        Dim turmas As New DataTable


        Dim LGravadas As List(Of DTOPOCEAseSetorEscola) = GetSaseSetorEscolaGravadas(FkSetor, AnoLetivo)
        ' The join with the teaching-level table returns a school once per offered level. The
        ' GroupBy at the end collapses these repeats.
        strSql = "SELECT D_EscolasAgrupamento.PK_EscolaAgrupamento, D_EscolasAgrupamento.CodigoEscolaMISI, D_EscolasAgrupamento.NomeEscola "
        strSql &= "FROM D_EscolasAgrupamento INNER JOIN "
        strSql &= "D_EscolasAgrupamentoNivelEnsino ON D_EscolasAgrupamento.PK_EscolaAgrupamento = D_EscolasAgrupamentoNivelEnsino.FK_EscolaAgrupamento "
        strSql &= "WHERE (D_EscolasAgrupamentoNivelEnsino.Oferecido <> 0) "
        strSql &= "ORDER BY D_EscolasAgrupamento.NomeEscola "
        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Ident, strSql, SQL.EmptyParam)

        strSql = "SELECT DISTINCT FK_Escola "
        strSql &= "FROM M_Turma "
        strSql &= "WHERE (AnoLectivo = @AnoLetivo)"
        Dim PlanoAnaliticoServ As New PlanoAnaliticoService
        Dim temCC As Boolean = PlanoAnaliticoServ.VerConfiguracaoCentroCustosEmOutrasAplicacoes(1, AnoLetivo, False)
        ' Only when this configuration check is true are schools limited to those with classes in
        ' the year.
        If temCC Then

            Try
                ' The first source queried is the Basico database. If this query throws, the outer
                ' Catch returns an empty list.
                turmas = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Basico, strSql, SQL.Parameter("AnoLetivo", AnoLetivo))
                If turmas.Rows.Count = 0 Then
                    ' Fallback to the Profissional database, limited to years 14, 15 and 16. The
                    ' school column is aliased to FK_Escola so the later filter works the same for
                    ' every source.
                    strSql = "SELECT DISTINCT FK_EscolaAgrupamento AS FK_Escola "
                    strSql &= "FROM M_Turma "
                    strSql &= "WHERE (AnoLectivo = @AnoLetivo) AND (FK_Ano IN (14, 15, 16)) "

                    Try
                        turmas = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Profissional, strSql, SQL.Parameter("AnoLetivo", AnoLetivo))
                    Catch ex As Exception
                    End Try
                End If

                ' Last fallback is the EFA database. A failure in either fallback is ignored and
                ' leaves turmas empty. In that case every school is skipped in the loop below, and
                ' only the schools added by CheckEscolasNaoAtivasEmUso remain.
                If turmas.Rows.Count = 0 Then
                    strSql = "SELECT DISTINCT FK_Escola "
                    strSql &= "FROM M_Turma "

                    Try
                        turmas = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.EFA, strSql, SQL.EmptyParam)
                    Catch ex As Exception
                    End Try
                End If

            Catch ex As Exception
                Return ret
            End Try
        End If

        For Each row As DataRow In dt.Rows
            Dim _FKEscolaAgrupamento As Integer = row.Try("PK_EscolaAgrupamento", 0)
            Dim nome As String = row.Try("NomeEscola", "")
            If temCC Then
                ' With the class filter on, a school with no matching FK_Escola row is left out of
                ' the list.
                Dim lstRows As DataRow() = turmas.Select("FK_Escola = " & _FKEscolaAgrupamento & "")
                If lstRows Is Nothing OrElse lstRows.Count = 0 Then Continue For
            End If
            Dim PK_POCEASESetorEscola As Integer = 0
            Dim _CodigoConta As String = ""
            Dim salvar As DTOPOCEAseSetorEscola = LGravadas.FirstOrDefault(Function(x) x._FKEscolaAgrupamento = _FKEscolaAgrupamento)
            Dim POCVisibSAF As Boolean = False
            Dim POCSetorAF As String = ""

            If Not salvar Is Nothing Then
                PK_POCEASESetorEscola = salvar.PK_POCEASESetorEscola
                _CodigoConta = salvar._CodigoConta

                ' A school with a saved row gets the flag True and its sector's account code.
                ' Unsaved schools get False and an empty sector code.
                POCVisibSAF = True
                POCSetorAF = salvar._CodigoPOCSetor

            End If

            ' The saved code becomes the DTO code, and CodigoEscolaMISI is passed as the next
            ' argument.
            ret.Add(New DTOPOCEAseSetorEscola(PK_POCEASESetorEscola, _FKEscolaAgrupamento, nome, _CodigoConta, row.Try("CodigoEscolaMISI", ""), POCVisibSAF, POCSetorAF))
        Next


        ' This runs after the main loop, so schools appended here come after those built above.
        CheckEscolasNaoAtivasEmUso(AnoLetivo, ret, LGravadas, TemAlunos, TemProfissional, TemRecorrente, TemEFA)

        ' Keeps the first entry per school. An entry from the main loop therefore wins over one
        ' appended for the same school.
        ret = ret.GroupBy(Function(x) x._FKEscolaAgrupamento).Select(Function(x) x.First).ToList

        Return ret

    End Function

    ''' <summary>
    ''' Adds schools that have teaching levels in use in the year but are not yet in the list. The
    ''' saved DTO is used when there is one. Otherwise a new entry is made from the school record,
    ''' with key 0, an empty code, the MISI code and the flag False; an ID with no existing school
    ''' record is skipped.
    ''' </summary>
    Private Sub CheckEscolasNaoAtivasEmUso(ByVal AnoLetivo As Integer, ByRef escolas As List(Of DTOPOCEAseSetorEscola), ByVal LGravadas As List(Of DTOPOCEAseSetorEscola), ByVal TemAlunos As Boolean, ByVal TemInovarProfissional As Boolean, ByVal TemRecorrente As Boolean, ByVal TemEFA As Boolean)

        Dim EscAtivasEmUso As Dictionary(Of Integer, List(Of Integer)) = EscolaServ.DaNiveisEnsinoEmUsoNoAno(AnoLetivo, True, TemAlunos, TemInovarProfissional, TemRecorrente, TemEFA)

        For Each k In EscAtivasEmUso.Keys
            If escolas.Exists(Function(x) x._FKEscolaAgrupamento = k) Then
            Else
                ' Keys whose level list is empty are not added.
                If EscAtivasEmUso(k).Count > 0 Then
                    Dim nova As DTOPOCEAseSetorEscola = LGravadas.Find(Function(x) x._FKEscolaAgrupamento = k)
                    If nova Is Nothing Then
                        Dim escola As New EscolasAgrupamento(k)
                        If escola.IsNew = False Then
                            nova = New DTOPOCEAseSetorEscola(0, k, escola.NomeEscola, "", escola.CodigoEscolaMISI, False, "")
                            escolas.Add(nova)
                        End If
                    Else
                        escolas.Add(nova)
                    End If
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Writes one school row under the sector key. CodigoEscola is converted with CInt, so a
    ''' non-numeric code throws before Save. It returns the row key after saving.
    ''' </summary>
    Private Function SavePOCEAseSetorEscola(ByVal PK As Integer, ByVal FKPoceAseSetor As Integer, ByVal FKEscolaAgrupamento As Integer, ByVal CodigoEscola As String, ByVal CodigoPOCEscola As String, ByVal NomeEscola As String, ByVal UtilizadorLOG As String) As Integer

        Dim nl As New D_POCEASESetorEscola(PK)

        nl.FK_PoceAseSetor = FKPoceAseSetor
        nl.FK_EscolaAgrupamento = FKEscolaAgrupamento
        nl.CodigoEscola = CInt(CodigoEscola)
        nl.CodigoPOCEscola = CodigoPOCEscola
        nl.NomeEscola = NomeEscola

        nl.Save(UtilizadorLOG)

        Return nl.PK_POCEASESetorEscola

    End Function

End Class
End Namespace
