' Bundles a commitment, its requisition, supplier keys, a list of DTOEncargo detail rows and a
' total into one summary record. Dates are kept as strings.
Namespace DALDTOs
Public Class DtoEncargoSimplificado
#Disable Warning IDE1006 ' Estilos de Nomenclatura
    Public Property _NumeroCompromisso() As Integer
    Public Property _DataCompromisso() As String
    Public Property _FKFornecedor() As Integer
    Public Property _NumeroRequisicao() As Integer
    Public Property _DataRequisicao() As String
    Public Property _ValorTotal() As Double
    ''' <summary>
    ''' ValorTotal is stored as given and is not derived from these rows, so it can disagree with
    ''' their sum.
    ''' </summary>
    Public Property _DetalhesEncargo() As List(Of DTOEncargo)
    ''' <summary>
    ''' Three separate supplier keys are kept, one in each of these properties and _FKFornecedor.
    ''' </summary>
    Public Property _FKFornecedorAluno() As Integer
    Public Property _FKFornecedorPessoal() As Integer
#Enable Warning IDE1006 ' Estilos de Nomenclatura

    Public Sub New(NumeroCompromisso As Integer,
                   DataCompromisso As String,
                   FKFornecedor As Integer,
                   NumeroRequisicao As Integer,
                   DataRequisicao As String,
                   DetalhesEncargo As List(Of DTOEncargo),
                   ValorTotal As Double,
                   FKFornecedorAluno As Integer,
                   FKFornecedorPessoal As Integer)
        _NumeroCompromisso = NumeroCompromisso
        _DataCompromisso = DataCompromisso
        _FKFornecedor = FKFornecedor
        _NumeroRequisicao = NumeroRequisicao
        _DataRequisicao = DataRequisicao
        ' The caller's list object itself is stored, so later additions or removals made through
        ' either reference are seen by both.
        _DetalhesEncargo = DetalhesEncargo
        _ValorTotal = ValorTotal
        _FKFornecedorAluno = FKFornecedorAluno
        _FKFornecedorPessoal = FKFornecedorPessoal
    End Sub

End Class
End Namespace
