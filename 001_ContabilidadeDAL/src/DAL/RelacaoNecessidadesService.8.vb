' Looks up the cabimento number for needs-list lines and encargos in two databases: the
' Contabilidade tables through DALContab and the SASE tables through DALSASE. Each lookup reads
' the parent RelacaoNecessidades FK and its AnoEconomico through inner joins and passes them to
' GetCabimento. GetCabimentoSASE also ends in GetCabimento, so both databases share one lookup and
' differ only in which argument slot carries the FK. The IVA correction first adjusts and closes
' each Contabilidade list in turn. It then hands the SASE dictionary to SaseService, choosing the
' method by civil year.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports InovarDal
Imports InovarDal.DALSASE
Imports MilaLia.Core
Imports MilaLia.Core.SQL
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Shared
Imports InovarServices.DALDTOsSASE
Imports SubSonic
Imports TribunalContasModels

Namespace DAL


Partial Public Class RelacaoNecessidadesService


    ''' <summary>
    ''' Obtem o numero de cabimento que se encontra associado à linha de encargo
    ''' </summary>
    ''' <param name="PkRelacaoNecessidadesValores"></param>
    ''' <returns></returns>
    Public Function GetNumeroCabimentoPorLinhaProduto(PkRelacaoNecessidadesValores As Integer) As Integer
        Dim ID_AnoEconomico As New Dictionary(Of Integer, Integer)
        '1. Obter o ano económico para o PK de RelacaoNecessidadesValor
        Dim DtLinha As DataTable = DALContab.DB.Select(M_RelacaoNecessidadesValores.Columns.PK_RelacaoNecessidadesValor,
                                          M_RelacaoNecessidadesValores.Columns.FK_RelacaoNecessidades,
                                          M_RelacaoNecessidades.Columns.AnoEconomico) _
                                    .From(M_RelacaoNecessidadesValores.Schema) _
                                    .InnerJoin(M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn,
                                               M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn) _
                                    .Where(M_RelacaoNecessidadesValores.Columns.PK_RelacaoNecessidadesValor) _
                                    .IsEqualTo(PkRelacaoNecessidadesValores) _
                                    .ExecuteDataSet().Tables(0)

        ' When no value line matches the PK, 0 is returned, so a caller cannot tell a missing line
        ' from a cabimento number of 0.
        If DtLinha.Rows.Count = 0 Then Return 0

        ' Only the first row is read, and the 0 passed to each Try call is the default it is
        ' given.
        Dim RowLinha As DataRow = DtLinha.Rows(0)
        Dim PK_RelNecValor As Integer = RowLinha.Try(M_RelacaoNecessidadesValores.Columns.PK_RelacaoNecessidadesValor, 0)
        Dim FK_RelNec As Integer = RowLinha.Try(M_RelacaoNecessidadesValores.Columns.FK_RelacaoNecessidades, 0)
        Dim AnoEconomico As Integer = RowLinha.Try(M_RelacaoNecessidades.Columns.AnoEconomico, 0)

        ' The Contabilidade FK goes in the first argument with 0 in the second. GetCabimentoSASE
        ' uses the opposite slots, so the position decides which kind of FK GetCabimento receives.
        Return Me.GetCabimento(FK_RelNec, 0, AnoEconomico).NumeroCabimento

    End Function

    ''' <summary>
    ''' Obtem o numero de cabimento que se encontra associado à linha de encargo
    ''' </summary>
    ''' <param name="PkRelacaoNecessidadesProduto"></param>
    ''' <returns></returns>
    Public Function GetNumeroCabimentoPorLinhaProdutoSASE(PkRelacaoNecessidadesProduto As Integer) As Integer
        Dim ID_AnoEconomico As New Dictionary(Of Integer, Integer)
        '1. Obter o ano económico para o PK de RelacaoNecessidadesProduto
        Dim DtLinha As DataTable = DALSASE.DB.Select(RelacaoNecessidadesProduto.Columns.Pk_RelacaoNecessidadeProduto,
                                             RelacaoNecessidadesProduto.Columns.Fk_RelacaoNecessidade,
                                             RelacaoNecessidade.Columns.AnoEconomico) _
                                    .From(RelacaoNecessidadesProduto.Schema) _
                                    .InnerJoin(RelacaoNecessidade.Pk_RelacaoNecessidadeColumn,
                                               RelacaoNecessidadesProduto.Fk_RelacaoNecessidadeColumn) _
                                    .Where(RelacaoNecessidadesProduto.Columns.Pk_RelacaoNecessidadeProduto) _
                                    .IsEqualTo(PkRelacaoNecessidadesProduto) _
                                    .ExecuteDataSet().Tables(0)

        If DtLinha.Rows.Count = 0 Then Return 0

        ' Same flow as the Contabilidade version, but the product row and its parent list come
        ' from the SASE tables, and the FK and year go through GetCabimentoSASE.
        Dim RowLinha As DataRow = DtLinha.Rows(0)
        Dim PK_RelNecValor As Integer = RowLinha.Try(RelacaoNecessidadesProduto.Columns.Pk_RelacaoNecessidadeProduto, 0)
        Dim FK_RelNec As Integer = RowLinha.Try(RelacaoNecessidadesProduto.Columns.Fk_RelacaoNecessidade, 0)
        Dim AnoEconomico As Integer = RowLinha.Try(RelacaoNecessidade.Columns.AnoEconomico, 0)

        Return Me.GetCabimentoSASE(FK_RelNec, AnoEconomico).NumeroCabimento
    End Function

    ''' <summary>
    ''' Obtem os dados de cabimento segundo a relação de necessidades do sise
    ''' </summary>
    ''' <param name="FkRelacaoNecessidade"></param>
    ''' <param name="AnoEconomico"></param>
    ''' <returns></returns>
    Public Function GetCabimentoSASE(FkRelacaoNecessidade As Integer, AnoEconomico As Integer) As DALDTOs.DTODadosCabimento
        ' GetCabimento runs on a separate service instance, with 0 in the first slot and the SASE
        ' FK in the second.
        Dim serv As New ContabilidadeDAL.DAL.RelacaoNecessidadesService()
        Dim DALCabimento As ContabilidadeDAL.DALDTOs.DTODadosCabimento = serv.GetCabimento(0, FkRelacaoNecessidade, AnoEconomico)

        ' The five fields are copied into a new DTO of the same type, so the caller gets an object
        ' distinct from the one GetCabimento returned.
        Dim resultado As New DALDTOs.DTODadosCabimento(DALCabimento.PkCabimento, DALCabimento.FkRelacaoNecessidades, DALCabimento.FkRelacaoNecessidadesSASE, DALCabimento.AnoEconomico, DALCabimento.NumeroCabimento)
        Return resultado

    End Function

    ''' <summary>
    ''' Obtem as datas e numeros de cabimento de um dado encargo
    ''' </summary>
    ''' <param name="IdEncargo"></param>
    ''' <returns></returns>
    Public Function GetDataNumeroCabimentoEncargoContabilidade(IdEncargo As Integer) As List(Of Tuple(Of Date, Integer))

        Dim Sql As String

        ' The query walks from EncargoProduto through the link table to the value lines and their
        ' parent list. BuildSqlStatement returns text, so the WHERE and GROUP BY clauses are
        ' appended to it by hand.
        Sql = DALContab.DB.Select("DISTINCT " + M_EncargoProduto.FK_EncargoColumn.QualifiedName,
                        M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn.QualifiedName,
                        M_RelacaoNecessidades.AnoEconomicoColumn.QualifiedName,
                        M_RelacaoNecessidades.DataCabimentoColumn.QualifiedName) _
                          .From(M_EncargoProduto.Schema) _
                          .InnerJoin(M_EncargoProdutoRelNecessidadesValor.FK_EncargoProdutoColumn, M_EncargoProduto.PK_EncargoProdutoColumn) _
                          .InnerJoin(M_RelacaoNecessidadesValores.PK_RelacaoNecessidadesValorColumn, M_EncargoProdutoRelNecessidadesValor.FK_RelacaoNecessidadesValorColumn) _
                          .InnerJoin(M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn, M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn) _
                          .BuildSqlStatement()

        ' The encargo id is bound as the @IdEncargo parameter, and the trailing space keeps GROUP
        ' BY from running into it.
        Sql &= "WHERE " & M_EncargoProduto.FK_EncargoColumn.QualifiedName & "=@IdEncargo "

        ' Grouping on the same four selected columns, together with DISTINCT, leaves one row per
        ' combination of encargo, needs list, year and cabimento date.
        Sql &= "GROUP BY " & M_EncargoProduto.FK_EncargoColumn.QualifiedName & ","
        Sql &= M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn.QualifiedName & ","
        Sql &= M_RelacaoNecessidades.AnoEconomicoColumn.QualifiedName & ","
        Sql &= M_RelacaoNecessidades.DataCabimentoColumn.QualifiedName

        Dim DTCabimentos As DataTable = Q(SubsonicProviderHelpers.Contabilidade,
                                      Sql, Parameter(Of Integer)("IdEncargo", IdEncargo))

        ' An empty result gives a one-element list holding 1900-01-01 and 0 rather than an empty
        ' list. A non-empty result also always has at least one element, because the first row is
        ' always added.
        If DTCabimentos.Rows.Count = 0 Then Return {New Tuple(Of DateTime, Integer)(New DateTime(1900, 1, 1), 0)}.ToList()

        Dim Resultado As New List(Of Tuple(Of DateTime, Integer))

        For Each Row As DataRow In DTCabimentos.Rows

            Dim PK_RelNec As Integer = Row.Try(M_RelacaoNecessidadesValores.Columns.FK_RelacaoNecessidades, 0)
            Dim AnoEconomico As Integer = Row.Try(M_RelacaoNecessidades.Columns.AnoEconomico, 0)
            ' A missing date falls back to 1900-01-01, the same value as the empty-result
            ' placeholder.
            Dim DataCabimento As DateTime = Row.Try(Of DateTime)(M_RelacaoNecessidades.Columns.DataCabimento, New DateTime(1900, 1, 1))

            Dim Dados As ContabilidadeDAL.DALDTOs.DTODadosCabimento = Me.GetCabimento(PK_RelNec, 0, AnoEconomico)
            Dim valor As Integer = Dados.NumeroCabimento

            ' Results are deduplicated by cabimento number only, and the first row wins. If two
            ' lists both resolve to 15, with dates 3 March and 10 May, only the date of whichever
            ' row comes first in the table is kept. Lists whose lookup yields 0 also collapse into
            ' a single tuple.
            If Resultado.Exists(Function(x) x.Item2 = valor) Then
                Continue For
            End If
            ' .Date drops the time part, so only the calendar day is returned.
            Resultado.Add(New Tuple(Of DateTime, Integer)(DataCabimento.Date, valor))
        Next

        Return Resultado
    End Function

    ''' <summary>
    ''' Obtem as datas e numeros de cabimento de um dado encargo
    ''' </summary>
    ''' <param name="IdEncargo"></param>
    ''' <returns></returns>
    Public Function GetDataNumeroCabimentoEncargoSASE(IdEncargo As Integer) As List(Of Tuple(Of Date, Integer))

        Dim Sql As String

        ' Mirrors the Contabilidade query on the SASE tables. The date column there is
        ' DataCabimentacao, and the link table's Fk_RelacaoNecessidadesValor column is joined to
        ' the product PK.
        Sql = DALSASE.DB.Select("DISTINCT " + EncargoProduto.Fk_EncargoColumn.QualifiedName,
                        RelacaoNecessidadesProduto.Fk_RelacaoNecessidadeColumn.QualifiedName,
                        RelacaoNecessidade.AnoEconomicoColumn.QualifiedName,
                        RelacaoNecessidade.DataCabimentacaoColumn.QualifiedName) _
                          .From(EncargoProduto.Schema) _
                          .InnerJoin(EncargoProdutoRelNecessidadesProduto.Fk_EncargoProdutoColumn, EncargoProduto.Pk_EncargoProdutoColumn) _
                          .InnerJoin(RelacaoNecessidadesProduto.Pk_RelacaoNecessidadeProdutoColumn, EncargoProdutoRelNecessidadesProduto.Fk_RelacaoNecessidadesValorColumn) _
                          .InnerJoin(RelacaoNecessidade.Pk_RelacaoNecessidadeColumn, RelacaoNecessidadesProduto.Fk_RelacaoNecessidadeColumn) _
                          .BuildSqlStatement()

        Sql &= "WHERE " & EncargoProduto.Fk_EncargoColumn.QualifiedName & "=@IdEncargo "

        Sql &= "GROUP BY " & EncargoProduto.Fk_EncargoColumn.QualifiedName & ","
        Sql &= RelacaoNecessidadesProduto.Fk_RelacaoNecessidadeColumn.QualifiedName & ","
        Sql &= RelacaoNecessidade.AnoEconomicoColumn.QualifiedName & ","
        Sql &= RelacaoNecessidade.DataCabimentacaoColumn.QualifiedName

        ' The query runs against the Sase database item, with the same @IdEncargo parameter.
        Dim DTCabimentos As DataTable = Q(MilaLia.Core.Shared.BdItem.Sase,
                                          Sql, Parameter(Of Integer)("IdEncargo", IdEncargo))

        If DTCabimentos.Rows.Count = 0 Then Return {New Tuple(Of DateTime, Integer)(New DateTime(1900, 1, 1), 0)}.ToList()

        Dim Resultado As New List(Of Tuple(Of DateTime, Integer))

        For Each Row As DataRow In DTCabimentos.Rows

            ' Each row's list FK and year go to GetCabimentoSASE, so deduplication below compares
            ' numbers from the shared lookup.
            Dim PK_RelNec As Integer = Row.Try(RelacaoNecessidadesProduto.Columns.Fk_RelacaoNecessidade, 0)
            Dim AnoEconomico As Integer = Row.Try(RelacaoNecessidade.Columns.AnoEconomico, 0)
            Dim DataCabimento As DateTime = Row.Try(Of DateTime)(RelacaoNecessidade.Columns.DataCabimentacao, New DateTime(1900, 1, 1))

            Dim Dados As DALDTOs.DTODadosCabimento = Me.GetCabimentoSASE(PK_RelNec, AnoEconomico)
            Dim valor As Integer = Dados.NumeroCabimento

            If Resultado.Exists(Function(x) x.Item2 = valor) Then
                Continue For
            End If
            Resultado.Add(New Tuple(Of DateTime, Integer)(DataCabimento.Date, valor))
        Next

        Return Resultado
    End Function

    ''' <summary>
    ''' Retorna uma lista de PKs de relação de necessidades (Contabilidade) que possuam no ano económico informado
    ''' alguma linha de produtos de parque escolar
    ''' </summary>
    ''' <param name="AnoEconomico"></param>
    ''' <param name="LpksClassifPQEscolar"></param>
    ''' <returns></returns>
    Public Function GetRelacoesNecessidadesParqueEscolar(AnoEconomico As Integer, LpksClassifPQEscolar As List(Of Integer)) As List(Of Integer)
        ' An empty classification list returns an empty list before any query with an empty IN
        ' list is built.
        If LpksClassifPQEscolar.Count = 0 Then Return New List(Of Integer)

        Dim DTAno As DataSet = DALContab.DB.Select("DISTINCT " + M_RelacaoNecessidadesValores.Columns.FK_RelacaoNecessidades) _
                                 .From(M_RelacaoNecessidadesValores.Schema) _
                                 .InnerJoin(M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn, M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn) _
                                 .Where(M_RelacaoNecessidades.Columns.AnoEconomico) _
                                 .IsEqualTo(AnoEconomico) _
                                 .And(M_RelacaoNecessidadesValores.Columns.FK_ClassificacaoEconomica) _
                                 .In(LpksClassifPQEscolar) _
                                 .ExecuteDataSet()

        ' The column is named by a string literal here, so it must stay equal to the
        ' FK_RelacaoNecessidades column name used in the select.
        Return DTAno.Tables(0).Distinct("FK_RelacaoNecessidades").ToList()

    End Function


    ''' <summary>
    ''' Acerta as diferenças de iva da relação de necessidades do sise e sase
    ''' </summary>
    ''' <param name="LPKs">Lista de PKs de RN que necessitam de correção</param>
    ''' <param name="LPKsAse">Chave RN, Valor AnoEconomico e Lista de PKs de RN que necessitam de correção</param>
    ''' <param name="AnoCivil">Ano Civil onde foi efetuada a correção</param>
    Public Sub CorrigeDiferencasIVARelacaoNecessidades(LPKs As Dictionary(Of Integer, Double),
                                                       LPKsAse As Dictionary(Of Integer, Tuple(Of Integer, Double)),
                                                       AnoCivil As Integer,
                                                       UtilizadorLOG As String)

        Dim DALU As New UtilService
        Dim NomeTempTable As String = "AUX_DIFERENCA_IVA"

        Dim servContasRelNecessidades As New ContasRelNecessidadesService


        ' Each key is a Contabilidade needs-list PK and its value is the IVA difference still to
        ' be absorbed.
        For Each pk As Integer In LPKs.Keys
            Dim Dif As Double = LPKs(pk)

            ' A zero difference means the list needs no adjustment and is skipped.
            If Dif = 0 Then Continue For 'Ja se encontra corrigida

            ' The sign is inverted before applying it, so a difference of 0.02 is sent to the
            ' update as -0.02.
            Dif = Dif * -1 'Inverter'
            '1. Obter o ultimo produto
            Dim Produtos As List(Of DTORelacaoNecessidadesValor) = Me.GetListaRelacaoNecessidadesValores(pk)
            ' The difference is placed on the line with the largest ValorTotal_ComIva. On a tie,
            ' the stable ordering keeps whichever line came first in the list.
            Dim Produto As DTORelacaoNecessidadesValor = Produtos.OrderByDescending(Function(x) x.ValorTotal_ComIva).FirstOrDefault
            If Produto Is Nothing Then Continue For


            Dim LOG As String = "Alterou PKRelacaoNec:" & pk
            ' The log entry is written before the encargo-product checks, so it is also recorded
            ' for lists skipped further down.
            DALU.SaveRegistoLOG(AnoCivil, "AUXILIO CORRIGIR DIFERENÇAS IVA RELAÇÃO DE NECESSIDADES", LOG, Nothing, UtilizadorLOG)

            '2. Recuperar o PK encargo produto
            Dim itemRelacao As New M_RelacaoNecessidadesValores(Produto.PK_RelacaoNecessidadesValor)
            Dim PkEncargoProduto As Integer
            ' The value line is reloaded by PK, and the list is skipped when the record is not
            ' found or when FK_RequisicaoProduto is empty or 0.
            If (Not itemRelacao.IsNew AndAlso itemRelacao.FK_RequisicaoProdutoHasValue) AndAlso
               itemRelacao.FK_RequisicaoProduto <> 0 Then
                PkEncargoProduto = itemRelacao.FK_RequisicaoProduto
            Else
                Continue For
            End If


            ' Checks whether a link row already pairs this encargo product with the chosen value
            ' line.
            Dim DTEncargoProdutoValor As DataTable = DALContab.DB.Select(M_EncargoProdutoRelNecessidadesValor.PK_EncargoProdutoRelNecessidadesValorColumn.QualifiedName) _
                                                    .From(M_EncargoProdutoRelNecessidadesValor.Schema) _
                                                    .Where(M_EncargoProdutoRelNecessidadesValor.Columns.FK_EncargoProduto) _
                                                    .IsEqualTo(PkEncargoProduto) _
                                                    .And(M_EncargoProdutoRelNecessidadesValor.Columns.FK_RelacaoNecessidadesValor) _
                                                    .IsEqualTo(Produto.PK_RelacaoNecessidadesValor).ExecuteDataSet.Tables(0)

            ' With no direct link, the stored value is matched against FK_Encargo instead. The
            ' query then looks for an EncargoProduto under that encargo which is linked to the
            ' chosen value line.
            If DTEncargoProdutoValor.Rows.Count = 0 Then
                Dim sqlCover As String
                sqlCover = "SELECT " & M_EncargoProdutoRelNecessidadesValor.FK_EncargoProdutoColumn.QualifiedName & " "
                sqlCover &= "FROM " & DALContab.Tables.M_EncargoProdutoRelNecessidadesValor & " inner join " & DALContab.Tables.M_EncargoProduto & " on " & M_EncargoProdutoRelNecessidadesValor.FK_EncargoProdutoColumn.QualifiedName & " = " & M_EncargoProduto.PK_EncargoProdutoColumn.QualifiedName & " "
                ' The value-line PK is concatenated into the text as an integer, while the encargo
                ' id is passed as the @PKEnkProd parameter.
                sqlCover &= "WHERE (" & M_EncargoProduto.FK_EncargoColumn.QualifiedName & " = @PKEnkProd) and (" & M_EncargoProdutoRelNecessidadesValor.FK_RelacaoNecessidadesValorColumn.QualifiedName & " = " & Produto.PK_RelacaoNecessidadesValor & ") "


                DTEncargoProdutoValor = Q(SubsonicProviderHelpers.Contabilidade,
                                          sqlCover,
                                          Parameter(Of Integer)("PKEnkProd", PkEncargoProduto))

                If DTEncargoProdutoValor.Rows.Count > 0 Then
                    ' The first matching EncargoProduto PK replaces the candidate. With no match,
                    ' the original FK_RequisicaoProduto value is used unchanged.
                    PkEncargoProduto = DTEncargoProdutoValor.Rows(0).Try("FK_EncargoProduto", 0)
                End If
            End If

            ' Mid keeps at most 50 characters of the prefixed user name. The update then applies
            ' the inverted difference to the chosen line, and the list is closed as Real with
            ' today's date, for this one PK only.
            Dim UserLOG As String = Mid("RCM-Aux- " & UtilizadorLOG, 1, 50)
            '3. Case
            Me.UpdateValorAcertoIVAEncargoRelNEC(PkEncargoProduto, Produto.PK_RelacaoNecessidadesValor, Dif, UserLOG, True)

            '4. Fechar Se necessario 


            Me.CloseRelacaoNecessidades(AnoCivil,
                                        TipoDestinoCabimentoValor.Real,
                                        {pk}.ToList,
                                        Now.Date,
                                        UserLOG, False, Nothing)

        Next

        ' With no SASE entries the work ends here, after the Contabilidade lists.
        If LPKsAse.Count <= 0 Then Return

        Dim servSase As New SaseService()

        ' From civil year 2018 onward the SASE correction uses the _2018 method; earlier years use
        ' the older one, both given the same dictionary, year and user.
        If AnoCivil >= 2018 Then
            servSase.CorrigeDiferencasIVARelacaoNecessidades_Sase_2018(LPKsAse, AnoCivil, UtilizadorLOG)
        Else
            servSase.CorrigeDiferencasIVARelacaoNecessidades_Sase(LPKsAse, AnoCivil, UtilizadorLOG)
        End If


    End Sub

End Class


End Namespace
