' Two helpers for budget posting. The first resolves the official chart account for a budget line
' by matching the mapped economic classification, funding-source number and activity number
' against a candidate list, and falls back to a built account when nothing matches. The second
' checks that account 011 nets to zero in each of the four record groups of a revenue budget line
' (initial, reinforcement, annulment, special credits) and returns one message per unbalanced
' group.
Imports BLL.BOContabilidade
Imports ContabilidadeBLL.BO
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DAL
Imports System.Data.SqlClient

Namespace DAL

    Partial Public Class SNCOrcamentoService

        ''' <summary>
        ''' The number of prefixes in ContaInicial sets how strict the match is. With one, it
        ''' matches the code and then the FF number. With two, it matches the code and activity and
        ''' then the FF number. With any other count, it matches code, FF and activity together. The
        ''' code sought is always the first prefix joined to the mapped classification, so prefix
        ''' "02" with classification "0102" looks for "020102".
        ''' </summary>
        Private Function GetContaPocOficialParaOrcamento(FKClassificacao As Integer, NumFF As String, NumAtiv As String, LContas As List(Of DTOContas), ContaInicial As List(Of String)) As DTOContas
            '####################################################################################################################################
            Dim ContaPOCFinal As DTOContas = Nothing
            ' "classificacao_economica": "0400121", "numero_ff": "007", "numero_atividade": "12",# Tipo: Titulo
            '####################################################################################################################################
            Dim Classifica As String = MapeadorPOC_Oficial.GetMapClassifEcon(FKClassificacao)

            ' Stays empty when ContaInicial is Nothing, which leads straight to the fallback
            ' below.
            Dim LContasAux As New List(Of DTOContas)

            If ContaInicial IsNot Nothing Then
                If ContaInicial.Count = 1 Then
                    ' The FF filter only narrows a non-empty result. If no account has the code,
                    ' the list stays empty and the fallback decides.
                    LContasAux = LContas.Where(Function(x) x.Codigo = String.Concat(ContaInicial(0), Classifica)).ToList
                    If LContasAux.Count > 0 Then
                        'Se não tem NumFF não pode procurar com o NumFF 
                        LContasAux = LContasAux.Where(Function(x) x.NumeroFF IsNot Nothing AndAlso x.NumeroFF = NumFF).ToList
                    End If
                ElseIf ContaInicial.Count = 2 Then
                    ' Activity is compared directly, so a candidate whose NumeroAtividade is
                    ' Nothing only matches when NumAtiv is also Nothing.
                    LContasAux = LContas.Where(Function(x) x.Codigo = String.Concat(ContaInicial(0), Classifica) AndAlso x.NumeroAtividade = NumAtiv).ToList
                    If LContasAux.Count > 0 Then
                        'Se não tem NumFF não pode procurar com o NumFF 
                        LContasAux = LContasAux.Where(Function(x) x.NumeroFF IsNot Nothing AndAlso x.NumeroFF = NumFF).ToList
                    End If
                Else
                    ' In this branch all three keys must match in one pass, and NumeroFF is
                    ' compared without the null guard used in the other branches.
                    LContasAux = LContas.Where(Function(x) x.Codigo = String.Concat(ContaInicial(0), Classifica) AndAlso x.NumeroFF = NumFF AndAlso x.NumeroAtividade = NumAtiv).ToList
                End If

                If LContasAux.Count > 0 Then
                    ' When several accounts match, the first in LContas order wins.
                    ContaPOCFinal = LContasAux.FirstOrDefault
                End If
            End If

            If ContaPOCFinal Is Nothing Then
                ' Reached when there is no prefix list or no candidate matched. The result can
                ' still be Nothing if the builder returns nothing.
                ContaPOCFinal = MapeadorPOC_Oficial.TryBuildContaPocOficial_Outros(Classifica, NumFF, NumAtiv)
            End If
            Return ContaPOCFinal
        End Function

        ''' <summary>
        ''' The same debit-minus-credit test on accounts starting with "011" runs for each record
        ''' group of the line. An empty list means every group balances. Each group that does not
        ''' balance adds its own message, so the caller can report all four at once.
        ''' </summary>
        Public Function CheckSaldoConta011_ParaGravarOrcRec(dtoOrcamentoLinha As DTOOrcamentoReceitaLinha) As List(Of String)
            ' O saldo da conta '011' tem que ser a ZERO
            Dim ListaSaldos As New List(Of String)
            ' Both sums are Doubles, so the difference is rounded before it is compared.
            Dim soma_Debito_Cred As Double = 0
            Dim soma_Cred_Cred As Double = 0
            '###########################################################################################################################################################################
            'Total Orcamento Inicial
            soma_Debito_Cred = dtoOrcamentoLinha._RegistosPOCInicial.Where(Function(x) x._ContaPOC.StartsWith("011")).Sum(Function(x) x._ValorDebito)
            soma_Cred_Cred = dtoOrcamentoLinha._RegistosPOCInicial.Where(Function(x) x._ContaPOC.StartsWith("011")).Sum(Function(x) x._ValorCredito)
            ' Rounding to two decimals stops floating residue from counting as a balance. For
            ' example, debits 100.10 and credits 100.0999999 differ by about 1E-7, which rounds to
            ' 0 and passes.
            If UtilService.Arredonda(soma_Debito_Cred - soma_Cred_Cred, 2) <> 0 Then
                ListaSaldos.Add("Existe saldo na conta '011' (Orçamento Inicial)")
            End If
            '###########################################################################################################################################################################
            soma_Debito_Cred = 0
            soma_Cred_Cred = 0
            'Total Orcamento reforço
            soma_Debito_Cred = dtoOrcamentoLinha._RegistoPOCReforco.Where(Function(x) x._ContaPOC.StartsWith("011")).Sum(Function(x) x._ValorDebito)
            soma_Cred_Cred = dtoOrcamentoLinha._RegistoPOCReforco.Where(Function(x) x._ContaPOC.StartsWith("011")).Sum(Function(x) x._ValorCredito)
            If UtilService.Arredonda(soma_Debito_Cred - soma_Cred_Cred, 2) <> 0 Then
                ListaSaldos.Add("Existe saldo na conta '011' (Reforço)")
            End If
            '###########################################################################################################################################################################
            soma_Debito_Cred = 0
            soma_Cred_Cred = 0
            'Total Anulação
            soma_Debito_Cred = dtoOrcamentoLinha._RegistoPOCAnulacao.Where(Function(x) x._ContaPOC.StartsWith("011")).Sum(Function(x) x._ValorDebito)
            soma_Cred_Cred = dtoOrcamentoLinha._RegistoPOCAnulacao.Where(Function(x) x._ContaPOC.StartsWith("011")).Sum(Function(x) x._ValorCredito)
            If UtilService.Arredonda(soma_Debito_Cred - soma_Cred_Cred, 2) <> 0 Then
                ListaSaldos.Add("Existe saldo na conta '011' (Anulação)")
            End If
            '###########################################################################################################################################################################
            soma_Debito_Cred = 0
            soma_Cred_Cred = 0
            'Total Créditos Especiais
            soma_Debito_Cred = dtoOrcamentoLinha._RegistoPOCCreditosEspeciais.Where(Function(x) x._ContaPOC.StartsWith("011")).Sum(Function(x) x._ValorDebito)
            soma_Cred_Cred = dtoOrcamentoLinha._RegistoPOCCreditosEspeciais.Where(Function(x) x._ContaPOC.StartsWith("011")).Sum(Function(x) x._ValorCredito)
            If UtilService.Arredonda(soma_Debito_Cred - soma_Cred_Cred, 2) <> 0 Then
                ListaSaldos.Add("Existe saldo na conta '011' (Créditos Especiais)")
            End If
            ' Messages come in a fixed group order: initial, reinforcement, annulment, special
            ' credits.
            Return ListaSaldos
        End Function

    End Class

End Namespace
