' Records and reads sessions of the accounting module in the ControloAcessosContabilidade table
' through DALIMAGENS, and turns the user ids found there into display names.
' GravaRegistoEntradaUtilizador inserts a row stamped with the current time and returns its key.
' The caller must keep that key and later pass it to GravaRegistoSaidaUtilizador, which stamps the
' exit time on the same row. The two DaListaAcessosUtilizador overloads read rows, either for one
' user or for one calendar day, and turn null columns into placeholders before building each
' DTOControloAcesso.
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALIMAGENS
Imports ContabilidadeDAL.SubSonicHelper
Imports InovarDal.DALIDENT
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Extensions.Collections
Imports System.Xml.Linq
Imports SubSonic.SqlGeneration


Public Class GestaoAcessosContabilidade


    ''' <summary>
    ''' Maps each distinct user id in the access table to a name taken from three sources in order.
    ''' NomesUtilizadores.Nome comes first, a linked professor's Nome then overwrites it, and
    ''' Utilizador.Login is used only for ids still unnamed. An id found in none of the sources is
    ''' absent from the result.
    ''' </summary>
    Public Function DaListaUtilizadoresUsaramPrograma(cnnStrUtilizadores As String) As Dictionary(Of Int32, String)

        Dim res As New Dictionary(Of Int32, String)

        ' Distinct user ids across the whole table, with no date or user filter.
        Dim listaIDSDistintos = DALIMAGENS.DB.Select(ControloAcessosContabilidade.Columns.Fk_Utilizador).From(ControloAcessosContabilidade.Schema).ExecuteDataSet.Tables(0).Distinct(ControloAcessosContabilidade.Columns.Fk_Utilizador)

        Dim dtutilizadores = SQL.Q(cnnStrUtilizadores, $"select FK_Utilizador, Nome from NomesUtilizadores where FK_Utilizador in {DAL.UtilService.BuildIN(listaIDSDistintos)}")

        For Each rw As DataRow In dtutilizadores.Rows
            ' The Item setter adds or overwrites, so if one id has several rows the last Nome
            ' wins.
            res.Item(DataRows.Try(rw, "FK_Utilizador")) = DataRows.Try(rw, "Nome")
        Next

        ' Loads the user-professor links for these ids; the next line loads only the professors
        ' those links point to.
        Dim listaLigacao = New LigacaoUtilizadorProfessorCollection().Where(LigacaoUtilizadorProfessor.Columns.Fk_Utilizador, SubSonic.Comparison.In, listaIDSDistintos).Load.ToList
        Dim professores = New ProfessorCollection().Where(Professor.Columns.Pk_Professor, SubSonic.Comparison.In, Lists.Distinct(listaLigacao, LigacaoUtilizadorProfessor.Columns.Fk_Professor)).Load

        For Each professor In professores
            ' Find returns the first link, so a professor linked to several of these users names
            ' only one of them.
            Dim mm = listaLigacao.Find(Function(x) x.Fk_Professor = professor.Pk_Professor)

            If mm Is Nothing Then
                Continue For
            End If
            ' Overwrites any NomesUtilizadores name, so the professor name takes priority.
            res.Item(mm.Fk_Utilizador) = professor.Nome
        Next


        ' The "not in res.Keys" filter leaves only ids still unnamed: with ids {1,2,3}, where 1 is
        ' named from NomesUtilizadores and 2 from a professor, only the Login of 3 is read.
        Dim dtutilizadores2 = SQL.Q(cnnStrUtilizadores, $"select PK_Utilizador, Login from Utilizador where PK_Utilizador not in {DAL.UtilService.BuildIN(res.Keys)} and PK_Utilizador in {DAL.UtilService.BuildIN(listaIDSDistintos)}")

        For Each rw As DataRow In dtutilizadores2.Rows
            ' A null Login is stored as "", so the id is still present with an empty name.
            res.Item(DataRows.Try(rw, "PK_Utilizador")) = DataRows.Try(rw, "Login", "")
        Next

        Return res
    End Function
    
    ''' <summary>
    ''' Reads one user's sessions, newest DataEntrada first. Null dates become "--" and null type or
    ''' IP become "". Dates reach the DTO as strings through implicit conversion, and the user id
    ''' comes from the parameter rather than the row.
    ''' </summary>
    Public Function DaListaAcessosUtilizador(IDUtilizador As Integer) As List(Of DTOControloAcesso)
        Dim listaDevolver As New List(Of DTOControloAcesso)
        Dim ds = DALIMAGENS.DB.Select().From(ControloAcessosContabilidade.Schema).Where(ControloAcessosContabilidade.Columns.Fk_Utilizador).IsEqualTo(IDUtilizador).OrderDesc(ControloAcessosContabilidade.Columns.DataEntrada).ExecuteDataSet

        For Each rw As DataRow In ds.Tables(0).Rows
            Dim TipoUtilizador As String = ""
            Dim EnderecoIP As String = ""
            Dim DataEntrada As String = "--"
            Dim DataSaida As String = "--"

            If rw.Item("DataEntrada") IsNot DBNull.Value Then
                DataEntrada = rw.Item("DataEntrada")
            End If

            If rw.Item("DataSaida") IsNot DBNull.Value Then
                DataSaida = rw.Item("DataSaida")
            End If

            If rw.Item("TipoUtilizador") IsNot DBNull.Value Then
                TipoUtilizador = rw.Item("TipoUtilizador")
            End If

            If rw.Item("EnderecoIP") IsNot DBNull.Value Then
                EnderecoIP = rw.Item("EnderecoIP")
            End If

            listaDevolver.Add(New DTOControloAcesso(CInt(rw.Item(ControloAcessosContabilidade.Columns.Pk_ControloAcessosContabilidade)), IDUtilizador, TipoUtilizador, "", EnderecoIP, DataEntrada, DataSaida))
        Next

        Return listaDevolver
    End Function

    ''' <summary>
    ''' Returns sessions whose entry or exit falls on the calendar day of data, ignoring time, so a
    ''' session entered one day and left the next appears in both days' lists.
    ''' </summary>
    Public Function DaListaAcessosUtilizador(data As Date) As List(Of DTOControloAcesso)
        Dim listaDevolver As New List(Of DTOControloAcesso)
        ' The day, month and year are compared separately in a WHERE clause appended to the
        ' generated select, and the result is run on the Imagens connection.
        Dim qq = DALIMAGENS.DB.Select().From(ControloAcessosContabilidade.Schema).BuildSqlStatement &
            " WHERE (DAY(" & ControloAcessosContabilidade.Columns.DataEntrada & ") = " & data.Day & " AND MONTH(" & ControloAcessosContabilidade.Columns.DataEntrada & ") = " & data.Month & " AND YEAR(" & ControloAcessosContabilidade.Columns.DataEntrada & ") = " & data.Year & ") OR (DAY(" & ControloAcessosContabilidade.Columns.DataSaida & ") = " & data.Day & " AND MONTH(" & ControloAcessosContabilidade.Columns.DataSaida & ") = " & data.Month & " AND YEAR(" & ControloAcessosContabilidade.Columns.DataSaida & ") = " & data.Year & ")"

        For Each rw As DataRow In SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Imagens, qq).Rows
            Dim TipoUtilizador As String = ""
            Dim EnderecoIP As String = ""
            Dim DataEntrada As String = "--"
            Dim DataSaida As String = "--"
            ' Stays 0 when the row has no user, so such sessions are still listed.
            Dim Utilizador As Integer = 0

            If rw.Item(ControloAcessosContabilidade.Columns.Fk_Utilizador) IsNot DBNull.Value Then
                Utilizador = rw.Item(ControloAcessosContabilidade.Columns.Fk_Utilizador)
            End If

            If rw.Item(ControloAcessosContabilidade.Columns.DataEntrada) IsNot DBNull.Value Then
                DataEntrada = rw.Item(ControloAcessosContabilidade.Columns.DataEntrada)
            End If

            If rw.Item(ControloAcessosContabilidade.Columns.DataSaida) IsNot DBNull.Value Then
                DataSaida = rw.Item(ControloAcessosContabilidade.Columns.DataSaida)
            End If

            If rw.Item(ControloAcessosContabilidade.Columns.TipoUtilizador) IsNot DBNull.Value Then
                TipoUtilizador = rw.Item(ControloAcessosContabilidade.Columns.TipoUtilizador)
            End If

            If rw.Item(ControloAcessosContabilidade.Columns.EnderecoIP) IsNot DBNull.Value Then
                EnderecoIP = rw.Item(ControloAcessosContabilidade.Columns.EnderecoIP)
            End If

            listaDevolver.Add(New DTOControloAcesso(CInt(rw.Item(ControloAcessosContabilidade.Columns.Pk_ControloAcessosContabilidade)), Utilizador, TipoUtilizador, "", EnderecoIP, DataEntrada, DataSaida))
        Next

        Return listaDevolver
    End Function

    Public Function GravaRegistoEntradaUtilizador(IDUtilizador As Integer, TipoUtilizador As String, EnderecoIP As String) As Integer
        ' Starts from id 0 and is filled and saved below; the key read after Save is the session
        ' id the caller must pass to GravaRegistoSaidaUtilizador.
        Dim regAcesso As New ControloAcessosContabilidade(0)

        regAcesso.Fk_Utilizador = IDUtilizador
        regAcesso.TipoUtilizador = TipoUtilizador
        regAcesso.EnderecoIP = EnderecoIP
        regAcesso.DataEntrada = Now
        regAcesso.Save()

        Return regAcesso.Pk_ControloAcessosContabilidade
    End Function

    Public Sub GravaRegistoSaidaUtilizador(IDControloAcesso As Integer)
        ' Loads the session by id and changes only DataSaida, so the entry data saved earlier is
        ' kept.
        Dim regAcesso As New ControloAcessosContabilidade(IDControloAcesso)
        regAcesso.DataSaida = DateTime.Now
        regAcesso.Save()
    End Sub


End Class
