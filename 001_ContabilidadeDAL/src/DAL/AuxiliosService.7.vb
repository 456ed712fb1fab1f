' Holds maintenance routines that each read accounting or user-management data, adjust it, and in
' some cases send a summary email. Three budget routines select expense budgets by economic year,
' funding source, activity and creation date, and pass each budget key to OrcamentoService to be
' recalculated or annulled; the routines that email do so only when there is text to report. The
' analytic-closing check sends an email when a closing entry exists in that year's posting table.
' The profile routine reads a JSON menu-permission model and adds any missing profiles, copying
' their entries from the supervisor entries. It then writes the model back, creates the profiles
' in the user database and copies user memberships from one application to another.
' CriarPerfisASE_AssociaUtilizadores calls CriaNovoTipoUtilizadorPrograma first, then
' AssociaUtilizadorNoPerfil, which in turn uses GetDcNomePerfisIds.
Imports InovarDal.DALENSINOBASICO
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data

Imports System.Text

Namespace DAL

    Partial Public Class AuxiliosService


        ''' <summary>
        ''' Runs only when the task table holds the EMAIL_RETIFICACOES_PROP_ORCAMENTO key. It then
        ''' collects the school's matching budget keys and passes each one to
        ''' OrcamentoService.ReposicaoValorPropOrcamento_OrcDesp with economic year 2017.
        ''' </summary>
        Public Sub ReposicaoValorPropOrcamento_OrcDesp(IdEscola As Integer, UtilizadorLOG As String)
            Dim sqlCmd As String = ""
            sqlCmd = "SELECT PK_RunStartStask FROM D_RunStartTask " & _
                     "WHERE (ValorKey = 'EMAIL_RETIFICACOES_PROP_ORCAMENTO')"
            ' Any row with that key counts as enabled, and the row's content is not read.
            Dim Existe_Email As Boolean = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlCmd, SQL.EmptyParam).Rows.Count > 0
            If Not Existe_Email Then Exit Sub
            Dim listOrcamentoPeriodoAux As New List(Of Integer)

            ' The inner joins to activity and funding source let the WHERE clauses appended below
            ' filter on their numbers. A budget without a matching activity row or funding-source
            ' row drops out.
            sqlCmd = DALContab.DB.Select(DALContab.E_Orcamento.Columns.PK_Orcamento).From(DALContab.E_Orcamento.Schema) _
            .InnerJoin(DALContab.D_Atividade.PK_AtividadeColumn, DALContab.E_Orcamento.FK_AtividadeColumn) _
            .InnerJoin(DALContab.D_FonteFinanciamento.PK_FonteFinanciamentoColumn, DALContab.E_Orcamento.FK_FonteFinanciamentoColumn) _
            .BuildSqlStatement

            ' The clauses are appended as raw text after the built statement, so their order
            ' matters: Where comes first and every later clause starts with And. The school key
            ' goes in as a parameter, while the years and activity numbers are literals.
            sqlCmd &= "Where " & DALContab.E_Orcamento.Columns.FK_Escola & "=@IdEscola "
            sqlCmd &= "And " & DALContab.E_Orcamento.AnoEconomicoColumn.QualifiedName & "=2016 "

            ' The funding-source number is concatenated straight from FFService.GetFF_111, so its
            ' text must be valid SQL for this comparison.
            sqlCmd &= "And " & DALContab.D_FonteFinanciamento.Columns.NumFonteFinanciamento & "= " & FFService.GetFF_111(2016, "") & " "
            sqlCmd &= "And " & DALContab.D_Atividade.Columns.NumAtividade & " In (192, 199) "
            ' Together with the next line, this keeps only budgets created in calendar year 2016
            ' after its first month. Budgets created in that January, or in any other year, are
            ' excluded.
            sqlCmd &= "And MONTH(" & DALContab.E_Orcamento.CreatedOnColumn.QualifiedName & ") >1 "
            sqlCmd &= "And YEAR(" & DALContab.E_Orcamento.CreatedOnColumn.QualifiedName & ") = 2016"

            Dim dtORC_2016 As DataTable =
            SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlCmd, SQL.Parameter("IdEscola", IdEscola))

            For Each drOrcamentoAux As DataRow In dtORC_2016.Rows
                Dim PkOrcamento As Integer = drOrcamentoAux.Try("PK_Orcamento", 0)
                listOrcamentoPeriodoAux.Add(PkOrcamento)
            Next

            'RECÁLCULO DA COLUNA 'VALOR REGISTADO' QUANDO CRIADAS DESPESAS EM 2016 E 2017...... -- Inicio
            '2.	O Valor de Cabimento de uma Despesa de 2016 Criada em 2017 não conta para o apuramento do valor a registar em 2017 
            '     (conta para 2018), ou seja, o Valor Ajustado Inicial desse Orçamento de despesa não entra para o cálculo do Valor a Registar do Orçamento de 2016 
            '    (este valor penaliza o valor a registar de 2017).
            '•	O Valor Inicial de Compromisso dessas Despesas de 2016 Criadas em 2017 conta sempre para o "Valor Registado" 
            '   -> Em 2017 (ano da criação da despesa) conta como valor 'Zero' para o 'Valor a Registar' e 
            '      Em 2018 (ano seguinte) é que entrará para o cálculo do "Valor a Registar", contando então como "Valor Registado em 2017".
            Dim OrcamentoService As New OrcamentoService

            Dim Email As String = ""
            ' Email is set back to empty after each call, so every budget's call starts with an
            ' empty string.
            For Each OrcamentoId As Integer In listOrcamentoPeriodoAux
                OrcamentoService.ReposicaoValorPropOrcamento_OrcDesp(2017, OrcamentoId, Email, UtilizadorLOG)
                Email = ""
            Next

        End Sub

        ''' <summary>
        ''' Selects the school's budgets of economic year 2016 that were created in 2017 and asks
        ''' OrcamentoService to annul each one's proposal value for 2017. An email is sent only when
        ''' at least one call returns non-blank text.
        ''' </summary>
        Public Sub EnviarEmail_AnularValorPropOrcamento_OrcDesp(IdEscola As Integer, UtilizadorLOG As String)
            Dim OrcamentoService As New OrcamentoService

            Dim listOrcamentoPeriodoAux As New List(Of Integer)


            Dim sqlCmd As String = DALContab.DB.Select(DALContab.E_Orcamento.Columns.PK_Orcamento).From(DALContab.E_Orcamento.Schema) _
            .InnerJoin(DALContab.D_Atividade.PK_AtividadeColumn, DALContab.E_Orcamento.FK_AtividadeColumn) _
            .InnerJoin(DALContab.D_FonteFinanciamento.PK_FonteFinanciamentoColumn, DALContab.E_Orcamento.FK_FonteFinanciamentoColumn) _
            .BuildSqlStatement

            sqlCmd &= "Where " & DALContab.E_Orcamento.Columns.FK_Escola & "=@IdEscola "
            sqlCmd &= "And " & DALContab.E_Orcamento.AnoEconomicoColumn.QualifiedName & "=2016 "

            sqlCmd &= "And " & DALContab.D_FonteFinanciamento.Columns.NumFonteFinanciamento & "= " & FFService.GetFF_111(2016, "") & " "
            sqlCmd &= "And " & DALContab.D_Atividade.Columns.NumAtividade & " In (192, 199) "
            ' There is no month filter here: any budget of that economic year created in 2017
            ' qualifies.
            sqlCmd &= "And YEAR(" & DALContab.E_Orcamento.CreatedOnColumn.QualifiedName & ") = 2017 "

            Dim dtORC_2016 As DataTable =
            SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlCmd, SQL.Parameter("IdEscola", IdEscola))

            For Each drOrcamentoAux As DataRow In dtORC_2016.Rows
                Dim PkOrcamento As Integer = drOrcamentoAux.Try("PK_Orcamento", 0)
                ' Skips keys already collected, so each budget is annulled once even if the query
                ' returns it more than once.
                If listOrcamentoPeriodoAux.Contains(PkOrcamento) Then Continue For
                listOrcamentoPeriodoAux.Add(PkOrcamento)
            Next

            Dim msgRet As String = ""
            For Each OrcamentoId As Integer In listOrcamentoPeriodoAux
                ' A fresh msgRetAux for each budget keeps one call's text from being appended
                ' again after the next call.
                Dim msgRetAux As String = ""
                OrcamentoService.AnularValorPropOrcamento_OrcDesp(2017, OrcamentoId, msgRetAux, UtilizadorLOG)
                ' Whitespace-only messages are dropped. Non-blank ones are joined with no
                ' separator, so each call's own text must carry any line breaks.
                If msgRetAux.Trim.Length > 0 Then
                    msgRet &= msgRetAux
                End If
            Next

            If msgRet.Trim.Length > 0 Then
                Dim EscolaService As New EscolaService
                ' The school name and NIF come from GetValoresDTODadosEscola called with 1;
                ' IdEscola is used only in the budget query.
                Dim Escola As DTODadosEscola = EscolaService.GetValoresDTODadosEscola(1, UtilizadorLOG)

                Dim EmailService As New InovarServices.GLOBAL_.EmailService
                ' Configuracao(1) supplies the SMTP host, login, password, port and SSL flag that
                ' are passed to Send.
                Dim configuracao As New Configuracao(1)

                Dim Assunto As String = "Anulação da coluna valor registado de orçamentos de despesas de 2016 criados em 2017"
                Dim DestinatarioCC As String = Nothing
                Dim Bcc As String = "geral@fornecedor.example"
                Dim Mensagem As String = "A Escola " & Escola.NomeEscola & ", NIF " & Escola.NIF & ", tinha orçamentos de despesas de 2016 criados em 2017.<br />" & msgRet
                ' The body puts the school name and NIF in bold, then the message, then the letter
                ' r followed by the application's revision number; for revision 57 the last line
                ' reads r57.
                Mensagem = ("<b>{0} ({1})</b> <br /><br /> {2} <br /><br /> r{3}").FormatWith(Escola.NomeEscola, Escola.NIF, Mensagem, My.Application.Info.Version.Revision)
                ' The single recipient goes in the Bcc array, and the CC array holds one Nothing
                ' entry. The subject gets a "Task: " prefix.
                EmailService.Send(configuracao.Smtp, configuracao.LoginSMTP, configuracao.PasswSMTP, configuracao.PortaSMTP, configuracao.SMTPEnableSSL, "Task: " & Assunto, Mensagem, New String() {Bcc}, New String() {DestinatarioCC})


            End If

        End Sub

        ''' <summary>
        ''' Sends one notification when the posting table for AnoEconomico holds at least one
        ''' analytic-closing entry of that economic year, dated no later than the end of August of
        ''' AnoEconomico.
        ''' </summary>
        Public Sub EnviaEmail_EscolasEncerraramAnalitica(AnoEconomico As Integer, UtilizadorLOG As String)
            ' The window runs from the first of September of the previous year to the last day of
            ' August of AnoEconomico. Only the end bound filters the query; the start bound
            ' appears only in the subject.
            Dim DataIniAnoAnterior As DateTime = New DateTime(AnoEconomico - 1, 9, 1)
            Dim DataFimAnoAnterior As DateTime = New DateTime(AnoEconomico, 8, 31)

            ' The posting table name depends on the year, so the column prefix in every clause
            ' comes from the same TabMLancPoc object.
            Dim TabelaLancPOC As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
            ' TOP 1 is enough because only the existence of a row is tested. The type code must
            ' match one of the two analytic-closing origin codes.
            Dim DtLancEncerramentoAnalitica As DataTable =
                            DALContab.DB.Select("TOP 1 " & TabelaLancPOC._NomeTabelaPCampos & "CodigoTipoLancamento") _
                            .From(TabelaLancPOC._NomeTabela) _
                            .Where(TabelaLancPOC._NomeTabelaPCampos & "[AnoEconomico]").IsEqualTo(AnoEconomico) _
                            .And(TabelaLancPOC._NomeTabelaPCampos & "[DataLancamento]").IsLessThanOrEqualTo(DataFimAnoAnterior) _
                            .And(TabelaLancPOC._NomeTabelaPCampos & "[CodigoTipoLancamento]").In(OrigemLancamento.ANALITICAENCERRAMENTO.NomeReduzido, OrigemLancamento.ANALITICAENCERRAMENTOCINDIRETO.NomeReduzido) _
                            .ExecuteDataSet.Tables(0)

            If DtLancEncerramentoAnalitica.Rows.Count > 0 Then

                Dim EscolaService As New EscolaService
                Dim Escola As DTODadosEscola = EscolaService.GetValoresDTODadosEscola(1, UtilizadorLOG)

                'Comentar o codigo abaixo, se quiser que o email ja nao seja enviado

                Dim EmailService As New InovarServices.GLOBAL_.EmailService
                Dim configuracao As New Configuracao(1)

                Dim Assunto As String = "Escolas que encerraram a analitica Periodo:(" & DataIniAnoAnterior.To_ddmmyyyy_ZeroPadded & " até " & DataFimAnoAnterior.To_ddmmyyyy_ZeroPadded & ")"
                Dim DestinatarioCC As String = Nothing
                Dim Bcc As String = "geral@fornecedor.example"
                Dim Mensagem As String = "A Escola " & Escola.NomeEscola & ", NIF " & Escola.NIF & ", encerrou a analitica"
                Mensagem = ("<b>{0} ({1})</b> <br /><br /> {2} <br /><br /> r{3}").FormatWith(Escola.NomeEscola, Escola.NIF, Mensagem, My.Application.Info.Version.Revision)
                EmailService.Send(configuracao.Smtp, configuracao.LoginSMTP, configuracao.PasswSMTP, configuracao.PortaSMTP, configuracao.SMTPEnableSSL, "Task: " & Assunto, Mensagem, New String() {Bcc}, New String() {DestinatarioCC})

                'Comentar o codigo acima, se quiser que o email ja nao seja enviado

            End If

        End Sub

        ''' <summary>
        ''' Verifica se existem orçamentos de 2016 com proposta
        ''' Caso existam, irá efetuar um Recalculo da coluna valor registado e 
        ''' irá guardar o valor atualizado
        ''' </summary>
        ''' <param name="NIFEscola">NIF da Escola de 9 digitos</param>
        ''' <param name="UtilizadorLOG">Nome do Utizador com sessão no MilaLia</param>
        ''' <remarks></remarks>
        Public Sub EnviaEmail_RecalculoColunaRegistada_PropostaOrcamento(NIFEscola As String, UtilizadorLOG As String)

            ' Selects every economic-year 2016 budget that has at least one E_PropOrcamentoValores
            ' row. The inner join enforces that, and GROUP BY turns the several proposal rows of
            ' one budget into a single key. No school filter applies here; NIFEscola reaches only
            ' the recalculation call.
            Dim sqlCmd As String = DALContab.DB.Select(DALContab.E_Orcamento.PK_OrcamentoColumn.QualifiedName) _
            .InnerJoin(DALContab.E_PropOrcamentoValores.FK_OrcamentoColumn, DALContab.E_Orcamento.PK_OrcamentoColumn) _
            .From(DALContab.E_Orcamento.Schema).BuildSqlStatement
            sqlCmd &= "WHERE " & DALContab.E_Orcamento.AnoEconomicoColumn.QualifiedName & "=2016 "
            sqlCmd &= "GROUP BY " & DALContab.E_Orcamento.PK_OrcamentoColumn.QualifiedName

            Dim dtORC_2016 As DataTable =
            SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlCmd, SQL.EmptyParam)

            Dim OrcamentoService As New OrcamentoService
            Dim listOrcamentoPeriodoAux As New List(Of Integer)
            For Each drOrcamentoAux As DataRow In dtORC_2016.Rows
                Dim PkOrcamento As Integer = drOrcamentoAux.Try(DALContab.E_Orcamento.Columns.PK_Orcamento, 0)
                listOrcamentoPeriodoAux.Add(PkOrcamento)
            Next
            Dim msgRet As New StringBuilder
            For Each PkOrcamento As Integer In listOrcamentoPeriodoAux
                ' The recalculation for economic year 2017 returns proposals whose DSP_REG value
                ' becomes the stored ValRegistadoAnoAnterior. DSP_REG must hold a value, since
                ' .Value is read directly.
                Dim ListPropostaOrcamento As List(Of DTOPropostaOrcamento) = OrcamentoService.RecalculaColunaRegistado_PropostaOrcamento(2017, PkOrcamento, NIFEscola, Nothing)
                For Each Proposta As DTOPropostaOrcamento In ListPropostaOrcamento

                    ' Loads the stored values row by the proposal's key. IsNew means no row with
                    ' that key exists, so such proposals are neither logged nor saved.
                    Dim PropOrcamentoValores As New DALContab.E_PropOrcamentoValores(Proposta.Pk_PropostaOrcamValor)
                    If PropOrcamentoValores.IsNew Then
                        Continue For
                    End If

                    ' The log line is built before the overwrite so it keeps the old value. Its
                    ' fields are a fixed tag, the old value, the new value, the row key and CE2,
                    ' separated by semicolons; for example, old 100, new 250 and key 7 give
                    ' VORC-VPROP-PK-CLECO;100;250;7;followed by CE2.
                    msgRet.AppendLine("VORC-VPROP-PK-CLECO;" & PropOrcamentoValores.ValRegistadoAnoAnterior & ";" & Proposta.Proposta.DSP_REG.Value & ";" & Proposta.Pk_PropostaOrcamValor & ";" & Proposta.Proposta.CE2)
                    PropOrcamentoValores.ValRegistadoAnoAnterior = Proposta.Proposta.DSP_REG.Value
                    ' Each row is saved as soon as it changes, so rows updated before an exception
                    ' stay updated.
                    PropOrcamentoValores.Save(UtilizadorLOG)
                Next

            Next
            Dim Mensagem As String = msgRet.ToString

            ' An email goes out only when at least one row was changed, since every change adds a
            ' line.
            If Mensagem.Trim.Length > 0 Then

                Dim EscolaService As New EscolaService
                Dim Escola As DTODadosEscola = EscolaService.GetValoresDTODadosEscola(1, UtilizadorLOG)

                Dim EmailService As New InovarServices.GLOBAL_.EmailService
                Dim configuracao As New Configuracao(1)

                Dim Assunto As String = "Recálculo da coluna valor registado de acordo com orçamentos de despesa de 2016"
                Dim DestinatarioCC As String = Nothing
                Dim Bcc As String = "geral@fornecedor.example"
                Dim MensagemCorpo As String = "A Escola " & Escola.NomeEscola & ", NIF " & Escola.NIF & ", ajustou o valor registado de acordo com o orçamentos de despesa de 2016.<br />" & Mensagem
                MensagemCorpo = ("<b>{0} ({1})</b> <br /><br /> {2} <br /><br /> r{3}").FormatWith(Escola.NomeEscola, Escola.NIF, MensagemCorpo, My.Application.Info.Version.Revision)
                EmailService.Send(configuracao.Smtp, configuracao.LoginSMTP, configuracao.PasswSMTP, configuracao.PortaSMTP, configuracao.SMTPEnableSSL, "Task: " & Assunto, MensagemCorpo, New String() {Bcc}, New String() {DestinatarioCC})


            End If


        End Sub


        ''' <summary>
        ''' Does nothing unless TemASE is true. Reads the JSON menu model from the Ident database
        ''' and adds each listed profile that is missing, cloning the supervisor entries for it. The
        ''' model is written back only if something was added, and memberships are then copied for
        ''' all listed profiles.
        ''' </summary>
        Public Sub CriarPerfisASE_AssociaUtilizadores(TemASE As Boolean)
            If TemASE = False Then Return

            Dim strSql As String = "SELECT Model " &
            "FROM _ModelPressistence " &
            "WHERE Pk_ModelPressistence='ConfigMenuContabilidade'"

            Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Ident, strSql, SQL.EmptyParam)

            If dt.Rows.Count > 0 Then
                Dim JsonData As String = dt.Rows(0).Try("Model", "")
                Dim ListaDTOConfiguração As List(Of DALDTOs.configuracaodeAcesso) = ServiceStack.Text.JsonSerializer.DeserializeFromString(Of List(Of DALDTOs.configuracaodeAcesso))(JsonData)

                Dim HaAlteracao As Boolean = False
                Dim ListaPerfisAmpliados As New List(Of String)(New String() {"Requisitante-AED", "Requisitante-Bufete", "Requisitante-Leite Escolar", "Requisitante-Papelaria", "Requisitante-Refeitório", "Contabilidade ASE"})

                ' The supervisor entries are captured once, before any additions, so entries added
                ' for new profiles are never cloned again. This match upper-cases NomePerfil but
                ' does not trim it.
                Dim ListaDTOUserSupervisor As List(Of DALDTOs.configuracaodeAcesso) = ListaDTOConfiguração.FindAll(Function(x) x.NomePerfil.ToUpper = "SUPERVISOR")

                'TipoUtilizadorProgramaaCriar
                For Each nome As String In ListaPerfisAmpliados
                    ' The existence test trims and upper-cases both names. Entries are added to
                    ' this same list, so a profile added earlier counts as existing.
                    If Not ListaDTOConfiguração.Exists(Function(x) x.NomePerfil.Trim.ToUpper = nome.Trim.ToUpper) Then
                        ' The profile is created in the user database before its menu entries are
                        ' added to the model.
                        CriaNovoTipoUtilizadorPrograma(nome)

                        For Each dtoUserSupervisor As DALDTOs.configuracaodeAcesso In ListaDTOUserSupervisor
                            ' Under Movimentos, RN/Cabimento is copied with the first three flags
                            ' true and the fourth false for every new profile, while Compromissos
                            ' gets those flags only for Contabilidade ASE; other profiles get no
                            ' Compromissos entry. Every entry outside those two submenus is copied
                            ' with all four flags false.
                            If dtoUserSupervisor.DescMenuPai = "Movimentos" And
                            (dtoUserSupervisor.DescSubMenu = "Compromissos" Or dtoUserSupervisor.DescSubMenu = "RN/Cabimento") Then
                                If dtoUserSupervisor.DescSubMenu = "RN/Cabimento" Then
                                    ListaDTOConfiguração.Add(New DALDTOs.configuracaodeAcesso(dtoUserSupervisor.IdSubMenu, dtoUserSupervisor.DescSubMenu, dtoUserSupervisor.FkMenuPai, dtoUserSupervisor.DescMenuPai, nome, True, True, True, False, dtoUserSupervisor.CodigoMenuSub))
                                End If
                                If dtoUserSupervisor.DescSubMenu = "Compromissos" And nome = "Contabilidade ASE" Then
                                    ListaDTOConfiguração.Add(New DALDTOs.configuracaodeAcesso(dtoUserSupervisor.IdSubMenu, dtoUserSupervisor.DescSubMenu, dtoUserSupervisor.FkMenuPai, dtoUserSupervisor.DescMenuPai, nome, True, True, True, False, dtoUserSupervisor.CodigoMenuSub))
                                End If

                            Else
                                ListaDTOConfiguração.Add(New DALDTOs.configuracaodeAcesso(dtoUserSupervisor.IdSubMenu, dtoUserSupervisor.DescSubMenu, dtoUserSupervisor.FkMenuPai, dtoUserSupervisor.DescMenuPai, nome, False, False, False, False, dtoUserSupervisor.CodigoMenuSub))
                            End If
                        Next
                        ' This is set even when no supervisor entries exist, so the model is
                        ' rewritten whenever a profile was missing.
                        HaAlteracao = True
                    End If
                Next

                If HaAlteracao Then
                    Dim JsonStringConfigMenuContab As String = ServiceStack.Text.JsonSerializer.SerializeToString(ListaDTOConfiguração)
                    strSql = "UPDATE _ModelPressistence SET Model=@Model WHERE Pk_ModelPressistence='ConfigMenuContabilidade'"
                    ' The whole list, untouched entries included, replaces the stored model in one
                    ' UPDATE.
                    SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Ident, strSql, SQL.Parameter("Model", JsonStringConfigMenuContab))

                End If

                ' Membership copying runs for every listed profile, including profiles that
                ' already existed.
                AssociaUtilizadorNoPerfil(ListaPerfisAmpliados)
            End If


        End Sub

        ''' <summary>
        ''' Creates a profile with the given name under the application whose upper-cased name
        ''' equals the literal, then registers it in PerfisManuais. If a profile with that name
        ''' already exists, compared upper-cased, nothing is written.
        ''' </summary>
        Public Sub CriaNovoTipoUtilizadorPrograma(Nome As String)
            Dim connStrUtilizadores As String = SubSonicHelper.ConnString.SubsonicProviderHelpers.BuildConnectionUtilizadores()
            Dim strSql As String = "SELECT PK_PerfilDaAplicacao " & _
                "FROM Aplicacao INNER JOIN PerfilDaAplicacao ON Aplicacao.PK_Aplicacao = PerfilDaAplicacao.FK_Aplicacao " & _
                "WHERE ({ fn UCASE(Aplicacao.Nome) } = 'CYBELIOILIDADE') AND ({ fn UCASE(PerfilDaAplicacao.Nome) } = @Nome) " & _
                "GROUP BY PK_PerfilDaAplicacao "
            ' Both sides are upper-cased, so "contabilidade ase" and "Contabilidade ASE" count as
            ' the same profile.
            Dim dt As DataTable = SQL.Q(connStrUtilizadores, strSql, SQL.Parameter("Nome", UCase(Nome)))

            If dt.Rows.Count = 0 Then
                strSql = "SELECT PK_Aplicacao " & _
                "FROM Aplicacao " & _
                "WHERE ({ fn UCASE(Aplicacao.Nome) } = 'CYBELIOILIDADE') " & _
                "GROUP BY PK_Aplicacao "
                Dim dt2 As DataTable = SQL.Q(connStrUtilizadores, strSql, SQL.EmptyParam)
                ' Rows.Count is used as a Boolean, so any nonzero count is True. If the
                ' application row is missing or its key is null, the method ends without
                ' inserting.
                If dt2.Rows.Count Then
                    If Not dt2.Rows(0).Item(0) Is System.DBNull.Value Then
                        Dim FKAplicacao As Integer = CInt(dt2.Rows(0).Item(0))
                        ' The name is stored exactly as passed, not upper-cased, and the
                        ' application key is inlined as an integer.
                        strSql = "INSERT INTO PerfilDaAplicacao (Nome, FK_Aplicacao) VALUES (@Nome, " & FKAplicacao & ") "
                        SQL.X(connStrUtilizadores, strSql, SQL.Parameter("Nome", Nome))
                        ' The new key is read back by exact name and application key, not returned
                        ' by the INSERT, so the PerfisManuais row depends on this lookup finding
                        ' the pair.
                        strSql = "SELECT PK_PerfilDaAplicacao " & _
                            "FROM PerfilDaAplicacao "
                        strSql &= "WHERE Nome = @Nome and FK_Aplicacao = " & FKAplicacao
                        Dim dt3 As DataTable = SQL.Q(connStrUtilizadores, strSql, SQL.Parameter("Nome", Nome))
                        If dt3.Rows.Count Then
                            If Not dt3.Rows(0).Item(0) Is System.DBNull.Value Then
                                Dim PKPerfilDaAplicacao As Integer = CInt(dt3.Rows(0).Item(0))
                                strSql = "INSERT INTO PerfisManuais (FK_PerfilDaAplicacao) VALUES (" & PKPerfilDaAplicacao & ") "
                                SQL.X(connStrUtilizadores, strSql, SQL.EmptyParam)
                            End If
                        End If
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' For each user in one of the listed profiles under the first application, inserts a
        ''' membership in the same-named profile of the second application, unless the user already
        ''' has one there. PodeApagar is carried over.
        ''' </summary>
        Private Sub AssociaUtilizadorNoPerfil(ListaNomesPerfis As List(Of String))
            Dim connStrUtilizadores As String = SubSonicHelper.ConnString.SubsonicProviderHelpers.BuildConnectionUtilizadores()

            ' An empty list returns before any query runs.
            If ListaNomesPerfis.Count = 0 Then Exit Sub

            Dim strSql As String = "SELECT DISTINCT Aplicacao.PK_Aplicacao,PerfilDaAplicacao.PK_PerfilDaAplicacao,UtilizadorNoPerfil.FK_Utilizador,UtilizadorNoPerfil.PodeApagar,PerfilDaAplicacao.Nome "
            strSql &= "FROM Aplicacao inner join PerfilDaAplicacao "
            strSql &= "ON PerfilDaAplicacao.FK_Aplicacao=Aplicacao.PK_Aplicacao "
            strSql &= "INNER JOIN UtilizadorNoPerfil ON UtilizadorNoPerfil.FK_PerfilDaAplicacao=PerfilDaAplicacao.PK_PerfilDaAplicacao "
            strSql &= "WHERE Aplicacao.Nome='InovarSase' "
            strSql &= "AND PerfilDaAplicacao.Nome IN " & UtilService.BuildIN(ListaNomesPerfis)
            Dim dt As DataTable = SQL.Q(connStrUtilizadores, strSql, SQL.EmptyParam)


            ' These are memberships already in CybeLioilidade. The query before it lists
            ' InovarSase memberships to be copied across under the same profile names.
            strSql = "SELECT DISTINCT Aplicacao.PK_Aplicacao,PerfilDaAplicacao.PK_PerfilDaAplicacao,UtilizadorNoPerfil.FK_Utilizador,UtilizadorNoPerfil.PodeApagar,PerfilDaAplicacao.Nome "
            strSql &= "FROM Aplicacao inner join PerfilDaAplicacao "
            strSql &= "ON PerfilDaAplicacao.FK_Aplicacao=Aplicacao.PK_Aplicacao "
            strSql &= "INNER JOIN UtilizadorNoPerfil ON UtilizadorNoPerfil.FK_PerfilDaAplicacao=PerfilDaAplicacao.PK_PerfilDaAplicacao "
            strSql &= "WHERE Aplicacao.Nome='CybeLioilidade' "
            strSql &= "AND PerfilDaAplicacao.Nome IN " & UtilService.BuildIN(ListaNomesPerfis)
            Dim dtC As DataTable = SQL.Q(connStrUtilizadores, strSql, SQL.EmptyParam)

            ' Userid#NomePerfil
            Dim dic As New Dictionary(Of String, Integer)

            ' Target profile keys are looked up by name once, not once per source row.
            Dim DcNomePerfis As Dictionary(Of String, Integer) = GetDcNomePerfisIds(ListaNomesPerfis)

            'o Dic é apenas para saber se já há um UtilizadorNoPerfil
            For Each dr As DataRow In dtC.Rows
                Dim Userid As String = dr.Try("FK_Utilizador")
                Dim FKPerfil As Integer = dr.Try("PK_PerfilDaAplicacao", 0)
                Dim Nome As String = dr.Try("Nome", "")

                ' For example, user 42 in Contabilidade ASE gives the key 42#Contabilidade ASE.
                ' Repeated rows keep the first profile key.
                Dim Key As String = Userid + "#" + Nome

                If Not dic.ContainsKey(Key) Then
                    dic.Add(Key, FKPerfil)
                End If
            Next

            For Each dr As DataRow In dt.Rows
                Dim Userid As String = dr.Try("FK_Utilizador")
                ' PodeApagar becomes 1 or 0 so it can be inlined as a number in the INSERT text.
                Dim PodeApagar As Integer = If(dr.Try("PodeApagar", False) = True, 1, 0)
                Dim Nome As String = dr.Try("Nome", "")
                Dim Key As String = Userid & "#" & Nome

                ' Skips users who were already in the target profile when dtC was read.
                If dic.ContainsKey(Key) Then Continue For

                ' Only profile names that also exist under CybeLioilidade are inserted. The
                ' dictionary lookup is case-sensitive, so the name must match exactly.
                If DcNomePerfis.ContainsKey(Nome) Then
                    Dim FKPerfil As Integer = DcNomePerfis.Item(Nome)

                    Dim sqlCmd As String = "INSERT INTO UtilizadorNoPerfil (FK_Utilizador,FK_PerfilDaAplicacao,PodeApagar) "
                    sqlCmd &= "VALUES (@Userid," & FKPerfil & "," & PodeApagar & ")"
                    ' Only the user id is a parameter; the profile key and the flag are integers
                    ' written into the text.
                    SQL.X(connStrUtilizadores, sqlCmd, SQL.Parameter("Userid", Userid))
                End If
            Next



        End Sub

        ''' <summary>
        ''' Maps each CybeLioilidade profile name to its key; when a name repeats, the first
        ''' row wins.
        ''' </summary>
        Private Function GetDcNomePerfisIds(ListaNomesPerfis As List(Of String)) As Dictionary(Of String, Integer)
            Dim connStrUtilizadores As String = SubSonicHelper.ConnString.SubsonicProviderHelpers.BuildConnectionUtilizadores()

            Dim strSql As String = "SELECT DISTINCT PerfilDaAplicacao.PK_PerfilDaAplicacao,PerfilDaAplicacao.Nome "
            strSql &= "FROM Aplicacao INNER JOIN PerfilDaAplicacao "
            strSql &= "ON PerfilDaAplicacao.FK_Aplicacao=Aplicacao.PK_Aplicacao "
            strSql &= "WHERE Aplicacao.Nome='CybeLioilidade' "
            strSql &= "AND PerfilDaAplicacao.Nome IN " & UtilService.BuildIN(ListaNomesPerfis)
            ' The IN list limits rows to the requested names. A name with no profile under that
            ' application is absent from the result, and the caller skips it.
            Dim dtPerfis As DataTable = SQL.Q(connStrUtilizadores, strSql, SQL.EmptyParam)

            Dim DcNomePerfil As New Dictionary(Of String, Integer)
            For Each dr As DataRow In dtPerfis.Rows
                Dim FKPerfil As Integer = dr.Try("PK_PerfilDaAplicacao", 0)
                Dim Nome As String = dr.Try("Nome", "")
                If Not DcNomePerfil.ContainsKey(Nome) Then
                    DcNomePerfil.Add(Nome, FKPerfil)
                End If
            Next

            Return DcNomePerfil
        End Function


    End Class
End Namespace
