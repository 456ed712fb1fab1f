' Stands in for ContasPessoalService, the postings of the staff payments, with the members its callers here use.
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
Public Class ContasPessoalService

    ''' <summary>
    ''' The FOLHASV postings that register a salary sheet, one entry dated DataPOC and tied to the
    ''' sheet (FK_FolhaVencimentos): each rubric's amount is debited to the expense account of its
    ''' classification and credited to the staff remunerations payable. Before 2017 the accounts
    ''' come from MapeadorClassifPessoal_V2 (classification_FF) and MapeadorVinculosPessoal
    ''' (contract type, "Outros" when unmapped); from 2017 from the official plan
    ''' (MapeadorPOC_Oficial, 63 and 2312 accounts, as the later readers of these postings hold).
    ''' </summary>
    Public Function CreateLancamentoPOC_FolhasVencimentos_Registo(IDEscola As Integer, Folha As InovarServices.DALDTOs.DTOFolhaVencimentos, DataPOC As Date) As List(Of DTOLancamentoContaPOC)
        Dim Lista As New List(Of DTOLancamentoContaPOC)
        Dim Ano As Integer = DataPOC.Year
        Dim FF As String = CStr(New InovarDal.DALPESSOAL.FolhasVencimento(Folha.PK_FolhaVencimentos).FonteFinanciamento)

        For Each Descricao In Folha.FolhaVenc_Descricao
            If Descricao.FolhaVencDescr_Rubricas Is Nothing Then Continue For
            Dim Texto As String = OrigemLancamento.FOLHASV.NomeLongo & " N.º " & Descricao.Numero_Folha & " - FF" & FF

            For Each Rubrica In Descricao.FolhaVencDescr_Rubricas.Where(Function(x) x.Valor_Total <> 0)
                Dim Classif As String = UiExtensions.RubricaPessoalToDotFormat_C1C2C3ALSA(Rubrica.Sigla_Rubrica)
                Dim ContaDebito As String
                Dim ContaCredito As String

                If Ano < 2017 Then
                    Dim ClassifCompacta As String = Replace(Classif, ".", "")
                    ContaDebito = MapeadorClassifPessoal_V2.Todos.First(Function(x) x.Classif = ClassifCompacta & "_" & FF).ContaPOC
                    Dim Vinculos As List(Of MapeadorVinculosPessoal) = MapeadorVinculosPessoal.MapeadorVinculosPelaFF(CInt(FF))
                    Dim Vinculo As MapeadorVinculosPessoal = Vinculos.FirstOrDefault(Function(x) x.CodigoVinculo = CStr(Descricao.FK_Vinculo))
                    If Vinculo Is Nothing Then Vinculo = Vinculos.First(Function(x) x.Sigla = "OUT")
                    ContaCredito = Vinculo.ContaPOC
                Else
                    ContaDebito = MapeadorPOC_Oficial.BuildContaPoc(Ano, MapeadorPOC_Oficial.GetContaPocOficial(Ano, 0, Classif, FF, "000", New List(Of String) From {"63"}), FF)
                    ContaCredito = MapeadorPOC_Oficial.BuildContaPoc(Ano, MapeadorPOC_Oficial.GetContaPocOficial(Ano, 0, Classif, FF, "000", New List(Of String) From {"2312"}), FF)
                End If

                Lista.Add(MapeadorLancamentosPoc.LancarDebito(0, 0, 0, 0, OrigemLancamento.FOLHASV, ContaDebito, Rubrica.Valor_Total, DataPOC, Texto))
                Lista.Add(MapeadorLancamentosPoc.LancarCredito(0, 0, 0, 0, OrigemLancamento.FOLHASV, ContaCredito, Rubrica.Valor_Total, DataPOC, Texto))
            Next
        Next

        For Each L In Lista
            L._FKFolhaVencimento = Folha.PK_FolhaVencimentos
        Next

        Return Lista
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
