' Defines plain data carriers for outgoing items: notifications linked to QR data and a supplier,
' payments of guides and salary sheets, exit destinations, product exits and ASE settings. Each
' class is filled through its constructor, which copies each argument into the matching property.
' Only DTONotificacao and PagamentoGuiasFolhas add behaviour. DTONotificacao's description methods
' turn its lists into display text and return an empty string when a list has no items.
' PagamentoGuiasFolhas.GetTipo turns a raw integer code into a TipoPagamento value.
Imports MilaLia.Core.Extensions.Collections
Imports ContabilidadeDAL.DAL.EncargosQRCodeService

Namespace DALDTOs
Public Class DTONotificacao
    Property PkNotificacao As Integer
    Property DadosQrcode As DadosQR
    Property ClEconomica As String
    Property LstNumRelacao As List(Of Integer)
    Property FkFornecedor As Integer
    Property FkClassificacao As Integer
    Property RegistoASE As Boolean
    Property FkEncargo As Integer
    Property NomeFornecedor As String
    Property LstNomesProdutos As List(Of String)
    Property Folio As DTOFolio
    Property DadosAuxiliares As DadosAdicionais
    Property LstNumCompromisso As List(Of Integer)
    ''' <summary>
    ''' The parameter order differs from the property order, so callers must follow this signature.
    ''' DadosAuxiliares is not among the arguments and keeps its default.
    ''' </summary>
    Public Sub New(PkNotificacao As Integer, dadosQrcode As DadosQR, fkFornecedor As Integer, fkClassificacao As Integer, clEconomica As String, registoASE As Boolean, nomeFornecedor As String, folio As DTOFolio, lstnumRelacao As List(Of Integer), lstNomesProdutos As List(Of String), fkEncargo As Integer, lstnumCompromisso As List(Of Integer))
        Me.PkNotificacao = PkNotificacao
        Me.DadosQrcode = dadosQrcode
        Me.FkFornecedor = fkFornecedor
        Me.RegistoASE = registoASE
        Me.FkEncargo = fkEncargo
        Me.NomeFornecedor = nomeFornecedor
        Me.ClEconomica = clEconomica
        Me.Folio = folio
        Me.LstNomesProdutos = lstNomesProdutos
        Me.LstNumRelacao = lstnumRelacao
        Me.FkClassificacao = fkClassificacao
        Me.LstNumCompromisso = lstnumCompromisso
    End Sub
    ''' <summary>
    ''' Returns only the first product name. For example, {"Papel", "Toner"} gives "Papel", and an
    ''' empty list gives "".
    ''' </summary>
    Public Function getDescricaoProduto() As String
        If LstNomesProdutos.Count = 0 Then
            Return ""
        End If
        Return LstNomesProdutos.First()
    End Function
    ''' <summary>
    ''' Joins every product name with the given separator. For example, {"Papel", "Toner"} with "; "
    ''' gives "Papel; Toner". The early return yields "" for an empty list.
    ''' </summary>
    Public Function getDescricaoProdutos(letraSeparadorPorDescricao As String) As String
        If LstNomesProdutos.Count = 0 Then
            Return ""
        End If
        Return String.Join(letraSeparadorPorDescricao, LstNomesProdutos)
    End Function
    ''' <summary>
    ''' Joins the relation numbers as text. For example, {12, 15} with "," gives "12,15".
    ''' </summary>
    Public Function getDescricaoRNs(letraSeparadorPorDescricao As String) As String
        If LstNumRelacao.Count = 0 Then
            Return ""
        End If
        Return String.Join(letraSeparadorPorDescricao, LstNumRelacao)
    End Function
    ''' <summary>
    ''' Works like getDescricaoRNs but reads LstNumCompromisso.
    ''' </summary>
    Public Function getDescricaoComps(letraSeparadorPorDescricao As String) As String
        If LstNumCompromisso.Count = 0 Then
            Return ""
        End If
        Return String.Join(letraSeparadorPorDescricao, LstNumCompromisso)
    End Function
End Class
Public Class PagamentoGuiasFolhas
    ''' <summary>
    ''' Guide kinds use negative codes, the salary sheet uses 1 and Nenhum uses 0. GetTipo accepts
    ''' exactly these non-zero values.
    ''' </summary>
    Enum TipoPagamento
        Nenhum = 0
        GuiaCompReceita = -1
        GuiaRepSaldos = -2
        GuiaPessoal = -3
        FolhaVencimento = 1
    End Enum
    Property Numero As Integer
    Property Descricao As String
    Property Valor As Double
    Property TipoDados As TipoPagamento
    Property PkRegisto As Integer
    Property DataRegisto As DateTime

    Property Folha As DTOGuias
    Property Guia As DTOGuiaParaPagamento
    Property LstLancamentos As List(Of DTOLancamentoContaPOC)
    ''' <summary>
    ''' The guia argument comes before folha here, the reverse of the property declarations, so
    ''' positional callers must keep this order.
    ''' </summary>
    Public Sub New(numero As Integer,
                   descricao As String,
                   valor As Double,
                   tipoDados As TipoPagamento,
                   pkRegisto As Integer,
                   dataRegisto As DateTime,
                   guia As DTOGuiaParaPagamento,
                   folha As DTOGuias,
                   lstLancamentos As List(Of DTOLancamentoContaPOC))
        Me.Numero = numero
        Me.Descricao = descricao
        Me.Valor = valor
        Me.TipoDados = tipoDados
        Me.PkRegisto = pkRegisto
        Me.DataRegisto = dataRegisto
        Me.Folha = folha
        Me.Guia = guia
        Me.LstLancamentos = lstLancamentos
    End Sub
    ''' <summary>
    ''' Only -3, -2, -1 and 1 pass the IsIn check and are cast. Any other code, such as 0 or 5,
    ''' returns Nenhum, so the result is always a named member of the enum.
    ''' </summary>
    Public Shared Function GetTipo(tipo As Integer) As TipoPagamento
        If tipo.IsIn(-3, -2, -1, 1) Then
            Return CType(tipo, TipoPagamento)
        End If
        Return TipoPagamento.Nenhum
    End Function
End Class
Public Class DTODestinatarioSaida
    ''' <summary>
    ''' These members are public auto-properties despite the leading underscore, so any caller can
    ''' change them after construction.
    ''' </summary>
    Property _PKDestinatario As Integer
    Property _NomeDestinatario As String
    Property _Ativo As Boolean
    Public Sub New(PKDestinatario As Integer, NomeDestinatario As String, Ativo As Boolean)
        Me._PKDestinatario = PKDestinatario
        Me._NomeDestinatario = NomeDestinatario
        Me._Ativo = Ativo
    End Sub

End Class
Public Class DTOSaidaProduto
    Property _PKSaidaProduto As Integer
    Property _FKProduto As Integer
    Property _DataSaida As Date
    Property _QuantidadeSaida As Double
    Property _FKDestinatario As Integer
    Property _NomeDestinatario As String
    Property _TipoSaida As String
    Property _FkRelacaoNec As Integer
    Property _FkExistenciaValor As Integer
    Property _Conta As String
    Property _FkRelNecValor As Integer
    ''' <summary>
    ''' The FkRelNec argument is stored in _FkRelacaoNec. It is separate from FkRelNecValor, the
    ''' last argument, which goes to _FkRelNecValor.
    ''' </summary>
    Public Sub New(PKSaidaProduto As Integer,
                   FKProduto As Integer,
                   DataSaida As Date,
                   QuantidadeSaida As Double,
                   FKDestinatario As Integer,
                   NomeDestinatario As String,
                  TipoSaida As String,
                   FkRelNec As Integer,
                   FkExistenciaValor As Integer,
                   Conta As String,
                   FkRelNecValor As Integer)
        Me._PKSaidaProduto = PKSaidaProduto
        Me._FKProduto = FKProduto
        Me._DataSaida = DataSaida
        Me._QuantidadeSaida = QuantidadeSaida
        Me._FKDestinatario = FKDestinatario
        Me._NomeDestinatario = NomeDestinatario
        Me._TipoSaida = TipoSaida
        Me._FkRelacaoNec = FkRelNec
        Me._FkExistenciaValor = FkExistenciaValor
        Me._Conta = Conta
        Me._FkRelNecValor = FkRelNecValor
    End Sub
End Class

''' <summary>
''' Classe com configurações do ASE
''' </summary>
Public Class DTOConfiguracoesASE
    ''' <summary>
    ''' These public properties take their values from the constructor arguments of the same name
    ''' without the underscore.
    ''' </summary>
    Property _UsaSIGE3 As Boolean
    Property _CalculoMapa7ASenhasPorFolhaCofre As Boolean
    Property _DescricaoDRE As String
    Property _DRE As String
    ''' <summary>
    ''' Constructor da classe DTOConfiguracoesASE
    ''' </summary>
    ''' <param name="UsaSIGE3"> Usa SIGE3? </param>
    ''' <param name="CalculoMapa7ASenhasPorFolhaCofre"> Indica se calcula Mapa de A Senhas a pagar por folha de cofre </param>
    ''' <param name="DescricaoDRE"> Descrição da DRE </param>
    ''' <param name="DRE"> DRE </param>
    Public Sub New(UsaSIGE3 As Boolean, CalculoMapa7ASenhasPorFolhaCofre As Boolean, DescricaoDRE As String, DRE As String)
        Me._UsaSIGE3 = UsaSIGE3
        Me._CalculoMapa7ASenhasPorFolhaCofre = CalculoMapa7ASenhasPorFolhaCofre
        Me._DescricaoDRE = DescricaoDRE
        Me._DRE = DRE
    End Sub
End Class
End Namespace
