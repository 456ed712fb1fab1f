' Validation checks for one school's accounting year: each returns rows describing records that
' break a rule, and one method repairs some of them. Some checks build SQL over the year's POC
' entry table and the SASE, Contabilidade and folha de cofre tables. Others call the CIBE
' inventory REST endpoint and turn its JSON reply into DTOValidadorDadosGerais rows. In every REST
' check, missing configuration, failed calls and exceptions become a single "Inventário" row
' rather than an exception. The F.C. checks return PK_FolhaCofre as each row's id, so a caller can
' pass those ids to Corrige_FolhaCofreColunaCaixaErradaFF311_ParaCol.
Imports ContabilidadeDAL.DALDTOs
Imports RestSharp
Imports Inovar.PortalBaseModels
Imports ContabilidadeDAL.DAL
Imports TribunalContasModels
Imports System.Net
Imports InovarDal
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Partial Public Class ValidacaoServiceNew

#Region "ENCARGOS 2023 - Sistema Multifonte"

    ''' <summary>
    ''' Flags RDFTRANSFARM entries linked to a SASE encargo whose POC account, before any "#", is
    ''' not among the accounts mapped to that encargo's setor. The result is empty when TemASE is
    ''' False, when the year's entry table does not exist, or when the year has no qualifying
    ''' encargos.
    ''' </summary>
    Public Function Check_Conta3ComRegistoDiferenteDoSetor(IdEscola As Integer, AnoEconomico As Integer, TemASE As Boolean) As List(Of DTOLancamentoContaPOC)
        Dim lstFinal As New List(Of DTOLancamentoContaPOC)
        If Not TemASE Then
            Return lstFinal
        End If

        ' The entry table and its column prefix depend on the year, so both SQL strings must use
        ' TabLancPoc rather than fixed names.
        Dim TabLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
        If Not UtilService.VerificaExisteTabela(TabLancPoc._NomeTabela) Then
            Return lstFinal
        End If
        Dim SNCPrefix As String = TabLancPoc._NomeTabelaPCampos

        Dim sqlBefore As String = DALSASE.DB.Select("DISTINCT " & DALSASE.Encargo.Fk_SetorColumn.QualifiedName, DALSASE.Encargo.Pk_EncargoColumn.QualifiedName, DALSASE.Sector.DescricaoSectorColumn.QualifiedName, DALSASE.Sector.SubSectorColumn.QualifiedName) _
              .From(DALSASE.Encargo.Schema) _
              .InnerJoin(DALSASE.Sector.Pk_SectorColumn, DALSASE.Encargo.Fk_SetorColumn) _
              .BuildSqlStatement()
        ' Appended as raw text after BuildSqlStatement, so it starts with WHERE. Only encargos
        ' with an RDF number above zero that are not extra-orçamental count, with NULL treated as
        ' 0.
        sqlBefore &= "WHERE " + DALSASE.Encargo.AnoEconomicoColumn.QualifiedName + "=@AnoEconomico " _
        & " AND " + DALSASE.Encargo.Fk_EscolaColumn.QualifiedName + "=@IdEscola " _
        & " AND ISNULL(" + DALSASE.Encargo.NumeroRDFColumn.QualifiedName + ",0)>0 " _
        & " AND ISNULL(" + DALSASE.Encargo.ExtraOrcamentalColumn.QualifiedName + ",0)=0"

        Dim dtEncargos = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, sqlBefore, SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("IdEscola", IdEscola))
        If dtEncargos.Rows.Count = 0 Then
            Return lstFinal
        End If

        ' Maps each encargo to its setor. If the DISTINCT join returns an encargo more than once,
        ' the first setor read is kept.
        Dim ValoresSetor = New Dictionary(Of Integer, Integer) ' {Encargo, Setor}
        For Each row As DataRow In dtEncargos.Rows
            Dim PK_Encargo = row.Try(DALSASE.Encargo.Columns.Pk_Encargo, 0)
            Dim Fk_Setor = row.Try(DALSASE.Encargo.Columns.Fk_Setor, 0)
            If Not ValoresSetor.ContainsKey(PK_Encargo) Then
                ValoresSetor.Add(PK_Encargo, Fk_Setor)
            End If
        Next

        ' Fetches only RDFTRANSFARM entries whose FK_EncargoSASE is one of the encargos above.
        ' They are ordered by entry number, so the result keeps that order.
        sqlBefore = "SELECT " + SNCPrefix + "ContaPOC," + SNCPrefix + "PK_LancamentoPOC," + SNCPrefix + "AnulacaoDePK_LancamentoPOC," + SNCPrefix + "NumeroLancamento," + SNCPrefix + "DataLancamento," + SNCPrefix + "ValorDebito," + SNCPrefix + "ValorCredito," + SNCPrefix + "DescricaoLancamento," + SNCPrefix + "FK_EncargoSASE" _
               + " FROM " + TabLancPoc._NomeTabela _
               + " WHERE ISNULL(" + SNCPrefix + "FK_EncargoSASE" + ",0)>0" _
                               + " AND " + SNCPrefix + "CodigoTipoLancamento='" + OrigemLancamento.RDFTRANSFARM.NomeReduzido + "'" _
               + " AND " + SNCPrefix + "FK_EncargoSASE IN " + UtilService.BuildIN(ValoresSetor.Keys, "") _
               + " ORDER by " + SNCPrefix + "NumeroLancamento"

        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlBefore, SQL.EmptyParam)
        Dim SNCService As New ContasService
        Dim lstLancamentosBefore = SNCService.BuildDTOLancamentoPOC_v2(New Dictionary(Of String, String), dt)
        ' Entries cancelled by an annulment are removed before checking. Otherwise both the
        ' original and its reversal would be reported.
        lstLancamentosBefore = ContasService.GetLancamentosSemAnulacoes(lstLancamentosBefore)

        'Registo na conta 3
        Dim lstAll = MapeadorPOC_Oficial.GetMapeadorContasSNC_SASE(AnoEconomico)
        ' Only official accounts starting with "31" build the per-setor list. A matching account
        ' from the 31→32 map is then added to the same setor's list.
        Dim dtMapeadorContas_31 = lstAll.FindAll(Function(x) x._ContaPOCOficial.StartsWith("31"))
        Dim dtMapeadorContas_32 = MapeadorPOC_Oficial.GetMapeadorContasSNC_31_32()
        Dim mapping = New Dictionary(Of Integer, List(Of String)) ' int = Fk_setor , list{ contas correspondentes ao setor}
        For Each row As MapeadorPOC_Oficial.LConta In dtMapeadorContas_31
            If Not mapping.ContainsKey(row._FkSetor) Then
                mapping.Add(row._FkSetor, New List(Of String))
            End If
            mapping(row._FkSetor).Add(row._ContaPOCOficial)
            If dtMapeadorContas_32.ContainsKey(row._ContaPOCOficial) Then
                mapping(row._FkSetor).Add(dtMapeadorContas_32(row._ContaPOCOficial))
            End If
        Next


        ' Example: an entry with ContaPOC "311#A" for an encargo in setor 5. It passes only if
        ' mapping(5) contains "311". If setor 5 has no mapped accounts at all, it is reported.
        For Each rowLancConta In lstLancamentosBefore
            If Not ValoresSetor.ContainsKey(rowLancConta._FKEncargoSASE) Then
                'encargo não encontrado
                Continue For
            End If
            ' Only the text before the first "#" is compared. An account without "#" is compared
            ' whole.
            Dim parts = rowLancConta._ContaPOC.Split("#"c)
            Dim parta = parts(0)
            Dim setor = ValoresSetor(rowLancConta._FKEncargoSASE)
            If Not mapping.ContainsKey(setor) Then
                'setor sem contas
                lstFinal.Add(rowLancConta)
            Else
                'conta está mapeada no setor
                Dim lstContasPorSetor = mapping(setor)
                If lstContasPorSetor.Contains(parta) Then
                    Continue For
                Else
                    'conta está mapeada noutro setor
                    lstFinal.Add(rowLancConta)
                End If
            End If
        Next

        Return lstFinal
    End Function

#End Region

    ''' <summary>
    ''' Asks the CIBE endpoint for amortizations dated before their acquisition. Each returned
    ''' string becomes one "Amortização" row. A blank endpoint returns one connection message
    ''' without any call.
    ''' </summary>
    Public Function Check_AmortizacoesComDataInferiorAquisicao(EndPointCIBE As String) As List(Of DTOValidadorDadosGerais)
        Dim lst As New List(Of DTOValidadorDadosGerais)

        If String.IsNullOrWhiteSpace(EndPointCIBE) Then
            lst.Add(New DTOValidadorDadosGerais(0, "Inventário", "Não foi possivel estabelecer ligação com o inventário. Verifique as configurações do EndPoint CIBE"))
            Return lst
        End If

        Try
            Dim client As New RestSharp.RestClient(
                     EndPointCIBE)
            Dim request As New RestRequest("api/amortizacoes/validacao/contabilidade/DataAmortizacaoInferior", Method.GET)
            request.RequestFormat = DataFormat.Json
            request.AddHeader("apikey", "API_KEY_PLACEHOLDER")
            ' The typed Execute deserializes the body into APIResponse(Of List(Of String)). A
            ' failed deserialization leaves Data as Nothing, which the check below handles.
            Dim response = client.Execute(Of APIResponse(Of List(Of String)))(request)

            ' Any status other than 200 is reported as a connection problem, whatever body was
            ' returned.
            If response.StatusCode <> HttpStatusCode.OK Then
                lst.Add(New DTOValidadorDadosGerais(0, "Inventário", "Não foi possivel estabelecer ligação com o inventário. Verifique as configurações do EndPoint CIBE"))
                Return lst
            End If

            ' After a 200 reply, a missing Data or missing Dados is reported. The Status and
            ' Message are used when the API wrapper was parsed, and the HTTP status and RestSharp
            ' error otherwise.
            If Not (response.StatusCode = HttpStatusCode.OK AndAlso response.Data IsNot Nothing) OrElse response.Data.Dados Is Nothing Then
                If Not response.Data Is Nothing Then
                    lst.Add(New DTOValidadorDadosGerais(0, "Inventário", response.Data.Status.ToString & ": " & response.Data.Message))
                    Return lst
                Else
                    lst.Add(New DTOValidadorDadosGerais(0, "", response.StatusCode.ToString & ": " & response.ErrorMessage))
                    Return lst
                End If
            End If

            For Each msg In response.Data.Dados
                lst.Add(New DTOValidadorDadosGerais(0, "Amortização", msg))
            Next

            Return lst
        Catch ex As Exception
            lst.Add(New DTOValidadorDadosGerais(0, "Inventário", ex.Message))
            Return lst
        End Try
    End Function

#Region "Validacao Lancamentos com mais que 2 casas decimais"
    ''' <summary>
    ''' Returns every entry in the year's POC table whose debit or credit has a non-zero part beyond
    ''' two decimal places. If the table does not exist, it returns an empty list.
    ''' </summary>
    Public Function check_LancamentosComMaisDeDuasCasasDecimais(AnoEconomico As Integer) As List(Of DTOLancamentoContaPOC)
        Dim TabLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
        If Not UtilService.VerificaExisteTabela(TabLancPoc._NomeTabela) Then
            Return New List(Of DTOLancamentoContaPOC)
        End If
        Dim SNCPrefix As String = TabLancPoc._NomeTabelaPCampos
        ' Each value is compared with itself rounded to 2 decimals. Example: 12.345 gives
        ' ROUND(12.3450000001,2)=12.35, and 12.35-12.34500=0.005, so it is flagged. 12.34 gives 0,
        ' so it is not. The cast to DECIMAL(20,5) drops digits past the fifth place. UNION merges
        ' the debit and credit matches, so an entry bad on both appears once.
        Dim sqlBefore As String = "SELECT * " _
                & "FROM " + TabLancPoc._NomeTabela _
                & " WHERE CAST(ROUND(" & SNCPrefix & "ValorDebito+0.0000000001,2) AS DECIMAL(20,2))" _
                & "-CAST(" & SNCPrefix & "ValorDebito AS DECIMAL(20,5))<>0 " _
                & "UNION " _
                & "SELECT * " _
                & "FROM " + TabLancPoc._NomeTabela _
                & " WHERE CAST(ROUND(" & SNCPrefix & "ValorCredito+0.0000000001,2) AS DECIMAL(20,2))" _
                & "-CAST(" & SNCPrefix & "ValorCredito AS DECIMAL(20,5))<>0"

        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlBefore, SQL.EmptyParam)
        Dim SNCService As New ContasService
        ' Passing Nothing as the first argument differs from the empty dictionary used in
        ' Check_Conta3ComRegistoDiferenteDoSetor.
        Return SNCService.BuildDTOLancamentoPOC_v2(Nothing, dt)
    End Function
#End Region

    ''' <summary>
    ''' Fetches the CIBE map-versus-accounting differences for Ano. Each key becomes a "Diferenças"
    ''' row whose ParamsAdicionais holds the key and the first two numbers of its array.
    ''' </summary>
    Public Function Check_MapaFinanceiro_MovimentosContab(Ano As Integer,
                                                          EndPointCIBE As String) As List(Of DTOValidadorDadosGerais)
        Dim lst As New List(Of DTOValidadorDadosGerais)

        If String.IsNullOrWhiteSpace(EndPointCIBE) Then
            lst.Add(New DTOValidadorDadosGerais(0, "Inventário", "Não foi possivel estabelecer ligação com o inventário. Verifique as configurações do EndPoint CIBE"))
            Return lst
        End If

        Try
            Dim client As New RestSharp.RestClient(
                     EndPointCIBE)
            Dim request As New RestRequest("api/contabilidade/ValidaMapaFinanceiro/" & Ano, Method.GET)
            request.RequestFormat = DataFormat.Json
            request.AddHeader("apikey", "API_KEY_PLACEHOLDER")
            ' The untyped Execute is used because the body is parsed below with ServiceStack's
            ' serializer instead of RestSharp's.
            Dim response = client.Execute(request)

            If response.StatusCode <> HttpStatusCode.OK Then
                lst.Add(New DTOValidadorDadosGerais(0, "Inventário", response.StatusCode.ToString & ": " & response.ErrorMessage))
                Return lst
            End If

            ' A body that yields no object is reported using the HTTP status and error message.
            Dim obj As APIResponse(Of Dictionary(Of String, Double())) = ServiceStack.Text.JsonSerializer.DeserializeFromString(Of APIResponse(Of Dictionary(Of String, Double())))(response.Content)
            If obj Is Nothing Then
                lst.Add(New DTOValidadorDadosGerais(0, "Inventário", response.StatusCode.ToString & ": " & response.ErrorMessage))
                Return lst
            End If

            Dim dic As Dictionary(Of String, Double()) = obj.Dados
            ' A reply without Dados is treated as no differences, and the list is returned empty.
            If dic Is Nothing Then
                Return lst
            End If

            For Each key As String In dic.Keys
                Dim rowDTO As New DTOValidadorDadosGerais(0, "Diferenças", "")
                ' Each array must have at least two values. A shorter one throws
                ' IndexOutOfRangeException, and the Catch turns it into a single "Inventário" row,
                ' dropping rows already built.
                Dim row As Double() = dic(key)
                rowDTO.ParamsAdicionais = New List(Of Object)
                rowDTO.ParamsAdicionais.Add(key)
                rowDTO.ParamsAdicionais.Add(row(0))
                rowDTO.ParamsAdicionais.Add(row(1))
                lst.Add(rowDTO)
            Next

            Return lst
        Catch ex As Exception
            lst.Add(New DTOValidadorDadosGerais(0, "Inventário", ex.Message))
            Return lst
        End Try
    End Function

    ''' <summary>
    ''' Fetches write-off (abate) value differences for Ano from CIBE, returning one "Abate" row per
    ''' message string.
    ''' </summary>
    Public Function Check_ValoresAbateComDiferencas(Ano As Integer,
                                                    EndPointCIBE As String) As List(Of DTOValidadorDadosGerais)
        Dim lst As New List(Of DTOValidadorDadosGerais)

        If String.IsNullOrWhiteSpace(EndPointCIBE) Then
            lst.Add(New DTOValidadorDadosGerais(0, "Inventário", "Não foi possivel estabelecer ligação com o inventário. Verifique as configurações do EndPoint CIBE"))
            Return lst
        End If

        Try
            Dim client As New RestSharp.RestClient(
                     EndPointCIBE)
            Dim request As New RestRequest("api/contabilidade/ValidaAbateComDiferencas/" & Ano, Method.GET)
            request.RequestFormat = DataFormat.Json
            request.AddHeader("apikey", "API_KEY_PLACEHOLDER")
            Dim response = client.Execute(Of APIResponse(Of List(Of String)))(request)


            ' Unlike the amortization check, there is no separate non-200 branch. A non-200 reply
            ' whose body still parsed is reported through its Status and Message.
            If Not (response.StatusCode = HttpStatusCode.OK AndAlso response.Data IsNot Nothing) OrElse response.Data.Dados Is Nothing Then
                If Not response.Data Is Nothing Then
                    lst.Add(New DTOValidadorDadosGerais(0, "Inventário", response.Data.Status.ToString & ": " & response.Data.Message))
                    Return lst
                Else
                    lst.Add(New DTOValidadorDadosGerais(0, "Inventário", response.StatusCode.ToString & ":" & response.ErrorMessage))
                    Return lst
                End If
            End If
            If response.Data Is Nothing Then
                Return lst
            End If

            For Each msg In response.Data.Dados
                Dim rowDTO As New DTOValidadorDadosGerais(0, "Abate", msg)
                lst.Add(rowDTO)
            Next

            Return lst
        Catch ex As Exception
            lst.Add(New DTOValidadorDadosGerais(0, "Inventário", ex.Message))
            Return lst
        End Try
    End Function

    ''' <summary>
    ''' Lists folha de cofre documents for the year that are linked to receitas não cobradas with a
    ''' source starting "311" but sit in a caixa column other than D3 or C3.
    ''' </summary>
    Public Function Check_FolhaCofreColunaCaixaErradaFF311_Liquidacoes(anocivil As Integer) As List(Of DTOValidadorDadosGerais)
        Dim lst As New List(Of DTOValidadorDadosGerais)
        ' The join starts from receitas, so a folha de cofre with several such receitas appears
        ' once per receita.
        Dim sqlText As String = DALContab.DB.Select(
          DALContab.M_ReceitasNaoCobradas.FonteFinanciamentoColumn.QualifiedName & " AS FF",
          DALContab.M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName,
          DALContab.M_FolhaCofre.NumeroDocumentoColumn.QualifiedName,
          DALContab.M_FolhaCofre.ColunaCaixaColumn.QualifiedName,
          DALContab.M_FolhaCofre.DataColumn.QualifiedName) _
          .From(DALContab.M_ReceitasNaoCobradas.Schema) _
          .InnerJoin(DALContab.M_FolhaCofre.PK_FolhaCofreColumn, DALContab.M_ReceitasNaoCobradas.FK_FolhaCofreColumn) _
          .BuildSqlStatement()
        sqlText += "WHERE " & DALContab.M_FolhaCofre.AnoEconomicoColumn.QualifiedName & "= @anocivil "
        sqlText += "AND " & DALContab.M_ReceitasNaoCobradas.FonteFinanciamentoColumn.QualifiedName & " LIKE '311%' "

        sqlText += "AND " & DALContab.M_FolhaCofre.ColunaCaixaColumn.QualifiedName & " NOT IN ('D3','C3')"

        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlText, SQL.Parameter("anocivil", anocivil))

        For Each row As DataRow In dt.Rows
            Dim PK_FolhaCofre As Integer = row.Try(DALContab.M_FolhaCofre.Columns.PK_FolhaCofre, 0)
            ' ColunaCaixaWRONG holds the FF source code, shown in the message next to the current
            ' column.
            Dim ColunaCaixaWRONG As String = row.Try(Of String)("FF", "")
            Dim numeroDoc As Integer = row.Try(DALContab.M_FolhaCofre.Columns.NumeroDocumento, 0)
            Dim ColunaCaixa As String = row.Try(Of String)(DALContab.M_FolhaCofre.Columns.ColunaCaixa, "")
            Dim DataFC As Date = row.Try(Of DateTime)(DALContab.M_FolhaCofre.Columns.Data, Date.MinValue)
            ' Example message: "Data: 05/03/2023, nº Doc: 17, coluna: C1, FF: 311xx".
            Dim msg As String = "Data: {0}, nº Doc: {1}, coluna: {2}, FF: {3}".FormatWith(DataFC.To_ddmmyyyy_ZeroPadded(), numeroDoc, ColunaCaixa, ColunaCaixaWRONG)

            lst.Add(New DTOValidadorDadosGerais(PK_FolhaCofre, "F.C. Liquidações", msg))
        Next
        Return lst
    End Function

    ''' <summary>
    ''' Encargo variant of the previous check. It reaches the FF source description through
    ''' M_Encargo → D_Folio → D_FonteFinanciamento, and rows repeat when several encargos share one
    ''' folha de cofre.
    ''' </summary>
    Public Function Check_FolhaCofreColunaCaixaErradaFF311_Encargos(anocivil As Integer) As List(Of DTOValidadorDadosGerais)
        Dim lst As New List(Of DTOValidadorDadosGerais)
        Dim sqlText As String = DALContab.DB.Select(
          DALContab.D_FonteFinanciamento.DescricaoColumn.QualifiedName & " AS FF",
          DALContab.M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName,
          DALContab.M_FolhaCofre.NumeroDocumentoColumn.QualifiedName,
          DALContab.M_FolhaCofre.ColunaCaixaColumn.QualifiedName,
          DALContab.M_FolhaCofre.DataColumn.QualifiedName) _
          .From(DALContab.M_FolhaCofre.Schema) _
          .InnerJoin(DALContab.M_Encargo.FK_FolhaCofreColumn, DALContab.M_FolhaCofre.PK_FolhaCofreColumn) _
          .InnerJoin(DALContab.D_Folio.PK_FolioColumn, DALContab.M_Encargo.FK_FolioColumn) _
          .InnerJoin(DALContab.D_FonteFinanciamento.PK_FonteFinanciamentoColumn, DALContab.D_Folio.FK_FonteFinanciamentoColumn) _
          .BuildSqlStatement()
        sqlText += "WHERE " & DALContab.M_FolhaCofre.AnoEconomicoColumn.QualifiedName & "= @anocivil "
        sqlText += "AND " & DALContab.D_FonteFinanciamento.DescricaoColumn.QualifiedName & " LIKE '311%' "

        sqlText += "AND " & DALContab.M_FolhaCofre.ColunaCaixaColumn.QualifiedName & " NOT IN ('D3','C3') "

        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlText, SQL.Parameter("anocivil", anocivil))

        For Each row As DataRow In dt.Rows
            Dim PK_FolhaCofre As Integer = row.Try(DALContab.M_FolhaCofre.Columns.PK_FolhaCofre, 0)
            Dim ColunaCaixaWRONG As String = row.Try(Of String)("FF", "")
            Dim numeroDoc As Integer = row.Try(DALContab.M_FolhaCofre.Columns.NumeroDocumento, 0)
            Dim ColunaCaixa As String = row.Try(Of String)(DALContab.M_FolhaCofre.Columns.ColunaCaixa, "")
            Dim DataFC As Date = row.Try(Of DateTime)(DALContab.M_FolhaCofre.Columns.Data, Date.MinValue)
            Dim msg As String = "Data: {0}, nº Doc: {1}, coluna: {2}, FF: {3}".FormatWith(DataFC.To_ddmmyyyy_ZeroPadded(), numeroDoc, ColunaCaixa, ColunaCaixaWRONG)

            Dim response As New DTOValidadorDadosGerais(PK_FolhaCofre, "F.C. Encargos", msg)
            lst.Add(response)

            'correcao automatica possivel APENAS em EC. Nao é possivel distinguir se é SISA ou EC pois nao tem encargo
            response.ParamsAdicionais = New List(Of Object)
            ' Each row carries the document number as a string and the tag "ENC" for the caller's
            ' correction step.
            response.ParamsAdicionais.Add(CStr(numeroDoc))
            response.ParamsAdicionais.Add("ENC")
        Next
        Return lst
    End Function

    ''' <summary>
    ''' Moves each given folha de cofre to column numeroColuna on the same side and saves it as
    ''' utilizadorLOG. It returns messages only for documents it could not change. Unknown ids and
    ''' empty columns are skipped silently.
    ''' </summary>
    Public Function Corrige_FolhaCofreColunaCaixaErradaFF311_ParaCol(lstIdsFolhaCofre As List(Of Integer), numeroColuna As Integer, utilizadorLOG As String) As List(Of String)

        Dim lstNaoCorrigir As New List(Of String)
        For Each FC As Integer In lstIdsFolhaCofre
            Dim fcDto As New DALContab.M_FolhaCofre(FC)
            ' An id that does not match a stored record loads as new, and saving it would insert a
            ' record, so it is skipped.
            If fcDto.IsNew Then
                Continue For
            End If

            If String.IsNullOrEmpty(fcDto.ColunaCaixa) Then
                Continue For
            End If
            Dim ColunaWrong = fcDto.ColunaCaixa
            ' Only the leading letter is kept. Example: "D12" with numeroColuna 3 becomes "D3",
            ' and "C1" becomes "C3".
            If fcDto.ColunaCaixa.StartsWith("C") Then
                fcDto.ColunaCaixa = "C" & numeroColuna
            ElseIf fcDto.ColunaCaixa.StartsWith("D") Then
                fcDto.ColunaCaixa = "D" & numeroColuna
            Else
                lstNaoCorrigir.Add("Não foi possivel corrigir na folha de cofre, doc. nº" & fcDto.NumeroDocumento & ". Coluna " & ColunaWrong & " não está prevista nesta correção.")
                Continue For
            End If
            ' Save runs only after the column is rewritten. Records that take the Else branch are
            ' never written.
            fcDto.Save(utilizadorLOG)
        Next
        Return lstNaoCorrigir
    End Function

End Class

End Namespace
