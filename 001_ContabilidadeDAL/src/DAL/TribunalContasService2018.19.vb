' Builds XML maps for submission from a school's accounting data. Each CreateXML_ method gets rows
' from a domain service, or from the CG account DTO it is passed. It maps them field by field onto
' a generated model class and serializes that class with XmlSerializer to the given path. It then
' returns whatever GetErrosValidacao reports for that file against the given XSD. Every builder
' first writes the path into CaminhoFicheiroXML and sets NumeroLinhasParaErrosXML to 10, instance
' state shared by all builders, and returns the text "Não há registos." without writing a file
' when there is nothing to map.
Imports System.Data.SqlClient
Imports TribunalContasModels.Ano2018
Imports TribunalContasModels
Imports System.Xml.Serialization
Imports ICSharpCode.SharpZipLib.Zip
Imports System.IO
Imports System.Xml
Imports System.Xml.Schema
Imports ContabilidadeDAL.DALDTOs


Namespace DAL

    Partial Public Class TribunalContasService2018

#Region "Variaveis e Propriedades"

#End Region

#Region "Responsáveis"

        ''' <summary>
        ''' Builds the responsibles map from CG alone. Only presidents of the administration board
        ''' and school-group directors become records, and every other cargo type is ignored.
        ''' </summary>
        Public Function CreateXML_ResponsaveisDemoOrcamentais(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, CG As DTOContaGerenciaDados, ByVal CaminhoFicheiro As String, ByVal CaminhoXSD As String) As String
            ' Reset on every call, so the path and line count left by whichever builder ran before
            ' on this instance do not carry over.
            CaminhoFicheiroXML = CaminhoFicheiro
            NumeroLinhasParaErrosXML = 10
            Dim _cgService As ContaGerenciaService = New ContaGerenciaService()

            Dim mapa As m1000628 = New m1000628()
            Dim RegistosMapa As New List(Of m1000628Registo)

            ' All presidents are added before any directors, so the XML is ordered by cargo first
            ' and by list order within each cargo. The third argument tags each record with the
            ' model value for its cargo.
            For Each responsavel In CG.Relacao_Responsaveis.FindAll(Function(x) x.Tipo_Cargo = DTOContaGerenciaReponsavel.TipoCargoENUM.PresidenteConselhoAdministracao)
                RegistosMapa.Add(CriaRegistoResponsaveisDemoOrcamentais(responsavel, CG, c1003214.ModelosDaAdministraçaoEducativaLEC))
            Next

            For Each responsavel In CG.Relacao_Responsaveis.FindAll(Function(x) x.Tipo_Cargo = DTOContaGerenciaReponsavel.TipoCargoENUM.DiretorAgrupamento)
                RegistosMapa.Add(CriaRegistoResponsaveisDemoOrcamentais(responsavel, CG, c1003214.ModelosDaAdministraçaoEducativaLCE))
            Next

            ' The empty check comes after filtering, so a CG whose responsibles all have other
            ' cargo types still returns this message and writes no file.
            If RegistosMapa.Count = 0 Then
                Return "Não há registos."
            Else
                mapa.s271000844 = RegistosMapa.ToArray()

                Dim serializer As New XmlSerializer(GetType(m1000628))
                ' StreamWriter overwrites any file already at the path. The Using block closes it
                ' before the path is handed to GetErrosValidacao.
                Using writer = New StreamWriter(CaminhoFicheiro)
                    serializer.Serialize(writer, mapa)
                End Using

                Return GetErrosValidacao(CaminhoFicheiro, CaminhoXSD, Nothing)
            End If


        End Function


#End Region

#Region "SNC"


        ''' <summary>
        ''' Maps the cash-and-deposits breakdown for the given date range onto the single section of
        ''' map m1002214.
        ''' </summary>
        Public Function CreateXML_DesagregacaoCaixaDepositos(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal CaminhoFicheiro As String, ByVal CaminhoXSD As String, DataInicio As DateTime, DataFim As DateTime) As String

            CaminhoFicheiroXML = CaminhoFicheiro
            NumeroLinhasParaErrosXML = 10
            Dim _sncMapasService As SNCMapasService = New SNCMapasService()

            Dim CaixaDepositosData As List(Of DTODesagregacaoCaixa) = _sncMapasService.GetDesagregacaoCaixaDepositos(IdEscola, AnoEconomico, DataInicio, DataFim)

            If CaixaDepositosData.Count = 0 Then
                Return "Não há registos."
            End If

            Dim mapa As m1002214 = New m1002214()
            mapa.s271002662 = New m1002214S271002662

            Dim DTO As DTODesagregacaoCaixa
            ' Each amount is found by exact Descricao text, accents included. Find takes the first
            ' matching row, and a missing description yields 0. For example, data holding only
            ' "Caixa" = 150 gives c1003494 = 150 and 0 in the other seven fields.
            DTO = CaixaDepositosData.Find(Function(x) x.Descricao = "Caixa")
            mapa.s271002662.c1003494 = If(DTO IsNot Nothing, DTO.Valor, 0)
            ' Setting the Specified flag makes XmlSerializer emit the element even when its value
            ' is 0, so all eight fields always appear in the file.
            mapa.s271002662.c1003494Specified = True

            DTO = CaixaDepositosData.Find(Function(x) x.Descricao = "Depósitos à ordem")
            mapa.s271002662.c1003495 = If(DTO IsNot Nothing, DTO.Valor, 0)
            mapa.s271002662.c1003495Specified = True

            DTO = CaixaDepositosData.Find(Function(x) x.Descricao = "Depósitos à ordem no Tesouro")
            mapa.s271002662.c1003496 = If(DTO IsNot Nothing, DTO.Valor, 0)
            mapa.s271002662.c1003496Specified = True

            DTO = CaixaDepositosData.Find(Function(x) x.Descricao = "Depósitos bancários à ordem")
            mapa.s271002662.c1003497 = If(DTO IsNot Nothing, DTO.Valor, 0)
            mapa.s271002662.c1003497Specified = True

            DTO = CaixaDepositosData.Find(Function(x) x.Descricao = "Depósitos a prazo")
            mapa.s271002662.c1003498 = If(DTO IsNot Nothing, DTO.Valor, 0)
            mapa.s271002662.c1003498Specified = True

            DTO = CaixaDepositosData.Find(Function(x) x.Descricao = "Depósitos consignados")
            mapa.s271002662.c1003499 = If(DTO IsNot Nothing, DTO.Valor, 0)
            mapa.s271002662.c1003499Specified = True

            DTO = CaixaDepositosData.Find(Function(x) x.Descricao = "Depósitos de garantias e cauções")
            mapa.s271002662.c1003500 = If(DTO IsNot Nothing, DTO.Valor, 0)
            mapa.s271002662.c1003500Specified = True

            ' The total is copied from the service row, not summed here, so it matches the other
            ' fields only as far as the service's own figure does.
            DTO = CaixaDepositosData.Find(Function(x) x.Descricao = "Total de caixa e depósitos")
            mapa.s271002662.c1003501 = If(DTO IsNot Nothing, DTO.Valor, 0)
            mapa.s271002662.c1003501Specified = True

            ' Serialization and validation follow the same pattern as the responsibles map.
            Dim serializer As New XmlSerializer(GetType(m1002214))
            Using writer = New StreamWriter(CaminhoFicheiro)
                serializer.Serialize(writer, mapa)
            End Using

            Return GetErrosValidacao(CaminhoFicheiro, CaminhoXSD, Nothing)

        End Function

#End Region

#Region "AFT"

        ''' <summary>
        ''' Maps each tangible-asset depreciation row for the date range onto a record of map
        ''' m1002225, carrying the opening and closing amounts.
        ''' </summary>
        Public Function CreateXML_AFTVariacaoDepreciacoes(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal CaminhoFicheiro As String, ByVal CaminhoXSD As String, EndPointCIBE As String, DataInicio As DateTime, DataFim As DateTime) As String

            CaminhoFicheiroXML = CaminhoFicheiro
            NumeroLinhasParaErrosXML = 10
            Dim _afService As AtivosFixosService = New AtivosFixosService()

            Dim Registos As List(Of DTOAFTvariacaoDepreciacoes) = _afService.GetAFT_VariacaoDepreciacoes(IdEscola, AnoEconomico, DataInicio, DataFim)

            ' Rows without a Rubrica are dropped before the empty check, so a result made only of
            ' such rows returns the no-records message.
            Registos.RemoveAll(Function(x) Not x.Rubrica.HasValue)

            If Registos.Count = 0 Then
                Return "Não há registos."
            End If


            Dim mapa As New m1002225()
            Dim listaRegistos As New List(Of m1002225Registo)

            For Each registo In Registos

                Dim r As New m1002225Registo

                ' A 1-based sequence number counted over the kept rows only: the first kept row
                ' gets 1 and the third gets 3, whatever rows were removed earlier.
                r.c1002692 = (listaRegistos.Count + 1)
                r.c1002703 = registo.Rubrica
                r.c1002704 = registo.Agregacao
                ' The same constant model value is written on every record.
                r.c1002705 = c1002705.ModelosDeDemonstraçãoOrçamental
                r.c1003513 = registo.Inicio_QuantiaBruta
                r.c1003514 = registo.Inicio_DeprecAcumuladas
                r.c1003515 = registo.Inicio_PerdasImpAcumul
                r.c1003516 = registo.Inicio_QuantiaEscriturada
                r.c1003517 = registo.Fim_QuantiaBruta
                r.c1003518 = registo.Fim_DeprecAcumuladas
                r.c1003519 = registo.Fim_PerdasImpAcumul
                r.c1003520 = registo.Fim_QuantiaEscriturada

                listaRegistos.Add(r)

            Next

            ' The record order follows the order the service returned.
            mapa.s271002666 = listaRegistos.ToArray

            Dim serializer As New XmlSerializer(GetType(m1002225))
            Using writer = New StreamWriter(CaminhoFicheiro)
                serializer.Serialize(writer, mapa)
            End Using

            Return GetErrosValidacao(CaminhoFicheiro, CaminhoXSD, Nothing)

        End Function


        ''' <summary>
        ''' Same flow as the tangible-asset builder, but for map m1002216, with no sequence number,
        ''' aggregation or model field.
        ''' </summary>
        Public Function CreateXML_AIVariacaoDepreciacoes(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal CaminhoFicheiro As String, ByVal CaminhoXSD As String, EndPointCIBE As String, DataInicio As DateTime, DataFim As DateTime) As String

            CaminhoFicheiroXML = CaminhoFicheiro
            NumeroLinhasParaErrosXML = 10
            Dim _afService As AtivosFixosService = New AtivosFixosService()

            Dim Registos As List(Of DTOAIvariacaoDepreciacoes) = _afService.GetAI_VariacaoDepreciacoes(IdEscola, AnoEconomico, DataInicio, DataFim)

            ' As in the tangible-asset builder, rows lacking a Rubrica are removed before the
            ' empty check.
            Registos.RemoveAll(Function(x) Not x.Rubrica.HasValue)

            If Registos.Count = 0 Then
                Return "Não há registos."
            End If


            Dim mapa As New m1002216()
            Dim listaRegistos As New List(Of m1002216Registo)

            For Each registo In Registos

                Dim r As New m1002216Registo

                r.c1002775 = registo.Rubrica
                r.c1003502 = registo.Inicio_QuantiaBruta
                r.c1003503 = registo.Inicio_Depreciacoes
                r.c1003504 = registo.Inicio_PerdasImparidade
                r.c1003505 = registo.Inicio_QuantiaEscriturada
                r.c1003506 = registo.Fim_QuantiaBruta
                r.c1003507 = registo.Fim_Depreciacoes
                r.c1003508 = registo.Fim_PerdasImparidade
                r.c1003509 = registo.Fim_QuantiaEscriturada

                listaRegistos.Add(r)

            Next

            mapa.s271002664 = listaRegistos.ToArray

            Dim serializer As New XmlSerializer(GetType(m1002216))
            Using writer = New StreamWriter(CaminhoFicheiro)
                serializer.Serialize(writer, mapa)
            End Using

            Return GetErrosValidacao(CaminhoFicheiro, CaminhoXSD, Nothing)

        End Function

#End Region

#Region "Contratação pública"

        ''' <summary>
        ''' Gera o ficheiro xml p/ envio da Situação dos contratos
        ''' </summary>
        Public Function CreateXML_ContratacaoAdminSituacaoContratos(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal CaminhoFicheiro As String, ByVal CaminhoXSD As String, UsaASE As Boolean) As String

            ' Dispatches by year: 2023 and later, 2022, and 2021 each go to their own builder. For
            ' example, 2021 reaches the 2021 builder because it is above 2020, while 2020 and
            ' earlier fall through to the body below.
            If AnoEconomico >= 2023 Then
                Return CreateXML_ContratacaoAdminSituacaoContratos2023(IdEscola, AnoEconomico, CaminhoFicheiro, CaminhoXSD, UsaASE)
            ElseIf AnoEconomico >= 2022 Then
                Return CreateXML_ContratacaoAdminSituacaoContratos2022(IdEscola, AnoEconomico, CaminhoFicheiro, CaminhoXSD, UsaASE)
            ElseIf AnoEconomico > 2020 Then
                Return CreateXML_ContratacaoAdminSituacaoContratos2021(IdEscola, AnoEconomico, CaminhoFicheiro, CaminhoXSD, UsaASE)
            End If

            ' Reached only for years up to 2020, which use the Ano2020 model.
            CaminhoFicheiroXML = CaminhoFicheiro
            NumeroLinhasParaErrosXML = 10
            Dim _service As New ContratacaoPublicaService

            ' Requests every contract line type for the year and school, with UsaASE passed
            ' through unchanged.
            Dim ContratosData As List(Of DTOContratacaoPublica) = _service.GetLstContratos(AnoEconomico, IdEscola, UsaASE, DTOContratacaoPublica.LinhasContrato.TipoLinha.Todas)

            If ContratosData.Count = 0 Then
                Return "Não há registos."
            End If

            ' Calendar-year bounds for splitting payments. For 2019 they are 1 Jan 2019 and 31 Dec
            ' 2019.
            Dim DataInicio As New Date(AnoEconomico, 1, 1)
            Dim DataFim As New Date(AnoEconomico, 12, 31)


            Dim mapa As Ano2020.m2000547 = New Ano2020.m2000547()
            Dim RegistosMapa As New List(Of Ano2020.m2000547Registo)

            For Each C As DTOContratacaoPublica In ContratosData

                Dim Registo As New Ano2020.m2000547Registo

                Registo.c1001128 = C.NomeObjecto
                Registo.c1001129 = C.DataFim
                ' The visa flag is sent as its string form, not as a boolean element.
                Registo.c1001133 = C.VistoTribunalContas.ToString

                If C.DataTribunalContas <> Nothing AndAlso C.DataTribunalContas <> Nothing Then
                    Registo.c1001134 = C.DataTribunalContas
                End If

                Registo.c1001148 = C.Observacoes
                Registo.c1001229 = C.Entidade
                Registo.c1001230 = C.NIFEntidade


                ' Payment fields are set only when the contract has values; otherwise they keep
                ' the model defaults. Of the ten amount columns, only c2002767
                ' (GetTotalPagamentoPeriodo over the year) and c2002772
                ' (GetTotalPagamentoForaDoPeriodo) carry data, and the rest are fixed at 0.
                If C.LstValores.Count > 0 Then
                    Registo.c1001135 = C.GetDataPrimeiroPagamento
                    Registo.c2002767 = C.GetTotalPagamentoPeriodo(DataInicio, DataFim)
                    Registo.c2002768 = 0
                    Registo.c2002769 = 0
                    Registo.c2002770 = 0
                    Registo.c2002771 = 0
                    Registo.c2002772 = C.GetTotalPagamentoForaDoPeriodo(DataInicio, DataFim)
                    Registo.c2002773 = 0
                    Registo.c2002774 = 0
                    Registo.c2002775 = 0
                    Registo.c2002776 = 0
                End If

                ' Contract value and contractual price are written for every contract, with or
                ' without payment values.
                Registo.c2002777 = C.ValorContrato
                Registo.c2002778 = C.PrecoContratual


                RegistosMapa.Add(Registo)
            Next

            ' One record per contract, in the order GetLstContratos returned them.
            mapa.s371000854 = RegistosMapa.ToArray()

            Dim serializer As New XmlSerializer(GetType(Ano2020.m2000547))
            Using writer = New StreamWriter(CaminhoFicheiro)
                serializer.Serialize(writer, mapa)
            End Using

            Return GetErrosValidacao(CaminhoFicheiro, CaminhoXSD, Nothing)


        End Function

        ''' <summary>
        ''' Builds the Ano2021 map. It keeps the older field set and adds procedure type, start
        ''' date, end date as text and contract type.
        ''' </summary>
        Public Function CreateXML_ContratacaoAdminSituacaoContratos2021(ByVal IdEscola As Integer, ByVal anoEconomico As Integer, ByVal caminhoFicheiro As String, ByVal caminhoXSD As String, UsaASE As Boolean) As String

            CaminhoFicheiroXML = caminhoFicheiro
            NumeroLinhasParaErrosXML = 10
            Dim _service As New ContratacaoPublicaService

            Dim ContratosData As List(Of DTOContratacaoPublica) = _service.GetLstContratos(anoEconomico, IdEscola, UsaASE, DTOContratacaoPublica.LinhasContrato.TipoLinha.Todas)

            If ContratosData.Count = 0 Then
                Return "Não há registos."
            End If

            ' Same calendar-year bounds as the older builder, used for the same payment split.
            Dim DataInicio As New Date(anoEconomico, 1, 1)
            Dim DataFim As New Date(anoEconomico, 12, 31)

            Dim mapa As Ano2021.m3000005 = New Ano2021.m3000005()
            Dim RegistosMapa As New List(Of Ano2021.m3000005Registo)

            ' Both lookup tables are built once per call rather than once per contract.
            Dim EquivalenciaTipoProcedimentoContratoXml = GetEquivalenciaTipoProcedimentoContratoXml()
            Dim EquivalenciaTipoContratoXml = GetEquivalenciaTipoContratoXml()

            For Each C As DTOContratacaoPublica In ContratosData

                Dim Registo As New Ano2021.m3000005Registo

                Registo.c1001128 = C.NomeObjecto
                Registo.c1001129 = C.DataFim
                Registo.c1001133 = C.VistoTribunalContas.ToString

                If C.DataTribunalContas <> Nothing AndAlso C.DataTribunalContas <> Nothing Then
                    Registo.c1001134 = C.DataTribunalContas
                End If

                Registo.c1001148 = C.Observacoes
                Registo.c1001229 = C.Entidade
                Registo.c1001230 = C.NIFEntidade

                ' Same payment split as in the older builder; the record is fully built before the
                ' procedure-type check below may discard it.
                If C.LstValores.Count > 0 Then
                    Registo.c1001135 = C.GetDataPrimeiroPagamento
                    Registo.c2002767 = C.GetTotalPagamentoPeriodo(DataInicio, DataFim)
                    Registo.c2002768 = 0
                    Registo.c2002769 = 0
                    Registo.c2002770 = 0
                    Registo.c2002771 = 0
                    Registo.c2002772 = C.GetTotalPagamentoForaDoPeriodo(DataInicio, DataFim)
                    Registo.c2002773 = 0
                    Registo.c2002774 = 0
                    Registo.c2002775 = 0
                    Registo.c2002776 = 0
                End If

                ' A contract whose procedure type has no XML equivalent is left out of the
                ' file entirely, because Continue For skips the Add.
                If Not EquivalenciaTipoProcedimentoContratoXml.ContainsKey(C.Fk_TipoProcedimento) Then
                    Continue For
                End If

                ' The dictionary key was checked just above, so this lookup cannot miss.
                Registo.c1003468 = EquivalenciaTipoProcedimentoContratoXml.Item(C.Fk_TipoProcedimento)

                Registo.c2002777 = C.ValorContrato
                Registo.c2002778 = C.PrecoContratual

                ' Start date taken as is; the three fields that follow are always left as Nothing.
                Registo.c3000017 = C.DataInicio
                Registo.c3000018 = Nothing
                Registo.c3000019 = Nothing
                Registo.c3000020 = Nothing
                ' The end date also goes out as ISO text, for example 2021-03-31, while c1001129
                ' carries the same date as a date value.
                Registo.c3000021 = C.DataFim.ToString("yyyy-MM-dd")
                ' Contract type defaults to _Outros and is replaced only when FK_TipoContrato has
                ' an entry in the lookup table.
                Registo.c3000022 = Ano2021.c3000022._Outros

                If EquivalenciaTipoContratoXml.ContainsKey(C.FK_TipoContrato) Then

                    Registo.c3000022 = EquivalenciaTipoContratoXml.Item(C.FK_TipoContrato)

                End If

                ' Runs for every contract, including those with no payment values. The same fields
                ' set above are simply reassigned here.
                Registo.c2002777 = C.ValorContrato
                Registo.c2002778 = C.PrecoContratual

                ' Only contracts that passed the procedure-type check reach this point. If none
                ' pass, the file is still written with an empty record array instead of returning
                ' the no-records message.
                RegistosMapa.Add(Registo)
            Next

            mapa.s400000011 = RegistosMapa.ToArray()

            Dim serializer As New XmlSerializer(GetType(Ano2021.m3000005))
            Using writer = New StreamWriter(caminhoFicheiro)
                serializer.Serialize(writer, mapa)
            End Using

            ' The validation result goes straight back to the caller, as in every other builder.
            Return GetErrosValidacao(caminhoFicheiro, caminhoXSD, Nothing)

        End Function


#End Region

    End Class

End Namespace
