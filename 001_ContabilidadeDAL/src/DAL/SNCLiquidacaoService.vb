' Builds the balanced set of accounting lines posted when an uncollected revenue is liquidated,
' returning them as a list of DTOLancamentoContaPOC without saving anything. Account codes are
' picked by posting year (2019 onward uses the four-digit 2111 family), by whether the entry is an
' ASE record, and by lookups in ContasService, SaseService and MapeadorPOC_Oficial. Each code gets
' a project-measure suffix built from FF, activity and rubric unless the code already has a "#".
' Two control lines from the 0152 and 014 families close every set, and a negative amount flips
' debit and credit on all lines at the end. Option Strict Off is needed because IIf returns
' Object, which is passed straight into String parameters and concatenations.
Option Strict Off
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DAL.UtilsSNCService
Imports ContabilidadeDAL.DAL.MapeadorPOC_Oficial
Imports System.Linq

Namespace DAL
''' <summary>
''' Stateless: it has no fields, and each call creates its own ContasService, SaseService and list,
''' so calls are independent.
''' </summary>
Public Class SNCLiquidacaoService

#Region "Liquidação Col 5.2"
    ''' <summary>
    ''' Obtem os dados dos lançamentos a fazer para uma liquidação da Col5.2
    '''   
    ''' </summary>
    ''' <remarks></remarks>
    Public Function CreateLancamentosPOCLiquidacao_Col5_2018( _
                                    ByVal DTORCN As DTOReceitaNaoCobrada, ByVal PKReceitaNC As Integer,
                                    ByVal DataLancamento As Date, ByVal Rubrica As String, ByVal FF As String, ByVal Atividade As String, ByVal DescricaoRubrica As String, ByVal Valor As Double,
                                    ByVal RegistoASE As Boolean, FKSetorAse As Integer, FKTipoMovimentoFC As Integer, ByVal UsaContaTesouro As Boolean, ByVal Conta7Usar As String) As List(Of ContabilidadeDAL.DALDTOs.DTOLancamentoContaPOC)
        ' Every line uses the same date, origin, description and PKReceitaNC, so the only
        ' differences are account, description and which of the two amount positions holds Valor.
        Dim ListDTOLCP As New List(Of ContabilidadeDAL.DALDTOs.DTOLancamentoContaPOC)
        Dim OrigemLancamentoRC As OrigemLancamento
        OrigemLancamentoRC = OrigemLancamento.RECEITANAOCOBRADA '"RECEITA NÃO COBRADA"
        DescricaoRubrica = "Liquidação nº " & DTORCN._NumeroRecebimento & " " & DescricaoRubrica
        ' A short activity is left-padded to three digits, so "5" becomes "005" and "12" becomes
        ' "012"; longer values are kept as they are.
        If Atividade.Length < 3 Then
            Atividade = Atividade.PadLeft(3, "0"c)
        End If
        ' Description of the receivable account itself, shared by the ASE non-adjustment line and
        ' the general-case line.
        Dim descContaOrcamental As String = New ContasService().GetDescricaoContaPOCE(IIf(DataLancamento.Year >= 2019, "2111", "211"), DataLancamento.Year)

        ' With FF "311", activity "005" and rubric "R1", the suffix starts "#311_005_R1", and the
        ' year and FF then decide what SetMedidaNaContaSNC appends.
        Dim MedidasProj As String = "#" & FF & "_" & Atividade & "_" & Rubrica & UtilsSNCService.SetMedidaNaContaSNC(DataLancamento.Year, FF) 'Obtém as medidas de projeto a colocar nas contas


        ' The receivable account is the year's 211/2111 root followed by the client NIF, so in
        ' 2019 a NIF of 123 gives "2111123".
        Dim CodigoContaContabilistica As String = IIf(DataLancamento.Year >= 2019, "2111", "211") & DTORCN._NIFCliente

        ' ASE records take their opposing accounts from the ASE sector tables or Conta7Usar; other
        ' records map the rubric through the official plan.
        If RegistoASE Then
            ' Movement type 1 posts the first amount to the 278911/2789111 account and not to the
            ' client's receivable account.
            If FKTipoMovimentoFC = 1 Then 'Acerto de regularização
                Dim CCC As String = IIf(DataLancamento.Year >= 2019, "2789111", "278911")
                Dim descr = New ContasService().GetDescricaoContaPOCE(CCC, DataLancamento.Year)
                ListDTOLCP.Add(New DTOLancamentoContaPOC(
                                        0, 0,
                                        DataLancamento,
                                        OrigemLancamentoRC.NomeReduzido,
                                        -1,
                                        DescricaoRubrica,
                                        CCC & IIf(Not CCC.Contains("#"), MedidasProj, ""),
                                        Valor, 0, "", False, 0, 0, 0, 0, 0, 0, 0, descr, 0, 0, 0, 0, 0, 0, 0, PKReceitaNC, 0, 0, 0, 0, 0, 0, Date.Now, 0, ""))
            Else
                'Para acertos extemporanios da 211 (EAS sem IVA a 7)
                ListDTOLCP.Add(New DTOLancamentoContaPOC(
                                       0, 0,
                                       DataLancamento,
                                       OrigemLancamentoRC.NomeReduzido,
                                       -1,
                                       DescricaoRubrica,
                                       CodigoContaContabilistica & IIf(Not CodigoContaContabilistica.Contains("#"), MedidasProj, ""),
                                       Valor, 0, "", False, 0, 0, 0, 0, 0, 0, 0, descContaOrcamental, 0, 0, 0, 0, 0, 0, 0, PKReceitaNC, 0, 0, 0, 0, 0, 0, Date.Now, 0, ""))
            End If

            ' A given Conta7Usar replaces the ASE sector lookup and yields exactly one line for
            ' the second amount.
            If Conta7Usar <> "" Then
                Dim descr = New ContasService().GetDescricaoContaPOCE(Conta7Usar, DataLancamento.Year)
                ListDTOLCP.Add(New DTOLancamentoContaPOC(
                                            0, 0,
                                            DataLancamento,
                                            OrigemLancamentoRC.NomeReduzido,
                                            -1,
                                            DescricaoRubrica,
                                            Conta7Usar & IIf(Not Conta7Usar.Contains("#"), MedidasProj, ""),
                                            0, Valor, "", False, 0, 0, 0, 0, 0, 0, 0, descr, 0, 0, 0, 0, 0, 0, 0, PKReceitaNC, 0, 0, 0, 0, 0, 0, Date.Now, 0, ""))
            Else
                'Caso Venda de Serviços 2018 
                For Each oRow As SaseService.ContaSaseEntradaFC In New SaseService().GetContaSaseEntradasFC(FKSetorAse, FKTipoMovimentoFC, DataLancamento.Year)
                    ' One line carrying the second amount is added per sector row, so with no rows
                    ' this branch adds nothing and the set is left unbalanced on that side.
                    Dim ContaPOC As String = oRow._ContaPOC
                    'Aqui deverão ser usadas as contas 742 porque trata-se de entidades relevantes - Tesouro
                    If Not UsaContaTesouro And ContaPOC.StartsWith("741") Then
                        ' Replace changes every "741" in the code, so a row account "74111"
                        ' becomes "74211".
                        ContaPOC = ContaPOC.Replace("741", "742")
                    End If
                    ListDTOLCP.Add(New DTOLancamentoContaPOC(
                                            0, 0,
                                            DataLancamento,
                                            OrigemLancamentoRC.NomeReduzido,
                                            -1,
                                            DescricaoRubrica,
                                            ContaPOC & IIf(Not ContaPOC.Contains("#"), MedidasProj, ""),
                                             0, Valor, "", False, 0, 0, 0, 0, 0, 0, 0, oRow._DescricaoAbrev, 0, 0, 0, 0, 0, 0, 0, PKReceitaNC, 0, 0, 0, 0, 0, 0, Date.Now, 0, ""))
                Next

            End If
        Else 'Caso geral
            ListDTOLCP.Add(New DTOLancamentoContaPOC(
                                      0, 0,
                                      DataLancamento,
                                      OrigemLancamentoRC.NomeReduzido,
                                      -1,
                                      DescricaoRubrica,
                                      CodigoContaContabilistica & IIf(Not CodigoContaContabilistica.Contains("#"), MedidasProj, ""),
                                      Valor, 0, "", False, 0, 0, 0, 0, 0, 0, 0, descContaOrcamental, 0, 0, 0, 0, 0, 0, 0, PKReceitaNC, 0, 0, 0, 0, 0, 0, Date.Now, 0, ""))


            ' The rubric is cut to its first 14 characters, and an activity of "000" is sent as
            ' empty so the mapping does not filter on it.
            Dim ContaContabilisticaDTO As DTOContas
            If Conta7Usar <> "" Then
                ContaContabilisticaDTO = MapeadorPOC_Oficial.GetContaPocOficial(DataLancamento.Year, 0, Mid(Rubrica, 1, 14), FF, IIf(Atividade = "000", "", Atividade), New List(Of String)({Conta7Usar}))
                'Caso a conta não exista no PL mas seja controlada pelo sistema a forma de palarra tem de ser atribuida manualmente
                If ContaContabilisticaDTO._CodigoConta = "" Then
                    ContaContabilisticaDTO._CodigoConta = Conta7Usar
                End If
            Else

                ' Without Conta7Usar, the mapping is asked for an account under the "7" prefix
                ' with no fallback, so an empty code yields a line holding only the measure
                ' suffix.
                ContaContabilisticaDTO = MapeadorPOC_Oficial.GetContaPocOficial(DataLancamento.Year, 0, Mid(Rubrica, 1, 14), FF, IIf(Atividade = "000", "", Atividade), New List(Of String)({"7"}))
            End If

            ' The description is looked up for the account actually used, including the fallback.
            Dim des As String = New ContasService().GetDescricaoContaPOCE(ContaContabilisticaDTO._CodigoConta, DataLancamento.Year)
            ListDTOLCP.Add(New DTOLancamentoContaPOC(
                                    0, 0,
                                    DataLancamento,
                                    OrigemLancamentoRC.NomeReduzido,
                                    -1,
                                    DescricaoRubrica,
                                    ContaContabilisticaDTO._CodigoConta & IIf(Not ContaContabilisticaDTO._CodigoConta.Contains("#"), MedidasProj, ""),
                                     0, Valor, "", False, 0, 0, 0, 0, 0, 0, 0, des, 0, 0, 0, 0, 0, 0, 0, PKReceitaNC, 0, 0, 0, 0, 0, 0, Date.Now, 0, ""))
        End If

        ' The 0152 and 014 lines are added in every branch, the first with Valor in the first
        ' amount position and the second in the second, so they offset each other.
        Dim ContaContabilisticaDTO1 As DTOContas
        ContaContabilisticaDTO1 = MapeadorPOC_Oficial.GetContaPocOficial(DataLancamento.Year, 0, Mid(Rubrica, 1, 14), FF, IIf(Atividade = "000", "", Atividade), New List(Of String)({"0152"}))
        Dim des1 As String = New ContasService().GetDescricaoContaPOCE(ContaContabilisticaDTO1._CodigoConta, DataLancamento.Year)
        ListDTOLCP.Add(New DTOLancamentoContaPOC(
                                  0, 0,
                                  DataLancamento,
                                  OrigemLancamentoRC.NomeReduzido,
                                  -1,
                                  DescricaoRubrica,
                                  ContaContabilisticaDTO1._CodigoConta & IIf(Not ContaContabilisticaDTO1._CodigoConta.Contains("#"), MedidasProj, ""),
                                  Valor, 0, "", False, 0, 0, 0, 0, 0, 0, 0, des1, 0, 0, 0, 0, 0, 0, 0, PKReceitaNC, 0, 0, 0, 0, 0, 0, Date.Now, 0, ""))

        Dim ContaContabilisticaDTO2 As DTOContas
        ContaContabilisticaDTO2 = MapeadorPOC_Oficial.GetContaPocOficial(DataLancamento.Year, 0, Mid(Rubrica, 1, 14), FF, IIf(Atividade = "000", "", Atividade), New List(Of String)({"014"}))
        Dim des2 As String = New ContasService().GetDescricaoContaPOCE(ContaContabilisticaDTO2._CodigoConta, DataLancamento.Year)
        ListDTOLCP.Add(New DTOLancamentoContaPOC(
                                  0, 0,
                                  DataLancamento,
                                  OrigemLancamentoRC.NomeReduzido,
                                  -1,
                                  DescricaoRubrica,
                                  ContaContabilisticaDTO2._CodigoConta & IIf(Not ContaContabilisticaDTO2._CodigoConta.Contains("#"), MedidasProj, ""),
                                  0, Valor, "", False, 0, 0, 0, 0, 0, 0, 0, des2, 0, 0, 0, 0, 0, 0, 0, PKReceitaNC, 0, 0, 0, 0, 0, 0, Date.Now, 0, ""))
        ' For a negative Valor, each line's two amounts are swapped and made positive. A line
        ' built as (-50, 0) becomes (0, 50), which keeps every amount non-negative and reverses
        ' the side.
        If Valor < 0 Then
            For Each LCP In ListDTOLCP
                Dim db As Double = Math.Abs(LCP._ValorDebito)
                LCP._ValorDebito = Math.Abs(LCP._ValorCredito)
                LCP._ValorCredito = db
            Next
        End If


        ' Order in the list is fixed: receivable or adjustment line, opposing line(s), then the
        ' 0152 and 014 lines.
        Return ListDTOLCP
    End Function

#End Region
End Class
End Namespace
