' Describes one expense record for a school year, with nested Detalhes rows that each hold a
' single amount, payment date and related keys. Both constructors only copy their arguments into
' properties, and DaAnoLetivoTexto turns the stored start year into a two-year label.
Imports MilaLia.Core.Extensions

Namespace DALDTOs
Public Class DTODespesaAluno

    Public Property Pk_DespesaAluno As Integer
    Public Property Descricao As String
    Public Property Observacoes As String
    Public Property FkDescricaoDespesa As Integer
    Public Property AnoLetivo As Integer
    Public Property DescricaoDesp As String

    ''' <summary>
    ''' Arguments are positional: descricao and descricaoDespesa are adjacent strings, so swapping
    ''' them still compiles but fills the wrong properties.
    ''' </summary>
    Public Sub New(ByVal idDespesa As Integer, idDescricaoDespesa As Integer, ByVal descricao As String, descricaoDespesa As String, ByVal observacoes As String, ByVal anoLetivo As Integer)
        Me.Pk_DespesaAluno = idDespesa
        Me.FkDescricaoDespesa = idDescricaoDespesa
        Me.Observacoes = observacoes
        Me.Descricao = descricao
        Me.AnoLetivo = anoLetivo
        Me.DescricaoDesp = descricaoDespesa
    End Sub

    Public Function DaAnoLetivoTexto() As String
        ' Right receives AnoLetivo + 1 converted to text and keeps its last two characters. For
        ' example, 2023 gives "2023/24" and 2099 gives "2099/00".
        Return Me.AnoLetivo.ToString & "/" & Right(Me.AnoLetivo + 1, 2)
    End Function

    Public Class Detalhes
        Public Property Pk_DespesaAlunoValor As Integer
        Public Property Fk_DespesaAluno As Integer
        Public Property Processo As Integer
        Public Property Nome As String
        Public Property Valor As Double
        Public Property RDF As Integer
        Public Property AnoTurma As String
        Public Property FkAluno As Integer
        Public Property FkEncargo As Integer
        Public Property FkFornecedorAluno As Integer
        Public Property DataPagamento As DateTime
        ''' <summary>
        ''' fkDespesaAluno is the second parameter even though it is assigned last, so callers must
        ''' follow the parameter list, not the assignment order.
        ''' </summary>
        Public Sub New(pkDespesaValor As Integer, fkDespesaAluno As Integer, processo As Integer, nome As String, valor As Double, rdf As Integer, anoTurma As String, fkAluno As Integer, fkEncargo As Integer, fkFornecedorAluno As Integer, dataPagamento As DateTime)
            Me.Pk_DespesaAlunoValor = pkDespesaValor
            Me.Processo = processo
            Me.Nome = nome
            Me.Valor = valor
            Me.RDF = rdf
            Me.AnoTurma = anoTurma
            Me.FkAluno = fkAluno
            Me.FkEncargo = fkEncargo
            Me.FkFornecedorAluno = fkFornecedorAluno
            Me.DataPagamento = dataPagamento
            Me.Fk_DespesaAluno = fkDespesaAluno
        End Sub
    End Class
End Class
End Namespace
