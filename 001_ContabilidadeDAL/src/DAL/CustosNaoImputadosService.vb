' Builds and stores a three-level tree of account codes for non-imputed costs per school year:
' cost type, then teaching level under that type, then cost category under that level. Each public
' Get method merges a fixed catalogue with the rows already stored, matching on a key, so entries
' not yet saved come back with PK 0 and an empty account code. AtribuirCodigosContas walks the
' three levels top down and saves every PK 0 entry, passing each parent's key into the save of its
' children. The joined reads find children only through their stored parent, so a parent row must
' exist before its children can be read back. The school year changes the catalogues: from 2018
' the "other" type uses id 9 and the level list shrinks to the single not-applicable entry.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core.Extensions.Data
Namespace DAL
Public Class CustosNaoImputadosService


#Region "NIVEIS CUSTOS NÂO IMPUTADOS"

    ''' <summary>
    ''' Always returns a one-element list holding the fixed second-level code "991"; nothing is read
    ''' from the database.
    ''' </summary>
    Function GetSegundoNivel() As List(Of DTOPOCEAnaliticaSegundoNivel)

        Dim lista = New List(Of DTOPOCEAnaliticaSegundoNivel)
        lista.Add(New DTOPOCEAnaliticaSegundoNivel("Custos Não Imputados", "991"))
        Return lista

    End Function

    ''' <summary>
    ''' Fixed catalogue of cost types, where id and code are the same value. Type 1 is the same in
    ''' every year; the "other" type is 2 before 2018 and 9 from 2018 on, so rows stored under type
    ''' 2 no longer match in later years.
    ''' </summary>
    Private Function GetTipos(AnoLetivo As Integer) As List(Of DTOPOCENiveisEnsino)


        Dim lista = New List(Of DTOPOCENiveisEnsino)

        lista.Add(New DTOPOCENiveisEnsino(1, "Ensino Português no Estrangeiro", "1"))
        If AnoLetivo < 2018 Then
            lista.Add(New DTOPOCENiveisEnsino(2, "Outros Custos Não Imputados", "2"))
        Else
            lista.Add(New DTOPOCENiveisEnsino(9, "Outros Custos Não Imputados", "9"))

        End If

        Return lista


    End Function

    ''' <summary>
    ''' Fixed catalogue of teaching levels 1 to 5, each with its own code. When NaoAplicavel is true
    ''' the normal levels are skipped and only the -99 "Não Aplicável" entry, with an empty code, is
    ''' returned.
    ''' </summary>
    Private Function GetNiveis(NaoAplicavel As Boolean) As List(Of DTOPOCENiveisEnsino)


        Dim listaNiveis = New List(Of DTOPOCENiveisEnsino)
        If NaoAplicavel Then
            listaNiveis.Add(New DTOPOCENiveisEnsino(-99, "Não Aplicável", ""))
            Return listaNiveis
        End If
        listaNiveis.Add(New DTOPOCENiveisEnsino(1, "Ensino Pré-Escolar", "1"))
        listaNiveis.Add(New DTOPOCENiveisEnsino(2, "1º Ciclo do Ensino Básico", "2"))
        listaNiveis.Add(New DTOPOCENiveisEnsino(3, "2º Ciclo do Ensino Básico", "3"))
        listaNiveis.Add(New DTOPOCENiveisEnsino(4, "3º Ciclo do Ensino Básico", "4"))
        listaNiveis.Add(New DTOPOCENiveisEnsino(5, "Ensino Secundário", "5"))

        Return listaNiveis

    End Function

    ''' <summary>
    ''' Returns the GetNiveis catalogue filtered to the ids in NiveisAIncluir. When the caller
    ''' passes Nothing, that set is built from the level ids EscolaService reports in use for the
    ''' year, flattening the dictionary's value lists and dropping duplicates.
    ''' </summary>
    Function GetNiveisDisponiveisNoAno(NaoAplicavel As Boolean, AnoLectivo As Integer, TemAlunos As Boolean, TemProfissional As Boolean, TemRecorrente As Boolean, TemEFA As Boolean, Optional NiveisAIncluir As IEnumerable(Of Integer) = Nothing) As List(Of DTOPOCENiveisEnsino)

        If IsNothing(NiveisAIncluir) Then
            NiveisAIncluir = (From p In New EscolaService().DaNiveisEnsinoEmUsoNoAno(AnoLectivo, True, TemAlunos, TemProfissional, TemRecorrente, TemEFA).Values
                              From x In p
                              Select x).Distinct
        End If


        ' From 2018 the not-applicable mode is forced, whatever the caller passed. -99 is added to
        ' the filter set so that the one entry GetNiveis then returns survives RemoveAll. Example:
        ' year 2019 with levels {1,2} in use gives only [-99]; year 2017, NaoAplicavel false and
        ' {1,2} in use gives levels 1 and 2.
        If AnoLectivo >= 2018 Then NaoAplicavel = True
        If NaoAplicavel Then
            NiveisAIncluir = NiveisAIncluir.Union({-99})
        End If
        Dim NiveisReturn = GetNiveis(NaoAplicavel)
        ' RemoveAll keeps catalogue order, so the result follows the order of GetNiveis, not the
        ' order of the filter set.
        NiveisReturn.RemoveAll(Function(x) Not NiveisAIncluir.Contains(x._PKNivelEnsino))
        Return NiveisReturn


    End Function

    ''' <summary>
    ''' Obtem os Tipos do Custo em função do codigo de POCE de segundo nivel
    ''' </summary>
    ''' <param name="CodigoPocSegundoNivel"></param>
    ''' <param name="AnoLetivo"></param>
    ''' <returns></returns>
    Function GetTipoCustos(CodigoPocSegundoNivel As String, AnoLetivo As Integer) As List(Of DTOPOCECustoNaoImputados)
        Dim lista = New List(Of DTOPOCECustoNaoImputados)
        ' The GetTipos catalogue is merged with the rows stored for this second-level code and
        ' year, matched on type id. A stored row supplies its PK, account code and provisional
        ' code. Without one, PK stays 0, the account code is empty and the provisional code is the
        ' catalogue code, which AtribuirCodigosContas later saves as the account code.
        Dim ListaGravados = GetTipoCustosGravados(CodigoPocSegundoNivel, AnoLetivo)

        Dim Count = 1
        For Each aItem In GetTipos(AnoLetivo)
            Dim PK = 0
            Dim CodigoConta = ""
            Dim codigoCtaProvisorio = aItem._CodigoConta
            ' If several stored rows share a type id, only the first one returned by the query is
            ' used.
            Dim itemGravado = ListaGravados.FirstOrDefault(Function(x) x._FKTipoCusto = aItem._PKNivelEnsino)

            If itemGravado IsNot Nothing Then
                PK = itemGravado._PKPOCETipoCusto
                CodigoConta = itemGravado._CodigoConta
                codigoCtaProvisorio = itemGravado._CodigoContaProvisorio
            End If
            lista.Add(New DTOPOCECustoNaoImputados(PK, aItem._PKNivelEnsino, aItem._NomeNivelEnsino, CodigoConta, codigoCtaProvisorio))
            Count += 1

        Next

        Return lista
    End Function

    ''' <summary>
    ''' Obtem os Tipos de custos que estao gravadaos em DB
    ''' </summary>
    ''' <param name="CodigoPocSegundoNivel"></param>
    ''' <param name="AnoLetivo"></param>
    ''' <returns></returns>
    Private Function GetTipoCustosGravados(CodigoPocSegundoNivel As String, AnoLetivo As Integer) As List(Of DTOPOCECustoNaoImputados)
        Dim lista = New List(Of DTOPOCECustoNaoImputados)
        ' Reads every stored cost-type row for the code and year. DataRows.Try receives 0 or an
        ' empty string as the default for each column. The one column CodigoPOCTipoCusto fills
        ' both the account code and the provisional code arguments.
        Dim ds = DB.Select.From(D_POCECustosNaoImput.Schema).
                 Where(D_POCECustosNaoImput.Columns.CodigoPOCESeguncoNivel).IsEqualTo(CodigoPocSegundoNivel).
                 And(D_POCECustosNaoImput.Columns.AnoLetivo).IsEqualTo(AnoLetivo).
                 ExecuteDataSet
        For Each dr As DataRow In ds.Tables(0).Rows
            lista.Add(New DTOPOCECustoNaoImputados(DataRows.Try(Of Integer)(dr, "PK_PoceCustoNaoImputado", 0),
                                                   DataRows.Try(Of Integer)(dr, "TipoCustoNaoImput", 0),
                                                   DataRows.Try(Of String)(dr, "DescricaoTipoCusto", ""),
                                                   DataRows.Try(Of String)(dr, "CodigoPOCTipoCusto", ""),
                                                   DataRows.Try(Of String)(dr, "CodigoPOCTipoCusto", "")))
        Next

        Return lista
    End Function

    ''' <summary>
    ''' Obtem todas as parametrizações de contas relativamente a condificação de Poce, de um Tipo de Custo
    ''' </summary>
    ''' <param name="CodigoPocSegundoNivel"></param>
    ''' <param name="IDTipoCusto"></param>
    ''' <param name="AnoLetivo"></param>
    ''' <returns></returns>
    Function GetTipoCustoTipoEnsino(CodigoPocSegundoNivel As String, IDTipoCusto As Integer, AnoLetivo As Integer,
                                    TemAlunos As Boolean, TemProfissional As Boolean, TemRecorrente As Boolean, TemEFA As Boolean) As List(Of DTOPOCECustoNaoImputadoTipoEnsino)
        Dim lista = New List(Of DTOPOCECustoNaoImputadoTipoEnsino)
        ' Same merge as GetTipoCustos, one level down: catalogue levels for the year are matched
        ' to stored level rows on the level id.
        Dim listaGravados = GetTipoCustoTipoEnsinoGravadas(CodigoPocSegundoNivel, IDTipoCusto, AnoLetivo)
        Dim Count = 1
        ' Type 1 is always in not-applicable mode, and from 2018 every type is. In that mode the
        ' only level returned is -99. Example: type 1 in 2017 gives [-99]; type 2 in 2017 gives
        ' the levels in use that year.
        Dim NaoAplicavel As Boolean = (IDTipoCusto = 1)
        If AnoLetivo >= 2018 Then
            NaoAplicavel = True
        End If

        ' Passing Nothing makes GetNiveisDisponiveisNoAno derive the in-use levels from
        ' EscolaService. A normal level not in use that year is left out even when a stored row
        ' exists for it.
        For Each aItem In GetNiveisDisponiveisNoAno(NaoAplicavel, AnoLetivo, TemAlunos, TemProfissional, TemRecorrente, TemEFA, Nothing)
            Dim PK = 0
            Dim CodigoConta = ""
            Dim codigoCtaProvisorio = aItem._CodigoConta
            Dim itemGravado = listaGravados.FirstOrDefault(Function(x) x._FKNivelEnsino = aItem._PKNivelEnsino)

            If itemGravado IsNot Nothing Then
                PK = itemGravado._PKPOCETipoCustoTipoEns
                CodigoConta = itemGravado._CodigoConta
                codigoCtaProvisorio = itemGravado._CodigoContaProvisorio
            End If
            lista.Add(New DTOPOCECustoNaoImputadoTipoEnsino(PK, aItem._PKNivelEnsino, aItem._NomeNivelEnsino, CodigoConta, codigoCtaProvisorio))
            Count += 1

        Next

        Return lista
    End Function

    ''' <summary>
    ''' Obtem as contas de Custos 
    ''' </summary>
    ''' <param name="CodigoPocSegundoNivel"></param>
    ''' <param name="AnoLetivo"></param>
    ''' <returns></returns>
    Private Function GetTipoCustoTipoEnsinoGravadas(CodigoPocSegundoNivel As String, IDTipoCusto As Integer, AnoLetivo As Integer) As List(Of DTOPOCECustoNaoImputadoTipoEnsino)
        Dim lista = New List(Of DTOPOCECustoNaoImputadoTipoEnsino)
        ' Joins each level row to its parent cost-type row so that type, year and second-level
        ' code can filter it. As in the cost-type read, the one code column fills both account
        ' code arguments.
        Dim ds = DB.Select(D_POCECustosNaoImputTipoEnsino.Columns.PK_PoceCustosNaoImputTipoEnsino,
                           D_POCECustosNaoImputTipoEnsino.Columns.FK_NivelEnsino,
                           D_POCECustosNaoImputTipoEnsino.Columns.NomeNivelEnsino,
                           D_POCECustosNaoImputTipoEnsino.Columns.CodigoPOCCustoNaoImputTipoEns).
                 From(D_POCECustosNaoImputTipoEnsino.Schema).
                 InnerJoin(D_POCECustosNaoImput.PK_PoceCustoNaoImputadoColumn, D_POCECustosNaoImputTipoEnsino.FK_PoceCustoNaoImputadoColumn).
                 Where(D_POCECustosNaoImput.Columns.TipoCustoNaoImput).IsEqualTo(IDTipoCusto).
                 And(D_POCECustosNaoImput.Columns.AnoLetivo).IsEqualTo(AnoLetivo).
                 And(D_POCECustosNaoImput.Columns.CodigoPOCESeguncoNivel).IsEqualTo(CodigoPocSegundoNivel).
                 ExecuteDataSet
        For Each dr As DataRow In ds.Tables(0).Rows
            lista.Add(New DTOPOCECustoNaoImputadoTipoEnsino(DataRows.Try(Of Integer)(dr, "PK_PoceCustosNaoImputTipoEnsino", 0),
                                                   DataRows.Try(Of Integer)(dr, "FK_NivelEnsino", 0),
                                                   DataRows.Try(Of String)(dr, "NomeNivelEnsino", ""),
                                                   DataRows.Try(Of String)(dr, "CodigoPOCCustoNaoImputTipoEns", ""),
                                                   DataRows.Try(Of String)(dr, "CodigoPOCCustoNaoImputTipoEns", "")))
        Next

        Return lista
    End Function

    Function GetTipoCustoTipoEnsinoCustos(CodigoPocSegundoNivel As String, IDNivelEnsino As Integer, IDTipoCusto As Integer, AnoLetivo As Integer) As List(Of DTOPOCETipoEnsinoCustos)
        Dim lista = New List(Of DTOPOCETipoEnsinoCustos)
        Dim listaGravados = GetTipoCustoTipoEnsinoCustosGravados(CodigoPocSegundoNivel, IDNivelEnsino, IDTipoCusto, AnoLetivo)
        Dim lstItems = New Dictionary(Of String, Tuple(Of String, String))
        ' For type 1 from 2018 only "Pessoal Docente" is listed; every other combination lists all
        ' five categories. IDNivelEnsino affects only which stored rows are read, not this
        ' catalogue. Example: type 1 in 2019 gives one entry; type 9 in 2019 gives five.
        If AnoLetivo >= 2018 And IDTipoCusto = 1 Then
            lstItems.Add("1", Tuple.Create("Pessoal Docente", "1"))

        Else
            lstItems.Add("1", Tuple.Create("Pessoal Docente", "1"))
            lstItems.Add("2", Tuple.Create("Pessoal N/ Docente", "2"))
            lstItems.Add("3", Tuple.Create("Funcionamento", "3"))
            lstItems.Add("4", Tuple.Create("Amortizações", "4"))
            lstItems.Add("5", Tuple.Create("Outros", "5"))
        End If

        For Each aItem In lstItems.Keys
            Dim PK = 0
            Dim CodigoConta As String = ""
            ' Stored rows are matched on the category code string. Unmatched categories come back
            ' with PK 0 and an empty account code, and the catalogue code is passed as the last
            ' constructor argument.
            Dim itemGravado = listaGravados.FirstOrDefault(Function(x) x._TipoCusto = aItem)

            If itemGravado IsNot Nothing Then
                PK = itemGravado._PKPOCECusto
                CodigoConta = itemGravado._CodigoConta
            End If
            lista.Add(New DTOPOCETipoEnsinoCustos(PK, aItem, lstItems(aItem).Item1, CodigoConta, lstItems(aItem).Item2))

        Next

        Return lista
    End Function
    Private Function GetTipoCustoTipoEnsinoCustosGravados(CodigoPocSegundoNivel As String, IDNivelEnsino As Integer, IDTipoCusto As Integer, AnoLetivo As Integer) As List(Of DTOPOCETipoEnsinoCustos)
        Dim lista = New List(Of DTOPOCETipoEnsinoCustos)
        ' Two joins climb from category row to level row to cost-type row, so level id, year,
        ' second-level code and type id together pick the categories under one level of one type.
        Dim ds = DB.Select(D_POCECustosNaoImputTipoEnsCusto.Columns.PK_CustosNaoImputTipoEnsCusto,
                           D_POCECustosNaoImputTipoEnsCusto.Columns.TipoCusto,
                           D_POCECustosNaoImputTipoEnsCusto.Columns.NomeCusto,
                           D_POCECustosNaoImputTipoEnsCusto.Columns.CodigoPOCCusto).
                 From(D_POCECustosNaoImputTipoEnsCusto.Schema).
                 InnerJoin(D_POCECustosNaoImputTipoEnsino.PK_PoceCustosNaoImputTipoEnsinoColumn, D_POCECustosNaoImputTipoEnsCusto.FK_PoceCustosNaoImputTipoEnsinoColumn).
                 InnerJoin(D_POCECustosNaoImput.PK_PoceCustoNaoImputadoColumn, D_POCECustosNaoImputTipoEnsino.FK_PoceCustoNaoImputadoColumn).
                 Where(D_POCECustosNaoImputTipoEnsino.Columns.FK_NivelEnsino).IsEqualTo(IDNivelEnsino).
                 And(D_POCECustosNaoImput.Columns.AnoLetivo).IsEqualTo(AnoLetivo).
                 And(D_POCECustosNaoImput.Columns.CodigoPOCESeguncoNivel).IsEqualTo(CodigoPocSegundoNivel).
                 And(D_POCECustosNaoImput.Columns.TipoCustoNaoImput).IsEqualTo(IDTipoCusto).
                 ExecuteDataSet
        For Each dr As DataRow In ds.Tables(0).Rows
            lista.Add(New DTOPOCETipoEnsinoCustos(DataRows.Try(Of Integer)(dr, "PK_CustosNaoImputTipoEnsCusto", 0),
                                                  DataRows.Try(Of String)(dr, "TipoCusto", ""),
                                                  DataRows.Try(Of String)(dr, "NomeCusto", ""),
                                                  DataRows.Try(Of String)(dr, "CodigoPOCCusto", ""),
                                                  DataRows.Try(Of String)(dr, "CodigoPOCCusto", "")))
        Next

        Return lista
    End Function

#End Region

#Region "Save's"
    ''' <summary>
    ''' Builds the record object from PK, sets its fields and saves it with the user name.
    ''' CodigoConta is stored in CodigoPOCTipoCusto, the column the read-back uses for both codes.
    ''' The key read after Save is returned, and AtribuirCodigosContas uses it as the parent key of
    ''' level rows.
    ''' </summary>
    Private Function SavePOCETipoCustos(PK As Integer, AnoLetivo As Integer, CodigoPocSegundoNivel As String,
                                        IDTipoCusto As Integer, DescricaoTipoCusto As String, CodigoConta As String, UtilizadorLOG As String) As Integer
        Dim dal = New D_POCECustosNaoImput(PK)

        dal.AnoLetivo = AnoLetivo
        dal.CodigoPOCESeguncoNivel = CodigoPocSegundoNivel
        dal.TipoCustoNaoImput = IDTipoCusto
        dal.CodigoPOCTipoCusto = CodigoConta
        dal.DescricaoTipoCusto = DescricaoTipoCusto
        dal.Save(UtilizadorLOG)
        Return dal.PK_PoceCustoNaoImputado
    End Function

    ''' <summary>
    ''' Same pattern for a level row. FKPoceTipoCusto links it to its cost type, and the returned
    ''' key becomes the parent key of category rows.
    ''' </summary>
    Private Function SavePOCETipoCustoTipoEnsino(PK As Integer, FKPoceTipoCusto As Integer, FKNivelEnsino As Integer,
                                                 CodigoPOCNivelEnsino As String, NomeNivelEnsino As String, UtilizadorLOG As String) As Integer

        Dim dal = New D_POCECustosNaoImputTipoEnsino(PK)
        dal.FK_PoceCustoNaoImputado = FKPoceTipoCusto
        dal.FK_NivelEnsino = FKNivelEnsino
        dal.CodigoPOCCustoNaoImputTipoEns = CodigoPOCNivelEnsino
        dal.NomeNivelEnsino = NomeNivelEnsino
        dal.Save(UtilizadorLOG)
        Return dal.PK_PoceCustosNaoImputTipoEnsino
    End Function

    ''' <summary>
    ''' Bottom level of the tree, so no key is returned; the row is linked to its level through
    ''' FKPoceTipoCustoTipoEnsino.
    ''' </summary>
    Private Sub SavePOCETipoCustoTipoEnsinoCusto(PK As Integer, FKPoceTipoCustoTipoEnsino As Integer, TipoCusto As String,
                                                 NomeCusto As String, CodigoPOCCusto As String, UtilizadorLOG As String)
        Dim dal = New D_POCECustosNaoImputTipoEnsCusto(PK)
        dal.FK_PoceCustosNaoImputTipoEnsino = FKPoceTipoCustoTipoEnsino
        dal.TipoCusto = TipoCusto
        dal.NomeCusto = NomeCusto
        dal.CodigoPOCCusto = CodigoPOCCusto
        dal.Save(UtilizadorLOG)
    End Sub
#End Region

    ''' <summary>
    ''' Confirmar as contas
    ''' </summary>
    ''' <param name="CodigoPocSegundoNivel"></param>
    ''' <param name="AnoLetivo"></param>
    ''' <param name="IDTipoCusto"></param>
    ''' <param name="UtilizadorLog"></param>
    Public Sub AtribuirCodigosContas(CodigoPocSegundoNivel As String, AnoLetivo As Integer, IDTipoCusto As Integer, UtilizadorLog As String, TemInovarAlunos As Boolean, TemInovarProfissional As Boolean, TemEFA As Boolean, TemRecorrente As Boolean)
        ' Only the entry for IDTipoCusto is processed. Each id appears once in the GetTipos
        ' catalogue, so at most one entry matches. An id not in that year's catalogue, such as 2
        ' from 2018 on, saves nothing.
        For Each item In GetTipoCustos(CodigoPocSegundoNivel, AnoLetivo).Where(Function(x) x._FKTipoCusto = IDTipoCusto)
            Dim PKPoceCusto As Integer = item._PKPOCETipoCusto
            ' Only missing rows (PK 0) are written, with the provisional code as the account code.
            ' Existing rows keep their stored values, so a repeat run adds only what is still
            ' missing.
            If PKPoceCusto = 0 Then
                PKPoceCusto = SavePOCETipoCustos(0, AnoLetivo, CodigoPocSegundoNivel, IDTipoCusto, item._DescricaoTipoCusto, item._CodigoContaProvisorio, UtilizadorLog)
            End If
            ' The parent key must be known first: level rows are read by joining on a stored
            ' parent, so for a newly saved cost type every level comes back with PK 0. The flags
            ' are passed in GetTipoCustoTipoEnsino's order, which differs from the order of this
            ' method's parameters.
            For Each itemTP In GetTipoCustoTipoEnsino(CodigoPocSegundoNivel, item._FKTipoCusto, AnoLetivo, TemInovarAlunos, TemInovarProfissional, TemRecorrente, TemEFA)
                Dim PKPoceTipoEnsino As Integer = itemTP._PKPOCETipoCustoTipoEns
                If PKPoceTipoEnsino = 0 Then
                    PKPoceTipoEnsino = SavePOCETipoCustoTipoEnsino(0, PKPoceCusto, itemTP._FKNivelEnsino, itemTP._CodigoContaProvisorio, itemTP._NomeNivelEnsino, UtilizadorLog)
                End If
                ' Categories are read per level id, and any new ones are saved under the level key
                ' found or created just above.
                For Each itemtpc In GetTipoCustoTipoEnsinoCustos(CodigoPocSegundoNivel, itemTP._FKNivelEnsino, IDTipoCusto, AnoLetivo)
                    Dim PKPoceTC As Integer = itemtpc._PKPOCECusto
                    If PKPoceTC = 0 Then
                        SavePOCETipoCustoTipoEnsinoCusto(0, PKPoceTipoEnsino, itemtpc._TipoCusto, itemtpc._NomeCusto, itemtpc._CodigoContaProvisorio, UtilizadorLog)
                    End If
                Next
            Next
        Next

    End Sub

    ''' <summary>
    ''' Returns the latest modification time of the category rows for the year, across every cost
    ''' type and second-level code, as display text.
    ''' </summary>
    Function getLogTipoCustoTipoEnsinoCustos(AnoLetivo As Integer) As String
        Dim ds = DB.Select("MAX (" & D_POCECustosNaoImputTipoEnsCusto.ModifiedOnColumn.QualifiedName & ") AS Ultimo ").
                 From(D_POCECustosNaoImputTipoEnsCusto.Schema).
                 InnerJoin(D_POCECustosNaoImputTipoEnsino.PK_PoceCustosNaoImputTipoEnsinoColumn, D_POCECustosNaoImputTipoEnsCusto.FK_PoceCustosNaoImputTipoEnsinoColumn).
                 InnerJoin(D_POCECustosNaoImput.PK_PoceCustoNaoImputadoColumn, D_POCECustosNaoImputTipoEnsino.FK_PoceCustoNaoImputadoColumn).
                 Where(D_POCECustosNaoImput.Columns.AnoLetivo).IsEqualTo(AnoLetivo).
                 ExecuteDataSet

        ' An aggregate query with no matching rows gives one row with a null value. That case and
        ' the case of no row both return an empty string.
        If ds.Tables(0).Rows.Count = 0 Then
            Return ""
        End If
        If ds.Tables(0).Rows(0)(0) Is DBNull.Value Then
            Return ""
        End If
        ' The DateTime is joined to the text through VB's default string conversion, so its format
        ' follows the current culture.
        Return "Ultima atualização em " & DataRows.Try(Of DateTime)(ds.Tables(0).Rows(0), "Ultimo", New DateTime(1900, 1, 1))

    End Function


End Class
End Namespace
