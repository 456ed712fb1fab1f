' Holds one row with the same text fields as DTOTransfSubsidiosConcedidos plus Receita amounts,
' and also stores a FormatacaoTexto and an OcultarValores flag for whoever renders the row.
' CalculaLinhaTotais builds a totals row from a list of these rows. TemValores tells whether a row
' carries any nonzero amount.
Imports ContabilidadeDAL.DAL
Imports System.Security.Cryptography

Namespace DALDTOs
    Public Class DTOTransfSubsidiosRecebidos

        Public Property TipoReceita As String
        Public Property DisposicoesLegais As String
        Public Property Finalidade As String
        Public Property EntidadeFinanciadora As String
        Public Property ReceitaPrevista As Double
        Public Property ReceitaRecebida As Double
        Public Property ReceitaPrevistaNaoRecebida As Double
        Public Property DevolucaoSubsidiosExercicio As Double
        Public Property Observacoes As String
        Public Property NIF As String
        Public Property Rubrica As String
        Public Property FormatoRelatorio As FormatacaoTexto
        Public Property OcultarValores As Boolean

        ''' <summary>
        ''' The constructor takes OcultarValores before FormatoRelatorio and stores the amounts
        ''' unrounded.
        ''' </summary>
        Public Sub New(TipoReceita As String, DisposicoesLegais As String, Finalidade As String, EntidadeFinanciadora As String,
                       ReceitaPrevista As Double, ReceitaRecebida As Double, ReceitaPrevistaNaoRecebida As Double, DevolucaoSubsidiosExercicio As Double,
                       Observacoes As String, NIF As String, Rubrica As String, OcultarValores As Boolean, FormatoRelatorio As FormatacaoTexto)

            Me.TipoReceita = TipoReceita
            Me.DisposicoesLegais = DisposicoesLegais
            Me.Finalidade = Finalidade
            Me.EntidadeFinanciadora = EntidadeFinanciadora

            Me.ReceitaPrevista = ReceitaPrevista
            Me.ReceitaRecebida = ReceitaRecebida
            Me.ReceitaPrevistaNaoRecebida = ReceitaPrevistaNaoRecebida
            Me.DevolucaoSubsidiosExercicio = DevolucaoSubsidiosExercicio
            Me.Observacoes = Observacoes
            Me.NIF = NIF
            Me.Rubrica = Rubrica
            Me.OcultarValores = OcultarValores
            Me.FormatoRelatorio = FormatoRelatorio
        End Sub


        ''' <summary>
        ''' Returns True when ReceitaPrevista, ReceitaRecebida, ReceitaPrevistaNaoRecebida or
        ''' DevolucaoSubsidiosExercicio is not exactly zero, and False when all four are zero.
        ''' </summary>
        Function TemValores() As Boolean
            Return Not (Me.ReceitaPrevista = 0 AndAlso Me.ReceitaRecebida = 0 AndAlso Me.ReceitaPrevistaNaoRecebida = 0) OrElse Not (Me.DevolucaoSubsidiosExercicio = 0)
        End Function

        ''' <summary>
        ''' The text and flag arguments go straight into the totals row rather than coming from Lst,
        ''' so the caller supplies the labels. An empty Lst leaves all four sums at zero, and a
        ''' Nothing Lst throws at the For Each.
        ''' </summary>
        Public Shared Function CalculaLinhaTotais(TipoReceita As String, DisposicoesLegais As String, Finalidade As String, EntidadeFinanciadora As String,
                                                  Observacoes As String, NIF As String, Rubrica As String, OcultarValores As Boolean, FormatoRelatorio As FormatacaoTexto,
                                                  Lst As List(Of DTOTransfSubsidiosRecebidos)) As DTOTransfSubsidiosRecebidos

            Dim Totalreceitaprev As Double = 0
            Dim TotalreceitaRec As Double = 0
            Dim TotalreceitaPrevNaoRec As Double = 0
            Dim TotalDevolucao As Double = 0

            ' Items are summed unrounded, and each total goes through UtilService.Arredonda with 2
            ' only at the end. For example, 1.004 + 1.004 reaches that call as 2.008 rather than
            ' as two values already rounded.
            For Each itm In Lst
                Totalreceitaprev += itm.ReceitaPrevista
                TotalreceitaRec += itm.ReceitaRecebida
                TotalreceitaPrevNaoRec += itm.ReceitaPrevistaNaoRecebida
                TotalDevolucao += itm.DevolucaoSubsidiosExercicio
            Next

            Return New DTOTransfSubsidiosRecebidos(TipoReceita, DisposicoesLegais, Finalidade, EntidadeFinanciadora, UtilService.Arredonda(Totalreceitaprev, 2), UtilService.Arredonda(TotalreceitaRec, 2),
                                                   UtilService.Arredonda(TotalreceitaPrevNaoRec, 2), UtilService.Arredonda(TotalDevolucao, 2),
                                                   Observacoes, NIF, Rubrica, OcultarValores, FormatoRelatorio)
        End Function
    End Class
End Namespace
