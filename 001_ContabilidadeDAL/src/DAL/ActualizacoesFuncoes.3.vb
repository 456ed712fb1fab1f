' Shared routines that add or change reference rows in the accounting database. Each builds SQL
' text and runs it with GetDataSet or ExecuteSQL on the Contabilidade connection. An insert
' routine first runs a SELECT on the row's identifying columns and inserts only when nothing comes
' back, so repeated calls add no second row for the same key. Creating an economic classification
' also creates its per-year rows in D_ClassificacaoEcAnoEc, using the years already present for
' other classifications. The update routines find the classification and its year row, then
' rewrite Bloco, EmUso and the Modified audit columns. Every text value passes through TextoSql
' before it is placed between quotes.
Imports MilaLia.Core.Extensions.Data

Namespace DAL
    Partial Public Class ActualizacoesFuncoes

        ''' <summary>
        ''' Doubles every apostrophe so the value stays inside the single quotes that wrap it in the
        ''' statement text. For example, O'Brien becomes O''Brien.
        ''' </summary>
        Private Shared Function TextoSql(ByVal Valor As String) As String
            Return Replace(Valor, "'", "''")
        End Function

        ''' <summary>
        ''' Adds a rubric row only when no row matches on all three values. Alinea is matched
        ''' against and stored in the RubricaAlinea column. CreatedBy and ModifiedBy are fixed to
        ''' the literal user name below.
        ''' </summary>
        Public Shared Sub CriaNovoRegistoTabelaRubricasContabilidade(ByVal Rubrica As String, ByVal Alinea As String, ByVal SubAlinea As String)
            Dim sql As String = ""
            ' GROUP BY returns one row per distinct key. Only the number of rows returned is used,
            ' never the key itself.
            sql = "SELECT PK_RubricasContabilidade FROM D_RubricasContabilidade WHERE (Rubrica = '" & TextoSql(Rubrica) & "') AND (SubAlinea = '" & TextoSql(SubAlinea) & "' AND (RubricaAlinea = '" & TextoSql(Alinea) & "')) GROUP BY PK_RubricasContabilidade"
            Dim ds As DataSet = GetDataSet(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
            If ds.Tables(0).Rows.Count = 0 Then
                sql = "INSERT INTO D_RubricasContabilidade (Rubrica, SubAlinea, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy, RubricaAlinea) "
                ' The values follow the column list order, so Alinea comes last. Created and
                ' Modified both receive GETDATE() and the same user.
                sql = sql & "VALUES ('" & TextoSql(Rubrica) & "', '" & TextoSql(SubAlinea) & "', GETDATE(), 'INOVAR', GETDATE(), 'INOVAR', '" & TextoSql(Alinea) & "') ;"
                ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
            End If
        End Sub

        ''' <summary>
        ''' Works like the three-argument overload but also stores Descricao, and writes
        ''' UtilizadorLOG into both audit user columns. Descricao is not part of the existence
        ''' check. If a matching row already exists, its description is left as it is.
        ''' </summary>
        Public Shared Sub CriaNovoRegistoTabelaRubricasContabilidade(ByVal Rubrica As String, ByVal Alinea As String, ByVal SubAlinea As String, ByVal Descricao As String, ByVal UtilizadorLOG As String)
            Dim sql As String = ""
            sql = "SELECT PK_RubricasContabilidade FROM D_RubricasContabilidade WHERE (Rubrica = '" & TextoSql(Rubrica) & "') AND (SubAlinea = '" & TextoSql(SubAlinea) & "' AND (RubricaAlinea = '" & TextoSql(Alinea) & "')) GROUP BY PK_RubricasContabilidade"
            Dim ds As DataSet = GetDataSet(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
            If ds.Tables(0).Rows.Count = 0 Then
                sql = "INSERT INTO D_RubricasContabilidade (Rubrica, SubAlinea, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy, RubricaAlinea, DescricaoRubricaContabilidade) "
                sql = sql & "VALUES ('" & TextoSql(Rubrica) & "', '" & TextoSql(SubAlinea) & "', GETDATE(), '" & TextoSql(UtilizadorLOG) & "', GETDATE(), '" & TextoSql(UtilizadorLOG) & "', '" & TextoSql(Alinea) & "', '" & TextoSql(Descricao) & "') ;"
                ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
            End If
        End Sub


        ''' <summary>
        ''' The identifying key is Classif1, Classif2, Classif3, Alinea and SubAlinea. Classificacao
        ''' and Descricao are only written on insert. When a row is created, it also receives one
        ''' D_ClassificacaoEcAnoEc row for each year already in use.
        ''' </summary>
        Public Shared Sub CriaNovoRegistoTabelaClassificacaoEconomica(ByVal Classif1 As String, ByVal Classif2 As String, ByVal Classif3 As String, ByVal Classificacao As String, ByVal Descricao As String, ByVal Alinea As String, ByVal SubAlinea As String, Optional ByVal VersaoAtua As String = "")

            Dim sql As String = ""
            Dim sql2 As String = ""

            sql2 = "SELECT PK_ClassificacaoEconomica FROM D_ClassificacaoEconomica WHERE (Classif1 = '" & TextoSql(Classif1) & "') AND (Classif2 = '" & TextoSql(Classif2) & "') AND (Classif3 = '" & TextoSql(Classif3) & "') AND (Alinea = '" & TextoSql(Alinea) & "') AND (SubAlinea = '" & TextoSql(SubAlinea) & "') GROUP BY PK_ClassificacaoEconomica"
            Dim ds As DataSet = GetDataSet(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql2)

            ' The audit user defaults to the literal below. It is replaced only when VersaoAtua is
            ' a non-empty string. The same value goes into both tables' CreatedBy and ModifiedBy.
            Dim VersaoSw As String = "INOVAR"
            If VersaoAtua <> "" Then
                VersaoSw = VersaoAtua
            End If

            If ds.Tables(0).Rows.Count = 0 Then
                sql = "INSERT INTO D_ClassificacaoEconomica (Classif1, Classif2, Classif3, Classificacao, Descricao, Alinea, SubAlinea, IDGestContEscContabilidade, FK_Escola, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
                ' IDGestContEscContabilidade is always written as 0 and FK_Escola as 1 by this
                ' routine.
                sql = sql & "VALUES ('" & TextoSql(Classif1) & "', '" & TextoSql(Classif2) & "', '" & TextoSql(Classif3) & "', '" & TextoSql(Classificacao) & "', '" & TextoSql(Descricao) & "', '" & TextoSql(Alinea) & "', '" & TextoSql(SubAlinea) & "', 0, 1, GETDATE(), '" & TextoSql(VersaoSw) & "', GETDATE(), '" & TextoSql(VersaoSw) & "') ;"
                ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                ' Runs the same key lookup again after the insert to read back the new row's
                ' primary key. The result of ExecuteSQL is not used for this.
                Dim ds1 As DataSet = GetDataSet(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql2)
                ' Rows.Count is an Integer used as a condition, so any count other than zero
                ' enters the block.
                If ds1.Tables(0).Rows.Count Then
                    ' The first column of the first row is PK_ClassificacaoEconomica. It is
                    ' converted implicitly to Integer.
                    Dim IDRubrica As Integer = ds1.Tables(0).Rows(0)(0)
                    ' Collects each distinct year that appears on year rows of any other
                    ' classification. The new classification then gets one row per such year. For
                    ' example, if other classifications have rows in two different years, two rows
                    ' are inserted here.
                    sql = "SELECT AnoEconomico FROM D_ClassificacaoEcAnoEc WHERE (FK_Classificacao_Economica <> " & IDRubrica & ") GROUP BY AnoEconomico ORDER BY AnoEconomico"
                    Dim ds2 As DataSet = GetDataSet(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
                    For Each row2 As DataRow In ds2.Tables(0).Rows
                        sql = "INSERT INTO D_ClassificacaoEcAnoEc (FK_Classificacao_Economica, AnoEconomico, Bloco, EmUso, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
                        ' Year rows created by this overload get an empty Bloco and EmUso 0.
                        ' AnoEconomico is read through the Try extension with 0 passed as the
                        ' fallback.
                        sql = sql & "VALUES (" & IDRubrica & ", " & row2.Try("AnoEconomico", 0) & ", '', 0, GETDATE(), '" & TextoSql(VersaoSw) & "', GETDATE(), '" & TextoSql(VersaoSw) & "') ;"
                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
                    Next
                End If
            End If

        End Sub

        ''' <summary>
        ''' Adds a year and block to the behaviour of the previous overload. A new classification
        ''' gets year rows only from AnoEconomico onward, with the given Bloco and EmUso 1. An
        ''' existing classification gets a row for AnoEconomico alone, and only if that row is
        ''' missing.
        ''' </summary>
        Public Shared Sub CriaNovoRegistoTabelaClassificacaoEconomica(ByVal Classif1 As String, ByVal Classif2 As String, ByVal Classif3 As String, ByVal Classificacao As String, ByVal Descricao As String, ByVal Alinea As String, ByVal SubAlinea As String, ByVal AnoEconomico As Integer, ByVal VersaoAtua As String, ByVal Bloco As String)

            Dim sql As String = ""
            Dim sql2 As String = ""

            sql2 = "SELECT PK_ClassificacaoEconomica FROM D_ClassificacaoEconomica WHERE (Classif1 = '" & TextoSql(Classif1) & "') AND (Classif2 = '" & TextoSql(Classif2) & "') AND (Classif3 = '" & TextoSql(Classif3) & "') AND (Alinea = '" & TextoSql(Alinea) & "') AND (SubAlinea = '" & TextoSql(SubAlinea) & "') GROUP BY PK_ClassificacaoEconomica"
            Dim ds As DataSet = GetDataSet(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql2)

            If ds.Tables(0).Rows.Count = 0 Then
                sql = "INSERT INTO D_ClassificacaoEconomica (Classif1, Classif2, Classif3, Classificacao, Descricao, Alinea, SubAlinea, IDGestContEscContabilidade, FK_Escola, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
                ' VersaoAtua is written as given, with no default. An empty string is stored as an
                ' empty audit user.
                sql = sql & "VALUES ('" & TextoSql(Classif1) & "', '" & TextoSql(Classif2) & "', '" & TextoSql(Classif3) & "', '" & TextoSql(Classificacao) & "', '" & TextoSql(Descricao) & "', '" & TextoSql(Alinea) & "', '" & TextoSql(SubAlinea) & "', 0, 1, GETDATE(), '" & TextoSql(VersaoAtua) & "', GETDATE(), '" & TextoSql(VersaoAtua) & "') ;"
                ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                Dim ds1 As DataSet = GetDataSet(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql2)
                If ds1.Tables(0).Rows.Count Then
                    Dim IDRubrica As Integer = ds1.Tables(0).Rows(0)(0)
                    ' The AnoEconomico >= filter drops earlier years. If the table holds years
                    ' N-1, N and N+1 for other classifications and AnoEconomico is N, rows are
                    ' created for N and N+1 only.
                    sql = "SELECT AnoEconomico FROM D_ClassificacaoEcAnoEc WHERE (FK_Classificacao_Economica <> " & IDRubrica & ") AND (AnoEconomico >= " & AnoEconomico & ") GROUP BY AnoEconomico ORDER BY AnoEconomico"
                    Dim ds2 As DataSet = GetDataSet(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
                    For Each row2 As DataRow In ds2.Tables(0).Rows
                        sql = "INSERT INTO D_ClassificacaoEcAnoEc (FK_Classificacao_Economica, AnoEconomico, Bloco, EmUso, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
                        sql = sql & "VALUES (" & IDRubrica & ", " & row2.Try("AnoEconomico", 0) & ", '" & TextoSql(Bloco) & "', 1, GETDATE(), '" & TextoSql(VersaoAtua) & "', GETDATE(), '" & TextoSql(VersaoAtua) & "') ;"
                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
                    Next
                End If
            Else
                ' The classification already exists, so its first matching key is reused instead
                ' of inserting.
                Dim IDRubrica As Integer = ds.Tables(0).Rows(0)(0)
                ' A key or year of 0 skips the year-row step. Calling with AnoEconomico = 0
                ' therefore only ensures the classification itself exists.
                If IDRubrica <> 0 AndAlso AnoEconomico <> 0 Then
                    ' Looks for a year row for this classification and year, so a second call with
                    ' the same year inserts nothing.
                    sql = "SELECT AnoEconomico FROM D_ClassificacaoEcAnoEc WHERE (FK_Classificacao_Economica = " & IDRubrica & ") AND (AnoEconomico = " & AnoEconomico & ") GROUP BY AnoEconomico ORDER BY AnoEconomico"
                    Dim ds1 As DataSet = GetDataSet(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
                    If ds1.Tables(0).Rows.Count = 0 Then
                        sql = "INSERT INTO D_ClassificacaoEcAnoEc (FK_Classificacao_Economica, AnoEconomico, Bloco, EmUso, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
                        sql = sql & "VALUES (" & IDRubrica & ", " & AnoEconomico & ", '" & TextoSql(Bloco) & "', 1, GETDATE(), '" & TextoSql(VersaoAtua) & "', GETDATE(), '" & TextoSql(VersaoAtua) & "') ;"
                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
                    End If
                End If
            End If

        End Sub

        ''' <summary>
        ''' Same flow as the previous overload, plus AnosAnteriores stored in ClassifAA. ClassifAA
        ''' is written only when the classification is created. For an existing classification it is
        ''' not updated.
        ''' </summary>
        Public Shared Sub CriaNovoRegistoTabelaClassificacaoEconomica(ByVal Classif1 As String, ByVal Classif2 As String, ByVal Classif3 As String, ByVal Classificacao As String, ByVal Descricao As String, ByVal Alinea As String, ByVal SubAlinea As String, ByVal AnoEconomico As Integer, ByVal VersaoAtua As String, ByVal Bloco As String, ByVal AnosAnteriores As Integer)

            Dim sql As String = ""
            Dim sql2 As String = ""

            sql2 = "SELECT PK_ClassificacaoEconomica FROM D_ClassificacaoEconomica WHERE (Classif1 = '" & TextoSql(Classif1) & "') AND (Classif2 = '" & TextoSql(Classif2) & "') AND (Classif3 = '" & TextoSql(Classif3) & "') AND (Alinea = '" & TextoSql(Alinea) & "') AND (SubAlinea = '" & TextoSql(SubAlinea) & "') GROUP BY PK_ClassificacaoEconomica"
            Dim ds As DataSet = GetDataSet(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql2)

            If ds.Tables(0).Rows.Count = 0 Then
                sql = "INSERT INTO D_ClassificacaoEconomica (Classif1, Classif2, Classif3, Classificacao, Descricao, Alinea, SubAlinea, IDGestContEscContabilidade, FK_Escola, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy, ClassifAA) "
                ' AnosAnteriores is appended as an unquoted number, matching the last column,
                ' ClassifAA.
                sql = sql & "VALUES ('" & TextoSql(Classif1) & "', '" & TextoSql(Classif2) & "', '" & TextoSql(Classif3) & "', '" & TextoSql(Classificacao) & "', '" & TextoSql(Descricao) & "', '" & TextoSql(Alinea) & "', '" & TextoSql(SubAlinea) & "', 0, 1, GETDATE(), '" & TextoSql(VersaoAtua) & "', GETDATE(), '" & TextoSql(VersaoAtua) & "', " & AnosAnteriores & ") ;"
                ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                Dim ds1 As DataSet = GetDataSet(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql2)
                If ds1.Tables(0).Rows.Count Then
                    Dim IDRubrica As Integer = ds1.Tables(0).Rows(0)(0)
                    ' The year rows are created exactly as in the previous overload: every year at
                    ' or after AnoEconomico that other classifications already use.
                    sql = "SELECT AnoEconomico FROM D_ClassificacaoEcAnoEc WHERE (FK_Classificacao_Economica <> " & IDRubrica & ") AND (AnoEconomico >= " & AnoEconomico & ") GROUP BY AnoEconomico ORDER BY AnoEconomico"
                    Dim ds2 As DataSet = GetDataSet(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
                    For Each row2 As DataRow In ds2.Tables(0).Rows
                        sql = "INSERT INTO D_ClassificacaoEcAnoEc (FK_Classificacao_Economica, AnoEconomico, Bloco, EmUso, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
                        sql = sql & "VALUES (" & IDRubrica & ", " & row2.Try("AnoEconomico", 0) & ", '" & TextoSql(Bloco) & "', 1, GETDATE(), '" & TextoSql(VersaoAtua) & "', GETDATE(), '" & TextoSql(VersaoAtua) & "') ;"
                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
                    Next
                End If
            Else
                ' The existing branch matches the previous overload. At most one year row is
                ' added, for AnoEconomico.
                Dim IDRubrica As Integer = ds.Tables(0).Rows(0)(0)
                If IDRubrica <> 0 AndAlso AnoEconomico <> 0 Then
                    sql = "SELECT AnoEconomico FROM D_ClassificacaoEcAnoEc WHERE (FK_Classificacao_Economica = " & IDRubrica & ") AND (AnoEconomico = " & AnoEconomico & ") GROUP BY AnoEconomico ORDER BY AnoEconomico"
                    Dim ds1 As DataSet = GetDataSet(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
                    If ds1.Tables(0).Rows.Count = 0 Then
                        sql = "INSERT INTO D_ClassificacaoEcAnoEc (FK_Classificacao_Economica, AnoEconomico, Bloco, EmUso, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
                        sql = sql & "VALUES (" & IDRubrica & ", " & AnoEconomico & ", '" & TextoSql(Bloco) & "', 1, GETDATE(), '" & TextoSql(VersaoAtua) & "', GETDATE(), '" & TextoSql(VersaoAtua) & "') ;"
                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
                    End If
                End If
            End If

        End Sub


        ''' <summary>
        ''' Adds a management body only when no row has the same Descricao. CodigoDAPP is not part
        ''' of the check, so an existing description with a different code is left unchanged. No
        ''' audit columns are written to this table.
        ''' </summary>
        Public Shared Sub CriaNovoRegistoTabelaOrgaoGestao(ByVal Orgao As String, ByVal CodigoDAPP As Integer)
            Dim sql As String = ""

            ' The table name is preceded by two spaces. The extra space has no effect on the
            ' statement.
            sql = "SELECT PK_OrgaoGestao FROM  D_OrgaoGestao WHERE (Descricao = '" & TextoSql(Orgao) & "') GROUP BY PK_OrgaoGestao"
            Dim ds As DataSet = GetDataSet(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
            If ds.Tables(0).Rows.Count = 0 Then
                sql = "INSERT INTO  D_OrgaoGestao (Descricao, CodigoDAPP) VALUES ('" & TextoSql(Orgao) & "', " & CodigoDAPP & ") ;"
                ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
            End If

        End Sub

        ''' <summary>
        ''' Changes Bloco, EmUso and the Modified columns of one existing year row. Nothing is
        ''' created. The routine exits quietly when the classification or its row for AnoEconomico
        ''' is not found.
        ''' </summary>
        Public Shared Sub UpdateRegistoTabelaClassificacaoEconomicaAnoEcon(ByVal Classif1 As String, ByVal Classif2 As String, ByVal Classif3 As String, ByVal Classificacao As String, ByVal Alinea As String, ByVal SubAlinea As String, ByVal AnoEconomico As Integer, ByVal VersaoAtua As String, ByVal Bloco As String, ByVal EmUso As Integer)

            Dim sql As String = ""
            Dim sql2 As String = ""

            sql2 = "SELECT PK_ClassificacaoEconomica FROM D_ClassificacaoEconomica WHERE (Classif1 = '" & TextoSql(Classif1) & "') AND (Classif2 = '" & TextoSql(Classif2) & "') AND (Classif3 = '" & TextoSql(Classif3) & "') AND (Alinea = '" & TextoSql(Alinea) & "') AND (SubAlinea = '" & TextoSql(SubAlinea) & "') GROUP BY PK_ClassificacaoEconomica"
            Dim ds As DataSet = GetDataSet(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql2)

            ' Without a matching classification there is no key to look up year rows with.
            If ds.Tables(0).Rows.Count = 0 Then Exit Sub
            Dim IDRubrica As Integer = ds.Tables(0).Rows(0)(0)
            ' A zero key or year skips the update, as in the create routines.
            If IDRubrica <> 0 AndAlso AnoEconomico <> 0 Then
                sql = "SELECT PK_ClassificacaoEcAnoEc FROM D_ClassificacaoEcAnoEc WHERE (FK_Classificacao_Economica = " & IDRubrica & ") AND (AnoEconomico = " & AnoEconomico & ") GROUP BY PK_ClassificacaoEcAnoEc"

                Dim ds1 As DataSet = GetDataSet(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
                If ds1.Tables(0).Rows.Count Then
                    ' Only the first returned row is updated. The key is read through Try with 0
                    ' as the fallback.
                    Dim PK_ClassificacaoEcAnoEc As Integer = ds1.Tables(0).Rows(0).Try("PK_ClassificacaoEcAnoEc", 0)
                    sql = "UPDATE D_ClassificacaoEcAnoEc "
                    sql = sql & "SET Bloco = '" & TextoSql(Bloco) & "', EmUso = " & EmUso & ", "
                    sql = sql & "ModifiedOn = GETDATE(), ModifiedBy = '" & TextoSql(VersaoAtua) & "' "
                    ' The WHERE on the primary key limits the UPDATE to that single row. CreatedOn
                    ' and CreatedBy are not touched.
                    sql = sql & "WHERE (PK_ClassificacaoEcAnoEc = " & PK_ClassificacaoEcAnoEc & ") "
                    ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Sets Bloco on the classification's year row and then on the matching budget value lines
        ''' for that year. The two steps are independent. The budget lines are updated even when no
        ''' year row was found.
        ''' </summary>
        Public Shared Sub UpdateBlocoTabelaClassificacaoEconomica(ByVal Classif1 As String, ByVal Classif2 As String, ByVal Classif3 As String, ByVal Classificacao As String, ByVal Alinea As String, ByVal SubAlinea As String, ByVal AnoEconomico As Integer, ByVal VersaoAtua As String, ByVal Bloco As String)

            Dim sql As String = ""
            Dim sql2 As String = ""

            sql2 = "SELECT PK_ClassificacaoEconomica FROM D_ClassificacaoEconomica WHERE (Classif1 = '" & TextoSql(Classif1) & "') AND (Classif2 = '" & TextoSql(Classif2) & "') AND (Classif3 = '" & TextoSql(Classif3) & "') AND (Alinea = '" & TextoSql(Alinea) & "') AND (SubAlinea = '" & TextoSql(SubAlinea) & "') GROUP BY PK_ClassificacaoEconomica"
            Dim ds As DataSet = GetDataSet(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql2)

            If ds.Tables(0).Rows.Count = 0 Then Exit Sub
            Dim IDRubrica As Integer = ds.Tables(0).Rows(0)(0)
            If IDRubrica <> 0 AndAlso AnoEconomico <> 0 Then
                sql = "SELECT PK_ClassificacaoEcAnoEc FROM D_ClassificacaoEcAnoEc WHERE (FK_Classificacao_Economica = " & IDRubrica & ") AND (AnoEconomico = " & AnoEconomico & ") GROUP BY PK_ClassificacaoEcAnoEc"

                Dim ds1 As DataSet = GetDataSet(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
                ' If the classification has no row for this year, this block is skipped, but
                ' execution continues to the budget lines below.
                If ds1.Tables(0).Rows.Count Then
                    Dim PK_ClassificacaoEcAnoEc As Integer = ds1.Tables(0).Rows(0).Try("PK_ClassificacaoEcAnoEc", 0)
                    sql = "UPDATE D_ClassificacaoEcAnoEc "
                    sql = sql & "SET Bloco = '" & TextoSql(Bloco) & "', "
                    sql = sql & "ModifiedOn = GETDATE(), ModifiedBy = '" & TextoSql(VersaoAtua) & "' "
                    sql = sql & "WHERE (PK_ClassificacaoEcAnoEc = " & PK_ClassificacaoEcAnoEc & ") "
                    ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
                End If

                ' Selects budget value lines for this classification whose parent budget has
                ' AnoEconomico equal to the argument. ISNULL counts a NULL Pessoal as 0, so
                ' budgets with Pessoal NULL or 0 qualify. Lines whose Bloco already equals the new
                ' value are excluded. In SQL, a line with a NULL Bloco fails the <> comparison and
                ' is also not selected.
                sql = "SELECT E_OrcamentoValores.PK_OrcamentoValor "
                sql = sql & "FROM E_OrcamentoValores INNER JOIN "
                sql = sql & "E_Orcamento ON E_OrcamentoValores.FK_Orcamento = E_Orcamento.PK_Orcamento "
                sql = sql & "WHERE (E_Orcamento.AnoEconomico = " & AnoEconomico & ") AND (E_OrcamentoValores.FK_ClassificacaoEconomica = " & IDRubrica & ") AND (ISNULL(E_Orcamento.Pessoal, 0) = 0) AND (E_OrcamentoValores.Bloco <> '" & TextoSql(Bloco) & "') "
                Dim ds2 As DataSet = GetDataSet(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
                ' Each selected line is updated by its own primary key, one statement per row. If
                ' one statement fails partway, earlier rows keep their new Bloco.
                For Each row2 As DataRow In ds2.Tables(0).Rows
                    sql = "UPDATE E_OrcamentoValores "
                    sql = sql & "SET Bloco = '" & TextoSql(Bloco) & "', "
                    sql = sql & "ModifiedOn = GETDATE(), ModifiedBy = '" & TextoSql(VersaoAtua) & "' "
                    ' The key is read through Try with 0 as the fallback argument, as for the
                    ' other key reads in this file.
                    sql = sql & "WHERE (PK_OrcamentoValor = " & row2.Try("PK_OrcamentoValor", 0) & ") "
                    ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
                Next
            End If
        End Sub

    End Class
End Namespace
