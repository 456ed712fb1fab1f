' Carries one uncollected revenue row between the data layer and its callers as a flat record of
' 28 public read-write properties, all filled at once by the constructor. No member checks or
' converts anything. Keys, amounts, flags and texts come back exactly as they were passed, and
' anyone holding the object can change any property afterwards.
Namespace DALDTOs
Public Class DTOReceitaNaoCobrada

    ''' <summary>
    ''' These are auto-implemented properties whose public names include the leading underscore, so
    ''' callers write obj._Valor. The compiler's hidden backing field then gets one more underscore
    ''' in front of that name.
    ''' </summary>
    Public Property _PKReceitaNaoCobrada As Int32
    Public Property _NumeroRecebimento As Int32
    Public Property _DataReceita As Date
    Public Property _NIFCliente As String
    Public Property _NomeCliente As String

    Public Property _NumeroColunaFolhaCofre As Int32
    Public Property _FKRubricaOrcamental As Int32
    Public Property _ClassificacaoReceita As String
    Public Property _FonteFinanciamento As String
    Public Property _Atividade As String
    ''' <summary>
    ''' Double, so amounts follow binary floating-point rounding. No sign or range is enforced, so
    ''' zero or negative values are stored exactly as given.
    ''' </summary>
    Public Property _Valor As Double

    Public Property _RegistoASE As Boolean

    Public Property _FKSetorASE As Int32
    Public Property _NumPropDREASE As Int32
    Public Property _FKTipoMovimentoFolhaCofreASE As Int32
    Public Property _FKFolhaCofre As Int32
    Public Property _FKFolhaCofreASE As Int32
    Public Property _FKRequisicaoFundosRubrica As Int32
    Public Property _NumeroDocFolhaCofre As Int32
    ''' <summary>
    ''' Held as text, unlike the typed _DataReceita. Any format, an empty string or Nothing passes
    ''' through unparsed.
    ''' </summary>
    Public Property _DataLiquidacao As String
    Public Property _Observacoes As String
    Public Property _Estorno As Boolean
    Public Property _DescricaoCliente As String
    Public Property _FkCliente As Int32
    Public Property _NumGuia As Int32

    Public Property _FKRubricaContabilidadeGeral As Int32
    Public Property _RubricaContabilidadeGeral As String

    Public Property _LiqSimplificada As Boolean

    ''' <summary>
    ''' This is the only constructor, so every instance needs all 28 values in this positional
    ''' order, and Visual Basic supplies no parameterless one once a Sub New is declared.
    ''' DescricaoCliente comes before FkCliente in the parameters while the body assigns them the
    ''' other way round. That has no effect, because each value goes to its own property.
    ''' </summary>
    Public Sub New(PKReceitaNaoCobrada As Int32, NumeroRecebimento As Int32, DataReceita As Date, NIFCliente As String, NomeCliente As String, NumeroColunaFolhaCofre As Int32, FKRubricaOrcamental As Int32, ClassificacaoReceita As String, FonteFinanciamento As String, Atividade As String, Valor As Double, RegistoASE As Boolean, FKSetorASE As Int32, NumPropDREASE As Int32, FKTipoMovimentoFolhaCofreASE As Int32, FKFolhaCofre As Int32, FKFolhaCofreASE As Int32, FKRequisicaoFundosRubrica As Int32, NumeroDocFolhaCofre As Int32, DataLiquidacao As String, Observacoes As String, Estorno As Boolean, DescricaoCliente As String, FkCliente As Int32, NumGuia As Int32, FKRubricaContabilidadeGeral As Int32, RubricaContabilidadeGeral As String, LiqSimplificada As Boolean)
        _PKReceitaNaoCobrada = PKReceitaNaoCobrada
        _NumeroRecebimento = NumeroRecebimento
        _DataReceita = DataReceita
        _NIFCliente = NIFCliente
        _NomeCliente = NomeCliente
        _NumeroColunaFolhaCofre = NumeroColunaFolhaCofre
        _FKRubricaOrcamental = FKRubricaOrcamental
        _ClassificacaoReceita = ClassificacaoReceita
        _FonteFinanciamento = FonteFinanciamento
        _Atividade = Atividade
        _Valor = Valor
        _RegistoASE = RegistoASE
        _FKSetorASE = FKSetorASE
        _NumPropDREASE = NumPropDREASE
        _FKTipoMovimentoFolhaCofreASE = FKTipoMovimentoFolhaCofreASE
        _FKFolhaCofre = FKFolhaCofre
        _FKFolhaCofreASE = FKFolhaCofreASE
        _FKRequisicaoFundosRubrica = FKRequisicaoFundosRubrica
        _NumeroDocFolhaCofre = NumeroDocFolhaCofre
        _DataLiquidacao = DataLiquidacao
        _Observacoes = Observacoes
        _Estorno = Estorno
        _FkCliente = FkCliente
        _DescricaoCliente = DescricaoCliente
        _NumGuia = NumGuia
        _FKRubricaContabilidadeGeral = FKRubricaContabilidadeGeral
        _RubricaContabilidadeGeral = RubricaContabilidadeGeral
        _LiqSimplificada = LiqSimplificada
    End Sub

End Class
End Namespace
