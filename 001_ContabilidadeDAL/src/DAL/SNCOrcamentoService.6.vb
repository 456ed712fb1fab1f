' Two private helpers of the partial SNCOrcamentoService turn accounting entry lines into encargo
' DTOs by matching descriptions that start with a key of the form "#FF_Activity_Classification",
' plus a measure suffix where one applies. Both group the matched lines by entry number, add
' credit minus debit for each group, round to two decimals, and emit one DTOEncargo per entry,
' labelled "Lanc. Nº n » entry description". The first helper serves personnel lines and also
' accepts a second classification and a forced launch type. The second helper works only on
' FCGUIASREPSALDO lines and tries several key formats in turn before giving up.
Imports System.Web

Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.Exportacao
Imports ContabilidadeDAL.ContasFornecedorCabDAL

Imports Inovar.MOD.Models

Imports i9.Contab.ExportService
Imports System.Web.ApplicationServices
Imports MilaLia.Core.Module.ClasseComum
Imports MilaLia.Core.ModelViews
Imports InovarDal
Imports i9.Contab.SNC.SNC_Models
Imports i9.Contab.SNC.SNCDTOs
Imports i9.Shared.Modelos.Horas
Imports Microsoft.VisualBasic.FileIO
Imports Inovar.Portal.Business
Imports System.Runtime.Remoting.Messaging

Namespace DAL
    Partial Public Class SNCOrcamentoService

        ''' <summary>
        ''' Returns an empty list when no line survives the filters. Lines whose classification code
        ''' starts with 020231A or 020231L are skipped unless they match TipoLancamento exactly.
        ''' </summary>
        Private Function GetEncargosDespesaLinhaPessoal_GuiasRepSaldos(Ano As Integer, L As List(Of DTOLancamentoContaPOC), FF As String, Ativ As String, Classif As String, ClassifPara_AA As String, TipoLancamento As String, LContasIniciais As List(Of String)) As List(Of DTOEncargo)

            Dim LEncargosGeral As New List(Of DTOEncargo)

            Dim l1 As New List(Of DTOLancamentoContaPOC)

            Dim medida = UtilsSNCService.SetMedidaNaContaSNC(Ano, FF)
            ' In VB a Nothing string compares equal to "", so a Nothing measure becomes "" here
            ' and the concatenation below is not affected.
            Dim SuffixMedida = If(medida <> "", medida, "")
            ' For example, FF "1", Ativ "12" and Classif "02 01" with no measure give the key
            ' "#1_12_0201".
            Dim suffixClassificacao = "#" & FF & "_" & Ativ & "_" & [Replace](Classif, " ", "") & SuffixMedida
            ' The TipoLancamento branch ignores both the prefix exclusions and the description
            ' key.
            l1 = L.Where(Function(x) (Not x._CodigoClassificacao.StartsWith("020231A") AndAlso Not x._CodigoClassificacao.StartsWith("020231L") AndAlso x._Descricao.StartsWith(suffixClassificacao)) OrElse
                (TipoLancamento IsNot Nothing AndAlso x._CodigoClassificacao = TipoLancamento)).ToList

            If Trim(ClassifPara_AA) <> "" Then
                ' This key has no measure suffix, so it can match descriptions that carry any
                ' measure.
                Dim suffixClassifPara_AA = "#" & FF & "_" & Ativ & "_" & [Replace](ClassifPara_AA, " ", "")
                l1.AddRange(L.Where(Function(x) (Not x._CodigoClassificacao.StartsWith("020231A") AndAlso Not x._CodigoClassificacao.StartsWith("020231L") AndAlso x._Descricao.StartsWith(suffixClassifPara_AA)) OrElse
                    (TipoLancamento IsNot Nothing AndAlso x._CodigoClassificacao = TipoLancamento)).ToList)
            End If

            'excluir as contas da lista;
            If LContasIniciais.Count > 0 Then
                ' The match is on the exact classification code, not on a prefix.
                l1.RemoveAll(Function(x) LContasIniciais.Contains(x._CodigoClassificacao))
            End If

            ' Annulled entries are removed after the account exclusion and before grouping, so
            ' they never reach the totals.
            l1 = ContasService.GetLancamentosSemAnulacoes(l1)

            If l1.Count = 0 Then
                Return LEncargosGeral
            End If

            ' Each entry number appears once, in the order it is first seen.
            Dim LL1 As List(Of Integer) = (From item In l1 Select item._NumeroLancamento).Distinct().ToList()

            For Each itemNumLanc As Integer In LL1

                ' A positive value means credit exceeds debit. For example, lines of credit 100
                ' and debit 30 give 70.
                Dim valor As Double = l1.Where(Function(x) x._NumeroLancamento = itemNumLanc).Sum(Function(x) x._ValorCredito - x._ValorDebito)
                ' FirstOrDefault cannot return Nothing here, because each number in LL1 came from
                ' l1.
                Dim sDescricao As String = "Lanc. Nº " & CStr(itemNumLanc) & " » " & l1.FirstOrDefault(Function(x) x._NumeroLancamento = itemNumLanc)._DescricaoLancamento

                ' Only the description and the rounded value are filled in. Every other argument
                ' is a zero, empty or Nothing default.
                LEncargosGeral.Add(New DTOEncargo(0, 0, "", 0, "", 0, "", "", "", 0, sDescricao, 0, 0, 0, 0, UtilService.Arredonda(valor, 2), 0, "", "", "", 0, "", 0, 0, "", "", 0, "", "", "", 0, 0, 0, Nothing, "", "", False, 0, 0, 0, 0, 0, Nothing, 0, "", 0, "", "", New DTOEncargo.DTOEncargoGuiaExtraOrc("", "", "", "", "", "", "", New List(Of DTOEncargo.DTOEncargoGuiaExtraOrc.Rubricas))))
            Next
            Return LEncargosGeral
        End Function

        ''' <summary>
        ''' ClassifAlinea and ClassifSubAlinea are used only from 2023 onwards. FKClassificacao is
        ''' used only in the fallback for old 020215A and 020215B codes.
        ''' </summary>
        Private Function GetEncargosDespesaLinha_GuiasRepSaldos(Ano As Integer, L As List(Of DTOLancamentoContaPOC), Classif As String, FF As String, Atividade As String, TipoFolio As String, _
                                                                FKClassificacao As Integer, ClassifAlinea As String, ClassifSubAlinea As String) As List(Of DTOEncargo)

            Dim LEncargosGeral As New List(Of DTOEncargo)

            ' Account 0271 is dropped after matching, by exact classification code.
            Dim LContasAExcluir As List(Of String) = {"0271"}.ToList

            ' The later key searches all run inside this FCGUIASREPSALDO subset.
            Dim l0 As List(Of DTOLancamentoContaPOC) = L.FindAll(Function(x) x._CodigoTipoLancamento = OrigemLancamento.FCGUIASREPSALDO.NomeReduzido)

            ' Before 2023 the classification has its dots and spaces removed and is right-padded
            ' with zeros to 10 characters. For example, "02.01 A" becomes "0201A00000".
            Dim prefix = Classif.Replace(".", "").Replace(" ", "").PadRight(10, "0"c)

            If Ano >= 2023 Then
                ' From 2023 the key takes the first six characters of the classification without
                ' dots, then the alínea and subalínea. Spaces are kept here.
                prefix = Left(Replace(Classif, ".", ""), 6) & ClassifAlinea & ClassifSubAlinea
            End If

            Dim suffixClassificacao = "#" & FF & "_" & Atividade & "_" & prefix & "_" & TipoFolio
            ' The measure suffix is added only from 2020.
            If Ano >= 2020 Then
                Dim medida = UtilsSNCService.SetMedidaNaContaSNC(Ano, FF)
                Dim SuffixMedida = If(medida <> "", medida, "")
                suffixClassificacao = suffixClassificacao & SuffixMedida
            End If
            Dim l1 As List(Of DTOLancamentoContaPOC) = l0.FindAll(Function(x) x._Descricao.StartsWith(suffixClassificacao))

            'Tentar encontrar as cativações com nova codificação;
            If l1.Count = 0 AndAlso Ano >= 2023 Then
                Dim prefixNovo = Left(Replace(Classif, ".", ""), 6) & ClassifAlinea & ClassifSubAlinea
                Dim suffixClassificacaoNova = "#" & FF & "_" & Atividade & "_" & prefixNovo & "_" & TipoFolio
                Dim medida = UtilsSNCService.SetMedidaNaContaSNC(Ano, FF)
                Dim SuffixMedida = If(medida <> "", medida, "")
                suffixClassificacaoNova = suffixClassificacaoNova & SuffixMedida
                l1 = l0.FindAll(Function(x) x._Descricao.StartsWith(suffixClassificacaoNova))
            End If

            'se não encontrou, tentar antigo;
            If l1.Count = 0 Then
                Dim suffixClassificacaoOLD = ""
                ' The last fallback runs only for 020215A and 020215B prefixes with a positive
                ' key. It rebuilds the prefix from the stored economic classification record.
                If prefix.StartsWith("020215A") OrElse prefix.StartsWith("020215B") Then
                    If FKClassificacao > 0 Then
                        Dim cECON As New DALContab.D_ClassificacaoEconomica(FKClassificacao)
                        ' IsNew is checked so that no key is built from a record that was not
                        ' loaded.
                        If Not cECON.IsNew Then
                            Dim prefixECON = Left(Replace(cECON.Classificacao, ".", ""), 6) & cECON.Alinea & cECON.SubAlinea
                            suffixClassificacaoOLD = "#" & FF & "_" & Atividade & "_" & prefixECON & "_" & TipoFolio
                            If Ano >= 2020 Then
                                Dim medida = UtilsSNCService.SetMedidaNaContaSNC(Ano, FF)
                                Dim SuffixMedida = If(medida <> "", medida, "")
                                suffixClassificacaoOLD = suffixClassificacaoOLD & SuffixMedida
                            End If

                            l1 = l0.FindAll(Function(x) x._Descricao.StartsWith(suffixClassificacaoOLD))
                        End If
                    End If
                End If
            End If

            If LContasAExcluir.Count > 0 Then
                l1 = l1.FindAll(Function(x) Not LContasAExcluir.Contains(x._CodigoClassificacao))
            End If

            ' Grouping and summing follow the same steps as in the personnel helper.
            Dim LL1 As List(Of Integer) = (From item In l1 Select item._NumeroLancamento).Distinct().ToList()

            For Each itemNumLanc As Integer In LL1
                Dim valor As Double = l1.FindAll(Function(x) x._NumeroLancamento = itemNumLanc).Sum(Function(x) x._ValorCredito - x._ValorDebito)
                Dim sDescricao As String = "Lanc. Nº " & CStr(itemNumLanc) & " » " & l1.FirstOrDefault(Function(x) x._NumeroLancamento = itemNumLanc)._DescricaoLancamento
                LEncargosGeral.Add(New DTOEncargo(0, 0, "", 0, "", 0, "", "", "", 0, sDescricao, 0, 0, 0, 0, UtilService.Arredonda(valor, 2), 0, "", "", "", 0, "", 0, 0, "", "", 0, "", "", "", 0, 0, 0, Nothing, "", "", False, 0, 0, 0, 0, 0, Nothing, 0, "", 0, "", "", New DTOEncargo.DTOEncargoGuiaExtraOrc("", "", "", "", "", "", "", New List(Of DTOEncargo.DTOEncargoGuiaExtraOrc.Rubricas))))
            Next
            ' If none of the key attempts matched, the list is empty.
            Return LEncargosGeral
        End Function

    End Class

End Namespace
