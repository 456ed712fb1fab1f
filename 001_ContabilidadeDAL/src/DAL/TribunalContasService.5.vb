' Builds the opening and closing balances (abertura/encerramento) that a school's yearly accounts
' report needs, as a list of DTOTribunalContasAberturaEncerr rows. The entry function checks the
' economic year. From 2016 it pairs bank accounts from the December deposit lists of the previous
' and current year and puts the cash-box figures on the first row. Before 2016 it yields a single
' row built from the management account's dates, the cash-sheet (folha cofre) lines and the first
' account on the C012 map. Both paths build rows only when PKTribunalContas is 0.
Imports MilaLia.BaseDeDados
Imports ContabilidadeDAL.DALContab
Imports MilaLia.Core
Imports ContabilidadeDAL.DALDTOs
Imports Galmelio.PortalBaseModels
Imports MilaLia.BaseDeDados.Consultas.Bases
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Partial Public Class TribunalContasService

    ''' <summary>
    ''' Takes the economic-year key, not the year, and for 2016 onwards hands the calendar year to
    ''' the later function. The pre-2016 path returns at most one row, or an empty list when
    ''' PKTribunalContas is nonzero or the school has no management account for the year.
    ''' </summary>
    Public Function GetTribunalContas_AberturaEncerr(PKTribunalContas As Integer, IDEscola As Integer, FKAnoEconomico As Integer, UsaSase As Boolean) As List(Of DTOTribunalContasAberturaEncerr)

        Dim AnoEconomicoConfService As New AnoEconomicoConfService
        Dim utilService As New UtilService
        Dim d_anoEconomico As New D_AnoEconomico(FKAnoEconomico)
        If d_anoEconomico.Ano >= 2016 Then
            Return GetTribunalContas_AberturaEncerr_APartir2016(PKTribunalContas, IDEscola, d_anoEconomico.Ano)
        End If

        ''ACRESSENTAR ABERTURA/ENCERRAMENTO COFRE 
        ''buscar ultimo saldo da conta gerencia
        '''buscar ultimo saldo do cofre

        Dim ldto_AberturaEncerr As New List(Of DTOTribunalContasAberturaEncerr)

        If PKTribunalContas = 0 Then


            Dim Mes As Integer = 12
            Dim impressoesservice As New ImpressoesService
            Dim cgservice As New ContaGerenciaService()
            Dim folhaCofreService As New FolhaCofreService()

            ' Both dates keep 1 January 1900 when the management account lacks them, and Mes then
            ' stays 12.
            Dim DataInicioDataTermo As Date = New Date(1900, 1, 1)
            Dim DataTermoCofre As Date = New Date(1900, 1, 1)

            Dim PKContaGerencia As Integer = cgservice.GetPKContaGerencia(IDEscola, FKAnoEconomico)
            Dim dto_ContaGerencia As DTOContaGerencia
            Dim DataInicioUtilizadorCaltedor As Date
            Dim dto_FolhaCofre_saldoAnteriorDataInicioUtilizadorCaltedor As DTOFolhaCofre
            Dim AberturaEscola As Double
            Dim AberturaCofre As Double
            Dim ldto_FolhaCofre As List(Of DTOFolhaCofre)
            Dim EncerramentoEscola_Debito As Double
            Dim EncerramentoEscola_Credito As Double
            Dim EncerramentoCofre_Debito As Double
            Dim EncerramentoCofre_Credito As Double
            Dim dict As Dictionary(Of String, String)
            Dim ldt As List(Of DataTable)
            Dim DT_Mapa As DataTable
            Dim nomebanco As String
            Dim ContaBanco As String

            If PKContaGerencia <> 0 Then

                Dim m_contaGerencia As New ContabilidadeDAL.DALContab.M_ContaGerencia(PKContaGerencia)

                ' DataTermo supplies both the month for the C012 map and the cut-off date for the
                ' cash-sheet lines.
                If m_contaGerencia.DataTermoHasValue Then
                    Mes = m_contaGerencia.DataTermo.Month
                    DataTermoCofre = m_contaGerencia.DataTermo.Date
                End If
                If m_contaGerencia.DataInicioHasValue Then
                    DataInicioDataTermo = m_contaGerencia.DataInicio.Date
                End If

            Else
                Return ldto_AberturaEncerr

            End If

            dto_ContaGerencia = cgservice.GetContaGerencia(0, FKAnoEconomico, PKContaGerencia, False, UsaSase)

            'ABERTURA DA ESCOLA
            DataInicioUtilizadorCaltedor = DateAdd(DateInterval.Day, 1, DataInicioDataTermo)

            ' The opening balance is read as of the day after the account's start date.
            dto_FolhaCofre_saldoAnteriorDataInicioUtilizadorCaltedor = folhaCofreService.GetSaldoAnteriorFolhaCofre(IDEscola, d_anoEconomico.Ano, DataInicioUtilizadorCaltedor.ToShortDateString, False)
            'ABERTURA DO COFRE
            AberturaEscola = dto_FolhaCofre_saldoAnteriorDataInicioUtilizadorCaltedor.Caixa_Credito
            ' Example: a prior balance with Escola_Debito 500 and Caixa_Credito 120 gives
            ' AberturaEscola 120 and AberturaCofre 380.
            AberturaCofre = dto_FolhaCofre_saldoAnteriorDataInicioUtilizadorCaltedor.Escola_Debito - dto_FolhaCofre_saldoAnteriorDataInicioUtilizadorCaltedor.Caixa_Credito

            ldto_FolhaCofre = folhaCofreService.GetFolhaCofre(IDEscola, d_anoEconomico.Ano, DataTermoCofre.ToShortDateString, 0, 0)
            EncerramentoEscola_Debito = 0
            EncerramentoEscola_Credito = 0
            EncerramentoCofre_Debito = 0
            EncerramentoCofre_Credito = 0
            ' Saldo-anterior lines feed all four totals; other lines feed only the total chosen by
            ' their Coluna_Caixa code, and codes outside D3–D8 and C3–C8 add nothing.
            For Each dto_FolhaCofre As DTOFolhaCofre In ldto_FolhaCofre
                If dto_FolhaCofre.Linha_SaldoAnterior Then
                    EncerramentoEscola_Debito = EncerramentoEscola_Debito + dto_FolhaCofre.Escola_Debito
                    EncerramentoEscola_Credito = EncerramentoEscola_Credito + dto_FolhaCofre.Escola_Credito
                    EncerramentoCofre_Debito = EncerramentoCofre_Debito + dto_FolhaCofre.Caixa_Debito
                    EncerramentoCofre_Credito = EncerramentoCofre_Credito + dto_FolhaCofre.Caixa_Credito
                Else
                    Select Case dto_FolhaCofre.Coluna_Caixa
                        Case "D3", "D4", "D5", "D6", "D7" : EncerramentoEscola_Debito = EncerramentoEscola_Debito + dto_FolhaCofre.Escola_Debito
                        Case "C3", "C4", "C5", "C6", "C7" : EncerramentoEscola_Credito = EncerramentoEscola_Credito + dto_FolhaCofre.Escola_Credito
                        Case "D8" : EncerramentoCofre_Debito = EncerramentoCofre_Debito + dto_FolhaCofre.Caixa_Debito
                        Case "C8" : EncerramentoCofre_Credito = EncerramentoCofre_Credito + dto_FolhaCofre.Caixa_Credito
                    End Select
                End If
            Next

            'ENCERRAMENTO DO COFRE
            EncerramentoCofre_Debito = UtilService.Arredonda(EncerramentoCofre_Credito - EncerramentoCofre_Debito, 2)

            'ENCERRAMENTO DA ESCOLA
            EncerramentoEscola_Debito = EncerramentoEscola_Debito - EncerramentoEscola_Credito
            ' The accumulators are reused to hold net results, so the order matters: by this line
            ' EncerramentoCofre_Debito holds cofre credit minus debit and
            ' EncerramentoEscola_Debito holds escola debit minus credit. Example: escola 1000
            ' debit and 300 credit give 700, cofre 250 credit and 50 debit give 200, so the
            ' closing escola value is 500.
            EncerramentoEscola_Credito = UtilService.Arredonda(EncerramentoEscola_Debito - EncerramentoCofre_Debito, 2)

            'NOME DO BANCO
            dict = utilService.GetListaBancos()

            ' Only the first table of the map for the closing month is read, so the call must
            ' return at least one table.
            ldt = impressoesservice.ImprimirMapaC012(IDEscola, d_anoEconomico.Ano, Mes, "")
            DT_Mapa = ldt(0)
            nomebanco = ""
            ContaBanco = ""
            ' ContaBanco is blank on the first pass, so the loop takes NumConta from the first row
            ' and stops; with no rows the account and bank name stay empty.
            For Each dr As DataRow In DT_Mapa.Rows
                If Trim(ContaBanco) = "" Then
                    ContaBanco = DataRows.Try(Of String)(dr, "NumConta", "")
                    Exit For
                End If
            Next

            ' Bank names are keyed by the first four characters of the account number; an unknown
            ' prefix leaves the name empty.
            If dict.ContainsKey(Mid(ContaBanco, 1, 4)) Then
                nomebanco = dict.Item(Mid(ContaBanco, 1, 4))
            End If

            ' The same bank name and account fill both the opening and the closing positions of
            ' the single row.
            ldto_AberturaEncerr.Add(New DTOTribunalContasAberturaEncerr(PKTribunalContas,
                                                                        nomebanco,
                                                                        ContaBanco,
                                                                        UtilService.Arredonda(AberturaEscola, 2),
                                                                        AberturaCofre,
                                                                        nomebanco,
                                                                        ContaBanco,
                                                                        UtilService.Arredonda(EncerramentoCofre_Debito, 2),
                                                                        EncerramentoEscola_Credito))


        Else


        End If

        Return ldto_AberturaEncerr
    End Function

    ''' <summary>
    ''' Opening accounts come from the previous year's December deposits and closing accounts from
    ''' the current year's, while the cash-box figures go only on the first row. Returns an empty
    ''' list when PKTribunalContas is nonzero.
    ''' </summary>
    Public Function GetTribunalContas_AberturaEncerr_APartir2016(PKTribunalContas As Integer, IDEscola As Integer, AnoEconomico As Integer) As List(Of DTOTribunalContasAberturaEncerr)
        'Em 2016, em vez de s/o de emissao, passa a ter s/o de depositos para criar o TA e TX!!

        Dim ldto_AberturaEncerr As New List(Of DTOTribunalContasAberturaEncerr)

        If PKTribunalContas = 0 Then

            'Nome e Conta Escola para Abertura e Fecho
            Dim Mes As Integer = 12
            Dim recBancService As New RecBancService()
            Dim nomebanco As String = ""
            Dim utilservice As New UtilService
            Dim dictNomeBanco As Dictionary(Of String, String) = utilservice.GetListaBancos

            'buscar depositos do ultimo mes do ano anterior 
            Dim PKReconciliacaoBanc_Anterior As Integer = recBancService.GetPKReconciliacaoBancaria(IDEscola, AnoEconomico - 1, 12)
            ' Both reconciliations are for month 12, so the previous year's end serves as this
            ' year's opening.
            Dim PKReconciliacaoBanc As Integer = recBancService.GetPKReconciliacaoBancaria(IDEscola, AnoEconomico, 12)
            Dim ldto_SaldoDeposito_Anterior As List(Of DTODeposito)
            Dim ldto_SaldoDeposito As List(Of DTODeposito)
            ldto_SaldoDeposito_Anterior = recBancService.GetListaDepositos(PKReconciliacaoBanc_Anterior, AnoEconomico - 1, 12)
            ldto_SaldoDeposito = recBancService.GetListaDepositos(PKReconciliacaoBanc, AnoEconomico, 12)

            ' Each previous-year deposit adds a row with only the opening bank set and all amounts
            ' zero; its closing account is empty text so the next loop can claim it.
            For Each dto_Deposito As DTODeposito In ldto_SaldoDeposito_Anterior.OrderBy(Function(x) x.Deposito)
                'Se nao existir o banco na bd, apresentar o nome vazio ""
                nomebanco = ""
                Dim ContaBancoEnc As String = dto_Deposito.Deposito
                If dictNomeBanco.ContainsKey(Mid(ContaBancoEnc, 1, 4)) Then nomebanco = dictNomeBanco.Item(Mid(ContaBancoEnc, 1, 4))
                ldto_AberturaEncerr.Add(New DTOTribunalContasAberturaEncerr(PKTribunalContas, nomebanco, ContaBancoEnc, 0D, 0D, "", "", 0D, 0D))

            Next
            For Each dto_Deposito As DTODeposito In ldto_SaldoDeposito.OrderBy(Function(x) x.Deposito)
                Dim nomebanco_depUltimo As String = ""
                Dim contaBanco_depUltimo As String = dto_Deposito.Deposito
                If dictNomeBanco.ContainsKey(Mid(contaBanco_depUltimo, 1, 4)) Then nomebanco_depUltimo = dictNomeBanco.Item(Mid(contaBanco_depUltimo, 1, 4))

                ' Rows are paired by sorted position, not by account: this lookup only matches a
                ' row that already holds this account as its closing account. Otherwise the first
                ' row with an empty closing account takes it, and only when none is left is a
                ' closing-only row appended with the deposit's Valor. Example: previous A, B and
                ' current A, C, D give rows A→A, B→C and a new row for D.
                Dim dto As DTOTribunalContasAberturaEncerr = ldto_AberturaEncerr.FirstOrDefault(Function(x) x._EncerramentoNIBBanco = contaBanco_depUltimo)
                If dto Is Nothing Then
                    Dim dto2 As DTOTribunalContasAberturaEncerr = ldto_AberturaEncerr.FirstOrDefault(Function(x) String.IsNullOrEmpty(x._EncerramentoNIBBanco))
                    If dto2 Is Nothing Then
                        'Acrescnetar entrada para conta de fecho
                        ldto_AberturaEncerr.Add(New DTOTribunalContasAberturaEncerr(PKTribunalContas,
                                                                                "", "", 0D, 0D, nomebanco_depUltimo, contaBanco_depUltimo, dto_Deposito.Valor, 0D))
                    Else
                        ' A reused row gets the closing account and name but keeps its zero
                        ' amounts.
                        dto2._EncerramentoNIBBanco = contaBanco_depUltimo
                        dto2._EncerramentoNomeBanco = nomebanco_depUltimo
                    End If

                Else
                    dto._EncerramentoNIBBanco = contaBanco_depUltimo
                    dto._EncerramentoNomeBanco = nomebanco_depUltimo
                End If

            Next

            ' With no December deposits in either year there is no row, and no cash-box values are
            ' returned.
            If ldto_AberturaEncerr.Count > 0 Then
                'ABERTURA DO COFRE
                Dim dto_FolhaCofre_saldoAnteriorDataInicioUtilizadorCaltedor As DTOFolhaCofre = New FolhaCofreService().GetSaldoAnteriorFolhaCofre(IDEscola, AnoEconomico, New Date(AnoEconomico, 1, 1).ToShortDateString, False)
                ' Each cash-box value is Escola_Debito minus Caixa_Credito, while the matching
                ' deposit value is Caixa_Credito alone; the closing read passes True as its last
                ' argument.
                Dim AberturaCofre As Double = dto_FolhaCofre_saldoAnteriorDataInicioUtilizadorCaltedor.Escola_Debito - dto_FolhaCofre_saldoAnteriorDataInicioUtilizadorCaltedor.Caixa_Credito

                '...e ENCERRAMENTO COFRE
                Dim dto_FolhaCofre_saldoAnteriorENCERRAMENTO As DTOFolhaCofre = New FolhaCofreService().GetSaldoAnteriorFolhaCofre(IDEscola, AnoEconomico, New Date(AnoEconomico, 12, 31).ToShortDateString, True)
                Dim EncerramentoCofre As Double = dto_FolhaCofre_saldoAnteriorENCERRAMENTO.Escola_Debito - dto_FolhaCofre_saldoAnteriorENCERRAMENTO.Caixa_Credito

                ' These four values overwrite the zeros of the first row only, whether that row
                ' came from the opening loop or was appended as closing-only.
                ldto_AberturaEncerr.First()._AberturaCofre = AberturaCofre
                ldto_AberturaEncerr.First()._AberturaDeposito = dto_FolhaCofre_saldoAnteriorDataInicioUtilizadorCaltedor.Caixa_Credito
                ldto_AberturaEncerr.First()._EncerramentoCofre = EncerramentoCofre
                ldto_AberturaEncerr.First()._EncerramentoDeposito = dto_FolhaCofre_saldoAnteriorENCERRAMENTO.Caixa_Credito
            End If


        Else


        End If

        Return ldto_AberturaEncerr
    End Function
End Class
End Namespace
