' Holds one record of a cofre sheet movement together with four optional nested sub-records, and
' carries the values between the data layer and its callers without any logic of its own. Every
' value goes in through one positional constructor and can be read or overwritten later through
' the public read-write properties. The nested classes are plain holders too, so a caller builds
' whichever of them apply first and then passes them into the outer constructor. Option Strict,
' Explicit and Infer Off apply to this file, so every assignment needs matching types and no local
' type is inferred.
Option Strict On
Option Explicit On
Option Infer Off
Namespace DALDTOs
''' <summary>
''' The constructor with parameters suppresses the implicit parameterless one, so any code creating
''' this type must supply all twenty values in the declared order.
''' </summary>
Public Class DTOFolhaCofreApagada
    Public Property _FKFolhaCofre() As Integer
    Public Property _FKTipoMovimentoFolhaCofre() As Integer
    ''' <summary>
    ''' This date is held as DateTime, while the other dates in this file (_DataLevantamento and the
    ''' nested ones) are Strings kept exactly as passed, with no parsing or format check.
    ''' </summary>
    Public Property _DataFolhaCofre() As DateTime
    Public Property _Descricao() As String
    Public Property _NumeroDocumento() As Integer
    Public Property _ColunaCaixa() As String
    ''' <summary>
    ''' Debit and credit amounts are stored as Double as given; nothing here checks sign, balance
    ''' between columns or which of the four is filled.
    ''' </summary>
    Public Property _EscolaDebito() As Double
    Public Property _EscolaCredito() As Double
    Public Property _CaixaDebito() As Double
    Public Property _CaixaCredito() As Double
    Public Property _FKFolhaCofreInicial() As Integer
    Public Property _DataLevantamento() As String
    Public Property _NumeroMovimentoBancario() As String
    Public Property _NumeroFolhaVencimentos() As Integer
    Public Property _FKGuia() As Integer
    ''' <summary>
    ''' The four nested-record properties store the object references passed in, not copies, so a
    ''' change made through the caller's instance shows up here; Nothing is accepted, so readers
    ''' must check before using their members.
    ''' </summary>
    Public Property _Encargo() As FCA_Encargo
    Public Property _RequisicaoMaterial() As FCA_ReqMaterial
    Public Property _RequisicaoPessoal() As FCA_ReqPessoal
    Public Property _ReceitaNaoCobrada() As FCA_ReceitasNC
    Public Property _FKFolhaCofreMovimentoASE() As Integer

    ''' <summary>
    ''' Parameters are positional and several neighbours share a type (four Doubles in a row,
    ''' Integer keys beside Integer numbers), so a swapped argument compiles silently; keep call
    ''' sites in step when adding or reordering parameters.
    ''' </summary>
    Public Sub New(FKFolhaCofre As Integer, FKTipoMovimentoFolhaCofre As Integer, DataFolhaCofre As DateTime, Descricao As String, NumeroDocumento As Integer,
                       ColunaCaixa As String, EscolaDebito As Double, EscolaCredito As Double, CaixaDebito As Double, CaixaCredito As Double,
                       FKFolhaCofreInicial As Integer, DataLevantamento As String, NumeroMovimentoBancario As String, NumeroFolhaVencimentos As Integer,
                       FKGuia As Integer, Encargo As FCA_Encargo, RequisicaoMaterial As FCA_ReqMaterial, RequisicaoPessoal As FCA_ReqPessoal,
                       ReceitaNaoCobrada As FCA_ReceitasNC, FKFolhaCofreMovimentoASE As Integer)

        Me._FKFolhaCofre = FKFolhaCofre
        Me._FKTipoMovimentoFolhaCofre = FKTipoMovimentoFolhaCofre
        Me._DataFolhaCofre = DataFolhaCofre
        Me._Descricao = Descricao
        Me._NumeroDocumento = NumeroDocumento
        Me._ColunaCaixa = ColunaCaixa
        Me._EscolaDebito = EscolaDebito
        Me._EscolaCredito = EscolaCredito
        Me._CaixaDebito = CaixaDebito
        Me._CaixaCredito = CaixaCredito
        Me._FKFolhaCofreInicial = FKFolhaCofreInicial
        Me._DataLevantamento = DataLevantamento
        Me._NumeroMovimentoBancario = NumeroMovimentoBancario
        Me._NumeroFolhaVencimentos = NumeroFolhaVencimentos
        Me._FKGuia = FKGuia
        ' Assigned as-is with no Nothing check, so callers that have no sub-record of a given kind
        ' can pass Nothing here.
        Me._Encargo = Encargo
        Me._RequisicaoMaterial = RequisicaoMaterial
        Me._RequisicaoPessoal = RequisicaoPessoal
        Me._ReceitaNaoCobrada = ReceitaNaoCobrada
        Me._FKFolhaCofreMovimentoASE = FKFolhaCofreMovimentoASE

    End Sub
    ''' <summary>
    ''' A nested public class, named from outside as DTOFolhaCofreApagada.FCA_Encargo; it groups
    ''' seven values that travel together in the outer _Encargo property.
    ''' </summary>
    Public Class FCA_Encargo
        Public Property _FKRelNecessidades() As Integer
        Public Property _NumeroRelNecessidades() As Integer
        Public Property _FKEncargo() As Integer
        Public Property _NumeroCompromisso() As Integer
        Public Property _NumeroRDF() As Integer
        ''' <summary>
        ''' Held as a String like the other nested dates, so any formatting or conversion happens in
        ''' the code that fills or reads it.
        ''' </summary>
        Public Property _DataAutorizacaoPagamento() As String
        Public Property _NumeroAutorizacaoPag() As Integer

        Public Sub New(FKRelNecessidades As Integer, NumeroRelNecessidades As Integer, FKEncargo As Integer,
                       NumeroCompromisso As Integer, NumeroRDF As Integer, DataAutorizacaoPagamento As String, NumeroAutorizacaoPag As Integer)
            Me._FKRelNecessidades = FKRelNecessidades
            Me._NumeroRelNecessidades = NumeroRelNecessidades
            Me._FKEncargo = FKEncargo
            Me._NumeroCompromisso = NumeroCompromisso
            Me._NumeroRDF = NumeroRDF
            Me._DataAutorizacaoPagamento = DataAutorizacaoPagamento
            Me._NumeroAutorizacaoPag = NumeroAutorizacaoPag
        End Sub
    End Class
    ''' <summary>
    ''' Nested holder for one set of requisition values; the amount is a Double and the date a free
    ''' String, both copied unchanged by the constructor.
    ''' </summary>
    Public Class FCA_ReqMaterial
        Public Property _FKRequisicaoMaterial() As Integer
        Public Property _NumeroRequisicaoMaterial() As Integer
        Public Property _ValorRequisicaoMaterial() As Double
        Public Property _DataRequisicaoMaterial() As String

        Public Sub New(FKRequisicaoMaterial As Integer, NumeroRequisicaoMaterial As Integer,
                        ValorRequisicaoMaterial As Double, DataRequisicaoMaterial As String)
            Me._FKRequisicaoMaterial = FKRequisicaoMaterial
            Me._NumeroRequisicaoMaterial = NumeroRequisicaoMaterial
            Me._ValorRequisicaoMaterial = ValorRequisicaoMaterial
            Me._DataRequisicaoMaterial = DataRequisicaoMaterial
        End Sub
    End Class
    ''' <summary>
    ''' Has the same shape as FCA_ReqMaterial (key, number, Double value, String date) but is a
    ''' separate type, so the two cannot be swapped in the outer constructor.
    ''' </summary>
    Public Class FCA_ReqPessoal
        Public Property _FKRequisicaoPessoal() As Integer
        Public Property _NumeroRequisicaoPessoal() As Integer
        Public Property _ValorRequisicaoPessoal() As Double
        Public Property _DataRequisicaoPessoal() As String

        Public Sub New(FKRequisicaoPessoal As Integer, NumeroRequisicaoPessoal As Integer,
                        ValorRequisicaoPessoal As Double, DataRequisicaoPessoal As String)

            Me._FKRequisicaoPessoal = FKRequisicaoPessoal
            Me._NumeroRequisicaoPessoal = NumeroRequisicaoPessoal
            Me._ValorRequisicaoPessoal = ValorRequisicaoPessoal
            Me._DataRequisicaoPessoal = DataRequisicaoPessoal

        End Sub
    End Class
    ''' <summary>
    ''' Nested holder that carries its own movement-type key in addition to the outer
    ''' _FKTipoMovimentoFolhaCofre; the constructor does not compare or relate the two.
    ''' </summary>
    Public Class FCA_ReceitasNC
        Public Property _FKReceitaNaoCobrada() As Integer
        Public Property _FKTipoMovimentoFolhaCofreASE() As Integer
        Public Property _NumeroReceitaNaoCobrada() As Integer
        Public Property _DataReceitaNaoCobrada() As String
        ''' <summary>
        ''' The NIF, FF and classification values are plain Strings stored without trimming or
        ''' validation.
        ''' </summary>
        Public Property _NIFReceitaNaoCobrada() As String
        Public Property _FFReceitaNaoCobrada() As String
        Public Property _ClassificacaoReceitaNaoCobrada() As String

        Public Sub New(FKReceitaNaoCobrada As Integer, FKTipoMovimentoFolhaCofreASE As Integer,
                        NumeroReceitaNaoCobrada As Integer, DataReceitaNaoCobrada As String, NIFReceitaNaoCobrada As String,
                       FFReceitaNaoCobrada As String, ClassificacaoReceitaNaoCobrada As String)

            Me._FKReceitaNaoCobrada = FKReceitaNaoCobrada
            Me._FKTipoMovimentoFolhaCofreASE = FKTipoMovimentoFolhaCofreASE
            Me._NumeroReceitaNaoCobrada = NumeroReceitaNaoCobrada
            Me._DataReceitaNaoCobrada = DataReceitaNaoCobrada
            Me._NIFReceitaNaoCobrada = NIFReceitaNaoCobrada
            Me._FFReceitaNaoCobrada = FFReceitaNaoCobrada
            Me._ClassificacaoReceitaNaoCobrada = ClassificacaoReceitaNaoCobrada
        End Sub
    End Class
End Class
End Namespace
