' Reads, drafts and stores meeting minutes (atas) for a school and economic year, with their
' agenda items, extra attendees, attached files, rooms and "outros assuntos" subjects. Ata headers
' and their child rows are queried through DALContab, while file contents are queried through
' DALIMAGENS and joined to atas by M_AtasFicheiros link rows. A new ata is drafted by
' GetDetalhesNovaAta, which takes the next number, copies people and room from the last saved ata
' of the same type, appends default agenda items and can generate the text through the balancete
' or conta de gerência services. SaveAta then writes the header first, because its key is needed
' to rewrite the child rows. Two migration routines create atas from older balancete and conta de
' gerência minute tables and skip any that already exist.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALIMAGENS
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Shared

Namespace DAL
''' <summary>
''' Holds no fields, so each method works only from its arguments and the database, and creates any
''' helper services it needs on each call.
''' </summary>
Public Class AtasService
#Region "Ata"

    ''' <summary>
    ''' Maps each ata type to its display label; these are the same four types that CalculaTextoAta
    ''' and GetOrdemTrabalhosPorDefeito switch on.
    ''' </summary>
    Public Function GetTipoAtas() As Dictionary(Of DTOTipoAta.Tipo, String)
        Dim tiposAta As New Dictionary(Of DTOTipoAta.Tipo, String)
        tiposAta.Add(DTOTipoAta.Tipo.ConselhoAdmin, "Conselho administrativo")
        tiposAta.Add(DTOTipoAta.Tipo.ContaGerencia, "Conta de gerência")
        tiposAta.Add(DTOTipoAta.Tipo.ContratacaoPublica, "Contratação pública")
        tiposAta.Add(DTOTipoAta.Tipo.OutrosAssuntos, "Outros assuntos")
        Return tiposAta
    End Function

    Public Function GetListaAtas(idEscola As Integer, anoEconomico As Integer) As List(Of DTOTipoAta)
        Dim lst As New List(Of DTOTipoAta)
        ' Atas of the school and year, ordered by meeting date, so the returned list comes out in
        ' that order.
        Dim q = DALContab.DB.Select().From(M_Atas.Schema).Where(M_Atas.Columns.AnoEconomico).IsEqualTo(anoEconomico).And(M_Atas.Columns.FK_Escola).IsEqualTo(idEscola).OrderAsc(M_Atas.Columns.Data).ExecuteAsCollection(Of M_AtasCollection)()
        ' Link rows for every loaded ata, fetched in one query instead of one query per ata.
        Dim qFile = DALContab.DB.Select().From(M_AtasFicheiros.Schema).Where(M_AtasFicheiros.Columns.FK_Ata).In(q.Distinct(Function(x) x.PK_Atas)).ExecuteAsCollection(Of M_AtasFicheirosCollection)()
        Dim myListOfPks = qFile.Distinct(Function(x) x.FK_FicheirosAtas)
        ' File rows are read from the images database using the distinct file ids found in the
        ' link rows.
        Dim qMyFiles = DALIMAGENS.DB.Select().From(CybeLio_FicheirosAtas.Schema).Where(CybeLio_FicheirosAtas.Columns.PK_FicheirosAtas).In(myListOfPks).ExecuteAsCollection(Of CybeLio_FicheirosAtasCollection)()
        ' Keyed by file PK so each link row can find its file without another query.
        Dim dictFiles = qMyFiles.ToDictionary(Function(k) k.PK_FicheirosAtas)

        For Each dados In q
            Dim cod As Integer = dados.PK_Atas
            ' Filters the already loaded link rows for this ata, so the work grows with the number
            ' of atas times the number of links.
            Dim ficheiros = qFile.Where(Function(x) x.FK_Ata = cod)
            Dim dto = New DTOTipoAta(cod, dados.Data, dados.TipoAta, dados.AtaBloqueada, New List(Of DTOTipoAta.FicheriosAtas))
            For Each f In ficheiros
                ' A link whose file id has no row in the images database yields Nothing and is
                ' skipped. For example, if ata 10 links to files 5 and 6 but only file 5 exists,
                ' the DTO gets only file 5.
                Dim dFiles = dictFiles.Try(f.FK_FicheirosAtas, Nothing)
                If dFiles Is Nothing Then
                    Continue For
                End If
                Dim file = New DTOTipoAta.FicheriosAtas(dFiles.PK_FicheirosAtas, f.FK_Ata, dFiles.Ficheiro, dFiles.Nome, dFiles.Descricao, dFiles.Numero)
                dto.Ficheiros.Add(file)
            Next
            lst.Add(dto)
        Next

        Return lst
    End Function

    ''' <summary>
    ''' Builds the full DTO for one ata, including the names of the president and secretary resolved
    ''' through UtilizadoresService from the user ids stored on the header.
    ''' </summary>
    Public Function GetDetalhesDaAta(pkAta As Integer) As DTOAtas
        Dim ata As New M_Atas(pkAta)
        Dim qGetOtherElems = DALContab.DB.Select().From(M_AtasOutrosElementos.Schema).Where(M_AtasOutrosElementos.Columns.FK_Ata).In(pkAta).ExecuteAsCollection(Of M_AtasOutrosElementosCollection)()
        Dim qGetTrabalhos = DALContab.DB.Select().From(M_AtasOrdemTrabalhos.Schema).Where(M_AtasOrdemTrabalhos.Columns.FK_Ata).In(pkAta).ExecuteAsCollection(Of M_AtasOrdemTrabalhosCollection)()

        Dim lstElementos As New List(Of DTOElemento)
        ' The queries already filter on FK_Ata, so this Where keeps every row they returned.
        For Each elem In qGetOtherElems.Where(Function(x) x.FK_Ata = pkAta)
            lstElementos.Add(New DTOElemento(elem.PK_AtasOutrosElementos, elem.Nome, elem.Funcao, elem.FK_Utilizador, elem.EMail))
        Next

        Dim lstTrabalhos As New List(Of DTOTrabalho)
        For Each trabalho In qGetTrabalhos.Where(Function(x) x.FK_Ata = pkAta)
            lstTrabalhos.Add(New DTOTrabalho(trabalho.PK_AtasOrdemTrabalhos, trabalho.OrdemTrabalhos))
        Next

        Dim utilService As New UtilizadoresService
        Dim presidente = utilService.GetNomeUtilizador(ata.FK_Presidente)
        Dim secretario = utilService.GetNomeUtilizador(ata.FK_Secretario)


        Return New DTOAtas(ata.PK_Atas, ata.Data, lstElementos, lstTrabalhos,
                           ata.FK_Presidente, ata.FK_Secretario, presidente, secretario, ata.Ata, ata.AtaBloqueada,
                           ata.FK_Sala, ata.NumeroAta, ata.TipoAta, ata.MesBalancete, ata.FK_ContaGer, ata.FK_Contrato,
                           ata.FK_OutrosAssuntos, ata.DescricaoParametro, ata.Hora)
    End Function

    ''' <summary>
    ''' Prepara o texto com os constituintes por defeito e respetivas ordens de trabalho
    ''' </summary>
    ''' <param name="mesBalancete">usado para o conselho administrativo, correponde ao mes do balancente associado à ata de Conselho Administrativo, 0 caso não estejamos em CA ou não associemos ao balancete</param>
    Public Function GetDetalhesNovaAta(idEscola As Integer, anoEconomico As Integer, dataAta As Date, tipoAta As DTOTipoAta.Tipo,
                                       nomeEscola As String, usaASE As Boolean, mesBalancete As Integer,
                                       idContaGerencia As Integer, idContrato As Integer, idOutrosAssuntos As Integer, parametro As String,
                                       calculaTexto As Boolean, hora As String, pBar As ProgressReporter) As DTOAtas
        ' For a Conselho Administrativo ata with no month given, the month is taken from the
        ' parameter text when it is numeric. For example, mesBalancete 0 with parametro "3" gives
        ' month 3; a non-numeric parametro leaves it at 0.
        If mesBalancete = 0 AndAlso tipoAta = DTOTipoAta.Tipo.ConselhoAdmin Then
            If IsNumeric(parametro) Then
                mesBalancete = CInt(parametro)
            End If
        End If

        ' GetUltimoNumeroAta counts across all types, so if the school's highest number in the
        ' year is 7, the new ata gets number 8 whatever its type.
        Dim numero As Integer = GetUltimoNumeroAta(idEscola, anoEconomico) + 1
        ' The last saved ata of the same type acts as a template, supplying its attendees,
        ' president, secretary and room to the new one.
        Dim dtoAtas = GetUltimaAtaGravada(idEscola, anoEconomico, tipoAta)
        Dim ordemTrabalhos = GetOrdemTrabalhosPorDefeito(tipoAta, mesBalancete)
        ' Default agenda items are appended after the template's own items, so a template that
        ' already has items ends up with both sets.
        For Each trab In ordemTrabalhos.Keys
            dtoAtas.OrdemTrabalhos.Add(New DTOTrabalho(0, ordemTrabalhos(trab)))
        Next
        'Reset aos ID's caso a dto tenha sido retirada de uma ata já gravada
        If dtoAtas.PK_Ata <> 0 Then
            For Each constituinte In dtoAtas.Constituintes
                ' Zeroing the ids detaches the copied attendees from the template ata; SaveAta
                ' ignores these ids anyway and inserts fresh rows.
                constituinte.IdElemento = 0
            Next
        End If
        ' Key 0 and an empty, unlocked text mark this as an unsaved ata; the number, type, month,
        ' linked records, parameter and time come from the arguments, not the template.
        Dim ata = New DTOAtas(0, dataAta, dtoAtas.Constituintes, dtoAtas.OrdemTrabalhos, dtoAtas.IdPresidente, dtoAtas.IdSecretario,
                              dtoAtas.NomePresidente, dtoAtas.NomeSecretario, "", False, dtoAtas.FK_Sala, numero, tipoAta, mesBalancete, idContaGerencia, idContrato, idOutrosAssuntos, parametro, hora)

        If calculaTexto Then
            ' Passes empty strings for the extra agenda and attendee text, so the generated text
            ' is based only on the DTO's own data.
            CalculaTextoAta(idEscola, anoEconomico, nomeEscola, usaASE, ata, "", "", pBar)
        End If

        Return ata
    End Function

    ''' <summary>
    ''' Writes the generated text into ata.TextoAta, replacing any existing text, and also returns
    ''' the same object. Which generator runs depends on the ata type, and each takes its own source
    ''' record from the DTO (month, conta de gerência id, contract id or subject id).
    ''' </summary>
    Public Function CalculaTextoAta(idEscola As Integer, anoEconomico As Integer,
                                           nomeEscola As String, usaASE As Boolean, ByRef ata As DTOAtas,
                                           ordensTrabalho As String, outrosElementos As String, pBar As ProgressReporter) As DTOAtas
        Select Case ata.Tipo
            Case DTOTipoAta.Tipo.ConselhoAdmin
                ata.TextoAta = GeraTextoAtaCA(idEscola, anoEconomico, ata, nomeEscola, usaASE, ata.MesBalancete, ordensTrabalho, outrosElementos)
            Case DTOTipoAta.Tipo.ContaGerencia
                ata.TextoAta = GeraTextoAtaCG(idEscola, anoEconomico, ata, nomeEscola, usaASE, ata.FK_ContaGer, ordensTrabalho, outrosElementos, pBar)
            Case DTOTipoAta.Tipo.ContratacaoPublica
                ata.TextoAta = GeraTextoAtaCP(idEscola, anoEconomico, ata, ata.FK_Contrato)
            Case DTOTipoAta.Tipo.OutrosAssuntos
                ata.TextoAta = GeraTextoAtaOA(idEscola, anoEconomico, ata, ata.FK_OutrosAssuntos)
        End Select

        Return ata
    End Function

    Public Function GeraTextoAtaCA(idEscola As Integer, anoEconomico As Integer,
                                          ata As DTOAtas, nomeEscola As String, usaASE As Boolean, mesBalancete As Integer,
                                          ordensTrabalho As String, outrosElementos As String) As String
        ' Delegates to BalanceteService. The minute header data is packed into a DTOBalanceteAta
        ' holding the ata number and the president's and secretary's names, and the date is passed
        ' already formatted as dd/mm/yyyy with zero padding.
        Dim balService As New BalanceteService
        Dim atasInfo As New DTOBalanceteAta(0, ata.NumeroAta, ata.NomePresidente, "", ata.NomeSecretario, "")
        Return balService.CreateTextoAta2021(idEscola, anoEconomico, mesBalancete, usaASE, Dates.To_ddmmyyyy_ZeroPadded(ata.Data), UtilService.NomeDoMes(mesBalancete), nomeEscola, 0, atasInfo, ordensTrabalho, outrosElementos)
    End Function

    Public Function GeraTextoAtaCG(idEscola As Integer, anoEconomico As Integer,
                                          ata As DTOAtas, nomeEscola As String, usaASE As Boolean, idContaGerencia As Integer,
                                          ordemTrabalhos As String, outrosElementos As String, pBar As ProgressReporter) As String
        Dim contaGerService As New ContaGerenciaService
        ' Loads the conta de gerência record whose period dates and figures (assets, interest,
        ' deposits, uncashed cheques) feed the text.
        Dim contaGerAta As New M_ContaGerencia(idContaGerencia)
        Dim responsaveis As New List(Of DTOContaGerenciaReponsavel)
        ' Only the president and secretary are sent as responsible people, each with the numeric
        ' code 1 or 3 alongside its label; every other field is left blank.
        responsaveis.Add(New DTOContaGerenciaReponsavel(0, 1, "Presidente", ata.NomePresidente, "", "", "", "", "", "", "", "", "", "", False, 0))
        responsaveis.Add(New DTOContaGerenciaReponsavel(0, 3, "Secretário", ata.NomeSecretario, "", "", "", "", "", "", "", "", "", "", False, 0))

        Dim dadosAta = New DTOContaGerenciaDados(idContaGerencia,
                                              Dates.To_ddmmyyyy_ZeroPadded(contaGerAta.DataInicio), Dates.To_ddmmyyyy_ZeroPadded(contaGerAta.DataTermo),
                                              contaGerAta.Ativo, contaGerAta.Juros, contaGerAta.DepositosEfetuados, contaGerAta.ChequesPorLevantar,
                                              Dates.To_ddmmyyyy_ZeroPadded(ata.Data), ata.NumeroAta.ToString(), "", responsaveis)

        ' The year passed to the text generator is the starting year of the conta de gerência
        ' period, not the anoEconomico argument.
        Return contaGerService.GetTextoParaAtaGerenciaNovaApartir2018(idEscola, contaGerAta.DataInicio.Year, dadosAta, nomeEscola, usaASE, Dates.To_ddmmyyyy_ZeroPadded(ata.Data), pBar, contaGerAta.DataInicio, contaGerAta.DataTermo, ordemTrabalhos, outrosElementos)
    End Function

    Public Function GeraTextoAtaCP(idEscola As Integer, anoEconomico As Integer,
                                          ata As DTOAtas, idContrato As Integer) As String

        Return ""
    End Function

    Public Function GeraTextoAtaOA(idEscola As Integer, anoEconomico As Integer,
                                          ata As DTOAtas, idOutrosAssuntos As Integer) As String
        Return ""
    End Function

    ''' <summary>
    ''' Returns the highest ata number for the school and year across all ata types, which
    ''' GetDetalhesNovaAta increments to number the next ata.
    ''' </summary>
    Public Function GetUltimoNumeroAta(idEscola As Integer, anoEconomico As Integer) As Integer
        Dim q = DALContab.DB.Select("MAX(" & M_Atas.Columns.NumeroAta & ") AS Num").From(M_Atas.Schema).
                         Where(M_Atas.Columns.FK_Escola).IsEqualTo(idEscola).
                         And(M_Atas.Columns.AnoEconomico).IsEqualTo(anoEconomico).ExecuteScalar(Of Integer)
        Return q
    End Function

    ''' <summary>
    ''' Picks the ata with the highest primary key of the given type for the school and year, and
    ''' returns its full details through GetDetalhesDaAta.
    ''' </summary>
    Public Function GetUltimaAtaGravada(idEscola As Integer, anoEconomico As Integer, tipo As DTOTipoAta.Tipo) As DTOAtas
        Dim ultimaAta = DALContab.DB.Select("MAX(" & M_Atas.Columns.PK_Atas & ") AS Num").From(M_Atas.Schema).
                         Where(M_Atas.Columns.FK_Escola).IsEqualTo(idEscola).
                         And(M_Atas.Columns.AnoEconomico).IsEqualTo(anoEconomico).
                         And(M_Atas.Columns.TipoAta).IsEqualTo(CInt(tipo)).ExecuteScalar(Of Integer)
        Return GetDetalhesDaAta(ultimaAta)
    End Function

    ''' <summary>
    ''' Only Conselho Administrativo and Conta de Gerência have default items; the other two types
    ''' fall through and return the empty dictionary created above.
    ''' </summary>
    Public Function GetOrdemTrabalhosPorDefeito(tipoAta As DTOTipoAta.Tipo, mes As Integer) As Dictionary(Of Integer, String)
        Dim lst As New Dictionary(Of Integer, String)
        Select Case tipoAta
            Case DTOTipoAta.Tipo.ConselhoAdmin
                lst = GetOrdemTrabalhosPorDefeitoCA(mes)
            Case DTOTipoAta.Tipo.ContaGerencia
                lst = GetOrdemTrabalhosPorDefeitoCG()
            Case DTOTipoAta.Tipo.ContratacaoPublica
            Case DTOTipoAta.Tipo.OutrosAssuntos
        End Select

        Return lst
    End Function

    ''' <summary>
    ''' Deletes children before the header: agenda items, attendees, then files. The link rows are
    ''' read before they are deleted because they hold the ids of the file rows to remove from the
    ''' images database.
    ''' </summary>
    Public Sub ApagaAta(pkAta As Integer)
        M_AtasOutrosElementos.Delete(M_AtasOutrosElementos.Columns.FK_Ata, pkAta)
        M_AtasOrdemTrabalhos.Delete(M_AtasOrdemTrabalhos.Columns.FK_Ata, pkAta)

        'Apagar os ficheiros
        Dim getFiles = (New M_AtasFicheirosCollection).Where(M_AtasFicheiros.Columns.FK_Ata, pkAta).Load
        For Each tempQ In getFiles
            CybeLio_FicheirosAtas.Delete(tempQ.FK_FicheirosAtas)
        Next

        M_AtasFicheiros.Delete(M_AtasFicheiros.Columns.FK_Ata, pkAta)

        M_Atas.Delete(pkAta)
    End Sub

    Public Function IsAtaEncerrada(pkAta As Integer) As Boolean
        ' Key 0 means an unsaved ata, which counts as not locked without loading anything.
        If pkAta = 0 Then Return False

        Dim mata = New M_Atas(pkAta)

        Return mata.AtaBloqueada
    End Function

    ''' <summary>
    ''' Retorna o ID gravado
    ''' </summary>
    Public Function SaveAta(ata As DTOAtas, idEscola As Integer, anoEconomico As Integer, utilizadorLog As String) As Integer
        ' Key 0 produces a new header and any other key updates the existing one. Every header
        ' field is overwritten from the DTO, along with the school and year arguments.
        Dim mata = New M_Atas(ata.PK_Ata)
        mata.Data = ata.Data
        mata.FK_Sala = ata.FK_Sala
        mata.FK_Presidente = ata.IdPresidente
        mata.FK_Secretario = ata.IdSecretario
        mata.Ata = ata.TextoAta
        mata.AtaBloqueada = ata.AtaBloqueada
        mata.NumeroAta = ata.NumeroAta
        mata.FK_Escola = idEscola
        mata.AnoEconomico = anoEconomico
        mata.TipoAta = ata.Tipo
        mata.MesBalancete = ata.MesBalancete
        mata.FK_ContaGer = ata.FK_ContaGer
        mata.FK_OutrosAssuntos = ata.FK_OutrosAssuntos
        mata.FK_Contrato = ata.FK_Contrato
        mata.DescricaoParametro = ata.DescricaoParametro
        mata.Hora = ata.Hora
        mata.Save(utilizadorLog)
        ata.PK_Ata = mata.PK_Atas 'Precisamos desta FK para as tabelas secundárias

        Dim ordem As New M_AtasOrdemTrabalhosCollection
        Dim constituintes As New M_AtasOutrosElementosCollection

        ' Agenda items and attendees are replaced as a whole: existing rows for this ata are
        ' deleted and every DTO item is inserted again, so the ids carried in the DTO items are
        ' not used.
        M_AtasOrdemTrabalhos.Delete(M_AtasOrdemTrabalhos.Columns.FK_Ata, mata.PK_Atas)
        For Each ordemT In ata.OrdemTrabalhos
            Dim data = New M_AtasOrdemTrabalhos
            data.FK_Ata = mata.PK_Atas
            data.OrdemTrabalhos = ordemT.TextoTrabalho
            ordem.Add(data)
        Next

        M_AtasOutrosElementos.Delete(M_AtasOutrosElementos.Columns.FK_Ata, mata.PK_Atas)
        For Each constituinte In ata.Constituintes
            Dim data = New M_AtasOutrosElementos
            data.FK_Ata = mata.PK_Atas
            data.Funcao = constituinte.Funcao
            data.Nome = constituinte.Nome
            data.FK_Utilizador = constituinte.FK_Utilizador
            data.EMail = constituinte.EMail
            constituintes.Add(data)
        Next

        ' Both collections are saved after the deletes, in one batch each.
        ordem.BatchSave(utilizadorLog)
        constituintes.BatchSave(utilizadorLog)

        Return mata.PK_Atas
    End Function

#End Region

#Region "Salas"
    Public Sub GravaSalas(salas As List(Of DTOSala), utilizadorLog As String)
        Dim listSalas As New M_SalaCollection
        For Each sala In salas
            ' Each room is loaded by its key and only the abbreviation and active flag are
            ' overwritten before the batch save.
            Dim entry = New M_Sala(sala.Pk_Sala)
            entry.Abreviatura = sala.Abreviatura
            entry.Ativa = sala.Ativa
            listSalas.Add(entry)
        Next
        'O L_Log não aceita uma cadeia de carateres superior a 50
        listSalas.BatchSave(Mid(utilizadorLog, 1, 50))
    End Sub

    Public Sub ApagaOrdemDeTrabalho(idTrabalho As Integer)
    End Sub

    Public Sub ApagaOutrosElementos(idElemento As Integer)
    End Sub

    Public Sub SaveAtaState(idAta As Integer, state As Boolean, anoEconomico As Integer, utilizadorLog As String)
        ' An unsaved ata (key 0) is left alone and nothing is logged.
        If idAta = 0 Then Exit Sub

        Dim mata = New M_Atas(idAta)

        'Regista Log
        Dim utilService = New UtilService()
        ' The log entry records the old and new lock state before the change is saved, for example
        ' "Original:False - Passou:True" when an ata is locked.
        Dim descricao As String = "Original:" + mata.AtaBloqueada.ToString() + " - Passou:" + state.ToString()
        utilService.SaveRegistoLOG(anoEconomico, "BLOQUEAMENTO DA ATA MODIFICADO", descricao, Nothing, utilizadorLog)

        mata.AtaBloqueada = state
        mata.Save(utilizadorLog)
    End Sub

    Public Function DaListaDeSalas(Activas As Boolean) As List(Of DTOSala)
        ' Returns only active or only inactive rooms, depending on the flag, ordered by
        ' abbreviation; the overload below returns all rooms in the same order.
        Return DALContab.DB.Select.From(M_Sala.Schema).Where(M_Sala.Columns.Ativa).IsEqualTo(Activas).OrderAsc(M_Sala.Columns.Abreviatura).ExecuteTypedList(Of DTOSala)
    End Function

    Public Function DaListaDeSalas() As List(Of DTOSala)
        Return DALContab.DB.Select.From(M_Sala.Schema).OrderAsc(M_Sala.Columns.Abreviatura).ExecuteTypedList(Of DTOSala)
    End Function

    Public Function VerificaPodeApagarSala(pkSala As Integer) As Boolean
        ' Existence check that fetches at most one ata using the room. It returns True only when
        ' no ata refers to the room; ApagaSala does not make this check itself.
        Dim q = DALContab.DB.Select("TOP 1 " & M_Atas.Columns.PK_Atas).From(M_Atas.Schema).Where(M_Atas.Columns.FK_Sala).IsEqualTo(pkSala).ExecuteDataSet.Tables(0)
        Return q.Rows.Count = 0
    End Function

    Public Sub ApagaSala(pkSala As Integer, anoEconomico As Integer, utilizadorLog As String)
        Dim msala = New M_Sala(pkSala)
        ' A log entry is written only when the room exists, but the delete below runs in either
        ' case.
        If Not msala.IsNew Then
            'Regista Log
            Dim utilService = New UtilService()
            Dim descricao As String = "Apagou '" + msala.Abreviatura + "'"
            utilService.SaveRegistoLOG(anoEconomico, "APAGOU SALA", descricao, Nothing, utilizadorLog)
        End If

        M_Sala.Delete(pkSala)
    End Sub

    Public Function GetNomeSala(pkSala As Integer) As String
        Dim msala = New M_Sala(pkSala)
        Return msala.Abreviatura
    End Function

#End Region

#Region "Ordem de Trabalhos"

    ''' <summary>
    ''' The numeric keys number the agenda items from 1 to 9. Only the first item depends on the
    ''' month, through the month name from UtilService.NomeDoMes.
    ''' </summary>
    Public Function GetOrdemTrabalhosPorDefeitoCA(mes As Integer) As Dictionary(Of Integer, String)
        Dim lst As New Dictionary(Of Integer, String)
        Dim mesStr = UtilService.NomeDoMes(mes)
        lst.Add(1, "Análise da gestão financeira referente ao mês de " & mesStr)
        lst.Add(2, "Orçamento do Estado e dotações com compensação em receita - rubrica incluída em 'Diversos' e constante no balancete")
        lst.Add(3, "Aquisição de bens/serviços")
        lst.Add(4, "Pagamento(s) de subsídio(s) de transporte(s)")
        lst.Add(5, "Pagamentos a efetuar pelo agrupamento")
        lst.Add(6, "Reconciliação(bancária)")
        lst.Add(7, "Alteração obrigatória de posicionamento remuneratório")
        lst.Add(8, "Cessação de Contrato de trabalho")
        lst.Add(9, "Concessão do pagamento de Abono de Família")

        Return lst
    End Function
    ''' <summary>
    ''' Takes no month: the first item always names December.
    ''' </summary>
    Public Function GetOrdemTrabalhosPorDefeitoCG() As Dictionary(Of Integer, String)
        Dim lst As New Dictionary(Of Integer, String)
        lst.Add(1, "Análise da gestão financeira referente ao mês de dezembro")
        lst.Add(2, "Análise dos seguintes mapas:  balanço; demonstração de resultados; demonstração de desempenho orçamental e operações de tesouraria")

        Return lst
    End Function

#End Region

#Region "Outros Elementos"

#End Region

#Region "Outros assuntos"
    Public Function GetDictPkOutrosAssuntos() As Dictionary(Of Integer, String)
        Dim dic As New Dictionary(Of Integer, String)
        Dim ds As DataTable
        ds = DALContab.DB.Select(M_AtasAssuntos.Columns.PK_AtasAssuntos, M_AtasAssuntos.Columns.Descricao).From(M_AtasAssuntos.Schema).ExecuteDataSet.Tables(0)

        For Each row As DataRow In ds.Rows
            ' Missing or null values fall back to 0 and an empty string.
            Dim pk = row.Try(M_AtasAssuntos.Columns.PK_AtasAssuntos, 0)
            Dim descricao As String = row.Try(M_AtasAssuntos.Columns.Descricao, "")

            ' Assigning by index means a repeated key overwrites the earlier entry instead of
            ' throwing, as Add would.
            dic(pk) = descricao
        Next

        Return dic
    End Function

    ''' <summary>
    ''' Excludes the record's own key, so saving a subject under its current description does not
    ''' count as a duplicate. For example, with "X" stored under key 4, calling with "X" and pk 4
    ''' gives False, while calling with pk 0 gives True.
    ''' </summary>
    Public Function ExisteDescricaoOutrosAssuntos(descricao As String, pk As Integer) As Boolean
        Dim dic As New Dictionary(Of Integer, String)
        Dim ds As DataTable
        ds = DALContab.DB.Select(M_AtasAssuntos.Columns.PK_AtasAssuntos).From(M_AtasAssuntos.Schema).
                     Where(M_AtasAssuntos.Columns.Descricao).IsEqualTo(descricao).
                     And(M_AtasAssuntos.Columns.PK_AtasAssuntos).IsNotEqualTo(pk).ExecuteDataSet.Tables(0)

        Return ds.Rows.Count > 0
    End Function

    Public Function SaveAtaOutrosAssuntos(pkAssunto As Integer, descricao As String, utilizdorLog As String) As Integer
        ' Works for both insert and update, and returns the key read after Save, so a new
        ' subject's generated key is handed back.
        Dim m = New M_AtasAssuntos(pkAssunto)
        m.Descricao = descricao
        m.Save(utilizdorLog)

        Return m.PK_AtasAssuntos
    End Function

    Public Sub ApagaOutrosAssuntos(pk As Integer, anoEconomico As Integer, utilizadorLog As String)
        Dim matas = New M_AtasAssuntos(pk)
        ' As with rooms, the log is written only for an existing subject, while the delete always
        ' runs.
        If Not matas.IsNew Then
            'Regista Log
            Dim utilService = New UtilService()
            Dim descricao As String = "Apagou '" + matas.Descricao + "'"
            utilService.SaveRegistoLOG(anoEconomico, "APAGOU ASSUNTO ATA", descricao, Nothing, utilizadorLog)
        End If

        M_AtasAssuntos.Delete(pk)
    End Sub

    Public Function VerificaPodeApagarAssuntos(pk As Integer) As Boolean
        ' Returns True only when no ata refers to the subject through FK_OutrosAssuntos.
        Dim q = DALContab.DB.Select("TOP 1 " & M_Atas.Columns.PK_Atas).From(M_Atas.Schema).Where(M_Atas.Columns.FK_OutrosAssuntos).IsEqualTo(pk).ExecuteDataSet.Tables(0)
        Return q.Rows.Count = 0
    End Function

    Public Sub GravaAssuntos(lst As List(Of DTOAtasOutrosAssuntos), utilizadorLog As String)
        Dim m As New M_AtasAssuntosCollection
        For Each item In lst
            Dim temp = New M_AtasAssuntos(item.PK_AtasAssuntos)
            temp.Descricao = item.Descricao
            m.Add(temp)
        Next
        'O L_Log não aceita uma cadeia de carateres superior a 50
        m.BatchSave(Mid(utilizadorLog, 1, 50))
    End Sub

    Public Function DaListaDeAssuntos() As List(Of DTOAtasOutrosAssuntos)
        Return DALContab.DB.Select.From(M_AtasAssuntos.Schema).OrderAsc(M_AtasAssuntos.Columns.Descricao).ExecuteTypedList(Of DTOAtasOutrosAssuntos)
    End Function

#End Region

    ''' <summary>
    ''' Creates a Conselho Administrativo ata from the older balancete minute table for one month,
    ''' with the default agenda for that month.
    ''' </summary>
    Public Sub MigraAtaBalancete(idEscola As Integer, anoEconomico As Integer, mes As Integer, utilizadorLog As String)
        Dim dsAta As DataTable = DALContab.DB.Select("TOP 1 " & M_Atas.Columns.PK_Atas).From(M_Atas.Schema).
                                   Where(M_Atas.Columns.AnoEconomico).IsEqualTo(anoEconomico).
                                   And(M_Atas.Columns.MesBalancete).IsEqualTo(mes).
                                   And(M_Atas.Columns.FK_Escola).IsEqualTo(idEscola).ExecuteDataSet.Tables(0)
        ' Any ata of the school and year with this balancete month blocks the migration, whatever
        ' its type, so running the routine again does not create duplicates.
        If dsAta.Rows.Count > 0 Then Exit Sub 'Ata já exite, nao fazemos nada

        ' The old minute row is joined to its balancete to get the meeting date; when several rows
        ' match, only the first is used.
        dsAta = DALContab.DB.Select(DALContab.Tables.M_BalanceteAta & ".*", M_Balancete.Columns.DataReuniao).From(M_BalanceteAta.Schema).
                   InnerJoin(M_Balancete.PK_BalanceteColumn, M_BalanceteAta.FK_BalanceteColumn).
                   Where(M_Balancete.Columns.AnoEconomico).IsEqualTo(anoEconomico).
                   And(M_Balancete.Columns.Mes).IsEqualTo(mes).
                   And(M_Balancete.Columns.FK_Escola).IsEqualTo(idEscola).ExecuteDataSet.Tables(0)
        If dsAta.Rows.Count = 0 Then Exit Sub

        Dim row As DataRow = dsAta.Rows(0)

        Dim ata As New M_Atas
        ata.AnoEconomico = anoEconomico
        ata.Ata = row.Try(M_BalanceteAta.Columns.TextoAta, "")
        ata.AtaBloqueada = False
        ' CDate(Nothing) is Date.MinValue, so a missing meeting date equals Nothing on the next
        ' line and the header is marked as having no date.
        ata.Data = row.Try(M_Balancete.Columns.DataReuniao, CDate(Nothing))
        If ata.Data = Nothing Then ata.DataHasValue = False
        ata.DescricaoParametro = "Balancete mês " & UtilService.NomeDoMes(mes)
        ata.FK_ContaGer = 0
        ata.FK_Contrato = 0
        ata.FK_Escola = idEscola
        ata.FK_OutrosAssuntos = 0
        ' The old table supplies no president, secretary or room, so they are left at 0, and the
        ' ata number is copied from the old row instead of taken from GetUltimoNumeroAta.
        ata.FK_Presidente = 0
        ata.FK_Sala = 0
        ata.FK_Secretario = 0
        ata.MesBalancete = mes
        ata.NumeroAta = row.Try(M_BalanceteAta.Columns.NumeroAta, 0)
        ata.TipoAta = DTOTipoAta.Tipo.ConselhoAdmin
        ata.Hora = ""
        ata.Save(utilizadorLog)

        'Associar Ordens de trabalho por defeito
        Dim ordem As New M_AtasOrdemTrabalhosCollection
        ' The header is saved first so that its new key can be placed on each default agenda item.
        Dim trabalhos = GetOrdemTrabalhosPorDefeito(DTOTipoAta.Tipo.ConselhoAdmin, mes)
        For Each trab In trabalhos.Keys
            Dim data = New M_AtasOrdemTrabalhos
            data.FK_Ata = ata.PK_Atas
            data.OrdemTrabalhos = trabalhos(trab)
            ordem.Add(data)
        Next
        ordem.BatchSave(utilizadorLog)
    End Sub
    Public Sub MigraAtaBalanceteContaGerencia(idEscola As Integer, anoEconomicoGer As Integer, utilizadorLog As String, anoDaAta As Integer)
        'Preciso adaptar à base antiga para apanhar a contagerencia desse Ano económico
        Dim anoServ As New AnoEconomicoConfService
        ' The conta de gerência rows are filtered by the key of the economic year configuration
        ' for anoEconomicoGer, while the atas created are filed under anoDaAta.
        Dim anoPK = anoServ.GetPKAnoEconomico(idEscola, anoEconomicoGer)

        'Tem de ser um inner join aqui, pois temos a questão das contas antigas. Não queremos trazer aquelas registos em que não temos a FK para a conta de gerência
        Dim strSql As String = (DALContab.DB.Select(DALContab.Tables.M_ContaGerenciaAta & ".*", M_ContaGerencia.Columns.DataInicio,
                                 M_ContaGerencia.Columns.DataTermo).From(M_ContaGerenciaAta.Schema).
                           InnerJoin(M_ContaGerencia.PK_ContaGerenciaColumn, M_ContaGerenciaAta.FK_ContaGerenciaColumn).BuildSqlStatement)
        ' The WHERE clause is added to the SQL built above. Only the school id is a parameter; the
        ' year key and the fixed flags are written into the text. Only active conta de gerência
        ' records whose link key is greater than zero are kept.
        strSql += "WHERE " & M_ContaGerencia.Columns.FK_AnoEconomico & "=" & anoPK & " AND " & M_ContaGerencia.Columns.Ativo & "=1" _
            & " AND " & M_ContaGerencia.Columns.FK_Escola & "=@idEscola" _
            & " AND ISNULL(" & M_ContaGerenciaAta.Columns.FK_ContaGerencia & ",0)>0"
        Dim ds = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("idEscola", idEscola))

        If ds.Rows.Count = 0 Then Exit Sub

        For Each row As DataRow In ds.Rows

            Dim pkGerencia As Integer = row.Try(M_ContaGerenciaAta.Columns.FK_ContaGerencia, 0)
            ' Reading the key through Try with a default of 0 catches any row whose conta de
            ' gerência key still comes back empty.
            If pkGerencia = 0 Then Continue For 'Não temos a FK preenchida, não posso associar com a ata

            Dim dsAta = DALContab.DB.Select("TOP 1 " & M_Atas.Columns.PK_Atas).From(M_Atas.Schema).
                                Where(M_Atas.Columns.AnoEconomico).IsEqualTo(anoDaAta).
                                And(M_Atas.Columns.FK_ContaGer).IsEqualTo(pkGerencia).
                                And(M_Atas.Columns.FK_Escola).IsEqualTo(idEscola).ExecuteDataSet.Tables(0)
            ' One ata per conta de gerência within anoDaAta: an existing one means this row is
            ' skipped.
            If dsAta.Rows.Count > 0 Then Continue For 'Ata já exite, nao fazemos nada passa á próxima

            Dim dataInicio As Date = row.Try(M_ContaGerencia.Columns.DataInicio, CDate(Nothing))
            Dim dataTermo As Date = row.Try(M_ContaGerencia.Columns.DataTermo, CDate(Nothing))

            Dim ata As New M_Atas
            ata.AnoEconomico = anoDaAta
            ata.Ata = row.Try(M_ContaGerenciaAta.Columns.TextoAta, "")
            ata.AtaBloqueada = False
            ata.Data = row.Try(M_ContaGerenciaAta.Columns.DataAta, CDate(Nothing))
            If ata.Data = Nothing Then ata.DataHasValue = False
            ' The period is written as dd-MM-yyyy: two-digit day and month, four-digit year,
            ' joined by hyphens.
            ata.DescricaoParametro = "Periodo de " & dataInicio.ToString("dd-MM-yyyy") & " a " & dataTermo.ToString("dd-MM-yyyy")
            ata.FK_ContaGer = pkGerencia
            ata.FK_Contrato = 0
            ata.FK_Escola = idEscola
            ata.FK_OutrosAssuntos = 0
            ata.FK_Presidente = 0
            ata.FK_Sala = 0
            ata.FK_Secretario = 0
            ata.MesBalancete = 0
            ata.NumeroAta = row.Try(M_ContaGerenciaAta.Columns.NumeroAta, 0)
            ata.TipoAta = DTOTipoAta.Tipo.ContaGerencia
            ata.Hora = ""
            ata.Save(utilizadorLog)

            'Associar Ordens de trabalho por defeito
            Dim ordem As New M_AtasOrdemTrabalhosCollection
            ' The default agenda for Conta de Gerência ignores the month, so 0 is passed.
            Dim trabalhos = GetOrdemTrabalhosPorDefeito(DTOTipoAta.Tipo.ContaGerencia, 0)
            For Each trab In trabalhos.Keys
                Dim data = New M_AtasOrdemTrabalhos
                data.FK_Ata = ata.PK_Atas
                data.OrdemTrabalhos = trabalhos(trab)
                ordem.Add(data)
            Next
            ordem.BatchSave(utilizadorLog)
        Next
    End Sub
#Region "Ficheiros"
    ''' <summary>
    ''' Saves only the file row in the images database and returns its key. The ata link is a
    ''' separate step (SaveRelacaoAtaFicheiro) that needs this key. The parent ata's number is
    ''' copied both into the file row and into the caller's DTO.
    ''' </summary>
    Public Function SaveFicheiroAta(dados As DTOTipoAta.FicheriosAtas, utilizadorLog As String) As Integer
        Dim minagens = New CybeLio_FicheirosAtas(dados.PK_FicheiroAta)
        Dim mAta = New M_Atas(dados.FK_Ata)
        dados.Num = mAta.NumeroAta
        minagens.Descricao = dados.Descricao
        minagens.Ficheiro = dados.File
        minagens.Nome = dados.FileName
        minagens.Numero = dados.Num
        minagens.Save(utilizadorLog)

        Return minagens.PK_FicheirosAtas
    End Function

    Public Function SaveRelacaoAtaFicheiro(idAta As Integer, idFile As Integer, user As String) As Integer
        ' Constructed with key 0 and saved; the returned key is the one read after Save.
        Dim m As New M_AtasFicheiros(0)
        m.FK_FicheirosAtas = idFile
        m.FK_Ata = idAta
        m.Save(user)

        Return m.PK_AtasFicheiros
    End Function

    Public Sub ApagaFicheiroAta(idFicheiro As Integer)
        ' The link rows referring to the file are removed first, then the file row itself in the
        ' images database.
        M_AtasFicheiros.Delete(M_AtasFicheiros.Columns.FK_FicheirosAtas, idFicheiro)
        CybeLio_FicheirosAtas.Delete(CybeLio_FicheirosAtas.Columns.PK_FicheirosAtas, idFicheiro)
    End Sub
#End Region
    Public Function GetPksAtasContaGerencia(idGerencia As Integer) As List(Of Integer)
        ' Key 0 returns an empty list without querying.
        If idGerencia = 0 Then Return New List(Of Integer)
        Dim ds As DataTable = DALContab.DB.Select("DISTINCT " & M_Atas.Columns.PK_Atas).From(M_Atas.Schema).Where(M_Atas.Columns.FK_ContaGer).IsEqualTo(idGerencia).ExecuteDataSet.Tables(0)
        ' Returns the distinct ids of every ata linked to the conta de gerência.
        Return ds.ColumnAsList(Of Integer)(M_Atas.Columns.PK_Atas)
    End Function
End Class
End Namespace
