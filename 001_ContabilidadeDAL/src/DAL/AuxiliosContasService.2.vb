' Rebuilds the accounting postings for paying a vault-sheet document after a correction, in two
' variants: one takes the accounting DTO and the other the SASE DTO. Each builds new POC entry
' lines according to the payment type. It then checks that every POC account used is valid for the
' year, and returns the error text if any is not. Only after that check passes are the listed
' earlier postings annulled and the new lines saved, so a rejected correction leaves existing
' postings untouched. The returned list is empty on success.
Imports ContabilidadeDAL.EnumTipoLancContasPoc
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports Galmelio.PortalBaseModels
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports GalmelioServices
Imports GalmelioServices.DALDTOsSASE
Imports System.Data.SqlClient
Imports Galmelio.PortalBaseModels.ScriptsInicializacao
Imports System.ServiceModel
Imports i9.Services
Imports InovarServices.DALDTOS
Imports Identity.Integration.BusinessLayer
Imports Identity.Integration.Resources
Imports InovarServices.GLOBAL_
Imports i9.Services.Model
Imports System.Collections.Generic

Namespace DAL
    Partial Public Class AuxiliosContasService

        ''' <summary>
        ''' Lines are mapped from this single document, and the list of postings to annul also
        ''' decides which movement and cheque number the new lines carry.
        ''' </summary>
        Public Function CorrigeLancamentosPagamentoDocsFolhaCofre(Ano As Integer, IdEscola As Integer, FkTipoPagamento As Integer, Doc As ContabilidadeDAL.DALDTOs.DTOEncargo, Dia As Date, NumLancamentosAnular As List(Of Integer), UtilizadorLOG As String) As List(Of String)

            Dim listaErros As List(Of String) = New List(Of String)
            Dim contasPocLancar = New List(Of ContabilidadeDAL.DALDTOs.DTOLancamentoContaPOC)
            Dim lstDocs = (New List(Of ContabilidadeDAL.DALDTOs.DTOEncargo) From {Doc})

            Dim TabelaLancPoc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(Ano)
            ' Defaults to the document's own vault-sheet key, which is replaced below only when
            ' the first posting to annul points to a positive one.
            Dim FkMovOriginal = Doc.FK_FolhaCofre
            If NumLancamentosAnular.Count > 0 Then
                ' Only the first number in the list is looked up. The descending order makes row 0
                ' the highest FK_FolhaCofre among the matching FCPRDF rows.
                Dim querySqlRdf = "SELECT " + TabelaLancPoc._NomeTabelaPCampos + "FK_FolhaCofre FROM " + TabelaLancPoc._NomeTabela + " WHERE (" + TabelaLancPoc._NomeTabelaPCampos + "AnoEconomico = @Ano) AND (" + TabelaLancPoc._NomeTabelaPCampos + "CodigoTipoLancamento = 'FCPRDF') AND (" + TabelaLancPoc._NomeTabelaPCampos + "NumeroLancamento = " & NumLancamentosAnular.FirstOrDefault & ") ORDER BY " + TabelaLancPoc._NomeTabelaPCampos + "FK_FolhaCofre DESC  "
                Dim TabelaLancamentosRDF = SQL.Q(SubsonicProviderHelpers.Contabilidade, querySqlRdf,
                            SQL.Parameter("Ano", Ano))
                If TabelaLancamentosRDF.Rows.Count > 0 Then
                    ' A missing or zero column reads as 0, so the document's own key is kept in
                    ' that case.
                    If DataRows.Try(TabelaLancamentosRDF.Rows(0), "FK_FolhaCofre", 0) > 0 Then
                        FkMovOriginal = DataRows.Try(TabelaLancamentosRDF.Rows(0), "FK_FolhaCofre", 0)
                    End If
                End If

            End If
            ' Values 3, 2 and 1 go to the cheque, transfer and cash mappers. Any other value
            ' leaves contasPocLancar empty, so the annulments below still run and an empty list is
            ' saved.
            If FkTipoPagamento = 3 Then
                Dim NumChequeDDESC = ""
                If NumLancamentosAnular.Count > 0 Then
                    ' The cheque number is recovered from the description of the first posting to
                    ' annul, so "Cheque Nº 1234" gives "1234". A description without that prefix
                    ' gives an empty number.
                    Dim LanctoOriginal = GetDescricaoLancamentoCheque(Ano, NumLancamentosAnular.FirstOrDefault, OrigemLancamento.FCPRDF.NomeReduzido)
                    NumChequeDDESC = ""
                    If LanctoOriginal.Contains("Cheque Nº ") Then
                        NumChequeDDESC = LanctoOriginal.Replace("Cheque Nº ", "")
                    End If
                End If
                contasPocLancar = MapeadorLancamentosPoc.ParaPagamentoPorCheque(FkMovOriginal, lstDocs, NumChequeDDESC, Dia, False)
            ElseIf FkTipoPagamento = 2 Then
                contasPocLancar = MapeadorLancamentosPoc.ParaPagamentoPorTransferencia(FkMovOriginal, lstDocs, Dia, False)
            ElseIf FkTipoPagamento = 1 Then
                contasPocLancar = MapeadorLancamentosPoc.ParaPagamentoEmNumerario(FkMovOriginal, lstDocs, Dia, False)
            End If

            ' Accounts are deduplicated so each one is checked once for the year.
            Dim contasPocInvalidas = (New ValidacaoService).CheckContasPocValidas(Ano, contasPocLancar.Select(Function(x) x._ContaPOC).Distinct.ToList)

            ' Invalid accounts are reported and nothing is cancelled or saved.
            If contasPocInvalidas.Count > 0 Then
                listaErros.Add("Não foi possivel corrigir o Comp. RDF Nº" & Doc.Numero_RDF & " (Pag. Folha de cofre). Contas poc inválidas: " & vbNewLine + String.Join(vbNewLine, contasPocInvalidas))
                Return listaErros
            End If

            Dim conSvc As New ContasService
            ' Distinct stops a number that is repeated in the input from being annulled twice. All
            ' annulments finish before the save, and they use the same day and user.
            For Each numLancto In NumLancamentosAnular.Distinct.ToList
                conSvc.AnularPacoteLancamentos_V2(Ano, IdEscola, numLancto, UtilizadorLOG, Dia, Nothing, Nothing)
            Next

            conSvc.SaveLancamentoPOC(IdEscola, Ano, contasPocLancar, True, UtilizadorLOG, Nothing)

            Return listaErros
        End Function

        Public Function CorrigeLancamentosPagamentoDocsFolhaCofreSASE(Ano As Integer, IdEscola As Integer, FkTipoPagamento As Integer, Doc As InovarServices.DALDTOsSASE.DTOEncargo, Dia As Date, NumLancamentosAnular As List(Of Integer), UtilizadorLOG As String) As List(Of String)

            ' For 2018 and later years nothing is built, annulled or saved, and an empty error
            ' list is returned.
            If Ano >= 2018 Then Return New List(Of String)

            Dim service = New FolhaCofreSaseService
            Dim listaErros As List(Of String) = New List(Of String)
            Dim contasPocLancar = New List(Of ContabilidadeDAL.DALDTOs.DTOLancamentoContaPOC)

            Dim fornService = New FornecedoresService
            Dim listaFornecs = fornService.GetListaFornecedores(IdEscola, False, "")
            ' ToDictionary throws if two suppliers share the same PK_Fornecedor.
            Dim DictFornecs As Dictionary(Of Integer, DTOFornecedor) = listaFornecs.ToDictionary(Function(x) x.PK_Fornecedor, Function(y) y)

            ' If the supplier is not in the school's list, the tax number stays empty and the
            ' method carries on.
            Dim contribuinte = ""
            If DictFornecs.ContainsKey(Doc.FK_Fornecedor) Then
                contribuinte = DictFornecs(Doc.FK_Fornecedor).NIF_Fornecedor
            End If
            ' A supplier name N with RDF number 15 gives "N - Doc. 15".
            Dim Nome_Descricao = Doc.Nome_Fornecedor + " - Doc. " & Doc.Numero_RDF & ""
            If FkTipoPagamento = 3 Then
                Dim NumChequeDDESC = ""
                If NumLancamentosAnular.Count > 0 Then
                    Dim LanctoOriginal = GetDescricaoLancamentoCheque(Ano, NumLancamentosAnular.FirstOrDefault, OrigemLancamento.FCPRDF.NomeReduzido)
                    NumChequeDDESC = ""
                    If LanctoOriginal.Contains("Cheque Nº ") Then
                        NumChequeDDESC = LanctoOriginal.Replace("Cheque Nº ", "")
                    End If
                End If
                ' Unlike the first variant, the movement key comes straight from
                ' Doc.FK_FolhaCofreMovimento with no lookup of the annulled posting. The lines are
                ' built from the document's classification, funding source, activity and total
                ' with VAT.
                contasPocLancar = service.CreateLancPOC_FCofrePagCheque(Doc.FK_FolhaCofreMovimento, NumChequeDDESC, Dia, Doc.FKClEconomica, Doc.ClEconomica, Doc.FF, Doc.Atividade, Doc.Valor_TotalComIva, False, Nome_Descricao, contribuinte, Doc)
            ElseIf FkTipoPagamento = 2 Then
                contasPocLancar = service.CreateLancPOC_FCofrePagTransferencia(Doc.FK_FolhaCofreMovimento, Dia, Doc.FKClEconomica, Doc.ClEconomica, Doc.FF, Doc.Atividade, Doc.Valor_TotalComIva, False, Nome_Descricao, contribuinte, Doc)
            ElseIf FkTipoPagamento = 1 Then
                contasPocLancar = service.CreateLancPOC_FCofrePagNumerario(Doc.FK_FolhaCofreMovimento, Dia, Doc.FKClEconomica, Doc.ClEconomica, Doc.FF, Doc.Atividade, Doc.Valor_TotalComIva, False, Nome_Descricao, contribuinte, Doc)
            End If

            ' This is the same gate as in the first variant, so an invalid account returns before
            ' any annulment takes place.
            Dim contasPocInvalidas = (New ValidacaoService).CheckContasPocValidas(Ano, contasPocLancar.Select(Function(x) x._ContaPOC).Distinct.ToList)

            If contasPocInvalidas.Count > 0 Then
                listaErros.Add("Não foi possivel corrigir o Comp. RDF Nº" & Doc.Numero_RDF & " (Pag. Folha de cofre). Contas poc inválidas: " & vbNewLine + String.Join(vbNewLine, contasPocInvalidas))
                Return listaErros
            End If

            Dim conSvc As New ContasService
            ' Duplicates are removed here as well, and every annulment completes before the new
            ' lines are saved.
            For Each numLancto In NumLancamentosAnular.Distinct.ToList
                conSvc.AnularPacoteLancamentos_V2(Ano, IdEscola, numLancto, UtilizadorLOG, Dia, Nothing, Nothing)
            Next

            conSvc.SaveLancamentoPOC(IdEscola, Ano, contasPocLancar, True, UtilizadorLOG, Nothing)

            Return listaErros
        End Function

    End Class
End Namespace
