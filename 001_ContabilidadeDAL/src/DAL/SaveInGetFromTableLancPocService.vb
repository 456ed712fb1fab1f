' Reads, writes, renumbers, reverses and deletes accounting entry rows (lançamentos POC), which
' are kept in a separate table for each economic year, together with their companion "extra" rows.
' Every method first points the shared schema of M_LancamentoPOCDummy at the year's table through
' UtilsSNCService.GetTableNameLancamentosPOC. It then loads records by primary key or creates them
' and saves them under a log user. Batch savers and the reversal routines insert rows whose
' NumeroLancamento is zero or a negative placeholder, then pass the new PKs to
' SeqLancPoc_SequenciarPacoteLancamentos, which replaces each placeholder with the next number for
' that year and school. Methods that take _semaforo serialise these insert-then-number sequences,
' and because SyncLock is re-entrant for the owning thread, their nested sequencing call does not
' block.
Imports Contabilidade.Contabilidade
Imports ContabilidadeDAL.DAL.Fn
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALContab.limpezas
Imports ContabilidadeDAL.DALDTOs
Imports InovarDal
Imports InovarDal.DAL.ProLogin
Imports InovarDal.Sinon
Imports MilaLia.Core.Extensions
Imports TribunalContasModels
Imports System.Text.RegularExpressions
Imports MilaLia.Core
Imports MilaLia.Core.Shared

Namespace DAL
''' <summary>
''' Most members are Shared. UpdateLancPoc_UpdateContaPocEValoresDoLancamento,
''' AnulLancPoc_AnularPacoteLancamentosEmFalta and GetPKLancamentoDeAnulacao are instance methods,
''' so they need a New instance, although the class holds no instance fields and those methods read
''' none.
''' </summary>
Public Class SaveInGetFromTableLancPocService

    ''' <summary>
    ''' One lock object for the whole process. The batch savers, the single-entry savers, sequencing
    ''' and the reversal routines take it so that a numbering pass sees exactly the rows its caller
    ''' just inserted. Those methods also rewrite the schema's static TableName inside the lock,
    ''' which keeps the table stable for the duration of the batch.
    ''' </summary>
    Private Shared _semaforo As Object = New Object

    ''' <summary>
    ''' Loads one entry by PK from the given year's table and returns it as a DTO. The table name
    ''' has to be set first because the record constructor reads from whatever table the shared
    ''' schema names at that moment. Arguments are positional and must follow the DTO constructor's
    ''' order. Two of the string positions receive fixed literals and not values from the record.
    ''' </summary>
    Public Shared Function GetLancamentoContaPOC(Ano As Integer, PkLancamento As Integer) As DTOLancamentoContaPOC
        DALContab.M_LancamentoPOCDummy.Schema.TableName = UtilsSNCService.GetTableNameLancamentosPOC(Ano)._NomeTabela

        Dim m As New M_LancamentoPOCDummy(PkLancamento)
        Return New DTOLancamentoContaPOC(m.PK_LancamentoPOC,
                                         m.FK_Encargo,
                                         m.DataLancamento,
                                         m.CodigoTipoLancamento,
                                         m.NumeroLancamento,
                                         m.DescricaoLancamento,
                                         m.ContaPOC,
                                         m.ValorDebito,
                                         m.ValorCredito,
                                         "",
                                         m.AlteracaoManual,
                                         m.FK_FolhaCofre,
                                         m.FK_ReqFundosMaterial,
                                         m.FK_ReqFundosPessoal,
                                         m.FK_GuiaPessoal,
                                         m.FK_GuiaMaterial,
                                         m.FK_FolhaVencimentos,
                                         m.AnulacaoDePK_LancamentoPOC,
                                         "descricaoConta",
                                         m.FK_OrcamentoReceitaValor,
                                         m.FK_OrcamentoDespesaValor,
                                         m.FK_RelacaoNecessidade,
                                         m.FK_POCEAmortizacoes,
                                         m.FK_POCECargaHorVenc,
                                         m.FK_RelacaoNecessidadeSASE,
                                         m.FK_EncargoSASE,
                                         m.FK_ReceitaNaoCobrada,
                                         m.FK_FolhaCofreSASE,
                                         m.FK_BalancoValorSASE, m.Fk_SaldosIniciais, m.Fk_BalancoExistencias, m.Fk_AquisicaoBens, m.Fk_AbateBens, m.CreatedOn, m.AnoEncerrAnalitica, m.TipoEncerrAbertura)
    End Function

#Region "Save Conta PK"


    ''' <summary>
    ''' Replaces only the account code and saves under UtilizadorLOG. Unlike the credit and debit
    ''' setters that follow, this method does not check IsNew before saving.
    ''' </summary>
    Public Shared Sub SaveLancPoc_Conta(Ano As Integer, PK As Integer, ContaNova As String, UtilizadorLOG As String)
        DALContab.M_LancamentoPOCDummy.Schema.TableName = UtilsSNCService.GetTableNameLancamentosPOC(Ano)._NomeTabela

        Dim Lanc As New M_LancamentoPOCDummy(PK)
        Lanc.ContaPOC = ContaNova
        Lanc.Save(UtilizadorLOG)
    End Sub


#End Region

#Region "Save ValorCredito"


    Public Shared Sub SaveLancPoc_ValorCredito(Ano As Integer, PK As Integer, ValorCredito As Double, UtilizadorLOG As String)
        DALContab.M_LancamentoPOCDummy.Schema.TableName = UtilsSNCService.GetTableNameLancamentosPOC(Ano)._NomeTabela

        Dim Lanc As New M_LancamentoPOCDummy(PK)

        ' A PK that does not exist loads as a new record. The empty branch leaves that record
        ' unsaved, so a credit value alone never creates a row.
        If Lanc.IsNew Then
        Else
            ' The value is rounded to two decimals before it is stored. For example, 12.3456 is
            ' stored as 12.35, so the column never holds more precision than cents.
            Lanc.ValorCredito = UtilService.Arredonda(ValorCredito, 2)

            Lanc.Save(UtilizadorLOG)
        End If
    End Sub


#End Region

#Region "Save ValorDebito"


    Public Shared Sub SaveLancPoc_ValorDebito(Ano As Integer, PK As Integer, ValorDebito As Double, UtilizadorLOG As String)
        DALContab.M_LancamentoPOCDummy.Schema.TableName = UtilsSNCService.GetTableNameLancamentosPOC(Ano)._NomeTabela

        Dim Lanc As New M_LancamentoPOCDummy(PK)

        ' Follows the same rule as the credit setter: a missing PK is ignored and nothing is
        ' inserted.
        If Lanc.IsNew Then
        Else
            ' Rounded to two decimals in the same way before storing, for example 7.1049 becomes
            ' 7.10.
            Lanc.ValorDebito = UtilService.Arredonda(ValorDebito, 2)

            Lanc.Save(UtilizadorLOG)
        End If
    End Sub


#End Region

#Region "Save CorrigeDataLanc"


    ''' <summary>
    ''' Moves an entry into AnoEconomico while keeping its month and, where possible, its day, and
    ''' also overwrites its entry number with NumeroLancamento. The year is set on both AnoEconomico
    ''' and the date so that the two agree.
    ''' </summary>
    Public Shared Sub SaveLancPoc_CorrigeDataLanc(PK As Integer, AnoEconomico As Integer, NumeroLancamento As Integer, UtilizadorLOG As String)
        DALContab.M_LancamentoPOCDummy.Schema.TableName = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)._NomeTabela

        Dim Lanc As New M_LancamentoPOCDummy(PK)

        Lanc.AnoEconomico = AnoEconomico
        ' The day is clamped to the length of the month in the target year. Without the clamp, the
        ' Date constructor below would throw for a day that does not exist.
        Dim Dias As Integer = Date.DaysInMonth(AnoEconomico, Lanc.DataLancamento.Month)
        Dim dia As Integer = Lanc.DataLancamento.Day
        ' Example: an entry dated 29/02/2024 moved to 2023 gets Dias = DaysInMonth(2023, 2) = 28,
        ' so dia becomes 28 and the result is 28/02/2023.
        If dia > Dias Then
            dia = Dias
        End If

        Lanc.DataLancamento = New Date(AnoEconomico, Lanc.DataLancamento.Month, dia).Date
        Lanc.NumeroLancamento = NumeroLancamento

        Lanc.Save(UtilizadorLOG)
    End Sub

    ''' <summary>
    ''' Overload that keeps the entry number. The early exit compares the record's own AnoEconomico
    ''' with the year of its own stored date, not with the parameter. An entry whose two fields
    ''' already agree is therefore left alone even if a different AnoEconomico is passed.
    ''' </summary>
    Public Shared Sub SaveLancPoc_CorrigeDataLanc(PK As Integer, AnoEconomico As Integer, UtilizadorLOG As String)
        DALContab.M_LancamentoPOCDummy.Schema.TableName = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)._NomeTabela

        Dim Lanc As New M_LancamentoPOCDummy(PK)

        If Lanc.AnoEconomico = Lanc.DataLancamento.Year Then
            Exit Sub
        End If

        Lanc.AnoEconomico = AnoEconomico
        Dim Dias As Integer = Date.DaysInMonth(AnoEconomico, Lanc.DataLancamento.Month)
        ' Math.Min gives the same clamp as the other overload. For example, 29/02/2024 moved to
        ' 2025 becomes Min(29, 28) = 28, giving 28/02/2025, while 15/03 keeps day 15.
        Lanc.DataLancamento = New Date(AnoEconomico, Lanc.DataLancamento.Month, Math.Min(Lanc.DataLancamento.Day, Dias)).Date

        Lanc.Save(UtilizadorLOG)
    End Sub


#End Region

#Region "Save Arredondamentos"

    ''' <summary>
    ''' A Funçao CheckLancPoc_IsNew retorna True Se o Lancamento PK não existe
    ''' </summary>
    Public Shared Function CheckLancPoc_IsNew(AnoEconomico As Integer, PK As Integer) As Boolean

        ' Sets the year's table before the lookup, so the answer is relative to that year's table
        ' only. A PK that exists in another year's table still reports True here.
        DALContab.M_LancamentoPOCDummy.Schema.TableName = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)._NomeTabela
        Dim LancPOC As New M_LancamentoPOCDummy(PK)

        Return LancPOC.IsNew
    End Function

    ''' <summary>
    ''' A Funçao SaveLancPoc_AuxArred Grava a Correçao feita no preenchimento automatico dos arredondamentos
    ''' </summary>
    Public Shared Function SaveLancPoc_AuxArred(FKEscola As Integer, AnoEconomico As Integer, r As DTOLancamentoContaPOC) As Integer
        ' Runs under _semaforo. A DTO whose _PKLancamentoConta is 0 produces an insert, and any
        ' other PK overwrites that row. Unlike the batch savers, this path does not pass the date
        ' through CheckDataLancamentoValida, does not move negative amounts to the other side and
        ' does not copy TipoEncerrAbertura.
        SyncLock _semaforo
        DALContab.M_LancamentoPOCDummy.Schema.TableName = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)._NomeTabela
        Dim LancPoc As New M_LancamentoPOCDummy(r._PKLancamentoConta)

        LancPoc.FK_Encargo = r._FKEncargo
        LancPoc.FK_Escola = FKEscola

        LancPoc.AnoEconomico = AnoEconomico
        LancPoc.DataLancamento = r._DataLancamento.Date
        LancPoc.CodigoTipoLancamento = r._CodigoTipoLancamento
        LancPoc.NumeroLancamento = r._NumeroLancamento
        LancPoc.DescricaoLancamento = r._DescricaoLancamento
        LancPoc.ContaPOC = r._ContaPOC
        LancPoc.ValorCredito = r._ValorCredito
        LancPoc.ValorDebito = r._ValorDebito
        LancPoc.AlteracaoManual = r._AlteracaoManual
        LancPoc.FK_FolhaCofre = r._FKFolhaCofre
        LancPoc.FK_ReqFundosMaterial = r._FKRequisicaoMaterial
        LancPoc.FK_ReqFundosPessoal = r._FKRequisicaoPessoal
        LancPoc.FK_GuiaMaterial = r._FKGuiaMaterial
        LancPoc.FK_GuiaPessoal = r._FKGuiaPessoal
        LancPoc.FK_FolhaVencimentos = r._FKFolhaVencimento
        LancPoc.FK_OrcamentoReceitaValor = r._FKOrcamentoReceitaValor
        LancPoc.FK_OrcamentoDespesaValor = r._FKOrcamentoDespesaValor
        LancPoc.FK_RelacaoNecessidade = r._FKRelacaoNecessidades
        LancPoc.FK_POCEAmortizacoes = r._FKAmortizacoes
        LancPoc.FK_POCECargaHorVenc = r._FKCargaHorVenc
        LancPoc.FK_RelacaoNecessidadeSASE = r._FKRelacaoNecessidadesSASE
        LancPoc.FK_EncargoSASE = r._FKEncargoSASE
        LancPoc.FK_ReceitaNaoCobrada = r._FKReceitaNaoCobrada
        LancPoc.FK_FolhaCofreSASE = r._FKFolhaCofreSASE
        LancPoc.FK_BalancoValorSASE = r._FKBalancoSASE
        LancPoc.Fk_SaldosIniciais = r._FKSaldosIniciais
        LancPoc.Fk_BalancoExistencias = r._FKBalancoExistencias
        LancPoc.Fk_AquisicaoBens = r._FkAquisicaoBens
        LancPoc.Fk_AbateBens = r._FkAbateBens
        LancPoc.AnoEncerrAnalitica = r._AnoEncerrAnalitica

        ' The log user is always the fixed tag "CORR. ARREDOND." whatever the caller is. The PK
        ' read back afterwards is the one assigned by Save when the row was new.
        LancPoc.Save("CORR. ARREDOND.")
        Return LancPoc.PK_LancamentoPOC
        End SyncLock
    End Function


#End Region

#Region "Save Copy RelNec"


    ''' <summary>
    ''' Builds a new row in AnoNovo's table from a DataRow of an existing entry, for carrying a
    ''' needs relation (relação de necessidades) into a new year. Each column is read with row.Try
    ''' and the default passed alongside it. FK_RelacaoNecessidade points at PKRelacaoNecessidades,
    ''' and the entry number is the caller's NumLanc.
    ''' </summary>
    Public Shared Sub SaveLancPoc_CopiaRelNec(row As DataRow, AnoNovo As Integer, NumLanc As Integer, NRel2 As Integer, PKRelacaoNecessidades As Integer, UtilizadorLOG As String)
        DALContab.M_LancamentoPOCDummy.Schema.TableName = UtilsSNCService.GetTableNameLancamentosPOC(AnoNovo)._NomeTabela

        ' PK 0 makes Save insert a new row instead of updating one.
        Dim Lancamento As New M_LancamentoPOCDummy(0)
        Lancamento.FK_Encargo = row.Try("FK_Encargo", 0)
        ' The copied entry is always dated 1 January of the new year, whatever its original date
        ' was.
        Lancamento.DataLancamento = New Date(AnoNovo, 1, 1).Date
        Lancamento.CodigoTipoLancamento = row.Try("CodigoTipoLancamento", "")
        Lancamento.NumeroLancamento = NumLanc
        Dim a = row.Try("DescricaoLancamento", "")
        ' Only descriptions containing the relation label are renumbered, and other descriptions
        ' are copied unchanged. Replace with count 1 swaps the first run of digits anywhere in the
        ' text that starts at a word boundary. For example, "Relação Necess. Nº 45 - Obras" with
        ' NRel2 = 7 becomes "Relação Necess. Nº 7 - Obras". A number that appears earlier in the
        ' text would be the one replaced.
        If a.Contains("Relação Necess. Nº") Then
            Dim MatchAa As String = "\b(\d+)"
            Dim rAp As Regex = New Regex(MatchAa)
            Lancamento.DescricaoLancamento = rAp.Replace(a, NRel2.ToString, 1)
        Else
            Lancamento.DescricaoLancamento = a
        End If


        Lancamento.ContaPOC = row.Try("ContaPOC", "")
        Lancamento.ValorDebito = row.Try("ValorDebito", 0.0)
        Lancamento.ValorCredito = row.Try("ValorCredito", 0.0)
        Lancamento.FK_Escola = row.Try("FK_Escola", 0)
        Lancamento.AnoEconomico = AnoNovo
        Lancamento.FK_FolhaCofre = row.Try("FK_FolhaCofre", 0)
        Lancamento.AlteracaoManual = row.Try("AlteracaoManual", False)
        Lancamento.FK_ReqFundosMaterial = row.Try("FK_ReqFundosMaterial", 0)
        Lancamento.FK_ReqFundosPessoal = row.Try("FK_ReqFundosPessoal", 0)
        Lancamento.FK_GuiaMaterial = row.Try("FK_GuiaMaterial", 0)
        Lancamento.FK_GuiaPessoal = row.Try("FK_GuiaPessoal", 0)
        Lancamento.FK_FolhaVencimentos = row.Try("FK_FolhaVencimentos", 0)
        Lancamento.FK_OrcamentoReceitaValor = row.Try("FK_OrcamentoReceitaValor", 0)
        ' The only foreign key that is not copied from the row: it is re-pointed to the relation
        ' created for the new year.
        Lancamento.FK_RelacaoNecessidade = PKRelacaoNecessidades
        Lancamento.FK_OrcamentoDespesaValor = row.Try("FK_OrcamentoDespesaValor", 0)
        Lancamento.FK_POCEAmortizacoes = row.Try("FK_POCEAmortizacoes", 0)
        Lancamento.FK_POCECargaHorVenc = row.Try("FK_POCECargaHorVenc", 0)
        Lancamento.FK_RelacaoNecessidadeSASE = row.Try("FK_RelacaoNecessidadeSASE", 0)
        Lancamento.FK_EncargoSASE = row.Try("FK_EncargoSASE", 0)
        Lancamento.FK_ReceitaNaoCobrada = row.Try("FK_ReceitaNaoCobrada", 0)
        Lancamento.FK_FolhaCofreSASE = row.Try("FK_FolhaCofreSASE", 0)
        Lancamento.FK_BalancoValorSASE = row.Try("FK_BalancoValorSASE", 0)
        Lancamento.Fk_SaldosIniciais = row.Try("Fk_SaldosIniciais", 0)
        Lancamento.Fk_BalancoExistencias = row.Try("Fk_BalancoExistencias", 0)

        ' Mid from position 1 with length 50 truncates the log user to at most 50 characters.
        ' "Novo Ano 2024-" takes 14 of them and leaves 36 for the user name.
        Lancamento.Save(Mid("Novo Ano " & AnoNovo & "-" & UtilizadorLOG, 1, 50))
    End Sub

    ''' <summary>
    ''' SASE counterpart of SaveLancPoc_CopiaRelNec, with the same date, numbering and description
    ''' rules. The difference is which foreign key is re-pointed: FK_RelacaoNecessidade is copied
    ''' from the row, and FK_RelacaoNecessidadeSASE receives NovoIdRelNec.
    ''' </summary>
    Public Shared Sub SaveLancPoc_CopiaRelNec_Sase(row As DataRow, AnoNovo As Integer, NumLanc As Integer, NumRelacaoNovo As Integer, NovoIdRelNec As Integer, UtilizadorLOG As String)
        DALContab.M_LancamentoPOCDummy.Schema.TableName = UtilsSNCService.GetTableNameLancamentosPOC(AnoNovo)._NomeTabela

        Dim Lancamento As New M_LancamentoPOCDummy(0)
        Lancamento.FK_Encargo = row.Try("FK_Encargo", 0)
        Lancamento.DataLancamento = New Date(AnoNovo, 1, 1).Date
        Lancamento.CodigoTipoLancamento = row.Try("CodigoTipoLancamento", "")
        Lancamento.NumeroLancamento = NumLanc
        Dim a = row.Try("DescricaoLancamento", "")
        If a.Contains("Relação Necess. Nº") Then
            Dim MatchAa As String = "\b(\d+)"
            Dim rAp As Regex = New Regex(MatchAa)
            ' Same first-number replacement as the non-SASE copy, using NumRelacaoNovo. For
            ' example, "Relação Necess. Nº 12" with NumRelacaoNovo = 3 becomes "Relação Necess. Nº
            ' 3".
            Lancamento.DescricaoLancamento = rAp.Replace(a, NumRelacaoNovo.ToString, 1)
        Else
            Lancamento.DescricaoLancamento = a
        End If


        Lancamento.ContaPOC = row.Try("ContaPOC", "")
        Lancamento.ValorDebito = row.Try("ValorDebito", 0.0)
        Lancamento.ValorCredito = row.Try("ValorCredito", 0.0)
        Lancamento.FK_Escola = row.Try("FK_Escola", 0)
        Lancamento.AnoEconomico = AnoNovo
        Lancamento.FK_FolhaCofre = row.Try("FK_FolhaCofre", 0)
        Lancamento.AlteracaoManual = row.Try("AlteracaoManual", False)
        Lancamento.FK_ReqFundosMaterial = row.Try("FK_ReqFundosMaterial", 0)
        Lancamento.FK_ReqFundosPessoal = row.Try("FK_ReqFundosPessoal", 0)
        Lancamento.FK_GuiaMaterial = row.Try("FK_GuiaMaterial", 0)
        Lancamento.FK_GuiaPessoal = row.Try("FK_GuiaPessoal", 0)
        Lancamento.FK_FolhaVencimentos = row.Try("FK_FolhaVencimentos", 0)
        Lancamento.FK_OrcamentoReceitaValor = row.Try("FK_OrcamentoReceitaValor", 0)
        Lancamento.FK_RelacaoNecessidade = row.Try("FK_RelacaoNecessidade", 0)
        Lancamento.FK_OrcamentoDespesaValor = row.Try("FK_OrcamentoDespesaValor", 0)
        Lancamento.FK_POCEAmortizacoes = row.Try("FK_POCEAmortizacoes", 0)
        Lancamento.FK_POCECargaHorVenc = row.Try("FK_POCECargaHorVenc", 0)
        ' The re-pointed foreign key for the SASE case. FK_RelacaoNecessidade is still taken from
        ' the source row.
        Lancamento.FK_RelacaoNecessidadeSASE = NovoIdRelNec
        Lancamento.FK_EncargoSASE = row.Try("FK_EncargoSASE", 0)
        Lancamento.FK_ReceitaNaoCobrada = row.Try("FK_ReceitaNaoCobrada", 0)
        Lancamento.FK_FolhaCofreSASE = row.Try("FK_FolhaCofreSASE", 0)
        Lancamento.FK_BalancoValorSASE = row.Try("FK_BalancoValorSASE", 0)
        Lancamento.Fk_SaldosIniciais = row.Try("Fk_SaldosIniciais", 0)
        Lancamento.Fk_BalancoExistencias = row.Try("Fk_BalancoExistencias", 0)

        Lancamento.Save(Mid("Novo Ano " & AnoNovo & "-" & UtilizadorLOG, 1, 50))
    End Sub


#End Region

#Region "Save Aux Arredondamentos"


    ''' <summary>
    ''' For each rounding item, sets the amount on the side the entry already uses to the absolute
    ''' value of DAD.Valor. Before every change it records the old values through
    ''' AuxilioArredondamentosService. When CorrigeAnulacao is set, it also mirrors the new amount
    ''' onto the opposite side of the reversal row that points at the entry.
    ''' </summary>
    Public Shared Sub SaveLancPoc_AuxArredondamentos(Ano As Integer, LstValores9 As List(Of AuxilioArredondamentosService.DadosArredondamento), CorrigeAnulacao As Boolean, TipoCorrecao As AuxilioArredondamentosService.TipoRegisto)
        DALContab.M_LancamentoPOCDummy.Schema.TableName = UtilsSNCService.GetTableNameLancamentosPOC(Ano)._NomeTabela

        Dim ServArred As New AuxilioArredondamentosService
        Dim CorrigeAnulacao2 As Boolean = CorrigeAnulacao
        For Each DAD As AuxilioArredondamentosService.DadosArredondamento In LstValores9
            ' Items without a PK, and PKs that no longer exist in the year's table, are skipped
            ' without being recorded.
            If DAD.PkLanc = 0 Then Continue For
            Dim TabDummy As New M_LancamentoPOCDummy(DAD.PkLanc)
            If TabDummy.IsNew Then
                Continue For
            End If
            ' The current amounts are captured before any change so that the correction record
            ' holds the values as they were.
            Dim ValAtualDebito = TabDummy.ValorDebito
            Dim ValAtualCredito = TabDummy.ValorCredito

            Dim TabDumAnulacao As M_LancamentoPOCDummy = Nothing
            ' Reset for each item, because a missing reversal row for one entry must not disable
            ' mirroring for the following entries.
            CorrigeAnulacao2 = CorrigeAnulacao
            If CorrigeAnulacao Then
                ' Loads by the AnulacaoDePK_LancamentoPOC column, meaning the row that reverses
                ' this entry. If none exists, the record is new and mirroring is turned off for
                ' this item.
                TabDumAnulacao = New M_LancamentoPOCDummy("AnulacaoDePK_LancamentoPOC", TabDummy.PK_LancamentoPOC)
                If TabDumAnulacao.IsNew Then
                    CorrigeAnulacao2 = False
                End If
            End If
            ' The side is chosen by the stored amounts: a nonzero debit takes the debit path, and
            ' otherwise the credit path is tried. An entry with both sides zero is left untouched.
            If TabDummy.ValorDebito <> 0 Then
                ' Entries that already hold the target amount are skipped, so nothing is recorded
                ' or saved for them. Because Math.Abs is applied, a Valor of -100.00 matches a
                ' stored 100.00.
                If ValAtualDebito = Math.Abs(DAD.Valor) Then
                    Continue For
                End If

                ' The correction is recorded before the overwrite and save, using the captured old
                ' debit and credit. Reversing this order would record the new values as the old
                ' ones.
                ServArred.RegistaCorrecaoArredondamentoLancamentos(TipoCorrecao, TabDummy.PK_LancamentoPOC, ValAtualDebito, ValAtualCredito, TabDummy.NumeroLancamento, TabDummy.FK_FolhaVencimentos, TabDummy.FK_POCECargaHorVenc, TabDummy.DataLancamento, TabDummy.ContaPOC, TabDummy.FK_POCEAmortizacoes)
                TabDummy.ValorDebito = Math.Abs(DAD.Valor)
                TabDummy.Save("CORR. ARREDOND.")
                If CorrigeAnulacao2 Then
                    ' The reversal of a debit carries the amount as a credit, so it is touched
                    ' only when its credit is nonzero. Example: the entry's debit goes from 100.01
                    ' to 100.00, and the reversal's credit is set to 100.00 as well.
                    If TabDumAnulacao.ValorCredito <> 0 Then
                        ServArred.RegistaCorrecaoArredondamentoLancamentos(TipoCorrecao, TabDumAnulacao.PK_LancamentoPOC, TabDumAnulacao.ValorDebito, TabDumAnulacao.ValorCredito, TabDumAnulacao.NumeroLancamento, TabDumAnulacao.FK_FolhaVencimentos, TabDumAnulacao.FK_POCECargaHorVenc, TabDumAnulacao.DataLancamento, TabDumAnulacao.ContaPOC, TabDumAnulacao.FK_POCEAmortizacoes)
                        TabDumAnulacao.ValorCredito = TabDummy.ValorDebito
                        TabDumAnulacao.Save("CORR. ARREDOND.")
                    End If
                End If
            Else ' signifca que o valor é a crédito
                ' Credit path. An entry whose debit and credit are both zero falls through here
                ' and is ignored.
                If TabDummy.ValorCredito <> 0 Then
                    If ValAtualCredito = Math.Abs(DAD.Valor) Then
                        Continue For
                    End If
                    ServArred.RegistaCorrecaoArredondamentoLancamentos(TipoCorrecao, TabDummy.PK_LancamentoPOC, ValAtualDebito, ValAtualCredito, TabDummy.NumeroLancamento, TabDummy.FK_FolhaVencimentos, TabDummy.FK_POCECargaHorVenc, TabDummy.DataLancamento, TabDummy.ContaPOC, TabDummy.FK_POCEAmortizacoes)
                    TabDummy.ValorCredito = Math.Abs(DAD.Valor)
                    TabDummy.Save("CORR. ARREDOND.")
                    If CorrigeAnulacao2 Then
                        ' Mirror of the debit case: the reversal of a credit entry holds the
                        ' amount as a debit and receives the new credit value.
                        If TabDumAnulacao.ValorDebito <> 0 Then
                            ServArred.RegistaCorrecaoArredondamentoLancamentos(TipoCorrecao, TabDumAnulacao.PK_LancamentoPOC, TabDumAnulacao.ValorDebito, TabDumAnulacao.ValorCredito, TabDumAnulacao.NumeroLancamento, TabDumAnulacao.FK_FolhaVencimentos, TabDumAnulacao.FK_POCECargaHorVenc, TabDumAnulacao.DataLancamento, TabDumAnulacao.ContaPOC, TabDumAnulacao.FK_POCEAmortizacoes)
                            TabDumAnulacao.ValorDebito = TabDummy.ValorCredito
                            TabDumAnulacao.Save("CORR. ARREDOND.")
                        End If
                    End If
                End If
            End If
        Next
    End Sub


#End Region

    ''' <summary>
    ''' Dict maps an entry PK to its new account code. PKs missing from the year's table are
    ''' skipped. For every other PK, the old account is logged before it is overwritten and saved.
    ''' </summary>
    Public Shared Sub SaveLancPoc_Aux_EncCabContaPocDifClassif(Ano As Integer, Dict As Dictionary(Of Integer, String), UtilizadorLOG As String)
        DALContab.M_LancamentoPOCDummy.Schema.TableName = UtilsSNCService.GetTableNameLancamentosPOC(Ano)._NomeTabela

        Dim UtilServ As New UtilService, Operacao As String = "CORR_VAL_ENC_CAB_C_POC"
        For Each PkMov In Dict.Keys
            Dim MovPoc As New M_LancamentoPOCDummy(PkMov)
            If MovPoc.IsNew Then
                Continue For
            End If
            ' The log is written before the change so that it keeps the old account, for example
            ' "PK:812;Conta:62211".
            UtilServ.SaveRegistoLOG(MovPoc.AnoEconomico, Operacao, "PK:" & PkMov & ";Conta:" & MovPoc.ContaPOC, Nothing, UtilizadorLOG)

            MovPoc.ContaPOC = Dict(PkMov)
            ' The save user is the operation tag joined to the user and cut to 50 characters.
            ' "CORR_VAL_ENC_CAB_C_POC-" uses 23 of them and leaves 27 for the user name.
            MovPoc.Save(Mid(Operacao & "-" & UtilizadorLOG, 1, 50))
        Next

    End Sub


    ''' <summary>
    ''' For each validator row, the PK_Registo is treated as an entry PK. When that entry exists,
    ''' the whole pack sharing its NumeroLancamento is reversed through ContasService on DataPOC,
    ''' with the reversal logged first.
    ''' </summary>
    Public Shared Sub SaveLancPoc_Aux_TotalRelNEcZeroComMovPOC(Ano As Integer, IDEscola As Integer, DataPOC As Date, L As List(Of DTOValidadorDadosGerais), UtilizadorLOG As String)
        DALContab.M_LancamentoPOCDummy.Schema.TableName = UtilsSNCService.GetTableNameLancamentosPOC(Ano)._NomeTabela

        Dim UtilServ As New UtilService, ContasServ As New ContasService
        For Each R In L

            Dim PKMovPoc As Integer = R.PK_Registo

            Dim MovPoc As New M_LancamentoPOCDummy(PKMovPoc)
            If MovPoc.IsNew Then
                Continue For
            End If
            UtilServ.SaveRegistoLOG(Ano, "AUX. TOTAL REL ZERO COM MOV POC", "PKMOV:" & PKMovPoc & "#NumeroLanc:" & MovPoc.NumeroLancamento, Nothing, UtilizadorLOG)
            ' The reversal works on the pack number, not on the single entry. Two rows in L that
            ' belong to the same pack both reach this call.
            ContasServ.AnularPacoteLancamentos_V2(Ano, IDEscola, MovPoc.NumeroLancamento, UtilizadorLOG, DataPOC.Date, Nothing, Nothing)
        Next
    End Sub


    ''' <summary>
    ''' Moves the credit amount into the debit and zeroes the credit. Example: debit 0 and credit 75
    ''' become debit 75 and credit 0. The debit is overwritten even when the credit was zero, so an
    ''' entry with only a debit of 30 ends with both sides at 0.
    ''' </summary>
    Public Shared Sub SaveLancPoc_ChangeCreditoPorDebito(Ano As Integer, PKLancamento As Integer, UtilizadorLOG As String)
        DALContab.M_LancamentoPOCDummy.Schema.TableName = UtilsSNCService.GetTableNameLancamentosPOC(Ano)._NomeTabela

        Dim MovPoc As New M_LancamentoPOCDummy(PKLancamento)
        If MovPoc.IsNew Then
            Exit Sub
        End If

        MovPoc.ValorDebito = MovPoc.ValorCredito
        MovPoc.ValorCredito = 0
        MovPoc.Save(UtilizadorLOG)

    End Sub

    ''' <summary>
    ''' Re-aligns the original entry that LancAcertoAnulado reverses, found through its
    ''' _AnulacaoDePK, with that reversal's amounts. A reversal swaps the sides, so the original's
    ''' credit takes the reversal's debit, or else the original's debit takes the reversal's credit.
    ''' </summary>
    Public Shared Sub SaveLancPoc_AuxArred_RetificaAnulacao(Ano As Integer, LancAcertoAnulado As DTOLancamentoContaPOC)
        DALContab.M_LancamentoPOCDummy.Schema.TableName = UtilsSNCService.GetTableNameLancamentosPOC(Ano)._NomeTabela

        ' The lookup is by the primary key column named explicitly. A _AnulacaoDePK of 0 finds
        ' nothing, and the method exits without saving.
        Dim MovPoc As New M_LancamentoPOCDummy("PK_LancamentoPOC", LancAcertoAnulado._AnulacaoDePK)
        If MovPoc.IsNew Then
            Exit Sub
        End If

        ' The side to update is chosen by the original's stored credit. Example: an original with
        ' credit 50.00 and a reversal with debit 49.99 leaves the original's credit at 49.99.
        If MovPoc.ValorCredito <> 0 Then
            MovPoc.ValorCredito = LancAcertoAnulado._ValorDebito
        Else
            MovPoc.ValorDebito = LancAcertoAnulado._ValorCredito
        End If
        MovPoc.Save("CORR. ARREDOND.")

    End Sub

#Region "Save Lancamento POC"


    ''' <summary>
    ''' Saves a batch in which every row belongs to the same documents: all foreign keys except
    ''' FK_POCECargaHorVenc come from the parameters and not from the DTOs. Rows saved with a
    ''' NumeroLancamento of zero or less are numbered together afterwards. The whole pass runs under
    ''' _semaforo.
    ''' </summary>
    Public Shared Sub SaveLancPoc_LancamentoContasPOC(FKEncargo As Integer, FKFolhaCofre As Integer, fkReqMaterial As Integer, FKReqPessoal As Integer, FKGuiaMaterial As Integer, FKGuiaPessoal As Integer, FKFolhaVencimento As Integer, FKEscola As Integer, AnoEconomico As Integer, Ldto As List(Of DTOLancamentoContaPOC), DescricaoLancamentoSeVazio As String, UtilizadorLOG As String, FKOrcamentoReceitaValor As Integer, FKOrcamentoDespesaValor As Integer, FKRelNecessidades As Integer, FKAmortizacoes As Integer, FKRelacaoNecessidadesSASE As Integer, FKEncargoSASE As Integer, FKReceitaNaoCobrada As Integer, FKFolhaCofreSASE As Integer, FkBalancoValorSASE As Integer, FkSaldosIniciais As Integer, FkBalancoExistencias As Integer, FkAquisicaoBens As Integer, FkAbateBens As Integer, AnoEncerrAnalitica As Integer, LLancPocExtra As List(Of DTOLancamentoContaPOCExtra))
        SyncLock _semaforo
            Dim L As New List(Of Integer)

            DALContab.M_LancamentoPOCDummy.Schema.TableName = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)._NomeTabela


            For Each r As DTOLancamentoContaPOC In Ldto

                ' Rows whose amounts are both zero are always skipped in this overload and never
                ' reach the database or the numbering list.
                If (r._ValorCredito = 0 And r._ValorDebito = 0) Then
                    'Não Grava lancamentos Zerados
                    Continue For
                End If
                ' Runs before saving, so a date outside AnoEconomico is stored as 31/12 of that
                ' year, and the corrected date is also written back into r.
                r._DataLancamento = CheckDataLancamentoValida(r._DataLancamento, AnoEconomico)
                Dim LancPoc As New M_LancamentoPOCDummy(r._PKLancamentoConta)

                ' Negative amounts move to the other side. Example: credit -50 and debit 0 become
                ' debit 50 and credit 0. The debit check runs afterwards, so debit -20 and credit
                ' 0 become credit 20 and debit 0.
                If r._ValorCredito < 0 Then
                    r._ValorDebito = -1 * r._ValorCredito
                    r._ValorCredito = 0
                End If
                If r._ValorDebito < 0 Then
                    r._ValorCredito = -1 * r._ValorDebito
                    r._ValorDebito = 0
                End If

                LancPoc.FK_Encargo = FKEncargo
                LancPoc.FK_Escola = FKEscola

                LancPoc.AnoEconomico = AnoEconomico
                LancPoc.DataLancamento = r._DataLancamento.Date
                LancPoc.CodigoTipoLancamento = r._CodigoTipoLancamento
                LancPoc.NumeroLancamento = r._NumeroLancamento
                ' Blank or whitespace-only descriptions take DescricaoLancamentoSeVazio. Trim is
                ' used so that "   " also counts as empty.
                LancPoc.DescricaoLancamento = If(Trim(r._DescricaoLancamento) = "", DescricaoLancamentoSeVazio, r._DescricaoLancamento)
                LancPoc.ContaPOC = r._ContaPOC
                LancPoc.ValorCredito = r._ValorCredito
                LancPoc.ValorDebito = r._ValorDebito
                LancPoc.AlteracaoManual = r._AlteracaoManual
                LancPoc.FK_FolhaCofre = FKFolhaCofre
                LancPoc.FK_ReqFundosMaterial = fkReqMaterial
                LancPoc.FK_ReqFundosPessoal = FKReqPessoal
                LancPoc.FK_GuiaMaterial = FKGuiaMaterial
                LancPoc.FK_GuiaPessoal = FKGuiaPessoal
                LancPoc.FK_FolhaVencimentos = FKFolhaVencimento
                LancPoc.FK_OrcamentoReceitaValor = FKOrcamentoReceitaValor
                LancPoc.FK_OrcamentoDespesaValor = FKOrcamentoDespesaValor
                LancPoc.FK_RelacaoNecessidade = FKRelNecessidades
                LancPoc.FK_POCEAmortizacoes = FKAmortizacoes
                ' Unlike the neighbouring foreign keys, this one is taken from each row, so rows
                ' of one batch can point at different records of this kind.
                LancPoc.FK_POCECargaHorVenc = r._FKCargaHorVenc
                LancPoc.FK_RelacaoNecessidadeSASE = FKRelacaoNecessidadesSASE
                LancPoc.FK_EncargoSASE = FKEncargoSASE
                LancPoc.FK_ReceitaNaoCobrada = FKReceitaNaoCobrada
                LancPoc.FK_FolhaCofreSASE = FKFolhaCofreSASE
                LancPoc.FK_BalancoValorSASE = FkBalancoValorSASE
                LancPoc.Fk_SaldosIniciais = FkSaldosIniciais
                LancPoc.Fk_BalancoExistencias = FkBalancoExistencias
                LancPoc.Fk_AquisicaoBens = FkAquisicaoBens
                LancPoc.Fk_AbateBens = FkAbateBens
                LancPoc.AnoEncerrAnalitica = AnoEncerrAnalitica

                ' After Save, PK_LancamentoPOC holds the key of the inserted or updated row. It is
                ' copied back into r so the caller can see it.
                LancPoc.Save(UtilizadorLOG)
                r._PKLancamentoConta = LancPoc.PK_LancamentoPOC
                ' Only rows saved without a positive number are queued for sequencing. Rows that
                ' already have a number keep it, and passing them on would make the sequencer
                ' throw.
                If r._NumeroLancamento <= 0 Then
                    L.Add(LancPoc.PK_LancamentoPOC)
                End If

            Next
            If L.Count > 0 Then
                ' Rows that share a negative placeholder and the same CodigoTipoLancamento receive
                ' one common number. Rows at 0 are numbered only when no row in L is negative (see
                ' the sequencer).
                SeqLancPoc_SequenciarPacoteLancamentos(AnoEconomico, FKEscola, L, LLancPocExtra, UtilizadorLOG)
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' A Funçao LancamentoValidoParaTabela verifica se a DataLancamento e a NomeTabela sao validos para regredir o lancamento
    ''' </summary>
    Public Shared Function LancamentoValidoParaTabela(NomeTabela As String, DataLancamento As Date) As Boolean
        ' The check applies only to dates from 2019 onward: such a date is accepted only when the
        ' table name contains "_" followed by its year. Example: a date in 2023 needs "_2023" in
        ' the name, so it is rejected for a table whose name ends in "_2024". Earlier dates are
        ' always accepted here.
        If DataLancamento.Year >= 2019 Then
            If Not NomeTabela.Contains("_" & DataLancamento.Year) Then Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Batch overload in which every row brings its own foreign keys, with optional progress
    ''' reporting. Rows dated in a year that does not match the table are skipped and reported in
    ''' one log entry at the end, not rejected with an exception.
    ''' </summary>
    Public Shared Sub SaveLancPoc_LancamentoContasPOC(FKEscola As Integer, AnoEconomico As Integer, Ldto As List(Of DTOLancamentoContaPOC), IgnorarMovimentosZero As Boolean, UtilizadorLOG As String, LdtoExtra As List(Of DTOLancamentoContaPOCExtra), PBar As ProgressReporter)

        Dim L As New List(Of Integer)

        SyncLock _semaforo

            DALContab.M_LancamentoPOCDummy.Schema.TableName = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)._NomeTabela

            If PBar IsNot Nothing Then
                ' The bar runs from 1 to Count + 1, and every path in the loop, including skipped
                ' rows, advances n, so the final report reaches Count.
                PBar.SetMinMaxProgressBar(1, Ldto.Count + 1)
                PBar.ReportProgress(1, "", "")
            End If
            Dim n = 1
            Dim c = Ldto.Count
            Dim ErroDataLancForaTabela As Boolean = False
            For Each r As DTOLancamentoContaPOC In Ldto
                ' The table check uses the date as received, before CheckDataLancamentoValida. A
                ' 2022 date sent to the 2023 table is skipped. A date before 2019 passes and is
                ' then moved to 31/12 of AnoEconomico.
                If Not LancamentoValidoParaTabela(DALContab.M_LancamentoPOCDummy.Schema.TableName, r._DataLancamento) Then
                    ErroDataLancForaTabela = True
                    n += 1
                    Continue For
                End If
                ' Zero rows are skipped only when the caller asks for it. Otherwise rows with both
                ' sides zero are saved and numbered like any other.
                If (r._ValorCredito = 0 And r._ValorDebito = 0) AndAlso IgnorarMovimentosZero Then
                    'Não Grava lancamentos Zerados
                    If PBar IsNot Nothing Then
                        PBar.ReportProgress(n, "", "Processados " & n & " de " & c)
                    End If
                    n += 1
                    Continue For
                End If
                r._DataLancamento = CheckDataLancamentoValida(r._DataLancamento, AnoEconomico)
                Dim LancPoc As New M_LancamentoPOCDummy(r._PKLancamentoConta)

                If r._ValorCredito < 0 Then
                    r._ValorDebito = -1 * r._ValorCredito
                    r._ValorCredito = 0
                End If
                If r._ValorDebito < 0 Then
                    r._ValorCredito = -1 * r._ValorDebito
                    r._ValorDebito = 0
                End If

                LancPoc.FK_Encargo = r._FKEncargo
                LancPoc.FK_Escola = FKEscola

                LancPoc.AnoEconomico = AnoEconomico
                LancPoc.DataLancamento = r._DataLancamento.Date
                LancPoc.CodigoTipoLancamento = r._CodigoTipoLancamento
                LancPoc.NumeroLancamento = r._NumeroLancamento
                LancPoc.DescricaoLancamento = r._DescricaoLancamento
                LancPoc.ContaPOC = r._ContaPOC
                LancPoc.ValorCredito = r._ValorCredito
                LancPoc.ValorDebito = r._ValorDebito
                LancPoc.AlteracaoManual = r._AlteracaoManual
                LancPoc.FK_FolhaCofre = r._FKFolhaCofre
                LancPoc.FK_ReqFundosMaterial = r._FKRequisicaoMaterial
                LancPoc.FK_ReqFundosPessoal = r._FKRequisicaoPessoal
                LancPoc.FK_GuiaMaterial = r._FKGuiaMaterial
                LancPoc.FK_GuiaPessoal = r._FKGuiaPessoal
                LancPoc.FK_FolhaVencimentos = r._FKFolhaVencimento
                LancPoc.FK_OrcamentoReceitaValor = r._FKOrcamentoReceitaValor
                LancPoc.FK_OrcamentoDespesaValor = r._FKOrcamentoDespesaValor
                LancPoc.FK_RelacaoNecessidade = r._FKRelacaoNecessidades
                LancPoc.FK_POCEAmortizacoes = r._FKAmortizacoes
                LancPoc.FK_POCECargaHorVenc = r._FKCargaHorVenc
                LancPoc.FK_RelacaoNecessidadeSASE = r._FKRelacaoNecessidadesSASE
                LancPoc.FK_EncargoSASE = r._FKEncargoSASE
                LancPoc.FK_ReceitaNaoCobrada = r._FKReceitaNaoCobrada
                LancPoc.FK_FolhaCofreSASE = r._FKFolhaCofreSASE
                LancPoc.FK_BalancoValorSASE = r._FKBalancoSASE
                LancPoc.Fk_SaldosIniciais = r._FKSaldosIniciais
                LancPoc.Fk_BalancoExistencias = r._FKBalancoExistencias
                LancPoc.Fk_AquisicaoBens = r._FkAquisicaoBens
                LancPoc.Fk_AbateBens = r._FkAbateBens
                LancPoc.AnoEncerrAnalitica = r._AnoEncerrAnalitica
                ' This overload also stores TipoEncerrAbertura, which the header-FK overload does
                ' not set.
                LancPoc.TipoEncerrAbertura = r._TipoEncerrAbertura

                LancPoc.Save(UtilizadorLOG)
                ' Unlike the other overloads, the PK is queued before it is written back into r.
                ' The order makes no difference to the result.
                If r._NumeroLancamento <= 0 Then
                    L.Add(LancPoc.PK_LancamentoPOC)
                End If
                r._PKLancamentoConta = LancPoc.PK_LancamentoPOC
                If PBar IsNot Nothing Then
                    PBar.ReportProgress(n, "", "Processados " & n & " de " & c)
                End If
                n += 1

            Next
            If L.Count > 0 Then
                ' PBar is passed through, so the sequencer resets the bar to a 1-to-4 range and
                ' reports its own three steps after the row count.
                SeqLancPoc_SequenciarPacoteLancamentos(AnoEconomico, FKEscola, L, LdtoExtra, UtilizadorLOG, PBar)
            End If

            ' Written once per call, after sequencing and still inside the lock, however many rows
            ' were skipped for a date outside the table.
            If ErroDataLancForaTabela Then
                Dim ULOG As New UtilService
                ULOG.SaveRegistoLOG(AnoEconomico, "ERRO_DATASLANCAMENTO_TABELA", "Tentativa de gravar lançamento com data na tabela errada", Nothing, UtilizadorLOG)
            End If

        End SyncLock
    End Sub

    ''' <summary>
    ''' Same per-row saving as the progress overload, without the table-date check. It returns the
    ''' entry number given to the first row in L (the first saved row whose number was zero or
    ''' less), or 0 when nothing needed numbering, including when every row was skipped as zero.
    ''' </summary>
    Public Shared Function SaveLancPoc_LancamentoContasPOC(FKEscola As Integer, AnoEconomico As Integer, ByRef Ldto As List(Of DTOLancamentoContaPOC), IgnorarMovimentosZero As Boolean, UtilizadorLOG As String, LLancPocExtra As List(Of DTOLancamentoContaPOCExtra)) As Integer
        SyncLock _semaforo
            Dim L As New List(Of Integer)

            DALContab.M_LancamentoPOCDummy.Schema.TableName = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)._NomeTabela

            For Each r As DTOLancamentoContaPOC In Ldto
                If (r._ValorCredito = 0 And r._ValorDebito = 0) AndAlso IgnorarMovimentosZero Then
                    'Não Grava lancamentos Zerados
                    Continue For
                End If
                r._DataLancamento = CheckDataLancamentoValida(r._DataLancamento, AnoEconomico)
                Dim LancPoc As New M_LancamentoPOCDummy(r._PKLancamentoConta)

                If r._ValorCredito < 0 Then
                    r._ValorDebito = -1 * r._ValorCredito
                    r._ValorCredito = 0
                End If
                If r._ValorDebito < 0 Then
                    r._ValorCredito = -1 * r._ValorDebito
                    r._ValorDebito = 0
                End If

                LancPoc.FK_Encargo = r._FKEncargo
                LancPoc.FK_Escola = FKEscola

                LancPoc.AnoEconomico = AnoEconomico
                LancPoc.DataLancamento = r._DataLancamento.Date
                LancPoc.CodigoTipoLancamento = r._CodigoTipoLancamento
                LancPoc.NumeroLancamento = r._NumeroLancamento
                LancPoc.DescricaoLancamento = r._DescricaoLancamento
                LancPoc.ContaPOC = r._ContaPOC
                LancPoc.ValorCredito = r._ValorCredito
                LancPoc.ValorDebito = r._ValorDebito
                LancPoc.AlteracaoManual = r._AlteracaoManual
                LancPoc.FK_FolhaCofre = r._FKFolhaCofre
                LancPoc.FK_ReqFundosMaterial = r._FKRequisicaoMaterial
                LancPoc.FK_ReqFundosPessoal = r._FKRequisicaoPessoal
                LancPoc.FK_GuiaMaterial = r._FKGuiaMaterial
                LancPoc.FK_GuiaPessoal = r._FKGuiaPessoal
                LancPoc.FK_FolhaVencimentos = r._FKFolhaVencimento
                LancPoc.FK_OrcamentoReceitaValor = r._FKOrcamentoReceitaValor
                LancPoc.FK_OrcamentoDespesaValor = r._FKOrcamentoDespesaValor
                LancPoc.FK_RelacaoNecessidade = r._FKRelacaoNecessidades
                LancPoc.FK_POCEAmortizacoes = r._FKAmortizacoes
                LancPoc.FK_POCECargaHorVenc = r._FKCargaHorVenc
                LancPoc.FK_RelacaoNecessidadeSASE = r._FKRelacaoNecessidadesSASE
                LancPoc.FK_EncargoSASE = r._FKEncargoSASE
                LancPoc.FK_ReceitaNaoCobrada = r._FKReceitaNaoCobrada
                LancPoc.FK_FolhaCofreSASE = r._FKFolhaCofreSASE
                LancPoc.FK_BalancoValorSASE = r._FKBalancoSASE
                LancPoc.Fk_SaldosIniciais = r._FKSaldosIniciais
                LancPoc.Fk_BalancoExistencias = r._FKBalancoExistencias
                LancPoc.Fk_AquisicaoBens = r._FkAquisicaoBens
                LancPoc.Fk_AbateBens = r._FkAbateBens
                LancPoc.AnoEncerrAnalitica = r._AnoEncerrAnalitica
                LancPoc.TipoEncerrAbertura = r._TipoEncerrAbertura

                ' A reversal link is set only on rows being inserted, so an existing row's link is
                ' never rewritten, and a _AnulacaoDePK of 0 or less leaves the column untouched.
                If r._PKLancamentoConta = 0 AndAlso r._AnulacaoDePK > 0 Then
                    LancPoc.AnulacaoDePK_LancamentoPOC = r._AnulacaoDePK
                End If

                LancPoc.Save(UtilizadorLOG)
                If r._NumeroLancamento <= 0 Then
                    L.Add(LancPoc.PK_LancamentoPOC)
                End If
                r._PKLancamentoConta = LancPoc.PK_LancamentoPOC
            Next
            If L.Count > 0 Then
                ' The sequencer returns the NumeroLancamento read back for the first PK it
                ' received, which is L's first element here.
                Return SeqLancPoc_SequenciarPacoteLancamentos(AnoEconomico, FKEscola, L, LLancPocExtra, UtilizadorLOG)
            End If
            Return 0
        End SyncLock
    End Function


    ''' <summary>
    ''' Saves a single entry under the lock and without numbering. A NumeroLancamento of 0 or less
    ''' is stored as given. Amounts of 0 are saved as well. The DTO passed ByRef gets back the
    ''' adjusted date and amounts and the PK.
    ''' </summary>
    Public Shared Function SaveLancPoc_saveLancamentoPOCIndividual(FKEscola As Integer, AnoEconomico As Integer, ByRef Dto As DTOLancamentoContaPOC, UtilizadorLOG As String) As Integer
        SyncLock _semaforo

        ' The table name is set inside the lock, so a concurrent locked batch cannot switch tables
        ' between the setting and the load.
        DALContab.M_LancamentoPOCDummy.Schema.TableName = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)._NomeTabela
        Dim LancPoc As New M_LancamentoPOCDummy(Dto._PKLancamentoConta)
        ' The date is corrected after the record is loaded. The load uses only the PK, so it is
        ' unaffected either way.
        Dto._DataLancamento = CheckDataLancamentoValida(Dto._DataLancamento, AnoEconomico)

        ' Same side normalisation as the batch savers: credit -12 becomes debit 12, and debit -12
        ' becomes credit 12.
        If Dto._ValorCredito < 0 Then
            Dto._ValorDebito = -1 * Dto._ValorCredito
            Dto._ValorCredito = 0
        End If
        If Dto._ValorDebito < 0 Then
            Dto._ValorCredito = -1 * Dto._ValorDebito
            Dto._ValorDebito = 0
        End If

        LancPoc.FK_Encargo = Dto._FKEncargo
        LancPoc.FK_Escola = FKEscola

        LancPoc.AnoEconomico = AnoEconomico
        LancPoc.DataLancamento = Dto._DataLancamento.Date
        LancPoc.CodigoTipoLancamento = Dto._CodigoTipoLancamento
        LancPoc.NumeroLancamento = Dto._NumeroLancamento
        LancPoc.DescricaoLancamento = Dto._DescricaoLancamento
        LancPoc.ContaPOC = Dto._ContaPOC
        LancPoc.ValorCredito = Dto._ValorCredito
        LancPoc.ValorDebito = Dto._ValorDebito
        LancPoc.AlteracaoManual = Dto._AlteracaoManual
        LancPoc.FK_FolhaCofre = Dto._FKFolhaCofre
        LancPoc.FK_ReqFundosMaterial = Dto._FKRequisicaoMaterial
        LancPoc.FK_ReqFundosPessoal = Dto._FKRequisicaoPessoal
        LancPoc.FK_GuiaMaterial = Dto._FKGuiaMaterial
        LancPoc.FK_GuiaPessoal = Dto._FKGuiaPessoal
        LancPoc.FK_FolhaVencimentos = Dto._FKFolhaVencimento

        LancPoc.FK_OrcamentoReceitaValor = Dto._FKOrcamentoReceitaValor
        LancPoc.FK_OrcamentoDespesaValor = Dto._FKOrcamentoDespesaValor
        LancPoc.FK_RelacaoNecessidade = Dto._FKRelacaoNecessidades
        LancPoc.FK_POCEAmortizacoes = Dto._FKAmortizacoes
        LancPoc.FK_POCECargaHorVenc = Dto._FKCargaHorVenc
        LancPoc.FK_RelacaoNecessidadeSASE = Dto._FKRelacaoNecessidadesSASE
        LancPoc.FK_EncargoSASE = Dto._FKEncargoSASE
        LancPoc.FK_ReceitaNaoCobrada = Dto._FKReceitaNaoCobrada
        LancPoc.FK_FolhaCofreSASE = Dto._FKFolhaCofreSASE
        LancPoc.FK_BalancoValorSASE = Dto._FKBalancoSASE
        LancPoc.Fk_SaldosIniciais = Dto._FKSaldosIniciais
        LancPoc.Fk_BalancoExistencias = Dto._FKBalancoExistencias
        LancPoc.Fk_AquisicaoBens = Dto._FkAquisicaoBens
        LancPoc.Fk_AbateBens = Dto._FkAbateBens
        LancPoc.AnoEncerrAnalitica = Dto._AnoEncerrAnalitica

        ' No sequencing follows. A row saved here with NumeroLancamento 0 or less keeps that value
        ' until some later call numbers it.
        LancPoc.Save(UtilizadorLOG)
        Dto._PKLancamentoConta = LancPoc.PK_LancamentoPOC
        Return LancPoc.PK_LancamentoPOC
        End SyncLock
    End Function

#End Region


    ''' <summary>
    ''' Altera o Codigo POC do Lancamento POC 
    ''' </summary>
    ''' <param name="PKLancamento">PK</param>
    ''' <param name="ContaPoc">Nova Conta POC</param>
    ''' <param name="UtilizadorLOG">Informação a Gravar em Update ModifiedBy</param>
    Public Shared Sub UpdateLancPoc_UpdateContaPocDoLancamento(Ano As Integer, PKLancamento As Integer, ContaPoc As String, UtilizadorLOG As String)
        ' Changes only the account code of an existing entry, and does nothing if the PK is
        ' missing or the account is unchanged. A change is saved and then logged with both
        ' accounts.
        DALContab.M_LancamentoPOCDummy.Schema.TableName = UtilsSNCService.GetTableNameLancamentosPOC(Ano)._NomeTabela
        Dim mov As New M_LancamentoPOCDummy(PKLancamento)
        If mov.IsNew Then Return

        Dim ContaAntiga As String = mov.ContaPOC
        ' The comparison is an ordinary string equality, so "6221" and "6221 " count as different
        ' and the second would be saved and logged.
        If ContaAntiga = ContaPoc Then
            Return
        End If

        mov.ContaPOC = ContaPoc
        mov.Save(UtilizadorLOG)

        Dim UServ As New UtilService
        ' Built after Save, from the captured old account and the parameter, for example
        ' "...PK:812, NumeroLancamento:40, ContaAntiga:6221, NovaConta:6222".
        Dim dadosLOG = "Alterou ContaPOC do Lancamento PK:" & PKLancamento & ", NumeroLancamento:" & mov.NumeroLancamento & ", ContaAntiga:" & ContaAntiga & ", NovaConta:" & ContaPoc
        UServ.SaveRegistoLOG(mov.AnoEconomico, "ALTEROU CONTA POC DO LANCAMENTO", dadosLOG, Nothing, UtilizadorLOG)

    End Sub


    ''' <summary>
    ''' For each entry PK, sets the amount on the side in use to ValorTotalComIva of the linked
    ''' charge (encargo). The normal encargo is used when linked, otherwise the SASE one. Missing
    ''' entries, unlinked entries and missing charges are skipped.
    ''' </summary>
    Public Shared Function SaveLancPoc_CorrigeEncargosCValCabimentoDiferente(IDEscola As Integer, Ano As Integer, Lpks As List(Of Integer), UtilizadorLOG As String) As List(Of String)
        DALContab.M_LancamentoPOCDummy.Schema.TableName = UtilsSNCService.GetTableNameLancamentosPOC(Ano)._NomeTabela

        For Each iPkMovPoc In Lpks

            Dim movPoc As New M_LancamentoPOCDummy(iPkMovPoc)

            If movPoc.IsNew Then
                Continue For
            End If

            ' An entry linked to both kinds takes the normal encargo, because the SASE branch is
            ' tried only when this test fails.
            If movPoc.FK_EncargoHasValue AndAlso movPoc.FK_Encargo > 0 Then

                Dim EncCont As New M_Encargo(movPoc.FK_Encargo)
                If EncCont.IsNew Then
                    Continue For
                End If
                ' The debit is checked first. An entry with both sides nonzero has only its debit
                ' replaced, and an entry with both sides zero is not saved at all.
                If movPoc.ValorDebito <> 0 Then
                    movPoc.ValorDebito = EncCont.ValorTotalComIva

                    movPoc.Save(UtilizadorLOG)
                ElseIf movPoc.ValorCredito <> 0 Then
                    movPoc.ValorCredito = EncCont.ValorTotalComIva

                    movPoc.Save(UtilizadorLOG)
                End If

            ElseIf movPoc.FK_EncargoSASEHasValue AndAlso movPoc.FK_EncargoSASE > 0 Then

                Dim EncCont As New InovarDal.DALSASE.Encargo(movPoc.FK_EncargoSASE)
                If EncCont.IsNew Then
                    Continue For
                End If
                If movPoc.ValorDebito <> 0 Then
                    movPoc.ValorDebito = EncCont.ValorTotalComIva

                    movPoc.Save(UtilizadorLOG)
                ElseIf movPoc.ValorCredito <> 0 Then
                    movPoc.ValorCredito = EncCont.ValorTotalComIva

                    movPoc.Save(UtilizadorLOG)
                End If

            End If
        Next
        ' The returned list is always newly created and empty, whatever was corrected.
        Return New List(Of String)

    End Function


    ''' <summary>
    ''' Instance method that rewrites date, account, debit and credit of an existing entry as given,
    ''' with no date-year check and no sign normalisation, then logs old and new values.
    ''' </summary>
    Public Sub UpdateLancPoc_UpdateContaPocEValoresDoLancamento(Ano As Integer, PKLancamento As Integer, ContaPoc As String, ValorDebito As Double, ValorCredito As Double, DataMovimento As Date, UtilizadorLOG As String)
        DALContab.M_LancamentoPOCDummy.Schema.TableName = UtilsSNCService.GetTableNameLancamentosPOC(Ano)._NomeTabela

        Dim mov As New M_LancamentoPOCDummy(PKLancamento)
        If mov.IsNew Then Return

        ' Old values are captured before any assignment so the log can show them. The date is kept
        ' as text in day-month-year form, zero-padded.
        Dim DataAntiga As String = mov.DataLancamento.To_ddmmyyyy_ZeroPadded
        Dim ContaAntiga As String = mov.ContaPOC
        Dim DebitoAntigo As Double = mov.ValorDebito
        Dim CreditoAntigo As Double = mov.ValorCredito

        mov.DataLancamento = DataMovimento.Date
        mov.ContaPOC = ContaPoc
        mov.ValorDebito = ValorDebito
        mov.ValorCredito = ValorCredito

        mov.Save(UtilizadorLOG)

        Dim UServ As New UtilService

        Dim dadosLOG = "Alterou Lancamento PK:" & PKLancamento & ", NumeroLancamento:" & mov.NumeroLancamento & ", ContaAntiga:" & ContaAntiga & ", NovaConta:" & ContaPoc
        dadosLOG += ", DebitoAntigo:" & DebitoAntigo & ", DebitoNovo:" & ValorDebito & ", CreditoAntigo:" & CreditoAntigo & ", CreditoNovo:" & ValorCredito
        ' The log records the date as passed in. The stored date is DataMovimento with its time
        ' part removed, so both show the same day.
        dadosLOG += ", DataAntiga:" & DataAntiga & ", DataNova:" & DataMovimento.To_ddmmyyyy_ZeroPadded
        UServ.SaveRegistoLOG(mov.AnoEconomico, "ALTEROU CONTA POC E VALORES DO LANCAMENTO", dadosLOG, Nothing, UtilizadorLOG)

    End Sub

#Region "Save Registo Lancamento POC"


    ''' <summary>
    ''' Updates account, debit and credit of each existing entry from its DTO, and skips PKs that
    ''' are not in the year's table. Nothing is sign-normalised or rounded here.
    ''' </summary>
    Public Shared Sub UpdateLancPoc_UpdateRegisto(Ano As Integer, Ldto As List(Of DTOLancamentoContaPOC), UtilizadorLOG As String, GravaNumeracao As Boolean)
        DALContab.M_LancamentoPOCDummy.Schema.TableName = UtilsSNCService.GetTableNameLancamentosPOC(Ano)._NomeTabela

        For Each r As DTOLancamentoContaPOC In Ldto
            Dim LancPoc As New M_LancamentoPOCDummy(r._PKLancamentoConta)

            If LancPoc.IsNew Then Continue For


            ' With GravaNumeracao off, the stored number is kept even when the DTO carries a
            ' different one.
            If GravaNumeracao Then LancPoc.NumeroLancamento = r._NumeroLancamento
            LancPoc.ContaPOC = r._ContaPOC
            LancPoc.ValorDebito = r._ValorDebito
            LancPoc.ValorCredito = r._ValorCredito

            LancPoc.Save(UtilizadorLOG)
        Next
    End Sub


#End Region


#Region "Save Extra x LANCAMENTOS"

    ''' <summary>
    ''' Gives entry numbers to rows that were saved without one. The rows must all belong to
    ''' anoEconomico and idEscola and must not be numbered yet. Each group of rows with the same
    ''' placeholder number and type code receives max + 1 of the current numbers for that year and
    ''' school. Afterwards, any extra data belonging to each group is saved against the number it
    ''' received.
    ''' </summary>
    Public Shared Function SeqLancPoc_SequenciarPacoteLancamentos(anoEconomico As Integer, idEscola As Integer, idsLancamento As IEnumerable(Of Integer), LLancPocExtra As List(Of DTOLancamentoContaPOCExtra), UtilizadorLOG As String, Optional PBar As ProgressReporter = Nothing) As Integer
        SyncLock _semaforo
            ' LancTabela supplies both the table name and _NomeTabelaPCampos, a prefix placed
            ' before every column name in the generated SQL.
            Dim LancTabela As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(anoEconomico)
            DALContab.M_LancamentoPOCDummy.Schema.TableName = UtilsSNCService.GetTableNameLancamentosPOC(anoEconomico)._NomeTabela

            ' An empty list returns 0 before any query or progress report. This is the path taken
            ' when a reversal created no rows.
            If idsLancamento.Count = 0 Then Return 0

            If PBar IsNot Nothing Then
                PBar.SetMinMaxProgressBar(1, 4)
                PBar.ReportProgress(1, "", "A processar 1 de 3")
            End If
            ' Reads back only the listed PKs, with the fields needed to validate and group them.
            ' The IN list is built by UtilService.BuildIN from the integer ids.
            Dim SqlSelect As String = DALContab.DB.Select(LancTabela._NomeTabelaPCampos & "PK_LancamentoPOC",
                                                    LancTabela._NomeTabelaPCampos & "AnoEconomico",
                                                    LancTabela._NomeTabelaPCampos & "FK_Escola",
                                                    LancTabela._NomeTabelaPCampos & "NumeroLancamento",
                                                    LancTabela._NomeTabelaPCampos & "CodigoTipoLancamento").From(LancTabela._NomeTabela).BuildSqlStatement
            SqlSelect &= "WHERE " & LancTabela._NomeTabelaPCampos & "PK_LancamentoPOC IN " & UtilService.BuildIN(idsLancamento)
            Dim tt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlSelect, SQL.EmptyParam)

            ' The distinct counts over the returned rows drive the three checks below. QNL counts
            ' how many different positive numbers are already present among the rows.
            Dim AnosDistintos = tt.Distinct("AnoEconomico")
            Dim EscDistintos = tt.Distinct("FK_Escola")
            Dim LNumerados = tt.Select("NumeroLancamento > 0")
            Dim QNL As Integer = 0
            If LNumerados.Count > 0 Then QNL = LNumerados.Distinct("NumeroLancamento").Count

            ' All rows must share one year equal to anoEconomico. Ids that are not in this year's
            ' table return no rows, which also gives a count different from 1 and throws.
            If AnosDistintos.Count <> 1 OrElse AnosDistintos.FirstOrDefault <> anoEconomico Then Throw New Exception("Operação inválida, lançamentos fornecidos nao podem ser agrupados por serem de anos económicos distintos. {0}Ano Económico={1}{0}Ids={2}".FormatWith(vbNewLine, anoEconomico, idsLancamento))
            ' The same rule applies to the school: exactly one FK_Escola, and it must equal
            ' idEscola.
            If EscDistintos.Count <> 1 OrElse EscDistintos.FirstOrDefault <> idEscola Then Throw New Exception("Operação inválida, lançamentos fornecidos nao podem ser agrupados por serem de escolas distintas. {0}IdEscola={1}{0}Ids={2}".FormatWith(vbNewLine, idEscola, idsLancamento))
            ' Any row that already has a positive number stops the whole call before anything is
            ' updated, so a pack is never numbered twice.
            If QNL > 0 Then Throw New Exception("Operação inválida, lançamentos fornecidos já foram sequenciados. {0}Ids={1}".FormatWith(vbNewLine, idsLancamento))

            If PBar IsNot Nothing Then
                PBar.ReportProgress(2, "", "A processar 2 de 3")
            End If
            Dim L As New List(Of String) ' '' Temos um L com Numerolancamento##CodigoTipoLancamento para gerar Numeros Lancamento por Tipo de Lancmento pois o Incremento de lancamento já se faz por Tipo

            ' When no row is negative, a single group "0##" stands for all rows at 0. Its empty
            ' type code adds no type filter, so every zero row in the list receives one common
            ' number.
            If tt.Select("NumeroLancamento < 0").Count = 0 Then 'Não há lancamentos a sequenciar
                L.Add("0##")
            Else
                ' Groups are listed in ascending PK order, so numbers are handed out in insertion
                ' order. For example, placeholders -2 (PK 501) and -1 (PK 503) get the first and
                ' the second new number.
                Dim a = tt.Select("NumeroLancamento < 0", "PK_LancamentoPOC ASC") 'Deve ordenar pela PK para que a sequencia de numeros NumeroLancamento seja feita pela mesma ordem de inserção
                For b As Integer = 0 To a.Length - 1
                    Dim row As DataRow = a(b)
                    Dim NumeroLancamento As Integer = row.Try("NumeroLancamento", 0)
                    Dim CodigoTipoLancamento As String = row.Try("CodigoTipoLancamento", "")
                    Dim Str As String = NumeroLancamento & "##" & CodigoTipoLancamento
                    ' Rows with the same placeholder and type code form one group and get one
                    ' shared number. The same placeholder with a different type code is a separate
                    ' group with its own number.
                    If L.Contains(Str) Then Continue For
                    L.Add(Str)
                Next
            End If
            If PBar IsNot Nothing Then
                PBar.ReportProgress(3, "", "A processar 3 de 3")
            End If
            For i As Integer = 0 To L.Count - 1
                ' Each key is split back into placeholder and type code. For "-1##F1" this gives
                ' -1 and "F1". For "0##" it gives 0 and an empty code.
                Dim a = Split(L(i), "##")
                Dim NumeroNegativo As Integer = a(0)
                Dim CodigoTipoLancamento As String = a(1)
                Dim PKMinMovs As Integer = 0
                Dim SqlAuxiliar As String = ""
                ' The type filter is added only for a non-empty code, but the parameter is
                ' supplied in every case further on.
                If CodigoTipoLancamento <> "" Then
                    SqlAuxiliar = " AND CodigoTipoLancamento = @CodigoTipoLancamento"
                End If
                ' Only needed when there are extras. The query takes the first PK returned for the
                ' group, and that row is reloaded after the update to read the group's new number.
                If LLancPocExtra IsNot Nothing AndAlso LLancPocExtra.Count > 0 Then
                    PKMinMovs = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, "select {0} from {1} where PK_LancamentoPOC in {2} AND NumeroLancamento = {3} {4} ".FormatWith(LancTabela._NomeTabelaPCampos & "PK_LancamentoPOC", LancTabela._NomeTabela, UtilService.BuildIN(idsLancamento), NumeroNegativo, SqlAuxiliar), {SQL.Parameter(Of String)("CodigoTipoLancamento", CodigoTipoLancamento)}).FirstCell(Of Integer)(0)
                End If


                ' The subquery takes the highest number of the whole year and school and adds 1.
                ' If max is NULL or max(NumeroLancamento) is negative it starts from 0. Example:
                ' the current highest is 120, so the first group gets 121, and because that update
                ' raised the max, the next group gets 122. A year whose numbers are all negative
                ' starts at 1.
                Dim Sql2 As String = "update {0} set {1} = (select CAST(CASE WHEN (max({1}) IS NULL OR max(NumeroLancamento)<0) THEN 0 ELSE max({1}) END AS INT) + 1 from {0} where AnoEconomico = @anoEconomico and FK_Escola = @idEscola) where PK_LancamentoPOC in {2} AND NumeroLancamento = @NumeroNegativo {3}".FormatWith(LancTabela._NomeTabela, LancTabela._NomeTabelaPCampos & "NumeroLancamento", UtilService.BuildIN(idsLancamento), SqlAuxiliar)

                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Sql2, SQL.Parameter(Of Integer)("anoEconomico", anoEconomico), SQL.Parameter(Of Integer)("idEscola", idEscola), SQL.Parameter(Of Integer)("NumeroNegativo", NumeroNegativo), SQL.Parameter(Of String)("CodigoTipoLancamento", CodigoTipoLancamento))
                ' Extras are attached only when the group's first row exists. Each extra whose
                ' _NumeroLancamentoPOC equals this group's placeholder is saved through
                ' LancPocExtraService with the group's new number.
                If LLancPocExtra IsNot Nothing AndAlso LLancPocExtra.Count > 0 Then
                    Dim LancPoca = New M_LancamentoPOCDummy(PKMinMovs)

                    If Not LancPoca.IsNew Then
                        Dim Serv As New LancPocExtraService
                        For Each LancPocExtra In LLancPocExtra.Where(Function(x) x._NumeroLancamentoPOC = NumeroNegativo)

                            Serv.SaveLancamentoPOCExtra(idEscola, PKMinMovs, anoEconomico, LancPoca.NumeroLancamento, LancPocExtra, UtilizadorLOG)

                        Next
                    End If
                End If
            Next
            ' Returns the number now held by the first id in the input order, which is also the
            ' value that the callers returning a number pass on.
            Return SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, "select {0} from {1} where PK_LancamentoPOC = {2}".FormatWith(LancTabela._NomeTabelaPCampos & "NumeroLancamento", LancTabela._NomeTabela, idsLancamento.First), SQL.EmptyParam).FirstCell(Of Integer)(0)
        End SyncLock
    End Function
#End Region

#Region "Save Anular Lacanmentos"

    ''' <summary>
    ''' Reverses every entry of pack numeroLancamento for that year and school. Each entry gets a
    ''' copy with debit and credit swapped that points back to it through
    ''' AnulacaoDePK_LancamentoPOC. All copies are then numbered together as one new pack.
    ''' </summary>
    Public Shared Sub AnulLancPoc_AnularPacoteLancamentos_V2(ByVal anoEconomico As Integer, idEscola As Integer, ByVal numeroLancamento As Integer, ByVal utilizador As String, DataAnulacao As Date, LLancExtraOrc As List(Of DTOLancamentoContaPOCExtra), Optional ByVal PBar As ProgressReporter = Nothing)
        SyncLock _semaforo
            Dim copia As M_LancamentoPOCDummy

            If PBar IsNot Nothing Then
                PBar.SetMinMaxProgressBar(1, 100)
                PBar.ReportProgress(1, "", "Anular lançamentos...")
            End If

            DALContab.M_LancamentoPOCDummy.Schema.TableName = UtilsSNCService.GetTableNameLancamentosPOC(anoEconomico)._NomeTabela
            Dim PKsGerados As New List(Of Integer)
            Dim colMov As M_LancamentoPOCDummyCollection = DALContab.DB.Select().From(DALContab.M_LancamentoPOCDummy.Schema) _
                                             .Where(DALContab.M_LancamentoPOCDummy.Columns.NumeroLancamento).IsEqualTo(numeroLancamento).And(DALContab.M_LancamentoPOCDummy.Columns.AnoEconomico).IsEqualTo(anoEconomico) _
                                             .And(DALContab.M_LancamentoPOCDummy.Columns.FK_Escola).IsEqualTo(idEscola).ExecuteAsCollection(Of M_LancamentoPOCDummyCollection)()

            'se a nova data de anulação for uma data de outro ano 
            If DataAnulacao <> Date.MinValue Then
                ' A reversal date in another year is moved to 31/12 of anoEconomico. For example,
                ' 05/01/2025 with year 2024 becomes 31/12/2024. Date.MinValue means "keep each
                ' entry's own date".
                If DataAnulacao.Year <> anoEconomico Then
                    DataAnulacao = New Date(anoEconomico, 12, 31).Date
                End If
            End If

            If PBar IsNot Nothing Then
                ' The fixed 1-to-100 range set earlier is replaced by one step per loaded row plus
                ' one, so skipped rows still move the bar.
                PBar.SetMinMaxProgressBar(1, colMov.Count + 1)

            End If
            Dim n As Integer = 1
            Dim cm As Integer = colMov.Count
            Dim ContaCSRV As New ContasService
            ' The set of PKs that already have a reversal is read once before the loop, so an
            ' entry reversed in an earlier call is not reversed again.
            Dim ColLancsAnuladosAprevio As HashSet(Of Integer) = ContaCSRV.GetDcPkAnulacoesLancamentoContaPOC(idEscola, anoEconomico)
            For Each mov As M_LancamentoPOCDummy In colMov

                ' Rows that are themselves reversals are never reversed, which stops a chain of
                ' reversals of reversals.
                If mov.AnulacaoDePK_LancamentoPOC > 0 Then
                    If PBar IsNot Nothing Then
                        PBar.ReportProgress(n, "", "Processados " & n & " de " & cm)
                    End If
                    n += 1
                    Continue For
                End If
                If ColLancsAnuladosAprevio.Contains(mov.PK_LancamentoPOC) Then
                    If PBar IsNot Nothing Then
                        PBar.ReportProgress(n, "", "Processados " & n & " de " & cm)
                    End If
                    n += 1
                    Continue For
                End If

                ' The copy starts as a full copy of the row. The following assignments then change
                ' only what makes it a new reversal row.
                copia = New M_LancamentoPOCDummy()
                mov.CopyTo(copia)
                If DataAnulacao = Date.MinValue Then
                    copia.DataLancamento = mov.DataLancamento.Date
                Else
                    copia.DataLancamento = DataAnulacao.Date
                End If
                copia.PK_LancamentoPOC = 0
                copia.NumeroLancamento = 0 'numeroLancamento engloba o codigodoLancamento MANUAL / F1
                ' The sides are swapped. An entry with debit 80 and credit 0 produces a reversal
                ' with credit 80 and debit 0, so the pack nets to zero.
                copia.ValorCredito = mov.ValorDebito
                copia.ValorDebito = mov.ValorCredito
                ' The suffix is appended to the copied description. For example, "Pagamento"
                ' becomes "Pagamento (Anulação)".
                copia.DescricaoLancamento &= " (Anulação)"
                copia.AnulacaoDePK_LancamentoPOC = mov.PK_LancamentoPOC
                copia.AlteracaoManual = False ' registo manual está sempre a false pois nao é um alteração manual
                copia.Save(utilizador)
                ' The PK assigned by Save is collected for numbering. All copies have number 0 and
                ' no negatives, so they form the single "0##" group and share one new number.
                PKsGerados.Add(copia.PK_LancamentoPOC)
                If PBar IsNot Nothing Then
                    PBar.ReportProgress(n, "", "Processados " & n & " de " & cm)
                End If
                n += 1
            Next

            SeqLancPoc_SequenciarPacoteLancamentos(anoEconomico, idEscola, PKsGerados, LLancExtraOrc, utilizador, PBar)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Same reversal rules as the pack version, but applied to an explicit list of entry PKs. Each
    ''' PK is queried together with the year and school, so a PK from another school or year yields
    ''' no rows and is not reversed.
    ''' </summary>
    Public Shared Sub AnulLancPoc_AnularPacoteLancamentos_PkLanc(ByVal anoEconomico As Integer, idEscola As Integer, ByVal lstPkLancamento As List(Of Integer), ByVal utilizador As String, DataAnulacao As Date, LLancExtraOrc As List(Of DTOLancamentoContaPOCExtra), Optional ByVal PBar As ProgressReporter = Nothing)
        SyncLock _semaforo
            If PBar IsNot Nothing Then
                PBar.SetMinMaxProgressBar(1, 100)
                PBar.ReportProgress(1, "", "Anular lançamentos...")
            End If
            DALContab.M_LancamentoPOCDummy.Schema.TableName = UtilsSNCService.GetTableNameLancamentosPOC(anoEconomico)._NomeTabela

            Dim ContaCSRV As New ContasService
            Dim ColLancsAnuladosAprevio As HashSet(Of Integer) = ContaCSRV.GetDcPkAnulacoesLancamentoContaPOC(idEscola, anoEconomico)
            If PBar IsNot Nothing Then
                ' The bar counts listed PKs, not the rows actually found.
                PBar.SetMinMaxProgressBar(1, lstPkLancamento.Count + 1)
            End If
            Dim n As Integer = 1
            Dim cm As Integer = lstPkLancamento.Count
            ' Same date rule: a DataAnulacao in another year becomes 31/12 of anoEconomico, and
            ' Date.MinValue keeps each entry's own date.
            If DataAnulacao <> Date.MinValue Then
                If DataAnulacao.Year <> anoEconomico Then
                    DataAnulacao = New Date(anoEconomico, 12, 31).Date
                End If
            End If
            Dim PKsGerados As New List(Of Integer)
            For Each PKLanc As Integer In lstPkLancamento

                Dim colMov As M_LancamentoPOCDummyCollection = DALContab.DB.Select().From(DALContab.M_LancamentoPOCDummy.Schema) _
                                                 .Where(DALContab.M_LancamentoPOCDummy.Columns.PK_LancamentoPOC).IsEqualTo(PKLanc) _
                                                 .And(DALContab.M_LancamentoPOCDummy.Columns.AnoEconomico).IsEqualTo(anoEconomico) _
                                                 .And(DALContab.M_LancamentoPOCDummy.Columns.FK_Escola).IsEqualTo(idEscola).ExecuteAsCollection(Of M_LancamentoPOCDummyCollection)()

                For Each mov As M_LancamentoPOCDummy In colMov

                    If mov.AnulacaoDePK_LancamentoPOC > 0 Then
                        If PBar IsNot Nothing Then
                            PBar.ReportProgress(n, "", "Processados " & n & " de " & cm)
                        End If
                        n += 1
                        Continue For
                    End If
                    If ColLancsAnuladosAprevio.Contains(mov.PK_LancamentoPOC) Then
                        If PBar IsNot Nothing Then
                            PBar.ReportProgress(n, "", "Processados " & n & " de " & cm)
                        End If
                        n += 1
                        Continue For
                    End If

                    Dim copia As New M_LancamentoPOCDummy()
                    mov.CopyTo(copia)
                    If DataAnulacao = Date.MinValue Then
                        copia.DataLancamento = mov.DataLancamento.Date
                    Else
                        copia.DataLancamento = DataAnulacao.Date
                    End If
                    copia.PK_LancamentoPOC = 0
                    copia.NumeroLancamento = 0 'numeroLancamento engloba o codigodoLancamento MANUAL / F1
                    copia.ValorCredito = mov.ValorDebito
                    copia.ValorDebito = mov.ValorCredito
                    copia.DescricaoLancamento &= " (Anulação)"
                    copia.AnulacaoDePK_LancamentoPOC = mov.PK_LancamentoPOC
                    copia.AlteracaoManual = False ' registo manual está sempre a false pois nao é um alteração manual
                    copia.Save(utilizador)
                    PKsGerados.Add(copia.PK_LancamentoPOC)
                    If PBar IsNot Nothing Then
                        PBar.ReportProgress(n, "", "Processados " & n & " de " & cm)
                    End If
                    n += 1
                Next
            Next
            ' All copies from every PK in the list are numbered as one pack with one shared
            ' number.
            SeqLancPoc_SequenciarPacoteLancamentos(anoEconomico, idEscola, PKsGerados, LLancExtraOrc, utilizador, PBar)
        End SyncLock
    End Sub


    ''' <summary>
    ''' Reversal of a whole pack without progress reporting. Comparing a Date to Nothing is the same
    ''' as comparing it to Date.MinValue, so the date rules match the _V2 method.
    ''' </summary>
    Public Shared Sub AnulLancPoc_AnularPacoteLancamentos(ByVal DataAnulacao As Date, ByVal anoEconomico As Integer, idEscola As Integer, ByVal numeroLancamento As Integer, ByVal utilizador As String, LLancExtraOrc As List(Of DTOLancamentoContaPOCExtra))
        SyncLock _semaforo
            Dim PKsGerados As New List(Of Integer)


            DALContab.M_LancamentoPOCDummy.Schema.TableName = UtilsSNCService.GetTableNameLancamentosPOC(anoEconomico)._NomeTabela
            Dim colMov As M_LancamentoPOCDummyCollection = DALContab.DB.Select().From(DALContab.M_LancamentoPOCDummy.Schema) _
                                             .Where(DALContab.M_LancamentoPOCDummy.Columns.NumeroLancamento).IsEqualTo(numeroLancamento).And(DALContab.M_LancamentoPOCDummy.Columns.AnoEconomico).IsEqualTo(anoEconomico) _
                                             .And(DALContab.M_LancamentoPOCDummy.Columns.FK_Escola).IsEqualTo(idEscola).ExecuteAsCollection(Of M_LancamentoPOCDummyCollection)()

            'se a nova data de anulação for uma data de outro ano 
            If DataAnulacao <> Nothing Then
                ' For example, a reversal dated 10/02/2025 for year 2024 becomes 31/12/2024.
                If DataAnulacao.Year <> anoEconomico Then
                    DataAnulacao = New Date(anoEconomico, 12, 31).Date
                End If
            End If

            Dim ContaCSRV As New ContasService
            Dim ColLancsAnuladosAprevio As HashSet(Of Integer) = ContaCSRV.GetDcPkAnulacoesLancamentoContaPOC(idEscola, anoEconomico)

            For Each mov As M_LancamentoPOCDummy In colMov

                ' Before any copy is made, the row is tested both for being a reversal itself and
                ' for already having one.
                If mov.AnulacaoDePK_LancamentoPOC > 0 Then Continue For ' nao anula anulações
                If ColLancsAnuladosAprevio.Contains(mov.PK_LancamentoPOC) Then Continue For

                Dim copia As New M_LancamentoPOCDummy()
                mov.CopyTo(copia)
                If DataAnulacao = Nothing Then
                    copia.DataLancamento = mov.DataLancamento.Date
                Else
                    copia.DataLancamento = DataAnulacao.Date
                End If
                copia.PK_LancamentoPOC = 0
                copia.NumeroLancamento = 0 'numeroLancamento engloba o codigodoLancamento MANUAL / F1
                copia.ValorCredito = mov.ValorDebito
                copia.ValorDebito = mov.ValorCredito
                copia.DescricaoLancamento &= " (Anulação)"
                copia.AnulacaoDePK_LancamentoPOC = mov.PK_LancamentoPOC
                copia.AlteracaoManual = False ' registo manual está sempre a false pois nao é um alteração manual
                copia.Save(utilizador)
                PKsGerados.Add(copia.PK_LancamentoPOC)

            Next

            ' Called even when no copy was made, in which case the sequencer returns at once
            ' because the list is empty.
            SeqLancPoc_SequenciarPacoteLancamentos(anoEconomico, idEscola, PKsGerados, LLancExtraOrc, utilizador)

        End SyncLock
    End Sub

    ''' <summary>
    ''' Reverses entries of a pack that still have no reversal, giving the copies the number
    ''' NumeroLancamentoUsar directly. There is no sequencing pass, no date-year adjustment and no
    ''' extra data.
    ''' </summary>
    Public Sub AnulLancPoc_AnularPacoteLancamentosEmFalta(ByVal DataAnulacao As Date, ByVal anoEconomico As Integer, idEscola As Integer, ByVal numeroLancamento As Integer, ByVal NumeroLancamentoUsar As Integer, ByVal utilizador As String)
        SyncLock _semaforo
            DALContab.M_LancamentoPOCDummy.Schema.TableName = UtilsSNCService.GetTableNameLancamentosPOC(anoEconomico)._NomeTabela
            Dim colMov As M_LancamentoPOCDummyCollection = DALContab.DB.Select().From(DALContab.M_LancamentoPOCDummy.Schema) _
                                             .Where(DALContab.M_LancamentoPOCDummy.Columns.NumeroLancamento).IsEqualTo(numeroLancamento).And(DALContab.M_LancamentoPOCDummy.Columns.AnoEconomico).IsEqualTo(anoEconomico) _
                                             .And(DALContab.M_LancamentoPOCDummy.Columns.FK_Escola).IsEqualTo(idEscola).ExecuteAsCollection(Of M_LancamentoPOCDummyCollection)()

            For Each mov As M_LancamentoPOCDummy In colMov

                If mov.AnulacaoDePK_LancamentoPOC > 0 Then Continue For ' nao anula anulações

                ' Looks up a reversal row for each entry, not a preloaded set. The lookup sets the
                ' table name for the same year again, so the current table does not change.
                If CheckMovimentoJaAnulado(anoEconomico, mov.PK_LancamentoPOC) Then Continue For

                Dim copia As New M_LancamentoPOCDummy()
                mov.CopyTo(copia)
                ' DataAnulacao is used as given, including a date outside the year or
                ' Date.MinValue.
                copia.DataLancamento = DataAnulacao.Date
                copia.PK_LancamentoPOC = 0
                copia.NumeroLancamento = NumeroLancamentoUsar 'numeroLancamento engloba o codigodoLancamento MANUAL / F1
                copia.ValorCredito = mov.ValorDebito
                copia.ValorDebito = mov.ValorCredito
                copia.DescricaoLancamento &= " (Anulação)"
                copia.AnulacaoDePK_LancamentoPOC = mov.PK_LancamentoPOC
                copia.AlteracaoManual = False ' registo manual está sempre a false pois nao é um alteração manual
                copia.Save(utilizador)
            Next
        End SyncLock
    End Sub

    ''' <summary>
    ''' Same pack reversal as the _V2 method, except that each copy's account is replaced when the
    ''' dictionary has an entry for it. The original entries keep their accounts.
    ''' </summary>
    Public Shared Sub AnulLancPoc_AnularPacoteLancamentos_SubstituirContas(ByVal anoEconomico As Integer, idEscola As Integer, ByVal numeroLancamento As Integer, ByVal utilizador As String, DataAnulacao As Date, LLancExtraOrc As List(Of DTOLancamentoContaPOCExtra), DcContaAntigaNova As Dictionary(Of String, String), Optional ByVal PBar As ProgressReporter = Nothing)
        SyncLock _semaforo
            Dim copia As M_LancamentoPOCDummy

            If PBar IsNot Nothing Then
                PBar.SetMinMaxProgressBar(1, 100)
                PBar.ReportProgress(1, "", "Anular lançamentos...")
            End If

            DALContab.M_LancamentoPOCDummy.Schema.TableName = UtilsSNCService.GetTableNameLancamentosPOC(anoEconomico)._NomeTabela
            Dim PKsGerados As New List(Of Integer)
            Dim colMov As M_LancamentoPOCDummyCollection = DALContab.DB.Select().From(DALContab.M_LancamentoPOCDummy.Schema) _
                                             .Where(DALContab.M_LancamentoPOCDummy.Columns.NumeroLancamento).IsEqualTo(numeroLancamento).And(DALContab.M_LancamentoPOCDummy.Columns.AnoEconomico).IsEqualTo(anoEconomico) _
                                             .And(DALContab.M_LancamentoPOCDummy.Columns.FK_Escola).IsEqualTo(idEscola).ExecuteAsCollection(Of M_LancamentoPOCDummyCollection)()

            'se a nova data de anulação for uma data de outro ano 
            If DataAnulacao <> Date.MinValue Then
                If DataAnulacao.Year <> anoEconomico Then
                    DataAnulacao = New Date(anoEconomico, 12, 31).Date
                End If
            End If
            If PBar IsNot Nothing Then
                PBar.SetMinMaxProgressBar(1, colMov.Count + 1)

            End If
            Dim n As Integer = 1
            Dim cm As Integer = colMov.Count
            Dim ContaCSRV As New ContasService
            Dim ColLancsAnuladosAprevio As HashSet(Of Integer) = ContaCSRV.GetDcPkAnulacoesLancamentoContaPOC(idEscola, anoEconomico)
            For Each mov As M_LancamentoPOCDummy In colMov

                If mov.AnulacaoDePK_LancamentoPOC > 0 Then
                    If PBar IsNot Nothing Then
                        PBar.ReportProgress(n, "", "Processados " & n & " de " & cm)
                    End If
                    n += 1
                    Continue For
                End If
                If ColLancsAnuladosAprevio.Contains(mov.PK_LancamentoPOC) Then
                    If PBar IsNot Nothing Then
                        PBar.ReportProgress(n, "", "Processados " & n & " de " & cm)
                    End If
                    n += 1
                    Continue For
                End If

                copia = New M_LancamentoPOCDummy()
                mov.CopyTo(copia)
                If DataAnulacao = Date.MinValue Then
                    copia.DataLancamento = mov.DataLancamento.Date
                Else
                    copia.DataLancamento = DataAnulacao.Date
                End If
                copia.PK_LancamentoPOC = 0
                copia.NumeroLancamento = 0 'numeroLancamento engloba o codigodoLancamento MANUAL / F1
                copia.ValorCredito = mov.ValorDebito
                copia.ValorDebito = mov.ValorCredito
                copia.DescricaoLancamento &= " (Anulação)"
                copia.AnulacaoDePK_LancamentoPOC = mov.PK_LancamentoPOC
                copia.AlteracaoManual = False ' registo manual está sempre a false pois nao é um alteração manual
                ' Only accounts present as keys are replaced. The lookup is on the copied account
                ' string exactly as stored.
                If DcContaAntigaNova.ContainsKey(copia.ContaPOC) Then
                    copia.ContaPOC = DcContaAntigaNova(copia.ContaPOC)
                End If
                copia.Save(utilizador)
                PKsGerados.Add(copia.PK_LancamentoPOC)
                If PBar IsNot Nothing Then
                    PBar.ReportProgress(n, "", "Processados " & n & " de " & cm)
                End If
                n += 1
            Next

            SeqLancPoc_SequenciarPacoteLancamentos(anoEconomico, idEscola, PKsGerados, LLancExtraOrc, utilizador, PBar)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Returns the PK of the row that reverses PKLancamentoPOC in that year's table, or 0 when
    ''' there is none.
    ''' </summary>
    Public Function GetPKLancamentoDeAnulacao(ano As Integer, PKLancamentoPOC As Integer) As Integer
        DALContab.M_LancamentoPOCDummy.Schema.TableName = UtilsSNCService.GetTableNameLancamentosPOC(ano)._NomeTabela

        Dim lc As New M_LancamentoPOCDummy("AnulacaoDePK_LancamentoPOC", PKLancamentoPOC)
        If Not lc.IsNew Then Return lc.PK_LancamentoPOC
        Return 0
    End Function


    ''' <summary>
    ''' True when some row in the year's table names PKLancamentoPOC in AnulacaoDePK_LancamentoPOC.
    ''' </summary>
    Public Shared Function CheckMovimentoJaAnulado(Ano As Integer, PKLancamentoPOC As Integer) As Boolean
        DALContab.M_LancamentoPOCDummy.Schema.TableName = UtilsSNCService.GetTableNameLancamentosPOC(Ano)._NomeTabela
        Dim lc As New M_LancamentoPOCDummy("AnulacaoDePK_LancamentoPOC", PKLancamentoPOC)
        Return Not lc.IsNew
    End Function

#End Region

#Region "Delete Lancamento POC"


    ''' <summary>
    ''' Deletes one entry. When the entry exists, the deletion is first logged with its charge and
    ''' amounts and the row is copied into D_LancamentoPocApagado. The value returned by
    ''' M_LancamentoPOCDummy.Delete is passed on.
    ''' </summary>
    Public Shared Function DeleteLancPOC_LancPOC(PKLancamento As Integer, AnoEconomico As Integer, LogUtilizador As String) As Integer

        Dim UServ As New UtilService

        DALContab.M_LancamentoPOCDummy.Schema.TableName = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)._NomeTabela

        ' PK 0 returns 0 at once, with no log, no archive copy and no delete.
        If PKLancamento = 0 Then
            Return 0
        End If
        Dim Lanc As New M_LancamentoPOCDummy(PKLancamento)
        ' Only an existing row is logged. A PK that is not present still reaches the archive
        ' insert and the delete, where it affects no row.
        If Lanc.PK_LancamentoPOC <> 0 Then

            UServ.SaveRegistoLOG(AnoEconomico, "APAGOU REGISTO LANCAMENTO POC", "Apagou Registo PK:'" & PKLancamento & "' do FKEncargo:'" & Lanc.FK_Encargo & "' Valor_Debito:'" & Lanc.ValorDebito & "' Valor_Credito:'" & Lanc.ValorCredito & "'", Nothing, LogUtilizador)
        End If

        ' The archive copy must come before the delete, because the INSERT ... SELECT reads the
        ' live row, and after Delete there would be nothing to copy.
        CopyRegistoLancamentoPOCApagado(AnoEconomico, PKLancamento, LogUtilizador)

        Return M_LancamentoPOCDummy.Delete(PKLancamento)
    End Function


#End Region

    ''' <summary>
    ''' Saves a balanced set of movements in one SaveAll and numbers them as a pack. Only the fields
    ''' listed in the initializer are stored, and amounts are taken as given, without sign
    ''' normalisation or skipping of zero rows.
    ''' </summary>
    Public Shared Sub SaveLancPoc_RegistarLancamentosPOC_Generica(anoEconomico As Integer, idEscola As Integer, movimentos As List(Of DTOLancamentoContaPOC), LdtoExtra As List(Of DTOLancamentoContaPOCExtra), utilizador As String)

        ' Both totals are rounded to two decimals before they are compared. For example, credits
        ' 100 + 50.25 and debits 150.25 give 150.25 = 150.25 and pass.
        Dim TCr = UtilService.Arredonda(movimentos.Sum(Function(m) m._ValorCredito), 2)
        Dim TDe = UtilService.Arredonda(movimentos.Sum(Function(m) m._ValorDebito), 2)

        DALContab.M_LancamentoPOCDummy.Schema.TableName = UtilsSNCService.GetTableNameLancamentosPOC(anoEconomico)._NomeTabela
        ' An unbalanced set throws before any row is built or saved, so nothing is written.
        If TCr <> TDe Then Throw New Exception("Os créditos e débitos não têm o mesmo valor:{0}Créditos={1}{0}Débitos={2}".FormatWith(vbNewLine, TCr, TDe))

        Dim coll As New M_LancamentoPOCDummyCollection
        For Each mov As DTOLancamentoContaPOC In movimentos
            ' The corrected date is written back into the DTO and used in the new record, so dates
            ' outside the year become 31/12 of anoEconomico.
            mov._DataLancamento = CheckDataLancamentoValida(mov._DataLancamento, anoEconomico)
            coll.Add(New M_LancamentoPOCDummy With _
                     {.NumeroLancamento = mov._NumeroLancamento,
                      .AnoEconomico = anoEconomico,
                      .CodigoTipoLancamento = mov._CodigoTipoLancamento,
                      .ContaPOC = mov._ContaPOC, .DataLancamento = mov._DataLancamento,
                      .DescricaoLancamento = mov._DescricaoLancamento,
                      .FK_Encargo = mov._FKEncargo,
                      .FK_Escola = idEscola,
                      .ValorCredito = mov._ValorCredito,
                      .ValorDebito = mov._ValorDebito,
                      .FK_FolhaCofre = mov._FKFolhaCofre,
                      .FK_ReqFundosMaterial = mov._FKRequisicaoMaterial})
        Next
        coll.SaveAll(utilizador)
        ' Every saved PK is sequenced, so all of them must still carry a placeholder number (zero
        ' or negative). A movement given a positive number makes the sequencer throw after the
        ' rows have already been saved.
        SeqLancPoc_SequenciarPacoteLancamentos(anoEconomico, idEscola, coll.ToList.Select(Function(l) l.PK_LancamentoPOC), LdtoExtra, utilizador)
    End Sub
    ''' <summary>
    ''' Saves one extra-data row (commitment, authorisation, invoice details) for an entry in the
    ''' year's extra table. PK 0 in DTO._PKLancamentoExtra inserts a new row, and any other PK
    ''' overwrites that row.
    ''' </summary>
    Public Shared Sub SaveLancPoc_LancamentosPOCExtra(IDEscola As Integer, PKLancamento As Integer, Ano As Integer, NumeroLancamentoPOC As Integer, DTO As DTOLancamentoContaPOCExtra, UtilizadorLOG As String)


        DALContab.M_LancamentoPOCDadosExtraDummy.Schema.TableName = UtilsSNCService.GetTableNameLancamentosPOCExtra(Ano)._NomeTabela
        Dim ObjPCX As New M_LancamentoPOCDadosExtraDummy(DTO._PKLancamentoExtra)
        ObjPCX.FK_Escola = IDEscola
        ObjPCX.Ano = Ano
        ObjPCX.NumeroLancamentoPOC = NumeroLancamentoPOC
        ObjPCX.NumeroCabimento = DTO._NumeroCabimento
        ' Date fields arrive as strings. Blank text clears the date by turning off its HasValue
        ' flag, and any other text is converted by UtilService.CDateMinha with the time part
        ' removed.
        If Trim(DTO._DataCabimento) <> "" Then
            ObjPCX.DataCabimento = UtilService.CDateMinha(DTO._DataCabimento).Date
        Else
            ObjPCX.DataCabimentoHasValue = False
        End If
        ObjPCX.NumeroAutorizacao = DTO._NumeroAutorizacao
        If Trim(DTO._DataAutorizacao) <> "" Then
            ObjPCX.DataAutorizacao = UtilService.CDateMinha(DTO._DataAutorizacao).Date
        Else
            ObjPCX.DataAutorizacaoHasValue = False
        End If
        ObjPCX.NumeroCompromisso = DTO._NumeroCompromisso
        If Trim(DTO._DataCompromisso) <> "" Then
            ObjPCX.DataCompromisso = UtilService.CDateMinha(DTO._DataCompromisso).Date
        Else
            ObjPCX.DataCompromissoHasValue = False
        End If
        ObjPCX.NumAlteracaoOrcamental = DTO._NumeroAlteracaoOrcamental
        ObjPCX.NExp = DTO._NExp
        ObjPCX.NCab = DTO._NCab
        ObjPCX.NComp = DTO._NComp
        ObjPCX.NProc = DTO._NProc
        ObjPCX.MntDoc = DTO._MntDoc
        ' Left keeps at most the first 50 characters, so a longer invoice number is stored cut
        ' off. The supplier nationality is cut the same way.
        ObjPCX.NFat = Left(DTO._NFat, 50)
        ObjPCX.DataFatura = DTO._DataFatura
        ObjPCX.NIFFornecedor = DTO._NIFFornecedor
        ObjPCX.NacionalidadeFornecedor = Left(DTO._NacionalidadeFornecedor, 50)
        ObjPCX.ValorRDF = DTO._ValorRDF


        ObjPCX.Save(UtilizadorLOG)
    End Sub
    ''' <summary>
    ''' Lowers the stored commitment numbers on one extra row. NumeroCabimento is set to NumCab only
    ''' when NumCab is nonzero and the caller's Cabimento is greater than it. Example: Cabimento 15
    ''' and NumCab 12 store 12. Cabimento 10 and NumCab 12 change nothing. NumeroCompromisso follows
    ''' the same rule.
    ''' </summary>
    Public Shared Sub SaveLancPoc_LancamentosPOCExtra(Ano As Integer, PKLancPocExtra As Integer, NumCab As Integer, Cabimento As Integer, NumComp As Integer, Compromisso As Integer, UtilizadorLOG As String)
        DALContab.M_LancamentoPOCDadosExtraDummy.Schema.TableName = UtilsSNCService.GetTableNameLancamentosPOCExtra(Ano)._NomeTabela
        Dim ObjPCX As New M_LancamentoPOCDadosExtraDummy(PKLancPocExtra)
        If NumCab <> 0 AndAlso Cabimento > NumCab Then ObjPCX.NumeroCabimento = NumCab
        If NumComp <> 0 AndAlso Compromisso > NumComp Then ObjPCX.NumeroCompromisso = NumComp

        ' Saved under "U.C.C.-" followed by the user, cut to 50 characters, even when neither
        ' number changed.
        ObjPCX.Save(Left("U.C.C.-" & UtilizadorLOG, 50))


    End Sub
    ''' <summary>
    ''' Logs and then deletes every row of that year's table whose AnoEconomico matches. Unlike the
    ''' single delete, no archive copies are made.
    ''' </summary>
    Public Shared Sub DeleteLancPOC_LancPOC(AnoEconomico As Integer, LogUtilizador As String)

        Dim UServ As New UtilService

        DALContab.M_LancamentoPOCDummy.Schema.TableName = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)._NomeTabela

        UServ.SaveRegistoLOG(AnoEconomico, "APAGOU REGISTO LANCAMENTO POC TUDO", "Apagou Tudo do Ano " & AnoEconomico, Nothing, LogUtilizador)

        M_LancamentoPOCDummy.Delete(DALContab.M_LancamentoPOCDummy.Columns.AnoEconomico, AnoEconomico)

    End Sub

    ''' <summary>
    ''' Copies one live entry into D_LancamentoPocApagado. The deletion time is stamped by the
    ''' database's GETDATE(), and the deleting user is passed as a parameter. The column list and
    ''' the SELECT list must stay in the same order, because the INSERT matches them by position.
    ''' </summary>
    Private Shared Sub CopyRegistoLancamentoPOCApagado(Ano As Integer, PKLancamento As Integer, UtilizadorLOG As String)
        Dim Tabela As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(Ano)
        Dim SqlBase As String
        SqlBase = "INSERT INTO D_LancamentoPocApagado "
        SqlBase &= "(FK_LancamentoPOC, FK_Encargo, DataLancamento, CodigoTipoLancamento, NumeroLancamento, DescricaoLancamento, ContaPOC, ValorDebito, "
        SqlBase &= "ValorCredito, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy, FK_Escola, AnoEconomico, AnulacaoDePK_LancamentoPOC, FK_FolhaCofre, AlteracaoManual, "
        SqlBase &= "FK_ReqFundosMaterial, FK_ReqFundosPessoal, FK_GuiaMaterial, FK_GuiaPessoal, FK_FolhaVencimentos, FK_OrcamentoReceitaValor, FK_OrcamentoDespesaValor, "
        SqlBase &= "FK_RelacaoNecessidade, FK_POCEAmortizacoes, FK_POCECargaHorVenc, FK_RelacaoNecessidadeSASE, FK_EncargoSASE, FK_ReceitaNaoCobrada, "
        SqlBase &= "FK_FolhaCofreSASE, FK_BalancoValorSASE, Fk_SaldosIniciais, Fk_BalancoExistencias, Fk_AquisicaoBens, Fk_AbateBens, DeletedOn, DeletedBy, AnoEncerrAnalitica, TipoEncerrAbertura) "
        SqlBase &= "SELECT  PK_LancamentoPOC AS FK_LancamentoPOC, "
        SqlBase &= "FK_Encargo , "
        SqlBase &= "DataLancamento, "
        SqlBase &= "CodigoTipoLancamento, "
        SqlBase &= "NumeroLancamento, "
        SqlBase &= "DescricaoLancamento, "
        SqlBase &= "ContaPOC, "
        SqlBase &= "ValorDebito, "
        SqlBase &= "ValorCredito, "
        SqlBase &= "CreatedOn, "
        SqlBase &= "CreatedBy, "
        SqlBase &= "ModifiedOn, "
        SqlBase &= "ModifiedBy, "
        SqlBase &= "FK_Escola, "
        SqlBase &= "AnoEconomico, "
        SqlBase &= "AnulacaoDePK_LancamentoPOC, "
        SqlBase &= "FK_FolhaCofre, "
        SqlBase &= "AlteracaoManual, "
        SqlBase &= "FK_ReqFundosMaterial, "
        SqlBase &= "FK_ReqFundosPessoal, "
        SqlBase &= "FK_GuiaMaterial, "
        SqlBase &= "FK_GuiaPessoal, "
        SqlBase &= "FK_FolhaVencimentos, "
        SqlBase &= "FK_OrcamentoReceitaValor, "
        SqlBase &= "FK_OrcamentoDespesaValor, "
        SqlBase &= "FK_RelacaoNecessidade, "
        SqlBase &= "FK_POCEAmortizacoes, "
        SqlBase &= "FK_POCECargaHorVenc, "
        SqlBase &= "FK_RelacaoNecessidadeSASE, "
        SqlBase &= "FK_EncargoSASE, "
        SqlBase &= "FK_ReceitaNaoCobrada, "
        SqlBase &= "FK_FolhaCofreSASE, "
        SqlBase &= "FK_BalancoValorSASE, "
        SqlBase &= "Fk_SaldosIniciais, "
        SqlBase &= "Fk_BalancoExistencias, "
        SqlBase &= "Fk_AquisicaoBens, "
        SqlBase &= "Fk_AbateBens, "
        SqlBase &= "GETDATE() AS DeletedOn, @UtilizadorLOG AS DeletedBy, AnoEncerrAnalitica, TipoEncerrAbertura "
        SqlBase &= "FROM " & Tabela._NomeTabela & " "
        SqlBase &= "WHERE (PK_LancamentoPOC = @PKLancamento) "
        ' Both values go in as parameters, and only the table name is concatenated. A PK that is
        ' not in the table inserts nothing.
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlBase, SQL.Parameter(Of String)("UtilizadorLOG", UtilizadorLOG), SQL.Parameter(Of Integer)("PKLancamento", PKLancamento))

    End Sub


    ''' <summary>
    ''' True when some entry in the year's table points at this budget expense value. A key of 0
    ''' returns False at once without querying.
    ''' </summary>
    Public Shared Function CheckLancPocExiste_OrcamentoDespesa(AnoEconomico As Integer, PKOrcamentoDespesaValor As Integer) As Boolean

        If PKOrcamentoDespesaValor = 0 Then Return False
        DALContab.M_LancamentoPOCDummy.Schema.TableName = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)._NomeTabela

        Dim LancPoc As New M_LancamentoPOCDummy(M_LancamentoPOCDummy.Columns.FK_OrcamentoDespesaValor, PKOrcamentoDespesaValor)

        Return Not LancPoc.IsNew
    End Function

    ''' <summary>
    ''' Returns the date without its time part, forced into AnoEconomico: any date from another year
    ''' becomes 31/12 of that year. Example: 15/03/2022 with year 2023 returns 31/12/2023.
    ''' </summary>
    Private Shared Function CheckDataLancamentoValida(DataLancamento As Date, AnoEconomico As Integer) As Date
        ' A year with more than four digits is cut to its first four digits through a string
        ' round-trip. For example, 202401 becomes "2024" and then the integer 2024.
        If AnoEconomico.ToString.Length > 4 Then
            AnoEconomico = Left(AnoEconomico, 4)
        End If

        If DataLancamento.Year <> AnoEconomico Then
            DataLancamento = New Date(AnoEconomico, 12, 31).Date
        End If

        Return DataLancamento.Date
    End Function

End Class
End Namespace
