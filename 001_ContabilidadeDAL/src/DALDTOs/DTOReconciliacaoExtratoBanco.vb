' Carries one bank statement line: its date, description and amount, the balance after it, whether
' it is already associated, its key and an SNC account. All values come from the constructor.
Namespace DALDTOs
Public Class DTOReconciliacaoExtratoBanco
    Public Property _DataMovimento As Date
    Public Property _DescricaoMovimento As String
    Public Property _Movimento As Double
    Public Property _SaldoAposMovimento As Double
    ''' <summary>
    ''' Constructor sets it from JaAssociado, and _PKLinha from PKLinha.
    ''' </summary>
    Public Property _JaAssociado As Boolean
    Public Property _PKLinha As Integer

    Public Property _ContaSNC As String

    Public Sub New(ByVal DataMovimento As Date, ByVal DescricaoMovimento As String, ByVal Movimento As Double,
                   ByVal SaldoAposMovimento As Double, JaAssociado As Boolean, ByVal PKLinha As Integer, ByVal ContaSNC As String)
        Me._DataMovimento = DataMovimento
        Me._DescricaoMovimento = DescricaoMovimento
        Me._Movimento = Movimento
        Me._SaldoAposMovimento = SaldoAposMovimento
        Me._JaAssociado = JaAssociado
        Me._PKLinha = PKLinha
        Me._ContaSNC = ContaSNC
    End Sub
End Class
End Namespace
