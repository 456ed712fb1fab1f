Imports SubSonic
Imports SubSonic.Extensions
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data

Imports ContabilidadeDAL.BalanceteReports
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports TribunalContasModels

Namespace DAL
    Partial Public Class FolhaCofreService


#Region "Relatórios"

        ''' <summary>
        ''' Devolve a lista de FKFolhaCofre associados [as despesas] da seção de Apoio á ação social escolar (existem FolhasdeCofre nesta secção que estão associadas diretamente a despesas e a não receitas)
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetRegistosFolhaCofreContabilidadeSase(ByVal LPKsContabilidade As List(Of Integer)) As List(Of Integer)

            ' An empty list returns at once, before any IN list is built.
            If LPKsContabilidade.Count = 0 Then Return New List(Of Integer)


            'Funciona para apresentar não apresentar movimentos que geraram de forma automática quando se salta do REU/FUE para a escrita directa...

            Dim SQL As String

            SQL = DB.Select(DALContab.D_RegistoFolhaCofreMovimentoASE.Columns.FK_FolhaCofre).From(DALContab.D_RegistoFolhaCofreMovimentoASE.Schema).BuildSqlStatement
            ' Only sheets with a positive ASE movement link are kept. The result holds those input
            ' ids that have such a link.
            SQL += "WHERE (" & DALContab.D_RegistoFolhaCofreMovimentoASE.Columns.FK_FolhaCofre & " IN " & UtilService.BuildIN(LPKsContabilidade, "") & ") AND (" & _
                    DALContab.D_RegistoFolhaCofreMovimentoASE.Columns.FK_FolhaCofreMovimentoASE & " > 0) "

            Dim dt As DataTable = MilaLia.Core.SQL.Q(SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.EmptyParam)

            Return dt.Distinct("FK_FolhaCofre").ToList()

        End Function


        Public Function GetNumeroMovimento(ByVal IdFolhaCofre As Integer) As String

            Dim NumMovimento As String = ""

            Dim Fc As New M_FolhaCofre(IdFolhaCofre)

            NumMovimento = Fc.NumMovimento

            ' A blank number falls back to the initial sheet's number, and only one level up. The
            ' initial sheet is not itself followed further.
            If Trim(NumMovimento) = "" AndAlso _
                (Fc.FK_FolhaCofreInicialHasValue AndAlso _
                Fc.FK_FolhaCofreInicial <> 0) Then

                Dim FcOrigem As New M_FolhaCofre(Fc.FK_FolhaCofreInicial)

                If (Not FcOrigem.IsNew) Then
                    NumMovimento = FcOrigem.NumMovimento
                End If

            End If


            Return NumMovimento

        End Function


        Public Function GetNumeroMovimentoASE(ByVal IdFolhaCofre As Integer) As String

            ' The lookup is by the ASE movement column, so IdFolhaCofre is an ASE movement id, not
            ' a sheet id.
            Dim Fc As New D_RegistoFolhaCofreMovimentoASE(D_RegistoFolhaCofreMovimentoASE.Columns.FK_FolhaCofreMovimentoASE, IdFolhaCofre)

            ' A movement with no linked sheet gives an empty number.
            If Fc.IsNew Then Return ""

            Return GetNumeroMovimento(Fc.FK_FolhaCofre)


        End Function


        ''' <summary>
        ''' Devolve um dicionário com o FKFolhaCofre associado [as despesas] da seção de Apoio á ação social escolar (existem FolhasdeCofre nesta secção que estão associadas diretamente a despesas e a não receitas)
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetRegistosPKFolhaCofreSase_Contabilidade(ByVal LPKsContabilidade As List(Of Integer)) As Dictionary(Of Integer, Integer)

            Dim dcIdFC As New Dictionary(Of Integer, Integer)

            If LPKsContabilidade.Count = 0 Then Return dcIdFC

            Dim svc As New DAL.UtilService

            ' Ids are queried in chunks of 600 so each IN list stays bounded. Results from all
            ' chunks are merged into one dictionary.
            For Each ListaSplitted In svc.GetSplittedList(LPKsContabilidade, 600)

                If ListaSplitted.Count = 0 Then Continue For


                'Funciona para apresentar não apresentar movimentos que geraram de forma automática quando se salta do REU/FUE para a escrita directa...

                Dim SQL As String

                ' Rows with a zero or negative ASE link are excluded, so every key is positive.
                SQL = DB.Select("DISTINCT " & DALContab.D_RegistoFolhaCofreMovimentoASE.Columns.FK_FolhaCofreMovimentoASE, DALContab.D_RegistoFolhaCofreMovimentoASE.Columns.FK_FolhaCofre).From(DALContab.D_RegistoFolhaCofreMovimentoASE.Schema).BuildSqlStatement
                SQL += "WHERE (" & DALContab.D_RegistoFolhaCofreMovimentoASE.Columns.FK_FolhaCofre & " IN " & UtilService.BuildIN(ListaSplitted, "") & ") AND (" & _
                        DALContab.D_RegistoFolhaCofreMovimentoASE.Columns.FK_FolhaCofreMovimentoASE & " > 0) "

                Dim dt As DataTable = MilaLia.Core.SQL.Q(SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.EmptyParam)

                For Each dr As DataRow In dt.Rows

                    Dim idRegFCaseSAse As Integer = dr.Try("FK_FolhaCofreMovimentoASE", 0)
                    Dim idRegFC As Integer = dr.Try("FK_FolhaCofre", 0)

                    ' The key is the ASE movement. If it is linked to several sheets, only the
                    ' first row read is kept, and the query sets no ORDER BY.
                    If Not dcIdFC.ContainsKey(idRegFCaseSAse) Then
                        dcIdFC.Add(idRegFCaseSAse, idRegFC)
                    End If

                Next

            Next

            Return dcIdFC

        End Function


        ''' <summary>
        ''' Devolve as folhascofre a tratar no parque escolar
        ''' </summary>
        ''' <param name="AnoEconomico"></param>
        ''' <param name="LpksClassif"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetFolhaCofreParqueEscolar(AnoEconomico As Integer, LpksClassif As List(Of Integer)) As List(Of Integer)

            'Estas fc's do parque escolar foram geradas pelo escola 2010, são os reforços, devolvuções, pagamento indevido, etc..
            If LpksClassif.Count = 0 Then Return New List(Of Integer)


            'Não é possivel reduzir mais a codigo -> isto é caso contrário ou encargos: ou são [reforços] ou são encargos de projetos técnicos - isoladamente não resolve o problema e é maio sgiro trabalhar com data de criação e nome utilizador..

            Dim SQL = "Select " & DALContab.M_Encargo.Columns.PK_Encargo & " "
            SQL += "From " & DALContab.Tables.M_Encargo & " "
            ' Only charges of the given year and classifications that point to a sheet are
            ' selected.
            SQL += "Where (" & DALContab.M_Encargo.Columns.AnoEconomico & " = @AnoEconomico) AND (" & DALContab.M_Encargo.Columns.FK_FolhaCofre & " <> 0) AND (" & DALContab.M_Encargo.Columns.FK_ClassificacaoEconomica & " IN " & UtilService.BuildIN(LpksClassif, "") & " ) "

            Dim dtEncargos As DataTable = MilaLia.Core.SQL.Q(SubsonicProviderHelpers.Contabilidade, SQL,
                                             MilaLia.Core.SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))

            ' The list holds PK_Encargo values, not sheet ids.
            Return dtEncargos.Distinct("PK_Encargo").ToList


        End Function

        ''' <summary>
        ''' Associa uma transferencia bancaria a fc da folhacofre
        ''' </summary>
        ''' <param name="PKFolhaCofre">PK da folha de coFre</param>
        ''' <param name="NumTransferencia">Numero da transferencia</param>
        ''' <remarks></remarks>
        Public Sub UpdateNumeroTransferenciaBancaria(ByVal PKFolhaCofre As Integer, NumTransferencia As String, ByVal UtilizadorLOG As String)

            Dim fc As New M_FolhaCofre(PKFolhaCofre)

            If fc.IsNew Then Exit Sub

            ' Only sheets whose upper-cased description contains either spelling are changed. All
            ' other sheets are left alone without notice.
            If Not UCase(fc.Descricao).Contains("TRANSFERÊNCIA BANCÁRIA") AndAlso Not UCase(fc.Descricao).Contains("TRANSFERENCIA BANCÁRIA") Then
                Exit Sub
            End If

            Dim CurrentValue As String
            ' The old number is kept before it is overwritten so the log entry can show both
            ' values.
            CurrentValue = fc.NumMovimento

            fc.NumMovimento = NumTransferencia
            fc.Save(UtilizadorLOG)

            Dim _uts As New UtilService

            ' The log is written only after the save returns. A failing save leaves no log entry.
            _uts.SaveRegistoLOG(fc.AnoEconomico, "ALTERAR NUMERO TRANSFERENCIA BANCARIA",
                                        "Alterou FC: " & fc.NumeroDocumento & " de '" & CurrentValue & "' para '" & NumTransferencia & "'", Nothing, UtilizadorLOG)
        End Sub

        ''' <summary>
        ''' Devolve informação do numero de recebimento associado as respetivas folhas se Cofre
        ''' <para>
        '''     1 - Recebimentos com valor = 0 -> ignorados
        '''     2 - Recebimentos agrupados
        ''' </para>
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>
        ''' PKFolhaCofre -> N. Recebimento
        ''' </remarks>
        Public Function GetDcIdFolhaCofreNumRecebimento() As Dictionary(Of Integer, Integer)

            Dim dcIdFCnumRecebimento As New Dictionary(Of Integer, Integer)

            Dim SQL As String = DB.Select(DALContab.M_ReceitasNaoCobradas.Columns.FK_FolhaCofre,
                                          DALContab.M_ReceitasNaoCobradas.Columns.NumeroRecebimento).From(DALContab.M_ReceitasNaoCobradas.Schema).BuildSqlStatement

            ' Negative or NULL receipt numbers and rows without a sheet are excluded. GROUP BY
            ' collapses repeated sheet and number pairs.
            SQL += "WHERE " & DALContab.M_ReceitasNaoCobradas.Columns.NumeroRecebimento & ">=0 "
            SQL += "AND " & DALContab.M_ReceitasNaoCobradas.Columns.FK_FolhaCofre & ">0 "
            SQL += "GROUP BY " & DALContab.M_ReceitasNaoCobradas.Columns.FK_FolhaCofre & "," & DALContab.M_ReceitasNaoCobradas.Columns.NumeroRecebimento

            Dim dt As DataTable = MilaLia.Core.SQL.Q(SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.EmptyParam)

            For Each dr As DataRow In dt.Rows

                Dim fkFc As Integer = dr.Try(DALContab.M_ReceitasNaoCobradas.Columns.FK_FolhaCofre, 0)
                Dim numRecebimento As Integer = dr.Try(DALContab.M_ReceitasNaoCobradas.Columns.NumeroRecebimento, 0)

                ' When a sheet has several receipt numbers, only the first row read is kept.
                If (Not dcIdFCnumRecebimento.ContainsKey(fkFc)) Then
                    dcIdFCnumRecebimento.Add(fkFc, numRecebimento)
                End If

            Next

            Return dcIdFCnumRecebimento

        End Function


        ''' <summary>
        ''' Devolve informação do numero de recebimento associado as respetivas folhas se Cofre
        ''' <para>
        '''     1 - Recebimentos com valor = 0 -> ignorados
        '''     2 - Recebimentos agrupados
        ''' </para>
        ''' </summary>
        ''' <param name="LstIdsFolhaCofre"></param>
        ''' <returns></returns>
        ''' <remarks>
        ''' PKFolhaCofre -> N. Recebimento
        ''' </remarks>
        Public Function GetDcIdFolhaCofreNumRecebimento(ByVal LstIdsFolhaCofre As List(Of Integer)) As Dictionary(Of Integer, Integer)

            Dim dcIdFCnumRecebimento As New Dictionary(Of Integer, Integer)

            If LstIdsFolhaCofre.Count = 0 Then
                Return dcIdFCnumRecebimento
            End If

            Dim SQL As String = DB.Select(DALContab.M_ReceitasNaoCobradas.Columns.FK_FolhaCofre,
                                          DALContab.M_ReceitasNaoCobradas.Columns.NumeroRecebimento).From(DALContab.M_ReceitasNaoCobradas.Schema).BuildSqlStatement

            SQL += "WHERE " & DALContab.M_ReceitasNaoCobradas.Columns.NumeroRecebimento & ">=0 "
            SQL += "AND " & DALContab.M_ReceitasNaoCobradas.Columns.FK_FolhaCofre & ">0 "
            ' This is the same query as the overload without arguments, limited to the given
            ' sheets. An empty list returns before the IN list is built.
            SQL += "AND " & DALContab.M_ReceitasNaoCobradas.Columns.FK_FolhaCofre & " IN " & UtilService.BuildIN(LstIdsFolhaCofre, "") & " "
            SQL += "GROUP BY " & DALContab.M_ReceitasNaoCobradas.Columns.FK_FolhaCofre & "," & DALContab.M_ReceitasNaoCobradas.Columns.NumeroRecebimento

            Dim dt As DataTable = MilaLia.Core.SQL.Q(SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.EmptyParam)

            For Each dr As DataRow In dt.Rows

                Dim fkFc As Integer = dr.Try(DALContab.M_ReceitasNaoCobradas.Columns.FK_FolhaCofre, 0)
                Dim numRecebimento As Integer = dr.Try(DALContab.M_ReceitasNaoCobradas.Columns.NumeroRecebimento, 0)

                ' When a sheet has several receipt numbers, only the first row read is kept.
                If (Not dcIdFCnumRecebimento.ContainsKey(fkFc)) Then
                    dcIdFCnumRecebimento.Add(fkFc, numRecebimento)
                End If

            Next

            Return dcIdFCnumRecebimento

        End Function

        ''' <summary>
        ''' Devolve no datatable as contas POC DEBITO, CREDITO das folhas de cofre - para a secção de receita
        ''' </summary>
        ''' <param name="Dt"></param>
        ''' <remarks>Deste forma evitamos duplicarmos linhas</remarks>
        Public Sub GetContasPocMovimentosFolhaCofreParaRelatorio(ByVal Dt As DataTable, Ano As Integer)

            '-- Partir do princippio que sempre que existe receita orcamental, libertação de verba é gerada uma FC 1- Fc de origem com Receita 
            '--                                                                                                    2- Fc libertação de verba
            '-- Assim associamos a libertação de verba a(s) folha(s) de cofre relativa(s - usando o número de FC)

            Dim LPksFC As List(Of Integer) = Dt.Distinct("PKFolhaCofre").ToList()

            ' This keeps the IN lists built below from being made from an empty list when the
            ' table has no sheets.
            If LPksFC.Count = 0 Then LPksFC.Add(-999999)


            ' The ledger table and its field prefix depend on the year, so Ano must match the year
            ' of the sheets in Dt.
            Dim _lancPOC As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(Ano)

            '-- 1 - get das Fc contab:
            '---- Aqui temos que filtrar, caso exista [Secção de FASE associada]
            Dim SQLLancs As String = "SELECT DISTINCT " & DALContab.D_RegistoFolhaCofreMovimentoASE.FK_FolhaCofreColumn.QualifiedName & ", " & DALContab.D_RegistoFolhaCofreMovimentoASE.FK_FolhaCofreMovimentoASEColumn.QualifiedName & " "
            SQLLancs += "FROM " & DALContab.Tables.D_RegistoFolhaCofreMovimentoASE & " "
            SQLLancs += "WHERE (" & DALContab.D_RegistoFolhaCofreMovimentoASE.FK_FolhaCofreColumn.QualifiedName & " IN " & UtilService.BuildIN(LPksFC, "") & ") AND (" & DALContab.D_RegistoFolhaCofreMovimentoASE.FK_FolhaCofreMovimentoASEColumn.QualifiedName & " <> 0) "

            Dim dtFCASE As DataTable = MilaLia.Core.SQL.Q(SubsonicProviderHelpers.Contabilidade, SQLLancs, MilaLia.Core.SQL.EmptyParam)

            Dim LpHsFCase As List(Of Integer) = dtFCASE.Distinct("FK_FolhaCofreMovimentoASE").ToList


            '-- 1 - get das Fc contab:
            '---- Aqui temos que filtrar, caso exista [Secção de FASE associada]
            SQLLancs = "SELECT DISTINCT " & _lancPOC._NomeTabelaPCampos & "NumeroLancamento, " & _lancPOC._NomeTabelaPCampos & "FK_FolhaCofre, " & _lancPOC._NomeTabelaPCampos & "ContaPOC, " & _lancPOC._NomeTabelaPCampos & "ValorCredito, " & _lancPOC._NomeTabelaPCampos & "ValorDebito "
            SQLLancs += "FROM " & _lancPOC._NomeTabela & "  "
            ' Only account codes whose first character is "1" are read. Rows that are themselves
            ' reversals are excluded, and the reversed ones are removed after the query.
            SQLLancs += "WHERE (" & _lancPOC._NomeTabelaPCampos & "FK_FolhaCofre IN " & UtilService.BuildIN(LPksFC, "") & ") AND (LEFT(" & _lancPOC._NomeTabelaPCampos & "ContaPOC,1) = '1') "
            SQLLancs += "AND (" & _lancPOC._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL)  "

            Dim dtFC As DataTable = MilaLia.Core.SQL.Q(SubsonicProviderHelpers.Contabilidade, SQLLancs, MilaLia.Core.SQL.EmptyParam)

            ' remove os registos da tabela dos movimentos anulados
            UtilsSNCService.RemoveNumeroLancAnulacoesFromDataTable(dtFC, Ano, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_FolhaCofreContab, "", "")


            Dim dtFCSASE As New DataTable

            '-- 2 - get das Fc SASE:
            If (LpHsFCase.Count > 0) Then

                SQLLancs = "SELECT DISTINCT " & _lancPOC._NomeTabelaPCampos & "NumeroLancamento ," & _lancPOC._NomeTabelaPCampos & "FK_FolhaCofreSASE, " & _lancPOC._NomeTabelaPCampos & "ContaPOC, " & _lancPOC._NomeTabelaPCampos & "ValorCredito, " & _lancPOC._NomeTabelaPCampos & "ValorDebito "
                SQLLancs += "FROM " & _lancPOC._NomeTabela & "  "
                SQLLancs += "WHERE (" & _lancPOC._NomeTabelaPCampos & "FK_FolhaCofreSASE IN " & UtilService.BuildIN(LpHsFCase, "") & ") AND (LEFT(" & _lancPOC._NomeTabelaPCampos & "ContaPOC,1) = '1') "
                SQLLancs += "AND (" & _lancPOC._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL) "

                dtFCSASE = MilaLia.Core.SQL.Q(SubsonicProviderHelpers.Contabilidade, SQLLancs, MilaLia.Core.SQL.EmptyParam)

                ' remove os registos da tabela dos movimentos anulados
                UtilsSNCService.RemoveNumeroLancAnulacoesFromDataTable(dtFCSASE, Ano, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_FolhaCofreSase, "", "")
            End If

            With Dt

                ' DataTable.Columns.Add throws on a name that already exists. Calling this method
                ' twice on the same table, or on one that already has these columns, fails here.
                .Columns.Add("FolhaCofre_Debito", GetType(String))
                .Columns.Add("FolhaCofre_Credito", GetType(String))
                .Columns.Add("Banco_Debito", GetType(String))
                .Columns.Add("Banco_Credito", GetType(String))
                .AcceptChanges()

            End With

            ' Only rows with a non-zero NumeroDocumento get values. The other rows keep DBNull in
            ' the four new columns.
            For Each Dr As DataRow In Dt.Select("NumeroDocumento <> 0")

                Dim PKFolhaCofre As Integer = Dr.Try("PKFolhaCofre", 0)

                ' preciso de saber qual foi o movimento - pra isso somo a caixa_credito com a caixa debito ( uma faz +R mas a outra faz -R)
                Dim MovimentoDeCaixa As Double = Dr.Try(Of Double)("CaixaDebito", 0) + Dr.Try(Of Double)("CaixaCredito", 0)

                Dim FK_FolhaCofre_DonoConta_CAIXA_Debito As String = ""
                Dim FK_FolhaCofre_DonoConta_CAIXA_Credito As String = ""

                Dim FK_FolhaCofre_DonoConta_BANCO_Debito As String = ""
                Dim FK_FolhaCofre_DonoConta_BANCO_Credito As String = ""

                For Each drFCContab As DataRow In dtFC.Select("FK_FolhaCofre = " & PKFolhaCofre & "")

                    Dim valorCredito As Double = drFCContab.Try(Of Double)("ValorCredito", 0)
                    Dim valorDebito As Double = drFCContab.Try(Of Double)("ValorDebito", 0)

                    ' Dots are stripped and only the text before the first "#" is kept. For
                    ' example, "11.2#5" becomes "112".
                    Dim PlanoContaPoc() As String = Split(Replace(drFCContab.Try(Of String)("ContaPOC", ""), ".", ""), "#")
                    Dim ContaPoc As String = PlanoContaPoc(0) 'Gurdamos apenas a parte da conta

                    ' When a sheet has several ledger rows on one side, each row overwrites the
                    ' last, so the last row read wins. A row with a zero credit counts as a debit,
                    ' even when its debit is also zero.
                    If MovimentoDeCaixa <> 0 Then

                        If valorCredito <> 0 Then
                            FK_FolhaCofre_DonoConta_BANCO_Credito = ContaPoc
                        Else
                            FK_FolhaCofre_DonoConta_BANCO_Debito = ContaPoc
                        End If

                    Else

                        If valorCredito <> 0 Then
                            FK_FolhaCofre_DonoConta_CAIXA_Credito = ContaPoc
                        Else
                            FK_FolhaCofre_DonoConta_CAIXA_Debito = ContaPoc
                        End If

                    End If

                Next

                ' The SASE ledger is tried only when the sheet's own ledger filled none of the
                ' four accounts. Filling any one of them skips this fallback.
                If (FK_FolhaCofre_DonoConta_CAIXA_Debito = "" And FK_FolhaCofre_DonoConta_CAIXA_Credito = "" And FK_FolhaCofre_DonoConta_BANCO_Debito = "" And FK_FolhaCofre_DonoConta_BANCO_Credito = "") Then
                    'Caso não tenha sido encontrada, tentar nas folhas de cofre da SASE

                    Dim PKFolhaCofreSase As Integer = 0
                    ' Only the first link is used when a sheet is linked to several SASE
                    ' movements.
                    Dim drsCorrespondenciaSase() As DataRow = dtFCASE.Select("FK_FolhaCofre = " & PKFolhaCofre & "")

                    If (Not drsCorrespondenciaSase Is Nothing AndAlso drsCorrespondenciaSase.Count > 0) Then
                        PKFolhaCofreSase = drsCorrespondenciaSase(0).Try("FK_FolhaCofreMovimentoASE", 0)
                    End If

                    If Not PKFolhaCofreSase = 0 Then
                        For Each drFCContab As DataRow In dtFCSASE.Select("FK_FolhaCofreSASE = " & PKFolhaCofreSase & "")

                            Dim valorCredito As Double = drFCContab.Try(Of Double)("ValorCredito", 0)
                            Dim valorDebito As Double = drFCContab.Try(Of Double)("ValorDebito", 0)

                            Dim PlanoContaPoc() As String = Split(Replace(drFCContab.Try(Of String)("ContaPOC", ""), ".", ""), "#")
                            Dim ContaPoc As String = PlanoContaPoc(0) 'Gurdamos apenas a parte da conta

                            If MovimentoDeCaixa <> 0 Then

                                If valorCredito <> 0 Then
                                    FK_FolhaCofre_DonoConta_BANCO_Credito = ContaPoc
                                Else
                                    FK_FolhaCofre_DonoConta_BANCO_Debito = ContaPoc
                                End If

                            Else

                                If valorCredito <> 0 Then
                                    FK_FolhaCofre_DonoConta_CAIXA_Credito = ContaPoc
                                Else
                                    FK_FolhaCofre_DonoConta_CAIXA_Debito = ContaPoc
                                End If

                            End If

                        Next

                    End If

                End If

                Dr("FolhaCofre_Debito") = FK_FolhaCofre_DonoConta_CAIXA_Debito
                Dr("FolhaCofre_Credito") = FK_FolhaCofre_DonoConta_CAIXA_Credito
                Dr("Banco_Debito") = FK_FolhaCofre_DonoConta_BANCO_Debito
                Dr("Banco_Credito") = FK_FolhaCofre_DonoConta_BANCO_Credito
                ' Accepting changes leaves the row Unchanged, so the filled accounts are not seen
                ' as pending edits by anything that reads the row state.
                Dr.AcceptChanges()

            Next

        End Sub

#End Region

        ''' <summary>
        ''' retorna o id da requisicaoFundosPessoal que gerou a folha de cofre caso a folha de cofre tenha despesa associada
        ''' </summary>
        ''' <param name="IDFolhaCofre">ID da Folha de Cofre</param>
        ''' <returns>0 se não existir requisição de fundos associada</returns>
        Public Function GetFKRequisicaoFundosPessoal_DeleteFolhaCofre(IDFolhaCofre As Integer) As Integer

            Dim fc As New M_FolhaCofre(IDFolhaCofre)
            ' A sheet created from another one is resolved to its initial sheet, because the fund
            ' request is recorded on that sheet's entry.
            If fc.FK_FolhaCofreInicial <> 0 Then
                IDFolhaCofre = fc.FK_FolhaCofreInicial
            End If

            Dim c As New M_FolhaCofreEntrada(M_FolhaCofreEntrada.Columns.FK_FolhaCofre, IDFolhaCofre)
            ' Returns 0 when the entry has no fund request, or when no entry exists for the sheet.
            If c.FK_RequisicaoFundosPessoalHasValue Then
                Return c.FK_RequisicaoFundosPessoal
            End If

            Return 0
        End Function

        ''' <summary>
        ''' Devolve se a Folha de Cofre indicada, de acordo com as regras de saldo, tem saldo para se poder lancar uma despesa ou documentoDespesa
        ''' </summary>  
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CheckTemSaldoParaDocumentoDespesa(ByVal IDFolio As Integer, ByVal Ano As Integer, ByVal IDEscola As Integer, ByVal ValorDespesa As Double, ByVal FKClassificacaoEconomica As Integer) As Boolean

            ' obter valor do saldo
            Dim saldo_ As Double = GetSaldoParaDocumentoDespesa(IDFolio, Ano, IDEscola, FKClassificacaoEconomica)

            ' se saldo for menor que o valorDesepsa devolve false..
            Return (saldo_ >= UtilService.Arredonda(ValorDespesa, 2))

        End Function

        ''' <summary>
        ''' Devolve o saldo da folha de cofre pedida. Usado para verificar se ha saldo suficiente para se criar uma complementar ou reembolso
        ''' </summary>
        ''' <param name="IDFolio"></param>
        ''' <param name="Ano"></param>
        ''' <param name="IDEscola"></param>
        ''' <param name="FKClassificacaoEconomica"></param>
        ''' <returns>
        ''' Este metodo serve também para a validação da FCC aquando da sua criação...
        ''' Tambem serve, neste momento, a validação das despesas criadas no universo de FCP's de saldo! (Despesa corrente ou de capital)
        ''' </returns>
        ''' <remarks></remarks>
        Public Function GetSaldoParaDocumentoDespesa(ByVal IDFolio As Integer, ByVal Ano As Integer, ByVal IDEscola As Integer, ByVal FKClassificacaoEconomica As Integer) As Double


            ' Years from 2023 onward are worked out by FolhaCofreServiceNew. The code below
            ' applies only to earlier years.
            If Ano >= 2023 Then
                Return New FolhaCofreServiceNew().GetSaldoParaDocumentoDespesa_2023(IDFolio, Ano, IDEscola, FKClassificacaoEconomica)
            Else

                ' get dados do folio fornecido
                Dim folio As New D_Folio(IDFolio)

                'se nao existir devolve 0
                If folio.IsNew Then
                    ' A missing folio gives a balance of 0, so CheckTemSaldoParaDocumentoDespesa
                    ' rejects any expense above zero.
                    Return 0
                End If

                Dim idFontefinanciamento As Integer = folio.FK_FonteFinanciamento
                Dim idAtividade As Integer = folio.FK_Atividade
                Dim idRubricaContabilidade As Integer = folio.FK_RubricaDaContabilidade

                ' This sums the fund-request lines that are already paid (DataPagamento set) for
                ' the folio's rubric, funding source and activity, in the given school and year.
                Dim SQLRequisicoesFundosPessoal As String = "SELECT SUM(" & DALContab.M_RequisicaoFundosRubricas.ValorColumn.QualifiedName & ") AS Total "
                SQLRequisicoesFundosPessoal += "FROM " & DALContab.Tables.M_RequisicaoFundos & " INNER JOIN "
                SQLRequisicoesFundosPessoal += DALContab.Tables.M_RequisicaoFundosRubricas & " ON " & DALContab.M_RequisicaoFundos.PK_RequisicaoFundosColumn.QualifiedName & " = " & DALContab.M_RequisicaoFundosRubricas.FK_RequisicaoFundosColumn.QualifiedName & " "
                SQLRequisicoesFundosPessoal += "WHERE (" & DALContab.M_RequisicaoFundos.FK_EscolaColumn.QualifiedName & " = @IDEscola) "
                SQLRequisicoesFundosPessoal += "AND (" & DALContab.M_RequisicaoFundos.AnoEconomicoColumn.QualifiedName & " = @Ano) "
                SQLRequisicoesFundosPessoal += "AND (" & DALContab.M_RequisicaoFundosRubricas.FK_RubricaContabilidadeColumn.QualifiedName & " = @idRubricaContabilidade) AND "
                SQLRequisicoesFundosPessoal += "(" & DALContab.M_RequisicaoFundosRubricas.FK_FonteFinanciamentoColumn.QualifiedName & " = @idFF) AND (" & DALContab.M_RequisicaoFundosRubricas.FK_AtividadeColumn.QualifiedName & " = @idAtiv) AND (" & DALContab.M_RequisicaoFundosRubricas.DataPagamentoColumn.QualifiedName & " IS NOT NULL) "

                Dim Dt As DataTable = MilaLia.Core.SQL.Q(SubsonicProviderHelpers.Contabilidade, SQLRequisicoesFundosPessoal, MilaLia.Core.SQL.Parameter(Of Integer)("IDEscola", IDEscola),
                                                                 {MilaLia.Core.SQL.Parameter(Of Integer)("Ano", Ano),
                                                                MilaLia.Core.SQL.Parameter(Of Integer)("idRubricaContabilidade", idRubricaContabilidade),
                                                                MilaLia.Core.SQL.Parameter(Of Integer)("idFF", idFontefinanciamento),
                                                                MilaLia.Core.SQL.Parameter(Of Integer)("idAtiv", idAtividade)
                                                                 })

                ' Despesas (encargos)  de CAPITAL que desconta ao saldo do disponivel para complementares ou reembolso 

                Dim BalanceteSvc As New BalanceteService
                Dim LPksFCaDespesas As New List(Of Integer) From {-99}

                ' Charges tied to complementary sheets are left out of the deduction below.
                LPksFCaDespesas = BalanceteSvc.GetListaPKEncargosFolhaCofreComplementar(IDEscola, Ano)

                ' get lista de folios de origem da folha de cofre de capital atual
                Dim QS As SqlQuery = DB.Select(DALContab.D_Folio.Columns.PK_Folio).From(DALContab.D_Folio.Schema) _
                                            .Where(DALContab.D_Folio.Columns.FK_Atividade).IsEqualTo(idAtividade) _
                                            .And(DALContab.D_Folio.Columns.FK_FonteFinanciamento).IsEqualTo(idFontefinanciamento) _
                                            .And(DALContab.D_Folio.Columns.FK_RubricaDaContabilidade).IsEqualTo(idRubricaContabilidade) _
                                            .And(DALContab.D_Folio.Columns.AnoEconomico).IsEqualTo(folio.AnoEconomico) _
                                            .And(DALContab.D_Folio.Columns.FK_Escola).IsEqualTo(IDEscola)

                Dim dtFolios As DataTable = QS.ExecuteDataSet().Tables(0)

                Dim ListaFolios As List(Of Integer) = dtFolios.ColumnAsList(Of Integer)(DALContab.D_Folio.Columns.PK_Folio)

                ' The requested folio is added in case the query above did not return it, so its
                ' own charges are always deducted.
                If (Not ListaFolios.Contains(IDFolio)) Then
                    ListaFolios.Add(IDFolio)
                End If


                SQLRequisicoesFundosPessoal = "SELECT SUM(" & DALContab.M_Encargo.ValorTotalComIvaColumn.QualifiedName & ") AS Total "
                SQLRequisicoesFundosPessoal += "FROM " & DALContab.Tables.M_Encargo & " "
                SQLRequisicoesFundosPessoal += "WHERE (" & DALContab.M_Encargo.FK_EscolaColumn.QualifiedName & " = @IDEscola) "
                SQLRequisicoesFundosPessoal += "AND (" & DALContab.M_Encargo.AnoEconomicoColumn.QualifiedName & " =@Ano) "
                SQLRequisicoesFundosPessoal += "AND (" & DALContab.M_Encargo.FK_FolioColumn.QualifiedName & " IN " & UtilService.BuildIN(ListaFolios, "") & ") AND "
                ' Only paid charges count, that is, those with DataPagamento set.
                SQLRequisicoesFundosPessoal += "(" & DALContab.M_Encargo.PK_EncargoColumn.QualifiedName & " NOT IN " & UtilService.BuildIN(LPksFCaDespesas, "") & ") AND (" & DALContab.M_Encargo.DataPagamentoColumn.QualifiedName & " IS NOT NULL) "

                Dim Dt_ As DataTable = MilaLia.Core.SQL.Q(SubsonicProviderHelpers.Contabilidade, SQLRequisicoesFundosPessoal, MilaLia.Core.SQL.Parameter(Of Integer)("IDEscola", IDEscola),
                                                                 {MilaLia.Core.SQL.Parameter(Of Integer)("Ano", Ano)
                                                                 })

                Dim TotalizadorRequisicoesPessoal As Double = 0
                Dim TotalizadorFC_capital As Double = 0

                ' vamos somar o resultado
                If Dt.Rows.Count > 0 Then
                    ' An aggregate with no GROUP BY returns one row even when nothing matches. Its
                    ' total is read with a default of 0.
                    TotalizadorRequisicoesPessoal = Dt.Rows(0).Try(Of Double)("Total", 0)
                End If

                ' vamos somar o resultado
                If Dt_.Rows.Count > 0 Then
                    TotalizadorFC_capital = Dt_.Rows(0).Try(Of Double)("Total", 0)
                End If

                ' For example, paid requests of 1500.00 less paid charges of 1234.567 give
                ' 265.433, which rounds to 265.43. The result can be negative.
                Return UtilService.Arredonda(TotalizadorRequisicoesPessoal - TotalizadorFC_capital, 2)

            End If

        End Function


        Public Function GetListaFkFolhaCofreApagado() As List(Of Integer)
            Dim sqlM As String = DB.Select(DALContab.M_FolhaCofreApagada.Columns.FK_FolhaCofre).From(DALContab.M_FolhaCofreApagada.Schema).BuildSqlStatement
            sqlM += "WHERE " & DALContab.M_FolhaCofreApagada.Columns.FK_FolhaCofre & " > 0 "

            Dim Dt As DataTable = MilaLia.Core.SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlM, MilaLia.Core.SQL.EmptyParam)

            ' An empty result returns a new empty list.
            If Dt.Rows.Count = 0 Then Return New List(Of Integer)()

            Return Dt.Distinct(DALContab.M_FolhaCofreApagada.Columns.FK_FolhaCofre).ToList

        End Function

    End Class

End Namespace
