' Links a key to an account string and a school or grouping id, all set through the single
' constructor.
Namespace DALDTOs
Public Class DTOAseContaSetor
    Public Property PkAseConta As Integer
    Public Property Conta As String
    Public Property IdEscolaAgrup As Integer
    Public Sub New(PkAseConta As Integer, Conta As String, IdEscolaAgrup As Integer)
        Me.Conta = Conta
        Me.IdEscolaAgrup = IdEscolaAgrup
        Me.PkAseConta = PkAseConta
    End Sub

    ''' <summary>
    ''' The nested class pairs a description with a student count. It holds no reference to an outer
    ''' DTOAseContaSetor.
    ''' </summary>
    Public Class DadosEscolaAlunos
        Public Property Descricao As String
        Public Property NumAlunos As Integer
        Public Sub New(Descricao As String, NumAlunos As Integer)
            Me.Descricao = Descricao
            Me.NumAlunos = NumAlunos
        End Sub
    End Class
End Class
End Namespace
