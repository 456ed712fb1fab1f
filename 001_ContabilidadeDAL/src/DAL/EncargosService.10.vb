' Saves and checks commitment charges (encargos), each stored as an M_Encargo row. SaveEncargo
' copies a DTOEncargo onto the record, logs any change to an already-set commitment, requisition
' or RDF number, and saves the record. It then saves the dependent data (extra-budget rubrics,
' products, cost centres, IRS retention) against the record's key. SaveEncargoBloqueado changes
' only the invoice number, invoice date and observations, on either the SASE Encargo or the
' M_Encargo record, and logs old and new values first. The remaining functions query M_Encargo:
' highest numbers per year, duplicate-number checks, and checks that a date is not earlier than
' the date on the nearest lower number.
Imports SubSonic
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs

Imports System.Transactions
Imports InovarDal.DALSASE

Imports InovarServices
Imports InovarRecorrenteDAL.DALCOM
Imports InovarProfissionalDAL.DALT
Imports Galmelio.MoveDocumentos.Objetos
Imports ContabilidadeDAL.BRCOM

Namespace DAL
    'Type  : Classe
    'Name  : EncargosService
    'Date  : 04/02/10 
    Partial Public Class EncargosService

#Region "Movimentos"

#Region "Fluxo"

        Public Function SaveEncargo(DTO As DTOEncargo, LDTOProdutos As List(Of DTOEncargoProduto), LDTOCentroCustos As List(Of DTOEncargoCentroCusto), IDEscola As Integer, AnoEconomico As Integer, DTOEncargoIRS As DTOEncargoIRSTipoB, LogUtilizadorIP As String) As Integer
            '********************************* LOG *****************************************


            Dim M_Encargo As New M_Encargo(DTO.PK_Encargo)
            Dim logServ As New UtilService


            ' The stored dates are read before the DTO values overwrite them. The check after Save
            ' compares against them to decide whether the linked simplified charge must be
            ' updated.
            Dim DataCompromissoAntiga As DateTime = M_Encargo.DataCompromisso
            Dim DataRequisicaoAntiga As DateTime = M_Encargo.DataRequisicao

            ' For an existing charge whose incoming folha cofre does not load, the incoming
            ' FK_FolhaCofre is reset to 0, so the assignment below writes 0 instead of the DTO's
            ' value.
            If Not M_Encargo.IsNew And DTO.FK_FolhaCofre > 0 Then
                Dim M_FolhaCofre As New M_FolhaCofre(DTO.FK_FolhaCofre)
                If M_FolhaCofre.IsNew Then
                    DTO.FK_FolhaCofre = 0
                End If
            End If

            '*******************************************************************************
            If M_Encargo.NumeroCompromisso <> 0 And M_Encargo.NumeroCompromisso <> DTO.Numero_Compromisso Then
                logServ.SaveRegistoLOG(AnoEconomico, "MUDOU NUMERO COMPROMISSO", "Mudou Numero Compromisso PK:" & DTO.PK_Encargo & ", Numero Antigo:" & M_Encargo.NumeroCompromisso & ", NumeroNovo:" & DTO.Numero_Compromisso & "", Nothing, LogUtilizadorIP)
            End If
            If M_Encargo.NumeroRDF <> 0 And M_Encargo.NumeroRDF <> DTO.Numero_RDF Then
                logServ.SaveRegistoLOG(AnoEconomico, "MUDOU NUMERO RDF", "Mudou Numero RDF PK:" & DTO.PK_Encargo & ", Numero Antigo:" & M_Encargo.NumeroRDF & ", NumeroNovo:" & DTO.Numero_RDF & "", Nothing, LogUtilizadorIP)
            End If
            If M_Encargo.NumeroRequisicao <> 0 And M_Encargo.NumeroRequisicao <> DTO.Numero_Requisicao Then
                logServ.SaveRegistoLOG(AnoEconomico, "MUDOU NUMERO REQUISIÇÃO", "Mudou Numero Requisição PK:" & DTO.PK_Encargo & ", Numero Antigo:" & M_Encargo.NumeroRequisicao & ", NumeroNovo:" & DTO.Numero_Requisicao & "", Nothing, LogUtilizadorIP)
            End If

            '*************
            M_Encargo.FK_Escola = IDEscola
            M_Encargo.AnoEconomico = AnoEconomico

            M_Encargo.NumeroCompromisso = DTO.Numero_Compromisso
            ' A date counts as empty when it is blank, equals the "  -  -" mask, or is shorter
            ' than 10 characters; the record's HasValue flag is then cleared instead of parsing
            ' it. "05-03-2010" (10 characters) goes to CDateMinha, while "5-3-2010" (8 characters)
            ' leaves the date empty. The same rule is repeated for the requisition, RDF, invoice,
            ' payment and payment-authorisation dates below.
            If Microsoft.VisualBasic.Trim(DTO.Data_Compromisso) = "" Or DTO.Data_Compromisso = "  -  -" Or Microsoft.VisualBasic.Len(DTO.Data_Compromisso) < 10 Then
                M_Encargo.DataCompromissoHasValue = False
            Else
                M_Encargo.DataCompromisso = UtilService.CDateMinha(DTO.Data_Compromisso)
            End If

            M_Encargo.NumeroRequisicao = DTO.Numero_Requisicao
            M_Encargo.CodigoRequisicao = DTO.Codigo_Requisicao
            M_Encargo.NumeroRDF = DTO.Numero_RDF
            M_Encargo.CodigoRDF = DTO.Codigo_RDF

            If Microsoft.VisualBasic.Trim(DTO.Data_Requisicao) = "" Or DTO.Data_Requisicao = "  -  -" Or Microsoft.VisualBasic.Len(DTO.Data_Requisicao) < 10 Then
                M_Encargo.DataRequisicaoHasValue = False
            Else
                M_Encargo.DataRequisicao = UtilService.CDateMinha(DTO.Data_Requisicao)
            End If
            If Microsoft.VisualBasic.Trim(DTO.Data_RDF) = "" Or DTO.Data_RDF = "  -  -" Or Microsoft.VisualBasic.Len(DTO.Data_RDF) < 10 Then
                M_Encargo.DataRDFHasValue = False
            Else
                M_Encargo.DataRDF = UtilService.CDateMinha(DTO.Data_RDF)
            End If

            M_Encargo.FK_Fornecedor = DTO.FK_Fornecedor
            M_Encargo.FK_Aluno = DTO.FK_AlunoFornecedor
            M_Encargo.FK_Pessoal = DTO.FK_PessoalFornecedor

            M_Encargo.FK_Folio = DTO.FK_Folio
            M_Encargo.FK_ClassificacaoEconomica = DTO.FK_ClassificacaoEconomica
            ' This is the DTO value after the folha cofre check above, so it can be 0 even when
            ' the caller sent a key.
            M_Encargo.FK_FolhaCofre = DTO.FK_FolhaCofre

            M_Encargo.NumeroFatura = DTO.Numero_Fatura
            If Microsoft.VisualBasic.Trim(DTO.Data_Fatura) = "" Or DTO.Data_Fatura = "  -  -" Or Microsoft.VisualBasic.Len(DTO.Data_Fatura) < 10 Then
                M_Encargo.DataFaturaHasValue = False
            Else
                M_Encargo.DataFatura = UtilService.CDateMinha(DTO.Data_Fatura)
            End If

            If Microsoft.VisualBasic.Trim(DTO.Data_Pagamento) = "" Or DTO.Data_Pagamento = "  -  -" Or Microsoft.VisualBasic.Len(DTO.Data_Pagamento) < 10 Then
                M_Encargo.DataPagamentoHasValue = False
            Else
                M_Encargo.DataPagamento = UtilService.CDateMinha(DTO.Data_Pagamento)
            End If
            M_Encargo.FK_TipoPagamento = DTO.FK_TipoPagamento
            ' Current totals and the initial totals are stored separately; both sets come straight
            ' from the DTO without recalculation.
            M_Encargo.ValorTotalSemIva = DTO.Valor_TotalSemIva
            M_Encargo.ValorTotalIva = DTO.Valor_TotalIva
            M_Encargo.ValorTotalComIva = DTO.Valor_TotalComIva
            M_Encargo.ValorTotalSemIvaInicial = DTO.ValorTotalSemIva_Inicial
            M_Encargo.ValorTotalIvaInicial = DTO.ValorTotalIva_Inicial
            M_Encargo.ValorTotalComIvaInicial = DTO.ValorTotalComIva_Inicial

            If Microsoft.VisualBasic.Trim(DTO.Data_AutorizacaoPag) = "" Or DTO.Data_AutorizacaoPag = "  -  -" Or Microsoft.VisualBasic.Len(DTO.Data_AutorizacaoPag) < 10 Then
                M_Encargo.DataAutorizacaoPagamHasValue = False
            Else
                M_Encargo.DataAutorizacaoPagam = UtilService.CDateMinha(DTO.Data_AutorizacaoPag)
            End If

            M_Encargo.ObservacoesEncargo = DTO._Observacoes
            M_Encargo.ExtraOrcamental = DTO._ExtraOrcamental
            M_Encargo.FK_EncargoSASE = DTO.FKEncargoSASE

            ' The rubric key comes from the DTO's column-6 field.
            M_Encargo.FK_RubricaOrcamental = DTO._FKRubricaOrcamentalColuna6


            M_Encargo.FK_EncargoEstornado = DTO._FKEncargoEstornado
            M_Encargo.FK_EncargoSaseEstornado = DTO._FKEncargoSaseEstornado
            M_Encargo.NumExtraO = DTO._NumExtraOrc
            M_Encargo.EncargoSimplificadoKey = DTO._KeyEncargoSimplificado

            M_Encargo.Fk_Cliente = DTO.Fk_Cliente

            '**** Campos Guia Extra-Orcamental
            M_Encargo.NumeroGuiaExtraOrcamental = DTO._NumeroGuiaExtraorcamental
            M_Encargo.DUCGuiaExtraOrcamental = DTO._DUCGuiaExtraorcamental
            ' _DadosGuiaReposicaoExtraOrcamental is read without a Nothing check, so the DTO must
            ' carry it even when ExtraOrcamental is False.
            M_Encargo.FFEntidadeExtraOrcamental = DTO._DadosGuiaReposicaoExtraOrcamental._FFGuiaExtraOrcamental
            M_Encargo.NomeEntidadeExtraOrcamental = DTO._DadosGuiaReposicaoExtraOrcamental._NomeEntidadeGuiaExtraOrcamental
            M_Encargo.NIFEntidadeExtraOrcamental = DTO._DadosGuiaReposicaoExtraOrcamental._NIFEntidadeGuiaExtraOrcamental
            M_Encargo.MoradaEntidadeExtraOrcamental = DTO._DadosGuiaReposicaoExtraOrcamental._MoradaEntidadeGuiaExtraOrcamental
            M_Encargo.MotivoEntidadeExtraOrcamental = DTO._DadosGuiaReposicaoExtraOrcamental._MotivoEntidadeGuiaExtraOrcamental
            M_Encargo.NumAutorizacaoGuiaExtraOrcamental = DTO._DadosGuiaReposicaoExtraOrcamental._NumAutorizacaoGuiaExtraOrcamental
            M_Encargo.TipoGuiaExtraOrcamental = DTO._DadosGuiaReposicaoExtraOrcamental._TipoGuiaExtraOrcamental


            ' Everything after this call is keyed by M_Encargo.PK_Encargo, so Save must run first;
            ' for a new charge, the key is the one assigned here.
            M_Encargo.Save(LogUtilizadorIP)
            ''************* Grava as Rubricas Coluna6 dos extraorcamentais *************
            '**************************************************************************
            If M_Encargo.ExtraOrcamental = True Then
                ' Rubrics are written only for extra-budget charges, taken from the guide data's
                ' LstRubricas list.
                SaveRubricasEncargoEO(M_Encargo.PK_Encargo, DTO._DadosGuiaReposicaoExtraOrcamental.LstRubricas, LogUtilizadorIP)
            End If

            ' Verifica datas
            If Not String.IsNullOrEmpty(M_Encargo.EncargoSimplificadoKey) AndAlso DTO.PK_Encargo > 0 Then
                ' Runs only when a simplified-charge key exists and the DTO referred to an
                ' existing charge. It pushes the new compromisso and requisition dates, with the
                ' commitment number, to the simplified charge when either date changed.
                If M_Encargo.DataRequisicao <> DataRequisicaoAntiga OrElse M_Encargo.DataCompromisso <> DataCompromissoAntiga Then
                    AtualizaDataRequisicaoEncargoSimplificado(M_Encargo.DataCompromisso, M_Encargo.DataRequisicao, M_Encargo.EncargoSimplificadoKey, True, LogUtilizadorIP, DTO.Numero_Compromisso)
                End If
            End If

            'PRODUTOS e SERVIÇOS
            SaveProdutoEncargo(LDTOProdutos, M_Encargo.PK_Encargo, LogUtilizadorIP)

            '******************* Grava os centroCustos *********************
            '***********************************************************
            SaveCentroCustosEncargo(LDTOCentroCustos, M_Encargo.PK_Encargo, False, LogUtilizadorIP)

            '******************* Grava as retencoes IRS *********************
            '***********************************************************

            If Not DTOEncargoIRS Is Nothing Then
                ' IRS type B retention is saved only when a DTO was supplied; the third argument
                ' is always 0 here.
                SaveEncargoIRSTipoB(DTOEncargoIRS, M_Encargo.PK_Encargo, 0, LogUtilizadorIP)
            End If
            ' Returns the key of the saved charge, so a caller that passed PK 0 gets the new key.
            Return M_Encargo.PK_Encargo
        End Function

        ''' <summary>
        ''' Edits a locked charge, limited to invoice number, invoice date and observations.
        ''' EncargoAse selects the SASE Encargo (keyed by DTO._DTOEncargoSASE.PK_Encargo) or the
        ''' M_Encargo (keyed by DTO.PK_Encargo).
        ''' </summary>
        Public Sub SaveEncargoBloqueado(AnoEconomico As Integer, DTO As DTOEncargo, EncargoAse As Boolean, LogUtilizadorIP As String)

            '********************************* LOG *****************************************
            Dim LogServ As New UtilService
            Dim StrLogMsg As String


            If EncargoAse Then
                Dim M_encargoSase As New Encargo(DTO._DTOEncargoSASE.PK_Encargo)
                ' When the key does not match a stored SASE charge, the method returns without
                ' logging or saving anything.
                If M_encargoSase.IsNew Then
                    Return
                End If

                ' The log line is built from the stored values before they are overwritten, giving
                ' "from/to" pairs. It names DTO.PK_Encargo even in the SASE branch.
                StrLogMsg = "PK:" & DTO.PK_Encargo
                StrLogMsg = StrLogMsg & "; Fatura de:" & M_encargoSase.NumeroFatura & " para:" & DTO.Numero_Fatura
                ' An empty stored invoice date is logged as '' so ToShortDateString is never
                ' called on a missing value.
                If Not M_encargoSase.DataFaturaHasValue Then
                    StrLogMsg = StrLogMsg & "; DataFatura de:'' para:" & DTO.Data_Fatura
                Else
                    StrLogMsg = StrLogMsg & "; DataFatura de:" & M_encargoSase.DataFatura.ToShortDateString & " para:" & DTO.Data_Fatura
                End If
                StrLogMsg = StrLogMsg & "; Observacoes de:" & M_encargoSase.Observacoes & " para:" & DTO._Observacoes
                LogServ.SaveRegistoLOG(AnoEconomico, "GRAVOU ENCARGO BLOQUEADO - SASE", StrLogMsg, Nothing, LogUtilizadorIP)

                M_encargoSase.NumeroFatura = DTO.Numero_Fatura
                ' Same empty-date rule as in SaveEncargo; a blank or masked date clears the
                ' invoice date.
                If Microsoft.VisualBasic.Trim(DTO.Data_Fatura) = "" Or DTO.Data_Fatura = "  -  -" Or Microsoft.VisualBasic.Len(DTO.Data_Fatura) < 10 Then
                    M_encargoSase.DataFaturaHasValue = False
                Else
                    M_encargoSase.DataFatura = UtilService.CDateMinha(DTO.Data_Fatura)
                End If
                M_encargoSase.Observacoes = DTO._Observacoes
                M_encargoSase.Save(LogUtilizadorIP)

            Else
                Dim M_Encargo As New M_Encargo(DTO.PK_Encargo)
                ' Same early return for the M_Encargo branch when no stored charge matches.
                If M_Encargo.IsNew Then
                    Return
                End If

                StrLogMsg = "PK:" & DTO.PK_Encargo
                StrLogMsg = StrLogMsg & "; Fatura de:" & M_Encargo.NumeroFatura & " para:" & DTO.Numero_Fatura
                If Not M_Encargo.DataFaturaHasValue Then
                    StrLogMsg = StrLogMsg & "; DataFatura de:'' para:" & DTO.Data_Fatura
                Else
                    StrLogMsg = StrLogMsg & "; DataFatura de:" & M_Encargo.DataFatura.ToShortDateString & " para:" & DTO.Data_Fatura
                End If
                StrLogMsg = StrLogMsg & "; Observacoes de:" & M_Encargo.ObservacoesEncargo & " para:" & DTO._Observacoes
                ' Logged before the save, so the entry is written even if the save that follows
                ' fails.
                LogServ.SaveRegistoLOG(AnoEconomico, "GRAVOU ENCARGO BLOQUEADO", StrLogMsg, Nothing, LogUtilizadorIP)
                '********************************************************************************
                M_Encargo.NumeroFatura = DTO.Numero_Fatura
                If Microsoft.VisualBasic.Trim(DTO.Data_Fatura) = "" Or DTO.Data_Fatura = "  -  -" Or Microsoft.VisualBasic.Len(DTO.Data_Fatura) < 10 Then
                    M_Encargo.DataFaturaHasValue = False
                Else
                    M_Encargo.DataFatura = UtilService.CDateMinha(DTO.Data_Fatura)
                End If

                M_Encargo.ObservacoesEncargo = DTO._Observacoes
                M_Encargo.Save(LogUtilizadorIP)
            End If


        End Sub


        ''' <summary>
        ''' Returns True when another charge of the same economic year already uses the commitment
        ''' number. Excluding PKEncargo stops a charge being edited from matching itself; with
        ''' PKEncargo 0 no existing row is excluded.
        ''' </summary>
        Public Function CheckNumeroCompromissoJaExiste(PKEncargo As Integer, AnoEconomico As Integer, NumeroCompromisso As Integer) As Boolean
            Dim dSet As DataSet
            dSet = DALContab.DB.Select(M_Encargo.Columns.PK_Encargo) _
                .From(M_Encargo.Schema) _
                 .Where(M_Encargo.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                .And(M_Encargo.Columns.NumeroCompromisso).IsEqualTo(NumeroCompromisso) _
                .And(M_Encargo.Columns.PK_Encargo).IsNotEqualTo(PKEncargo) _
                   .ExecuteDataSet()

            If dSet.Tables(0).Rows.Count > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Returns the highest requisition number of the year by reading the first row of a
        ''' descending sort. It returns 0 when the year has no charges or that first value is NULL,
        ''' so a caller adding 1 gets 1 for an empty year.
        ''' </summary>
        Public Function GetUltimoNumeroRequisicao(AnoEconomico As Integer) As Integer
            Dim NumeroRequisicao As Integer = 0

            Dim dSet As DataSet
            dSet = DALContab.DB.Select(M_Encargo.Columns.NumeroRequisicao) _
                .From(M_Encargo.Schema) _
                 .Where(M_Encargo.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                 .OrderDesc(M_Encargo.Columns.NumeroRequisicao) _
                  .ExecuteDataSet

            If dSet.Tables(0).Rows.Count > 0 Then
                If Not dSet.Tables(0).Rows(0)(0) Is DBNull.Value Then
                    NumeroRequisicao = CType(dSet.Tables(0).Rows(0)(0), Integer)
                End If
            End If
            Return NumeroRequisicao

        End Function

        ''' <summary>
        ''' Counts every charge of the year with that requisition number, with no key excluded and
        ''' no school filter.
        ''' </summary>
        Public Function CheckNumeroRequisicaoJaExiste(AnoEconomico As Integer, NumeroReq As Integer) As Boolean
            Dim dSet As DataSet
            dSet = DALContab.DB.Select(M_Encargo.Columns.PK_Encargo) _
                .From(M_Encargo.Schema) _
                 .Where(M_Encargo.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                .And(M_Encargo.Columns.NumeroRequisicao).IsEqualTo(NumeroReq) _
                  .ExecuteDataSet

            If dSet.Tables(0).Rows.Count > 0 Then
                Return True
            Else
                Return False
            End If


        End Function
        ''' <summary>
        ''' PK 0 returns False without querying. Otherwise it checks whether any M_Encargo row,
        ''' across all years and schools, is linked to that SASE charge.
        ''' </summary>
        Public Function ExisteEncargoSASE(PkEncargoSASE As Integer) As Boolean


            If PkEncargoSASE = 0 Then
                Return False
            Else
                Dim dSet As DataSet
                dSet = DALContab.DB.Select(M_Encargo.Columns.FK_EncargoSASE) _
                    .From(M_Encargo.Schema) _
                     .Where(M_Encargo.Columns.FK_EncargoSASE).IsEqualTo(PkEncargoSASE) _
                      .ExecuteDataSet

                If dSet.Tables(0).Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            End If


        End Function


        ''' <summary>
        ''' Enforces that requisition dates do not go backwards as numbers rise within a school and
        ''' year. It finds the charge with the highest number below NumeroRequisicao and compares
        ''' its date with the one to be saved.
        ''' </summary>
        Public Function CheckDataRequisicaoValida(IDEscola As Integer, AnoEconomico As Integer, NumeroRequisicao As Integer, DataRequisicao As String) As Boolean

            Dim checkData As Boolean = True
            Dim dataReq As DateTime = Nothing

            Dim dSet As DataSet
            dSet = DALContab.DB.Select(M_Encargo.Columns.DataRequisicao) _
                .From(M_Encargo.Schema) _
                .Where(M_Encargo.Columns.FK_Escola).IsEqualTo(IDEscola) _
                .And(M_Encargo.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                .And(M_Encargo.Columns.NumeroRequisicao).IsLessThan(NumeroRequisicao) _
                  .OrderDesc(M_Encargo.Columns.NumeroRequisicao) _
                  .ExecuteDataSet

            ' When there is no lower-numbered requisition, or its date is NULL, any date is
            ' accepted.
            If dSet.Tables(0).Rows.Count = 0 Then
                Return True
            Else
                If dSet.Tables(0).Rows(0)(0) Is DBNull.Value Then
                    Return True
                Else
                    ' The stored value is cast to String and parsed by CDateMinha, just like the
                    ' incoming date.
                    dataReq = UtilService.CDateMinha(CType(dSet.Tables(0).Rows(0)(0), String))
                End If
            End If

            Dim dataRequisicaoGravar As DateTime = UtilService.CDateMinha(DataRequisicao)

            ' Equal dates pass. For example, if number 11 is dated 15-03, number 12 dated 10-03
            ' returns False, while 15-03 or later returns True.
            If dataRequisicaoGravar < dataReq Then
                Return False
            Else
                Return checkData
            End If
        End Function


        ''' <summary>
        ''' Same rule as CheckDataRequisicaoValida, applied to commitment numbers and commitment
        ''' dates within a school and year.
        ''' </summary>
        Public Function CheckDataCompromissoValida(IDEscola As Integer, AnoEconomico As Integer, NumeroCompromisso As Integer, DataCompromisso As String) As Boolean

            Dim checkData As Boolean = True
            Dim dataReq As DateTime = Nothing

            Dim dSet As DataSet
            dSet = DALContab.DB.Select(M_Encargo.Columns.DataCompromisso) _
                .From(M_Encargo.Schema) _
                .Where(M_Encargo.Columns.FK_Escola).IsEqualTo(IDEscola) _
                .And(M_Encargo.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                .And(M_Encargo.Columns.NumeroCompromisso).IsLessThan(NumeroCompromisso) _
                  .OrderDesc(M_Encargo.Columns.NumeroCompromisso) _
                  .ExecuteDataSet

            ' No lower commitment number, or a NULL date on it, means the date is accepted.
            If dSet.Tables(0).Rows.Count = 0 Then
                Return True
            Else
                If dSet.Tables(0).Rows(0)(0) Is DBNull.Value Then
                    Return True
                Else
                    dataReq = UtilService.CDateMinha(CType(dSet.Tables(0).Rows(0)(0), String))
                End If
            End If

            Dim dataCompromissoGravar As DateTime = UtilService.CDateMinha(DataCompromisso)

            ' A commitment date earlier than the previous commitment's date is rejected; an equal
            ' date is accepted.
            If dataCompromissoGravar < dataReq Then
                Return False
            Else
                Return checkData
            End If
        End Function


        ''' <summary>
        ''' Highest RDF number of the year, from the first row of a descending sort; 0 when there
        ''' are no rows or that value is NULL.
        ''' </summary>
        Public Function GetUltimoNumeroRDF(AnoEconomico As Integer) As Integer
            Dim NumeroRDF As Integer = 0

            Dim dSet As DataSet
            dSet = DALContab.DB.Select(M_Encargo.Columns.NumeroRDF) _
                .From(M_Encargo.Schema) _
                 .Where(M_Encargo.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                 .OrderDesc(M_Encargo.Columns.NumeroRDF) _
                  .ExecuteDataSet

            If dSet.Tables(0).Rows.Count > 0 Then
                If Not dSet.Tables(0).Rows(0)(0) Is DBNull.Value Then
                    NumeroRDF = CType(dSet.Tables(0).Rows(0)(0), Integer)
                End If
            End If
            Return NumeroRDF

        End Function


        ''' <summary>
        ''' Returns True when another charge of the year already has this RDF number; the charge's
        ''' own PKEncargo is excluded so an unchanged number is not reported.
        ''' </summary>
        Public Function CheckNumeroRDFJaExiste(AnoEconomico As Integer, NumeroRDF As Integer, PKEncargo As Integer) As Boolean
            Dim dSet As DataSet
            dSet = DALContab.DB.Select(M_Encargo.Columns.PK_Encargo) _
                .From(M_Encargo.Schema) _
                 .Where(M_Encargo.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                .And(M_Encargo.Columns.NumeroRDF).IsEqualTo(NumeroRDF) _
                .And(M_Encargo.Columns.PK_Encargo).IsNotEqualTo(PKEncargo) _
                  .ExecuteDataSet

            If dSet.Tables(0).Rows.Count > 0 Then
                Return True
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Same ordering rule for RDF dates: the date must not be earlier than the date on the
        ''' highest RDF number below NumeroRDF in the same school and year.
        ''' </summary>
        Public Function CheckDataRDFValida(IDEscola As Integer, AnoEconomico As Integer, NumeroRDF As Integer, DataRDF As String) As Boolean

            Dim checkData As Boolean = True
            Dim dataRDFAnterior As DateTime = Nothing

            Dim dSet As DataSet
            dSet = DALContab.DB.Select(M_Encargo.Columns.DataRDF) _
                .From(M_Encargo.Schema) _
                .Where(M_Encargo.Columns.FK_Escola).IsEqualTo(IDEscola) _
                .And(M_Encargo.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                .And(M_Encargo.Columns.NumeroRDF).IsLessThan(NumeroRDF) _
                  .OrderDesc(M_Encargo.Columns.NumeroRDF) _
                  .ExecuteDataSet

            ' An empty result or a NULL date on the previous RDF accepts any date.
            If dSet.Tables(0).Rows.Count = 0 Then
                Return True
            Else
                If dSet.Tables(0).Rows(0)(0) Is DBNull.Value Then
                    Return True
                Else
                    dataRDFAnterior = UtilService.CDateMinha(CType(dSet.Tables(0).Rows(0)(0), String))
                End If
            End If

            Dim dataRDFGravar As DateTime = UtilService.CDateMinha(DataRDF)

            ' For example, previous RDF dated 20-04 and new RDF dated 19-04 returns False; 20-04
            ' returns True.
            If dataRDFGravar < dataRDFAnterior Then
                Return False
            Else
                Return checkData
            End If
        End Function


#End Region


#End Region

    End Class

End Namespace
