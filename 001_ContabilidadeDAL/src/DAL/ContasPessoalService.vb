' Stands in for ContasPessoalService, the postings of the staff payments, with the members its callers here use.

Namespace DAL
Public Class ContasPessoalService

    ''' <summary>
    ''' The salary sheet's registration postings, as built by the staff program's service of the same
    ''' name (its stand-in in InovarServices.Pessoal).
    ''' </summary>
    Public Function CreateLancamentoPOC_FolhasVencimentos_Registo(IDEscola As Integer, Folha As InovarServices.DALDTOs.DTOFolhaVencimentos, DataPOC As Date) As Object
        Return New InovarServices.Pessoal.ContasPessoalService().CreateLancamentoPOC_FolhasVencimentos_Registo(IDEscola, Folha, DataPOC)
    End Function

    ''' <summary>
    ''' Annuls the GUIASPAUTPAG postings of the given staff guides (FK_GuiaPessoal), dated DataPOC.
    ''' </summary>
    Public Sub CancelLancamentoPOC_AutorizPagamGuiasPessoal(LpksGuias As List(Of Integer), UtilizadorLOG As String, DataPOC As Date)
        Call New ContasService().AnularLancamentosPOCPorColuna("FK_GuiaPessoal", LpksGuias, {OrigemLancamento.GUIASPAUTPAG.NomeReduzido}.ToList, UtilizadorLOG, DataPOC)
    End Sub

    ''' <summary>
    ''' Annuls the FCGUIASPES postings of the given cash sheets (FK_FolhaCofre), dated DataPOC.
    ''' </summary>
    Public Sub CancelLancamentoPOC_PagamGuiasPessoal(LpksFolhaCofre As List(Of Integer), UtilizadorLOG As String, DataPOC As Date)
        Call New ContasService().AnularLancamentosPOCPorColuna("FK_FolhaCofre", LpksFolhaCofre, {OrigemLancamento.FCGUIASPES.NomeReduzido}.ToList, UtilizadorLOG, DataPOC)
    End Sub

    ''' <summary>
    ''' Annuls the FOLHASVAUTPAG postings of the given salary sheets (FK_FolhaVencimentos), dated
    ''' DataPOC.
    ''' </summary>
    Public Sub CancelLancamentoPOC_AutorizPagamFolhaVenc(LpksFolhasVenc As List(Of Integer), UtilizadorLOG As String, DataPOC As Date)
        Call New ContasService().AnularLancamentosPOCPorColuna("FK_FolhaVencimentos", LpksFolhasVenc, {OrigemLancamento.FOLHASVAUTPAG.NomeReduzido}.ToList, UtilizadorLOG, DataPOC)
    End Sub

    ''' <summary>
    ''' Annuls the FCPAGFOLHASV postings of the given cash sheets (FK_FolhaCofre), dated DataPOC.
    ''' </summary>
    Public Sub CancelLancamentoPOC_PagamFolhaVenc(LpksFolhaCofre As List(Of Integer), UtilizadorLOG As String, DataPOC As Date)
        Call New ContasService().AnularLancamentosPOCPorColuna("FK_FolhaCofre", LpksFolhaCofre, {OrigemLancamento.FCPAGFOLHASV.NomeReduzido}.ToList, UtilizadorLOG, DataPOC)
    End Sub

End Class
End Namespace
