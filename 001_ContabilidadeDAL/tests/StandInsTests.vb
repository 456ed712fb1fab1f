Imports System.Data.SqlClient
Imports Xunit
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.ServiceReferencePortalBASE

''' <summary>Jobs that run through the stand-ins of stubs/.</summary>
Public Class StandInsTests

    <Fact>
    Public Sub MegaRequestsQueryOpensItsConditionsWithWhereAndGoesOnToTheDatabase()
        ' The query of IntegracaoMEGAService.getIntegracaoMEGA, whose first condition is an And.
        Dim sql = DB.Select().From(D_IntegracaoMEGA.Schema).And(D_IntegracaoMEGA.Columns.AnoLetivo).IsEqualTo(2023).And(D_IntegracaoMEGA.Columns.FK_escola).IsEqualTo(7).BuildSqlStatement()
        Assert.Contains(" FROM [dbo].[D_IntegracaoMEGA]" & vbCrLf & " WHERE [dbo].[D_IntegracaoMEGA].[AnoLetivo] = @p0" & vbCrLf & " AND [dbo].[D_IntegracaoMEGA].[FK_escola] = @p1", sql)
        ' An Or as the first condition opens the clause too.
        Assert.Contains(" WHERE [dbo].[D_IntegracaoMEGA].[AnoLetivo] = @p0" & vbCrLf & " OR ", DB.Select().From(D_IntegracaoMEGA.Schema).Or(D_IntegracaoMEGA.Columns.AnoLetivo).IsEqualTo(1).Or(D_IntegracaoMEGA.Columns.AnoLetivo).IsEqualTo(2).BuildSqlStatement())
        ' The job itself reaches the database, which is not here.
        Assert.ThrowsAny(Of SqlException)(Sub() Call New IntegracaoMEGAService().getIntegracaoMEGA(7, 2023))
    End Sub

    ''' <summary>Runs the call while a gateway on the address PortalBaseService posts to answers it once; returns the body it got.</summary>
    Private Shared Function CorpoRecebido(chamada As Action, resposta As String) As String
        Using gateway As New Net.HttpListener()
            gateway.Prefixes.Add("http://localhost:1508/")
            gateway.Start()
            Dim recebido = Threading.Tasks.Task.Run(Function()
                                                        Dim c = gateway.GetContext()
                                                        Dim corpo = New IO.StreamReader(c.Request.InputStream).ReadToEnd()
                                                        Dim b = Text.Encoding.UTF8.GetBytes(resposta)
                                                        c.Response.ContentType = "application/json"
                                                        c.Response.OutputStream.Write(b, 0, b.Length)
                                                        c.Response.Close()
                                                        Return corpo
                                                    End Function)
            chamada()
            Return recebido.Result
        End Using
    End Function

    <Fact>
    Public Sub PortalBaseBodiesCarryTheReportItselfWithoutATypeName()
        Dim s As New PortalBaseService()
        Dim dto As New DTOPortalBASE(0, 154, 0, 12, False, New relatorioexecucao2018Type With {.idprocedimento = 77, .descricao = "Refeicoes"})

        ' Update: the report and the reason are posted; nothing is saved here.
        Dim corpo = CorpoRecebido(Sub() Assert.Empty(s.Atualizar(dto, "Preco corrigido")), "{""Success"":true,""Dados"":""ok""}")
        Assert.DoesNotContain("__type", corpo)
        Assert.StartsWith("{""PBase"":{""idprocedimento"":77,", corpo)
        Assert.Contains("""descricao"":""Refeicoes""", corpo)
        Assert.EndsWith("},""Motivo"":""Preco corrigido"",""APIkey"":""" & PortalBaseService.APIkey & """}", corpo)

        ' Send: the report is posted, the gateway's procedure id lands on it, and its record is then
        ' saved in the database, which is not here.
        corpo = CorpoRecebido(Sub() Assert.ThrowsAny(Of SqlException)(Sub() s.Enviar(1, 2024, 3, New List(Of DTOPortalBASE) From {dto}, Nothing, "", "", "", "teste")), "{""Success"":true,""Dados"":78}")
        Assert.DoesNotContain("__type", corpo)
        Assert.StartsWith("{""PBase"":{""idprocedimento"":77,", corpo)
        Assert.EndsWith("},""APIkey"":""" & PortalBaseService.APIkey & """}", corpo)
        Assert.Equal(78L, dto.PBase.idprocedimento)
    End Sub

    <Fact>
    Public Sub FilterKeepsTheMatchingItemAndDropsOneWhoseValueIsNothing()
        ' Filter applies the Equals wheres in memory; the second ata has no NumeroAta, so it reads Nothing.
        Dim atas As New M_ContaGerenciaAtaCollection()
        atas.Add(New M_ContaGerenciaAta() With {.NumeroAta = "12"})
        atas.Add(New M_ContaGerenciaAta())
        Dim ficou = atas.Where(M_ContaGerenciaAta.Columns.NumeroAta, "12").Filter()
        Assert.Equal("12", Assert.Single(ficou).NumeroAta)
    End Sub

    <Fact>
    Public Sub FilterOnAKeyWhoseColumnNameDiffersInCaseFromItsProperty()
        ' Columns.Pk_AgrupamentoMISI holds "PK_AgrupamentoMISI"; the property is Pk_AgrupamentoMISI.
        Dim agrupamentos As New ContabilidadeDAL.DALMISI.Agrupamentos_MisiCollection()
        agrupamentos.Add(New ContabilidadeDAL.DALMISI.Agrupamentos_Misi() With {.Pk_AgrupamentoMISI = 3})
        agrupamentos.Add(New ContabilidadeDAL.DALMISI.Agrupamentos_Misi() With {.Pk_AgrupamentoMISI = 4})
        Dim ficou = agrupamentos.Where(ContabilidadeDAL.DALMISI.Agrupamentos_Misi.Columns.Pk_AgrupamentoMISI, 4).Filter()
        Assert.Equal(4, Assert.Single(ficou).Pk_AgrupamentoMISI)
    End Sub

End Class
