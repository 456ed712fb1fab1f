' Builds the list of expense commitments (encargos) that can be sent to payment for one supplier,
' school and economic year. A first query selects the IDs of that supplier's commitments that have
' no FolhaCofre link and a positive NumeroRDF. A second query loads their details, joined with
' supplier, folio, activity, funding source and economic classification, in ascending NumeroRDF
' order. Student, staff, client and extra-budget rubric data are loaded in bulk before the loop,
' so each row is resolved by dictionary lookups. Each row is then filtered by payment
' authorisation and by the expected name, and the rows that pass become DTOEncargo objects.
Imports System.Runtime.CompilerServices
Imports ContabilidadeDAL.DALDTOs
Imports InovarDal.GalmelioDb
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports Subsonic
Imports TribunalContasModels

Namespace DAL
Partial Public Class EncargosService

#Region "Encargos para a criação do Pagamento na tabela MovimentoConta - FLAG PAGO + CONCLUIDO"


    ''' <summary>
    ''' Obter os encargos que o fornecedor pode pagar
    ''' </summary>
    ''' <remarks>
    ''' pagamentos aos fornecedores para os encargos com NumeroRDF positivo 
    ''' </remarks>

    Public Function GetEncargosParaPagamentoDoFornecedor(IDEscola As Integer, AnoEconomico As Integer, IDFornecedor As Integer, NomeFornec As String, VerificarDataAutorizacao As Boolean) As List(Of DTOEncargo)
        ' Rows are added in the order they pass the filters, so the result keeps the ascending
        ' NumeroRDF order of the detail query.
        Dim lst As New List(Of DTOEncargo)
        Dim lst_Ids As New List(Of Integer)
        ' One UtilService instance serves the bulk name lookups and every per-row TryGetValue call
        ' below.
        Dim _Util As New UtilService

        '1 query com todos os encargos ids
        Dim q As SubSonic.SqlQuery = DALContab.DB.Select(DALContab.M_Encargo.Columns.PK_Encargo).From(DALContab.M_Encargo.Schema).
            Where(DALContab.M_Encargo.Columns.FK_Escola).IsEqualTo(IDEscola).
            And(DALContab.M_Encargo.Columns.AnoEconomico).IsEqualTo(AnoEconomico).
            And(DALContab.M_Encargo.Columns.FK_Fornecedor).IsEqualTo(IDFornecedor).
            And(DALContab.M_Encargo.Columns.FK_FolhaCofre).IsEqualTo(0).
            And(DALContab.M_Encargo.Columns.NumeroRDF).IsGreaterThan(0)

        ' Runs the first query, which filters on school, year, supplier, FK_FolhaCofre equal to 0
        ' and NumeroRDF above 0. Eligibility is decided here; the second query only narrows by
        ' these IDs.
        Dim DS As DataSet = q.ExecuteDataSet

        'creates a list of integers with all the ids on the query result
        For Each r As DataRow In DS.Tables(0).Rows
            ' Each row adds its primary key to the list that feeds the IN clause of the detail
            ' query.
            lst_Ids.Add(r("PK_Encargo"))
        Next

        '1 query com todos os encargos

        Dim q_O As SubSonic.SqlQuery = DALContab.DB.Select(DALContab.M_Encargo.Columns.PK_Encargo,
                                                 DALContab.M_Encargo.Columns.NumeroCompromisso,
                                                 DALContab.M_Encargo.Columns.DataCompromisso,
                                                 DALContab.M_Encargo.Columns.NumeroRequisicao,
                                                 DALContab.M_Encargo.Columns.CodigoRequisicao,
                                                 DALContab.M_Encargo.Columns.NumeroRDF,
                                                 DALContab.M_Encargo.Columns.CodigoRDF,
                                                 DALContab.M_Encargo.Columns.FK_Fornecedor,
                                                 DALContab.M_Encargo.Columns.DataRequisicao,
                                                 DALContab.M_Encargo.Columns.DataRDF,
                                                 DALContab.F_Fornecedor.Columns.Nome,
                                                 DALContab.M_Encargo.Columns.ValorTotalSemIva,
                                                 DALContab.M_Encargo.Columns.ValorTotalIva,
                                                 DALContab.M_Encargo.Columns.ValorTotalComIva,
                                                 DALContab.M_Encargo.Columns.FK_Folio,
                                                 DALContab.D_Folio.Columns.TipoFolio,
                                                 DALContab.D_Atividade.NumAtividadeColumn.QualifiedName & " AS NumeroAtividade",
                                                 DALContab.M_Encargo.Columns.ValorTotalSemIvaInicial,
                                                 DALContab.M_Encargo.Columns.ValorTotalIvaInicial,
                                                 DALContab.M_Encargo.Columns.ValorTotalComIvaInicial,
                                                 DALContab.D_FonteFinanciamento.DescricaoColumn.QualifiedName & " AS NumeroFF",
                                                 DALContab.M_Encargo.Columns.FK_ClassificacaoEconomica,
                                                 DALContab.M_Encargo.Columns.FK_FolhaCofre,
                                                 DALContab.M_Encargo.Columns.DataFatura,
                                                 DALContab.M_Encargo.Columns.NumeroFatura,
                                                 DALContab.M_Encargo.Columns.FK_TipoPagamento,
                                                 DALContab.D_ClassificacaoEconomica.Columns.Classificacao,
                                                 DALContab.M_Encargo.Columns.DataPagamento,
                                                 DALContab.M_Encargo.Columns.FK_Aluno,
                                                 DALContab.M_Encargo.Columns.FK_Pessoal,
                                                 DALContab.M_Encargo.Columns.DataAutorizacaoPagam,
                                                 DALContab.M_Encargo.Columns.ObservacoesEncargo,
                                                 DALContab.M_Encargo.Columns.ExtraOrcamental,
                                                 DALContab.M_Encargo.Columns.FK_EncargoSASE,
                                                 DALContab.M_Encargo.Columns.NumAutorizacao,
                                                 DALContab.M_Encargo.Columns.FK_RubricaOrcamental,
                                                 DALContab.M_Encargo.Columns.FK_EncargoEstornado,
                                                 DALContab.M_Encargo.Columns.FK_EncargoSaseEstornado,
                                                 DALContab.M_Encargo.Columns.NumExtraO,
                                                 DALContab.M_Encargo.EncargoSimplificadoKeyColumn.QualifiedName,
                                                 DALContab.M_Encargo.Columns.Fk_Cliente,
                                                 DALContab.M_Encargo.NumeroGuiaExtraOrcamentalColumn.QualifiedName,
                                                 DALContab.M_Encargo.DUCGuiaExtraOrcamentalColumn.QualifiedName,
                                                 DALContab.M_Encargo.FFEntidadeExtraOrcamentalColumn.QualifiedName,
                                                 DALContab.M_Encargo.TipoGuiaExtraOrcamentalColumn.QualifiedName,
                                                 DALContab.M_Encargo.ClassifGuiaExtraOrcamentalColumn.QualifiedName,
                                                 DALContab.M_Encargo.NomeEntidadeExtraOrcamentalColumn.QualifiedName,
                                                 DALContab.M_Encargo.NIFEntidadeExtraOrcamentalColumn.QualifiedName,
                                                 DALContab.M_Encargo.MoradaEntidadeExtraOrcamentalColumn.QualifiedName,
                                                 DALContab.M_Encargo.MotivoEntidadeExtraOrcamentalColumn.QualifiedName,
                                                 DALContab.M_Encargo.NumAutorizacaoGuiaExtraOrcamentalColumn.QualifiedName,
                                                 DALContab.M_Encargo.NumAtivExtraOrcamentalColumn.QualifiedName).
                                                From(DALContab.M_Encargo.Schema).
                                                LeftOuterJoin(DALContab.F_Fornecedor.PK_FornecedorColumn, DALContab.M_Encargo.FK_FornecedorColumn).
                                                LeftOuterJoin(DALContab.D_Folio.PK_FolioColumn, DALContab.M_Encargo.FK_FolioColumn).
                                                LeftOuterJoin(DALContab.D_Atividade.PK_AtividadeColumn, DALContab.D_Folio.FK_AtividadeColumn).
                                                LeftOuterJoin(DALContab.D_FonteFinanciamento.PK_FonteFinanciamentoColumn, DALContab.D_Folio.FK_FonteFinanciamentoColumn).
                                                LeftOuterJoin(DALContab.D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn, DALContab.M_Encargo.FK_ClassificacaoEconomicaColumn).
                                                Where(DALContab.M_Encargo.Columns.PK_Encargo).In(lst_Ids).
                                                OrderAsc(DALContab.M_Encargo.Columns.NumeroRDF)

        ' Runs the detail query. The left outer joins keep a commitment even when it has no
        ' supplier, folio, activity, funding source or classification, so those columns can come
        ' back empty and are read below with fallbacks.
        Dim DS_O As DataSet = q_O.ExecuteDataSet

        ' Distinct values from the detail rows, so each student ID goes to the bulk name lookup
        ' once.
        Dim alunos As List(Of Integer) = DS_O.Tables(0).Distinct("FK_Aluno").ToList 'dt para saber o id do aluno ou pessoal de cada encargo = está ao nível do folio
        Dim ProfissionaisID As List(Of Integer) = DS_O.Tables(0).Distinct("FK_Pessoal").ToList

        ' IDs of every detail row, used to find which of them are sub-commitments.
        Dim allEncargosID As List(Of Integer) = DS_O.Tables(0).Distinct("PK_Encargo").ToList


        ' Names are fetched once for all rows. Inside the loop, an ID that is missing from a
        ' dictionary leaves the supplier name unchanged.
        Dim DictAlunos As Dictionary(Of Integer, String) = _Util.GetAlunosPelaListaPKS(alunos) 'obter dict com nomes completos
        Dim DictProf As Dictionary(Of Integer, String) = _Util.GetPessoalPelaListaPKS(ProfissionaisID)

        ' 052023 : List of Id's from Sub-Encargos in order to verify if the Encargo is valid or not
        Dim sub_enc As List(Of Integer) = GetListaSubEncargos(allEncargosID)

        ' Starts empty, so client lookups find nothing when the year check below skips loading
        ' clients.
        Dim DictClientes As New Dictionary(Of Integer, String)

        ' Client names are loaded only from economic year 2018 onward. For AnoEconomico 2017, a
        ' row with Fk_Cliente 9 keeps the supplier name, but it still goes through the name check
        ' because ClientePK is not 0.
        If AnoEconomico >= 2018 Then
            Dim _ClienteSer As New ClientesService
            Dim lst_Clientes As List(Of DTOCliente) = _ClienteSer.GetClientes
            ' ToDictionary raises an exception if two clients share a PkCliente.
            DictClientes = lst_Clientes.ToDictionary(Function(x) x.PkCliente, Function(y) y.NomeCliente)

        End If


        ' Extra-budget rubrics for the whole school and year, keyed by commitment ID, are loaded
        ' once and looked up per row.
        Dim DictEncargosRubificaoExtaraO As Dictionary(Of Integer, System.Collections.Generic.List(Of DTOEncargo.DTOEncargoGuiaExtraOrc.Rubricas)) = GetDictEncargosRubricasExtraO(IDEscola, AnoEconomico)
        For Each _row As DataRow In DS_O.Tables(0).Rows

            Dim IDencargo As Integer = _row("PK_Encargo")
            ' planoID and DescricaoPlano reach the DTO as the fixed values set here; no row data
            ' changes them.
            Dim planoID As Integer = 0
            Dim DescricaoPlano As String = "..." 'plano contas?

            '#At52482  - retirar o 'Descrição' do 'Plano'

            Dim TipoPagamentoString As String = ""

            ' A missing student or staff ID becomes 0, which the checks below treat as not linked.
            Dim ALUNO_PK As Integer = _Util.TryGetValue(Of Integer)(_row("FK_Aluno"), 0)
            Dim PESSOAL_PK As Integer = _Util.TryGetValue(Of Integer)(_row("FK_Pessoal"), 0)
            ' Starts as the joined supplier name and may be replaced below by a student, staff or
            ' client name.
            Dim NomeFornecedor As String = _Util.TryGetValue(Of String)(_row("Nome"), "") 'se fôr diferente de 0 -> estão a usar.. 

            Dim TipoFolio As String = _Util.TryGetValue(Of String)(_row("TipoFolio"), "")
            Dim NumAtividade As String = _Util.TryGetValue(Of String)(_row("NumeroAtividade"), "")
            Dim NumFF As String = _Util.TryGetValue(Of String)(_row("NumeroFF"), "")

            Dim DataCompromisso As String = _Util.TryGetValue(Of String)(_row("DataCompromisso"), "")
            ' Missing requisition, RDF and payment dates default to "--". DataCompromisso and
            ' DataFatura default to an empty string, so consumers see two different markers for a
            ' missing date.
            Dim DataRequisicao As String = _Util.TryGetValue(Of String)(_row("DataRequisicao"), "--")
            Dim DataRDF As String = _Util.TryGetValue(Of String)(_row("DataRDF"), "--")
            Dim DataFatura As String = _Util.TryGetValue(Of String)(_row("DataFatura"), "")
            Dim DataPagamento As String = _Util.TryGetValue(Of String)(_row("DataPagamento"), "--")
            ' The initial totals are read by column constant here, while the current totals are
            ' read by name in the constructor; both fall back to 0.
            Dim ValorSemIvaInicial As Double = _Util.TryGetValue(Of Double)(_row(DALContab.M_Encargo.Columns.ValorTotalSemIvaInicial), 0)
            Dim valorIvaInicial As Double = _Util.TryGetValue(Of Double)(_row(DALContab.M_Encargo.Columns.ValorTotalIvaInicial), 0)
            Dim ValorComIvaInicial As Double = _Util.TryGetValue(Of Double)(_row(DALContab.M_Encargo.Columns.ValorTotalComIvaInicial), 0)
            ' An authorisation date of "--" means none was recorded, and that value drives the
            ' filter below.
            Dim dataAutPag As String = UtilService.GetValorDataDaBaseDados(_row, DALContab.M_Encargo.Columns.DataAutorizacaoPagam, "--")
            ' When the caller asks for the check, a commitment without an authorisation date is
            ' dropped unless it is a sub-commitment. From AnoEconomico 2017 onward, such a
            ' sub-commitment must also pass the compromise authorisation check, or it is dropped
            ' too.
            If VerificarDataAutorizacao Then
                If dataAutPag = "--" Then 'significa que não está autorizado o pagamento para esse encargo.

                    'verificar se é subencargo
                    If Not sub_enc.Contains(IDencargo) Then
                        ' The commitment has no authorisation date and is not in the
                        ' sub-commitment list, so it is left out of the result.
                        Continue For
                    End If


                    'verify if is 2017-18, to remove the restrictions (so the user can pay the encargo and after
                    'is authorized the authorize pay
                    If AnoEconomico >= 2017 Then
                        Dim contService As New ContasServiceNew
                        ' The result decides whether an unauthorised sub-commitment still
                        ' qualifies; False skips the row.
                        Dim checkAuto As Boolean = contService.checkCompromissoComAutorizacaoPagamento(IDencargo, 0, AnoEconomico)
                        If Not checkAuto Then
                            Continue For
                        End If
                    End If

                End If
            End If

            Dim TipoPagamento As Integer = DataRows.[Try](_row, "FK_TipoPagamento", 0)

            ' Codes 1, 2 and 3 map to cash, bank transfer and cheque labels. Any other value,
            ' including the fallback 0, leaves TipoPagamentoString empty.
            Select Case TipoPagamento
                Case 1
                    TipoPagamentoString = "Numerário"
                Case 2
                    TipoPagamentoString = "Transferência Bancária"
                Case 3
                    TipoPagamentoString = "Cheque"
            End Select

            ' Later lookups overwrite earlier ones. If a student and a client are both found, the
            ' client name wins because the client check runs last.
            If ALUNO_PK <> 0 Then
                If DictAlunos.ContainsKey(ALUNO_PK) Then
                    NomeFornecedor = DictAlunos(ALUNO_PK)
                End If
            End If

            ' A staff name found here replaces any student name set just above.
            If PESSOAL_PK <> 0 Then
                If DictProf.ContainsKey(PESSOAL_PK) Then
                    NomeFornecedor = DictProf(PESSOAL_PK)
                End If
            End If

            Dim ClientePK As Integer = DataRows.Try(_row, DALContab.M_Encargo.Columns.Fk_Cliente, 0)

            ' A client link changes the name only when the client dictionary was loaded and holds
            ' the ID.
            If ClientePK <> 0 Then
                If DictClientes.ContainsKey(ClientePK) Then
                    NomeFornecedor = DictClientes(ClientePK)
                End If
            End If

            ' An entry tied to a student, staff member or client is kept only if its resolved name
            ' equals NomeFornec. For a client entry, the name compared is the client name when the
            ' client is found. Entries with all three IDs at 0 are never name-checked.
            If ALUNO_PK <> 0 Or PESSOAL_PK <> 0 Or ClientePK <> 0 Then
                ' The name compared is the one resolved above. If the linked ID was not found in
                ' its dictionary, that is still the joined supplier name.
                If NomeFornec <> NomeFornecedor Then
                    Continue For
                End If
            End If

            '###EXTRAORCAMENTAL
            Dim NumAutorizacao = DataRows.[Try](_row, DALContab.M_Encargo.Columns.NumAutorizacao, 0)
            ' Missing extra-budget counters fall back to 0.
            Dim NumExtraO = DataRows.[Try](_row, DALContab.M_Encargo.Columns.NumExtraO, 0)
            ' A non-zero FK_EncargoSASE marks the row as a sub-commitment. Such rows get an empty
            ' rubric list, even when the dictionary has an entry for their ID.
            Dim idsubencargo = DataRows.[Try](_row, DALContab.M_Encargo.Columns.FK_EncargoSASE, 0)

            Dim RubricasExtraOrc As New System.Collections.Generic.List(Of DTOEncargo.DTOEncargoGuiaExtraOrc.Rubricas)
            ' Rubrics are attached only to top-level commitments that have an entry in the
            ' dictionary; otherwise the new empty list is kept.
            If idsubencargo = 0 AndAlso DictEncargosRubificaoExtaraO.ContainsKey(IDencargo) Then
                RubricasExtraOrc = DictEncargosRubificaoExtaraO(IDencargo)
            End If

            ' Header of the extra-budget guide, read from the row with empty strings for missing
            ' values, carrying the rubric list chosen above.
            Dim extraOCabecDTO As New DTOEncargo.DTOEncargoGuiaExtraOrc(DataRows.[Try](Of String)(_row, DALContab.M_Encargo.Columns.FFEntidadeExtraOrcamental, ""),
                                                                         DataRows.[Try](Of String)(_row, "TipoGuiaExtraOrcamental", ""),
                                                                         DataRows.[Try](Of String)(_row, "NomeEntidadeExtraOrcamental", ""),
                                                                         DataRows.[Try](Of String)(_row, "NIFEntidadeExtraOrcamental", ""),
                                                                         DataRows.[Try](Of String)(_row, "MoradaEntidadeExtraOrcamental", ""),
                                                                         DataRows.[Try](Of String)(_row, "MotivoEntidadeExtraOrcamental", ""),
                                                                         DataRows.[Try](Of String)(_row, "NumAutorizacaoGuiaExtraOrcamental", ""), RubricasExtraOrc)

            ' The constructor arguments are positional and many share a type, so their order must
            ' match DTOEncargo's parameter list exactly. The cost-centre list is always passed
            ' empty, and one argument is passed as Nothing.
            lst.Add(New DTOEncargo(IDencargo, DataRows.[Try](_row, "NumeroCompromisso", 0),
                                   DataCompromisso, DataRows.[Try](_row, "NumeroRequisicao", 0),
                                   DataRows.[Try](Of String)(_row, "CodigoRequisicao", ""),
                                   DataRows.[Try](_row, "NumeroRDF", 0),
                                   DataRows.[Try](Of String)(_row, "CodigoRDF", ""),
                                   DataRequisicao, DataRDF, DataRows.[Try](_row, "FK_Fornecedor", 0),
                                   NomeFornecedor, ALUNO_PK, PESSOAL_PK, DataRows.[Try](Of Double)(_row, "ValorTotalSemIva", 0),
                                   DataRows.[Try](Of Double)(_row, "ValorTotalIva", 0),
                                   DataRows.[Try](Of Double)(_row, "ValorTotalComIva", 0),
                                   DataRows.[Try](_row, "FK_Folio", 0), TipoFolio, NumAtividade,
                                   NumFF, DataRows.[Try](_row, "FK_ClassificacaoEconomica", 0), DataRows.[Try](_row, "Classificacao"),
                                   DataRows.[Try](_row, "FK_FolhaCofre", 0), planoID, DataFatura, DataRows.[Try](Of String)(_row, "NumeroFatura", ""),
                                   DataRows.[Try](_row, "FK_TipoPagamento", 0), TipoPagamentoString, DataPagamento, DescricaoPlano, ValorSemIvaInicial, valorIvaInicial, ValorComIvaInicial, New List(Of DTOEncargoCentroCusto), dataAutPag, DataRows.[Try](Of String)(_row, "ObservacoesEncargo", ""),
                                   DataRows.[Try](Of Boolean)(_row, "ExtraOrcamental", False), idsubencargo, NumAutorizacao, DataRows.[Try](_row, "FK_RubricaOrcamental", 0),
                                   DataRows.[Try](_row, "FK_EncargoEstornado", 0), DataRows.[Try](_row, "FK_EncargoSaseEstornado", 0), Nothing,
                                   NumExtraO, DataRows.[Try](Of String)(_row, "EncargoSimplificadoKey", ""),
                                   ClientePK, DataRows.[Try](Of String)(_row, "NumeroGuiaExtraOrcamental", ""), DataRows.[Try](Of String)(_row, "DUCGuiaExtraOrcamental", ""), extraOCabecDTO))



        Next

        ' The list can be empty when no commitment matches or every row is filtered out, but it is
        ' never Nothing.
        Return lst

    End Function
#End Region


End Class
End Namespace
