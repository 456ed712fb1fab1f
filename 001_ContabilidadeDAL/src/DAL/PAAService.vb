' Fetches the annual activity plan activities for a school year from a remote REST endpoint and
' matches them against stored associations between those activities and a needs relation, which is
' either a regular relation or an ASE relation. GetAppKey reads a JSON list of addresses from the
' ModelPersistence table and takes the key of the entry with AppId 13 for the request header.
' GetRelacaoTodasAtividades and its ASE counterpart derive the school year from the relation date,
' call GetAtividadesPAA and flag each activity found among the stored associations. The remaining
' methods look up, insert and delete rows in the association table, whose reads filter the unused
' relation column on zero.
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core.Extensions.Data

Namespace DAL
  Public Class PAAService

#Region "Obter App Key"

    Public Class LigacoesAutomaticas
      Property lEnderecos As List(Of Endereco) = New List(Of Endereco)
    End Class

    Public Class Endereco
      Property AppId As Integer
      Property AppName As String
      Property URL As String
      Property Chave As String


      ''' <summary>
      ''' True when Chave is neither null nor empty; GetAppKey does not consult it.
      ''' </summary>
      Function Disponivel() As Boolean

        Return Not String.IsNullOrEmpty(Chave)
      End Function
    End Class

    ''' <summary>
    ''' Returns an empty string when there is no row, the Model column is empty, or no entry has
    ''' AppId 13, so the header is then sent with an empty value.
    ''' </summary>
    Private Function GetAppKey() As String
      Const SQL = "SELECT Model FROM ModelPersistence WHERE Pk='i9.endepoint.api::2018::Inovar Plano Anual de Atividades'"

      Dim oTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Ident, SQL, MilaLia.Core.SQL.EmptyParam)

      If oTable.Rows.Count = 0 Then Return ""
      Dim LigacoesJson As String = oTable.Rows(0).Try("Model", "")
      If LigacoesJson = "" Then Return ""

      Dim ligacoes = ServiceStack.Text.JsonSerializer.DeserializeFromString(Of LigacoesAutomaticas)(LigacoesJson)
      ' Find returns the first entry with AppId 13, or Nothing when there is none.
      Dim plataforma = ligacoes.lEnderecos.Find(Function(x) x.AppId = 13)

      If plataforma Is Nothing Then Return ""
      Return plataforma.Chave
    End Function

#End Region

    ''' <summary>
    ''' Returns Nothing when no URL is configured for the endpoint. It throws only when the response
    ''' object itself is Nothing, and otherwise returns its Data as it is.
    ''' </summary>
    Public Function GetAtividadesPAA(AnoLetivo As Integer) As List(Of DTOPlanoAnualAtividades.Atividade)

      Dim URL = (New MilaLia.Core.ApiEndPoint).Get(MilaLia.Core.ApiEndPoint.EnumAppsI9.inovarPAA)
      If URL = "" Then Return Nothing

      Dim client = New RestSharp.RestClient(URL)

      Dim req = New RestSharp.RestRequest($"api/contabilidade/{AnoLetivo}", RestSharp.Method.GET)
      ' GetAppKey runs on every request, so each call also reads the database.
      req.AddHeader("RequestAppKey", GetAppKey)

      Dim oResponse = client.Execute(Of List(Of DTOPlanoAnualAtividades.Atividade))(req)
      If oResponse Is Nothing Then Throw New Exception("Conteudo vazio ou não existem dados.")

      Return oResponse.Data
    End Function

    Public Function GetRelacaoTodasAtividades(IdRelacaoNec As Integer) As List(Of DTOPlanoAnualAtividades)


      Dim ListaDto As New List(Of DTOPlanoAnualAtividades)

      ' The school year starts in September: a date of 10 May 2023 gives 2022, while 1 September
      ' 2023 gives 2023.
      Dim oRel = New DALContab.M_RelacaoNecessidades(IdRelacaoNec)
      Dim AnoLetivo = oRel.DataRelacao.Year
      If oRel.DataRelacao.Month <= 8 Then AnoLetivo = oRel.DataRelacao.Year - 1

      Dim LstPAA As New List(Of DTOPlanoAnualAtividades.Atividade)

      ' Any failure in the remote call yields an empty list instead of an exception, so callers
      ' see the same result as a year with no activities.
      Try
        LstPAA = GetAtividadesPAA(AnoLetivo)

      Catch
        Return ListaDto
      End Try

      If LstPAA Is Nothing Then Return ListaDto


      Dim LstRel = GetPAA_AssociadosRelNecessidades(IdRelacaoNec)
      For Each item In LstPAA
        Dim _idatividade = item.Id

        Dim associado = LstRel.Find(Function(x) x.IdPAA = _idatividade)


        ' Each activity starts unassigned, with a relation built from this relation id, a zero ASE
        ' id and the activity id. A matching stored association replaces it below.
        Dim DtoPAA = New DTOPlanoAnualAtividades(item, False, New DTOPlanoAnualAtividades.RelacaoNecPAA(IdRelacaoNec, 0, _idatividade))

        If Not associado Is Nothing Then
          DtoPAA.Atribuido = True
          DtoPAA.RN_PAA = associado
        End If

        ListaDto.Add(DtoPAA)
      Next

      Return ListaDto
    End Function


    ''' <summary>
    ''' Works like GetRelacaoTodasAtividades, but loads the relation from the ASE layer and puts its
    ''' id in the second slot of each relation, with zero in the first.
    ''' </summary>
    Public Function GetRelacaoTodasAtividadesASE(IdRelacaoNecASE As Integer) As List(Of DTOPlanoAnualAtividades)


      Dim ListaDto As New List(Of DTOPlanoAnualAtividades)

      Dim oRel = New InovarDal.DALSASE.RelacaoNecessidade(IdRelacaoNecASE)
      Dim AnoLetivo = oRel.DataRelacao.Year
      If oRel.DataRelacao.Month <= 8 Then AnoLetivo = oRel.DataRelacao.Year - 1

      Dim LstPAA As New List(Of DTOPlanoAnualAtividades.Atividade)

      Try
        LstPAA = GetAtividadesPAA(AnoLetivo)

      Catch
        Return ListaDto
      End Try

      If LstPAA Is Nothing Then Return ListaDto


      Dim LstRel = GetPAA_AssociadosRelNecessidadesASE(IdRelacaoNecASE)
      For Each item In LstPAA
        Dim _idatividade = item.Id

        Dim associado = LstRel.Find(Function(x) x.IdPAA = _idatividade)


        Dim DtoPAA = New DTOPlanoAnualAtividades(item, False, New DTOPlanoAnualAtividades.RelacaoNecPAA(0, IdRelacaoNecASE, _idatividade))

        If Not associado Is Nothing Then
          DtoPAA.Atribuido = True
          DtoPAA.RN_PAA = associado
        End If

        ListaDto.Add(DtoPAA)
      Next

      Return ListaDto
    End Function


    ''' <summary>
    ''' Id 0 returns an empty list without a query. Only rows whose ASE column is 0 are returned, so
    ''' rows belonging to an ASE relation never appear here.
    ''' </summary>
    Public Function GetPAA_AssociadosRelNecessidades(IdRelacaoNec As Integer) As List(Of DTOPlanoAnualAtividades.RelacaoNecPAA)
      Dim ListPAA_associados As New List(Of DTOPlanoAnualAtividades.RelacaoNecPAA)

      If IdRelacaoNec = 0 Then Return ListPAA_associados

      Dim dt = DALContab.DB.Select.From(DALContab.M_AssociacaoRelNecessidadesPAA.Schema).Where(DALContab.M_AssociacaoRelNecessidadesPAA.Columns.FK_RelacaoNec).IsEqualTo(IdRelacaoNec).And(DALContab.M_AssociacaoRelNecessidadesPAA.Columns.FK_RelacaoNecASE).IsEqualTo(0).ExecuteDataSet().Tables(0)
      For Each row As DataRow In dt.Rows
        Dim _IdPAA As Integer = row.Try(DALContab.M_AssociacaoRelNecessidadesPAA.Columns.FK_PAA, 0)
        Dim PK As Integer = row.Try(DALContab.M_AssociacaoRelNecessidadesPAA.Columns.PK_AssociacaoRelNecessidadesPAA, 0)
        ListPAA_associados.Add(New DTOPlanoAnualAtividades.RelacaoNecPAA(IdRelacaoNec, 0, _IdPAA))
      Next

      Return ListPAA_associados
    End Function

    ''' <summary>
    ''' Mirror of the method above: it filters on the ASE id and requires the regular relation
    ''' column to be 0.
    ''' </summary>
    Public Function GetPAA_AssociadosRelNecessidadesASE(IdRelacaoNecASE As Integer) As List(Of DTOPlanoAnualAtividades.RelacaoNecPAA)
      Dim ListPAA_associados As New List(Of DTOPlanoAnualAtividades.RelacaoNecPAA)

      If IdRelacaoNecASE = 0 Then Return ListPAA_associados

      Dim dt = DALContab.DB.Select.From(DALContab.M_AssociacaoRelNecessidadesPAA.Schema).Where(DALContab.M_AssociacaoRelNecessidadesPAA.Columns.FK_RelacaoNecASE).IsEqualTo(IdRelacaoNecASE).And(DALContab.M_AssociacaoRelNecessidadesPAA.Columns.FK_RelacaoNec).IsEqualTo(0).ExecuteDataSet().Tables(0)
      For Each row As DataRow In dt.Rows
        Dim _IdPAA As Integer = row.Try(DALContab.M_AssociacaoRelNecessidadesPAA.Columns.FK_PAA, 0)
        Dim PK As Integer = row.Try(DALContab.M_AssociacaoRelNecessidadesPAA.Columns.PK_AssociacaoRelNecessidadesPAA, 0)
        ListPAA_associados.Add(New DTOPlanoAnualAtividades.RelacaoNecPAA(0, IdRelacaoNecASE, _IdPAA))
      Next

      Return ListPAA_associados
    End Function

    ''' <summary>
    ''' Matches all three keys exactly and returns 0 when no row exists. Callers pass 0 for the
    ''' relation kind they do not use, matching what AssociaRelNecessidades_PAA stores.
    ''' </summary>
    Public Function GetPkAssociaoRelNecessidades_PAA(IdRel As Integer, IdRelNecASE As Integer, IdPAA As Integer) As Integer


      Dim dt = DALContab.DB.Select.From(DALContab.M_AssociacaoRelNecessidadesPAA.Schema).Where(DALContab.M_AssociacaoRelNecessidadesPAA.Columns.FK_RelacaoNecASE).IsEqualTo(IdRelNecASE).And(DALContab.M_AssociacaoRelNecessidadesPAA.Columns.FK_RelacaoNec).IsEqualTo(IdRel).And(DALContab.M_AssociacaoRelNecessidadesPAA.Columns.FK_PAA).IsEqualTo(IdPAA).ExecuteDataSet().Tables(0)
      If dt.Rows.Count = 0 Then Return 0

      Return dt.Rows(0).Try(DALContab.M_AssociacaoRelNecessidadesPAA.Columns.PK_AssociacaoRelNecessidadesPAA, 0)
    End Function

    ''' <summary>
    ''' Calling it again with the same keys returns the existing key instead of adding a duplicate
    ''' row.
    ''' </summary>
    Public Function AssociaRelNecessidades_PAA(IdRel As Integer, IdRelNecASE As Integer, IdPAA As Integer, UtilizadorLOG As String) As Integer

      Dim PK As Integer = GetPkAssociaoRelNecessidades_PAA(IdRel, IdRelNecASE, IdPAA)

      If PK > 0 Then Return PK

      ' This point is reached only with PK 0. The key returned below is read after Save.
      Dim oAssociado = New DALContab.M_AssociacaoRelNecessidadesPAA(PK)
      oAssociado.FK_PAA = IdPAA
      oAssociado.FK_RelacaoNec = IdRel
      oAssociado.FK_RelacaoNecASE = IdRelNecASE

      oAssociado.Save(UtilizadorLOG)

      Return oAssociado.PK_AssociacaoRelNecessidadesPAA

    End Function

    ''' <summary>
    ''' Removes only the row matching the exact triple; it does nothing when no such row exists.
    ''' </summary>
    Public Sub RetiraAssociaRelNecessidades_PAA(IdRel As Integer, IdRelNecASE As Integer, IdPAA As Integer)

      Dim PK As Integer = GetPkAssociaoRelNecessidades_PAA(IdRel, IdRelNecASE, IdPAA)
      If PK = 0 Then Exit Sub

      DALContab.M_AssociacaoRelNecessidadesPAA.Delete(PK)
    End Sub

    ''' <summary>
    ''' Removes every association of a regular relation, whatever the ASE column holds. Id 0 is
    ''' rejected because ASE rows store 0 in this column and would otherwise all be deleted.
    ''' </summary>
    Public Sub RetiraAssociaRelNecessidades_PAA(IdRel As Integer)
      If IdRel = 0 Then Exit Sub
      ' The table and column names come from constants, while the id goes in as a parameter.
      Dim SQL As String = "DELETE FROM " & DALContab.Tables.M_AssociacaoRelNecessidadesPAA & " WHERE " & DALContab.M_AssociacaoRelNecessidadesPAA.Columns.FK_RelacaoNec & "=@IdRel "

      MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.Parameter("IdRel", IdRel))
    End Sub


    ''' <summary>
    ''' Id 0 is rejected for the same reason as above: regular-relation rows store 0 in the ASE
    ''' column.
    ''' </summary>
    Public Sub RetiraAssociaRelNecessidadesASE_PAA(IdRelASE As Integer)
      If IdRelASE = 0 Then Exit Sub
      Dim SQL As String = "DELETE FROM " & DALContab.Tables.M_AssociacaoRelNecessidadesPAA & " WHERE " & DALContab.M_AssociacaoRelNecessidadesPAA.Columns.FK_RelacaoNecASE & "=@IdRelASE "

      MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.Parameter("IdRelASE", IdRelASE))
    End Sub

  End Class
End Namespace
