' Stands in for the SNCOrcamentoService members its callers use that the first commit does not hold.
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
    Partial Public Class SNCOrcamentoService

        ''' <summary>
        ''' Initial expense budget postings of a line, as made by
        ''' ContasOrcamentoService.CreateLancamentosPOCOrcamentoDespesaInicial. The postings are left in
        ''' LRegistos, which is also returned.
        ''' </summary>
        Private Function CreateLancamentosPOCOrcamentoDespesaInicial_2018(IDEscola As Integer, Ano As Integer, DataLancamento As Date, Valor As Double, IDFF As Integer, IDAtiv As Integer,
                                                                          FKClassif As Integer, Classif As String, LRegistos As List(Of DTOLancamentoContaPOC)) As List(Of DTOLancamentoContaPOC)
            Dim L As List(Of DTOLancamentoContaPOC) = New ContasOrcamentoService().CreateLancamentosPOCOrcamentoDespesaInicial(IDEscola, Ano, DataLancamento, Valor, IDFF, IDAtiv, FKClassif, Classif, LRegistos)
            If L IsNot LRegistos Then
                LRegistos.Clear()
                LRegistos.AddRange(L)
            End If
            Return LRegistos
        End Function

        ''' <summary>
        ''' Expense budget reinforcement postings, as made by
        ''' ContasOrcamentoService.CreateLancamentosPOCOrcamentoDespesaReforco.
        ''' </summary>
        Private Function CreateLancamentosPOCOrcamentoDespesaReforco_2018(IDEscola As Integer, Ano As Integer, DataLancamento As Date, Valor As Double, IDFF As Integer, NumFF As String, IDAtiv As Integer, NumAtiv As String,
                                                                          FKClassif As Integer, Classif As String, LRegistos As List(Of DTOLancamentoContaPOC)) As List(Of DTOLancamentoContaPOC)
            Return New ContasOrcamentoService().CreateLancamentosPOCOrcamentoDespesaReforco(IDEscola, Ano, DataLancamento, Valor, IDFF, NumFF, IDAtiv, NumAtiv, FKClassif, Classif, LRegistos)
        End Function

        ''' <summary>
        ''' Expense budget annulment postings, as made by
        ''' ContasOrcamentoService.CreateLancamentosPOCOrcamentoDespesaAnulacao.
        ''' </summary>
        Private Function CreateLancamentosPOCOrcamentoDespesaAnulacao_2018(IDEscola As Integer, Ano As Integer, DataLancamento As Date, Valor As Double, IDFF As Integer, NumFF As String, IDAtiv As Integer, NumAtiv As String,
                                                                           FKClassif As Integer, Classif As String, LRegistos As List(Of DTOLancamentoContaPOC)) As List(Of DTOLancamentoContaPOC)
            Return New ContasOrcamentoService().CreateLancamentosPOCOrcamentoDespesaAnulacao(IDEscola, Ano, DataLancamento, Valor, IDFF, NumFF, IDAtiv, NumAtiv, FKClassif, Classif, LRegistos)
        End Function

        ''' <summary>
        ''' Initial revenue budget postings of a line, as made by
        ''' ContasOrcamentoService.CreateLancamentosPOCOrcamentoReceitaInicial. The postings are left in
        ''' LRegistos, which is also returned.
        ''' </summary>
        Private Function CreateLancamentosPOCOrcamentoReceitaInicial_2018(DataLancamento As Date, Valor As Double, NumFF As String, FKReceitaEstado As Integer, Rubrica As String,
                                                                          LRegistos As List(Of DTOLancamentoContaPOC)) As List(Of DTOLancamentoContaPOC)
            Dim L As List(Of DTOLancamentoContaPOC) = New ContasOrcamentoService().CreateLancamentosPOCOrcamentoReceitaInicial(DataLancamento, Valor, NumFF, FKReceitaEstado, Rubrica, LRegistos)
            If L IsNot LRegistos Then
                LRegistos.Clear()
                LRegistos.AddRange(L)
            End If
            Return LRegistos
        End Function

    End Class
End Namespace
