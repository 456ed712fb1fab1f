' Reads and writes client records and converts database rows into DTOCliente objects. It also
' decides whether a client is locked. A client is locked when uncollected revenues or charges
' point to it. It is also locked when an account code is built from "211" or "2181" followed by
' its NIF. GetListaIdsClientesNaoPodeEditar reuses GetClientes and that same prefix rule.
' DeleteCliente writes a log entry before it removes the row.
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core.Extensions.Data.DataRows
Imports MilaLia.Core.Extensions.Data.DataTables
Imports MilaLia.Core.SQL

Namespace DAL
Public Class ClientesService

    ''' <summary>
    ''' Returns every client, ordered by name. R.Try replaces a missing column value with 0, an
    ''' empty string or False, so each row yields one DTO.
    ''' </summary>
    Public Function GetClientes() As List(Of DTOCliente)
        Dim listDTO As New List(Of DTOCliente)
        Dim DataTable As DataTable = DB.Select.From(M_Clientes.Schema) _
                                                     .OrderAsc(M_Clientes.Columns.Nome) _
                                                     .ExecuteDataSet.Tables(0)
        For Each R As DataRow In DataTable.Rows
            Dim PK As Integer = R.Try(M_Clientes.Columns.PK_Clientes, 0)
            Dim Nome As String = R.Try(M_Clientes.Columns.Nome, "")
            Dim NIF As String = R.Try(M_Clientes.Columns.NIF, "")
            Dim Status As Boolean = R.Try(M_Clientes.Columns.Ativo, False)

            listDTO.Add(New DTOCliente(PK, Nome, NIF, Status))
        Next

        Return listDTO
    End Function

    ''' <summary>
    ''' Copies the DTO onto the record loaded by PkCliente and saves it under the given user. It
    ''' then writes the resulting key back into the DTO, so the caller's object and the return value
    ''' agree.
    ''' </summary>
    Public Function SaveCliente(Cli As DTOCliente, UtilizadorLOG As String) As Integer
        Dim DAL As New M_Clientes(Cli.PkCliente)
        DAL.Nome = Cli.NomeCliente
        DAL.NIF = Cli.NIF
        DAL.Ativo = Cli.Ativo
        DAL.Save(UtilizadorLOG)

        Cli.PkCliente = DAL.PK_Clientes

        Return DAL.PK_Clientes
    End Function

    ''' <summary>
    ''' Builds the DTO straight from the record loaded by IdCliente. The record's existence is not
    ''' checked.
    ''' </summary>
    Public Function GetCliente(IdCliente As Integer) As DTOCliente
        Dim DAL As New M_Clientes(IdCliente)

        Return New DTOCliente(DAL.PK_Clientes, DAL.Nome, DAL.NIF, DAL.Ativo)
    End Function

    Public Function ExisteClienteNIF(NIF As String) As Boolean
        ' TOP 1 is enough because only whether any row exists matters.
        Dim DT As DataTable = DB.Select("TOP 1 " & M_Clientes.Columns.PK_Clientes) _
                                                 .From(M_Clientes.Schema) _
                                                 .Where(M_Clientes.Columns.NIF) _
                                                 .IsEqualTo(NIF) _
                                                 .ExecuteDataSet.Tables(0)
        Return (DT.Rows.Count > 0)
    End Function

    ''' <summary>
    ''' Excludes the client's own row, so editing client 5 while keeping its NIF returns False
    ''' unless another client has that NIF.
    ''' </summary>
    Public Function ExisteClienteNIF(IdCliente As Integer, NIF As String) As Boolean
        Dim DT As DataTable = DB.Select("TOP 1 " & M_Clientes.Columns.PK_Clientes) _
                                           .From(M_Clientes.Schema) _
                                           .Where(M_Clientes.Columns.PK_Clientes).IsNotEqualTo(IdCliente) _
                                           .And(M_Clientes.Columns.NIF).IsEqualTo(NIF) _
                                           .ExecuteDataSet.Tables(0)
        Return (DT.Rows.Count > 0)
    End Function

    ''' <summary>
    ''' The NIF forms part of account codes. For example, NIF 123 gives "211123" and "2181123". If
    ''' either code exists in the given fiscal year, the change is refused.
    ''' </summary>
    Public Function PodeAlterarNIFCliente(NIF As String, anoEconomico As Integer) As Boolean
        Dim CT As New ContasService
        Dim conta_211 As String = "211" & NIF
        Dim conta_21811 As String = "2181" & NIF

        If CT.CheckCodigoContaJaExiste(conta_211, anoEconomico) Then Return False
        If CT.CheckCodigoContaJaExiste(conta_21811, anoEconomico) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Returns the reasons that block removal, and an empty list means removal may proceed. Id 0
    ''' returns the empty list without querying.
    ''' </summary>
    Public Function PodeRemoverCliente(FkCliente As Integer) As List(Of String)
        Dim listErros As New List(Of String)

        If FkCliente = 0 Then Return listErros

        ' The record is loaded by the first row whose FK_Cliente matches. IsNew being False means
        ' at least one linked row exists.
        Dim DAL As New M_ReceitasNaoCobradas(M_ReceitasNaoCobradas.Columns.FK_Cliente, FkCliente)
        If Not DAL.IsNew Then listErros.Add("O Cliente está associado a Liquidações")

        Dim DAL1 As New M_Encargo(M_Encargo.Columns.Fk_Cliente, FkCliente)
        If Not DAL1.IsNew Then listErros.Add("O Cliente está associado a Compromissos Extra-Orçamentais")


        Return listErros
    End Function

    Public Sub DeleteCliente(IdCliente As Integer, UtilizadorLOG As String)
        If IdCliente = 0 Then Exit Sub

        ' The record is loaded before deletion so the log text can still include the name and NIF.
        ' The log is filed under the current calendar year.
        Dim DAL As New M_Clientes(IdCliente)

        Dim txtLog As String = "Apagou o cliente PK:" & IdCliente & " Nome:" & DAL.Nome & " NIF:" & DAL.NIF & ""
        Dim srvUtil As New UtilService
        srvUtil.SaveRegistoLOG(DateTime.Now.Year, "APAGOU CLIENTE", txtLog, Nothing, UtilizadorLOG)

        ActiveRecord(Of M_Clientes).Delete(IdCliente)
    End Sub

    ''' <summary>
    ''' Merges two sources. The first is client ids referenced by uncollected revenues, where the
    ''' &gt; 0 test skips unset keys. The second is clients whose NIF matches a 211 or 2181 account
    ''' in years after 2017.
    ''' </summary>
    Public Function GetListaIdsClientesNaoPodeEditar() As List(Of Integer)
        Dim DT As DataTable = DB.Select("DISTINCT " & M_ReceitasNaoCobradas.Columns.FK_Cliente) _
                                                 .From(M_ReceitasNaoCobradas.Schema) _
                                                 .Where(M_ReceitasNaoCobradas.Columns.FK_Cliente).IsGreaterThan(0) _
                                                 .ExecuteDataSet.Tables(0)

        Dim listDTO As New List(Of Integer)
        If DT.Rows.Count > 0 Then listDTO = DT.Distinct(M_ReceitasNaoCobradas.Columns.FK_Cliente).ToList

        Dim SQL As String = DB.Select(D_ContasPOC.Columns.CodigoConta) _
                                               .From(D_ContasPOC.Schema) _
                                               .BuildSqlStatement

        SQL &= "WHERE (" & D_ContasPOC.Columns.AnoCivil & ">2017) "
        ' These are the same prefixes PodeAlterarNIFCliente checks.
        SQL &= "AND (LEFT(" & D_ContasPOC.Columns.CodigoConta & ",3)='211' OR LEFT(" & D_ContasPOC.Columns.CodigoConta & ",4)='2181') "

        DT = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, EmptyParam)
        ' With no matching accounts, only the ids from the revenue table are returned.
        If DT.Rows.Count = 0 Then Return listDTO

        ' Used as a set for constant-time code lookups, and the values are unused.
        Dim Contas As New Dictionary(Of String, String)
        For Each r As DataRow In DT.Rows
            Dim CodigoConta As String = r.Try(D_ContasPOC.Columns.CodigoConta, "")

            If Not Contas.ContainsKey(CodigoConta) Then Contas.Add(CodigoConta, "")
        Next

        Dim listClientes As List(Of DTOCliente) = GetClientes()

        For Each c As DTOCliente In listClientes
            Dim Codigo_211 As String = "211" & c.NIF

            ' The Else branch adds a client only once even when both codes exist.
            If Contas.ContainsKey(Codigo_211) Then
                listDTO.Add(c.PkCliente)
            Else
                Dim codigo_21811 As String = "2181" & c.NIF
                If Contas.ContainsKey(codigo_21811) Then listDTO.Add(c.PkCliente)
            End If

        Next

        ' Distinct removes clients found through both the revenue table and the account codes.
        Return listDTO.Distinct.ToList
    End Function


End Class
End Namespace
