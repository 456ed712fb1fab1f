' Builds the XML file for the contract-situation map of public contracting with the Ano2022 and
' Ano2023 types, and supplies the integer-to-enum tables those builders use. Each builder reads a
' school's contracts for one year and turns each contract into a record. It skips contracts whose
' procedure type has no table entry, writes the result to the given path with XmlSerializer and
' returns the text from GetErrosValidacao. GetMapaXML picks a builder from the map's Codigo and
' passes on the paths, dates and flags. The remaining functions load and cache the central chart
' of accounts for a year and choose the XSD folder each map is checked against.
Imports ContabilidadeDAL.DALDTOs
Imports TribunalContasModels.Ano2023
Imports System.IO
Imports System.Xml.Serialization
Imports TribunalContasModels
Imports ContabilidadeDAL.DALDTOs.DTOContratacaoPublica

Namespace DAL
    Partial Public Class TribunalContasService2018

        'OK
        Public Function CreateXML_ContratacaoAdminSituacaoContratos2022(IdEscola As Integer, anoEconomico As Integer, caminhoFicheiro As String, caminhoXSD As String, UsaASE As Boolean) As String
            ' These instance properties are set before anything else, so they hold this call's
            ' path and error-line count even when the method returns early because there are no
            ' contracts.
            Me.CaminhoFicheiroXML = caminhoFicheiro
            Me.NumeroLinhasParaErrosXML = 10

            ' A new service is created on each call, so no contract data carries over from one
            ' call to the next.
            Dim objService As New ContratacaoPublicaService()

            ' TipoLinha.Todas asks for every kind of contract line, because the payment totals
            ' further down need all of a contract's values.
            Dim LstContratos As List(Of DTOContratacaoPublica) = objService.GetLstContratos(anoEconomico, IdEscola, UsaASE, DTOContratacaoPublica.LinhasContrato.TipoLinha.Todas)

            'Se não houver registotos não cria ficheiro
            If LstContratos.Count = 0 Then Return "Não há registos."

            ' The reporting period is the whole calendar year. For anoEconomico 2022 it runs from
            ' 2022-01-01 to 2022-12-31, and the same pair of dates is given to both payment-total
            ' methods so that in-period and out-of-period amounts use one boundary.
            Dim DataInicio As New Date(anoEconomico, 1, 1)
            Dim DataFim As New Date(anoEconomico, 12, 31)

            ' The root object gets its record array only after the loop, so records from skipped
            ' contracts never reach the file.
            Dim m3000012 As New Ano2022.m3000012
            Dim m3000012Registo As Ano2022.m3000012Registo
            Dim Lista_m3000012Registo As New List(Of Ano2022.m3000012Registo)

            ' Both tables are built once per call and then read for every contract, instead of
            ' being rebuilt inside the loop.
            Dim LstTipoProcedimento As Dictionary(Of Integer, Ano2022.c1003468) = GetEquivalenciaTipoProcedimentoContratoXml2022()
            Dim LstTipoContrato As Dictionary(Of Integer, Ano2022.c3000022) = GetEquivalenciaTipoContratoXml2022()
            For Each Contrato As DTOContratacaoPublica In LstContratos
                ' A fresh record for each contract means fields set for one contract, such as the
                ' visa date or the contract type, can never leak into the next.
                m3000012Registo = New Ano2022.m3000012Registo
                m3000012Registo.c1001128 = Contrato.NomeObjecto
                ' The end date is written twice: here as a Date value, and further down as a
                ' "yyyy-MM-dd" string in c3000021.
                m3000012Registo.c1001129 = Contrato.DataFim
                m3000012Registo.c1001133 = Contrato.VistoTribunalContas.ToString()
                ' The visa date is written only when it differs from the default DateTime;
                ' otherwise c1001134 keeps whatever default the generated record gives it.
                If Contrato.DataTribunalContas <> Nothing AndAlso Contrato.DataTribunalContas <> New DateTime() Then m3000012Registo.c1001134 = Contrato.DataTribunalContas
                m3000012Registo.c1001148 = Contrato.Observacoes
                m3000012Registo.c1001229 = Contrato.Entidade
                m3000012Registo.c1001230 = Contrato.NIFEntidade

                ' A contract whose procedure type has no entry in the map is left out of the
                ' file altogether; it is not written with blank fields.
                If (LstTipoProcedimento.ContainsKey(Contrato.Fk_TipoProcedimento) = False) Then
                    Continue For
                End If
                ' Unlike the procedure type, an unknown contract type does not drop the contract:
                ' c3000022 simply stays at its default value.
                If (LstTipoContrato.ContainsKey(Contrato.FK_TipoContrato)) Then
                    m3000012Registo.c3000022 = LstTipoContrato(Contrato.FK_TipoContrato)
                End If
                m3000012Registo.c2002777 = Contrato.ValorContrato
                m3000012Registo.c2002778 = Contrato.PrecoContratual
                m3000012Registo.c3000021 = Contrato.DataFim.ToString("yyyy-MM-dd")
                m3000012Registo.c3000017 = Contrato.DataInicio
                ' The indexer cannot throw here, because contracts whose key is missing were
                ' already skipped above.
                m3000012Registo.c1003468 = LstTipoProcedimento(Contrato.Fk_TipoProcedimento)
                ' These five fields get the same fixed values in every record, whatever the
                ' contract holds.
                m3000012Registo.c3000031 = 0
                m3000012Registo.c3000032 = 0
                m3000012Registo.c3000033 = 0
                m3000012Registo.c3000034 = Nothing
                m3000012Registo.c3000035 = Nothing
                ' Only contracts with value lines get the payment totals. The first-payment date
                ' and the in-period and out-of-period totals come from the contract's own payment
                ' data. All other payment columns are fixed at 0.
                If (Contrato.LstValores.Count > 0) Then
                    m3000012Registo.c1001135 = Contrato.GetDataPrimeiroPagamento()
                    m3000012Registo.c2002767 = Contrato.GetTotalPagamentoPeriodo(DataInicio, DataFim)
                    m3000012Registo.c2002768 = 0
                    m3000012Registo.c2002769 = 0
                    m3000012Registo.c2002770 = 0
                    m3000012Registo.c2002771 = 0
                    ' This total uses the same DataInicio and DataFim as the in-period total
                    ' above, so the two amounts split the contract's payments around one calendar
                    ' year.
                    m3000012Registo.c2002772 = Contrato.GetTotalPagamentoForaDoPeriodo(DataInicio, DataFim)
                    m3000012Registo.c2002773 = 0
                    m3000012Registo.c2002774 = 0
                    m3000012Registo.c2002775 = 0
                    m3000012Registo.c2002776 = 0
                End If
                ' Records are added in the order GetLstContratos returned the contracts, minus the
                ' skipped ones, and that order is kept in the serialised array.
                Lista_m3000012Registo.Add(m3000012Registo)
            Next

            ' When every contract was skipped, this is an empty array and the file is still
            ' written and validated; only an empty contract list returns early.
            m3000012.s400000078 = Lista_m3000012Registo.ToArray

            'Serialize
            Dim serializer As XmlSerializer = New XmlSerializer(GetType(Ano2022.m3000012))

            'Escrever
            Using writer As StreamWriter = New StreamWriter(caminhoFicheiro)
                ' StreamWriter creates or overwrites the file at caminhoFicheiro. The Using block
                ' closes it, flushing the output, before GetErrosValidacao receives its path.
                serializer.Serialize(writer, m3000012)
            End Using

            ' The result is whatever GetErrosValidacao returns for this file and XSD; Nothing is
            ' passed as its third argument.
            Return GetErrosValidacao(caminhoFicheiro, caminhoXSD, Nothing)

        End Function
        'OK
        'OK
        Public Function CreateXML_ContratacaoAdminSituacaoContratos2023(IdEscola As Integer, anoEconomico As Integer, caminhoFicheiro As String, caminhoXSD As String, UsaASE As Boolean) As String
            ' Follows the same steps as the 2022 builder. It differs only in the Ano2023 types,
            ' the Ano2023 tables, and the extra c3000044 field set in records that have values.
            Me.CaminhoFicheiroXML = caminhoFicheiro
            Me.NumeroLinhasParaErrosXML = 10

            Dim objService As New ContratacaoPublicaService()

            ' The same contract query as the 2022 builder, so for a given school and year the two
            ' builders start from the same contract list.
            Dim LstContratos As List(Of DTOContratacaoPublica) = objService.GetLstContratos(anoEconomico, IdEscola, UsaASE, DTOContratacaoPublica.LinhasContrato.TipoLinha.Todas)

            'Se não houver registotos não cria ficheiro
            If LstContratos.Count = 0 Then Return "Não há registos."

            ' The period is again the whole calendar year, for example 2023-01-01 to 2023-12-31
            ' for anoEconomico 2023.
            Dim DataInicio As New Date(anoEconomico, 1, 1)
            Dim DataFim As New Date(anoEconomico, 12, 31)

            Dim m3000012 As New Ano2023.m3000012
            Dim m3000012Registo As Ano2023.m3000012Registo
            Dim Lista_m3000012Registo As New List(Of Ano2023.m3000012Registo)

            ' This table also holds key 12. A contract with procedure type 12 is therefore kept by
            ' this builder but dropped by the 2022 one.
            Dim LstTipoProcedimento As Dictionary(Of Integer, Ano2023.c1003468) = GetEquivalenciaTipoProcedimentoContratoXml2023()
            ' This table differs from the 2022 one at key 2, which maps to _204 here instead of
            ' _202.
            Dim LstTipoContrato As Dictionary(Of Integer, Ano2023.c3000022) = GetEquivalenciaTipoContratoXml2023()
            For Each Contrato As DTOContratacaoPublica In LstContratos
                m3000012Registo = New Ano2023.m3000012Registo
                m3000012Registo.c1001128 = Contrato.NomeObjecto
                m3000012Registo.c1001129 = Contrato.DataFim
                m3000012Registo.c1001133 = Contrato.VistoTribunalContas.ToString()
                ' As in the 2022 builder, the visa date is written only when it is not the default
                ' DateTime.
                If Contrato.DataTribunalContas <> Nothing AndAlso Contrato.DataTribunalContas <> New DateTime() Then m3000012Registo.c1001134 = Contrato.DataTribunalContas
                m3000012Registo.c1001148 = Contrato.Observacoes
                m3000012Registo.c1001229 = Contrato.Entidade
                m3000012Registo.c1001230 = Contrato.NIFEntidade

                ' A missing procedure key drops the contract from the file entirely, exactly as in
                ' the 2022 builder.
                If (LstTipoProcedimento.ContainsKey(Contrato.Fk_TipoProcedimento) = False) Then
                    Continue For
                End If
                If (LstTipoContrato.ContainsKey(Contrato.FK_TipoContrato)) Then
                    m3000012Registo.c3000022 = LstTipoContrato(Contrato.FK_TipoContrato)
                End If
                m3000012Registo.c2002777 = Contrato.ValorContrato
                m3000012Registo.c2002778 = Contrato.PrecoContratual
                m3000012Registo.c3000021 = Contrato.DataFim.ToString("yyyy-MM-dd")
                m3000012Registo.c3000017 = Contrato.DataInicio
                ' Safe to index directly, because the ContainsKey test above has already skipped
                ' contracts whose key is absent.
                m3000012Registo.c1003468 = LstTipoProcedimento(Contrato.Fk_TipoProcedimento)
                m3000012Registo.c3000031 = 0
                m3000012Registo.c3000032 = 0
                m3000012Registo.c3000033 = 0
                m3000012Registo.c3000034 = Nothing
                m3000012Registo.c3000035 = Nothing
                If (Contrato.LstValores.Count > 0) Then
                    m3000012Registo.c1001135 = Contrato.GetDataPrimeiroPagamento()
                    m3000012Registo.c2002767 = Contrato.GetTotalPagamentoPeriodo(DataInicio, DataFim)
                    m3000012Registo.c2002768 = 0
                    m3000012Registo.c2002769 = 0
                    m3000012Registo.c2002770 = 0
                    m3000012Registo.c2002771 = 0
                    m3000012Registo.c2002772 = Contrato.GetTotalPagamentoForaDoPeriodo(DataInicio, DataFim)
                    m3000012Registo.c2002773 = 0
                    m3000012Registo.c2002774 = 0
                    m3000012Registo.c2002775 = 0
                    m3000012Registo.c2002776 = 0
                    ' c3000044 is set only inside this block, so records for contracts without
                    ' values leave it at the record's default.
                    m3000012Registo.c3000044 = Nothing
                End If
                Lista_m3000012Registo.Add(m3000012Registo)
            Next

            ' Holds the kept records in query order; it can be an empty array when every contract
            ' was skipped.
            m3000012.s400000078 = Lista_m3000012Registo.ToArray

            'Serialize
            Dim serializer As XmlSerializer = New XmlSerializer(GetType(Ano2023.m3000012))

            'Escrever
            Using writer As StreamWriter = New StreamWriter(caminhoFicheiro)
                ' The Using block closes the file before its path is passed on for validation.
                serializer.Serialize(writer, m3000012)
            End Using

            ' Returns the text from GetErrosValidacao for the file just written, with Nothing as
            ' the third argument.
            Return GetErrosValidacao(caminhoFicheiro, caminhoXSD, Nothing)

        End Function
        'OK
        Public Function GetEquivalenciaTipoProcedimentoContratoXml() As Dictionary(Of Integer, Ano2021.c1003468)

            ' Same nine keys as the 2022 table: 1, 2 and 5 to 11. Indexing with any other key
            ' throws KeyNotFoundException, so callers must test ContainsKey first.
            Dim LstTipoProcedimentoContrato As Dictionary(Of Integer, Ano2021.c1003468) = New Dictionary(Of Integer, Ano2021.c1003468)()
            'TP_PROC_ADJ_DIRETA_COM_CCP(1), 
            LstTipoProcedimentoContrato.Add(1, Ano2021.c1003468._220)
            'TP_PROC_CONSULTA_PREVIA(2), 
            LstTipoProcedimentoContrato.Add(2, Ano2021.c1003468._219)
            'TP_PROC_CONCURSO_PUBLICO_URGENTE(5), 
            LstTipoProcedimentoContrato.Add(5, Ano2021.c1003468._205)
            'TP_PROC_CONCURSO_PUBLICO(6), 
            LstTipoProcedimentoContrato.Add(6, Ano2021.c1003468._206)
            'TP_PROC_LIMITADO_PRECEDIDO_QUALIFICACAO(7), 
            LstTipoProcedimentoContrato.Add(7, Ano2021.c1003468._209)
            'TP_PROC_NEGOCIADO_PRECEDIDO_QUALIFICACAO(8), 
            LstTipoProcedimentoContrato.Add(8, Ano2021.c1003468._213)
            'TP_PROC_DIALOGO_CONCORRENCIAL(9), 
            LstTipoProcedimentoContrato.Add(9, Ano2021.c1003468._216)
            'TP_PROC_PARCERIA_INOVACAO(10), 
            LstTipoProcedimentoContrato.Add(10, Ano2021.c1003468._3000005)
            'TP_PROC_AQUISICAO_DINAMICO(11), 
            LstTipoProcedimentoContrato.Add(11, Ano2021.c1003468._3000006)

            ' A new dictionary is built on every call, so a caller may change the result without
            ' affecting later calls.
            Return LstTipoProcedimentoContrato
        End Function
        'ok
        Public Function GetEquivalenciaTipoProcedimentoContratoXml2022() As Dictionary(Of Integer, Ano2022.c1003468)

            ' Dictionary.Add throws on a repeated key, so each local type id may appear only once.
            ' Ids 3 and 4 have no entry, so contracts with those types are dropped by the
            ' builders.
            Dim LstTipoProcedimentoContrato As Dictionary(Of Integer, Ano2022.c1003468) = New Dictionary(Of Integer, Ano2022.c1003468)()
            'TP_PROC_ADJ_DIRETA_COM_CCP(1), 
            LstTipoProcedimentoContrato.Add(1, Ano2022.c1003468._220)
            'TP_PROC_CONSULTA_PREVIA(2), 
            LstTipoProcedimentoContrato.Add(2, Ano2022.c1003468._219)
            'TP_PROC_CONCURSO_PUBLICO_URGENTE(5), 
            LstTipoProcedimentoContrato.Add(5, Ano2022.c1003468._205)
            'TP_PROC_CONCURSO_PUBLICO(6), 
            LstTipoProcedimentoContrato.Add(6, Ano2022.c1003468._206)
            'TP_PROC_LIMITADO_PRECEDIDO_QUALIFICACAO(7), 
            LstTipoProcedimentoContrato.Add(7, Ano2022.c1003468._209)
            'TP_PROC_NEGOCIADO_PRECEDIDO_QUALIFICACAO(8), 
            LstTipoProcedimentoContrato.Add(8, Ano2022.c1003468._213)
            'TP_PROC_DIALOGO_CONCORRENCIAL(9), 
            LstTipoProcedimentoContrato.Add(9, Ano2022.c1003468._216)
            'TP_PROC_PARCERIA_INOVACAO(10), 
            LstTipoProcedimentoContrato.Add(10, Ano2022.c1003468._3000005)
            'TP_PROC_AQUISICAO_DINAMICO(11), 
            LstTipoProcedimentoContrato.Add(11, Ano2022.c1003468._3000006)

            ' Returns nine entries; a new dictionary is created on each call.
            Return LstTipoProcedimentoContrato
        End Function
        'OK
        Public Function GetEquivalenciaTipoProcedimentoContratoXml2023() As Dictionary(Of Integer, Ano2023.c1003468)

            ' Ten keys: 1, 2, 5 to 11 and 12. Key 12 is the only addition over the 2022 table.
            Dim LstTipoProcedimentoContrato As Dictionary(Of Integer, Ano2023.c1003468) = New Dictionary(Of Integer, Ano2023.c1003468)()
            'TP_PROC_ADJ_DIRETA_COM_CCP(1), 
            LstTipoProcedimentoContrato.Add(1, Ano2023.c1003468._220)
            'TP_PROC_CONSULTA_PREVIA(2), 
            LstTipoProcedimentoContrato.Add(2, Ano2023.c1003468._219)
            'TP_PROC_CONCURSO_PUBLICO_URGENTE(5), 
            LstTipoProcedimentoContrato.Add(5, Ano2023.c1003468._205)
            'TP_PROC_CONCURSO_PUBLICO(6), 
            LstTipoProcedimentoContrato.Add(6, Ano2023.c1003468._206)
            'TP_PROC_LIMITADO_PRECEDIDO_QUALIFICACAO(7), 
            LstTipoProcedimentoContrato.Add(7, Ano2023.c1003468._209)
            'TP_PROC_NEGOCIADO_PRECEDIDO_QUALIFICACAO(8), 
            LstTipoProcedimentoContrato.Add(8, Ano2023.c1003468._213)
            'TP_PROC_DIALOGO_CONCORRENCIAL(9), 
            LstTipoProcedimentoContrato.Add(9, Ano2023.c1003468._216)
            'TP_PROC_PARCERIA_INOVACAO(10), 
            LstTipoProcedimentoContrato.Add(10, Ano2023.c1003468._3000005)
            'TP_PROC_AQUISICAO_DINAMICO(11), 
            LstTipoProcedimentoContrato.Add(11, Ano2023.c1003468._3000006)
            'TP_PROC_OUTROS_CONTRATOS
            LstTipoProcedimentoContrato.Add(12, Ano2023.c1003468._3000030)

            ' A new dictionary on each call, as with the other tables.
            Return LstTipoProcedimentoContrato
        End Function
        'OK
        Public Function GetEquivalenciaTipoContratoXml() As Dictionary(Of Integer, Ano2021.c3000022)
            ' Seven keys, 1 to 7. Keys 6 and 7 both map to _214, so the table cannot be inverted
            ' to recover a single local id from _214.
            Dim LstTipoContrato As Dictionary(Of Integer, Ano2021.c3000022) = New Dictionary(Of Integer, Ano2021.c3000022)()
            'TP_CONTRATO_AQUISICAO_BENS_MOVEIS(1), 
            LstTipoContrato.Add(1, Ano2021.c3000022._205)
            'TP_CONTRATO_AQUISICAO_SERVICOS(2), 
            LstTipoContrato.Add(2, Ano2021.c3000022._202)
            'TP_CONTRATO_EMPREITADAS_DE_OBRAS_PUBLICA(3), 
            LstTipoContrato.Add(3, Ano2021.c3000022._203)
            'TP_CONTRATO_LOCACAO_BENS_MOVEIS(4), 
            LstTipoContrato.Add(4, Ano2021.c3000022._206)
            'TP_CONTRATO_DE_CONCESSAO_DE_OBRAS_PUBLICAS(5), 
            LstTipoContrato.Add(5, Ano2021.c3000022._211)
            'TP_CONTRATO_PARCERIA_PUBLICO_PRIVADA(7), 
            LstTipoContrato.Add(6, Ano2021.c3000022._214)
            'TP_CONTRATO_OUTROS_CONTRATOS(9), 
            LstTipoContrato.Add(7, Ano2021.c3000022._214)

            ' A new dictionary is returned on each call.
            Return LstTipoContrato
        End Function
        'OK
        Public Function GetEquivalenciaTipoContratoXml2022() As Dictionary(Of Integer, Ano2022.c3000022)
            ' Same keys and values as the unsuffixed table, typed with the Ano2022 enum; keys 6
            ' and 7 again share _214.
            Dim LstTipoContrato As Dictionary(Of Integer, Ano2022.c3000022) = New Dictionary(Of Integer, Ano2022.c3000022)()
            'TP_CONTRATO_AQUISICAO_BENS_MOVEIS(1), 
            LstTipoContrato.Add(1, Ano2022.c3000022._205)
            'TP_CONTRATO_AQUISICAO_SERVICOS(2), 
            LstTipoContrato.Add(2, Ano2022.c3000022._202)
            'TP_CONTRATO_EMPREITADAS_DE_OBRAS_PUBLICA(3), 
            LstTipoContrato.Add(3, Ano2022.c3000022._203)
            'TP_CONTRATO_LOCACAO_BENS_MOVEIS(4), 
            LstTipoContrato.Add(4, Ano2022.c3000022._206)
            'TP_CONTRATO_DE_CONCESSAO_DE_OBRAS_PUBLICAS(5), 
            LstTipoContrato.Add(5, Ano2022.c3000022._211)
            'TP_CONTRATO_PARCERIA_PUBLICO_PRIVADA(7), 
            LstTipoContrato.Add(6, Ano2022.c3000022._214)
            'TP_CONTRATO_OUTROS_CONTRATOS(9), 
            LstTipoContrato.Add(7, Ano2022.c3000022._214)

            ' A new dictionary is returned on each call.
            Return LstTipoContrato
        End Function
        'OK
        Public Function GetEquivalenciaTipoContratoXml2023() As Dictionary(Of Integer, Ano2023.c3000022)
            ' Matches the 2022 table except at key 2, which maps to _204 instead of _202; keys 6
            ' and 7 still share _214.
            Dim LstTipoContrato As Dictionary(Of Integer, Ano2023.c3000022) = New Dictionary(Of Integer, Ano2023.c3000022)()
            'TP_CONTRATO_AQUISICAO_BENS_MOVEIS(1), 
            LstTipoContrato.Add(1, Ano2023.c3000022._205)
            'TP_CONTRATO_AQUISICAO_SERVICOS(2), 
            LstTipoContrato.Add(2, Ano2023.c3000022._204)
            'TP_CONTRATO_EMPREITADAS_DE_OBRAS_PUBLICA(3), 
            LstTipoContrato.Add(3, Ano2023.c3000022._203)
            'TP_CONTRATO_LOCACAO_BENS_MOVEIS(4), 
            LstTipoContrato.Add(4, Ano2023.c3000022._206)
            'TP_CONTRATO_DE_CONCESSAO_DE_OBRAS_PUBLICAS(5), 
            LstTipoContrato.Add(5, Ano2023.c3000022._211)
            'TP_CONTRATO_PARCERIA_PUBLICO_PRIVADA(7), 
            LstTipoContrato.Add(6, Ano2023.c3000022._214)
            'TP_CONTRATO_OUTROS_CONTRATOS(9), 
            LstTipoContrato.Add(7, Ano2023.c3000022._214)

            ' A new dictionary is returned on each call.
            Return LstTipoContrato
        End Function
        'OK
        Public Function GetListaMapasTribunalContas(AnoEconomico As Integer) As List(Of DetalheMapaTribunal)
            ' The list of maps for a year comes entirely from DetalheMapaTribunal.GetLista; this
            ' method adds nothing to it.
            Return DetalheMapaTribunal.GetLista(AnoEconomico)
        End Function
        'OK
        'OK
        Public Function GetMapaXML(IdEscola As Integer, AnoEconomico As Integer, NIFEscola As String, InfoMapa As DetalheMapaTribunal, CaminhoFicheiro As String, CaminhoXSDGlobalTypes As String, CaminhoFicheiroXSD As String, UsaAse As Boolean, BaseUrlCIBE As String, DTOContaGerencia As DTOContaGerenciaDados, DataInicio As Date, DataFim As Date) As String

            ' Every branch of the Select Case below assigns this variable, so the empty string is
            ' never what gets returned.
            Dim ErrosXML As String = ""

            'preparar lista Ficheiro XSD Global types
            Dim LstXSDGlobalTypes As List(Of String) = Nothing

            ' The global-type file names are joined to their folder with a backslash; for example,
            ' folder C:\xsd and file a.xsd give C:\xsd\a.xsd. When the map lists no such files,
            ' the list stays Nothing and the builders receive Nothing.
            If (InfoMapa.LstFicheiroXSDGlobalTypes IsNot Nothing AndAlso InfoMapa.LstFicheiroXSDGlobalTypes.Count > 0) Then
                LstXSDGlobalTypes = New List(Of String)
                For Each FicheiroXSDGT As String In InfoMapa.LstFicheiroXSDGlobalTypes
                    LstXSDGlobalTypes.Add(CaminhoXSDGlobalTypes & "\" & FicheiroXSDGT)
                Next
            End If

            ' The map's Codigo picks exactly one builder. Each builder gets only the arguments it
            ' takes; those without DataInicio and DataFim receive AnoEconomico as their only
            ' period input.
            Select Case InfoMapa.Codigo
                Case DetalheMapaTribunal.ALT_ORC_RECEITA.Codigo
                    ErrosXML = CreateXML_AlteracoesOrcamentaisReceita(IdEscola, AnoEconomico, CaminhoFicheiro, CaminhoFicheiroXSD)
                Case DetalheMapaTribunal.ALT_ORC_DESPESA.Codigo
                    ErrosXML = CreateXML_AlteracoesOrcamentaisDespesa(IdEscola, AnoEconomico, CaminhoFicheiro, CaminhoFicheiroXSD, UsaAse)
                Case DetalheMapaTribunal.OPERACOES_TESOURARIA.Codigo
                    ErrosXML = CreateXML_OperacoesTesouraria(IdEscola, AnoEconomico, Nothing, CaminhoFicheiro, CaminhoFicheiroXSD, DataInicio, DataFim)
                Case DetalheMapaTribunal.TRANS_SUBSIDIOS_CONCEDIDOS.Codigo
                    ErrosXML = CreateXML_TransferenciasSubsidiosConcedidos(IdEscola, AnoEconomico, Nothing, CaminhoFicheiro, CaminhoFicheiroXSD, UsaAse, DataInicio, DataFim)
                Case DetalheMapaTribunal.TRANS_SUBSIDIOS_RECEBIDOS.Codigo
                    ErrosXML = CreateXML_TransferenciasSubsidiosRecebidos(IdEscola, AnoEconomico, Nothing, CaminhoFicheiro, CaminhoFicheiroXSD, DataInicio, DataFim)
                Case DetalheMapaTribunal.SINTESE_RECONCILIACOES_BANCARIAS.Codigo
                    ErrosXML = CreateXML_SinteseReconciliacoesBancarias(IdEscola, AnoEconomico, CaminhoFicheiro, CaminhoFicheiroXSD, UsaAse, DataInicio, DataFim)
                Case DetalheMapaTribunal.CPLC.Codigo
                    ErrosXML = CreateXML_CorrespPlanoContasLocal_PlanoContasCentral(IdEscola, AnoEconomico, NIFEscola, CaminhoFicheiro, CaminhoFicheiroXSD, LstXSDGlobalTypes)
                ' Both trial-balance codes share one builder and differ only in the literal 13 or
                ' 14 passed to it.
                Case DetalheMapaTribunal.BALANCETE_13.Codigo
                    ErrosXML = CreateXML_Balancete(IdEscola, AnoEconomico, NIFEscola, Nothing, CaminhoFicheiro, CaminhoFicheiroXSD, 13, LstXSDGlobalTypes, DataInicio, DataFim)
                Case DetalheMapaTribunal.BALANCETE_14.Codigo
                    ErrosXML = CreateXML_Balancete(IdEscola, AnoEconomico, NIFEscola, Nothing, CaminhoFicheiro, CaminhoFicheiroXSD, 14, LstXSDGlobalTypes, DataInicio, DataFim)
                Case DetalheMapaTribunal.DEMO_DESEMPENHO_ORCAMENTAL.Codigo
                    ErrosXML = CreateXML_DemoDesempenhoOrcamental(IdEscola, AnoEconomico, NIFEscola, CaminhoFicheiro, CaminhoFicheiroXSD, UsaAse, LstXSDGlobalTypes, DataInicio, DataFim)
                Case DetalheMapaTribunal.DEMO_EXEC_ORC_RECEITA.Codigo
                    ErrosXML = CreateXML_DemoExecucaoOrcamentalReceita(IdEscola, AnoEconomico, NIFEscola, CaminhoFicheiro, CaminhoFicheiroXSD, LstXSDGlobalTypes, DataInicio, DataFim)
                Case DetalheMapaTribunal.DEMO_EXEC_ORC_DESPESA.Codigo
                    ErrosXML = CreateXML_DemoExecucaoOrcamentalDespesa(IdEscola, AnoEconomico, NIFEscola, CaminhoFicheiro, CaminhoFicheiroXSD, UsaAse, LstXSDGlobalTypes, DataInicio, DataFim)
                Case DetalheMapaTribunal.DIVIDAS_A_TERCEIROS.Codigo
                    ErrosXML = CreateXML_DividasTerceirosPorAntiguidadeDeSaldos(IdEscola, AnoEconomico, NIFEscola, CaminhoFicheiro, CaminhoFicheiroXSD, UsaAse, LstXSDGlobalTypes)
                Case DetalheMapaTribunal.BALANCO.Codigo
                    ErrosXML = CreateXML_Balanco(IdEscola, AnoEconomico, NIFEscola, Nothing, CaminhoFicheiro, CaminhoFicheiroXSD, LstXSDGlobalTypes, DataInicio, DataFim)
                Case DetalheMapaTribunal.DEMO_RESULTADOS.Codigo
                    ErrosXML = CreateXML_DemoResultadosPorNatureza(IdEscola, AnoEconomico, NIFEscola, Nothing, CaminhoFicheiro, CaminhoFicheiroXSD, LstXSDGlobalTypes, DataInicio, DataFim)
                Case DetalheMapaTribunal.DEMO_ALTERACOES_PATRIMONIO_LIQUIDO.Codigo
                    ErrosXML = CreateXML_DemoAlteracoesPatrimonioLiquido(IdEscola, AnoEconomico, NIFEscola, CaminhoFicheiro, CaminhoFicheiroXSD, LstXSDGlobalTypes, DataInicio, DataFim)
                Case DetalheMapaTribunal.DEMO_FLUXOS_CAIXA.Codigo
                    ErrosXML = CreateXML_DemoFluxosCaixa(IdEscola, AnoEconomico, NIFEscola, CaminhoFicheiro, CaminhoFicheiroXSD, UsaAse, LstXSDGlobalTypes, DataInicio, DataFim)
                Case DetalheMapaTribunal.ENCARGOS_CONTRATUAIS.Codigo
                    ErrosXML = CreateXML_EncargosContratuais(IdEscola, AnoEconomico, NIFEscola, CaminhoFicheiro, CaminhoFicheiroXSD, LstXSDGlobalTypes, UsaAse)
                Case DetalheMapaTribunal.AI.Codigo
                    ErrosXML = CreateXML_AtivosFixosInTangiveis(IdEscola, AnoEconomico, NIFEscola, CaminhoFicheiro, CaminhoFicheiroXSD, LstXSDGlobalTypes, BaseUrlCIBE, DataInicio, DataFim)
                Case DetalheMapaTribunal.AFT.Codigo
                    ErrosXML = CreateXML_AtivosFixosTangiveis(IdEscola, AnoEconomico, NIFEscola, CaminhoFicheiro, CaminhoFicheiroXSD, LstXSDGlobalTypes, BaseUrlCIBE, DataInicio, DataFim)
                ' The two responsible-persons maps are the only ones that take DTOContaGerencia,
                ' and they get no NIF or global-type list.
                Case DetalheMapaTribunal.RESPONSAVEIS_DEMONSTRACAO_FINANC.Codigo
                    ErrosXML = CreateXML_ResponsaveisDemoFinanceiras(IdEscola, AnoEconomico, DTOContaGerencia, CaminhoFicheiro, CaminhoFicheiroXSD)
                Case DetalheMapaTribunal.RESPONSAVEIS_DEMONSTRACAO_ORCAMENTAL.Codigo
                    ErrosXML = CreateXML_ResponsaveisDemoOrcamentais(IdEscola, AnoEconomico, DTOContaGerencia, CaminhoFicheiro, CaminhoFicheiroXSD)
                Case DetalheMapaTribunal.C000ExcCC_SNC.Codigo
                    ErrosXML = CreateXML_DesagregacaoCaixaDepositos(IdEscola, AnoEconomico, CaminhoFicheiro, CaminhoFicheiroXSD, DataInicio, DataFim)
                Case DetalheMapaTribunal.AFT_VARIACAO_AMORT.Codigo
                    ErrosXML = CreateXML_AFTVariacaoDepreciacoes(IdEscola, AnoEconomico, CaminhoFicheiro, CaminhoFicheiroXSD, BaseUrlCIBE, DataInicio, DataFim)
                Case DetalheMapaTribunal.AI_VARIACAO_AMORT.Codigo
                    ErrosXML = CreateXML_AIVariacaoDepreciacoes(IdEscola, AnoEconomico, CaminhoFicheiro, CaminhoFicheiroXSD, BaseUrlCIBE, DataInicio, DataFim)
                Case DetalheMapaTribunal.CONTRAT_ADM_SIT_CONTRATO.Codigo
                    ErrosXML = CreateXML_ContratacaoAdminSituacaoContratos(IdEscola, AnoEconomico, CaminhoFicheiro, CaminhoFicheiroXSD, UsaAse)
                ' An unknown code writes no file; the returned message names the map by its
                ' Descricao.
                Case Else
                    ErrosXML = "O mapa " & InfoMapa.Descricao & " que pretende criar o xml não existe"
            End Select

            ' The same string channel carries validation errors, the no-records message and the
            ' unknown-map message, so callers cannot tell these apart by type.
            Return ErrosXML
        End Function

        ''' <summary>
        ''' Loads the central chart of accounts for a year and caches it. Switching years reloads
        ''' the chart, so alternating between two years reads the embedded file on every call.
        ''' </summary>
        Public Function Get_PlanoContasCentral(AnoEconomico As Integer) As List(Of ContaPlanoCentral)
            ' The cached list is reused only when it was built for the same year; the field is
            ' Shared, so every instance of the class gets it.
            If (LstPlanoContasCentral IsNot Nothing AndAlso AnoPlanoContasCentral = AnoEconomico) Then
                Return LstPlanoContasCentral
            End If

            ' The chart is read into a new list, which is shared only once it is fully read, so a
            ' load that throws leaves nothing cached and the next call tries again.
            Dim Lista As New List(Of ContaPlanoCentral)

            ' The whole embedded XML is loaded into memory as a DOM before any Registo element is
            ' read.
            Dim doc As New System.Xml.XmlDocument()

            Dim xmlString As String = ""

            'Path do plano de contas para os anos 2016 até 2018
            If AnoEconomico <= 2018 Then
                ' Years up to 2018 use the base file, 2019 to 2021 use the 2019 file, and 2022
                ' onwards use the 2022 file; for example, 2020 loads PlanoContasCentral_2019.xml.
                xmlString = EmbededResourceLoader.LoadEmbeddedText("PlanoContasCentral.xml", System.Text.Encoding.UTF8)
                'Path do plano de contas para os anos 2019 até 2021
            ElseIf AnoEconomico <= 2021 Then
                xmlString = EmbededResourceLoader.LoadEmbeddedText("PlanoContasCentral_2019.xml", System.Text.Encoding.UTF8)
            Else
                xmlString = EmbededResourceLoader.LoadEmbeddedText("PlanoContasCentral_2022.xml", System.Text.Encoding.UTF8)
            End If

            ' LoadXml throws on malformed text. Because the cache fields are assigned only at the
            ' end, such a failure leaves the previous cache unchanged.
            doc.LoadXml(xmlString)


            ' Registo elements are matched by tag name anywhere in the document, in document
            ' order, and that order becomes the order of the returned list.
            Dim ListaRegistos = doc.GetElementsByTagName("Registo")

            For iCont As Integer = 0 To ListaRegistos.Count - 1

                Dim xmlNoReg = ListaRegistos(iCont)

                ' Only records with exactly three child nodes are read; any other count skips the
                ' record without an error.
                If xmlNoReg.ChildNodes.Count <> 3 Then
                    Continue For
                End If

                ' A record must hold children named CodConta, Descricao and Tipo; the element
                ' indexer returns the first child with each name.
                Dim valCodConta As String = xmlNoReg("CodConta").InnerText
                ' Left caps the description at 150 characters; shorter descriptions are kept
                ' unchanged.
                Dim valDescricao As String = Left(xmlNoReg("Descricao").InnerText, 150)
                Dim valTipo As String = xmlNoReg("Tipo").InnerText

                Dim ContaNumeros As String = valCodConta.Replace(".", "")

                ' Each account is stored with its code exactly as read, dots included.
                Lista.Add(New ContaPlanoCentral(valCodConta, valDescricao, valTipo))
            Next

            ' The list and its year are stored together, so the check at the top of the method
            ' matches a cached list only with the year it was built for.
            LstPlanoContasCentral = Lista
            AnoPlanoContasCentral = AnoEconomico
            Return LstPlanoContasCentral
        End Function

        'Obter os codigos dos mapas xsd para fazer validação num determinado ano
        'OK
        Public Function GetCodigoMapasXSDValidarNoAno(AnoEconomico As Integer) As List(Of String)
            ' From 2019 onwards, four maps are validated, and they are the same four that
            ' GetCaminhoMapasXSDValidar sends to the Ano2019 folder. Before 2019 an empty list is
            ' returned, never Nothing.
            If AnoEconomico >= 2019 Then
                Return New List(Of String) From {DetalheMapaTribunal.BALANCETE_13.Codigo, DetalheMapaTribunal.BALANCETE_14.Codigo, DetalheMapaTribunal.DEMO_ALTERACOES_PATRIMONIO_LIQUIDO.Codigo,
                                            DetalheMapaTribunal.DEMO_EXEC_ORC_RECEITA.Codigo}
            End If
            ' An empty list, not Nothing, so callers can iterate the result without testing it for
            ' Nothing.
            Return New List(Of String)
        End Function

        'OK
        Public Function GetCaminhoMapasXSDValidar(Mapa As DetalheMapaTribunal, ano As Integer) As String

            ' The path is relative and defaults to the Ano2018 folder for every map not named
            ' below.
            Dim caminhoFicheiroXSD As String = "TribunalContas_UTIL\Ano2018\" & Mapa.NomeFicheiroXSD
            Select Case Mapa.Codigo
                Case DetalheMapaTribunal.BALANCETE_13.Codigo, DetalheMapaTribunal.BALANCETE_14.Codigo, DetalheMapaTribunal.DEMO_ALTERACOES_PATRIMONIO_LIQUIDO.Codigo,
                    DetalheMapaTribunal.DEMO_EXEC_ORC_RECEITA.Codigo
                    ' These four maps always use the Ano2019 folder, whatever the year given.
                    caminhoFicheiroXSD = "TribunalContas_UTIL\Ano2019\" & Mapa.NomeFicheiroXSD
                Case DetalheMapaTribunal.CONTRAT_ADM_SIT_CONTRATO.Codigo
                    ' The contract-situation map picks its folder by year: before 2021 it uses
                    ' Ano2020, 2021 uses Ano2021, 2022 uses Ano2022, and 2023 or later uses
                    ' Ano2023; for example, ano 2024 gives Ano2023.
                    If ano < 2021 Then
                        caminhoFicheiroXSD = "TribunalContas_UTIL\Ano2020\" & Mapa.NomeFicheiroXSD
                    ElseIf ano < 2022 Then
                        caminhoFicheiroXSD = "TribunalContas_UTIL\Ano2021\" & Mapa.NomeFicheiroXSD
                    ElseIf ano < 2023 Then
                        caminhoFicheiroXSD = "TribunalContas_UTIL\Ano2022\" & Mapa.NomeFicheiroXSD
                    Else
                        caminhoFicheiroXSD = "TribunalContas_UTIL\Ano2023\" & Mapa.NomeFicheiroXSD
                    End If
            End Select

            ' Only the relative path is returned; this method does not check that the file exists.
            Return caminhoFicheiroXSD

        End Function

    End Class
End Namespace
