' Holds one SASE revenue line: the sector key and name, subsector code, internal code, a proposal
' number, a revenue key, a movement-type key, the revenue classification text and the amount. The
' constructor copies all ten arguments into public auto-properties unchanged.
Namespace DALDTOs
Public Class DTOGuiaReceitaSASE

#Region "Constructores"

    ''' <summary>
    ''' Callers pass the arguments by position, so the mixed Integer and String parameters must stay
    ''' in this order.
    ''' </summary>
    Public Sub New(PKGuiaReceitaSASE As Integer, FKSetorASE As Integer, NomeSetorAse As String, CodigoSubSetorAse As String, CodigoInterno As Integer, NumPropDREASE As Integer, FKReceitaNC As Integer, FKTipoMovimentoFolhaCofreASE As Integer, ClassificacaoReceita As String, Valor As Double)
        _PKGuiaReceitaSASE = PKGuiaReceitaSASE
        _FKSetorASE = FKSetorASE
        _NomeSetorAse = NomeSetorAse
        _CodigoSubSetorAse = CodigoSubSetorAse
        _CodigoInterno = CodigoInterno
        _NumPropDREASE = NumPropDREASE
        _FKReceitaNC = FKReceitaNC
        _FKTipoMovimentoFolhaCofreASE = FKTipoMovimentoFolhaCofreASE
        _ClassificacaoReceita = ClassificacaoReceita
        _Valor = Valor
    End Sub

#End Region 'Contrutores

#Region "Propriedades"

    Public Property _PKGuiaReceitaSASE As Integer
    Public Property _FKSetorASE As Integer
    Public Property _NomeSetorAse As String
    ''' <summary>
    ''' This code is kept as text, while CodigoInterno below is an Integer.
    ''' </summary>
    Public Property _CodigoSubSetorAse As String
    Public Property _CodigoInterno As Integer
    Public Property _NumPropDREASE As Integer
    Public Property _FKReceitaNC As Integer
    Public Property _FKTipoMovimentoFolhaCofreASE As Integer
    Public Property _ClassificacaoReceita As String
    Public Property _Valor As Double
#End Region 'Propriedades

End Class
End Namespace
