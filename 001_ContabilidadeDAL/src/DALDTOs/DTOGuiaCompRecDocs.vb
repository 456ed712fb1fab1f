' A plain data holder: the constructor copies its ten arguments into properties without validating
' or deriving anything, and the argument order differs from the property order.
Namespace DALDTOs
''' <summary>
''' Todos Pagamos "Rubrica"
'''  EXCETO UM: Reposições - A SUA rubrica de pagamento É A "ReposicaoContabilidade"
''' </summary>
Public Class DTOGuiaCompRecDocs
    Public Sub New(Pk As Integer, FK_GuiaCompRec As Integer, FK_GuiaCompRecDesc As Integer, FF As String, ByVal FkRubrica As Integer, DataLiq As Date, Valor As Double, Descricao As String, FkFolhaCofre As Integer, ByVal FkRubricaContabilidade As Integer)
        Me.FK_GuiaCompRecDesc = FK_GuiaCompRecDesc
        Me.FF = FF
        ' The argument FkRubrica is stored in FkRubricaSaldoIni, not in a property of its own
        ' name.
        Me.FkRubricaSaldoIni = FkRubrica
        Me.DataLiq = DataLiq
        Me.Valor = Valor
        Me.Pk = Pk
        Me.Descricao = Descricao
        Me.FK_GuiaCompRec = FK_GuiaCompRec
        Me.FkFolhaCofre = FkFolhaCofre
        ' FkRubricaContabilidade lands in the public property _FkRubricaContabilidade, so callers
        ' read it under the underscored name.
        Me._FkRubricaContabilidade = FkRubricaContabilidade

    End Sub

    Public Property Pk As Integer
    Public Property FK_GuiaCompRecDesc As Integer
    Public Property FF As String
    Public Property FkRubricaSaldoIni As Integer
    Public Property DataLiq As Date
    Public Property Valor As Double
    Public Property Descricao As String
    Public Property FK_GuiaCompRec As Integer

    Public Property FkFolhaCofre As Integer
    Public Property _FkRubricaContabilidade As Integer

End Class

End Namespace
