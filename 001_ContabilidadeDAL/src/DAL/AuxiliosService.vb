Imports SubSonic
Imports ContabilidadeDAL.DALContab
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.DALContab.Controllers
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
    Partial Public Class AuxiliosService


        ''' <summary>
        ''' Runs the 2014 update only when funding source 129 has no key for 2014 and database
        ''' version 2012.051 is recorded, so once the source exists later calls do nothing. The
        ''' steps run in this order: update the headings, create source 129, then point heading
        ''' 06.05.01.01.12 at it.
        ''' </summary>
        Public Sub CheckAtualizacao2014()
            Dim PKFF As Integer = ActualizacoesFuncoes.GetPKFonteFinanciamento("129", 2014)
            If PKFF = 0 Then
                Dim Result As Boolean = ActualizacoesFuncoes.CheckVersaoBDJaExiste("2012.051")
                If Result = True Then
                    ActualizacoesFuncoes.UpdateRubricasReceitaEstado_2014("INOVAR ATUALIZACAO 2012.51")
                    ActualizacoesFuncoes.CriaNovaFonteFinanciamento("129", 2014, "INOVAR ATUALIZACAO 2012.51", 0)
                    ActualizacoesFuncoes.UpdateFFRubricaReceitaEstado("06.05.01.01.12", "129", 2014)
                End If
            End If
        End Sub

        ''' <summary>
        ''' True when at least one guide line of the given economic year, under the funding source
        ''' with number FF, uses heading Rubrica. The heading is matched in the same year as the
        ''' guide, so a heading code reused in another year does not count. GROUP BY only collapses
        ''' repeated rows and does not change the answer.
        ''' </summary>
        Public Function CheckTemRubricaReceitaEstadoNaGuia(ByVal Ano As Integer, ByVal FF As Integer, ByVal Rubrica As String) As Boolean
            Dim strSql As String = ""
            strSql = "SELECT G_GuiaCompRecDescriminada.PK_GuiaCompRecDesc, G_GuiaCompRec.NGuia, G_GuiaCompRecDescriminada.Valor "
            strSql &= "FROM  G_GuiaCompRec INNER JOIN "
            strSql &= "G_GuiaCompRecDescriminada ON G_GuiaCompRec.PK_GuiaCompRec = G_GuiaCompRecDescriminada.FK_GuiaCompRec INNER JOIN "
            strSql &= "D_FonteFinanciamento ON G_GuiaCompRec.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento INNER JOIN "
            strSql &= "D_ReceitasEstado ON G_GuiaCompRecDescriminada.FK_ReceitaEstado = D_ReceitasEstado.PK_ReceitaEstado AND "
            strSql &= "G_GuiaCompRec.AnoEconomico = D_ReceitasEstado.AnoEconomico "
            strSql &= "WHERE (G_GuiaCompRec.AnoEconomico = @Ano) AND (D_FonteFinanciamento.NumFonteFinanciamento = @FF) AND (D_ReceitasEstado.Rubrica = @Rubrica) "
            strSql &= "GROUP BY G_GuiaCompRecDescriminada.PK_GuiaCompRecDesc, G_GuiaCompRec.NGuia, G_GuiaCompRecDescriminada.Valor"
            Dim Result As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("Ano", Ano), SQL.Parameter("FF", FF), SQL.Parameter("Rubrica", Rubrica))
            Return Result.Rows.Count > 0
        End Function

        ''' <summary>
        ''' Removes every guide line of year Ano whose heading is Rubrica under funding source
        ''' number FF, and lowers each affected guide total by the removed amount. Each line is
        ''' logged before it is deleted, so the audit entry keeps its key, amount and guide number
        ''' even though the row is gone afterwards.
        ''' </summary>
        Public Sub DeleteRubricaReceitaEstadoDaGuia(ByVal Ano As Integer, ByVal FF As String, ByVal Rubrica As String, ByVal UtilizadorLog As String)
            Dim strSql As String = ""
            ' The guide key is selected as well, because the total update below needs it.
            strSql = "SELECT G_GuiaCompRecDescriminada.PK_GuiaCompRecDesc, G_GuiaCompRec.NGuia, G_GuiaCompRecDescriminada.Valor, G_GuiaCompRec.PK_GuiaCompRec "
            strSql &= "FROM  G_GuiaCompRec INNER JOIN "
            strSql &= "G_GuiaCompRecDescriminada ON G_GuiaCompRec.PK_GuiaCompRec = G_GuiaCompRecDescriminada.FK_GuiaCompRec INNER JOIN "
            strSql &= "D_FonteFinanciamento ON G_GuiaCompRec.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento INNER JOIN "
            strSql &= "D_ReceitasEstado ON G_GuiaCompRecDescriminada.FK_ReceitaEstado = D_ReceitasEstado.PK_ReceitaEstado AND "
            strSql &= "G_GuiaCompRec.AnoEconomico = D_ReceitasEstado.AnoEconomico "
            strSql &= "WHERE (G_GuiaCompRec.AnoEconomico = @Ano) AND (D_FonteFinanciamento.NumFonteFinanciamento = @FF) AND (D_ReceitasEstado.Rubrica = @Rubrica) "
            strSql &= "GROUP BY G_GuiaCompRecDescriminada.PK_GuiaCompRecDesc, G_GuiaCompRec.NGuia, G_GuiaCompRecDescriminada.Valor, G_GuiaCompRec.PK_GuiaCompRec "
            Dim Result As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("Ano", Ano), SQL.Parameter("FF", FF), SQL.Parameter("Rubrica", Rubrica))
            For Each r As DataRow In Result.Rows
                Dim PK As Integer = r.Try("PK_GuiaCompRecDesc", 0)
                Dim PKGuia As Integer = r.Try("PK_GuiaCompRec", 0)
                Dim NGuia As Integer = r.Try("NGuia", 0)
                Dim Valor As Double = r.Try(Of Double)("Valor", 0)

                Dim us As New UtilService
                us.SaveRegistoLOG(Ano, "AUXILIO APAGA RUBRICA RECEITA ESTADO", "Apagou Linha da Rubrica:'" & Rubrica & "' com PK:'" & PK & "' com Valor:'" & Valor & "' da Guia Número:'" & NGuia & "' do Ano:'" & Ano & "' da FF:'" & FF & "'", Nothing, UtilizadorLog)

                ' Deleting by the line's own key leaves the other lines of the same guide
                ' untouched.
                strSql = "DELETE FROM G_GuiaCompRecDescriminada WHERE (PK_GuiaCompRecDesc = @PK)"
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("PK", PK))

                ' A zero amount would leave the total unchanged, so the UPDATE is skipped.
                ' Example: a guide total of 150.25 minus a removed line of 50.10 stores
                ' ROUND(100.15, 2) = 100.15, keeping the total at two decimals. The amount is
                ' passed as Decimal, so the database subtracts exact cents rather than a binary
                ' double.
                If Not Valor = 0 Then
                    strSql = "UPDATE G_GuiaCompRec SET Valor = ROUND(Valor - @Valor, 2) WHERE (PK_GuiaCompRec = @PKGuia)"
                    SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("Valor", CDec(Valor)), SQL.Parameter("PKGuia", PKGuia))
                End If

            Next
        End Sub

        ''' <summary>
        ''' True when the heading code exists for year Ano under the funding source numbered FF,
        ''' whether or not any guide uses it.
        ''' </summary>
        Public Function CheckTemRubricaReceitaEstado(ByVal Ano As Integer, ByVal FF As Integer, ByVal Rubrica As String) As Boolean
            Dim strSql As String = ""
            strSql = "SELECT PK_ReceitaEstado "
            strSql &= "FROM  D_ReceitasEstado INNER JOIN "
            strSql &= "D_FonteFinanciamento ON D_ReceitasEstado.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento "
            strSql &= "WHERE (D_ReceitasEstado.AnoEconomico = @Ano) AND (D_FonteFinanciamento.NumFonteFinanciamento = @FF) AND (D_ReceitasEstado.Rubrica = @Rubrica) "
            strSql &= "GROUP BY PK_ReceitaEstado"
            Dim Result As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("Ano", Ano), SQL.Parameter("FF", FF), SQL.Parameter("Rubrica", Rubrica))
            Return Result.Rows.Count > 0
        End Function

        ''' <summary>
        ''' Creates heading 08.02.09.01.12 under funding source 242 for the year, in column 5, and
        ''' logs it. If the heading already exists, the routine returns before creating or logging,
        ''' so repeated calls change nothing.
        ''' </summary>
        Public Sub CriaRubricaOrcamentoEstado08_02_09_01_12(ByVal Ano As Integer, ByVal UtilizadorLog As String)
            If CheckTemRubricaReceitaEstado(Ano, 242, "08.02.09.01.12") = True Then Exit Sub
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("242", 5, "08.02.09.01.12", "Subsídios - Segurança Social (Min. Edu.)", "Seg. Social", Ano, "")
            Dim us As New UtilService
            us.SaveRegistoLOG(Ano, "AUXILIO CRIAR RUBRICA RECEITA ESTADO", "Criou Rubrica 08.02.09.01.12", Nothing, UtilizadorLog)
        End Sub

        Public Sub UpdateContasPOC_Descricao()
        End Sub


        ''' <summary>
        ''' Overwrites the quantity, unit price, VAT key and total of each record named by a DTO,
        ''' logging the old and new values per record. The log call reads o before the assignments
        ''' below, which is why it must stay first; moving it after them would record the new values
        ''' twice.
        ''' </summary>
        Public Sub UpdateValoresRelacaoNecessidades(ByVal Ldto As List(Of DTORelacaoNecessidadesValor), ByVal AnoEconomico As Integer, ByVal LogUtilizadorIP As String)
            Dim us As New UtilService
            For Each dto As DTORelacaoNecessidadesValor In Ldto
                Dim o As New M_RelacaoNecessidadesValores(dto.PK_RelacaoNecessidadesValor)
                us.SaveRegistoLOG(
                    AnoEconomico,
                    "AUXILIO ALTERAR VALORES RELAÇÃO NECESSIDADES",
                    "Alterou registo PK:" & dto.PK_RelacaoNecessidadesValor &
                    " QTInicial:" & o.Quantidade &
                    " # PrecoUnitarioInicial:" & o.ValorUnitario &
                    " # IvaInicial:" & o.FK_Iva &
                    " # PrecoFinalInicial:" & o.ValorTotalComIva &
                    " ### QTAtual:" & dto.Quantidade_Necessaria &
                    " # PrecoUnitarioAtual:" & dto.Valor_Unitario &
                    " # IvaAtual:" & dto.FK_Iva &
                    " # PrecoFinalAtual:" & dto.ValorTotal_ComIva & "",
                    Nothing,
                    LogUtilizadorIP)

                ' The total is stored as the DTO gives it; it is not recalculated here from
                ' quantity, unit price and VAT.
                o.Quantidade = dto.Quantidade_Necessaria
                o.ValorUnitario = dto.Valor_Unitario
                o.FK_Iva = dto.FK_Iva
                o.ValorTotalComIva = dto.ValorTotal_ComIva
                o.Save(LogUtilizadorIP)
            Next

        End Sub

        Public Sub CriaFF129(ByVal Ano As Integer, ByVal UtilizadorLog As String)
            If Ano < 2016 Then
                Dim sql2 As String
                ' Only a final '.11' becomes '.12': "06.05.01.01.11" becomes "06.05.01.01.12", and a
                ' '.11' elsewhere in the code stays. Every heading of the year is affected.
                sql2 = "UPDATE D_ReceitasEstado SET Rubrica = LEFT(Rubrica, LEN(Rubrica) - 3) + '.12', ModifiedOn = GETDATE(), ModifiedBy = 'Auxilio Cria FF 129' WHERE (AnoEconomico = @Ano) AND (RIGHT(Rubrica, 3) = '.11') "
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql2, SQL.Parameter("Ano", Ano))

                ' The rename above must run first, so that headings renamed from 06.05.01.01.11
                ' are included in this link.
                ActualizacoesFuncoes.UpdateFFRubricaReceitaEstado("06.05.01.01.12", "129", Ano)
            End If

            Dim strSql As String = ""
            strSql = "SELECT PK_FonteFinanciamento FROM D_FonteFinanciamento WHERE (AnoEconomico = @Ano) AND (NumFonteFinanciamento = 129) GROUP BY PK_FonteFinanciamento"
            Dim PKFF As Integer = 0
            Dim Result As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("Ano", Ano))
            Dim sql3 As String
            ' An existing source 129 is reused, and one is inserted only when none exists for the
            ' year, so a second run does not add a duplicate source.
            If Result.Rows.Count > 0 Then
                ' A null key leaves PKFF at 0, which ends the routine below.
                If Not Result.Rows(0)(0) Is DBNull.Value Then
                    PKFF = Result.Rows(0)(0)
                End If
            Else
                sql3 = "INSERT INTO D_FonteFinanciamento (AnoEconomico, NumFonteFinanciamento, Descricao, FFConjunta, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
                sql3 &= "VALUES (@Ano, 129, '129', 0, GETDATE(), 'Auxilio Cria FF 129', GETDATE(), 'Auxilio Cria FF 129')"
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql3, SQL.Parameter("Ano", Ano))

                ' The key generated by the insert is read back with the same lookup.
                Result = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("Ano", Ano))
                If Result.Rows.Count > 0 Then
                    If Not Result.Rows(0)(0) Is DBNull.Value Then
                        PKFF = Result.Rows(0)(0)
                    End If
                End If
            End If

            ' Without a key for source 129 nothing can be attached to it, so the routine stops
            ' here without logging.
            If PKFF = 0 Then Exit Sub

            Dim sv As New TabelasService
            Dim Criou As Boolean = False
            ' Key of the previous year's source, found by the number FFService.GetFF_129 returns
            ' for Ano - 1. A value of 0 means there is no such source and no headings are copied.
            Dim PKFFAnoAnterior As Integer = sv.GetPKFonteFinanciamentoPeloNumero(Ano - 1, FFService.GetFF_129(Ano - 1, ""))

            If Not PKFFAnoAnterior = 0 Then
                strSql = "SELECT PK_ReceitaEstado, Rubrica, Designacao, Abreviatura "
                strSql &= "FROM D_ReceitasEstado "
                strSql &= "WHERE (FK_FonteFinanciamento = @PKFFAnoAnterior) AND (AnoEconomico = @Ano) "
                ' The year parameter is Ano - 1 because the headings being copied belong to the
                ' previous year; each one is then recreated under the new year's source.
                Result = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("PKFFAnoAnterior", PKFFAnoAnterior), SQL.Parameter("Ano", Ano - 1))

                For Each r As DataRow In Result.Rows
                    Dim PKReceita As Integer = r.Try("PK_ReceitaEstado", 0)
                    Dim Rubrica As String = r.Try("Rubrica", "")
                    Dim Designacao As String = r.Try("Designacao", "")
                    Dim Abreviatura As String = r.Try("Abreviatura", "")
                    ' The match is on the exact description text, so a heading with any other
                    ' wording is still copied.
                    If Ano >= 2016 AndAlso Designacao = "Desporto Escolar - Medidas 1 e 2" Then
                        'nao cria esta linha desde 2016
                    Else
                        ' False makes CriaReceitaEstado copy source row PKReceita and its budget
                        ' lines. Criou records that at least one copy was attempted, even if
                        ' CriaReceitaEstado found the heading already present.
                        CriaReceitaEstado(PKFF, PKReceita, 5, Rubrica, Designacao, Abreviatura, Ano, False)
                        Criou = True
                    End If
                Next
            End If

            ' The fallback heading is created only when nothing was copied and the year is 2016 or
            ' later; before 2016 the routine relies on the rename and link above.
            If Criou = False Then
                If Not Ano < 2016 Then
                    CriaReceitaEstado(PKFF, 0, 5, "06.05.01.01.10", "Administração Local (Ministério da Educação)", "Administração Local", Ano, True)
                End If
            End If

            ' From 2016, only the first heading starting with '06.05.01.01.' under funding source
            ' 123 that the query returns is removed.
            If Not Ano < 2016 Then
                strSql = "SELECT D_ReceitasEstado.PK_ReceitaEstado " &
                          "FROM D_ReceitasEstado INNER JOIN D_FonteFinanciamento ON D_ReceitasEstado.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento " &
                          "WHERE (D_ReceitasEstado.AnoEconomico = @Ano) AND (D_FonteFinanciamento.NumFonteFinanciamento = 123) AND (LEFT(D_ReceitasEstado.Rubrica, 12) = '06.05.01.01.') "
                Result = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("Ano", Ano))
                If Result.Rows.Count > 0 Then
                    Dim PKReceita As Integer = Result.Rows(0).Try("PK_ReceitaEstado", 0)
                    If Not PKReceita = 0 Then
                        ' The budget lines go first because they refer to the heading through
                        ' FK_ReceitaEstado; reversing the order would leave lines pointing at a
                        ' missing heading.
                        ActiveRecord(Of D_RubricasOrcamentais).Delete(D_RubricasOrcamentais.Columns.FK_ReceitaEstado, PKReceita)
                        ActiveRecord(Of D_ReceitasEstado).Delete(PKReceita)
                    End If
                End If
            End If


            ' The log entry is written on every run that gets past the key check, whether or not
            ' anything was copied or deleted.
            Dim u As New UtilService
            u.SaveRegistoLOG(Ano, "AUXILIO CRIAR FF 129", "Criou FF 129", Nothing, UtilizadorLog)
        End Sub

        ''' <summary>
        ''' Adds one heading under funding source PKFF for year Ano, plus its budget lines. If a
        ''' heading with the same source, code, description, abbreviation and year already exists,
        ''' nothing is inserted. With NovoRegisto the values come from the arguments; otherwise they
        ''' are copied from heading PKReceita.
        ''' </summary>
        Private Sub CriaReceitaEstado(ByVal PKFF As Integer, ByVal PKReceita As Integer, ByVal Coluna As Integer, ByVal Rubrica As String, ByVal Designacao As String, ByVal Abreviatura As String, ByVal Ano As Integer, ByVal NovoRegisto As Boolean)
            Dim strSql As String = "SELECT PK_ReceitaEstado "
            strSql &= "FROM D_ReceitasEstado "
            strSql &= "WHERE (FK_FonteFinanciamento = @PKFF) AND (Rubrica = @Rubrica) AND (Designacao = @Designacao) AND (Abreviatura = @Abreviatura) AND (AnoEconomico = @Ano) "
            strSql &= "GROUP BY PK_ReceitaEstado"
            Dim Result As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("PKFF", PKFF), SQL.Parameter("Rubrica", Rubrica), SQL.Parameter("Designacao", Designacao), SQL.Parameter("Abreviatura", Abreviatura), SQL.Parameter("Ano", Ano))

            If Result.Rows.Count = 0 Then
                Dim sql2 As String = ""

                Dim PKReceitaEstado As Integer = 0
                ' A new record gets school key 1 and the given texts. A copy takes FK_Escola,
                ' code, description and abbreviation from the source row and changes only the year
                ' and source. The caller passes those same texts, so the lookup below finds the
                ' copy.
                If NovoRegisto = True Then
                    sql2 = "INSERT INTO D_ReceitasEstado (FK_Escola, AnoEconomico, FK_FonteFinanciamento, Rubrica, Designacao, Abreviatura, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
                    sql2 &= "VALUES (1, @Ano, @PKFF, @Rubrica, @Designacao, @Abreviatura, GETDATE(), 'Auxilio Cria FF 129', GETDATE(), 'Auxilio Cria FF 129') "
                    SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql2, SQL.Parameter("Rubrica", Rubrica), SQL.Parameter("Designacao", Designacao), SQL.Parameter("Abreviatura", Abreviatura), SQL.Parameter("Ano", Ano), SQL.Parameter("PKFF", PKFF))
                Else
                    sql2 = "INSERT INTO D_ReceitasEstado (FK_Escola, AnoEconomico, FK_FonteFinanciamento, Rubrica, Designacao, Abreviatura, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
                    sql2 &= "SELECT FK_Escola, @Ano AS AnoEconomico, @PKFF AS FK_FonteFinanciamento, Rubrica, Designacao, Abreviatura, GETDATE() AS CreatedOn, 'Auxilio Cria FF 129' AS CreatedBy, GETDATE() AS ModifiedOn, 'Auxilio Cria FF 129' AS ModifiedBy "
                    sql2 &= "FROM D_ReceitasEstado WHERE (PK_ReceitaEstado = @PKReceita) "
                    SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql2, SQL.Parameter("Ano", Ano), SQL.Parameter("PKReceita", PKReceita), SQL.Parameter("PKFF", PKFF))


                End If

                ' The new heading's key is read back with the existence query, whose five columns
                ' match the row just inserted.
                Result = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("PKFF", PKFF), SQL.Parameter("Rubrica", Rubrica), SQL.Parameter("Designacao", Designacao), SQL.Parameter("Abreviatura", Abreviatura), SQL.Parameter("Ano", Ano))
                PKReceitaEstado = Result.Rows(0)(0)

                If Not PKReceitaEstado = 0 Then
                    'cria linhas
                    If NovoRegisto = True Then
                        ' A new heading gets one budget line in column Coluna, described by the
                        ' abbreviation, with value 0.
                        sql2 = "INSERT INTO D_RubricasOrcamentais (FK_Escola, AnoEconomico, Coluna, Descricao, Valor, FK_ReceitaEstado, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
                        sql2 &= "VALUES (1, @Ano, @Coluna, @Abreviatura, 0 , @PKReceitaEstado, GETDATE(), 'Auxilio Cria FF 129', GETDATE(), 'Auxilio Cria FF 129') "
                        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql2, SQL.Parameter("Abreviatura", Abreviatura), SQL.Parameter("Ano", Ano), SQL.Parameter("Coluna", Coluna), SQL.Parameter("PKReceitaEstado", PKReceitaEstado))
                    Else
                        ' A copied heading gets every budget line of the source heading, keeping
                        ' column and description but resetting the value to 0, so the new year
                        ' starts with empty amounts. Coluna is not used in this branch.
                        sql2 = "INSERT INTO D_RubricasOrcamentais (FK_Escola, AnoEconomico, Coluna, Descricao, Valor, FK_ReceitaEstado, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
                        sql2 &= "SELECT FK_Escola, @Ano AS AnoEconomico, Coluna, Descricao, 0 AS Valor, @PKReceitaEstado AS FK_ReceitaEstado, GETDATE() AS CreatedOn, 'Auxilio Cria FF 129' AS CreatedBy, GETDATE() AS ModifiedOn, 'Auxilio Cria FF 129' AS ModifiedBy "
                        sql2 &= "FROM D_RubricasOrcamentais "
                        sql2 &= "WHERE (FK_ReceitaEstado = @PKReceita) "
                        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql2, SQL.Parameter("Ano", Ano), SQL.Parameter("PKReceita", PKReceita), SQL.Parameter("PKReceitaEstado", PKReceitaEstado))
                    End If

                End If
            End If
        End Sub


    End Class
End Namespace
