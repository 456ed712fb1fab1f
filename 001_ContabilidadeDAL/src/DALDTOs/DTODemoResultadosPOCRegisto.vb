' Holds one result line: a numeric key, a type label, an account code, and two amounts, one for
' the year and one for the previous year, each stored exactly as the constructor receives it.
Namespace DALDTOs
    Public Class DTODemoResultadosPOCRegisto

        Public Property _PKRegisto As Integer
        Public Property _TipoRegisto As String
        Public Property _ContaPOC As String
        Public Property _ValorAno As Double
        Public Property _ValorAnoAnterior As Double

        Public Sub New(ByVal PKRegisto As Integer, ByVal TipoRegisto As String, ByVal ContaPOC As String, ByVal ValorAno As Double, ByVal ValorAnoAnterior As Double)

            _PKRegisto = PKRegisto
            _TipoRegisto = TipoRegisto
            _ContaPOC = ContaPOC
            _ValorAno = ValorAno
            _ValorAnoAnterior = ValorAnoAnterior
        End Sub
    End Class

End Namespace
