' Stands in for the OrcamentoService members its callers use that the first commit does not hold.
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
    Partial Public Class OrcamentoService

        ''' <summary>
        ''' Revenue budget lines of the funding source for the period, as built by
        ''' SNCOrcamentoService.GetLinhasOrcamentoReceita_2018. Flag is not used.
        ''' </summary>
        Public Function GetLinhasOrcamentoReceita(ByVal FKEscola As Integer, ByVal FKFonteFinanc As Integer, ByVal DataInicio As Date, ByVal DataFim As Date, ByVal Flag As Boolean, ByVal AnoEconomico As Integer) As List(Of DTOOrcamentoReceitaLinha)
            Return New SNCOrcamentoService().GetLinhasOrcamentoReceita_2018(FKEscola, FKFonteFinanc, DataInicio, DataFim, AnoEconomico)
        End Function

        ''' <summary>
        ''' Revenue budget lines of an FF 111 source, as built by
        ''' SNCOrcamentoService.GetLinhasOrcamentoReceita_FF111_2018 for the source's budget.
        ''' </summary>
        Public Function GetLinhasOrcamentoReceita_FF111(ByVal FKEscola As Integer, ByVal DataInicio As Date, ByVal DataFim As Date, ByVal FKFonteFinanc As Integer, ByVal AnoEconomico As Integer) As List(Of DTOOrcamentoReceitaLinha)
            Dim PKOrc As Integer = GetPKOrcamentoReceita(FKEscola, AnoEconomico, FKFonteFinanc)
            Return New SNCOrcamentoService().GetLinhasOrcamentoReceita_FF111_2018(FKEscola, DataInicio, DataFim, FKFonteFinanc, PKOrc, AnoEconomico)
        End Function

        ''' <summary>
        ''' Budgeted value of the revenue line to save, as given by
        ''' SNCOrcamentoService.GetValorOrcamentoReceitaParaGravar_2018.
        ''' </summary>
        Public Function GetValorOrcamentoReceitaParaGravar(ByVal dtoOrcamentoLinha As DTOOrcamentoReceitaLinha, ByVal Ano As Integer) As Double
            Return New SNCOrcamentoService().GetValorOrcamentoReceitaParaGravar_2018(dtoOrcamentoLinha, Ano)
        End Function

    End Class
End Namespace
