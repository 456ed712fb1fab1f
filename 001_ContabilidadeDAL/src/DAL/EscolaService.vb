' Stands in for this product's own schools service (the school record and the teaching levels of the group's schools); only the members its callers use.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
    Public Class EscolaService

        ''' <summary>
        ''' Os dados da escola (D_Escola) num DTODadosEscola.
        ''' </summary>
        Public Function GetValoresDTODadosEscola(ByVal IDEscola As Integer, ByVal UtilizadorLOG As String) As DTODadosEscola

            Dim Esc As New D_Escola(IDEscola)

            ' DaDadosCodigoPostal devolve "CP4#CP3#Localidade".
            Dim CP() As String = New UtilService().DaDadosCodigoPostal(Esc.FK_CodigoPostal).Split("#"c)
            Dim CodigoPostal As String = CP(0) & If(CP(1) <> "", "-" & CP(1), "")

            Return New DTODadosEscola(Esc.PK_Escola, Esc.FK_EscolaMISI, Esc.CodigoEscola, Esc.NomeEscola, Esc.CodCliente, Esc.PortariaEscola,
                                      If(Esc.DataPortariaHasValue, Esc.DataPortaria.ToShortDateString, ""), Esc.ObsPortaria, Esc.FK_CAE, Esc.FK_DRE,
                                      Esc.NomeImpressao, Esc.Morada, Esc.FK_CodigoPostal, CodigoPostal, Esc.Telefone, Esc.Telemovel, Esc.Fax, Esc.Email,
                                      Esc.FK_Distrito, Esc.FK_Concelho, Esc.FK_Freguesia,
                                      Esc.FK_OrgaoGestao, Esc.NomeOrgaoGestao, Esc.SexoOrgaoGestao,
                                      Esc.FK_ServicosAdm, Esc.NomeServicosAdm, Esc.SexoServicosAdm,
                                      Esc.NIF, Esc.NIB, Esc.NumAlvara, If(Esc.InicioActividadeHasValue, Esc.InicioActividade.ToShortDateString, ""),
                                      Esc.FK_TipoContratoME, Esc.LocalidadeImpressao, Esc.Niss, Esc.Ncga,
                                      Esc.Tesoureiro, Esc.SexoTesoureiro,
                                      Esc.CapituloME, Esc.DivisaoME, Esc.SubDivisaoME, Esc.EscolaMinME, Esc.EscolaSecME, Esc.CofreTesouraria,
                                      Esc.IBAN, Esc.BICSWIFT, Esc.UsaContaTesouro, Esc.RefEscolaTransfBanco, Esc.CodigoDGT)

        End Function

        ''' <summary>
        ''' Verifica se a escola (D_Escola 1, a mesma que GetValoresDTODadosEscola lê) usa conta do Tesouro.
        ''' </summary>
        Public Shared Function checkEscolaComContaTesouro() As Boolean
            Return New D_Escola(1).UsaContaTesouro
        End Function

        ''' <summary>
        ''' Niveis de ensino com turmas no ano letivo, por escola do agrupamento: a chave é o ID da
        ''' escola (D_EscolasAgrupamento) e o valor os IDs dos niveis (1 a 5), lidos das turmas de
        ''' cada programa (TurmasDisciplinasService.GetTiposEnsino).
        ''' </summary>
        Public Function DaNiveisEnsinoEmUsoNoAno(ByVal AnoLetivo As Integer, ByVal ValidaAnoLetivo As Boolean, ByVal TemAlunos As Boolean, ByVal TemProfissional As Boolean, ByVal TemRecorrente As Boolean, ByVal TemEFA As Boolean) As Dictionary(Of Integer, List(Of Integer))

            Dim Res As New Dictionary(Of Integer, List(Of Integer))
            Dim TiposEnsino = New TurmasDisciplinasService(ValidaAnoLetivo).GetTiposEnsino(AnoLetivo, TemAlunos, TemProfissional, TemRecorrente, TemEFA)

            ' A chave de GetTiposEnsino é (escola, nivel).
            For Each Chave In TiposEnsino.Keys
                If Not Res.ContainsKey(Chave.Item1) Then Res.Add(Chave.Item1, New List(Of Integer))
                If Not Res(Chave.Item1).Contains(Chave.Item2) Then Res(Chave.Item1).Add(Chave.Item2)
            Next

            Return Res

        End Function

        ''' <summary>
        ''' Niveis de ensino de cada escola do agrupamento (D_EscolasAgrupamentoNivelEnsino): a chave é
        ''' o ID da escola e o valor os IDs dos niveis. SoOferecidos deixa só os niveis oferecidos.
        ''' </summary>
        Public Function DaDicIdEscolaNiveisEnsinoDoAgrupamento(ByVal SoOferecidos As Boolean) As Dictionary(Of Integer, List(Of Integer))

            Dim Res As New Dictionary(Of Integer, List(Of Integer))
            Dim strSql As String = "SELECT FK_EscolaAgrupamento, FK_NivelEnsino "
            strSql &= "FROM D_EscolasAgrupamentoNivelEnsino "
            strSql &= "WHERE (@SoOferecidos = 0 OR Oferecido <> 0) "
            strSql &= "ORDER BY FK_EscolaAgrupamento, FK_NivelEnsino "

            Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Ident, strSql, SQL.Parameter("SoOferecidos", SoOferecidos))

            For Each row As DataRow In dt.Rows
                Dim IDEscola As Integer = row.Try("FK_EscolaAgrupamento", 0)
                Dim IDNivel As Integer = row.Try("FK_NivelEnsino", 0)
                If Not Res.ContainsKey(IDEscola) Then Res.Add(IDEscola, New List(Of Integer))
                If Not Res(IDEscola).Contains(IDNivel) Then Res(IDEscola).Add(IDNivel)
            Next

            Return Res

        End Function

    End Class
End Namespace
