' Describes two data objects for a product line on a charge. DTOEncargoProduto keeps current and
' initial quantity, price and VAT values, a SASE-side object and a VAT adjustment.
' ToDTOProdutoEncargoASE copies these values into a new SASE object. DTOEncargoProdutoParaIVA is a
' flat record of the same line with commitment and final-with-VAT amounts. Neither class shares
' state with the other or validates its input. The import does not make the class name
' unambiguous, so the SASE type is always written out in full.
Imports InovarServices.DALDTOsSASE

Namespace DALDTOs
Public Class DTOEncargoProduto
    Public Property PK_EncargoProduto() As Integer
    Public Property FK_Produto() As Integer
    Public Property FK_RelacaoNecessidadesValor() As Integer
    Public Property Numero_RelacaoNecessidades() As Integer
    Public Property Nome_Produto() As String
    Public Property PrecoUnitario_SemIva() As Double
    Public Property FK_Iva() As Integer
    Public Property Valor_Iva() As Double
    Public Property Quantidade_Requisitada() As Double
    Public Property Preco_SemIva() As Double
    Public Property Nota_Credito() As Boolean
    Public Property QuantidadeRequisitada_Inicial() As Double
    Public Property PrecoSemIva_Inicial() As Double
    Public Property FKIva_Inicial() As Integer
    ''' <summary>
    ''' Unlike Valor_Iva, this initial VAT value is a String, and ToDTOProdutoEncargoASE does not
    ''' pass it on.
    ''' </summary>
    Public Property ValorIva_Inicial() As String
#Disable Warning IDE1006 ' Estilos de Nomenclatura
    Public Property NumeroCabimento() As Integer
#Enable Warning IDE1006 ' Estilos de Nomenclatura

    ''' <summary>
    ''' All 19 arguments are positional, and many neighbouring ones share a type (Double, Integer).
    ''' Swapping two of them compiles without error and silently stores wrong values.
    ''' </summary>
    Public Sub New(PKEncargoProduto As Integer, FKProduto As Integer, FKRelacaoNecessidadesValor As Integer, NumeroRelacaoNecessidades As Integer, NomeProduto As String, PrecoUnitarioSemIva As Double, FKIva As Integer, ValorIva As Double, QuantidadeRequisitada As Double, PrecoSemIva As Double, NotaCredito As Boolean, QuantidadeRequisitadaInicial As Double, PrecoSemIvaInicial As Double, FKIvaInicial As Integer, ValorIvaInicial As String, NumeroCabimento As Integer, DtoEncProdutoSASE As InovarServices.DALDTOsSASE.DTOEncargoProduto, ValorAcertoParaIva As Double, GravarAcertoIva As Boolean)
        _PK_EncargoProduto = PKEncargoProduto
        _FK_Produto = FKProduto
        _FK_RelacaoNecessidadesValor = FKRelacaoNecessidadesValor
        _Numero_RelacaoNecessidades = NumeroRelacaoNecessidades
        _Nome_Produto = NomeProduto
        _PrecoUnitario_SemIva = PrecoUnitarioSemIva
        _FK_Iva = FKIva
        _Valor_Iva = ValorIva
        _Quantidade_Requisitada = QuantidadeRequisitada
        _Preco_SemIva = PrecoSemIva
        _Nota_Credito = NotaCredito
        _QuantidadeRequisitada_Inicial = QuantidadeRequisitadaInicial
        _PrecoSemIva_Inicial = PrecoSemIvaInicial
        _FKIva_Inicial = FKIvaInicial
        _ValorIva_Inicial = ValorIvaInicial
        ' Me. is required because the parameter shadows the property of the same name.
        Me.NumeroCabimento = NumeroCabimento
        _DtoEncProdutoSASE = DtoEncProdutoSASE
        _ValorAcertoParaIva = ValorAcertoParaIva
        _GravarAcertoIva = GravarAcertoIva
    End Sub

#Disable Warning IDE1006 ' Estilos de Nomenclatura
    Public Property _DtoEncProdutoSASE() As InovarServices.DALDTOsSASE.DTOEncargoProduto
#Enable Warning IDE1006 ' Estilos de Nomenclatura
#Disable Warning IDE1006 ' Estilos de Nomenclatura
    Public Property _ValorAcertoParaIva() As Double
#Enable Warning IDE1006 ' Estilos de Nomenclatura
#Disable Warning IDE1006 ' Estilos de Nomenclatura
    Public Property _GravarAcertoIva() As Boolean
#Enable Warning IDE1006 ' Estilos de Nomenclatura

    ''' <summary>
    ''' Builds a new SASE object from this line's values in the SASE constructor's order, passing 0
    ''' as the second argument and LEP between Nota_Credito and NumeroCabimento.
    ''' PrecoUnitario_SemIva, ValorIva_Inicial and the stored _DtoEncProdutoSASE are not used here.
    ''' </summary>
    Public Function ToDTOProdutoEncargoASE(LEP As DTOEntradaProdutoEntradaArmazem) As InovarServices.DALDTOsSASE.DTOEncargoProduto
        Return New InovarServices.DALDTOsSASE.DTOEncargoProduto(PK_EncargoProduto, 0, FK_Produto, FK_RelacaoNecessidadesValor, _Numero_RelacaoNecessidades, Nome_Produto, FK_Iva, Valor_Iva, Quantidade_Requisitada, Preco_SemIva, Nota_Credito, LEP, NumeroCabimento, QuantidadeRequisitada_Inicial, PrecoSemIva_Inicial, FKIva_Inicial, _ValorAcertoParaIva, _GravarAcertoIva)
    End Function


End Class


''' <summary>
''' Every property here has a leading underscore and is set only by the constructor. Unlike
''' DTOEncargoProduto, it has no conversion method.
''' </summary>
Public Class DTOEncargoProdutoParaIVA

#Disable Warning IDE1006 ' Estilos de Nomenclatura
    Public Property _PKEncargoProduto() As Integer
    Public Property _FKProduto() As Integer
    Public Property _NomeProduto() As String
    Public Property _FKRelacaoNecessidadesValor() As Integer
    Public Property _NumeroRelacaoNecessidades() As Integer
    Public Property _NumeroCabimento() As Integer
    Public Property _ValorCabimento() As Double
    Public Property _QuantidadeRequisitada() As Double
    Public Property _ValorFinalComIvaInicial() As Double
    Public Property _ValorSemIva() As Double
    Public Property _FKIva() As Integer
    Public Property _ValorIva() As Double
    Public Property _ValorFinalComIva() As Double
    Public Property _NotaCredito() As Boolean
    Public Property _CabimentoDisponivel() As Double
    Public Property _EncerrarCabimento() As Boolean
    Public Property _ValorAcerto As Double
    Public Property _ZerarAcerto As Boolean
#Enable Warning IDE1006 ' Estilos de Nomenclatura


    ''' <summary>
    ''' Parameters follow the property order above. NomeProduto comes third here but fifth in
    ''' DTOEncargoProduto, so code that maps between the two must reorder it.
    ''' </summary>
    Public Sub New(PKEncargoProduto As Integer, FKProduto As Integer, NomeProduto As String, FKRelacaoNecessidadesValor As Integer, NumeroRelacaoNecessidades As Integer, NumeroCabimento As Integer, ValorCabimento As Double, QuantidadeRequisitada As Double, ValorFinalComIvaInicial As Double, ValorSemIva As Double, FKIva As Integer, ValorIva As Double, ValorFinalComIva As Double, NotaCredito As Boolean, CabimentoDisponivel As Double, EncerrarCabimento As Boolean, ValorAcerto As Double, ZerarAcerto As Boolean)
        _PKEncargoProduto = PKEncargoProduto
        _FKProduto = FKProduto
        _NomeProduto = NomeProduto
        _FKRelacaoNecessidadesValor = FKRelacaoNecessidadesValor
        _NumeroRelacaoNecessidades = NumeroRelacaoNecessidades
        _NumeroCabimento = NumeroCabimento
        _ValorCabimento = ValorCabimento
        _QuantidadeRequisitada = QuantidadeRequisitada
        _ValorFinalComIvaInicial = ValorFinalComIvaInicial
        _ValorSemIva = ValorSemIva
        _FKIva = FKIva
        _ValorIva = ValorIva
        _ValorFinalComIva = ValorFinalComIva
        _NotaCredito = NotaCredito
        _CabimentoDisponivel = CabimentoDisponivel
        _EncerrarCabimento = EncerrarCabimento
        _ValorAcerto = ValorAcerto
        _ZerarAcerto = ZerarAcerto
    End Sub

End Class
End Namespace
