' Reconciles a school's stored MEGA integration rows for a school year with the order lines
' returned by the IGEFE service, and turns a chosen row into a full commitment with its accounting
' entries. getIntegracaoMEGA reads the stored rows and fills them in from their linked encargos.
' The two GetPedidosCompromissosIGEFE variants merge those rows with the IGEFE lines, flag which
' ones already carry a commitment there, and append IGEFE lines that have no local row.
' SaveIntegracaoMEGA persists rows and writes the generated key back into the DTO, and
' CriarCompromisso builds a needs relation, saves a new encargo with the next commitment number,
' posts its accounting lines and finally saves the integration row linked to that encargo.
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports IgefeLIB.Models
Imports IgefeLIB.Models.PedidosCompromissos
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Shared


Namespace DAL
''' <summary>
''' The service holds no instance state: every method creates the services it calls, so instances
''' can be created freely.
''' </summary>
Public Class IntegracaoMEGAService

    'posteriormente o ano letivo atual do igefe pode ser lido do bd, por agora está aqui
    Public Const AnoLetivoAtualIgefe As Integer = 2019


    ''' <summary>
    ''' Pairs an integration row with the encargo that CriarCompromisso will create for it.
    ''' CriarCompromisso reads the encargo and writes the resulting key, commitment number and date
    ''' back into IntegracaoMEGA.
    ''' </summary>
    Public Class IntegracaoEncargo


        Public Property IntegracaoMEGA As DTOIntegracaoMEGA
        Public Property Encargo As DTOEncargo


        Public Sub New(IntegracaoMEGA As DTOIntegracaoMEGA, Encargo As DTOEncargo)
            Me.IntegracaoMEGA = IntegracaoMEGA
            Me.Encargo = Encargo
        End Sub


    End Class

    ''' <summary>
    ''' Result holder combining a success flag, a message, the IGEFE send response and the list of
    ''' order ids involved.
    ''' </summary>
    Public Class RespostaIntegracaoMEGA


        Public Property Sucesso As Boolean
        Public Property Msg As String
        Public Property RespostaIgefe As RespostaEnvio
        Public Property LstIdsPedidos As List(Of String)

        ''' <summary>
        ''' Starts with an empty, non-null response and list so callers can add to them directly.
        ''' Sucesso is False and Msg stays Nothing until set.
        ''' </summary>
        Public Sub New()
            Me.RespostaIgefe = New RespostaEnvio
            Me.LstIdsPedidos = New List(Of String)
            Me.Sucesso = False
        End Sub

        Public Sub New(Sucesso As Boolean, RespostaIgefe As RespostaEnvio, LstIdsPedidos As List(Of String), Msg As String)
            Me.Msg = Msg
            Me.Sucesso = Sucesso
            Me.RespostaIgefe = RespostaIgefe
            Me.LstIdsPedidos = LstIdsPedidos
        End Sub

    End Class


    ''' <summary>
    ''' Builds the list shown for reconciliation. It holds every stored row for the school and year,
    ''' with each active one flagged when IGEFE already lists its commitment, plus each IGEFE line
    ''' whose id is neither held by an active stored row nor already saved for the school. Stored
    ''' rows are changed in place but not saved here, and the result is sorted active first, then by
    ''' order id.
    ''' </summary>
    Public Function GetPedidosCompromissosIGEFE(IdEscola As Integer, CodigoEscola As Integer, NifEscola As String, Versao As String, EnderecoIP As String, AnoLetivo As Integer, UtilizadorLOG As String, Testes As Boolean) As List(Of DTOIntegracaoMEGA)
        Dim LstRet As New List(Of DTOIntegracaoMEGA)
        Dim oIGEFEService As New IGEFEService
        ' Only used for the new rows built from IGEFE lines; stored rows keep the IGEFE year read
        ' from the database.
        Dim AnoLetivoIGEFE As Integer = Me.GetAnoLetivoParaIGEFE(AnoLetivo)

        Dim PedidosCompromissos As PedidosCompromissos
        'Vamos buscar os Pedidos com Compromissos
        PedidosCompromissos = oIGEFEService.GetPedidosCompromissosIGEFEE(CodigoEscola, NifEscola, Versao, EnderecoIP, AnoLetivo, UtilizadorLOG, Testes, True)

        'Em PedidosCompromissos temos uma lista de "LinhaPedidos"
        'com o  "num_compromisso" (Número de Compromisso Pais - mas dos Colégios)
        ' E "Id_Pedido" : "0107 017 7 100.000"    
        '"valor": 3600.00,
        '"fofi": "300",
        '"atividade": "022",
        '"conta": "020107",
        '"media": "017",
        Dim LstPedidosIgefeJaUtilizados As New List(Of String)
        ' Ids already saved for this school, used in the second loop to skip IGEFE lines taken in
        ' earlier years.
        LstPedidosIgefeJaUtilizados = oIGEFEService.GetListaIdPedidosIGEFEEJaGravados(IdEscola)
        'Em LstPedidosIgefeJaUtilizados temos a lista de todos os Ids Pedidos já utilizados em anos letivos anteriores

        Dim LstPedidosEncargo As List(Of DTOIntegracaoMEGA) = Me.getIntegracaoMEGA(IdEscola, AnoLetivo)
        'Em LstPedidosEncargo temos os pedidos com Encargos criados atualmente
        ' que podem corresponder a alguns Pedidos do anos atual ou anos letivos anteriores, caso o encarregado não faça o Deposito dos Manuais
        'Estes encargos podem já ter Compromissos de IGEFE registados ou não

        Dim LstPedidosEncargoComCompromisso As New Dictionary(Of String, DTOIntegracaoMEGA)

        ' Inactive rows are skipped entirely, so they keep their flag and never enter the
        ' dictionary. An IGEFE line with the same id can therefore be offered again as a new row.
        For Each Pedido As DTOIntegracaoMEGA In LstPedidosEncargo
            'Temos que analisar os Pedidos do SGE com os Pedidos com Compromissos que veio do Igefe
            If Not Pedido.Ativo Then Continue For

            'vamos ver se este pedido já existe no Igefe e já tem Compromissos de preencher e se tiver update na nossa BD
            If Not Pedido.NumCompJaCriadoNoIgefe = True Then
                ' The flag is only ever raised here, never cleared: a row already marked stays
                ' marked even if IGEFE no longer lists it.
                Dim oLinhaPedido As LinhaPedidos
                'Só ir fazer o find se este Compromisso/Encargo não tiver um com compromisso do Igefe
                'Procurar na lista de pedidos com compromissos do IGEFE se o nosso pedido já tem compromisso
                oLinhaPedido = PedidosCompromissos.Pedidos.Find(Function(x) x.num_compromisso = CStr(Pedido.Compromisso) And x.id_pedido = Pedido.Pedido.id_pedido)
                'se estiver true é porque este pedido já está no IGEFE de compromissos e tem que ser atualizado na nosa BD
                Pedido.NumCompJaCriadoNoIgefe = If(oLinhaPedido Is Nothing, 0, 1)
            End If

            'Passar para um Dicionario a lista de Pedidos do SGE que já tem pedidos do IGEFE
            If Not LstPedidosEncargoComCompromisso.ContainsKey(Pedido.Pedido.id_pedido) Then
                ' The key is the order id whether or not a commitment matched, so any active
                ' stored row hides the IGEFE line with the same id. With duplicate ids, only the
                ' first row met is kept.
                LstPedidosEncargoComCompromisso.Add(Pedido.Pedido.id_pedido, Pedido)
            End If

        Next
        '-------

        '-------


        'Em LstPedidosEncargoComCompromisso temos os pedidos do SGE que já tem Compromissos iguais aos criados no IGEFE

        LstRet.AddRange(LstPedidosEncargo)


        'Adicionar todos os pedidos do IGEFE que ainda não estão nos Compromissos
        For Each oPedidoIGEFE As LinhaPedidos In PedidosCompromissos.Pedidos
            'Não adicionar na lista os Pedidos do SGE qua já estão nos Compromissos
            If LstPedidosEncargoComCompromisso.ContainsKey(oPedidoIGEFE.id_pedido) Then Continue For

            '----Não adicionar na lista os pedidos do IGEFE qua já estão inseridos em outro anos letivos
            If LstPedidosIgefeJaUtilizados.Contains(oPedidoIGEFE.id_pedido) Then Continue For

            ' New rows have key 0 and no encargo, commitment, invoice or payment data, and start
            ' active with the flag cleared. Saving one through SaveIntegracaoMEGA creates its
            ' database row.
            LstRet.Add(New DTOIntegracaoMEGA(PkIntegracaoMega:=0,
                                             Pedido:=oPedidoIGEFE,
                                             AnoLetivoIgefe:=AnoLetivoIGEFE,
                                             AnoLetivo:=AnoLetivo,
                                             FkEncargo:=0,
                                             Compromisso:=0,
                                             DataComp:=Nothing,
                                             NumFatura:="",
                                             Obrigacao:=0,
                                             DataObrig:=Nothing,
                                             Pagamento:="",
                                             NumCompJaCriadoNoIgefe:=False,
                                             Ativo:=True,
                                             CridadoEm:=Nothing))
        Next

        'Ordenar as listas
        Dim LstOrdenada As List(Of DTOIntegracaoMEGA) = LstRet.OrderByDescending(Function(x) x.Ativo).ThenBy(Function(y) y.Pedido.id_pedido).ToList

        ' Sorting on Ativo descending puts True before False. Ties are ordered by id_pedido as
        ' text, so ids such as "0107 017 7 100.000" compare character by character.
        Return LstOrdenada
    End Function

    ''' <summary>
    ''' Realigns stored rows with IGEFE. A stored row stays tied to IGEFE only if a line matches it
    ''' on id, NIF, value, source of funding, activity and expense heading; otherwise it is marked
    ''' inactive. Unlike GetPedidosCompromissosIGEFE, it considers inactive rows too and does not
    ''' skip ids used in other years. Nothing is saved here.
    ''' </summary>
    Public Function GetPedidosCompromissosIGEFE_Corrigir(IdEscola As Integer, CodigoEscola As Integer, NifEscola As String, Versao As String, EnderecoIP As String, AnoLetivo As Integer, UtilizadorLOG As String, Testes As Boolean) As List(Of DTOIntegracaoMEGA)
        Dim LstRet As New List(Of DTOIntegracaoMEGA)
        Dim oIGEFEService As New IGEFEService
        Dim AnoLetivoIGEFE As Integer = Me.GetAnoLetivoParaIGEFE(AnoLetivo)

        Dim PedidosCompromissos As PedidosCompromissos
        'Vamos buscar os Pedidos com Compromissos
        PedidosCompromissos = oIGEFEService.GetPedidosCompromissosIGEFEE(CodigoEscola, NifEscola, Versao, EnderecoIP, AnoLetivo, UtilizadorLOG, Testes, True)

        Dim LstPedidosEncargo As List(Of DTOIntegracaoMEGA) = Me.getIntegracaoMEGA(IdEscola, AnoLetivo)
        'Em LstPedidosEncargo temos os pedidos com Encargos criados atualmente
        ' que podem corresponder a alguns Pedidos do anos atual ou anos letivos anteriores, caso o encarregado não faça o Deposito dos Manuais
        'Estes encargos podem já ter Compromissos de IGEFE registados ou não
        Dim LstPedidosEncargoComCompromisso As New Dictionary(Of String, DTOIntegracaoMEGA)
        Dim IdPedidoSGE As String

        For Each Pedido As DTOIntegracaoMEGA In LstPedidosEncargo
            IdPedidoSGE = Pedido.Pedido.id_pedido

            Dim oLinhaPedido As LinhaPedidos
            ' Value compares decimals exactly: 3600.00 and 3600 match, but any difference in cents
            ' leaves the row unmatched.
            oLinhaPedido = PedidosCompromissos.Pedidos.Find(Function(x) x.id_pedido = Pedido.Pedido.id_pedido And x.nif = Pedido.Pedido.nif And x.valor = Pedido.Pedido.valor And x.fofi = Pedido.Pedido.fofi And x.atividade = Pedido.Pedido.atividade And x.rubrica_despesa = Pedido.Pedido.rubrica_despesa)
            If oLinhaPedido Is Nothing Then
                ' An unmatched row is deactivated even if it was active before. When it has no
                ' medida it gets "017", so it carries a medida if later saved.
                Pedido.Ativo = False
                If String.IsNullOrEmpty(Pedido.Pedido.medida) Then
                    Pedido.Pedido.medida = "017"
                End If
            Else
                Dim oLinhaNeste As LinhaPedidos
                ' This second lookup recomputes the flag from scratch. Unlike the other variant,
                ' it can clear the flag when IGEFE no longer lists the row's commitment number.
                oLinhaNeste = PedidosCompromissos.Pedidos.Find(Function(x) x.num_compromisso = CStr(Pedido.Compromisso) And x.id_pedido = Pedido.Pedido.id_pedido)
                Pedido.NumCompJaCriadoNoIgefe = If(oLinhaNeste Is Nothing, 0, 1)
                ' Medida is taken from the matched IGEFE line, overwriting the stored one.
                Pedido.Pedido.medida = oLinhaPedido.medida

                ' Only fully matched rows enter the dictionary. An IGEFE line that shares an id
                ' with a stored row but differs in another field is therefore also appended as a
                ' new row, beside the deactivated stored one.
                If Not LstPedidosEncargoComCompromisso.ContainsKey(IdPedidoSGE) Then
                    LstPedidosEncargoComCompromisso.Add(IdPedidoSGE, Pedido)
                End If

            End If
        Next
        '-------
        'Em LstPedidosEncargoComCompromisso temos os pedidos do SGE que já tem Compromissos iguais aos criados no IGEFE
        LstRet.AddRange(LstPedidosEncargo)

        'Adicionar todos os pedidos do IGEFE que ainda não estão nos Compromissos
        For Each oPedidoIGEFE As LinhaPedidos In PedidosCompromissos.Pedidos
            'Não adicionar na lista os Pedidos do SGE qua já estão nos Compromissos
            If LstPedidosEncargoComCompromisso.ContainsKey(oPedidoIGEFE.id_pedido) Then Continue For

            ' Same empty, active new row as in GetPedidosCompromissosIGEFE.
            LstRet.Add(New DTOIntegracaoMEGA(PkIntegracaoMega:=0,
                                             Pedido:=oPedidoIGEFE,
                                             AnoLetivoIgefe:=AnoLetivoIGEFE,
                                             AnoLetivo:=AnoLetivo,
                                             FkEncargo:=0,
                                             Compromisso:=0,
                                             DataComp:=Nothing,
                                             NumFatura:="",
                                             Obrigacao:=0,
                                             DataObrig:=Nothing,
                                             Pagamento:="",
                                             NumCompJaCriadoNoIgefe:=False, Ativo:=True, CridadoEm:=Nothing))
        Next

        'Ordenar as listas
        Dim LstOrdenada As List(Of DTOIntegracaoMEGA) = LstRet.OrderByDescending(Function(x) x.Ativo).ThenBy(Function(y) y.Pedido.id_pedido).ToList

        ' Same ordering as the main variant, so deactivated stored rows fall to the end.
        Return LstOrdenada
    End Function

    ''' <summary>
    ''' Builds the four-digit school-year code from the last two digits of the start year and of the
    ''' following year. For example, 2019 gives "19" and "20", so 1920. A leading zero is lost in
    ''' the integer: 2009 gives "0910", returned as 910.
    ''' </summary>
    Public Function GetAnoLetivoParaIGEFE(AnoLetivo As Integer) As Integer
        Dim AnoLetivoSeguinte As Integer = AnoLetivo + 1
        Dim AnoLetivoIGEFE As String = Right(AnoLetivo.ToString, 2).PadLeft(2, "0"c) + Right(AnoLetivoSeguinte.ToString, 2).PadLeft(2, "0"c)
        Return CInt(AnoLetivoIGEFE)
    End Function

    ''' <summary>
    ''' Counts active rows of the school and year that have no linked encargo, that is, IGEFE lines
    ''' saved here but still without a commitment.
    ''' </summary>
    Public Function GetNumTotalPedidosSemCompromissos(IdEscola As Integer, AnoLetivo As Integer) As Integer
        Dim LstRet As New List(Of DTOIntegracaoMEGA)
        Dim dt As DataTable =
            DB.Select("COUNT(" & D_IntegracaoMEGA.Columns.PK_IntegracaoMEGA & ") AS N") _
            .From(D_IntegracaoMEGA.Schema) _
            .Where(D_IntegracaoMEGA.Columns.AnoLetivo).IsEqualTo(AnoLetivo) _
            .And(D_IntegracaoMEGA.Columns.FK_escola).IsEqualTo(IdEscola) _
            .And(D_IntegracaoMEGA.Columns.FK_Encargo).IsEqualTo(0) _
            .And(D_IntegracaoMEGA.Columns.Ativo).IsEqualTo(1) _
            .ExecuteDataSet.Tables(0)
        ' A COUNT query returns one row, and the empty check returns 0 if none comes back. 0 is
        ' also the fallback passed to DataRows.Try for N.
        If dt.Rows.Count = 0 Then
            Return 0
        Else
            Dim Tot As Integer = 0
            Tot = DataRows.Try(dt.Rows(0), "N", 0)
            Return Tot
        End If
    End Function

    ''' <summary>
    ''' Loads every stored row for the school and year, active or not, and fills in commitment,
    ''' invoice, obligation and payment data from the linked encargo. Rows are returned active
    ''' first, then by order id.
    ''' </summary>
    Public Function getIntegracaoMEGA(IdEscola As Integer, AnoLetivo As Integer) As List(Of DTOIntegracaoMEGA)
        Dim LstRet As New List(Of DTOIntegracaoMEGA)
        Dim dt As DataTable =
            DB.Select() _
            .From(D_IntegracaoMEGA.Schema) _
            .And(D_IntegracaoMEGA.Columns.AnoLetivo).IsEqualTo(AnoLetivo) _
            .And(D_IntegracaoMEGA.Columns.FK_escola).IsEqualTo(IdEscola) _
            .ExecuteDataSet.Tables(0)
        If dt.Rows.Count = 0 Then
            Return LstRet
        Else
            ' The distinct encargo keys are fetched in one call rather than one per row. They can
            ' include 0 for rows not yet committed.
            Dim LstFKEncargo As List(Of Integer) = dt.Distinct(D_IntegracaoMEGA.Columns.FK_Encargo).ToList
            Dim oEncargoServices As New EncargosService
            Dim LstEncargo As List(Of DTOEncargo) = oEncargoServices.GetEncargo(LstFKEncargo, True)
            'obter as propriedade do Encargo tratado

            'Vamos eliminar os registos de IntegracaoMEGA que são Encargos com FkEncargoSA
            LstEncargo = LstEncargo.FindAll(Function(x) x.FKEncargoSASE = 0)
            ' Encargos with a nonzero FKEncargoSASE are left out of the lookup. Their rows are
            ' still returned, but with commitment, invoice, obligation and payment fields at their
            ' empty values, like rows with FK_Encargo 0.
            Dim DictEncarg As Dictionary(Of Integer, DTOEncargo) = LstEncargo.ToDictionary(Function(x) x.PK_Encargo, Function(y) y)
            For Each oRow As DataRow In dt.Rows
                Dim oLinhaPedido As New LinhaPedidos
                Dim PK_IntegracaoMEGA As Integer = DataRows.Try(oRow, D_IntegracaoMEGA.Columns.PK_IntegracaoMEGA, 0)
                Dim FK_Encargo As Integer = DataRows.Try(oRow, D_IntegracaoMEGA.Columns.FK_Encargo, 0)
                Dim AnoLetivoIGEFE As Integer = DataRows.Try(oRow, D_IntegracaoMEGA.Columns.AnoLetivoIGEFE, 0)
                oLinhaPedido.atividade = DataRows.Try(Of String)(oRow, D_IntegracaoMEGA.Columns.Atividade, "")
                oLinhaPedido.conta = DataRows.Try(Of String)(oRow, D_IntegracaoMEGA.Columns.Conta, "")
                oLinhaPedido.fofi = DataRows.Try(Of String)(oRow, D_IntegracaoMEGA.Columns.FF, "")
                oLinhaPedido.id_pedido = DataRows.Try(Of String)(oRow, D_IntegracaoMEGA.Columns.IdPedido, "")
                ' Both media and medida are filled from the same Medida column, so the two always
                ' agree on rows loaded here.
                oLinhaPedido.media = DataRows.Try(Of String)(oRow, D_IntegracaoMEGA.Columns.Medida, "")
                oLinhaPedido.medida = DataRows.Try(Of String)(oRow, D_IntegracaoMEGA.Columns.Medida, "")
                oLinhaPedido.nif = DataRows.Try(Of String)(oRow, D_IntegracaoMEGA.Columns.NIF, "")
                oLinhaPedido.nome = DataRows.Try(Of String)(oRow, D_IntegracaoMEGA.Columns.Entidade, "")
                oLinhaPedido.rubrica_despesa = DataRows.Try(Of String)(oRow, D_IntegracaoMEGA.Columns.RubricaDespesa, "")
                oLinhaPedido.rubrica_receita = DataRows.Try(Of String)(oRow, D_IntegracaoMEGA.Columns.RubricaReceita, "")
                oLinhaPedido.valor = DataRows.Try(Of Decimal)(oRow, D_IntegracaoMEGA.Columns.Valor, 0)

                Dim NumCompColocadoIgefe As Boolean = DataRows.Try(oRow, D_IntegracaoMEGA.Columns.CompRegistadoIgefe, False)
                Dim Ativo As Boolean = DataRows.Try(oRow, D_IntegracaoMEGA.Columns.Ativo, False)
                Dim CreatedOn As Date = DataRows.Try(Of Date)(oRow, D_IntegracaoMEGA.Columns.CreatedOn, Nothing)
                If CreatedOn = Nothing Then CreatedOn = Nothing

                Dim Compromisso As Integer = 0
                Dim DataCompromisso As Date = Nothing
                Dim NrFatura As String = ""
                Dim NumRDF As Integer = 0
                Dim DataRDF As Date = Nothing
                Dim NrFolhaCofre As Integer = 0
                ' Only encargos in the lookup supply data. Otherwise Compromisso stays 0, both
                ' dates stay Nothing and Pagamento becomes "0".
                If DictEncarg.ContainsKey(FK_Encargo) Then
                    Dim oEncarg As DTOEncargo
                    oEncarg = DictEncarg(FK_Encargo)
                    Compromisso = oEncarg.Numero_Compromisso
                    ' The commitment date is converted unconditionally. The RDF date is converted
                    ' only when IsDate accepts it, and otherwise stays Nothing.
                    DataCompromisso = CDate(oEncarg.Data_Compromisso)
                    NrFatura = oEncarg.Numero_Fatura
                    NumRDF = oEncarg.Numero_RDF

                    If IsDate(oEncarg.Data_RDF) Then
                        DataRDF = CDate(oEncarg.Data_RDF)
                    End If
                    NrFolhaCofre = oEncarg.Numero_FolhaCofre
                End If

                'CReate By não existia inicialmente na BD e foi colegado posteriormente e passei a popular com os que eram valorizados com minvalue a nothing
                'A partir desta alteração ficou a data de colocação do pedido
                LstRet.Add(
                    New DTOIntegracaoMEGA(PkIntegracaoMega:=PK_IntegracaoMEGA,
                                          Pedido:=oLinhaPedido,
                                          AnoLetivoIgefe:=AnoLetivoIGEFE,
                                          AnoLetivo:=AnoLetivo,
                                          FkEncargo:=FK_Encargo,
                                          Compromisso:=Compromisso,
                                          DataComp:=DataCompromisso,
                                          NumFatura:=NrFatura,
                                          Obrigacao:=NumRDF,
                                          DataObrig:=DataRDF,
                                          Pagamento:=NrFolhaCofre.ToString,
                                          NumCompJaCriadoNoIgefe:=NumCompColocadoIgefe,
                                          Ativo:=Ativo,
                                          CridadoEm:=CreatedOn))
            Next

        End If

        'Ordenar as listas
        Dim LstOrdenada As List(Of DTOIntegracaoMEGA) = LstRet.OrderByDescending(Function(x) x.Ativo).ThenBy(Function(y) y.Pedido.id_pedido).ToList
        ' Same ordering as the merge methods, which append to this list and sort again.
        Return LstOrdenada


    End Function

    ''' <summary>
    ''' True when any active row holds this order id. The query is not limited by school or year.
    ''' </summary>
    Public Function ExisteIdPedidoAtivo(IdPedido As String) As Boolean
        Dim dt As DataTable = DB.Select(D_IntegracaoMEGA.Columns.PK_IntegracaoMEGA) _
            .From(D_IntegracaoMEGA.Schema) _
            .Where(D_IntegracaoMEGA.Columns.IdPedido).IsEqualTo(IdPedido) _
            .And(D_IntegracaoMEGA.Columns.Ativo).IsEqualTo(1) _
            .ExecuteDataSet().Tables(0)

        Return dt.Rows.Count > 0
    End Function

    ''' <summary>
    ''' Writes the row's order fields, flags and school to the table and saves it under
    ''' UtilizadorLOG. Commitment, invoice and payment fields are not stored here, since
    ''' getIntegracaoMEGA reads them from the encargo. The key produced by the save is written back
    ''' into Dados and returned, so saving the same DTO again passes that key to the
    ''' D_IntegracaoMEGA constructor.
    ''' </summary>
    Public Function SaveIntegracaoMEGA(IdEscola As Integer, Dados As DTOIntegracaoMEGA, UtilizadorLOG As String) As Integer
        Dim oDal As New D_IntegracaoMEGA(Dados.PkIntegracaoMega)
        With oDal
            .FK_Encargo = Dados.FkEncargo
            .AnoLetivoIGEFE = Dados.AnoLetivoIgefe
            .AnoLetivo = Dados.AnoLetivo
            .IdPedido = Dados.Pedido.id_pedido
            .Entidade = Dados.Pedido.nome
            .NIF = Dados.Pedido.nif
            ' Valor is held as Decimal on the DTO and converted to Double for the column.
            .Valor = CDbl(Dados.Pedido.valor)
            .FK_escola = IdEscola

            .Atividade = Dados.Pedido.atividade
            .Conta = Dados.Pedido.conta
            .FF = Dados.Pedido.fofi
            ' Only medida is stored; media is refilled from the same column when loaded.
            .Medida = Dados.Pedido.medida
            .RubricaDespesa = Dados.Pedido.rubrica_despesa
            .RubricaReceita = Dados.Pedido.rubrica_receita

            .CompRegistadoIgefe = Dados.NumCompJaCriadoNoIgefe
            .Ativo = Dados.Ativo

            .Save(UtilizadorLOG)
        End With
        Dados.PkIntegracaoMega = oDal.PK_IntegracaoMEGA
        Return oDal.PK_IntegracaoMEGA
    End Function

    ''' <summary>
    ''' Saves each DTO in list order through the single-row overload, so each one gets its key
    ''' written back.
    ''' </summary>
    Public Sub SaveIntegracaoMEGA(IdEscola As Integer, LstDados As List(Of DTOIntegracaoMEGA), UtilizadorLOG As String)
        For Each oDto In LstDados
            Me.SaveIntegracaoMEGA(IdEscola, oDto, UtilizadorLOG)
        Next
    End Sub

    ''' <summary>
    ''' Turns the encargo's product lines into needs-relation values and asks
    ''' ContasRelNecessidadesService for the matching accounting lines dated DataMovimento. Each
    ''' value copies the quantity, the IVA key and the encargo's classification, folio, funding
    ''' source and activity, and is marked as accepted for budgeting and authorization.
    ''' </summary>
    Private Function ProcessaLancPoc_RelNec(IdEscola As Integer, AnoEconomico As Integer, Encargo As DTOEncargo, LEncProdutos As List(Of DTOEncargoProduto), DataMovimento As Date) As List(Of DTOLancamentoContaPOC)
        Dim LstRet As New List(Of DTOLancamentoContaPOC)
        Dim oRelacaoNecessidadesService As New ContasRelNecessidadesService
        Dim LValoresRel As New List(Of DTORelacaoNecessidadesValor)

        ' The folio type is read once from the encargo's folio and copied into every value.
        Dim oFolio As New D_Folio(Encargo.FK_Folio)
        Dim TipoFolio As String = CStr(oFolio.TipoFolio)
        For Each oProduto As DTOEncargoProduto In LEncProdutos
            ' Relação de necessidades values are always positive: a Preco_SemIva of -3600 is
            ' posted as 3600. IVA is 0 and ValorTotalComIva equals the value.
            Dim ValorPositivo As Double = oProduto.Preco_SemIva
            If ValorPositivo < 0 Then ValorPositivo = -1.0 * ValorPositivo
            Dim Valor As New DTORelacaoNecessidadesValor(PKRelacaoNecessidadesValor:=0, FKProduto:=0, NomeProduto:="",
                                                         QuantidadeNecessaria:=oProduto.Quantidade_Requisitada,
                                                         ValorUnitario:=ValorPositivo,
                                                         FKIva:=oProduto.FK_Iva,
                                                         ValorIVA:="",
                                                         ValorTotalComIva:=ValorPositivo, StockExistente:=0,
                                                         FKClassificacaoEconomica:=Encargo.FK_ClassificacaoEconomica,
                                                         NomeClassificacaoEconomica:=Encargo.Classificacao_Economica,
                                                         FKFolio:=Encargo.FK_Folio, TipoFolio:=TipoFolio, DescricaoFolio:="",
                                                         NomeFonteFinanciamento:=Encargo.Numero_FonteFinanc,
                                                         NomeAtividade:=Encargo.Numero_Atividade, CabimentacaoAceite:=True, AutorizacaoAceite:=True,
                                                         NumeroRequisicao:="", NumeroRDF:="", FKRDF:=0, FKRequisicao:=0, SaldoFinal:=0, AlineaClassifEcon:="", SubAlineaClassifEcon:="",
                                                         Economato:=False, DadosEconomato:=Nothing, dataEconomato:=Nothing, obsEconomato:="")
            LValoresRel.Add(Valor)
        Next
        ' The call gets 0 and an empty text for its other arguments, and the resulting lines are
        ' returned unchanged.
        LstRet = oRelacaoNecessidadesService.CreateLancamentoPOC_RelNecessidades(AnoEconomico, IdEscola, 0, DataMovimento, LValoresRel, "")

        Return LstRet
    End Function


    ''' <summary>
    ''' Creates the commitment for one integration row in a fixed order. First comes one zero-IVA
    ''' product line, then a needs relation dated on the last valid needs date, then the encargo
    ''' saved with the next commitment and requisition numbers, then its accounting lines, and
    ''' finally the integration row linked to the new encargo. The encargo inside Dados is changed
    ''' in place: its commitment date, numbers and key are all set here.
    ''' </summary>
    Public Sub CriarCompromisso(IdEscola As Integer, AnoEconomico As Integer, ByRef Dados As IntegracaoEncargo, FKRequisitante As Integer, UtilizadorLOG As String)

        Dim EncargosService As New EncargosService
        Dim ContasService As New ContasService
        Dim Encargo As DTOEncargo = Dados.Encargo

        ' The whole commitment is a single line at quantity 1, whose unit price and total both
        ' equal the encargo's total with IVA.
        Dim Valor = Encargo.Valor_TotalComIva
        Dim FKiva As Integer
        Dim IVAService As New IvaService
        ' The zero-rate IVA key is used as both of the line's IVA keys, so the line adds no tax.
        FKiva = IVAService.GetPKIva_ValorZero
        Dim LinhaEncargo As New DTOEncargoProduto(0, 0, 0, 0, "Manuais escolares", Valor, FKiva, 0.0, 1.0, Valor, False, 1.0, Valor, FKiva, "", 0, Nothing, 0.0, False)

        Dim LEncProdutos As New List(Of DTOEncargoProduto)
        LEncProdutos.Add(LinhaEncargo)

        If LEncProdutos.Count > 0 Then

            ' The stored date text is parsed and then moved to a date the school can post on. The
            ' adjusted date is written back as zero-padded dd/mm/yyyy text and reused for the
            ' accounting lines and the integration row.
            Dim DataCompromisso As Date = UtilService.CDateMinha(Encargo.Data_Compromisso)
            DataCompromisso = AuxiliosContasService.GetDataValidaLancamento(IdEscola, DataCompromisso)

            Encargo.Data_Compromisso = DataCompromisso.To_ddmmyyyy_ZeroPadded
            '******vamos ver a data da relacao de necessidades que está aberto e que possa ter a ultima data****
            Dim RelacoesService As New RelacaoNecessidadesService
            ' The needs relation gets its own date: the last valid one for the open needs
            ' relation, adjusted the same way. It can therefore differ from the commitment date.
            Dim DataRelNec As Date = RelacoesService.GetUltimaDataValidaParaRN(IdEscola, AnoEconomico)
            DataRelNec = AuxiliosContasService.GetDataValidaLancamento(IdEscola, DataRelNec)

            Dim LPocRelNec As List(Of DTOLancamentoContaPOC)
            LPocRelNec = Me.ProcessaLancPoc_RelNec(IdEscola, AnoEconomico, Encargo, LEncProdutos, DataRelNec)

            ' The needs relation is created before the encargo is numbered and saved, using the
            ' same product list and the accounting lines built above.
            RelacoesService.CreateRelacaoNecessidadesEncargoSimplificado(LstEncProd:=LEncProdutos, LancamentoContasPOC:=LPocRelNec, FKClasseificacaoEconomica:=Encargo.FK_ClassificacaoEconomica, FK_Folio:=Encargo.FK_Folio, FKRequisitante:=FKRequisitante, DataMovimento:=DataRelNec, IdEscola:=IdEscola, AnoEconomico:=AnoEconomico, UtilizadorLOG:=UtilizadorLOG)


            Dim UltDadosEncargoCompromisso As DTOEncargo
            Dim UltNumRequisicao As Integer

            ' The next numbers are the last ones plus one: a last commitment of 41 and a last
            ' requisition of 118 give 42 and 119. The commitment number is taken per school and
            ' year, the requisition number per year only.
            UltDadosEncargoCompromisso = EncargosService.GetUltimoNumeroData_Compromisso(IdEscola, AnoEconomico, False)
            UltNumRequisicao = EncargosService.GetUltimoNumeroRequisicao(AnoEconomico)

            Encargo.Numero_Compromisso = UltDadosEncargoCompromisso.Numero_Compromisso + 1

            Encargo.Numero_Requisicao = UltNumRequisicao + 1

            Dim IdEncargo As Integer
            ' The encargo must be saved first, because its new key is needed for the accounting
            ' lines and the integration row.
            IdEncargo = EncargosService.SaveEncargo(Encargo, LEncProdutos, New List(Of DTOEncargoCentroCusto), IdEscola, AnoEconomico, Nothing, UtilizadorLOG)

            '''''CONTABILIDADE***************************

            Dim MovDescricao As String = "Comp Nº " & CStr(Encargo.Numero_Compromisso) & " - " & Encargo.Nome_Fornecedor
            ' The encargo's accounting lines are dated on the adjusted commitment date and
            ' described as "Comp Nº" plus the number and supplier name.
            Dim ListPOC As List(Of DTOLancamentoContaPOC) = ContasService.CreateLancamentoPOC_Encargos(AnoEconomico:=AnoEconomico,
                                                                                                                       IdEscola:=IdEscola, FKEncargo:=IdEncargo, FK_Folio:=Encargo.FK_Folio, FKClasseificacaoEconomica:=Encargo.FK_ClassificacaoEconomica, DescricaoClassificacaoEconomica:=Encargo.Classificacao_Economica, DataMovimento:=DataCompromisso, FKFornecedor:=Encargo.FK_Fornecedor,
                                                                                                                       FK_UnidadeOrganica_FornecVendas:=0, FK_Evento_FornecVendas:=0,
                                                                                                                       LEncProdutos:=LEncProdutos, ValorTotal:=Encargo.Valor_TotalComIva, MovDescricao:=MovDescricao, TotalValMovimento:=Encargo.Valor_TotalComIva, ParecerLancContab:="")


            ' Only lines whose type code equals the RDFRELNEC short name are kept. These, plus the
            ' extra lines built from them, are the ones saved.
            ListPOC = ListPOC.FindAll(Function(x) x._CodigoTipoLancamento = OrigemLancamento.RDFRELNEC.NomeReduzido)
            Dim LPocEx = New SNCCompromissoService().CreateLancamentoPocExtra(AnoEconomico,
                                                                            IdEncargo, ListPOC, False)

            ContasService.SaveLancamentoContasPOC(IdEscola, AnoEconomico, ListPOC, True, UtilizadorLOG, LPocEx, Nothing)

            ' The new key, commitment number and date flow back to the caller through Dados.
            ' SaveIntegracaoMEGA then stores the row with FkEncargo set, which takes it out of the
            ' count in GetNumTotalPedidosSemCompromissos.
            Encargo.PK_Encargo = IdEncargo
            Dados.IntegracaoMEGA.FkEncargo = IdEncargo
            Dados.IntegracaoMEGA.Compromisso = Encargo.Numero_Compromisso
            Dados.IntegracaoMEGA.DataComp = DataCompromisso

            Me.SaveIntegracaoMEGA(IdEscola, Dados.IntegracaoMEGA, UtilizadorLOG)

        End If


    End Sub

End Class
End Namespace
