' Undoes accounting records in bulk across two databases, the accounting one (Contabilidade
' provider) and the ASE one (GalmelioAse provider). The two range methods walk a span of
' commitment or needs-report numbers. For each one found, they neutralise its posting lines by
' negating keys and year, delete the record, and collect one message per number. The payment
' method takes comma-separated RDF numbers, clears the payment on the ASE commitments and their
' accounting mirrors, and negates the matching safe-sheet movements in both databases. It then
' sweeps registry rows whose safe sheet no longer exists. Each public method returns its messages
' joined by newlines, and two private helpers adjust posting values and pick a posting date
' outside locked months.
Imports GalmelioDal
Imports ContabilidadeDAL.DALContab
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data

Namespace DAL
    Partial Public Class AuxiliosService

#Region "COMPROMISSOS E RELAÇÕES DE NECESSIDADES"

        ''' <summary>
        ''' Apaga um determinado conjunto de Compromissos
        ''' </summary>
        ''' <param name="Ano"></param>
        ''' <param name="IDEscola"></param>
        ''' <param name="NCompDe"></param>
        ''' <param name="NCompAte"></param>
        ''' <param name="UtilizadorLOG"></param>
        ''' <returns></returns>
        Public Function DeleteCompromissosExtraOrcamental(Ano As Integer, IDEscola As Integer, NCompDe As Integer, NCompAte As Integer, UtilizadorLOG As String) As String

            ' Collects one line per processed number, in loop order, for the returned report.
            Dim LstStrRetorno As New List(Of String)
            Dim EService As New EncargosService
            ' The postings table is chosen once from Ano, so every number in the range is looked
            ' up and updated in that single year's table.
            Dim stbName As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(Ano)

            ' Inclusive range: 5 to 7 processes 5, 6 and 7, and a start greater than the end runs
            ' no iteration and returns an empty string.
            For NComp As Integer = NCompDe To NCompAte

                Dim PkEncargoApagar As Integer = 0
                ' The lookup is by school, year and number, and a result of 0 is treated as "not
                ' found" just below.
                PkEncargoApagar = EService.GetPKEncargoPeloNumCompromissoExtraOrc(IDEscola, Ano, NComp)

                If PkEncargoApagar = 0 Then
                    LstStrRetorno.Add("Não existe Compromisso com o Nº " & NComp & "")
                    Continue For
                End If

                ' A paid commitment is reported and left untouched, so neither its postings nor
                ' its record are changed.
                If EService.CheckCompromissoPagoFolhaCofre(PkEncargoApagar) Then
                    LstStrRetorno.Add("O Compromisso Nº " & NComp & " já está Pago.")
                    Continue For
                End If

                ' The record is loaded here only to tell whether it mirrors an ASE commitment.
                Dim Encargo As New M_Encargo(PkEncargoApagar)

                ' Two cases: a commitment linked to a positive ASE key has its postings found
                ' through that key, while any other is matched through its own key.
                If Encargo.FK_EncargoSASEHasValue AndAlso Encargo.FK_EncargoSASE > 0 Then
                    ' Postings are not deleted; the year and key are negated (a key of 42 becomes
                    ' -42) and the date moves back 17 years, so filters on the positive key and
                    ' year stop matching them, and negating again restores both values.
                    Dim StrUPTabMov = "UPDATE " & stbName._NomeTabela & " SET AnoEconomico = -1 * AnoEconomico, FK_EncargoSASE= -1 * FK_EncargoSASE, DataLancamento = DATEADD(year, - 17, DataLancamento), ModifiedOn = GETDATE(), ModifiedBy = 'AUXILIO DELETE COMPROMISSOS' " &
                        "WHERE (FK_EncargoSASE = " & Encargo.FK_EncargoSASE & ") "
                    ' The postings update runs on the accounting connection before the ASE
                    ' commitment row is removed.
                    SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrUPTabMov, SQL.EmptyParam)

                    StrUPTabMov = "DELETE FROM M_Encargo WHERE (PK_Encargo = " & Encargo.FK_EncargoSASE & ")"
                    ' Deletes the ASE-side commitment row, keyed by the mirror link, on the ASE
                    ' connection.
                    SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.GalmelioAse, StrUPTabMov, SQL.EmptyParam)
                Else
                    ' Native commitment: postings are matched on FK_Encargo equal to the local key
                    ' found above.
                    Dim StrUPTabMov = "UPDATE " & stbName._NomeTabela & " SET AnoEconomico = -1 * AnoEconomico, FK_Encargo = -1 * FK_Encargo, DataLancamento = DATEADD(year, - 17, DataLancamento), ModifiedOn = GETDATE(), ModifiedBy = 'AUXILIO DELETE COMPROMISSOS' " &
                        "WHERE (FK_Encargo = " & PkEncargoApagar & ") "
                    SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrUPTabMov, SQL.EmptyParam)
                End If

                ' In both cases the local commitment is deleted through EncargosService, with a
                ' fixed log text and the calling user.
                EService.DeleteEncargo(PkEncargoApagar, "APAGOU COMPROMISSO - AUXILIOS_V2", UtilizadorLOG)

                LstStrRetorno.Add("Compromisso Nº " & NComp & " apagado com sucesso")
            Next

            ' One line per number in the range, e.g. a range of three numbers yields three lines
            ' whatever their outcome.
            Return String.Join(vbNewLine, LstStrRetorno)

        End Function

        ''' <summary>
        ''' Apaga um determinado conjunto de Relações de Necessidades
        ''' </summary>
        ''' <param name="Ano"></param>
        ''' <param name="IDEscola"></param>
        ''' <param name="NRelDe"></param>
        ''' <param name="NRelAte"></param>
        ''' <param name="UtilizadorLOG"></param>
        ''' <returns></returns>
        Public Function DeleteRelacoesNecessidades(Ano As Integer, IDEscola As Integer, NRelDe As Integer, NRelAte As Integer, UtilizadorLOG As String) As String

            ' Follows the same per-number pattern as the commitments method, without a paid check.
            Dim LstStrRetorno As New List(Of String)
            Dim RNService As New RelacaoNecessidadesService
            Dim stbName As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(Ano)

            For NRel As Integer = NRelDe To NRelAte

                Dim PkRelacaoNecessidadesApagar As Integer = 0
                ' The key is found by number and year only; IDEscola is used later, in the delete
                ' call.
                PkRelacaoNecessidadesApagar = RNService.GetPkRelacaoNecessidades(NRel, Ano)

                If PkRelacaoNecessidadesApagar = 0 Then
                    LstStrRetorno.Add("Não existe Relação de Necessidades com o Nº " & NRel & "")
                    Continue For
                End If

                Dim RelacaoNecessidades As New M_RelacaoNecessidades(PkRelacaoNecessidadesApagar)

                ' ASE-linked reports have their postings matched through the ASE key; all others
                ' are matched through their own key.
                If RelacaoNecessidades.FK_RelacaoNecessidadeSASEHasValue AndAlso RelacaoNecessidades.FK_RelacaoNecessidadeSASE > 0 Then
                    ' Same neutralisation as for commitments: year and key negated, date moved
                    ' back 17 years, with the modifier text marking the source.
                    Dim StrUPTabMov = "UPDATE " & stbName._NomeTabela & " SET AnoEconomico = -1 * AnoEconomico, FK_RelacaoNecessidadeSASE = -1 * FK_RelacaoNecessidadeSASE, DataLancamento = DATEADD(year, - 17, DataLancamento), ModifiedOn = GETDATE(), ModifiedBy = 'AUXILIO DELETE RELACAO NECESSIDADES' " &
                        "WHERE (FK_RelacaoNecessidadeSASE = " & RelacaoNecessidades.FK_RelacaoNecessidadeSASE & ") "
                    SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrUPTabMov, SQL.EmptyParam)

                    ' Removes the ASE-side needs report row on the ASE connection, after its
                    ' postings were updated.
                    StrUPTabMov = "DELETE FROM R_RelacaoNecessidades WHERE (PK_RelacaoNecessidade = " & RelacaoNecessidades.FK_RelacaoNecessidadeSASE & ")"
                    SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.GalmelioAse, StrUPTabMov, SQL.EmptyParam)

                    If RelacaoNecessidades.FK_RelacaoNecessidadeSASE > 0 Then
                        ' Passes the ASE key in the second argument with 0 in the first, the
                        ' reverse of the call made after the local delete.
                        RNService.ApagaCabimento(0, RelacaoNecessidades.FK_RelacaoNecessidadeSASE, Ano)
                    End If
                Else
                    Dim StrUPTabMov = "UPDATE " & stbName._NomeTabela & " SET AnoEconomico = -1 * AnoEconomico, FK_RelacaoNecessidade = -1 * FK_RelacaoNecessidade, DataLancamento = DATEADD(year, - 17, DataLancamento), ModifiedOn = GETDATE(), ModifiedBy = 'AUXILIO DELETE RELACAO NECESSIDADES' " &
                        "WHERE (FK_RelacaoNecessidade = " & PkRelacaoNecessidadesApagar & ") "
                    SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrUPTabMov, SQL.EmptyParam)
                End If

                ' Local delete, applied in both cases, with the school, the user and a fixed log
                ' text.
                RNService.DeleteRelacaoNecessidades(PkRelacaoNecessidadesApagar, IDEscola, UtilizadorLOG, "APAGOU RELACAO NECESSIDADES - AUXILIOS_V2", Nothing)

                'apaga os cabimentos da relação de necessidades
                RNService.ApagaCabimento(PkRelacaoNecessidadesApagar, 0, Ano)

                ' Only reached after every step above has run for this number.
                LstStrRetorno.Add("Relação Necessidades Nº " & NRel & " apagada com sucesso")
            Next

            Return String.Join(vbNewLine, LstStrRetorno)

        End Function

#End Region

#Region "PAGAMENTOS DE FOLHAS"

        ''' <summary>
        ''' Função que apaga os pagamentos de folhas ASE que foram pagos pelo ASE Desativo no ASE Novo
        ''' </summary>
        ''' <param name="Ano"></param>
        ''' <param name="IDEscola"></param>
        ''' <param name="NumRDFs">String com vários numeros de Registos de Folha separados por ,</param>
        ''' <returns>String com os RDFs apagados</returns>
        Public Function DeletePagamentoFolhaCofreASE(Ano As Integer, IDEscola As Integer, NumRDFs As String, UtilizadorLOG As String) As String

            Dim LstStrRetorno As New List(Of String)
            ' One entry per comma: "12, 15" gives two entries, and each is trimmed before
            ' conversion, so a non-numeric or empty entry makes CInt throw.
            Dim arrRDFs As String() = Split(NumRDFs, ",")
            Dim USVC As New UtilService

            For Each strNumRDF In arrRDFs

                Dim NRDF As Integer = CInt(Trim(strNumRDF))

                Dim strSql As String
                ' Selects the ASE commitments of this school and year carrying the RDF number,
                ' with values passed as parameters.
                strSql = "SELECT DISTINCT " & InovarDal.DALSASE.Encargo.Pk_EncargoColumn.QualifiedName & ", " & InovarDal.DALSASE.Encargo.Fk_FolhaCofreMovimentoColumn.QualifiedName & ", " & InovarDal.DALSASE.Encargo.DataPagamentoColumn.QualifiedName & " "
                strSql &= "FROM " & InovarDal.DALSASE.Tables.Encargo & " "
                strSql &= "WHERE (" & InovarDal.DALSASE.Encargo.Fk_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & InovarDal.DALSASE.Encargo.AnoEconomicoColumn.QualifiedName & " = @Ano) AND (" & InovarDal.DALSASE.Encargo.NumeroRDFColumn.QualifiedName & " = @NumRDF) "
                ' DISTINCT can still return several commitments for one RDF. The payment of every
                ' one of them paid by the first row's movement is cleared.
                Dim EncargoASE As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.GalmelioAse, strSql, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Ano", Ano), SQL.Parameter("NumRDF", NRDF))
                ' An RDF number with no commitment is skipped silently and so is missing from the
                ' returned list.
                If EncargoASE.Rows.Count = 0 Then 'Não foi achado compromisso do RDF
                    Continue For
                End If
                ' Key, movement and payment date come from the first row only, with 0 or a fixed
                ' placeholder date when a column is empty.
                Dim PkEncargo As Integer = EncargoASE.Rows(0).Try("Pk_Encargo", 0)
                Dim FKFolhaCofreMov As Integer = EncargoASE.Rows(0).Try("Fk_FolhaCofreMovimento", 0)
                Dim DataPagamento As Date = EncargoASE.Rows(0).Try("DataPagamento", New Date(1900, 1, 1)).Date

                ' The log is written before any change and holds the keys and payment date being
                ' cleared.
                Call USVC.SaveRegistoLOG(Ano, "AUXILIO APAGAR PAGAMENTO RDF ASE", "Apagou PKEncargoAse:" & PkEncargo & ", NumRDF:" & NRDF & ", FKFolhaCofreMovimento:" & FKFolhaCofreMov & ", DataPagamento:" & DataPagamento.To_ddmmyyyy_ZeroPadded, Nothing, UtilizadorLOG)

                ' Stays 0 when no movement row has the key, e.g. a commitment with movement 0,
                ' which skips the document-number search further down.
                Dim NumDocFCAse As Integer = 0
                strSql = "SELECT " & InovarDal.DALSASE.FolhaCofreMovimento.NumDocColumn.QualifiedName & " "
                strSql &= "FROM " & InovarDal.DALSASE.Tables.FolhaCofreMovimento & " "
                strSql &= "WHERE (" & InovarDal.DALSASE.FolhaCofreMovimento.Pk_FolhaCofreMovimentoColumn.QualifiedName & " = @FKFolhaCofreMov) "
                Dim TabFCMov As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.GalmelioAse, strSql, SQL.Parameter("FKFolhaCofreMov", FKFolhaCofreMov))
                If TabFCMov.Rows.Count > 0 Then NumDocFCAse = TabFCMov.Rows(0).Try("NumDoc", 0)

                Dim strUpdate As String
                'Retira o pagamento do compromisso e os movimentos das Folhas de Cofre da BD ASE
                strUpdate = "UPDATE " & InovarDal.DALSASE.Tables.Encargo & " SET " & InovarDal.DALSASE.Encargo.Columns.Fk_FolhaCofreMovimento & " = 0, " & InovarDal.DALSASE.Encargo.Columns.DataPagamento & " = NULL, ModifiedOn = GETDATE(), ModifiedBy = @UtilizadorLOG " &
                    "WHERE (" & InovarDal.DALSASE.Encargo.Columns.Pk_Encargo & " = @PKEncAse) "
                ' Only rows paid by the first row's movement are cleared; rows pointing at another
                ' movement keep their payment.
                For Each rowEncAse As DataRow In EncargoASE.Rows
                    If rowEncAse.Try("Fk_FolhaCofreMovimento", 0) <> FKFolhaCofreMov Then Continue For
                    SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.GalmelioAse, strUpdate, SQL.Parameter("UtilizadorLOG", UtilizadorLOG), SQL.Parameter("PKEncAse", rowEncAse.Try("Pk_Encargo", 0)))
                Next
                ' Negates the movement's own, principal and sector keys; the "> 0" guard makes a
                ' rerun harmless, since 15 becomes -15 and a second run no longer matches.
                strUpdate = "UPDATE " & InovarDal.DALSASE.Tables.FolhaCofreMovimento & " SET " & InovarDal.DALSASE.FolhaCofreMovimento.Columns.Fk_FolhaCofreMovimento & " = -1 * " & InovarDal.DALSASE.FolhaCofreMovimento.Columns.Fk_FolhaCofreMovimento & " , " & InovarDal.DALSASE.FolhaCofreMovimento.Columns.Fk_FolhaCofrePrincipal & " = -1 * " & InovarDal.DALSASE.FolhaCofreMovimento.Columns.Fk_FolhaCofrePrincipal & ", " &
                    InovarDal.DALSASE.FolhaCofreMovimento.Columns.Fk_Sector & " = -1 * " & InovarDal.DALSASE.FolhaCofreMovimento.Columns.Fk_Sector & ", ModifiedOn = GETDATE(), ModifiedBy = @UtilizadorLOG WHERE (" & InovarDal.DALSASE.FolhaCofreMovimento.Columns.Pk_FolhaCofreMovimento & " = " & FKFolhaCofreMov & ") AND (" & InovarDal.DALSASE.FolhaCofreMovimento.Columns.Fk_FolhaCofreMovimento & " > 0) "
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.GalmelioAse, strUpdate, SQL.Parameter("UtilizadorLOG", UtilizadorLOG))

                'Anula os registos de folhas cofre ASE da BD do Contabilidade associados ao RDF
                If FKFolhaCofreMov > 0 Then
                    ' Guarded by a positive movement key so that a 0 does not negate every
                    ' registry row that holds 0.
                    strUpdate = "UPDATE " & DALContab.Tables.D_RegistoFolhaCofreMovimentoASE & " SET " & D_RegistoFolhaCofreMovimentoASE.Columns.FK_FolhaCofreMovimentoASE & " = -1 * " & D_RegistoFolhaCofreMovimentoASE.Columns.FK_FolhaCofreMovimentoASE & ", ModifiedOn = GETDATE(), ModifiedBy = @UtilizadorLOG WHERE (" & D_RegistoFolhaCofreMovimentoASE.Columns.FK_FolhaCofreMovimentoASE & " =@FKFolhaCofreMov) "
                    SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strUpdate, SQL.Parameter("UtilizadorLOG", UtilizadorLOG), SQL.Parameter("FKFolhaCofreMov", FKFolhaCofreMov))
                End If
                'Coloca a data de pagamento a null e o fk_folhacofre a zero no compromisso na BD do Contabilidade
                If PkEncargo <> 0 Then
                    ' Accounting commitments are matched through their ASE mirror key, the same
                    ' filter as the ASE update above, and lose their safe-sheet key and payment
                    ' date.
                    strUpdate = "UPDATE " & DALContab.Tables.M_Encargo & " SET " & M_Encargo.Columns.FK_FolhaCofre & " = 0, " & M_Encargo.Columns.DataPagamento & " = NULL, ModifiedOn = GETDATE(), ModifiedBy = @UtilizadorLOG WHERE (" & M_Encargo.Columns.FK_EncargoSASE & " = @PKEncAse) "
                    For Each rowEncAse As DataRow In EncargoASE.Rows
                        If rowEncAse.Try("Fk_FolhaCofreMovimento", 0) <> FKFolhaCofreMov Then Continue For
                        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strUpdate, SQL.Parameter("UtilizadorLOG", UtilizadorLOG), SQL.Parameter("PKEncAse", rowEncAse.Try("Pk_Encargo", 0)))
                    Next
                End If


                'NÃO SE REMOVE A NOVA FOLHA COFRE PARA O CASO DE SER PRECISO REVERTER
                '*******************************************************************

                'Verifica as Folhas de Cofre com o número de documento da Folha de Cofre ASE
                If NumDocFCAse > 0 Then
                    'os dados para este tipo de folhas de cofre são Escola/Ano/Num e data da FC
                    strSql = "SELECT F_FolhaCofreMovimento.PK_FolhaCofreMovimento "
                    ' Finds ASE movements of the school with the same document number whose
                    ' principal sheet date falls in Ano; this can include movements other than the
                    ' one already negated.
                    strSql &= "FROM F_FolhaCofreMovimento INNER JOIN "
                    strSql &= "F_FolhaCofrePrincipal ON F_FolhaCofreMovimento.FK_FolhaCofrePrincipal = F_FolhaCofrePrincipal.PK_FolhaCofrePrincipal "
                    strSql &= "WHERE (F_FolhaCofrePrincipal.FK_Escola = @IDEscola) AND (F_FolhaCofreMovimento.NumDoc = @NumDocFolhaCofre) AND (YEAR(F_FolhaCofrePrincipal.Data) = @Ano) "
                    Dim tabFCM As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.GalmelioAse, strSql, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("NumDocFolhaCofre", NumDocFCAse), SQL.Parameter("Ano", Ano))
                    For Each rowFCM As DataRow In tabFCM.Rows
                        Dim PKFCAse As Integer = rowFCM.Try("PK_FolhaCofreMovimento", 0)

                        'Retira registos na BD do Contabilidade
                        If (PKFCAse > 0) Then
                            strSql = "SELECT DISTINCT PK_RegistoFolhaCofreMovimentoASE, FK_FolhaCofre "
                            strSql &= "FROM D_RegistoFolhaCofreMovimentoASE "
                            strSql &= "WHERE (FK_FolhaCofreMovimentoASE = @PKFCAse)"
                            ' Accounting registry rows still pointing at this movement; rows
                            ' negated earlier in this iteration no longer match the positive key.
                            Dim tabFCDescrit As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("PKFCAse", PKFCAse))
                            For Each rowFC As DataRow In tabFCDescrit.Rows
                                Dim PKFolhaContab As Integer = rowFC.Try("FK_FolhaCofre", 0)
                                Dim PKRegistoFolhaCofreMovimentoASEContab As Integer = rowFC.Try("PK_RegistoFolhaCofreMovimentoASE", 0)
                                ' A registry row whose accounting safe sheet does not load (IsNew)
                                ' points at a sheet that does not exist there, and only those are
                                ' undone.
                                Dim FolhaContab As New M_FolhaCofre(PKFolhaContab)

                                'Apaga porque esta folha não existe no Contabilidade
                                If FolhaContab.IsNew Then

                                    'Retira os movimentos da Folha de Cofre ASE
                                    strUpdate = "UPDATE " & InovarDal.DALSASE.Tables.FolhaCofreMovimento & " SET " & InovarDal.DALSASE.FolhaCofreMovimento.Columns.Fk_FolhaCofreMovimento & " = -1 * " & InovarDal.DALSASE.FolhaCofreMovimento.Columns.Fk_FolhaCofreMovimento & " , " & InovarDal.DALSASE.FolhaCofreMovimento.Columns.Fk_FolhaCofrePrincipal & " = -1 * " & InovarDal.DALSASE.FolhaCofreMovimento.Columns.Fk_FolhaCofrePrincipal & ", " &
                                        InovarDal.DALSASE.FolhaCofreMovimento.Columns.Fk_Sector & " = -1 * " & InovarDal.DALSASE.FolhaCofreMovimento.Columns.Fk_Sector & ", ModifiedOn = GETDATE(), ModifiedBy = @UtilizadorLOG WHERE (" & InovarDal.DALSASE.FolhaCofreMovimento.Columns.Pk_FolhaCofreMovimento & " = @PKFCAse) AND (" & InovarDal.DALSASE.FolhaCofreMovimento.Columns.Fk_FolhaCofreMovimento & " > 0) "
                                    ' Same guarded negation of the ASE movement as above, here for
                                    ' each movement found by document number.
                                    SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.GalmelioAse, strUpdate, SQL.Parameter("UtilizadorLOG", UtilizadorLOG), SQL.Parameter("PKFCAse", PKFCAse))

                                    Dim DFolhaCofreMovimentoASE As New D_RegistoFolhaCofreMovimentoASE(PKRegistoFolhaCofreMovimentoASEContab)
                                    If Not DFolhaCofreMovimentoASE.IsNew Then
                                        ' The positive check keeps a second pass from flipping an
                                        ' already negated key back.
                                        If DFolhaCofreMovimentoASE.FK_FolhaCofreMovimentoASE > 0 Then
                                            DFolhaCofreMovimentoASE.FK_FolhaCofreMovimentoASE = -1 * DFolhaCofreMovimentoASE.FK_FolhaCofreMovimentoASE
                                            DFolhaCofreMovimentoASE.Save(UtilizadorLOG)
                                        End If
                                    End If

                                End If

                            Next
                        End If

                    Next
                End If

                ' Reports the RDF number once its commitments were found and processed.
                LstStrRetorno.Add(CStr(NRDF))
            Next

            'APAGAR também o inserido em D_RegistoFolhaCofreMovimentoASE sem existir na M_FolhaCofre
            Dim strSql2 As String
            ' After the loop, registry rows with a positive ASE movement key whose accounting safe
            ' sheet is missing (LEFT JOIN with IS NULL) are gathered. This runs whatever RDFs were
            ' given and has no school or year filter, only the creation-date cutoff.
            strSql2 = "SELECT " & D_RegistoFolhaCofreMovimentoASE.PK_RegistoFolhaCofreMovimentoASEColumn.QualifiedName & ", " & D_RegistoFolhaCofreMovimentoASE.FK_FolhaCofreColumn.QualifiedName & ", " & D_RegistoFolhaCofreMovimentoASE.FK_FolhaCofreMovimentoASEColumn.QualifiedName & " "
            strSql2 &= "FROM " & DALContab.Tables.D_RegistoFolhaCofreMovimentoASE & " LEFT OUTER JOIN "
            strSql2 &= DALContab.Tables.M_FolhaCofre & " ON " & M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName & " = " & D_RegistoFolhaCofreMovimentoASE.FK_FolhaCofreColumn.QualifiedName & " "
            strSql2 &= "WHERE (" & D_RegistoFolhaCofreMovimentoASE.CreatedOnColumn.QualifiedName & " > '20171101') AND (" & D_RegistoFolhaCofreMovimentoASE.FK_FolhaCofreMovimentoASEColumn.QualifiedName & " > 0) AND "
            strSql2 &= "(" & M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName & " IS NULL) "
            ' The fixed cutoff comes from the query text, not from Ano.
            Dim TabFCMovimento_CabCont_Apagar As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql2, SQL.EmptyParam)

            For Each rowFCMCAoJ As DataRow In TabFCMovimento_CabCont_Apagar.Rows

                Dim PKFCMovCont As Integer = rowFCMCAoJ.Try("PK_RegistoFolhaCofreMovimentoASE", 0)
                Dim FKFCMovASE As Integer = rowFCMCAoJ.Try("FK_FolhaCofreMovimentoASE", 0)
                Dim FKFCCont As Integer = rowFCMCAoJ.Try("FK_FolhaCofre", 0)
                Dim MFC As New M_FolhaCofre(FKFCCont)

                ' Confirms again through the model that the sheet does not exist before touching
                ' either database.
                If MFC.IsNew Then

                    'Retira movimentos das folhas de cofre na BD do ASE
                    strSql2 = "UPDATE " & InovarDal.DALSASE.Tables.FolhaCofreMovimento & " SET " & InovarDal.DALSASE.FolhaCofreMovimento.Columns.Fk_FolhaCofreMovimento & " = -1 * " & InovarDal.DALSASE.FolhaCofreMovimento.Columns.Fk_FolhaCofreMovimento & " , " & InovarDal.DALSASE.FolhaCofreMovimento.Columns.Fk_FolhaCofrePrincipal & " = -1 * " & InovarDal.DALSASE.FolhaCofreMovimento.Columns.Fk_FolhaCofrePrincipal & ", " &
                        InovarDal.DALSASE.FolhaCofreMovimento.Columns.Fk_Sector & " = -1 * " & InovarDal.DALSASE.FolhaCofreMovimento.Columns.Fk_Sector & ", ModifiedOn = GETDATE(), ModifiedBy = @UtilizadorLOG WHERE (" & InovarDal.DALSASE.FolhaCofreMovimento.Columns.Pk_FolhaCofreMovimento & " = @FKFCAse) AND (" & InovarDal.DALSASE.FolhaCofreMovimento.Columns.Fk_FolhaCofreMovimento & " > 0) "
                    ' Same guarded negation of the ASE movement, keyed by the registry row's ASE
                    ' movement key.
                    SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.GalmelioAse, strSql2, SQL.Parameter("UtilizadorLOG", UtilizadorLOG), SQL.Parameter("FKFCAse", FKFCMovASE))

                    Dim FComContab As New D_RegistoFolhaCofreMovimentoASE(PKFCMovCont)
                    If Not FComContab.IsNew Then
                        'anula o registo da folha no Contabilidade
                        If FComContab.FK_FolhaCofreMovimentoASE > 0 Then
                            FComContab.FK_FolhaCofreMovimentoASE = -1 * FComContab.FK_FolhaCofreMovimentoASE
                            ' Only positive keys are flipped, so a row negated earlier in this
                            ' call stays negated.
                            FComContab.Save(UtilizadorLOG)
                        End If

                    End If

                End If
            Next

            ' The sweep adds no lines; the result lists only the processed RDF numbers.
            Return String.Join(vbNewLine, LstStrRetorno)

        End Function

#End Region

#Region "AUXILIOS PRIVADOS"
        ''' <summary>
        ''' Acerta os valores dos lançamentos de cabimento com origem RDF da Relação de Necessidades
        ''' para o valor absoluto do RDF
        ''' </summary>
        ''' <param name="LstLancamentos"></param>
        ''' <param name="ValorRDF"></param>
        Private Sub TrataLancamentosCabimentoDifCompromisso(ByRef LstLancamentos As List(Of ContabilidadeDAL.DALDTOs.DTOLancamentoContaPOC), ValorRDF As Double)

            'Obter apenas os CABIMENTOS registados com origem RDF da Relação de Necessidades
            Dim lstLancCabimentoDifCompromisso As List(Of DALDTOs.DTOLancamentoContaPOC) = LstLancamentos.FindAll(Function(x) x._CodigoTipoLancamento = OrigemLancamento.RDFRELNEC.NomeReduzido)

            ' Sign is dropped so a negative RDF value still sets positive amounts: -150 gives 150.
            Dim VRDF As Double = System.Math.Abs(ValorRDF)
            ' Only postings whose type code is the RDF needs-report origin are in this list, and
            ' their values are changed on the items FindAll returns.
            For Each lancCab As DALDTOs.DTOLancamentoContaPOC In lstLancCabimentoDifCompromisso
                ' Only the side already in use is reset, e.g. with VRDF 150 a debit of 120 becomes
                ' 150, a debit of 0 stays 0, and the credit follows the same rule.
                If lancCab._ValorDebito > 0 And lancCab._ValorDebito <> VRDF Then lancCab._ValorDebito = VRDF
                If lancCab._ValorCredito > 0 And lancCab._ValorCredito <> VRDF Then lancCab._ValorCredito = VRDF
            Next

        End Sub

        ''' <summary>
        ''' Obter Datetime validado se os meses do ano já estão bloqueados ou não
        ''' Sendo que o ultimo mês para lançar é Dezembro
        ''' </summary>
        ''' <param name="IdEscola"></param>
        ''' <param name="DataVerificar"></param>
        Private Function GetDataValidaLancamento(IdEscola As Integer, DataVerificar As DateTime) As DateTime

            ' Returns the input date when its month is not locked; otherwise it moves the date out
            ' of the locked month.
            Dim USVC As New UtilService
            Dim dataValida As DateTime = DataVerificar

            ' The lock is checked for the input's year and month only, not for the month the date
            ' is moved to.
            If USVC.CheckMesesBloqueado(IdEscola, dataValida.Year, dataValida.Month) = True Then

                ' A locked month in an earlier year goes to the last day of that year, and a
                ' locked month in the current or a later year goes to today.
                If dataValida.Year < DateTime.Now.Year Then

                    'LANÇAR O MOVIMENTO PARA DEZEMBRO
                    dataValida = New DateTime(dataValida.Year, 12, 31).Date

                Else

                    'LANÇAR O MOVIMENTO NA DATA ACTUAL
                    dataValida = DateTime.Now.Date

                End If

            End If


            ' An unchanged input keeps its time part, while both replacements carry the date only.
            Return dataValida

        End Function
#End Region

    End Class
End Namespace
