' Two lookups that link movement keys to relations of needs across two databases: the
' Contabilidade provider and the GalmelioAse provider, which holds the SASE tables.
' GetNumeroCabimento_IGEFE builds a five-column DataTable of cabimento numbers. It starts from
' stored cabimentos for a year, then adds rows for requested relations and encargos, reusing
' numbers already in the table. GetPKSRelNec_Encargos_FolhaCofre reads encargo and folha cofre
' keys from DTOLancamentoContaPOC items and maps each one to a relation key. The two functions
' share no state and can be called in either order.
Imports System.Data
Imports InovarDAL
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Partial Public Class RelacaoNecessidadesService

    ''' <summary>
    ''' Returns rows of (FKRel, FKRelASE, FKEncargo, FKEncargoASE, NumCab). The four blocks must
    ''' stay in this order. The encargo blocks search DTCabimentos for their relation's number, so
    ''' they also see the rows the two relation blocks added before them. An empty list skips its
    ''' block.
    ''' </summary>
    Function GetNumeroCabimento_IGEFE(AnoEconomico As Integer, LFKSEncargos As List(Of Integer), LFKSEncargosSase As List(Of Integer), LPKsRelNec As List(Of Integer), LPKsRelNecSase As List(Of Integer)) As DataTable

        Dim StrSql As String

        ' The zero CAST columns fix the table's shape and column order. Later Rows.Add calls fill
        ' these five columns by position. NumCab is cast to VARCHAR(50) so that relation numbers,
        ' read as strings, can be stored alongside cabimento numbers.
        StrSql = "SELECT " & DALContab.M_CabimentosRelNecessidades.FK_RelacaoNecessidadesColumn.QualifiedName & " AS FKRel, " & DALContab.M_CabimentosRelNecessidades.FK_RelacaoNecessidadesSASEColumn.QualifiedName & " AS FKRelASE, CAST(0 AS INT) AS FKEncargo, CAST(0 AS INT) AS FKEncargoASE, CAST(" & DALContab.M_CabimentosRelNecessidades.NumeroCabimentoColumn.QualifiedName & " AS VARCHAR(50)) AS NumCab "
        StrSql &= "FROM " & DALContab.Tables.M_CabimentosRelNecessidades & " "
        ' ISNULL(...,0) <> 0 drops cabimentos whose number is null or zero. Each row returned
        ' keeps both the FK_RelacaoNecessidades and FK_RelacaoNecessidadesSASE values from the
        ' table.
        StrSql &= "WHERE (" & DALContab.M_CabimentosRelNecessidades.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (ISNULL(" & DALContab.M_CabimentosRelNecessidades.NumeroCabimentoColumn.QualifiedName & ",0) <> 0) "

        Dim DTCabimentos As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.Parameter("AnoEconomico", AnoEconomico))

        'Busca os Cabimentos para relacoes de Necessidades contabilisticas
        If LPKsRelNec.Count > 0 Then

            Dim SqlRel As String
            SqlRel = DALContab.DB.Select("DISTINCT " & DALContab.M_RelacaoNecessidades.Columns.NumeroRelacao, DALContab.M_RelacaoNecessidades.Columns.PK_RelacaoNecessidades).From(DALContab.M_RelacaoNecessidades.Schema).BuildSqlStatement()
            ' The builder produces only SELECT ... FROM, and a hand-written WHERE is appended. A
            ' relation qualifies only if it is in LPKsRelNec and has both a cabimento date and an
            ' authorization date. There is no year filter in this block.
            SqlRel &= "WHERE (" & DALContab.M_RelacaoNecessidades.DataCabimentoColumn.QualifiedName & " IS NOT NULL) AND (" & DALContab.M_RelacaoNecessidades.DataAutorizacaoColumn.QualifiedName & " IS NOT NULL) AND (" & DALContab.M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn.QualifiedName & " IN " & UtilService.BuildIN(LPKsRelNec, "") & ") "

            Dim DTRel As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlRel, SQL.EmptyParam)

            For Each drRel As DataRow In DTRel.Rows

                Dim FkRel As Integer = DataRows.Try(drRel, "PK_RelacaoNecessidades", 0)
                Dim NumRel As String = CStr(DataRows.Try(drRel, "NumeroRelacao", 0))

                ' Adds a row only when no existing row for this relation already has a cabimento
                ' number. Example: if DTCabimentos holds FKRel = 15 with NumCab "230", relation 15
                ' is skipped. Otherwise the row (15, 0, 0, 0, NumeroRelacao) is added, so the
                ' relation number itself stands as its cabimento number.
                If DTCabimentos.Select("FKRel = " & FkRel & " AND NumCab <> 0 ").Length = 0 Then

                    DTCabimentos.Rows.Add(FkRel, 0, 0, 0, NumRel)

                End If

            Next

        End If

        'Busca os Cabimentos para relacoes de Necessidades SASE
        If LPKsRelNecSase.Count > 0 Then

            Dim SqlRel As String
            SqlRel = DALSASE.DB.Select("DISTINCT " & DALSASE.RelacaoNecessidade.Columns.Numero, DALSASE.RelacaoNecessidade.Columns.Pk_RelacaoNecessidade).From(DALSASE.RelacaoNecessidade.Schema).BuildSqlStatement()
            SqlRel &= "WHERE (" & DALSASE.RelacaoNecessidade.DataCabimentacaoColumn.QualifiedName & " IS NOT NULL) AND (" & DALSASE.RelacaoNecessidade.DataAutorizacaoColumn.QualifiedName & " IS NOT NULL) AND (" & DALSASE.RelacaoNecessidade.Pk_RelacaoNecessidadeColumn.QualifiedName & " IN " & UtilService.BuildIN(LPKsRelNecSase, "") & ") "

            ' This query runs against the GalmelioAse provider rather than Contabilidade, because
            ' the SASE relation tables are read from there.
            Dim DTRel As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.GalmelioAse, SqlRel, SQL.EmptyParam)

            For Each drRel As DataRow In DTRel.Rows

                Dim FkRel As Integer = DataRows.Try(drRel, "Pk_RelacaoNecessidade", 0)
                Dim NumRel As String = CStr(DataRows.Try(drRel, "Numero", 0))

                ' Same rule as the accounting block, but the match is on FKRelASE. That column
                ' includes the initial stored rows that carry FK_RelacaoNecessidadesSASE.
                If DTCabimentos.Select("FKRelASE = " & FkRel & " AND NumCab <> 0 ").Length = 0 Then

                    DTCabimentos.Rows.Add(0, FkRel, 0, 0, NumRel)

                End If

            Next

        End If


        'Busca os Cabimentos para Encargos Contabilisticos
        If LFKSEncargos.Count > 0 Then

            Dim SqlEnc As String
            ' The joins go from relation values up to their relation, and down through
            ' EncargoProdutoRelNecessidadesValor to EncargoProduto. The result is one row per
            ' distinct (relation number, relation key, encargo) combination. An encargo linked to
            ' two relations therefore yields two rows.
            SqlEnc = DALContab.DB.Select("DISTINCT " & DALContab.M_RelacaoNecessidades.Columns.NumeroRelacao, DALContab.M_RelacaoNecessidades.Columns.PK_RelacaoNecessidades, DALContab.M_EncargoProduto.Columns.FK_Encargo).From(DALContab.M_RelacaoNecessidadesValores.Schema) _
         .InnerJoin(DALContab.M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn, DALContab.M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn) _
         .InnerJoin(DALContab.M_EncargoProdutoRelNecessidadesValor.FK_RelacaoNecessidadesValorColumn, DALContab.M_RelacaoNecessidadesValores.PK_RelacaoNecessidadesValorColumn) _
         .InnerJoin(DALContab.M_EncargoProduto.PK_EncargoProdutoColumn, DALContab.M_EncargoProdutoRelNecessidadesValor.FK_EncargoProdutoColumn) _
         .BuildSqlStatement()

            SqlEnc &= "WHERE (" & DALContab.M_RelacaoNecessidades.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & DALContab.M_EncargoProduto.FK_EncargoColumn.QualifiedName & " IN " & UtilService.BuildIN(LFKSEncargos, "") & ") "

            Dim DTEnc As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlEnc, SQL.Parameter("AnoEconomico", AnoEconomico))

            For Each drEnc As DataRow In DTEnc.Rows

                Dim FkRel As Integer = DataRows.Try(drEnc, "PK_RelacaoNecessidades", 0)
                Dim NumRel As String = CStr(DataRows.Try(drEnc, "NumeroRelacao", 0))

                ' Looks up this encargo's relation among the rows gathered so far. That includes
                ' stored cabimentos and the fallback rows added above.
                Dim DRSelCab() As DataRow = DTCabimentos.Select("FKRel = " & FkRel & " AND NumCab <> 0 ")

                For Each drCab As DataRow In DRSelCab

                    ' Only the first matching row is used. When nothing matches, NumRel keeps the
                    ' relation number from the encargo query.
                    NumRel = CStr(DataRows.Try(drCab, "NumCab", 0))
                    Exit For

                Next

                ' Each DTEnc row adds a row with no duplicate check. The encargo key goes in the
                ' third column, and the other key columns are left at 0.
                DTCabimentos.Rows.Add(0, 0, DataRows.Try(drEnc, "FK_Encargo", 0), 0, NumRel)

            Next

        End If

        'Busca os Cabimentos para Encargos SASE
        If LFKSEncargosSase.Count > 0 Then

            Dim SqlEnc As String
            ' SASE chain: RelacaoNecessidadesProduto joins to its RelacaoNecessidade and to the
            ' EncargoProduto rows that point at it. The result is filtered below by year and by
            ' the SASE encargo keys.
            SqlEnc = DALSASE.DB.Select("DISTINCT " & DALSASE.RelacaoNecessidade.Columns.Numero, DALSASE.RelacaoNecessidade.Columns.Pk_RelacaoNecessidade, DALSASE.EncargoProduto.Columns.Fk_Encargo).From(DALSASE.RelacaoNecessidadesProduto.Schema) _
           .InnerJoin(DALSASE.RelacaoNecessidade.Pk_RelacaoNecessidadeColumn, DALSASE.RelacaoNecessidadesProduto.Fk_RelacaoNecessidadeColumn) _
           .InnerJoin(DALSASE.EncargoProduto.Fk_RelacaoNecessidadesProdutoColumn, DALSASE.RelacaoNecessidadesProduto.Pk_RelacaoNecessidadeProdutoColumn) _
           .BuildSqlStatement()

            SqlEnc &= "WHERE (" & DALSASE.RelacaoNecessidade.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & DALSASE.EncargoProduto.Fk_EncargoColumn.QualifiedName & " IN " & UtilService.BuildIN(LFKSEncargosSase, "") & ") "

            Dim DTEnc As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.GalmelioAse, SqlEnc, SQL.Parameter("AnoEconomico", AnoEconomico))

            For Each drEnc As DataRow In DTEnc.Rows

                Dim FkRel As Integer = DataRows.Try(drEnc, "Pk_RelacaoNecessidade", 0)
                Dim NumRel As String = CStr(DataRows.Try(drEnc, "Numero", 0))

                ' SASE encargos find their cabimento through FKRelASE, not FKRel.
                Dim DRSelCab() As DataRow = DTCabimentos.Select("FKRelASE = " & FkRel & " AND NumCab <> 0 ")

                For Each drCab As DataRow In DRSelCab

                    NumRel = CStr(DataRows.Try(drCab, "NumCab", 0))
                    Exit For

                Next

                ' The SASE encargo key goes in the fourth column, FKEncargoASE.
                DTCabimentos.Rows.Add(0, 0, 0, DataRows.Try(drEnc, "Fk_Encargo", 0), NumRel)

            Next

        End If

        ' Rows from different sources can share the same NumCab. Callers find the number for a
        ' relation or encargo by filtering on whichever key column is non-zero.
        Return DTCabimentos

    End Function

    ''' <summary>
    ''' Returns four dictionaries, always in this order. Index 0 maps accounting encargo to
    ''' relation. Index 1 maps SASE encargo to relation. Index 2 maps folha cofre to relation. Index
    ''' 3 maps SASE folha cofre movement to relation. Only keys greater than zero in LMov are looked
    ''' up, and each lookup is deduplicated with Distinct.
    ''' </summary>
    Function GetPKSRelNec_Encargos_FolhaCofre(LMov As List(Of DTOLancamentoContaPOC)) As List(Of Dictionary(Of Integer, Integer))

        Dim LFKS As New List(Of Integer)
        Dim LRET As New List(Of Dictionary(Of Integer, Integer))

        ' All four dictionaries are created before any query runs. Callers can then index 0 to 3
        ' even when a group has no keys and stays empty.
        LRET.Add(New Dictionary(Of Integer, Integer))
        LRET.Add(New Dictionary(Of Integer, Integer))
        LRET.Add(New Dictionary(Of Integer, Integer))
        LRET.Add(New Dictionary(Of Integer, Integer))

        'ENCARGOS
        LFKS = (From x In LMov Where x._FKEncargo > 0 Select x._FKEncargo).Distinct.ToList

        ' Without keys there is no query, and dictionary 0 stays empty.
        If LFKS.Count > 0 Then

            Dim StrSql As String

            StrSql = DALContab.DB.Select("DISTINCT " & DALContab.M_RelacaoNecessidadesValores.Columns.FK_RelacaoNecessidades, DALContab.M_EncargoProduto.Columns.FK_Encargo).From(DALContab.M_RelacaoNecessidadesValores.Schema) _
          .InnerJoin(DALContab.M_EncargoProdutoRelNecessidadesValor.FK_RelacaoNecessidadesValorColumn, DALContab.M_RelacaoNecessidadesValores.PK_RelacaoNecessidadesValorColumn) _
          .InnerJoin(DALContab.M_EncargoProduto.PK_EncargoProdutoColumn, DALContab.M_EncargoProdutoRelNecessidadesValor.FK_EncargoProdutoColumn) _
          .BuildSqlStatement()

            ' Filters only by encargo key, with no year restriction, unlike
            ' GetNumeroCabimento_IGEFE.
            StrSql &= "WHERE (" & DALContab.M_EncargoProduto.Columns.FK_Encargo & "  IN " & UtilService.BuildIN(LFKS, "") & ") "

            Dim Dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.EmptyParam)

            For Each drRel As DataRow In Dt.Rows

                ' DISTINCT pairs can still give one encargo several relations. The first row read
                ' wins. With no ORDER BY, which relation that is depends on the order the database
                ' returns rows.
                If Not LRET.Item(0).ContainsKey(DataRows.Try(drRel, "FK_Encargo", 0)) Then
                    LRET.Item(0).Add(DataRows.Try(drRel, "FK_Encargo", 0), DataRows.Try(drRel, "FK_RelacaoNecessidades", 0))
                End If

            Next

        End If

        'ENCARGOS SASE
        LFKS.Clear()
        ' The SASE encargo keys come from _FKEncargoSASE and are looked up in the GalmelioAse
        ' database.
        LFKS = (From x In LMov Where x._FKEncargoSASE > 0 Select x._FKEncargoSASE).Distinct.ToList


        If LFKS.Count > 0 Then


            Dim StrSql As String

            ' Joining EncargoProduto straight to RelacaoNecessidadesProduto gives the relation key
            ' without reading the relation table.
            StrSql = DALSASE.DB.Select("DISTINCT " & DALSASE.EncargoProduto.Columns.Fk_Encargo, DALSASE.RelacaoNecessidadesProduto.Columns.Fk_RelacaoNecessidade).From(DALSASE.EncargoProduto.Schema) _
          .InnerJoin(DALSASE.RelacaoNecessidadesProduto.Pk_RelacaoNecessidadeProdutoColumn, DALSASE.EncargoProduto.Fk_RelacaoNecessidadesProdutoColumn) _
          .BuildSqlStatement()

            StrSql &= "WHERE (" & DALSASE.EncargoProduto.Columns.Fk_Encargo & "  IN " & UtilService.BuildIN(LFKS, "") & ") "

            Dim Dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.GalmelioAse, StrSql, SQL.EmptyParam)

            For Each drRel As DataRow In Dt.Rows

                If Not LRET.Item(1).ContainsKey(DataRows.Try(drRel, "Fk_Encargo", 0)) Then
                    ' The same first-row-wins rule fills dictionary 1.
                    LRET.Item(1).Add(DataRows.Try(drRel, "Fk_Encargo", 0), DataRows.Try(drRel, "Fk_RelacaoNecessidade", 0))
                End If

            Next

        End If

        'FOLHA COFRE
        LFKS.Clear()
        LFKS = (From x In LMov Where x._FKFolhaCofre > 0 Select x._FKFolhaCofre).Distinct.ToList

        If LFKS.Count > 0 Then


            Dim StrSql As String

            ' The extra join to M_Encargo reaches FK_FolhaCofre. A folha cofre key is tied to a
            ' relation through its encargos' products.
            StrSql = DALContab.DB.Select("DISTINCT " & DALContab.M_Encargo.Columns.FK_FolhaCofre, DALContab.M_RelacaoNecessidadesValores.Columns.FK_RelacaoNecessidades).From(DALContab.M_RelacaoNecessidadesValores.Schema) _
           .InnerJoin(DALContab.M_EncargoProdutoRelNecessidadesValor.FK_RelacaoNecessidadesValorColumn, DALContab.M_RelacaoNecessidadesValores.PK_RelacaoNecessidadesValorColumn) _
           .InnerJoin(DALContab.M_EncargoProduto.PK_EncargoProdutoColumn, DALContab.M_EncargoProdutoRelNecessidadesValor.FK_EncargoProdutoColumn) _
           .InnerJoin(DALContab.M_Encargo.PK_EncargoColumn, DALContab.M_EncargoProduto.FK_EncargoColumn) _
           .BuildSqlStatement()

            StrSql &= "WHERE (" & DALContab.M_Encargo.Columns.FK_FolhaCofre & "  IN " & UtilService.BuildIN(LFKS, "") & ") "

            Dim Dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.EmptyParam)

            For Each drRel As DataRow In Dt.Rows

                ' The key is the folha cofre and the value is the first relation found for it.
                If Not LRET.Item(2).ContainsKey(DataRows.Try(drRel, "FK_FolhaCofre", 0)) Then
                    LRET.Item(2).Add(DataRows.Try(drRel, "FK_FolhaCofre", 0), DataRows.Try(drRel, "FK_RelacaoNecessidades", 0))
                End If

            Next

        End If

        'FOLHA COFRE SASE
        LFKS.Clear()
        LFKS = (From x In LMov Where x._FKFolhaCofreSASE > 0 Select x._FKFolhaCofreSASE).Distinct.ToList

        If LFKS.Count > 0 Then
            Dim StrSql As String

            ' The _FKFolhaCofreSASE values are matched against Encargo.Fk_FolhaCofreMovimento in
            ' the SASE tables.
            StrSql = DALSASE.DB.Select("DISTINCT " & DALSASE.Encargo.Columns.Fk_FolhaCofreMovimento, DALSASE.RelacaoNecessidadesProduto.Columns.Fk_RelacaoNecessidade).From(DALSASE.EncargoProduto.Schema) _
           .InnerJoin(DALSASE.RelacaoNecessidadesProduto.Pk_RelacaoNecessidadeProdutoColumn, DALSASE.EncargoProduto.Fk_RelacaoNecessidadesProdutoColumn) _
           .InnerJoin(DALSASE.Encargo.Pk_EncargoColumn, DALSASE.EncargoProduto.Fk_EncargoColumn) _
           .BuildSqlStatement()

            StrSql &= "WHERE (" & DALSASE.Encargo.Columns.Fk_FolhaCofreMovimento & "  IN " & UtilService.BuildIN(LFKS, "") & ") "

            Dim Dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.GalmelioAse, StrSql, SQL.EmptyParam)

            For Each drRel As DataRow In Dt.Rows

                If Not LRET.Item(3).ContainsKey(DataRows.Try(drRel, "Fk_FolhaCofreMovimento", 0)) Then
                    ' This fills dictionary 3, using the same first-row-wins rule as the other
                    ' three.
                    LRET.Item(3).Add(DataRows.Try(drRel, "Fk_FolhaCofreMovimento", 0), DataRows.Try(drRel, "Fk_RelacaoNecessidade", 0))
                End If

            Next
        End If

        ' A missing key in any dictionary means no relation was found, or that the DTO value was
        ' zero or negative.
        Return LRET

    End Function

End Class
End Namespace
