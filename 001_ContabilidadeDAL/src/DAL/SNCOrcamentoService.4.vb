' Records the POC accounting entries for one budgeted expense value of a school and economic year
' through ContasService. The method first stamps the expense value key onto rows that have none.
' It then reverses earlier entries in two passes: one driven by the optional reversal list, the
' other by rows marked with key -99. Finally it hands the remaining rows to
' SaveLancamentoContasPOC. Each reversal and the final save carry an extra record with the next
' budget alteration number, a document label built from the expense value key, and an amount
' rounded to two decimals.
Imports System.Linq
Imports ContabilidadeDAL.DALDTOs
Imports SubSonic
Imports System.Data.SqlClient
Imports System.Data.Linq.SqlClient
Imports Iop.Utils.Validacao
Imports Iop.Utils.Validacao.Resultados
Imports Iop.Utils.Exceptions
Imports Iop.Utils
Imports MilaLia.Core.Shared
Imports MilaLia.Core.Reports
Imports System.Web.HttpContext
Imports Iop

Namespace DAL
Partial Public Class SNCOrcamentoService

    ''' <summary>
    ''' Ldto is changed in place: missing expense value keys are filled in and -99 rows are removed
    ''' before the list is saved.
    ''' </summary>
    Public Sub SaveLancamentoPOCOrcamentoDespesa_2018(FKEscola As Integer,
                                                      AnoEconomico As Integer,
                                                      FKOrcamentoDespesaValor As Integer,
                                                      Ldto As List(Of DTOLancamentoContaPOC),
                                                      UtilizadorLOG As String,
                                                      LdtoInicialAnulacao As List(Of DTOLancamentoContaPOC))


        Dim svcLancamento As New ContasService

        ' Only rows with no expense value key (0) take the one passed in; rows already linked keep
        ' theirs.
        For Each Cdto In Ldto.Where(Function(x) x._FKOrcamentoDespesaValor = 0)
            Cdto._FKOrcamentoDespesaValor = FKOrcamentoDespesaValor
        Next

        ' For key 57 the label is OD_57, and every extra record written in this call shares it.
        Dim descDocumento As String = "OD_" & CStr(FKOrcamentoDespesaValor)

        '******
        '* Anular lançamentos existentes   
        '******
        If LdtoInicialAnulacao IsNot Nothing Then
            ' The entry numbers reversed come from LdtoInicialAnulacao.
            Dim Lpocid As List(Of Integer) = (From c In LdtoInicialAnulacao
                                              Select c._NumeroLancamento).Distinct.ToList
            ' This branch reads the first row of Ldto for the date, so Ldto needs at least one row
            ' when reversals are requested.
            If Lpocid.Count > 0 Then
                ' All reversals in this loop use the date of the first row of Ldto.
                Dim Data As Date = Ldto.FirstOrDefault._DataLancamento.Date

                For Each id In Lpocid
                    ' The alteration number is read again on each pass rather than once, so each
                    ' reversal takes the number following whatever is stored when it runs.
                    Dim ultimoNumeroExtra As Integer = New LancPocExtraService().GetUltimoNumeroAlteracaoOrcamental(FKEscola, AnoEconomico) + 1
                    Dim LCDTOE_Original As New List(Of DTOLancamentoContaPOCExtra)
                    Dim valorReforco As Double = 0
                    Dim Lpocordten As IEnumerable(Of DTOLancamentoContaPOC) = (From x1 In Ldto
                                                                               Where x1._NumeroLancamento = id)
                    If Lpocordten IsNot Nothing Then
                        ' The amount adds the credits and debits of the Ldto rows with the same
                        ' entry number; with no such rows both sums are zero.
                        valorReforco = UtilService.Arredonda(Lpocordten.Sum(Function(x) x._ValorCredito) + Lpocordten.Sum(Function(x) x._ValorDebito), 2)
                    End If
                    LCDTOE_Original.Add(New DTOLancamentoContaPOCExtra(0, 0, 0, "", 0, "", 0, "", ultimoNumeroExtra, descDocumento, "", "", "", valorReforco, "", "", "", "", 0))

                    svcLancamento.AnularPacoteLancamentos_V2(AnoEconomico, FKEscola, id, UtilizadorLOG, Data, LCDTOE_Original, Nothing)
                Next
            End If
        End If


        '******
        '* Anular contas (-99) 
        '******
        'liminação de todos os lançamentos com contas pendentes
        'Tratar as contas-99-pendentes: anular os lançamentos associdos
        Dim Lid2 As New List(Of Integer)
        Dim data1 As Date = Date.MinValue
        ' A -99 row names the entry to reverse through its negated entry number, so a row numbered
        ' -15 reverses entry 15, and its amount sums the Ldto rows numbered 15.
        For Each c99 In Ldto.Where(Function(x) x._PKLancamentoConta = -99)
            Dim idl As Integer = -1 * c99._NumeroLancamento
            If Not Lid2.Contains(idl) Then
                Lid2.Add(idl)
            End If

            ' Overwritten by each -99 row, so every reversal in this pass uses the date of the
            ' last one read.
            data1 = c99._DataLancamento.Date

        Next
        If Lid2.Count > 0 Then
            For Each id In Lid2
                Dim ultimoNumeroExtra As Integer = New LancPocExtraService().GetUltimoNumeroAlteracaoOrcamental(FKEscola, AnoEconomico) + 1
                Dim LCDTOE_Original As New List(Of DTOLancamentoContaPOCExtra)

                Dim valorReforco As Double = 0
                Dim Lpocordten As IEnumerable(Of DTOLancamentoContaPOC) = (From x1 In Ldto
                                                                           Where x1._NumeroLancamento = id)
                If Lpocordten IsNot Nothing Then
                    valorReforco = UtilService.Arredonda(Lpocordten.Sum(Function(x) x._ValorCredito) + Lpocordten.Sum(Function(x) x._ValorDebito), 2)
                End If
                LCDTOE_Original.Add(New DTOLancamentoContaPOCExtra(0, 0, 0, "", 0, "", 0, "", ultimoNumeroExtra, descDocumento, "", "", "", valorReforco, "", "", "", "", 0))
                svcLancamento.AnularPacoteLancamentos_V2(AnoEconomico, FKEscola, id, UtilizadorLOG, data1, LCDTOE_Original, Nothing)

            Next

            '******
            'eliminar da lista os pk=-99
            '******
            Ldto.RemoveAll(Function(x) x._PKLancamentoConta = -99)

        End If

        '******
        '* Inserir lançamentos novos (pk=0) 
        '******
        Dim LCDTOE As New List(Of DTOLancamentoContaPOCExtra)
        ' Only new rows (key 0) get an extra record; if there are none, the save receives Nothing
        ' instead of an empty list.
        If Ldto.Exists(Function(x) x._PKLancamentoConta = 0) Then
            Dim ultimoNumeroExtra As Integer = New LancPocExtraService().GetUltimoNumeroAlteracaoOrcamental(FKEscola, AnoEconomico) + 1
            Dim valorReforco As Double = 0
            ' The amount counts only new rows on accounts starting with 024; for example, a credit
            ' of 100.004 with a debit of 0 rounds to 100.
            Dim Lpocordten As IEnumerable(Of DTOLancamentoContaPOC) = (From x In Ldto
                                                                       Where x._PKLancamentoConta = 0 AndAlso x._ContaPOC.StartsWith("024"))
            If Lpocordten IsNot Nothing Then
                valorReforco = UtilService.Arredonda(Lpocordten.Sum(Function(x) x._ValorCredito) + Lpocordten.Sum(Function(x) x._ValorDebito), 2)
            End If
            ' Unlike the reversal records, this one passes -1 as its second argument.
            LCDTOE.Add(New DTOLancamentoContaPOCExtra(0, -1, 0, "", 0, "", 0, "", ultimoNumeroExtra, descDocumento, "", "", "", valorReforco, "", "", "", "", 0))
        End If

        ' Existing and new rows still in Ldto are saved together; the -99 rows were removed above,
        ' so they are not written again.
        svcLancamento.SaveLancamentoContasPOC(FKEscola, AnoEconomico, Ldto, False, UtilizadorLOG, If(LCDTOE.Count = 0, Nothing, LCDTOE), Nothing)
    End Sub

End Class
End Namespace
