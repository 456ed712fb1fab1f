' Holds one row of an opening-balance reconciliation: a caption, the amount under the previous
' standard and seven adjustment columns, with SNCAP derived as their rounded sum. Detail rows are
' filled through the constructor. Total rows are constructed and then have their eight stored
' amounts overwritten by CalculaTotalPorListaTipos or CalculaTotalPorListaCodigos, which sum
' matching rows of a list. SNCAP is computed on every read, so it follows those totals without
' being recalculated.
Imports ContabilidadeDAL.DAL

Namespace DALDTOs
Public Class DTOReconcBalancoAbertura

    Property Rubrica As String
    Property ValoresConformeNormativoAnterior As Double
    ReadOnly Property SNCAP As Double
        Get
            ' Example: previous 1000, Reconhecimento 50, Desreconhecimento -20 and the other
            ' columns 0 give 1030.
            Return UtilService.Arredonda(ValoresConformeNormativoAnterior + Reconhecimento + Desreconhecimento + CriterioMensuracao + ImparidadesReversoes + Outros + Erros + Reclassificacoes, 2)
        End Get

    End Property
    Property Reconhecimento As Double
    Property Desreconhecimento As Double
    Property CriterioMensuracao As Double
    Property ImparidadesReversoes As Double
    Property Outros As Double
    Property Erros As Double
    Property Reclassificacoes As Double
    ''' <summary>
    ''' RubricaNegrito and NaoMostrarValor are not set by the constructor, so they stay False until
    ''' assigned.
    ''' </summary>
    Property RubricaNegrito As Boolean


    Property CodigoLinha As String
    Property Tipo As SNCMapaBalanco.TipoLinha
    Property NaoMostrarValor As Boolean
    Public Sub New(ByVal Rubrica As String, ByVal ValoresConformeNormativoAnterior As Double, ByVal Reconhecimento As Double, Desreconhecimento As Double, CriterioMensuracao As Double,
                   ByVal ImparidadesReversoes As Double, ByVal Outros As Double, ByVal Erros As Double,
                   ByVal Reclassificacoes As Double, ByVal CodigoLinha As String, ByVal Tipo As SNCMapaBalanco.TipoLinha)
        Me.Rubrica = Rubrica
        Me.ValoresConformeNormativoAnterior = ValoresConformeNormativoAnterior
        Me.Reconhecimento = Reconhecimento
        Me.Desreconhecimento = Desreconhecimento
        Me.CriterioMensuracao = CriterioMensuracao
        Me.ImparidadesReversoes = ImparidadesReversoes
        Me.Outros = Outros
        Me.Erros = Erros
        Me.Reclassificacoes = Reclassificacoes
        Me.CodigoLinha = CodigoLinha
        Me.Tipo = Tipo
    End Sub

    ''' <summary>
    ''' The CodigoLinha argument is not used, and the row keeps its own CodigoLinha, Rubrica and
    ''' Tipo. ListaDados is only read. If no row matches, every amount becomes 0. If this row is
    ''' itself in the list and matches, its previous amounts are part of each sum.
    ''' </summary>
    Public Sub CalculaTotalPorListaTipos(ByVal CodigoLinha As String, ByRef ListaDados As List(Of DTOReconcBalancoAbertura), ByVal LstTipos As List(Of SNCMapaBalanco.TipoLinha))

        ' Example: matching rows with Reconhecimento 10.004 and 5.003 sum to 15.007, which is
        ' stored as 15.01.
        Dim dados As List(Of DTOReconcBalancoAbertura) = ListaDados.FindAll(Function(x) LstTipos.Contains(x.Tipo))

        Me.ValoresConformeNormativoAnterior = UtilService.Arredonda(dados.Sum(Function(x) x.ValoresConformeNormativoAnterior), 2)
        Me.Reconhecimento = UtilService.Arredonda(dados.Sum(Function(x) x.Reconhecimento), 2)
        Me.Desreconhecimento = UtilService.Arredonda(dados.Sum(Function(x) x.Desreconhecimento), 2)
        Me.CriterioMensuracao = UtilService.Arredonda(dados.Sum(Function(x) x.CriterioMensuracao), 2)
        Me.ImparidadesReversoes = UtilService.Arredonda(dados.Sum(Function(x) x.ImparidadesReversoes), 2)
        Me.Outros = UtilService.Arredonda(dados.Sum(Function(x) x.Outros), 2)
        Me.Erros = UtilService.Arredonda(dados.Sum(Function(x) x.Erros), 2)
        Me.Reclassificacoes = UtilService.Arredonda(dados.Sum(Function(x) x.Reclassificacoes), 2)

    End Sub

    ''' <summary>
    ''' Works like CalculaTotalPorListaTipos, but selects rows whose CodigoLinha is in
    ''' LstCodigosLinha. List.Contains compares the strings exactly, so case and spacing must match.
    ''' </summary>
    Public Sub CalculaTotalPorListaCodigos(ByVal CodigoLinha As String, ByRef ListaDados As List(Of DTOReconcBalancoAbertura), ByVal LstCodigosLinha As List(Of String))

        Dim dados As List(Of DTOReconcBalancoAbertura) = ListaDados.FindAll(Function(x) LstCodigosLinha.Contains(x.CodigoLinha))

        Me.ValoresConformeNormativoAnterior = UtilService.Arredonda(dados.Sum(Function(x) x.ValoresConformeNormativoAnterior), 2)
        Me.Reconhecimento = UtilService.Arredonda(dados.Sum(Function(x) x.Reconhecimento), 2)
        Me.Desreconhecimento = UtilService.Arredonda(dados.Sum(Function(x) x.Desreconhecimento), 2)
        Me.CriterioMensuracao = UtilService.Arredonda(dados.Sum(Function(x) x.CriterioMensuracao), 2)
        Me.ImparidadesReversoes = UtilService.Arredonda(dados.Sum(Function(x) x.ImparidadesReversoes), 2)
        Me.Outros = UtilService.Arredonda(dados.Sum(Function(x) x.Outros), 2)
        Me.Erros = UtilService.Arredonda(dados.Sum(Function(x) x.Erros), 2)
        Me.Reclassificacoes = UtilService.Arredonda(dados.Sum(Function(x) x.Reclassificacoes), 2)

    End Sub
End Class
End Namespace
