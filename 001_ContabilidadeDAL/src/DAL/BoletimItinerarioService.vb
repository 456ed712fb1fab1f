' Reads, prunes, saves and deletes the itinerary bulletin rows for one school, fiscal year and
' month. GetListaItinerario loads the rows and then enriches each DTO with two batched lookups:
' charge records, for the RDF number and payment date, and staff records, for the process number
' and name. RemoveOsQueNaoEstaoPresentes and SaveItinerario work together to sync a submitted list
' with the table. Rows whose key is missing from the list are deleted. Each item is written back
' and receives its generated key.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Collections
Imports MilaLia.Core.Extensions.Data
Imports SubSonic
Imports Pessoal = InovarDal.DALPESSOAL.Pessoal

Namespace DAL
Public Class BoletimItinerarioService
    ''' <summary>
    ''' Builds the list in two passes so that the charge and staff data come from one query each,
    ''' not one per row.
    ''' </summary>
    Public Function GetListaItinerario(idEscola As Integer, anoEconomico As Integer,
                                       mes As Integer) As List(Of DTOItinerario)
        Dim lstInfo As New List(Of DTOItinerario)

        Dim dt1 As DataTable = DB.Select.From(M_BoletimItinerario.Schema).
                Where(M_BoletimItinerario.Columns.AnoEconomico).IsEqualTo(anoEconomico).
                And(M_BoletimItinerario.Columns.FK_Escola).IsEqualTo(idEscola).
                And(M_BoletimItinerario.Columns.Mes).IsEqualTo(mes).
                ExecuteDataSet.Tables(0)

        '--cirar lista de encargos (dicionario de chave primiria para objt encargo) 
        Dim lstItem As New List(Of Integer)

        Dim lstFornecedor As New List(Of Integer)

        ' Each DTO starts with process 0, an empty name, RDF numbers 0 and no payment dates. These
        ' stay as they are unless the lookups below find a match.
        For Each row1 As DataRow In dt1.Rows

            Dim pk As Integer = row1.Try(M_BoletimItinerario.Columns.PK_BoletimItinerario, 0)
            Dim fkPess As Integer = row1.Try(M_BoletimItinerario.Columns.FkPessoal, 0)
            Dim fkFor As Integer = row1.Try(M_BoletimItinerario.Columns.FkFornecedor, 0)

            Dim processo As Integer = 0
            Dim nome As String = ""

            Dim fkEncargoCusto As Integer = row1.Try(M_BoletimItinerario.Columns.FkEncargoCusto, 0)
            Dim fkEncargoTransp As Integer = row1.Try(M_BoletimItinerario.Columns.FkEncargoTransporte, 0)

            Dim RDFcusto As Integer = 0
            Dim RDFtransporte As Integer = 0

            Dim km As Double = row1.Try(Of Double)(M_BoletimItinerario.Columns.Km, 0)

            Dim valorKM As Double = row1.Try(Of Double)(M_BoletimItinerario.Columns.ValorKm, 0)

            Dim valorCusto As Double = row1.Try(Of Double)(M_BoletimItinerario.Columns.ValorCusto, 0)

            Dim valorTotalTransp As Double = row1.Try(Of Double)(M_BoletimItinerario.Columns.ValorTotalTranporte, 0)

            Dim outrasDespesas As Double = row1.Try(Of Double)(M_BoletimItinerario.Columns.OutrasDespTranporte, 0)

            lstInfo.Add(New DTOItinerario(pk, processo, nome, valorCusto,
              RDFcusto, km, valorKM, valorTotalTransp, RDFtransporte, fkPess,
              fkEncargoCusto, fkEncargoTransp, fkFor, Nothing, Nothing, outrasDespesas))

            ' Only positive charge keys are collected, so a row with custo 7 and transporte 0 adds
            ' just 7.
            If fkEncargoCusto > 0 Then
                lstItem.Add(fkEncargoCusto)
            End If
            If fkEncargoTransp > 0 Then
                lstItem.Add(fkEncargoTransp)
            End If
            ' The staff key is added for every row, even when it is 0, so this list is non-empty
            ' whenever any row was read.
            lstFornecedor.Add(fkPess)
        Next

        '--buscar os encargos
        Dim mapEncargos As New Dictionary(Of Integer, DTOEncargo)
        If lstItem.Count > 0 Then
            Dim oEncargosDal As New EncargosService
            Dim lstEnc = oEncargosDal.GetEncargo(lstItem, False)

            ' Two rows can point at the same charge, so the batch may repeat it. Duplicate keys
            ' are dropped rather than throwing.
            mapEncargos = lstEnc.ToDictionaryIgnoreDuplicates(Function(x) x.PK_Encargo, Function(y) y)
        End If

        '--dados do fornecedor
        Dim mapFornecedor As New Dictionary(Of Integer, Tuple(Of Integer, String))

        If lstFornecedor.Count > 0 Then
            ' The SELECT is built without a filter, and the WHERE ... IN clause is appended as
            ' text. BuildIN turns the collected keys into the list of values.
            Dim query As String = InovarDal.DALPESSOAL.DB.Select(Pessoal.Columns.Pk_Pessoal, Pessoal.Columns.Numproc,
                                                            Pessoal.Columns.Nome).From(Pessoal.Schema).BuildSqlStatement()
            query = query & "WHERE " & Pessoal.Columns.Pk_Pessoal & " IN " & UtilService.BuildIN(lstFornecedor, "")

            Dim dtColabo As DataTable = SQL.Q(SubsonicProviderHelpers.Pessoal, query, SQL.EmptyParam)
            For Each row1 As DataRow In dtColabo.Rows
                Dim pk As Integer = row1.Try(Pessoal.Columns.Pk_Pessoal, 0)
                Dim processo As Integer = row1.Try(Pessoal.Columns.Numproc, 0)
                Dim nome As String = row1.Try(Pessoal.Columns.Nome)
                ' The keyed assignment overwrites any earlier entry, so a repeated staff key
                ' cannot raise an error.
                mapFornecedor(pk) = Tuple.Create(processo, nome)
            Next
        End If
        '--transf dados do objeto de dados para o de negocios
        If mapEncargos.Count > 0 OrElse mapFornecedor.Count > 0 Then
            For Each it In lstInfo

                ' The cost charge and the transport charge are matched separately. One row can get
                ' an RDF from either, both or neither.
                If mapEncargos.ContainsKey(it.FkEncargoCusto) Then
                    Dim oEncarg = mapEncargos(it.FkEncargoCusto)

                    it.RDFcusto = oEncarg.Numero_RDF

                    ' The payment date is copied only when it parses as a date. Otherwise the DTO
                    ' field keeps its earlier value.
                    If IsDate(oEncarg.Data_Pagamento) Then
                        it.DataPagCusto = UtilService.CDateMinha(oEncarg.Data_Pagamento)
                    End If
                End If

                If mapEncargos.ContainsKey(it.FkEncargoTransporte) Then
                    Dim oEncarg = mapEncargos(it.FkEncargoTransporte)

                    it.RDFtransporte = oEncarg.Numero_RDF

                    If IsDate(oEncarg.Data_Pagamento) Then
                        it.DataPagTransp = UtilService.CDateMinha(oEncarg.Data_Pagamento)
                    End If

                End If

                If mapFornecedor.ContainsKey(it.FkPessoal) Then
                    Dim oPessoa = mapFornecedor(it.FkPessoal)
                    it.Nome = oPessoa.Item2

                    it.Processo = oPessoa.Item1
                End If
            Next

        End If

        Return lstInfo
    End Function

    ''' <summary>
    ''' Deletes the stored rows for the period whose key does not appear in the list. For example,
    ''' with stored keys {10, 11, 12} and list keys {10, 12, 0}, only 11 is deleted. An empty list
    ''' removes every row of that school, year and month.
    ''' </summary>
    Public Sub RemoveOsQueNaoEstaoPresentes(lst As List(Of DTOItinerario), idEscola As Integer,
                                      anoEconomico As Integer, mes As Integer)

        Dim dt1 As DataTable = DB.Select(M_BoletimItinerario.Columns.PK_BoletimItinerario).
                From(M_BoletimItinerario.Schema).
                Where(M_BoletimItinerario.Columns.AnoEconomico).IsEqualTo(anoEconomico).
                And(M_BoletimItinerario.Columns.FK_Escola).IsEqualTo(idEscola).
                And(M_BoletimItinerario.Columns.Mes).IsEqualTo(mes).
                ExecuteDataSet.Tables(0)

        Dim lstGuardados As List(Of Integer) = DataTables.ColumnAsList(dt1, M_BoletimItinerario.Columns.PK_BoletimItinerario)

        Dim lstParaExcluir As New List(Of Integer)

        '--obter so os ids dos que vieram
        Dim idItensForm As New HashSet(Of Integer)(lst.Select(Function(x) x.Pk_Itinerario))

        For Each idGR In lstGuardados
            If Not idItensForm.Contains(idGR) Then
                lstParaExcluir.Add(idGR)
            End If
        Next

        ' The DELETE is issued only when at least one key must go, which avoids running it with an
        ' empty IN list.
        If lstParaExcluir.Count > 0 Then
            '--se ouver anulados , excluir os mesmos

            Dim query As String = "DELETE FROM " & DALContab.Tables.M_BoletimItinerario &
                " WHERE " & M_BoletimItinerario.Columns.PK_BoletimItinerario &
                " IN " & UtilService.BuildIN(lstParaExcluir, "")

            SQL.X(SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)
        End If
    End Sub

    ''' <summary>
    ''' Writes one DTO onto the record loaded by its key and saves it with the user name. It then
    ''' stores the resulting key back into the DTO. Because of that write-back, a list saved before
    ''' calling RemoveOsQueNaoEstaoPresentes keeps its new rows.
    ''' </summary>
    Public Function SaveItinerario(idEscola As Integer, anoEconomico As Integer, mes As Integer,
                                ByRef info As DTOItinerario, utilizadorLOG As String) As Integer
        Dim oItem As New M_BoletimItinerario(info.Pk_Itinerario)

        oItem.ANOECONOMICO = anoEconomico
        oItem.FK_ESCOLA = idEscola
        oItem.FkEncargoCusto = info.FkEncargoCusto
        oItem.FkEncargoTransporte = info.FkEncargoTransporte
        ' The record's FkFornecedor is taken from the DTO's FkFornecedorPessoal field.
        oItem.FkFornecedor = info.FkFornecedorPessoal
        oItem.FkPessoal = info.FkPessoal
        oItem.Km = info.Km
        oItem.ValorCusto = info.ValorCusto
        oItem.ValorKm = info.ValorKm
        oItem.ValorTotalTranporte = info.ValorTotalTranporte
        oItem.Mes = mes
        oItem.OutrasDespTranporte = info.OutrasDespesas

        oItem.Save(utilizadorLOG)

        ' The key is read after Save, so the caller gets the value the record holds once it is
        ' persisted.
        info.Pk_Itinerario = oItem.PK_BoletimItinerario

        Return oItem.PK_BoletimItinerario
    End Function

    ''' <summary>
    ''' Removes a single row by key through the record class, independent of school, year or month.
    ''' </summary>
    Public Sub DeleteItinerario(pkItinerario As Integer)
        M_BoletimItinerario.Delete(pkItinerario)
    End Sub

End Class
End Namespace
