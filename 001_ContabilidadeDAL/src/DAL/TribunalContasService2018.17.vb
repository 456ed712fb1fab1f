' Builds the annual contractual-charges (EC) XML return for one school and year and checks it
' against an XSD. It loads the year's contracts from ContratacaoPublicaService and keeps those
' with a first payment. Each remaining contract becomes an ECContrato carrying one CPV record, one
' commitment record, one payment record per funding-source code and an optional Tribunal de Contas
' visa record. The EC document is serialized to the given path, and the text returned by
' GetErrosValidacao becomes the method's response. When no contract has a first payment, it
' returns "Não há registos." at once and writes no file.
Imports System.IO
Imports SubSonic
Imports System.Xml.Serialization
Imports TribunalContasModels.Ano2018
Imports Inovar.Util.FileToolKit
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DAL
Imports Inovar.MoreLinq
Imports ContabilidadeDAL.BO

Namespace DAL
    Partial Public Class TribunalContasService2018

#Region "EC"

        ''' <summary>
        ''' Returns either the no-records message or the validation text for the written file.
        ''' TemASE is passed through to the contract query unchanged.
        ''' </summary>
        Public Function CreateXML_EncargosContratuais(ByVal IdEscola As Integer, AnoEconomico As Integer, NIFEscola As String, CaminhoFicheiro As String, CaminhoXSD As String, LstFicheiroXSDGlobalTypes As List(Of String), TemASE As Boolean) As String
            Dim Resposta As String

            Dim ConService As New ContratacaoPublicaService
            Dim LstContratos As List(Of ContabilidadeDAL.DALDTOs.DTOContratacaoPublica) = ConService.GetLstContratos(AnoEconomico, IdEscola, TemASE, DTOContratacaoPublica.LinhasContrato.TipoLinha.Todas)

            ' Keeps only contracts whose first payment date is set, meaning it differs from
            ' Date.MinValue; an empty result stops the method before any file is written.
            LstContratos = LstContratos.FindAll(Function(x) x.GetDataPrimeiroPagamento <> Date.MinValue)

            If LstContratos.Count = 0 Then
                Resposta = "Não há registos."
                Return Resposta
            End If

            Dim LstCodGruposFontesFinanciamentos As List(Of String) = TabelasService.LstCodGrupoFonteFinanciamento

            ' These instance fields are set before serialization and validation run, so the
            ' instance holds this file's path and the error line count afterwards.
            Me.CaminhoFicheiroXML = CaminhoFicheiro
            Me.NumeroLinhasParaErrosXML = 10

            Dim XMLEc As New TribunalContasModels.Ano2018.EC
            XMLEc.Cabecalho = New TribunalContasModels.Ano2018.ECCabecalho
            XMLEc.Cabecalho.Ano = AnoEconomico.ToString
            ' Uses local time with a literal T and no offset, in the pattern
            ' year-month-dayThour:minute:second.
            XMLEc.Cabecalho.Data = Date.Now.ToString("yyyy-MM-ddTHH:mm:ss")
            XMLEc.Cabecalho.Entidade = NIFEscola
            XMLEc.Cabecalho.Periodicidade = TribunalContasModels.Ano2018.PeriodicidadeEC.Anual
            XMLEc.Cabecalho.Periodo = "012"
            XMLEc.Cabecalho.PlanoContasLocal = Me.PlanoContasLocal

            Dim LstContratosEc = New List(Of TribunalContasModels.Ano2018.ECContrato)

            For Each Contrato As ContabilidadeDAL.DALDTOs.DTOContratacaoPublica In LstContratos
                Dim XMLContrato As New TribunalContasModels.Ano2018.ECContrato

                Dim DataUltimoPagamento As Date = Contrato.GetDataUltimoPagamento
                ' A contract with no last payment date is skipped, so it gets no record even
                ' though it passed the first-payment filter.
                If DataUltimoPagamento = Nothing OrElse DataUltimoPagamento = Nothing Then
                    Continue For
                End If

                XMLContrato.DataCelebracao = Contrato.DataInicio
                XMLContrato.DataConclusaoInicial = DataUltimoPagamento
                XMLContrato.DataConclusaoRevista = DataUltimoPagamento
                XMLContrato.DataConclusaoRevistaSpecified = If(DataUltimoPagamento = Nothing, False, True)
                XMLContrato.ID_Contrato = Contrato.Pk_Contrato

                Dim LstCodigosCPV = New List(Of TribunalContasModels.Ano2018.ECContratoRegistoCPV)
                Dim LstNumerosCompromisso = New List(Of TribunalContasModels.Ano2018.ECContratoRegistoNumeroCompromisso)
                Dim LstPagamentos = New List(Of TribunalContasModels.Ano2018.ECContratoRegistoPagamento)

                Dim CPV = New TribunalContasModels.Ano2018.ECContratoRegistoCPV

                CPV.CPV = If(Contrato.CodigoCPV = "", "Desconhecido", Contrato.CodigoCPV)
                CPV.ID_Contrato = XMLContrato.ID_Contrato
                CPV.ID_RegistoCPV = LstContratosEc.Count + 1
                LstCodigosCPV.Add(CPV)

                Dim NumeroCompromissoContrato = New TribunalContasModels.Ano2018.ECContratoRegistoNumeroCompromisso
                NumeroCompromissoContrato.ID_Contrato = XMLContrato.ID_Contrato
                NumeroCompromissoContrato.ID_RegistoNumeroCompromisso = LstContratosEc.Count + 1
                NumeroCompromissoContrato.NumeroCompromisso = Contrato.GetNumCompsTexto
                NumeroCompromissoContrato.ValorCompromisso = CriaValorParaXML(Contrato.TotalCompromissoExecutado)
                LstNumerosCompromisso.Add(NumeroCompromissoContrato)

                ' Flattens the cabimento/compromisso lines of every value and keeps only those
                ' with a payment date and a non-empty funding-source code.
                Dim LstCabComp As List(Of DTOContratacaoPublica.CabimentoCompromisso) = Contrato.LstValores.SelectMany(Function(x) x.LstCabComp).ToList.FindAll(Function(x) x.DataPagamento <> Date.MinValue AndAlso x.FF <> "")
                Dim DataPrimeiroPagamento = Date.MinValue

                If LstCabComp.Count > 0 Then
                    ' The earliest of those payment dates is shared by every payment record of
                    ' this contract; with no lines it stays Date.MinValue.
                    DataPrimeiroPagamento = LstCabComp.Select(Function(x) x.DataPagamento).Min
                End If

                ' Despite the variable name, these are the distinct funding-source codes, and each
                ' one produces one payment record.
                Dim LstAnosPagamento As List(Of String) = LstCabComp.Select(Function(x) x.FF).Distinct.ToList

                For Each AnoPagamento As String In LstAnosPagamento
                    If AnoPagamento = "" Then
                        Continue For
                    End If

                    Dim CodGrupoFonteFinanciamento As String = AnoPagamento

                    Dim LstCabCompPorAno As List(Of DTOContratacaoPublica.CabimentoCompromisso) = LstCabComp.FindAll(Function(x) x.FF = CodGrupoFonteFinanciamento)
                    ' Each code's sums are rounded to 2 decimals; for example, lines under one
                    ' code with commitments 100.004 and 50 give 150.00.
                    Dim Compromisso As Double = UtilService.Arredonda(LstCabCompPorAno.Sum(Function(x) x.CompromissoExecutado), 2)
                    Dim Pagamento As Double = UtilService.Arredonda(LstCabCompPorAno.Sum(Function(x) x.PagamentoExecutado), 2)

                    Dim Linha = New TribunalContasModels.Ano2018.ECContratoRegistoPagamento
                    Linha.DataPrimeiroPagamento = DataPrimeiroPagamento
                    Linha.DataPrimeiroPagamentoSpecified = If(DataPrimeiroPagamento = Nothing, False, True)
                    Linha.FonteFinanciamento = CodGrupoFonteFinanciamento
                    Linha.ID_Contrato = XMLContrato.ID_Contrato
                    ' Payment ids run across the whole file: all payments of earlier contracts,
                    ' plus those already added for this contract, plus one. With earlier contracts
                    ' holding 2 and 1 payments, this contract's second record gets 3 + 1 + 1 = 5.
                    Linha.ID_RegistoPagamento = LstContratosEc.Sum(Function(c) c.LstPagamentos.Length) + LstPagamentos.Count + 1
                    Linha.PagamentosAcumuladosAteAnoAnterior = CriaValorParaXML(0)
                    Linha.PagamentosAnoCorrente = CriaValorParaXML(Pagamento)
                    Linha.PagamentosPrevistosAteFinalAnoCorrente = CriaValorParaXML(Compromisso)
                    Linha.PagamentosPrevistosParaAnosFuturosAnoNmais1 = CriaValorParaXML(0)
                    Linha.PagamentosPrevistosParaAnosFuturosAnoNmais2 = CriaValorParaXML(0)
                    Linha.PagamentosPrevistosParaAnosFuturosAnoNmais3 = CriaValorParaXML(0)
                    Linha.PagamentosPrevistosParaAnosFuturosAnoNmais4 = CriaValorParaXML(0)
                    ' Only the commitment not yet paid is reported for later years, computed in
                    ' Decimal; for example, 150.00 − 120.00 gives 30.00. The previous-years and
                    ' N+1..N+4 columns are fixed at zero.
                    Linha.PagamentosPrevistosParaAnosFuturosAnosSeguintes = CriaValorParaXML(CDec(Compromisso) - CDec(Pagamento))
                    Linha.Rubrica = TribunalContasModels.Ano2018.RubricaEC.Aquisicao_de_servicos_e_bens

                    LstPagamentos.Add(Linha)
                Next

                Dim LstVisto = New List(Of TribunalContasModels.Ano2018.ECContratoRegistoVistoDoTribunalContas)
                ' A visa record is added only when a Tribunal de Contas date exists, and its
                ' record id reuses the contract id.
                If Contrato.DataTribunalContas <> Nothing Then
                    Dim Visto As New TribunalContasModels.Ano2018.ECContratoRegistoVistoDoTribunalContas
                    Visto.Data = Contrato.DataTribunalContas
                    Visto.ID_Contrato = XMLContrato.ID_Contrato
                    Visto.ID_RegistoVistoDoTribunalContas = XMLContrato.ID_Contrato
                    Visto.NumeroRegisto = Contrato.VistoTribunalContas
                    LstVisto.Add(Visto)
                End If

                XMLContrato.LstVistoDoTribunalContas = LstVisto.ToArray
                XMLContrato.NIFFornecedor = Contrato.NIFEntidade
                XMLContrato.NumeroContrato = Contrato.NumProcedimento
                XMLContrato.PrecoBase = CriaValorParaXML(Contrato.ValorContrato)
                XMLContrato.PrecoContratual = CriaValorParaXML(Contrato.PrecoContratual)
                XMLContrato.PrecoContratualSpecified = True
                ' From 2019 the plain contract price is flagged as omitted and the with/without
                ' VAT prices are flagged instead. For earlier years only PrecoContratual is
                ' flagged, although the VAT fields are still assigned below.
                If AnoEconomico >= 2019 Then
                    XMLContrato.PrecoContratualSpecified = False
                    XMLContrato.PrecoContratualComIVASpecified = True
                    XMLContrato.PrecoContratualSemIVASpecified = True
                End If
                XMLContrato.PrecoContratualComIVA = "0.00"
                ' Copies the already formatted contract price string, while the with-VAT value is
                ' fixed at "0.00".
                XMLContrato.PrecoContratualSemIVA = XMLContrato.PrecoContratual

                XMLContrato.LstCPV = LstCodigosCPV.ToArray
                XMLContrato.LstNumeroCompromisso = LstNumerosCompromisso.ToArray
                XMLContrato.LstPagamentos = LstPagamentos.ToArray

                LstContratosEc.Add(XMLContrato)
            Next

            XMLEc.Registos = LstContratosEc.ToArray

            Dim serializer As XmlSerializer = New XmlSerializer(GetType(TribunalContasModels.Ano2018.EC))
            ' StreamWriter replaces any existing file at this path, and the Using block closes it
            ' before validation reads it back.
            Using writer As New StreamWriter(CaminhoFicheiro)
                serializer.Serialize(writer, XMLEc)
            End Using

            ' The text from validating the written file against the XSD and global-type schemas is
            ' passed back unchanged to the caller.
            Resposta = GetErrosValidacao(CaminhoFicheiro, CaminhoXSD, LstFicheiroXSDGlobalTypes)
            Return Resposta
        End Function

#End Region


    End Class
End Namespace
