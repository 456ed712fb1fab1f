' Describes one balance-sheet line: a type, title, subtitle and POC account with its description.
' It then holds six amounts, the AB, AP and AL columns for the current and prior year, followed by
' six subtotal amounts in the same layout beside the _MostraSubTotal flag. The constructor copies
' its nineteen arguments one to one into the properties and computes nothing. Any relation between
' columns, or between values and subtotals, has to come from whoever builds the instance.
Namespace DALDTOs
Public Class DTOBalancoPOCRegisto

#Region "Propriedades"
    Public Property _PKRegisto As Integer
    Public Property _TipoRegisto As String
    Public Property _TituloRegisto As String
    Public Property _SubTituloRegisto As String
    Public Property _ContaPOC As String
    Public Property _DescricaoContaPOC As String

    Public Property _ValorAno_AB As Double
    Public Property _ValorAno_AP As Double
    Public Property _ValorAno_AL As Double
    Public Property _ValorAnoAnterior_AB As Double
    Public Property _ValorAnoAnterior_AP As Double
    Public Property _ValorAnoAnterior_AL As Double

    ''' <summary>
    ''' The flag is stored as given. Nothing here zeroes the six subtotal fields when it is False,
    ''' so they keep whatever values were passed.
    ''' </summary>
    Public Property _MostraSubTotal As Boolean
    Public Property _SubTotalAno_AB As Double
    Public Property _SubTotalAno_AP As Double
    Public Property _SubTotalAno_AL As Double
    Public Property _SubTotalAnoAnterior_AB As Double
    Public Property _SubTotalAnoAnterior_AP As Double
    Public Property _SubTotalAnoAnterior_AL As Double
#End Region

#Region "Construtor"
    ''' <summary>
    ''' Parameter names drop the underscore of the property they fill, so ValorAnoAB sets
    ''' _ValorAno_AB. Arguments are positional, so the twelve amounts must follow the current-year
    ''' then prior-year order, each in AB, AP, AL order.
    ''' </summary>
    Public Sub New(PKRegisto As Integer,
                   TipoRegisto As String,
                   TituloRegisto As String,
                   SubTituloRegisto As String,
                   ContaPOC As String,
                   DescricaoContaPOC As String,
                   ValorAnoAB As Double,
                   ValorAnoAP As Double,
                   ValorAnoAL As Double,
                   ValorAnoAnteriorAB As Double,
                   ValorAnoAnteriorAP As Double,
                   ValorAnoAnteriorAL As Double,
                   MostraSubTotal As Boolean,
                   SubTotalAnoAB As Double,
                   SubTotalAnoAP As Double,
                   SubTotalAnoAL As Double,
                   SubTotalAnoAnteriorAB As Double,
                   SubTotalAnoAnteriorAP As Double,
                   SubTotalAnoAnteriorAL As Double)

        _PKRegisto = PKRegisto
        _TipoRegisto = TipoRegisto
        _TituloRegisto = TituloRegisto
        _SubTituloRegisto = SubTituloRegisto
        _ContaPOC = ContaPOC
        _DescricaoContaPOC = DescricaoContaPOC

        _ValorAno_AB = ValorAnoAB
        _ValorAno_AP = ValorAnoAP
        _ValorAno_AL = ValorAnoAL
        _ValorAnoAnterior_AB = ValorAnoAnteriorAB
        _ValorAnoAnterior_AP = ValorAnoAnteriorAP
        _ValorAnoAnterior_AL = ValorAnoAnteriorAL

        _MostraSubTotal = MostraSubTotal
        _SubTotalAno_AB = SubTotalAnoAB
        _SubTotalAno_AP = SubTotalAnoAP
        _SubTotalAno_AL = SubTotalAnoAL
        _SubTotalAnoAnterior_AB = SubTotalAnoAnteriorAB
        _SubTotalAnoAnterior_AP = SubTotalAnoAnteriorAP
        _SubTotalAnoAnterior_AL = SubTotalAnoAnteriorAL
    End Sub
#End Region
End Class
End Namespace
