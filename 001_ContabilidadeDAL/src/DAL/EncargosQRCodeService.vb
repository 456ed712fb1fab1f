' Turns invoice QR code text into pending notifications that a charge (encargo) is to be created,
' and issues short-lived tokens for logging in by QR code. A QR string is split into fields
' (ExtraiDadosQrCodeString), checked (GetListaErrosQrCodeDados) and stored with both charge keys
' at 0 (CriaNotificacaoParaCriarEncargos). GetNotificacoesParaCriarEncargos reads those pending
' rows and adds supplier, folio, economic classification, candidate needs-relation numbers and
' commitment numbers. AtualizaNotificacaoEncargoCriado then sets one charge key, which drops the
' row from the pending query. The registoASE flag switches queries between the Contabilidade and
' InovarAse databases, and a shared token dictionary holds the login tokens.
Imports InovarDal
Imports Milalia.Core
Imports Milalia.Core.Extensions.Data
Imports MilaLia.Core.Extensions
Imports SubSonic
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
Public Class EncargosQRCodeService

    ''' <summary>
    ''' Lifetime of a login token in minutes. TokenQrCodeValido and RemoveTokensForaValidade both
    ''' treat a token aged 5.0 minutes or more as expired.
    ''' </summary>
    Public Const DuracaoAutTokenMinutos As Integer = 5

    ''' <summary>
    ''' Carries the fields read from one QR code, plus the raw QR text so it can be stored and
    ''' parsed again later.
    ''' </summary>
    Public Class DadosQR
        Public Property NIF As String
        Public Property Data As Date
        Public Property NomeDoc As String
        Public Property Total As Double
        Public Property QrCodeString As String
        Public Property NIFCliente As String

        Public Sub New(ByVal nif As String, ByVal data As Date, ByVal nomeDoc As String, ByVal total As Double, ByVal qrcode As String, ByVal nifCliente As String)
            Me.NIF = nif
            Me.Data = data
            Me.NomeDoc = nomeDoc
            Me.Total = total
            Me.QrCodeString = qrcode
            Me.NIFCliente = nifCliente
        End Sub
    End Class

    ''' <summary>
    ''' Groups a requisition number, two per-key product lists (one for Contabilidade, one for ASE),
    ''' a charge DTO, a credit-note flag and a requester id into one object.
    ''' </summary>
    Public Class DadosAdicionais
        Public Property NumeroReq As Integer
        Public Property DicRN_Prods As Dictionary(Of Integer, List(Of ContabilidadeDAL.DALDTOs.DTORelacaoNecessidadesValor))
        Public Property DicRN_ProdsASE As Dictionary(Of Integer, List(Of InovarServices.DALDTOsSASE.DTORelacaoNecessidadesProdutos))
        Public Property Encargo As ContabilidadeDAL.DALDTOs.DTOEncargo
        Public Property NotaCredito As Boolean
        Public Property IDRequisitante As Integer

        Public Sub New(ByVal numeroReq As Integer, ByVal dicRN_Prods As Dictionary(Of Integer, List(Of ContabilidadeDAL.DALDTOs.DTORelacaoNecessidadesValor)), ByVal dicRN_ProdsASE As Dictionary(Of Integer, List(Of InovarServices.DALDTOsSASE.DTORelacaoNecessidadesProdutos)), ByVal encargo As ContabilidadeDAL.DALDTOs.DTOEncargo, ByVal notaCredito As Boolean, ByVal idRequisitante As Integer)
            Me.NumeroReq = numeroReq
            Me.DicRN_Prods = dicRN_Prods
            Me.DicRN_ProdsASE = dicRN_ProdsASE
            Me.Encargo = encargo
            Me.NotaCredito = notaCredito
            Me.IDRequisitante = idRequisitante
        End Sub
    End Class

    Private Const Salt = "SALT_PLACEHOLDER"

    ''' <summary>
    ''' Splits the QR text on '*' and hands the pieces to the helper extractors with the prefixes
    ''' A:, B:, F:, G: and O:. The supplier NIF, client NIF, date, document name and total come from
    ''' those prefixes. The original string is kept in the result.
    ''' </summary>
    Public Function ExtraiDadosQrCodeString(ByVal QRCodestr As String) As DadosQR

        ' For example "A:123*B:456" becomes the two fields "A:123" and "B:456". The order of the
        ' fields does not matter here because each value is looked up by its prefix.
        Dim Campos As List(Of String) = QRCodestr.Split("*"c).ToList

        Dim nif As String = ExtraiValorColunaQrCode(Campos, "A:")
        Dim nifCliente As String = ExtraiValorColunaQrCode(Campos, "B:")
        Dim Data As Date = ExtraiValorColunaQrCodeData(Campos, "F:")
        Dim Doc As String = ExtraiValorColunaQrCode(Campos, "G:")
        Dim Total As Double = ExtraiValorColunaQrCodeValor(Campos, "O:")

        Return New DadosQR(nif, Data, Doc, Total, QRCodestr, nifCliente)

    End Function

    ''' <summary>
    ''' An empty list means the data passes. The client NIF is not checked.
    ''' </summary>
    Public Function GetListaErrosQrCodeDados(ByVal dados As DadosQR) As List(Of String)

        Dim lst As New List(Of String)

        If String.IsNullOrEmpty(dados.NIF) Then

            lst.Add("O nif não está preenchido")

        End If

        ' Nothing for a Date is Date.MinValue, so this catches a date that was left at its default
        ' value.
        If dados.Data = Nothing Then

            lst.Add("A data não é válida")

        End If

        If String.IsNullOrEmpty(dados.NomeDoc) Then

            lst.Add("O nome do documento não é válido")

        End If

        ' Only an exact zero is rejected. A negative total still passes this check.
        If dados.Total = 0 Then

            lst.Add("O total do documento não é válido")

        End If

        Return lst
    End Function

    ''' <summary>
    ''' Stores a pending notification and returns its new key. The economic year comes from the QR
    ''' date's year, and the client NIF is not stored because the list query parses it again from
    ''' QrCodeString.
    ''' </summary>
    Public Function CriaNotificacaoParaCriarEncargos(ByVal idEscola As Integer, ByVal dados As DadosQR, ByVal utilizadorLog As String) As Integer

        Dim obj = New DALContab.M_NotificacaoEncargosQRcode

        obj.AnoEconomico = dados.Data.Year
        obj.Data = dados.Data
        obj.FK_Escola = idEscola
        ' Both charge keys start at 0. GetNotificacoesParaCriarEncargos selects only rows where
        ' both are 0, so the new row appears as pending until AtualizaNotificacaoEncargoCriado
        ' sets one of them.
        obj.FkEncargo = 0
        obj.FkEncargoASE = 0
        obj.NIF = dados.NIF
        obj.NomeDoc = dados.NomeDoc
        obj.QrCodeString = dados.QrCodeString
        obj.Total = dados.Total
        obj.Save(utilizadorLog)

        Return obj.PK_NotificacaoEncargosQRcode
    End Function

    ''' <summary>
    ''' Builds the pending list for one school and year in several steps. It loads the pending rows,
    ''' then builds lookups: supplier by NIF, the most recent usable folio and classification per
    ''' supplier, and classification text by id. Each row is joined to these lookups, and afterwards
    ''' the allowed relation and commitment numbers are attached per supplier. registoASE chooses
    ''' ASE supplier ids and ASE charge tables, and medida limits folios and relations to funding
    ''' sources whose description ends in its 3-digit code.
    ''' </summary>
    Public Function GetNotificacoesParaCriarEncargos(ByVal idEscola As Integer, ByVal anoEconomico As Integer, ByVal registoASE As Boolean, ByVal medida As Integer, ByVal temASE As Boolean) As List(Of DALDTOs.DTONotificacao)

        Dim lstResultado As New List(Of DALDTOs.DTONotificacao)

        ' Pending means not yet linked to either a Contabilidade charge or an ASE charge.
        Dim dtNotificacoes As DataTable = DALContab.DB.Select().From(DALContab.M_NotificacaoEncargosQRcode.Schema).Where(DALContab.M_NotificacaoEncargosQRcode.Columns.AnoEconomico).IsEqualTo(anoEconomico).And(DALContab.M_NotificacaoEncargosQRcode.Columns.FK_Escola).IsEqualTo(idEscola).And(DALContab.M_NotificacaoEncargosQRcode.Columns.FkEncargo).IsEqualTo(0).And(DALContab.M_NotificacaoEncargosQRcode.Columns.FkEncargoASE).IsEqualTo(0).ExecuteDataSet.Tables(0)

        If dtNotificacoes.Rows.Count = 0 Then

            Return lstResultado

        End If

        'Preparar dados necessários

        Dim fSvc As New FornecedorService

        Dim lstForn = fSvc.GetListagemFornecedores(idEscola, temASE, True)

        If registoASE Then

            ' In ASE mode a supplier with no ASE key is dropped, so its NIF will not resolve and
            ' the notification keeps supplier id 0.
            lstForn = lstForn.FindAll(Function(x) x._FKFornecedorSASE <> 0)

        End If

        Dim hsetNIF As New Dictionary(Of String, DTOFornecedor)

        For Each forn In lstForn

            'A coluna IdNovaSecretaria (Codigo_Interno) tem o valor negativo do AcinoID

            If registoASE AndAlso forn._FKFornecedorSASE < 0 Then

                forn._FKFornecedorSASE = Math.Abs(forn._FKFornecedorSASE)

            End If

            ' Keyed by NIF. If two suppliers share a NIF, the later one in the listing wins.
            hsetNIF(forn.NIF_Fornecedor) = forn

        Next

        ' Pads to three digits, so medida 7 gives "007". This is compared with the end of the
        ' funding-source description.
        Dim codMedidaFonteFinanciamento As String = medida.ToString.PadLeft(3, "0"c)

        Dim dtEncargoRequisitante As New DataTable

        ' Maps a supplier id to the (folio, classification) of its most recent charge whose folio
        ' belongs to the selected medida.
        Dim hsRequisitante As New Dictionary(Of Integer, Tuple(Of Integer, Integer))

        If Not registoASE Then

            ' SubSonic builds only the SELECT/FROM part. The WHERE clause is appended by hand so
            ' it can use ISNULL and named parameters.
            Dim strSelectEncargos As String = DALContab.DB.Select(DALContab.M_Encargo.Columns.FK_Fornecedor & " AS IdForn", DALContab.M_Encargo.Columns.FK_Folio & " AS IdFolio", DALContab.M_Encargo.Columns.FK_ClassificacaoEconomica & " AS IdClassif").From(DALContab.M_Encargo.Schema).BuildSqlStatement

            ' Ordering by charge key descending puts each supplier's newest charge first, and the
            ' loop below relies on this.
            strSelectEncargos &= "WHERE " & DALContab.M_Encargo.Columns.AnoEconomico & "=@anoEconomico AND " & DALContab.M_Encargo.Columns.FK_Escola & "=@idEscola AND ISNULL(" & DALContab.M_Encargo.Columns.ExtraOrcamental & ",0)=0" &
                                 " ORDER BY " & DALContab.M_Encargo.Columns.PK_Encargo & " DESC "

            dtEncargoRequisitante = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSelectEncargos, SQL.Parameter("anoEconomico", anoEconomico), SQL.Parameter("idEscola", idEscola))

        Else

            ' Same projection as the Contabilidade branch, read from the ASE charge table, so the
            ' loop below can use the same column aliases.
            Dim strSelectEncargosASE As String = DALContab.DB.Select(InovarDal.DALSASE.Encargo.Columns.Fk_Fornecedor & " AS IdForn", InovarDal.DALSASE.Encargo.Columns.Fk_Folio & " AS IdFolio", InovarDal.DALSASE.Encargo.Columns.Fk_ClEconomica & " AS IdClassif").From(InovarDal.DALSASE.Encargo.Schema).BuildSqlStatement

            strSelectEncargosASE &= "WHERE " & InovarDal.DALSASE.Encargo.Columns.AnoEconomico & "=@anoEconomico AND " & InovarDal.DALSASE.Encargo.Columns.Fk_Escola & "=@idEscola AND ISNULL(" & InovarDal.DALSASE.Encargo.Columns.ExtraOrcamental & ",0)=0" &
                                " ORDER BY " & InovarDal.DALSASE.Encargo.Columns.Pk_Encargo & " DESC "

            dtEncargoRequisitante = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, strSelectEncargosASE, SQL.Parameter("anoEconomico", anoEconomico), SQL.Parameter("idEscola", idEscola))

        End If

        'Obter Folios

        Dim foSvc As New FolioService
        Dim folios = foSvc.GetFolios(idEscola, anoEconomico, True)

        Dim hsFolios As New Dictionary(Of Integer, DTOFolio)

        For Each fol In folios

            ' Keeps only folios of the selected medida. A charge whose folio is not kept here is
            ' ignored when choosing a supplier's folio.
            If fol.Descricao_FonteFinanciamento.EndsWith(codMedidaFonteFinanciamento) Then

                hsFolios(fol.PK_Folio) = fol

            End If

        Next

        ' Rows come newest first. The first row per supplier whose folio passes the medida filter
        ' is kept and later rows are skipped. A newer row with a folio from another medida is
        ' passed over without being recorded, so an older matching row can still be chosen.
        For Each dr As DataRow In dtEncargoRequisitante.Rows

            Dim idForn As Integer = dr.Try("IdForn", 0)

            If hsRequisitante.ContainsKey(idForn) Then

                Continue For

            End If

            Dim idFolio As Integer = dr.Try("IdFolio", 0)

            Dim idClassif As Integer = dr.Try("IdClassif", 0)

            If Not hsFolios.ContainsKey(idFolio) Then

                Continue For

            End If

            hsRequisitante.Add(idForn, Tuple.Create(idFolio, idClassif))

        Next

        'Obter classificações economicas

        Dim dt As DataTable = DALContab.DB.Select(DALContab.D_ClassificacaoEconomica.Columns.PK_ClassificacaoEconomica, DALContab.D_ClassificacaoEconomica.Columns.Classificacao).From(DALContab.D_ClassificacaoEconomica.Schema).ExecuteDataSet.Tables(0)

        Dim hsClassif As New Dictionary(Of Integer, String)

        ' All classifications are loaded, not only those used by the charges, so any id found
        ' later can be turned into its text.
        For Each dr As DataRow In dt.Rows

            Dim IdClassif = dr.Try(DALContab.D_ClassificacaoEconomica.Columns.PK_ClassificacaoEconomica, 0)

            Dim Classificacao = dr.Try(DALContab.D_ClassificacaoEconomica.Columns.Classificacao, "")

            hsClassif(IdClassif) = Classificacao

        Next

        'Percorrer as notificações e ir validando

        For Each drNotif As DataRow In dtNotificacoes.Rows

            Dim idNotif As Integer = drNotif.Try(DALContab.M_NotificacaoEncargosQRcode.Columns.PK_NotificacaoEncargosQRcode, 0)

            Dim NifForn As String = drNotif.Try(DALContab.M_NotificacaoEncargosQRcode.Columns.NIF, "")

            Dim Qr As String = drNotif.Try(DALContab.M_NotificacaoEncargosQRcode.Columns.QrCodeString, "")

            Dim DataQr As Date = drNotif.Try(DALContab.M_NotificacaoEncargosQRcode.Columns.Data, Date.MinValue)

            Dim TotalQr As Double = drNotif.Try(DALContab.M_NotificacaoEncargosQRcode.Columns.Total, 0.0)

            Dim NomeDoc As String = drNotif.Try(DALContab.M_NotificacaoEncargosQRcode.Columns.NomeDoc, "")

            'Extrair os dados do Qr para apresentar ao utilizador

            Dim dadosQR = ExtraiDadosQrCodeString(Qr)

            'Combinar informação para a notificação

            Dim dados As New EncargosQRCodeService.DadosQR(NifForn, DataQr, NomeDoc, TotalQr, Qr, dadosQR.NIFCliente)

            'Obter o nome do fornecedor e IdFornecedor

            Dim nomeForn As String = ""

            Dim idForn As Integer = 0

            ' A NIF with no matching supplier leaves the name empty and the id 0. The folio and
            ' classification lookups that follow then use key 0.
            If hsetNIF.ContainsKey(NifForn) Then

                Dim fornBaseDto As DTOFornecedor = hsetNIF(NifForn)

                nomeForn = fornBaseDto.Nome_Fornecedor

                ' The id is kept in the same key space as the charge tables queried above: the ASE
                ' key in ASE mode, the Contabilidade key otherwise. This lets the hsRequisitante
                ' lookup match.
                If registoASE Then

                    idForn = fornBaseDto._FKFornecedorSASE

                Else

                    idForn = fornBaseDto.PK_Fornecedor

                End If

            End If

            'Obter o FK_Folio e classificação economica que foi usado por último para requisitar ao fornecedor

            Dim idFolio As Integer = 0

            Dim idClassif As Integer = 0

            Dim descClassif As String = ""

            If hsRequisitante.ContainsKey(idForn) Then

                idFolio = hsRequisitante(idForn).Item1

                idClassif = hsRequisitante(idForn).Item2

            End If

            If hsClassif.ContainsKey(idClassif) Then

                descClassif = hsClassif(idClassif)

            End If

            ' An empty folio is used when the supplier has no recent charge with a folio of this
            ' medida, so every notification carries a folio object.
            Dim folioDto As New DTOFolio(0, 0, "", "", "", "", 0, "", 0, "", 0, "", True, 0, False)

            If hsFolios.ContainsKey(idFolio) Then

                folioDto = hsFolios(idFolio)

            End If

            'Adicionar a notificação à lista

            Dim newNotif As New DALDTOs.DTONotificacao(idNotif, dados, idForn, idClassif, descClassif, registoASE, nomeForn,
                                                       folioDto, New List(Of Integer), New List(Of String), 0, New List(Of Integer))

            lstResultado.Add(newNotif)

        Next

        'Determinar os numeros de relacoes e compromissos que podem ser associados a cada fornecedor

        If lstResultado.Count Then

            ' Each supplier id is looked up once, even when several notifications share it.
            Dim dicNumRelsByFornecedor As New Dictionary(Of Integer, HashSet(Of Integer))

            ' This is a new list, so GetNumsNecessidades can add its own supplier id to it without
            ' touching the result list.
            Dim lstIdsForn As List(Of Integer) = lstResultado.Select(Function(x) x.FkFornecedor).Distinct.ToList

            If Not registoASE Then

                dicNumRelsByFornecedor = GetNumsNecessidades(idEscola, anoEconomico, lstIdsForn, medida)

            Else

                dicNumRelsByFornecedor = GetNumsNecessidadesASE(idEscola, anoEconomico, lstIdsForn)

            End If

            ' Commitments are fetched for every supplier of the school, year and medida. The
            ' filtering happens in the loop below through the supplier key.
            Dim dicCompromissos As Dictionary(Of Integer, List(Of Integer)) = GetCompromissos(idEscola, anoEconomico, medida)

            For Each notif In lstResultado

                If dicNumRelsByFornecedor.ContainsKey(notif.FkFornecedor) Then

                    ' The number set is copied into a list, so later changes to the shared sets
                    ' from GetNumsNecessidades do not reach the notification.
                    notif.LstNumRelacao = dicNumRelsByFornecedor(notif.FkFornecedor).ToList

                End If

                If dicCompromissos.ContainsKey(notif.FkFornecedor) Then

                    notif.LstNumCompromisso = dicCompromissos(notif.FkFornecedor)

                End If

            Next

        End If


        Return lstResultado

    End Function

    ''' <summary>
    ''' For each supplier id, collects the ASE needs-relation numbers that contain at least one of
    ''' that supplier's products with a positive VAT-inclusive total. A supplier with no such
    ''' relation gets no key.
    ''' </summary>
    Private Function GetNumsNecessidadesASE(ByVal idEscola As Integer, ByVal anoEconomico As Integer, ByVal lstIdsFornecedor As List(Of Integer)) As Dictionary(Of Integer, HashSet(Of Integer))

        Dim dic As New Dictionary(Of Integer, HashSet(Of Integer))

        Dim rnSvc As New InovarServices.SASE.RelacaoNecessidadesService

        For Each kpv In (From cod In lstIdsFornecedor)

            '29178 NECESSIDADES **só são preenchidos os ID Fornecedor e ID Relação necessidades**

            Dim lstIdsProdsForn = (New InovarServices.SASE.ProdutoService).GetListaProdutosBaseByFornecedor(idEscola, kpv).Select(Function(x) x.PK_Produto)

            Dim dicRelNecs As Dictionary(Of InovarServices.DALDTOsSASE.DTORelacaoNecessidades, List(Of InovarServices.DALDTOsSASE.DTORelacaoNecessidadesProdutos)) = rnSvc.GetRelacaoNecessidadesParaRequisicoes(idEscola, anoEconomico, kpv, True)

            ' Several relation objects can carry the same number. Only the first one with a given
            ' number is examined, and any others with that number are skipped even if their
            ' products would qualify.
            Dim jaAdd As New HashSet(Of Integer)

            For Each rel In dicRelNecs.Keys

                If jaAdd.Contains(rel.NumeroRelacaoNecessidade) Then

                    Continue For

                End If

                jaAdd.Add(rel.NumeroRelacaoNecessidade)

                Dim lstProds = dicRelNecs(rel)

                Dim lstProdsDFF = lstProds.FindAll(Function(x) lstIdsProdsForn.Contains(x.FK_Produto) AndAlso x.ValorTotal_ComIva > 0)

                If lstProdsDFF.Count = 0 Then

                    Continue For

                End If

                'Se não está é porque está associado

                If Not dic.ContainsKey(kpv) Then

                    dic.Add(kpv, New HashSet(Of Integer))

                End If

                dic(kpv).Add(rel.NumeroRelacaoNecessidade)

            Next

        Next

        Return dic

    End Function

    ''' <summary>
    ''' Returns, for every supplier, the distinct commitment numbers of non-extra-budget charges for
    ''' the school, year and medida that have no RDF number, in descending order. Suppliers are not
    ''' filtered here.
    ''' </summary>
    Private Function GetCompromissos(ByVal idEscola As Integer, ByVal anoEconomico As Integer, ByVal medida As Integer) As Dictionary(Of Integer, List(Of Integer))

        Dim dic As New Dictionary(Of Integer, List(Of Integer))

        'Caso seja uma medida AE

        Dim isMedida19 = medida = 19

        Dim codMedida As String = medida.ToString.PadLeft(3, "0"c)

        Dim dt As New DataTable

        If isMedida19 Then

            Dim strSelect As String = DALContab.DB.Select("DISTINCT " & DALSASE.Encargo.Columns.NumeroDeCompromisso & " AS num", DALSASE.Encargo.Columns.Fk_Fornecedor & " AS idForn").From(DALSASE.Encargo.Schema).BuildSqlStatement

            ' RIGHT(...,3)=@medidaStr compares the last three characters with the padded code, so
            ' medida 5 matches values ending in "005".
            strSelect &= "WHERE " & DALSASE.Encargo.Fk_EscolaColumn.QualifiedName & "=@idEscola AND " & DALSASE.Encargo.Columns.AnoEconomico & "=@anoEconomico AND ISNULL(" & DALSASE.Encargo.Columns.NumeroRDF & ",0)=0" &
            " AND RIGHT(" & DALSASE.Encargo.Columns.Ff & ",3)=@medidaStr AND " & DALSASE.Encargo.Columns.ExtraOrcamental & "=0" &
            " ORDER BY " & DALSASE.Encargo.Columns.NumeroDeCompromisso & " DESC "

            dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, strSelect, SQL.Parameter("idEscola", idEscola), SQL.Parameter("anoEconomico", anoEconomico), SQL.Parameter("medidaStr", codMedida))

        Else

            Dim strSelect As String = DALContab.DB.Select("DISTINCT " & DALContab.M_Encargo.Columns.NumeroCompromisso & " AS num", DALContab.M_Encargo.Columns.FK_Fornecedor & " AS idForn").From(DALContab.M_Encargo.Schema).InnerJoin(DALContab.D_Folio.PK_FolioColumn, DALContab.M_Encargo.FK_FolioColumn).InnerJoin(DALContab.D_FonteFinanciamento.PK_FonteFinanciamentoColumn, DALContab.D_Folio.FK_FonteFinanciamentoColumn).BuildSqlStatement

            strSelect &= "WHERE " & DALContab.M_Encargo.FK_EscolaColumn.QualifiedName & "=@idEscola AND " & DALContab.M_Encargo.AnoEconomicoColumn.QualifiedName & "=@anoEconomico AND ISNULL(" & DALContab.M_Encargo.Columns.NumeroRDF & ",0)=0" &
            " AND RIGHT(" & DALContab.D_FonteFinanciamento.DescricaoColumn.QualifiedName & ",3)=@medidaStr AND " & DALContab.M_Encargo.Columns.ExtraOrcamental & "=0" &
            " ORDER BY " & DALContab.M_Encargo.Columns.NumeroCompromisso & " DESC "

            dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSelect, SQL.Parameter("idEscola", idEscola), SQL.Parameter("anoEconomico", anoEconomico), SQL.Parameter("medidaStr", codMedida))

        End If

        For Each dr As DataRow In dt.Rows

            Dim numReq As Integer = dr.Try("num", 0)

            Dim idForn As Integer = dr.Try("idForn", 0)

            If Not dic.ContainsKey(idForn) Then

                dic.Add(idForn, New List(Of Integer))

            End If

            ' Rows arrive ordered by commitment number descending, so each supplier's list keeps
            ' that order.
            dic(idForn).Add(numReq)

        Next

        Return dic
    End Function

    ''' <summary>
    ''' Returns supplier id mapped to needs-relation numbers in three passes. First it takes open,
    ''' authorised, not yet invoiced relations of the medida for the given suppliers. Next it adds
    ''' relations that are already partly used in requisitions. Finally the relations of one
    ''' supplier found by internal code -3 are shared with every supplier. The method adds that
    ''' supplier to lpkFornecedor, so it changes the caller's list.
    ''' </summary>
    Public Function GetNumsNecessidades(ByVal idEscola As Integer, ByVal anoEconomico As Integer, ByVal lpkFornecedor As List(Of Integer), ByVal medida As Integer) As Dictionary(Of Integer, HashSet(Of Integer))

        Dim Resultado As New Dictionary(Of Integer, HashSet(Of Integer))

        'Obter numeros de relacões pelos fornecedores que estão ligados ao NIF da FAE

        Dim cod As String = CStr(medida).PadLeft(3, "0"c)

        Dim idFornFAE As Integer = 0

        ' The extra supplier is looked up only from economic year 2019 on. Otherwise idFornFAE
        ' stays 0 and the sharing step at the end finds nothing.
        If anoEconomico >= 2019 Then

            Dim fSvc As New FornecedorService

            idFornFAE = fSvc.GetFKFornecedorPeloCodigoInterno(idEscola, -3)

            If idFornFAE <> 0 AndAlso Not lpkFornecedor.Contains(idFornFAE) Then

                lpkFornecedor.Add(idFornFAE)

            End If

        End If

        Dim strSelectRelNecsByFornecedor As String = DALContab.DB.Select("DISTINCT " & DALContab.M_RelacaoNecessidades.Columns.NumeroRelacao, DALContab.P_ProdutoFornecedor.FK_FornecedorColumn.QualifiedName).
            From(DALContab.M_RelacaoNecessidades.Schema).
            InnerJoin(DALContab.M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn, DALContab.M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn).
            InnerJoin(DALContab.D_Folio.PK_FolioColumn, DALContab.M_RelacaoNecessidadesValores.FK_FolioColumn).
            InnerJoin(DALContab.D_FonteFinanciamento.PK_FonteFinanciamentoColumn, DALContab.D_Folio.FK_FonteFinanciamentoColumn).
            InnerJoin(DALContab.P_ProdutoFornecedor.FK_ProdutoColumn, DALContab.M_RelacaoNecessidadesValores.FK_ProdutoColumn).BuildSqlStatement

        ' The supplier filter is an IN list built from lpkFornecedor. Value lines must have no
        ' daily invoice record, must be authorised, must not be economato, and must have a
        ' positive VAT-inclusive total, and the relation must not be closed.
        strSelectRelNecsByFornecedor &= "WHERE (" & DALContab.M_RelacaoNecessidades.FK_EscolaColumn.QualifiedName & " = @idEscola)" &
                " And (" & DALContab.M_RelacaoNecessidades.AnoEconomicoColumn.QualifiedName & " = @anoEconomico)" &
                " And (" & DALContab.M_RelacaoNecessidadesValores.FK_RegistoDiarioFaturasColumn.QualifiedName & " = 0)" &
                " And (" & DALContab.M_RelacaoNecessidadesValores.AutorizacaoColumn.QualifiedName & " <> 0)" &
                " And (" & DALContab.P_ProdutoFornecedor.FK_FornecedorColumn.QualifiedName & " IN " & UtilService.BuildIN(lpkFornecedor, "") & ")" &
                " And (" & DALContab.M_RelacaoNecessidades.Columns.Encerrada & " = 0)" &
                " And RIGHT(" & DALContab.D_FonteFinanciamento.DescricaoColumn.QualifiedName & ",3) = @medidaStr" &
                " And (" & DALContab.M_RelacaoNecessidadesValores.Columns.Economato & "=0)" &
                " And (" & DALContab.M_RelacaoNecessidadesValores.Columns.ValorTotalComIva & " > 0)" &
                " ORDER BY " & DALContab.M_RelacaoNecessidades.NumeroRelacaoColumn.QualifiedName & " "

        Dim dtNecs = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSelectRelNecsByFornecedor, SQL.Parameter("idEscola", idEscola), SQL.Parameter("anoEconomico", anoEconomico), SQL.Parameter("medidaStr", cod))

        Dim hsetNumNecsFAE As New HashSet(Of Integer)

        For Each dr As DataRow In dtNecs.Rows

            Dim idfor As Integer = dr.Try(DALContab.P_ProdutoFornecedor.Columns.FK_Fornecedor, 0)

            Dim numRel As Integer = dr.Try(DALContab.M_RelacaoNecessidades.Columns.NumeroRelacao, 0)

            ' This supplier's numbers are also kept in a separate set so they can be given to
            ' every supplier afterwards.
            If idFornFAE = idfor Then

                hsetNumNecsFAE.Add(numRel)

            End If

            If Not Resultado.ContainsKey(idfor) Then

                Resultado.Add(idfor, New HashSet(Of Integer))

            End If

            Resultado(idfor).Add(numRel)

        Next

        'Adicionar os folios que foram usados por último em requisitações

        Dim dicIdsFornRelNecsUsadasRequisicao As Dictionary(Of Integer, HashSet(Of Integer)) = GetIdsFornecedorRelNecs_JaUsadasParaRequisicoes(idEscola, anoEconomico, lpkFornecedor, medida)

        For Each fornIdRel In dicIdsFornRelNecsUsadasRequisicao.Keys

            Dim nums As HashSet(Of Integer) = dicIdsFornRelNecsUsadasRequisicao(fornIdRel)

            If Resultado.ContainsKey(fornIdRel) Then

                Resultado(fornIdRel).UnionWith(nums)

            Else

                ' The set from the other dictionary is stored by reference, not copied.
                Resultado.Add(fornIdRel, nums)

            End If

        Next

        ' Example: the supplier from code -3 has id 50 with relations {3,4}, supplier 10 has {1}
        ' and supplier 11 has none. The result is 10:{1,3,4}, 11:{3,4}, 50:{3,4}. This runs after
        ' the merge, so suppliers added from the requisition pass also receive the shared numbers.
        If hsetNumNecsFAE.Count > 0 Then

            For Each fornIdRel In Resultado.Keys

                Resultado(fornIdRel).UnionWith(hsetNumNecsFAE)

            Next

            For Each idLstForn In lpkFornecedor

                If Not Resultado.ContainsKey(idLstForn) Then

                    ' Every supplier added here shares the same HashSet instance, so changing one
                    ' of these sets later would change them all.
                    Resultado.Add(idLstForn, hsetNumNecsFAE)

                End If

            Next

        End If

        Return Resultado

    End Function

    ''' <summary>
    ''' Finds relations whose authorised value lines, already tied to a requisition or an invoice,
    ''' are not yet fully consumed. It then maps each supplier of those lines to the relation
    ''' numbers.
    ''' </summary>
    Private Function GetIdsFornecedorRelNecs_JaUsadasParaRequisicoes(ByVal idEscola As Integer, anoEconomico As Integer, ByVal lpkFornecedor As List(Of Integer), ByVal medida As Integer) As Dictionary(Of Integer, HashSet(Of Integer))

        Dim resultado As New Dictionary(Of Integer, HashSet(Of Integer))

        Dim codmedida As String = CStr(medida).PadLeft(3, "0"c)

        ' The inner join to the encargo-product usage table drops value lines that have no usage
        ' rows. Used quantity is summed per value line and rounded to 3 places, and lines with
        ' zero ordered quantity are discarded by HAVING.
        Dim strSelectNumRelFornRequisitados As String = "SELECT " & DALContab.M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn.QualifiedName & ", " &
                DALContab.M_RelacaoNecessidadesValores.PK_RelacaoNecessidadesValorColumn.QualifiedName & ", " &
                DALContab.M_RelacaoNecessidadesValores.QuantidadeColumn.QualifiedName & ", ROUND(SUM(" &
                DALContab.M_EncargoProdutoRelNecessidadesValor.QuantidadeUsadaColumn.QualifiedName & "),3) AS QuantidadeUsada" &
                " FROM " & DALContab.Tables.M_RelacaoNecessidades & " INNER JOIN " &
                DALContab.Tables.M_RelacaoNecessidadesValores & " ON " &
                DALContab.M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn.QualifiedName & " = " &
                DALContab.M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn.QualifiedName & " INNER JOIN " &
                DALContab.Tables.M_EncargoProdutoRelNecessidadesValor & " ON " &
                DALContab.M_RelacaoNecessidadesValores.PK_RelacaoNecessidadesValorColumn.QualifiedName & " = " &
                DALContab.M_EncargoProdutoRelNecessidadesValor.FK_RelacaoNecessidadesValorColumn.QualifiedName &
                " WHERE (" & DALContab.M_RelacaoNecessidades.FK_EscolaColumn.QualifiedName & " = @idEscola)" &
                " AND (" & DALContab.M_RelacaoNecessidades.AnoEconomicoColumn.QualifiedName & " =@anoEconomico)" &
                " AND ((" & DALContab.M_RelacaoNecessidadesValores.FK_RequisicaoProdutoColumn.QualifiedName & " <> 0)" &
                " OR (" & DALContab.M_RelacaoNecessidadesValores.FK_RegistoDiarioFaturasColumn.QualifiedName & " <> 0))" &
                " AND (" & DALContab.M_RelacaoNecessidadesValores.AutorizacaoColumn.QualifiedName & " <> 0)" &
                " AND EXISTS (SELECT 1 FROM " & DALContab.Tables.P_ProdutoFornecedor & " WHERE " & DALContab.P_ProdutoFornecedor.FK_ProdutoColumn.QualifiedName & " = " & DALContab.M_RelacaoNecessidadesValores.FK_ProdutoColumn.QualifiedName & " AND " & DALContab.P_ProdutoFornecedor.FK_FornecedorColumn.QualifiedName & " IN " & UtilService.BuildIN(lpkFornecedor, "") & ")" &
                " GROUP BY " & DALContab.M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn.QualifiedName & ", " & DALContab.M_RelacaoNecessidadesValores.PK_RelacaoNecessidadesValorColumn.QualifiedName & ", " & DALContab.M_RelacaoNecessidadesValores.QuantidadeColumn.QualifiedName &
                " HAVING (" & DALContab.M_RelacaoNecessidadesValores.QuantidadeColumn.QualifiedName & " <> 0) "

        Dim dtRelNecs As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSelectNumRelFornRequisitados, SQL.Parameter("idEscola", idEscola), SQL.Parameter("anoEconomico", anoEconomico))

        If dtRelNecs.Rows.Count = 0 Then

            Return resultado

        End If

        'Considerar todos os valores com quantidade > quantidadeUsada

        Dim dicProdsNaoTotalmenteConsumidos As New Dictionary(Of Integer, List(Of Integer))

        ' DataTable.Select compares the two numeric columns in memory, so only lines where the
        ' ordered quantity exceeds the used quantity remain.
        Dim DRs As DataRow() = dtRelNecs.Select("Quantidade > QuantidadeUsada")

        For Each dr As DataRow In DRs

            Dim idRel As Integer = dr.Try("FK_RelacaoNecessidades", 0)

            Dim idProduto As Integer = dr.Try("PK_RelacaoNecessidadesValor", 0)

            Dim Qnt As Double = dr.Try("Quantidade", 0.0)

            Dim QntUsada As Double = dr.Try("QuantidadeUsada", 0.0)

            ' A line that passes the filter above but whose remainder becomes 0 after two-decimal
            ' rounding is skipped as fully consumed.
            Dim resto As Double = UtilService.Arredonda(Qnt - QntUsada, 2)

            If resto = 0 Then

                Continue For

            End If

            If Not dicProdsNaoTotalmenteConsumidos.ContainsKey(idRel) Then

                ' Despite the variable name, the list holds value-line keys
                ' (PK_RelacaoNecessidadesValor), and the query below filters on those keys.
                dicProdsNaoTotalmenteConsumidos.Add(idRel, New List(Of Integer)({idProduto}))

            Else

                dicProdsNaoTotalmenteConsumidos(idRel).Add(idProduto)

            End If

        Next

        'Consultar os fornecedores associados aos relacoes e produtos não totalmente consumidos

        For Each rel In dicProdsNaoTotalmenteConsumidos.Keys

            Dim lstProd As List(Of Integer) = dicProdsNaoTotalmenteConsumidos(rel)

            Dim strSelect As String = DALContab.DB.Select("DISTINCT " & DALContab.P_ProdutoFornecedor.FK_FornecedorColumn.QualifiedName, DALContab.M_RelacaoNecessidades.Columns.NumeroRelacao).
                From(DALContab.M_RelacaoNecessidades.Schema).
                InnerJoin(DALContab.M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn, DALContab.M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn).
                InnerJoin(DALContab.D_Folio.PK_FolioColumn, DALContab.M_RelacaoNecessidadesValores.FK_FolioColumn).
                InnerJoin(DALContab.D_FonteFinanciamento.PK_FonteFinanciamentoColumn, DALContab.D_Folio.FK_FonteFinanciamentoColumn).
                InnerJoin(DALContab.P_ProdutoFornecedor.FK_ProdutoColumn, DALContab.M_RelacaoNecessidadesValores.FK_ProdutoColumn).BuildSqlStatement

            ' The supplier list is not applied again here, so any supplier linked to these
            ' products is added, including ones outside lpkFornecedor.
            strSelect &= " WHERE (" & DALContab.M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn.QualifiedName & " = @k)" &
                " AND (" & DALContab.M_RelacaoNecessidadesValores.PK_RelacaoNecessidadesValorColumn.QualifiedName & " IN " & UtilService.BuildIN(lstProd, "") & ")" &
                " And (" & DALContab.M_RelacaoNecessidades.Columns.Encerrada & " = 0)" &
                " And RIGHT(" & DALContab.D_FonteFinanciamento.DescricaoColumn.QualifiedName & ",3) = @medidaStr" &
                " And (" & DALContab.M_RelacaoNecessidadesValores.Columns.Economato & "=0)" &
                " And (" & DALContab.M_RelacaoNecessidadesValores.Columns.ValorTotalComIva & " > 0)" &
                " ORDER BY " & DALContab.M_RelacaoNecessidades.Columns.NumeroRelacao & " "

            Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSelect, SQL.Parameter("k", rel), SQL.Parameter("medidaStr", codmedida))

            For Each dr As DataRow In dt.Rows

                Dim idforn As Integer = dr.Try(DALContab.P_ProdutoFornecedor.Columns.FK_Fornecedor, 0)

                Dim numRel As Integer = dr.Try(DALContab.M_RelacaoNecessidades.Columns.NumeroRelacao, 0)

                If Not resultado.ContainsKey(idforn) Then

                    resultado.Add(idforn, New HashSet(Of Integer))

                End If

                resultado(idforn).Add(numRel)

            Next

        Next

        Return resultado

    End Function

    Public Function GetTodasNotificacoesEncargos(ByVal idEscola As Integer, ByVal anoEconomico As Integer) As List(Of DALDTOs.DTONotificacao)

        Dim Resultado As New List(Of DALDTOs.DTONotificacao)

        Return Resultado

    End Function

    ''' <summary>
    ''' Loads the notification whose stored QrCodeString equals the given text and returns its key.
    ''' </summary>
    Public Function GetPkNotificacaoQRcode(ByVal QRCodestr As String) As Integer

        Dim notif As New DALContab.M_NotificacaoEncargosQRcode(DALContab.M_NotificacaoEncargosQRcode.Columns.QrCodeString, QRCodestr)

        Return notif.PK_NotificacaoEncargosQRcode

    End Function

    ''' <summary>
    ''' Links a notification to the charge just created and zeroes the other charge key, so exactly
    ''' one of the two can be non-zero. Either value being non-zero removes the row from the pending
    ''' query.
    ''' </summary>
    Public Sub AtualizaNotificacaoEncargoCriado(ByVal idNotificacao As Integer, ByVal idEncargo As Integer, ByVal registoDoASE As Boolean, utilizadorLog As String)

        Dim notif As New DALContab.M_NotificacaoEncargosQRcode(idNotificacao)

        ' IsNew means no row was found for the key, and the method then returns without saving
        ' anything.
        If notif.IsNew Then

            Return

        End If

        If registoDoASE Then

            notif.FkEncargoASE = idEncargo

            notif.FkEncargo = 0

        Else

            notif.FkEncargo = idEncargo

            notif.FkEncargoASE = 0

        End If

        notif.Save(utilizadorLog)

    End Sub

    ''' <summary>
    ''' Deletes the notification row by key.
    ''' </summary>
    Public Sub ApagaNotificacao(ByVal idNotificacao As Integer)

        DALContab.M_NotificacaoEncargosQRcode.Delete(idNotificacao)

    End Sub

    Public Function VerificaSePodeApagarNotificacao(ByVal idNotificacao As Integer) As Boolean

        Return False

    End Function

    ''' <summary>
    ''' Token mapped to its creation time, shared by every instance of the service. Each method here
    ''' that reads or writes it first locks the dictionary itself.
    ''' </summary>
    Public Shared DicQrCodeTokens As New Dictionary(Of String, DateTime)

    ''' <summary>
    ''' A token counts as valid only while it is in the dictionary and less than
    ''' DuracaoAutTokenMinutos old. For example, a token made at 10:00 is valid at 10:04:59 and
    ''' expires at 10:05:00.
    ''' </summary>
    Public Function TokenQrCodeValido(ByVal tokenQrCode As String) As Boolean

        If String.IsNullOrEmpty(tokenQrCode) Then

            Return False

        End If

        SyncLock DicQrCodeTokens

        ' The nested SyncLock inside RemoveTokensForaValidade takes the same monitor the thread
        ' already holds, and .NET monitors allow this re-entry.
        RemoveTokensForaValidade()

        If Not DicQrCodeTokens.ContainsKey(tokenQrCode) Then

            Return False

        End If

        Dim dtCriado As DateTime = DicQrCodeTokens(tokenQrCode)

        Dim dateDiff As TimeSpan = DateTime.Now.Subtract(dtCriado)

        Dim diffMins As Double = dateDiff.TotalMinutes

        ' Checked again against the current time after the purge, and an expired token is removed
        ' right here.
        If diffMins >= DuracaoAutTokenMinutos Then

            DicQrCodeTokens.Remove(tokenQrCode)

            Return False

        End If

        Return True

        End SyncLock
    End Function

    ''' <summary>
    ''' Purges every token aged DuracaoAutTokenMinutos or more. It is called before each check and
    ''' before each new token is issued.
    ''' </summary>
    Public Sub RemoveTokensForaValidade()

        SyncLock DicQrCodeTokens

        If DicQrCodeTokens.Count = 0 Then

            Return

        End If

        ' Iterates over a snapshot from ToList, because removing entries while enumerating the
        ' dictionary itself would throw.
        For Each dickvp In DicQrCodeTokens.ToList

            Dim token As String = dickvp.Key

            Dim dtCriado As DateTime = DicQrCodeTokens(token)

            Dim dateDiff As TimeSpan = DateTime.Now.Subtract(dtCriado)

            Dim diffMins As Double = dateDiff.TotalMinutes

            If diffMins >= DuracaoAutTokenMinutos Then

                DicQrCodeTokens.Remove(token)

            End If

        Next

        End SyncLock

    End Sub

    ''' <summary>
    ''' Payload serialised into the login QR code: the login endpoint, a one-time token and the user
    ''' id.
    ''' </summary>
    Public Class QRcodeInfo
        Public Property Url As String
        Public Property Token As String
        Public Property UserId As Integer
        ''' <summary>
        ''' The parameterless form gives a fresh GUID token and an empty URL.
        ''' </summary>
        Public Sub New()
            Me.Url = ""
            Me.Token = Guid.NewGuid.ToString
        End Sub

        Public Sub New(ByVal url As String, ByVal token As String, ByVal uid As Integer)
            Me.Url = url
            Me.Token = token
            Me.UserId = uid
        End Sub

    End Class

    ''' <summary>
    ''' Returns the JSON text for a login QR code and registers its token as issued now.
    ''' </summary>
    Public Function GeraQrCodeTexto(ByVal enderecoSite As String, ByVal userId As Integer) As String

        ' The site address is lower-cased and given a trailing slash before the endpoint is
        ' appended, so "Portal" becomes "portal/api/QRcode/login".
        Dim url As String = enderecoSite.ToLower

        If Not url.EndsWith("/") Then

            url &= "/"

        End If

        url &= "api/QRcode/login"

        Dim jsonLoginInfo As String = ""

        RemoveTokensForaValidade()

        Dim objLoginInfo As New QRcodeInfo(url, Guid.NewGuid.ToString, userId)

        jsonLoginInfo = ServiceStack.Text.JsonSerializer.SerializeToString(objLoginInfo)

        ' The token is registered only after serialisation. From then on TokenQrCodeValido accepts
        ' it for DuracaoAutTokenMinutos minutes.
        SyncLock DicQrCodeTokens
            DicQrCodeTokens(objLoginInfo.Token) = Date.Now
        End SyncLock

        Return jsonLoginInfo

    End Function

    ''' <summary>
    ''' Renders the login text from GeraQrCodeTexto as an image using error-correction level M. A
    ''' new token is registered on every call.
    ''' </summary>
    Public Function GeraQRCodeImagem(ByVal size As Integer, ByVal enderecoSite As String, ByVal userId As Integer) As Byte()

        Dim strQrCode As String = GeraQrCodeTexto(enderecoSite, userId)

        Return UtilService.GeraImagemQrCode(strQrCode, size, QRCoder.QRCodeGenerator.ECCLevel.M)
    End Function

    ''' <summary>
    ''' Finds the newest non-extra-budget charge for this supplier, folio and classification, and
    ''' takes the last needs relation linked to it. It returns that relation's requester and a
    ''' product name from it, or (0, "") when there is no charge or no linked relation. registoASE
    ''' chooses the Contabilidade or the ASE tables.
    ''' </summary>
    Public Function GetUltimoRequisitanteProduto(ByVal idEscola As Integer, ByVal anoEconomico As Integer, ByVal fkFornecedor As Integer, ByVal fkFolio As Integer, ByVal fkClassificacao As Integer, ByVal registoASE As Boolean) As Tuple(Of Integer, String)

        Dim encSvc As New EncargosService

        If Not registoASE Then

            Dim sqlSelectEncargo = DALContab.DB.Select("MAX(" & DALContab.M_Encargo.Columns.PK_Encargo & ") AS IdEnc").From(DALContab.M_Encargo.Schema).BuildSqlStatement

            sqlSelectEncargo &= "WHERE " & DALContab.M_Encargo.Columns.AnoEconomico & "=@anoEconomico AND " & DALContab.M_Encargo.Columns.FK_Escola & "=@idEscola AND ISNULL(" & DALContab.M_Encargo.Columns.ExtraOrcamental & ",0)=0" &
                " AND " & DALContab.M_Encargo.Columns.FK_Fornecedor & "=@fkFornecedor AND " & DALContab.M_Encargo.Columns.FK_Folio & "=@fkFolio AND " & DALContab.M_Encargo.Columns.FK_ClassificacaoEconomica & "=@fkClassificacao "

            Dim dtEncargo As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlSelectEncargo, SQL.Parameter("anoEconomico", anoEconomico), SQL.Parameter("idEscola", idEscola),
                                               SQL.Parameter("fkFornecedor", fkFornecedor), SQL.Parameter("fkFolio", fkFolio), SQL.Parameter("fkClassificacao", fkClassificacao))

            If dtEncargo.Rows.Count = 0 Then

                Return Tuple.Create(0, "")

            End If

            ' MAX yields a single row, and when no charge matches its value is NULL, so this reads
            ' the 0 default.
            Dim idEnc As Integer = dtEncargo.Rows(0).Try("IdEnc", 0)

            Dim lstIdsRelNecValsAssoc As List(Of Integer) = encSvc.GetLstIdRelacaoNecAssociada(idEnc)

            If lstIdsRelNecValsAssoc.Count = 0 Then

                Return Tuple.Create(0, "")

            End If

            ' The last id in the service's returned order is taken as the latest relation.
            Dim idUltRelNec As Integer = lstIdsRelNecValsAssoc.LastOrDefault

            Dim relObj = New DALContab.M_RelacaoNecessidades(idUltRelNec)

            'Obter o último produto

            Dim dtProdEnc As DataTable = DALContab.DB.Select("DISTINCT " & DALContab.P_Produto.Columns.Nome).From(DALContab.M_RelacaoNecessidadesValores.Schema).InnerJoin(DALContab.P_Produto.PK_ProdutoColumn, DALContab.M_RelacaoNecessidadesValores.FK_ProdutoColumn).
                Where(DALContab.M_RelacaoNecessidadesValores.Columns.FK_RelacaoNecessidades).IsEqualTo(idUltRelNec).ExecuteDataSet.Tables(0)

            Dim lstProdsEnc = dtProdEnc.ColumnAsList(Of String)(DALContab.P_Produto.Columns.Nome)

            Dim nomeProduto As String = ""

            If lstProdsEnc.Count Then

                nomeProduto = lstProdsEnc.Last

            End If

            Return Tuple.Create(relObj.FK_Requisitante, nomeProduto)

        Else '' Caso ASE

            Dim sqlSelectEncargoASE = DALContab.DB.Select("MAX(" & DALSASE.Encargo.Columns.Pk_Encargo & ") AS IdEnc").From(DALSASE.Encargo.Schema).BuildSqlStatement

            sqlSelectEncargoASE &= "WHERE " & DALSASE.Encargo.Columns.AnoEconomico & "=@anoEconomico AND " & DALSASE.Encargo.Columns.Fk_Escola & "=@idEscola AND ISNULL(" & DALSASE.Encargo.Columns.ExtraOrcamental & ",0)=0" &
                " AND " & DALSASE.Encargo.Columns.Fk_Fornecedor & "=@fkFornecedor AND " & DALSASE.Encargo.Columns.Fk_Folio & "=@fkFolio AND " & DALSASE.Encargo.Columns.Fk_ClEconomica & "=@fkClassificacao "

            Dim dtEncargo As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, sqlSelectEncargoASE, SQL.Parameter("anoEconomico", anoEconomico), SQL.Parameter("idEscola", idEscola),
                                               SQL.Parameter("fkFornecedor", fkFornecedor), SQL.Parameter("fkFolio", fkFolio), SQL.Parameter("fkClassificacao", fkClassificacao))

            If dtEncargo.Rows.Count = 0 Then

                Return Tuple.Create(0, "")

            End If

            Dim idEnc As Integer = dtEncargo.Rows(0).Try("IdEnc", 0)

            ' The ASE branch mirrors the Contabilidade one, using ASE charges, relations and
            ' products.
            Dim lstIdsRelNecValsAssoc As List(Of Integer) = encSvc.GetLstIdRelacaoNecAssociadaSASE(idEnc, True)

            If lstIdsRelNecValsAssoc.Count = 0 Then

                Return Tuple.Create(0, "")

            End If

            Dim idUltRelNec As Integer = lstIdsRelNecValsAssoc.LastOrDefault

            ' The ASE relation object is loaded by the chosen id, and its requester is returned
            ' below.
            Dim relObjASE = New InovarDal.DALSASE.RelacaoNecessidade(idUltRelNec)

            'Obter o último produto

            Dim dtProdEncASE As DataTable = InovarDal.DALSASE.DB.Select("DISTINCT " & InovarDal.DALSASE.Produto.Columns.NomeProduto).From(InovarDal.DALSASE.RelacaoNecessidadesProduto.Schema).InnerJoin(InovarDal.DALSASE.Produto.Pk_ProdutoColumn, InovarDal.DALSASE.RelacaoNecessidadesProduto.Fk_ProdutoColumn).
                Where(InovarDal.DALSASE.RelacaoNecessidadesProduto.Columns.Fk_RelacaoNecessidade).IsEqualTo(idUltRelNec).ExecuteDataSet.Tables(0)

            Dim lstProdsEncASE = dtProdEncASE.ColumnAsList(Of String)(InovarDal.DALSASE.Produto.Columns.NomeProduto)

            Dim nomeProduto As String = ""

            If lstProdsEncASE.Count Then

                nomeProduto = lstProdsEncASE.Last

            End If

            Return Tuple.Create(relObjASE.Fk_Requisitante, nomeProduto)

        End If

    End Function

End Class
End Namespace
