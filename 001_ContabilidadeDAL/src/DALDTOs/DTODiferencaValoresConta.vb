' Sets two debit/credit pairs for one account side by side, Debito/Credito against
' Debito2/Credito2. The differences are recomputed on every read.
Namespace DALDTOs
Public Class DTODiferencaValoresConta

    Public Property Conta As String
    Public Property DescricaoConta As String
    Public Property Debito As Double
    Public Property Credito As Double
    Public Property Debito2 As Double
    Public Property Credito2 As Double

    ''' <summary>
    ''' The result is Debito minus Debito2, rounded to two decimals by UtilService.Arredonda. For
    ''' example, 100.456 and 50.2 give 50.256, shown as 50.26. A positive value means Debito is
    ''' larger.
    ''' </summary>
    Public ReadOnly Property DiferencaDeb As Double
        Get
            Return ContabilidadeDAL.DAL.UtilService.Arredonda(Me.Debito - Me.Debito2, 2)
        End Get
    End Property

    ''' <summary>
    ''' The same rule applies to the credit pair.
    ''' </summary>
    Public ReadOnly Property DiferencaCred As Double
        Get
            Return ContabilidadeDAL.DAL.UtilService.Arredonda(Me.Credito - Me.Credito2, 2)
        End Get
    End Property

    Public Sub New(ByVal Conta As String, ByVal DescricaoConta As String,
                    ByVal Debito As Double, ByVal Credito As Double,
                    ByVal Debito2 As Double, ByVal Credito2 As Double)
        Me.Conta = Conta
        Me.DescricaoConta = DescricaoConta
        Me.Debito = Debito
        Me.Credito = Credito
        Me.Debito2 = Debito2
        Me.Credito2 = Credito2
    End Sub

End Class
End Namespace
