' Members of ImpressoesService, written from their callers.
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
Partial Public Class ImpressoesService

    ''' <summary>
    ''' Mapa C054 (relação dos documentos de receita e despesa da folha de cofre por coluna): uma linha por rubrica da lista com o
    ''' total a débito da coluna (ColunaDebito, ex. "D6") em Total e o total a crédito (ColunaCredito, ex. "C6") em TotalS, das linhas
    ''' da folha de cofre do ano até ao fim do mês cuja rubrica é a da linha. Derivado de MapaConsultoriaService e das somas por
    ''' Coluna_Caixa de TribunalContasService.5. UsaASE e o último argumento não mudam a leitura da folha de cofre da escola.
    ''' </summary>
    Public Function ImprimirMapaC054(IdEscola As Integer, AnoEconomico As Integer, Mes As Integer, ListaRubricas As List(Of DTOColunas), Coluna As Integer,
                                     ColunaCredito As String, ColunaDebito As String, UsaASE As Boolean, Opcao As Integer) As DataTable
        Dim dt As New DataTable
        dt.Columns.Add("Coluna", GetType(Integer))
        dt.Columns.Add("Rubrica", GetType(String))
        dt.Columns.Add("Descricao", GetType(String))
        dt.Columns.Add("Total", GetType(Double))
        dt.Columns.Add("TotalS", GetType(Double))

        Dim DataInicio As New Date(AnoEconomico, 1, 1)
        Dim DataFim As New Date(AnoEconomico, Mes, Date.DaysInMonth(AnoEconomico, Mes))
        Dim Linhas As List(Of DTOFolhaCofre) = New FolhaCofreService().GetFolhaCofre(IdEscola, AnoEconomico, DataInicio.ToShortDateString, DataFim.ToShortDateString, 0, 0)
        Linhas = Linhas.FindAll(Function(x) Not x.Linha_SaldoAnterior)

        For Each Rubrica In ListaRubricas
            Dim Abrev As String = Rubrica.Abreviatura_Rubrica
            Dim DaRubrica = Linhas.FindAll(Function(x) x.Coluna5_Rubrica = Abrev OrElse x.Coluna5_Abreviatura = Abrev)
            Dim Total As Double = UtilService.Arredonda(DaRubrica.FindAll(Function(x) x.Coluna_Caixa = ColunaDebito).Sum(Function(x) x.Escola_Debito), 2)
            Dim TotalS As Double = UtilService.Arredonda(DaRubrica.FindAll(Function(x) x.Coluna_Caixa = ColunaCredito).Sum(Function(x) x.Escola_Credito), 2)
            dt.Rows.Add(Coluna, Abrev, Rubrica.Descricao, Total, TotalS)
        Next
        Return dt
    End Function

End Class
End Namespace
