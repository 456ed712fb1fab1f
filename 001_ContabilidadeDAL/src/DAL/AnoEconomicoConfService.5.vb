' Copies year-scoped accounting setup from AnoAnterior into AnoNovo. This covers ReceitasEstado
' rows and the RubricasOrcamentais that point to them, and FolhaCofre configuration. Encargos and
' RelacaoNecessidades copies are handed to other services. Revenue copying runs in two passes: the
' first pass creates revenue rows and fills a dictionary from old key to new key, and the second
' pass recreates the rubricas with their FK_ReceitaEstado rewritten through that dictionary, so
' the order of the passes matters. The GetPK* helpers map a previous-year key to its new-year
' counterpart by matching natural fields, and they return 0 when the old key is 0 or nothing
' matches.
Imports System.Transactions
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.BaseDados
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core
Imports System.Web
Imports ContabilidadeDAL.DALServiceRef
Imports SubSonic
Imports ContabilidadeDAL.DALContab.DB
Imports ContabilidadeDAL.ViewsContab
Imports ContabilidadeDAL.DALDTOs.ViewsDTOs
Imports System.Math
Imports MilaLia.Core.SQL

Namespace DAL
Partial Public Class AnoEconomicoConfService

#Region "Novo Ano"

    ''' <summary>
    ''' Rebuilds AnoNovo's revenues and rubricas from school 1's AnoAnterior rows and saves them
    ''' under IDEscola. Revenues are inserted, or matched to existing ones, and every rubrica of
    ''' AnoNovo is first moved aside by negation. It can therefore be rerun on a year that already
    ''' has data without piling up duplicate rubricas.
    ''' </summary>
    Public Sub Corrige_TabelaReceitasEstadoRubricasOrcamentais(IDEscola As Integer, AnoAnterior As Integer, AnoNovo As Integer, UtilizadorLOG As String)

        Dim NovoRegisto = True
        ' Loads the first ReceitasEstado of AnoNovo by year alone, for any school. If one exists,
        ' each copied row is checked for an existing match instead of being inserted blindly.
        Dim reListReceitasEstado As New D_ReceitasEstado(D_ReceitasEstado.Columns.AnoEconomico, AnoNovo)
        If Not reListReceitasEstado.IsNew Then NovoRegisto = False


        Dim uts As New UtilService
        ' Maps each AnoAnterior PK_ReceitaEstado to the AnoNovo PK it was copied to or matched
        ' with. The rubricas pass reads this map.
        Dim dcReceitasEstado As New Dictionary(Of Integer, Integer)
        'receitas regionais 
        Dim dtReceitasRegionaisEstado As List(Of Tuple(Of String, String)) = New List(Of Tuple(Of String, String))
        ' Old revenue PKs dropped by the regional filter. Rubricas that reference them are dropped
        ' too.
        Dim ListReceitasRegionaisNaoRepetir As List(Of Integer) = New List(Of Integer)
        ' The exclusion list is loaded only for this one target year. For any other year it stays
        ' empty and the filter block below is skipped.
        If AnoNovo = 2018 Then
            Dim tabServ As New TabelasService
            dtReceitasRegionaisEstado = tabServ.GetRubricasReceitasEstadoNaoValidasAPartir2017(AnoNovo)
        End If

        ' Template rows always come from FK_Escola = 1 of the previous year, whatever IDEscola is.
        ' The new rows are saved under IDEscola.
        Dim dsReceitasEstado As DataSet = DB.Select().From(D_ReceitasEstado.Schema).Where(D_ReceitasEstado.Columns.AnoEconomico).IsEqualTo(AnoAnterior).And(D_ReceitasEstado.Columns.FK_Escola).IsEqualTo(1).ExecuteDataSet()
        For Each dr As DataRow In dsReceitasEstado.Tables(0).Rows

            'ReceitasEstado
            Dim PKReceitaEstado As Integer = DataRows.Try(dr, "PK_ReceitaEstado", 0)
            Dim FK_FonteFinanciamento As Integer = uts.TryGetValue(dr("FK_FonteFinanciamento"), 0)
            Dim Rubrica As String = uts.TryGetValue(dr("Rubrica"), "")
            Dim Designacao As String = uts.TryGetValue(dr("Designacao"), "")
            Dim Abreviatura As String = uts.TryGetValue(dr("Abreviatura"), "")


            'verificação para as receitas regionais não serem duplicadas
            If dtReceitasRegionaisEstado.Count > 0 Then
                ' Exists calls filtro.Corresponde once per tuple. Any match records the old PK and
                ' skips the row, so no AnoNovo copy or dictionary entry is created for it.
                Dim filtro As New FiltroReceitaRegional() With {.Rubrica = DataRows.Try(dr, "Rubrica", ""), .FonteFinanciamento = New D_FonteFinanciamento(FK_FonteFinanciamento)}
                If dtReceitasRegionaisEstado.Exists(AddressOf filtro.Corresponde) Then
                    ListReceitasRegionaisNaoRepetir.Add(PKReceitaEstado)
                    Continue For
                End If
            End If

            '--------- Processo Normal
            If NovoRegisto Then


                ' Fast path for a year with no revenues yet: every row is inserted without a
                ' duplicate query. The funding source is translated to its AnoNovo PK through
                ' GetPKFonteFinancV2.
                Dim NovaReceitaEstado = New D_ReceitasEstado() With _
                                     {
                                         .FK_Escola = IDEscola,
                                         .AnoEconomico = AnoNovo,
                                         .FK_FonteFinanciamento = GetPKFonteFinancV2(FK_FonteFinanciamento, AnoNovo),
                                         .Rubrica = Rubrica,
                                         .Designacao = Designacao,
                                         .Abreviatura = Abreviatura
                                     }

                ' The audit text is cut to 50 characters. For example, "Corrigir 2020-" followed
                ' by a 40-character user keeps only its first 36 user characters.
                NovaReceitaEstado.Save(Mid("Corrigir " & AnoNovo & "-" & UtilizadorLOG, 1, 50))
                ' Add throws if the same old PK arrives twice. It relies on PK_ReceitaEstado being
                ' distinct across the fetched rows.
                dcReceitasEstado.Add(PKReceitaEstado, NovaReceitaEstado.PK_ReceitaEstado)


            Else

                'verificar se não existe

                Dim FKFonteFinanciamento As Integer = GetPKFonteFinancV2(FK_FonteFinanciamento, AnoNovo)

                ' An existing AnoNovo revenue counts as the same only if funding source, Rubrica,
                ' Designacao and Abreviatura all match. This query does not filter by school.
                Dim dtReceita As DataTable = DB.Select(D_ReceitasEstado.Columns.PK_ReceitaEstado) _
                                            .From(D_ReceitasEstado.Schema) _
                                            .Where(D_ReceitasEstado.Columns.AnoEconomico).IsEqualTo(AnoNovo) _
                                            .And(D_ReceitasEstado.Columns.FK_FonteFinanciamento).IsEqualTo(FKFonteFinanciamento) _
                                            .And(D_ReceitasEstado.Columns.Rubrica).IsEqualTo(Rubrica) _
                                            .And(D_ReceitasEstado.Columns.Designacao).IsEqualTo(Designacao) _
                                            .And(D_ReceitasEstado.Columns.Abreviatura).IsEqualTo(Abreviatura) _
                                            .ExecuteDataSet.Tables(0)

                If dtReceita.Rows.Count = 0 Then

                    Dim NovaReceitaEstado = New D_ReceitasEstado() With _
                                      {
                                          .FK_Escola = IDEscola,
                                          .AnoEconomico = AnoNovo,
                                          .FK_FonteFinanciamento = FKFonteFinanciamento,
                                          .Rubrica = Rubrica,
                                          .Designacao = Designacao,
                                          .Abreviatura = Abreviatura
                                      }

                    NovaReceitaEstado.Save(Mid("Corrigir " & AnoNovo & "-" & UtilizadorLOG, 1, 50))
                    dcReceitasEstado.Add(PKReceitaEstado, NovaReceitaEstado.PK_ReceitaEstado)

                Else

                    ' Reuses the first match. The indexer assignment, unlike Add, overwrites
                    ' instead of throwing if the key is already present.
                    Dim PKReceitaEstado_New As Integer = dtReceita.Rows(0).Try(D_ReceitasEstado.Columns.PK_ReceitaEstado, 0)
                    dcReceitasEstado(PKReceitaEstado) = PKReceitaEstado_New

                End If

            End If

        Next

        ' With no revenue mapped, nothing below runs, so the existing AnoNovo rubricas are left
        ' untouched.
        If dcReceitasEstado.Count = 0 Then Return
        ' Multiplies school, year, Coluna and FK_ReceitaEstado by -1 on every AnoNovo rubrica. For
        ' example, year 2020 becomes -2020, so those rows no longer match AnoNovo queries but stay
        ' in the table. Negated rows have a negative year, so a second run leaves them alone.
        MilaLia.Core.SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, "UPDATE " & ContabilidadeDAL.DALContab.Tables.D_RubricasOrcamentais & " SET FK_Escola = -1 * FK_Escola, AnoEconomico = -1 * AnoEconomico, Coluna = -1 * Coluna, FK_ReceitaEstado = -1 * FK_ReceitaEstado WHERE " & D_RubricasOrcamentais.Columns.AnoEconomico & "=@AnoNovo", MilaLia.Core.SQL.Parameter(Of Integer)("AnoNovo", AnoNovo))

        ' Rubricas are read from school 1 of AnoAnterior, the same source the revenue pass used.
        Dim dsRubricas As DataSet = DB.Select().From(D_RubricasOrcamentais.Schema).Where(D_RubricasOrcamentais.Columns.AnoEconomico).IsEqualTo(AnoAnterior).And(D_RubricasOrcamentais.Columns.FK_Escola).IsEqualTo(1).ExecuteDataSet()
        For Each dr As DataRow In dsRubricas.Tables(0).Rows

            Dim FK_ReceitaEstado_Old As Integer = DataRows.Try(dr, "FK_ReceitaEstado", 0)
            ' Skips rubricas tied to revenues excluded by the regional filter in the first pass.
            If ListReceitasRegionaisNaoRepetir.Contains(FK_ReceitaEstado_Old) Then
                Continue For
            End If

            'Rubricas
            'cria primeiro a rubrica
            Dim reRubrica As New D_RubricasOrcamentais() With _
                {.FK_Escola = IDEscola, _
                 .AnoEconomico = AnoNovo, _
                 .Coluna = uts.TryGetValue(dr("Coluna"), 0), _
                .Descricao = uts.TryGetValue(dr("Descricao"), ""), .Valor = 0}

            ' A rubrica is recreated only when its old revenue was mapped. Rubricas with
            ' FK_ReceitaEstado 0, or with an unmapped revenue, are dropped here.
            If dcReceitasEstado.ContainsKey(FK_ReceitaEstado_Old) Then
                reRubrica.FK_ReceitaEstado = dcReceitasEstado(FK_ReceitaEstado_Old)
            Else
                Continue For
            End If
            ' Valor is always reset to 0. Only Coluna, Descricao, Ativo and CodigoInternoCol6
            ' carry over from the old row.
            reRubrica.Ativo = dr.Try(Of Boolean)(D_RubricasOrcamentais.Columns.Ativo, False)
            reRubrica.CodigoInternoCol6 = DataRows.Try(dr, D_RubricasOrcamentais.Columns.CodigoInternoCol6, 0)
            reRubrica.Save(Mid("Corrigir " & AnoNovo & "-" & UtilizadorLOG, 1, 50))

        Next


    End Sub


    ''' <summary>
    ''' First-time copy of revenues and rubricas into AnoNovo. Unlike the Corrige variant, it never
    ''' negates existing rubricas, and it skips revenues already present instead of mapping to them.
    ''' </summary>
    Private Sub CreateNovoAno_TabelaReceitasEstadoRubricasOrcamentais(IDEscola As Integer, AnoAnterior As Integer, AnoNovo As Integer, UtilizadorLOG As String)

        ' Snapshot of AnoNovo revenues across all schools, taken before the loop. Rows inserted
        ' during the loop are not in it, so duplicates within the source set are not detected
        ' here.
        Dim Sql = "SELECT * FROM D_ReceitasEstado WHERE (AnoEconomico = @AnoNovo)"
        Dim dtReceitaOrcamental As DataTable = MilaLia.Core.SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Sql, MilaLia.Core.SQL.Parameter(Of Integer)("AnoNovo", AnoNovo))

        Dim uts As New UtilService
        Dim dcReceitasEstado As New Dictionary(Of Integer, Integer)
        'receitas regionais 
        Dim dtReceitasRegionaisEstado As List(Of Tuple(Of String, String)) = New List(Of Tuple(Of String, String))
        Dim ListReceitasRegionaisNaoRepetir As List(Of Integer) = New List(Of Integer)
        If AnoNovo = 2018 Then
            Dim tabServ As New TabelasService
            dtReceitasRegionaisEstado = tabServ.GetRubricasReceitasEstadoNaoValidasAPartir2017(AnoNovo)
        End If


        ' Source rows are school 1's revenues for AnoAnterior.
        Dim dsReceitasEstado As DataSet = DB.Select().From(D_ReceitasEstado.Schema).Where(D_ReceitasEstado.Columns.AnoEconomico).IsEqualTo(AnoAnterior).And(D_ReceitasEstado.Columns.FK_Escola).IsEqualTo(1).ExecuteDataSet()
        For Each dr As DataRow In dsReceitasEstado.Tables(0).Rows

            'verificação para as receitas regionais não serem duplicadas
            If dtReceitasRegionaisEstado.Count > 0 Then
                ' Same exclusion logic as in Corrige, using
                ' FiltroReceitaRegionalNovoAno.Corresponde as the predicate.
                Dim filtro As New FiltroReceitaRegionalNovoAno() With {.Rubrica = DataRows.Try(dr, "Rubrica", ""), .FonteFinanciamento = New D_FonteFinanciamento(DataRows.Try(dr, "FK_FonteFinanciamento", 0))}
                If dtReceitasRegionaisEstado.Exists(AddressOf filtro.Corresponde) Then
                    ListReceitasRegionaisNaoRepetir.Add(DataRows.Try(dr, "PK_ReceitaEstado", 0))
                    Continue For

                End If
            End If

            'ReceitasEstado
            Dim FK_FonteFinanciamento As Integer = GetPKFonteFinanc(uts.TryGetValue(dr("FK_FonteFinanciamento"), 0), AnoNovo)
            ' The funding source above is mapped with GetPKFonteFinanc, not the V2 variant, so no
            ' number conversion is applied.
            Dim Rubrica As String = DataRows.Try(dr, "Rubrica", "")

            ' DataTable.Select filter expression; a single quote inside Rubrica is doubled so it
            ' stays inside the string literal. For example, O'Neil becomes 'O''Neil'.
            Dim dr_Existe() As DataRow = dtReceitaOrcamental.Select("FK_FonteFinanciamento = " & FK_FonteFinanciamento & " AND Rubrica = '" & Rubrica.Replace("'", "''") & "'")
            If dr_Existe.Length > 0 Then
                ' An already existing revenue is skipped without a dictionary entry. Rubricas
                ' referencing it are therefore skipped by the check in the second pass.
                Continue For
            End If

            Dim NovaReceitaEstado = New D_ReceitasEstado() With _
                                 {
                                     .FK_Escola = IDEscola,
                                     .AnoEconomico = AnoNovo,
                                     .FK_FonteFinanciamento = FK_FonteFinanciamento,
                                     .Rubrica = Rubrica,
                                     .Designacao = uts.TryGetValue(dr("Designacao"), ""),
                                     .Abreviatura = uts.TryGetValue(dr("Abreviatura"), "")
                                 }

            NovaReceitaEstado.Save(Mid("Novo Ano " & AnoNovo & "-" & UtilizadorLOG, 1, 50))
            ' CInt throws if PK_ReceitaEstado is DBNull. This key is read directly, unlike the Try
            ' calls used elsewhere.
            dcReceitasEstado.Add(CInt(dr("PK_ReceitaEstado")), NovaReceitaEstado.PK_ReceitaEstado)

        Next

        Dim dsRubricas As DataSet = DB.Select().From(D_RubricasOrcamentais.Schema).Where(D_RubricasOrcamentais.Columns.AnoEconomico).IsEqualTo(AnoAnterior).And(D_RubricasOrcamentais.Columns.FK_Escola).IsEqualTo(1).ExecuteDataSet()
        For Each dr As DataRow In dsRubricas.Tables(0).Rows

            Dim FK_ReceitaEstado_Old As Integer = DataRows.Try(dr, "FK_ReceitaEstado", 0)
            ' Rubricas whose revenue was excluded by the regional filter are not copied.
            If ListReceitasRegionaisNaoRepetir.Contains(FK_ReceitaEstado_Old) Then
                Continue For
            End If

            '------- Processo Normal
            If FK_ReceitaEstado_Old <> 0 AndAlso Not dcReceitasEstado.ContainsKey(FK_ReceitaEstado_Old) Then Continue For

            'Rubricas
            'cria primeiro a rubrica
            Dim reRubrica As New D_RubricasOrcamentais() With _
                {.FK_Escola = IDEscola, _
                 .AnoEconomico = AnoNovo, _
                 .Coluna = uts.TryGetValue(dr("Coluna"), 0), _
                .Descricao = uts.TryGetValue(dr("Descricao"), ""), .Valor = 0}


            ' Rewrites the old revenue FK to its new PK. After the check above, the only value
            ' that can reach the assignment unmapped is 0.
            If dcReceitasEstado.ContainsKey(FK_ReceitaEstado_Old) Then
                FK_ReceitaEstado_Old = dcReceitasEstado(FK_ReceitaEstado_Old)
            End If
            reRubrica.FK_ReceitaEstado = FK_ReceitaEstado_Old

            reRubrica.Ativo = dr.Try(Of Boolean)(D_RubricasOrcamentais.Columns.Ativo, False)
            reRubrica.CodigoInternoCol6 = DataRows.Try(dr, D_RubricasOrcamentais.Columns.CodigoInternoCol6, 0)
            reRubrica.Save(Mid("Novo Ano " & AnoNovo & "-" & UtilizadorLOG, 1, 50))


        Next


    End Sub

    ''' <summary>
    ''' Copies school 1's FolhaCofre configuration from AnoAnterior into AnoNovo, but only when
    ''' AnoNovo has none yet.
    ''' </summary>
    Private Sub CreateNovoAno_TabelaConfigFolhaCofre(AnoAnterior As Integer, AnoNovo As Integer, UtilizadorLOG As String)

        ' SubSonic loads the first row whose AnoEconomico equals AnoNovo. IsNew is False when one
        ' was found, and then the copy is not repeated.
        Dim reConfigFolhaCofre As New D_ConfiguracoesFolhaCofre(D_ConfiguracoesFolhaCofre.Columns.AnoEconomico, AnoNovo)
        If Not reConfigFolhaCofre.IsNew Then Exit Sub

        Dim service As New FolhaCofreServiceNew
        Dim ListConfigAnoAnterior As List(Of DTOConfigFolhaCofre) = service.GetConfigFolhaCofre(1, AnoAnterior)


        ' If any previous-year entry has key 0, the whole copy is abandoned. Only lists made
        ' entirely of keyed entries are copied.
        If (ListConfigAnoAnterior.Exists(Function(x) x._PKConfigFolhaCofre = 0)) Then Exit Sub

        For Each dt As DTOConfigFolhaCofre In ListConfigAnoAnterior
            ' Clears each key to 0 so the entries no longer carry AnoAnterior's keys when saved
            ' under AnoNovo. This mutates the list returned by GetConfigFolhaCofre.
            dt._PKConfigFolhaCofre = 0
        Next dt
        service.SaveConfigFolhaCofre(1, AnoNovo, ListConfigAnoAnterior, UtilizadorLOG)

    End Sub

    ''' <summary>
    ''' Writes one D_RegCopiaEncargoRelNec row linking a record of AnoAnterior to its copy in
    ''' NovoAno, labelled by TipoRegisto, with UtilizadorLOG as the save user.
    ''' </summary>
    Public Sub GravaRegistoCopia(TipoRegisto As String, AnoAnterior As Integer, IdRegistoAnterior As Integer, NovoAno As Integer, IdRegistoNovo As Integer, UtilizadorLOG As String)

        Dim reRegCopia As New D_RegCopiaEncargoRelNec()
        reRegCopia.TipoRegisto = TipoRegisto
        reRegCopia.AnoAnterior = AnoAnterior
        reRegCopia.IdRegistoAnterior = IdRegistoAnterior
        reRegCopia.NovoAno = NovoAno
        reRegCopia.IdRegistoNovo = IdRegistoNovo
        reRegCopia.Save(UtilizadorLOG)

    End Sub

#Region "Copia Encargos"

    ''' <summary>
    ''' Accounting charges are always copied. The two dictionaries are passed through to
    ''' EncargosService for it to fill or read.
    ''' </summary>
    Private Sub CreateNovoAno_TabelaEncargos(IDEscola As Integer, AnoAnterior As Integer, AnoNovo As Integer, DcIdsEncargoNovaFkClEconomica As Dictionary(Of Integer, Integer), DcIdsEncargoSASENovaFkClEconomica As Dictionary(Of Integer, Integer), TemProgramaASE As Boolean, UtilizadorLOG As String)

        Dim erServ As New EncargosService
        erServ.CopiaEncargosContabilidade(IDEscola, AnoAnterior, AnoNovo, DcIdsEncargoNovaFkClEconomica, UtilizadorLOG)
        ' The SASE copy runs only for years after 2016 when the school has the ASE programme. The
        ' non-short-circuit And has no side effects here.
        If AnoNovo > 2016 And TemProgramaASE = True Then
            erServ.CopiaEncargosSASE(IDEscola, AnoAnterior, AnoNovo, True, DcIdsEncargoSASENovaFkClEconomica, UtilizadorLOG, TemProgramaASE)
        End If
    End Sub

#End Region

#Region "Copia Relação Necessidades"

    Private Sub CreateNovoAno_TabelaRelacaoNecessidades(IDEscola As Integer, AnoAnterior As Integer, AnoNovo As Integer, TemProgamaASE As Boolean, UtilizadorLOG As String)
        ' Only one thread holding _semaforo runs the needs-relation copy at a time. Concurrent
        ' new-year runs wait here instead of copying in parallel.
        SyncLock _semaforo
            Dim erServ As New RelacaoNecessidadesService
            erServ.CopiaRelacaoNecessidadesContabilidade(IDEscola, AnoAnterior, AnoNovo, UtilizadorLOG)
            If AnoNovo > 2016 And TemProgamaASE = True Then
                erServ.CopiaRelacaoNecessidadesSASE(IDEscola, AnoAnterior, AnoNovo, UtilizadorLOG, TemProgamaASE)
            End If
        End SyncLock


    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Finds the AnoNovo activity with the same NumAtividade as the old one. It returns 0 for a 0
    ''' key or an activity without a number.
    ''' </summary>
    Private Function GetPKAtividade(IDAtivAntiga As Integer, NovoAno As Integer) As Integer
        If IDAtivAntiga = 0 Then Return 0

        Dim tabServ As New TabelasService

        'PK da ativ antiga
        Dim AtivAntiga As New D_Atividade(IDAtivAntiga)
        'procura a Pk da atividade da ativ antiga no ano novo
        If Not AtivAntiga.NumAtividade Is Nothing Then
            Return tabServ.GetPKAtividadePeloNumero(NovoAno, AtivAntiga.NumAtividade)
        Else
            Return 0
        End If

    End Function
    ''' <summary>
    ''' Same as GetPKAtividade, except the old number is first passed through
    ''' TabelasService.GetAtividadeCorreta for NovoAno, so a renumbered activity can still be found.
    ''' </summary>
    Private Function GetPKAtividade_VerSeConverte(IDAtivAntiga As Integer, NovoAno As Integer) As Integer
        If IDAtivAntiga = 0 Then Return 0

        Dim tabServ As New TabelasService

        'PK da ativ antiga
        Dim AtivAntiga As New D_Atividade(IDAtivAntiga)
        'procura a Pk da atividade da ativ antiga no ano novo
        If Not AtivAntiga.NumAtividade Is Nothing Then
            Return tabServ.GetPKAtividadePeloNumero(NovoAno, TabelasService.GetAtividadeCorreta(NovoAno, AtivAntiga.NumAtividade))
        Else
            Return 0
        End If

    End Function
    ''' <summary>
    ''' Maps a funding source by its NumFonteFinanciamento as is. An empty or null number gives 0.
    ''' </summary>
    Private Function GetPKFonteFinanc(IDFFAntiga As Integer, NovoAno As Integer) As Integer
        If IDFFAntiga = 0 Then Return 0

        Dim tabServ As New TabelasService

        'PK da ativ antiga
        Dim FFAntiga As New D_FonteFinanciamento(IDFFAntiga)
        'procura a Pk da atividade da ativ antiga no ano novo
        If Not String.IsNullOrEmpty(FFAntiga.NumFonteFinanciamento) Then
            Return tabServ.GetPKFonteFinanciamentoPeloNumero(NovoAno, FFAntiga.NumFonteFinanciamento)
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Like GetPKFonteFinanc, but the number is first translated with FFService.GetFF for NovoAno,
    ''' and the lookup uses the translated number.
    ''' </summary>
    Private Function GetPKFonteFinancV2(IDFFAntiga As Integer, NovoAno As Integer) As Integer
        If IDFFAntiga = 0 Then Return 0

        Dim tabServ As New TabelasService

        'PK da ativ antiga
        Dim FFAntiga As New D_FonteFinanciamento(IDFFAntiga)
        'procura a Pk da atividade da ativ antiga no ano novo

        Dim ffnonew As String = FFService.GetFF(FFAntiga.NumFonteFinanciamento, NovoAno)

        ' The emptiness test is on the old number, not on the translated one. A non-empty old
        ' number always triggers the lookup.
        If Not String.IsNullOrEmpty(FFAntiga.NumFonteFinanciamento) Then
            Return tabServ.GetPKFonteFinanciamentoPeloNumero(NovoAno, ffnonew)
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Maps a cash column by NumColunaCaixa. It returns 0 when that number has no value.
    ''' </summary>
    Private Function GetPKColunaCaixa(IDCCAntiga As Integer, NovoAno As Integer) As Integer
        If IDCCAntiga = 0 Then Return 0

        Dim tabServ As New TabelasService

        'PK da ativ antiga
        Dim CCAntiga As New D_ColunaCaixa(IDCCAntiga)
        'procura a Pk da atividade da ativ antiga no ano novo
        If CCAntiga.NumColunaCaixaHasValue Then
            Return tabServ.GetPKColunaCaixaPeloNumero(NovoAno, CCAntiga.NumColunaCaixa)
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' A rubrica is matched in NovoAno by Coluna and Descricao together. It returns 0 when the old
    ''' Coluna has no value.
    ''' </summary>
    Public Function GetPKRubricaOrcamental(IDRubricaAntiga As Integer, NovoAno As Integer) As Integer
        If IDRubricaAntiga = 0 Then Return 0

        Dim tabServ As New TabelasService

        'PK da ativ antiga
        Dim RAntiga As New D_RubricasOrcamentais(IDRubricaAntiga)
        'procura a Pk da atividade da ativ antiga no ano novo
        If RAntiga.ColunaHasValue Then
            Return tabServ.GetPKRubricaOrcamentalPelaColunaDescr(NovoAno, RAntiga.Coluna, RAntiga.Descricao)
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Finds an already copied Folio in NovoAno. The match uses school, TipoFolio, Descricao,
    ''' ClassificacaoEconomica and the three translated FKs, and it returns the first PK found or 0.
    ''' </summary>
    Public Function GetPKFolio(IDFAntigo As Integer, NovoAno As Integer) As Integer
        If IDFAntigo = 0 Then Return 0

        Dim tabServ As New TabelasService
        Dim uts As New UtilService

        'PK da ativ antiga
        Dim FAntigo As New D_Folio(IDFAntigo)


        ' A translated FK of 0 becomes part of the filter. An old Folio without a source therefore
        ' matches only new Folios whose FK is also 0.
        Dim FKFonteFinanciamento As Integer = GetPKFonteFinanc(FAntigo.FK_FonteFinanciamento, NovoAno)
        Dim FKAtividade As Integer = GetPKAtividade(FAntigo.FK_Atividade, NovoAno)
        Dim FKColunaCaixa As Integer = GetPKColunaCaixa(FAntigo.FK_ColunaCaixa, NovoAno)


        'verificar se foia criado no novo ano
        Dim ds As DataSet = DB.Select(D_Folio.Columns.PK_Folio).From(D_Folio.Schema).Where(D_Folio.Columns.AnoEconomico).IsEqualTo(NovoAno) _
                            .And(D_Folio.Columns.FK_Escola).IsEqualTo(FAntigo.FK_Escola) _
                            .And(D_Folio.Columns.TipoFolio).IsEqualTo(FAntigo.TipoFolio) _
                            .And(D_Folio.Columns.Descricao).IsEqualTo(FAntigo.Descricao) _
                            .And(D_Folio.Columns.ClassificacaoEconomica).IsEqualTo(FAntigo.ClassificacaoEconomica) _
                            .And(D_Folio.Columns.FK_FonteFinanciamento).IsEqualTo(FKFonteFinanciamento) _
                            .And(D_Folio.Columns.FK_Atividade).IsEqualTo(FKAtividade) _
                            .And(D_Folio.Columns.FK_ColunaCaixa).IsEqualTo(FKColunaCaixa) _
                            .ExecuteDataSet
        ' With several matches, only the first row's PK is returned.
        If ds.Tables(0).Rows.Count <> 0 Then
            'coloca no dc se existir
            Return uts.TryGetValue(Of Integer)(ds.Tables(0).Rows(0)(0), 0)
        Else
            Return 0
        End If

    End Function
    ''' <summary>
    ''' Looser match than GetPKFolio: Descricao is dropped and the funding source goes through the
    ''' V2 number translation.
    ''' </summary>
    Public Function GetPKFolioV2(IDFAntigo As Integer, NovoAno As Integer) As Integer
        If IDFAntigo = 0 Then Return 0

        Dim tabServ As New TabelasService
        Dim uts As New UtilService

        'PK da ativ antiga
        Dim FAntigo As New D_Folio(IDFAntigo)


        Dim FKFonteFinanciamento As Integer = GetPKFonteFinancV2(FAntigo.FK_FonteFinanciamento, NovoAno)
        Dim FKAtividade As Integer = GetPKAtividade(FAntigo.FK_Atividade, NovoAno)
        Dim FKColunaCaixa As Integer = GetPKColunaCaixa(FAntigo.FK_ColunaCaixa, NovoAno)


        'verificar se foia criado no novo ano
        Dim ds As DataSet = DB.Select(D_Folio.Columns.PK_Folio).From(D_Folio.Schema).Where(D_Folio.Columns.AnoEconomico).IsEqualTo(NovoAno) _
                            .And(D_Folio.Columns.FK_Escola).IsEqualTo(FAntigo.FK_Escola) _
                            .And(D_Folio.Columns.TipoFolio).IsEqualTo(FAntigo.TipoFolio) _
                            .And(D_Folio.Columns.ClassificacaoEconomica).IsEqualTo(FAntigo.ClassificacaoEconomica) _
                            .And(D_Folio.Columns.FK_FonteFinanciamento).IsEqualTo(FKFonteFinanciamento) _
                            .And(D_Folio.Columns.FK_Atividade).IsEqualTo(FKAtividade) _
                            .And(D_Folio.Columns.FK_ColunaCaixa).IsEqualTo(FKColunaCaixa) _
                            .ExecuteDataSet
        If ds.Tables(0).Rows.Count <> 0 Then
            'coloca no dc se existir
            Return uts.TryGetValue(Of Integer)(ds.Tables(0).Rows(0)(0), 0)
        Else
            Return 0
        End If

    End Function
    ''' <summary>
    ''' Drops ClassificacaoEconomica as well and resolves the activity through GetAtividadeCorreta.
    ''' The match is on school, TipoFolio and the three translated FKs.
    ''' </summary>
    Public Function GetPKFolioV2023(IDFAntigo As Integer, NovoAno As Integer) As Integer
        If IDFAntigo = 0 Then Return 0

        Dim tabServ As New TabelasService
        Dim uts As New UtilService

        'PK da ativ antiga
        Dim FAntigo As New D_Folio(IDFAntigo)


        Dim FKFonteFinanciamento As Integer = GetPKFonteFinancV2(FAntigo.FK_FonteFinanciamento, NovoAno)
        Dim FKAtividade As Integer = GetPKAtividade_VerSeConverte(FAntigo.FK_Atividade, NovoAno)
        Dim FKColunaCaixa As Integer = GetPKColunaCaixa(FAntigo.FK_ColunaCaixa, NovoAno)


        'verificar se foia criado no novo ano
        Dim ds As DataSet = DB.Select(D_Folio.Columns.PK_Folio).From(D_Folio.Schema).Where(D_Folio.Columns.AnoEconomico).IsEqualTo(NovoAno) _
                            .And(D_Folio.Columns.FK_Escola).IsEqualTo(FAntigo.FK_Escola) _
                            .And(D_Folio.Columns.TipoFolio).IsEqualTo(FAntigo.TipoFolio) _
                            .And(D_Folio.Columns.FK_FonteFinanciamento).IsEqualTo(FKFonteFinanciamento) _
                            .And(D_Folio.Columns.FK_Atividade).IsEqualTo(FKAtividade) _
                            .And(D_Folio.Columns.FK_ColunaCaixa).IsEqualTo(FKColunaCaixa) _
                            .ExecuteDataSet
        If ds.Tables(0).Rows.Count <> 0 Then
            'coloca no dc se existir
            Return uts.TryGetValue(Of Integer)(ds.Tables(0).Rows(0)(0), 0)
        Else
            Return 0
        End If

    End Function
    ''' <summary>
    ''' Same match as GetPKFolioV2023, except the activity is always the AnoNovo activity numbered
    ''' "511", whatever the old Folio's activity was.
    ''' </summary>
    Public Function GetPKFolioV2025_ativ511(IDFAntigo As Integer, NovoAno As Integer) As Integer
        If IDFAntigo = 0 Then Return 0

        Dim tabServ As New TabelasService
        Dim uts As New UtilService

        'PK da ativ antiga
        Dim FAntigo As New D_Folio(IDFAntigo)


        Dim FKFonteFinanciamento As Integer = GetPKFonteFinancV2(FAntigo.FK_FonteFinanciamento, NovoAno)
        ' If no activity "511" exists in NovoAno, this returns whatever GetPKAtividadePeloNumero
        ' gives for a miss, and that value is used in the filter.
        Dim FKAtividade As Integer = tabServ.GetPKAtividadePeloNumero(NovoAno, "511")
        Dim FKColunaCaixa As Integer = GetPKColunaCaixa(FAntigo.FK_ColunaCaixa, NovoAno)


        'verificar se foia criado no novo ano
        Dim ds As DataSet = DB.Select(D_Folio.Columns.PK_Folio).From(D_Folio.Schema).Where(D_Folio.Columns.AnoEconomico).IsEqualTo(NovoAno) _
                            .And(D_Folio.Columns.FK_Escola).IsEqualTo(FAntigo.FK_Escola) _
                            .And(D_Folio.Columns.TipoFolio).IsEqualTo(FAntigo.TipoFolio) _
                            .And(D_Folio.Columns.FK_FonteFinanciamento).IsEqualTo(FKFonteFinanciamento) _
                            .And(D_Folio.Columns.FK_Atividade).IsEqualTo(FKAtividade) _
                            .And(D_Folio.Columns.FK_ColunaCaixa).IsEqualTo(FKColunaCaixa) _
                            .ExecuteDataSet
        ' Returns the first matching PK, or 0 when no Folio of NovoAno matches.
        If ds.Tables(0).Rows.Count <> 0 Then
            'coloca no dc se existir
            Return uts.TryGetValue(Of Integer)(ds.Tables(0).Rows(0)(0), 0)
        Else
            Return 0
        End If

    End Function
End Class
End Namespace
