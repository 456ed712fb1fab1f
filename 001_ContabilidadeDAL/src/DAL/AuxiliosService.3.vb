' Runs startup and auxiliary routines for the accounting data layer. One routine turns
' non-collected revenues already tied to a cash sheet into ASE cash-sheet entries through the SASE
' service, and writes the keys it creates into a single log entry. The other runs one-off
' maintenance jobs named by a text key, keeping the keys in the D_RunStartTask table, which it
' creates on first use. Each job is recorded first and then dispatched to its branch. Both
' routines create their service objects per call, and the table is the only state that lasts
' between calls.
Imports MilaLia.Core
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper
Imports uc = ContabilidadeDAL.UtilService.UtilConversion
Imports uh = ContabilidadeDAL.UtilService.UtilHtml
Imports uf = ContabilidadeDAL.UtilService.UtilFicheiros
Imports RestSharp
Imports InovarServices.Folha

Namespace DAL
Partial Public Class AuxiliosService

#Region "AUXILIARES DIVERSAS"

    ''' ============================================================================================================================
    ''' GRAVA LANC FOLHA COFRE PARA SASE RECEITAS N/COBRADAS PARA O FC NA CONTABILIDADE ASE
    ''' ============================================================================================================================
    Public Sub GravaLancamentoFolhaCofreSASE_ReceitaNcobrada(IdEscola As Integer, AnoEconomico As Integer, TemProgramaSASE As Boolean, UtilizadorLOG As String)

        ' Schools without the SASE programme get no ASE entries, and nothing is read or written
        ' for them.
        If TemProgramaSASE = False Then Exit Sub

        Dim RecNCservice As New ReceitaNaoCobradaService()
        Dim FCservice As New FolhaCofreService()
        Dim ContasCtrl As New ContasService()

        Dim LstReceitasNcobradas As List(Of DTOReceitaNaoCobrada) = RecNCservice.GetReceitasNaoCobradas(IdEscola, AnoEconomico)
        ' Keeps only revenues already linked to a cash sheet (key above zero) and flagged as ASE
        ' records; VB's And evaluates both conditions for every item.
        LstReceitasNcobradas = LstReceitasNcobradas.FindAll(Function(x) x._FKFolhaCofre > 0 And x._RegistoASE = True)

        Dim dicFCs As New Dictionary(Of Integer, DTOFolhaCofre)
        ' Fetches only cash sheets dated in January of the economic year: the range runs from the
        ' first to the thirty-first of January, with both bounds formatted as short date strings
        ' under the current culture.
        Dim LstFolhasCofre As List(Of DTOFolhaCofre) = FCservice.GetFolhaCofre(IdEscola, AnoEconomico, New Date(AnoEconomico, 1, 1).ToShortDateString, New Date(AnoEconomico, 1, 31).ToShortDateString, 0, 0)
        For Each FComEntrada As DTOFolhaCofre In LstFolhasCofre
            ' Indexes the sheets by primary key; a repeated key keeps the first sheet and skips
            ' the rest instead of throwing.
            If dicFCs.ContainsKey(FComEntrada.PK_FolhaCofre) = False Then dicFCs.Add(FComEntrada.PK_FolhaCofre, FComEntrada)
        Next

        Dim LstPKsCriados As New List(Of Integer)

        For Each RecNC As DTOReceitaNaoCobrada In LstReceitasNcobradas

            ' Skips revenues whose sheet falls outside the January window, so revenue tied to a
            ' sheet from a later month gets no ASE entry here.
            If dicFCs.ContainsKey(RecNC._FKFolhaCofre) = False Then Continue For

            Dim NumDoc As Integer = RecNC._NumeroDocFolhaCofre

            Dim ZWF_PkASE As Integer = 0

            Dim aseServiceX As New SaseService()
            ' The entry date comes from the linked cash sheet's day, not from the revenue, and
            ' CDate later converts it under the current culture.
            Dim Data As String = dicFCs(RecNC._FKFolhaCofre).Dia_FolhaCofre

            Dim LstReceNC As New List(Of DTOReceitaNaoCobrada)
            ' Sends each revenue on its own in a one-item list, so every call carries that
            ' revenue's own sheet key and document number.
            LstReceNC.Add(RecNC)

            '' Gera Receitas não cobradas
            If LstReceNC.Count > 0 Then
                ' The SASE service returns the primary keys of the ASE cash-sheet rows it created
                ' for this revenue; an empty list adds nothing to the running total.
                Dim lstPks As List(Of Integer) = aseServiceX.CheckEntradaFolhaCofreAsePelaRecNC(LstReceNC, IdEscola, AnoEconomico, RecNC._FKFolhaCofre, RecNC._NumeroDocFolhaCofre, CDate(Data), ZWF_PkASE, UtilizadorLOG)
                If lstPks.Count > 0 Then LstPKsCriados.AddRange(lstPks)
            End If

        Next


        '' Grava o log com os registos criados na tabela D_Folha_Cofre ASE a partir do registo das Receitas Nao Cobradas
        If LstPKsCriados.Count > 0 Then
            ' For created keys 15 and 22 the message reads LstPKs=15,22; when nothing was created,
            ' no log is written at all.
            Dim msgLog As String = "LstPKs=" & String.Join(",", LstPKsCriados)
            Dim LogsCtrl As New InovarServices.SASE.LogsService
            LogsCtrl.SaveLog("CRIAÇÃO REGISTOS F.COFRE PELA CONTABILIDADE. RECEITAS N/COBRADAS", 0, "", msgLog, AnoEconomico, "", UtilizadorLOG)
        End If

    End Sub

    ''' <summary>
    ''' Runs each startup job at most once per key. A key already present in D_RunStartTask is
    ''' ignored; otherwise the key is recorded and its branch runs. Keys whose branch is empty, and
    ''' unknown keys that reach Case Else, are recorded without running anything, so they count as
    ''' done from then on.
    ''' </summary>
    Public Sub CheckTarefasCorridasArranque(Key As String, LogUtilizadorIP As String, TemSASE As Boolean, EscolaUsaContaTesouro As Boolean, NIFEscola As String, UsaAlunos As Boolean, UsaProfi As Boolean, UsaEFA As Boolean, LocalHost As Boolean)

        Dim strSql As String = ""
        Dim runed As Boolean = False
        Dim gravado As Boolean = False

        Try

            ' Creates the table on first use, so the lookup below cannot fail on a database that
            ' has never run a startup job.
            If UtilService.VerificaExisteTabela("D_RunStartTask") = False Then
                strSql = "CREATE TABLE [dbo].[D_RunStartTask] (PK_RunStartStask INT IDENTITY PRIMARY KEY, ValorKey VARCHAR(255) NULL, CreatedOn DATETIME NULL, CreatedBy VARCHAR(255) NULL, ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(255) NULL)"
                SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
            End If


            strSql = "SELECT PK_RunStartStask FROM D_RunStartTask WHERE (ValorKey = @Key)"
            ' The key goes in as a parameter, so keys that contain spaces, dots or apostrophes
            ' match exactly.
            Dim dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of String)("Key", Key))
            If dt.Rows.Count <> 0 Then
                ' A matching row whose key value is present marks the job as already run.
                If dt.Rows(0)(0) IsNot DBNull.Value Then runed = True
            End If

            If runed = False Then

                '' GRAVA TAREFA RODADA
                strSql = "INSERT INTO D_RunStartTask (ValorKey, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " &
                             "VALUES (@Key, GETDATE(), '', GETDATE(), '')"
                ' The key is recorded before its task runs; it is removed again if the task fails,
                ' so the task is attempted again on a later startup.
                SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of String)("Key", Key))
                ' Set only after the insert succeeds, so the handler deletes only a row this call
                ' wrote.
                gravado = True

                ' Keys are matched as exact strings, spaces and punctuation included. Each branch
                ' that does work passes the economic year 2018 and the key itself to its job.
                Select Case Key

                    Case "CRIA_REGISTOS_FOLHACOFRE_RECEITASNC"


                    Case "ANULA_LANCPOC_FOLHAVENC_MES_ADICIONAL"


                    Case "CORRIGE_DESCRICAO_LANCPOC_COMPROMISSOS"


                    Case "ESCOLA_SEM_ANO_ECONOMICO_ENCERRADO"


                    Case "ENTRADA_REQ_FUNDOS_PESSOAL_243"


                    Case "CORRIGE_POC_026_027_COMP_ASE_119_192_020210"


                    Case "EMAIL_RETIFICACOES_PROP_ORCAMENTO"


                    Case "REPOSICAO_PROP_ORCAMENTO"


                    Case "CORRIGE_POC_026_027_COMP_CONTAB"


                    Case "CORRIGE_POC_026_027_COMP_CONTAB2017"


                    Case "EMAIL_ANULACOES_PROP_ORCAMENTO"


                    Case "EMAIL_ESCOLAS_ENCERRARAM_ANALITICA"


                    Case "EMAIL_RECALCULO_COL_REG_PROP_ORC"


                    Case "CORRIGE_023_026_RELNEC_CONTAB"


                    Case "CORRIGE_023_026_RELNEC_ASE"


                    Case "CORRIGE_FOLHA_COFRE_SEM_MOVIMENTOS_2016_V1"


                    Case "CORRIGE_FOLHA_COFRE_SEM_MOVIMENTOS_2017_V1"


                    Case "RETIFICA_POC_SALDOSINI_REC_ARRECADADAS"


                    Case "ENCARGOS_SASE_SEM_MOVIMENTOS_RDFLIBERTMONT_2017"


                    Case "FOLHACOFRE_FOLHAS_VENC_SEM_CLASSIF_2016"


                    Case "FOLHACOFRE_FOLHAS_VENC_SEM_CLASSIF_2017"


                    Case "AUX. F. C. FOLHAS VENC 2 FF - 2016"


                    Case "AUX. F. C. FOLHAS VENC 2 FF - 2017"


                    Case "CORRIGE AUX. F. C. FOLHAS VENC 2 FF - 2016"


                    Case "CORRIGE AUX. F. C. FOLHAS VENC 2 FF - 2017"


                    Case "AUX. F. C. REQ. FUNDOS. GUIAS REP. RECEITA - FF 243"


                    Case "AUX. ORC. DESP. VALOR ERRADO"


                    Case "AUX. LEITE-O CONTA_6 2016"


                    Case "AUX. LEITE-O CONTA_6 2017"


                    Case "REQ FUNDOS MAT. FC 12019"


                    Case "ORC. DESP. CLASSIF ERRADAS C/ POC"


                    Case "DATA POC DIF. DATA EXTRA_O"


                    Case "AUX. ORC. DESP. VALOR ERRADO V2"


                    Case "CORRIGE_023_026_RELNEC_ASE_BM2017"


                    Case "CORRIGE_POC_026_027_COMP_ASE_BM2017"


                    Case "CRIAR_LANC_POC_POR_SINIC_CONTA_CORR"


                    Case "AUX. REQ. FUND. MATERIAL GUIAS REP. SALDOS 2017"


                    Case "LANCAMENTOS POC ZERO - 2017"


                    Case "FOLHAS VENCIMENTOS PAGAS 28-06-2017"


                    Case "ENTRADA REQ FUNDOS 02.02.99.01.10"


                    Case "CORRIGE_DATAS_ANALITICA_POC_2016"


                    Case "AUX. GUIAS REP. SALDOS 2017 CONTA 59"


                    Case "AUX. FC GUIAS COMP 2018 CONTA 205"


                    Case "PLANO CONTAS 2018 COMPLETO"


                    Case "PLANO CONTAS 2018 COMPLETO V2"


                    Case "RUBRICAS ORCAMENTAIS 11 PARA 10"


                    Case "REL NEC 2017 CONTAS 2018"


                    Case "PAGAMENTO RDFs DUPLICADOS 2018"


                    Case "ENTRADA REQ FUNDOS GUIAS REP SALDOS 1601030110"

                        Dim ctrl As New AuxiliosSNCService
                        ctrl.CheckEntradaReqFundosGuiasRepSaldos(2018, Key)

                    Case "ENTRADA REQ FUNDOS GUIAS COMP REC 1601030110"

                        Dim ctrl As New AuxiliosSNCService
                        ctrl.CheckEntradaReqFundosGuiasCompRec_Docs(2018, Key)

                    Case "CLASSIF ECON EM FALTA FOLIOS ORCAMENTO 2018"


                    Case "MIGRACAO PLANO SNC 2018 V1"


                    Case "PLANO CONTAS 2018 COMPLETO V3"


                    Case "MIGRACAO PLANO SNC 2018 V2 C4_64"


                    Case "CONTA SNC 02521 REQ MATERIAL 2018"


                    Case "CONTAS SNC REQUI MATERIAL 243019"


                    Case "CONTAS SNC SAD ENT PATRONAL 2452231"


                    Case "ANALITICA ESTORNO 2018 EM 2019"


                    Case "ATUALIZACAO PLANO SNC 2018_2019 BLC_DR1_DR2"


                    Case "ATUALIZACAO PLANO SNC 2018 RETIRA ZEROS CONTAS"


                    Case "ATUALIZACAO PLANO SNC 2018 UNILEO"

                        Dim ctrl As New MigracaoSNC_V2
                        ctrl.UpdatePlano_Unileo_2018(2018, Key)

                    Case "DEPRECIAC_GRAVADAS2018_APOS_DATA"

                        Dim ctrl As New AuxiliosContasService
                        ' Besides the year and the key, this job receives a fixed cutoff date
                        ' built in code.
                        ctrl.EnviaEmail_InfoDepreciacoesGravadasAposData(2018, New Date(2019, 5, 6), Key)

                    Case "ATUALIZACAO PLANO SNC 2018 CONTAS E+..._V2"

                        Dim ctrl As New MigracaoSNC_V2
                        ctrl.UpdatePlano_2018_ContasInfinito(2018, Key)

                    Case Else

                End Select

            End If

        Catch ex As Exception
            Dim msg As String = ""
            If gravado Then
                Try
                    ' Removing the key lets the job run again on a later start; an error during
                    ' the delete is swallowed, so the exception that is rethrown is the original
                    ' one.
                    SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, "DELETE FROM D_RunStartTask WHERE (ValorKey = @Key)", SQL.Parameter(Of String)("Key", Key))
                Catch
                End Try
            End If
            ' Throw with no argument rethrows the original exception, with its stack trace, to the
            ' caller.
            Throw
        End Try

    End Sub

#End Region

End Class
End Namespace
