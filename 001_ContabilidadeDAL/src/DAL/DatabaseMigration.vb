' Rewrites the account codes (ContaPOC) of one economic year's postings in M_LancamentoPOC, and
' archives and rebuilds the D_ContasPOC account table. UpdateContasVersao_2012_095 first loads
' folios into _ListaFolios and then runs one pass for each kind of posting. Each pass selects its
' rows, splits the dotted code, resolves an official account through MapeadorPOC_Oficial, and
' queues literal UPDATE statements. These are sent in semicolon-joined batches of at most 100,
' each stamped with the version label. The CriaContasPOC methods copy D_ContasPOC to an archive
' table only when that table is absent, and UpdateContasPOC_Inativar deactivates accounts listed
' in an embedded text file.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers
Imports MilaLia.Core
Imports MilaLia.Core.SQL
Imports MilaLia.Core.Extensions.Data
Imports TribunalContasModels.Modelos


Namespace DAL

    ''' <summary>
    ''' Keeps the loaded folios between calls, so GetFolios and the update passes that read them
    ''' must run on the same instance.
    ''' </summary>
    Public Class DatabaseMigration
        ''' <summary>
        ''' Holds the folios of the year last passed to GetFolios. Lookups match Tipo_Folio against
        ''' the numeric folio segment of a code. If GetFolios has not run, no folio is found and
        ''' funding source and activity stay empty.
        ''' </summary>
        Dim _ListaFolios As New List(Of DTOFolio)

        ''' <summary>
        ''' GetFolios must run first, because three of the updates look up folios in _ListaFolios.
        ''' UpdateConta252 runs last, so it renames only the "252.1." codes UpdateContasEncargos left.
        ''' </summary>
        Public Sub UpdateContasVersao_2012_095()
            ' Every pass below uses the same year, so the folios and the postings come from the
            ' same economic year.
            GetFolios(2015)

            UpdateContasRelacaoNecessidades("Versao 2012.095", 2015)
            UpdateContasOrcamentoReceita("Versao 2012.095", 2015)
            UpdateContasOrcamentoDespesa("Versao 2012.095", 2015)
            UpdateContasEncargos("Versao 2012.095", 2015)
            UpdateConta252("Versao 2012.095", 2015)
        End Sub

        Private Sub UpdateContasRelacaoNecessidades(Versao As String, Ano As Integer)
            Dim Query = ""
            Dim DicContas As New Dictionary(Of String, String)

            Query = "SELECT PK_LancamentoPOC, ContaPOC "
            Query += "FROM M_LancamentoPOC "
            Query += "WHERE (AnoEconomico = @Ano) "
            Query += "AND (FK_RelacaoNecessidade <> 0) "
            ' Codes containing "#", such as the ones the charge pass writes for 024/025 plans, are
            ' never selected, so they are not split again.
            Query += "AND (ContaPOC NOT LIKE '%#%') "

            Dim dt = SQL.Q(SubsonicProviderHelpers.Contabilidade, Query, Parameter(Of Integer)("Ano", Ano))

            Dim Update As New List(Of String)

            For Each dr As DataRow In dt.Rows
                ' A missing or null value gives PK 0 or an empty code. An empty code splits into a
                ' single empty segment and is skipped below.
                Dim PK = dr.Try("PK_LancamentoPOC", 0)
                Dim ContaPOC = dr.Try("ContaPOC", "")

                Dim NovaContaPOC = ""
                If DicContas.ContainsKey(ContaPOC) Then
                    NovaContaPOC = DicContas(ContaPOC)
                Else
                    Dim aa = Strings.Split(ContaPOC, ".")
                    ' Codes with fewer than three dotted segments, including blank ones, are left
                    ' unchanged.
                    If aa.Length < 3 Then Continue For

                    Dim FonteFinanciamento = ""
                    Dim Atividade = ""
                    Dim CodigoPlanoContas = aa(0)
                    Dim CodigoFolio = aa(1)
                    Dim AliniaSubAlinea = aa(2)

                    ' Segments after the third are joined back with dots, so "62.7.3.2.1" keeps
                    ' "3.2.1" as its alinea.
                    For i = 3 To UBound(aa)
                        AliniaSubAlinea &= "." & aa(i)
                    Next

                    ' An empty folio segment, as in "62..3", is skipped before CInt could fail on
                    ' it.
                    If CodigoFolio = "" Then Continue For

                    ' A non-numeric folio segment makes CInt raise an exception, which ends the
                    ' pass. Batches sent before that point stay applied, and the queued statements
                    ' are not sent.
                    Dim Folio = _ListaFolios.FirstOrDefault(Function(x) x.Tipo_Folio = CInt(CodigoFolio))
                    ' When no folio has this number, empty source and activity are passed to the
                    ' mapper.
                    If Not Folio Is Nothing Then
                        FonteFinanciamento = Folio.Descricao_FonteFinanciamento
                        Atividade = Folio.Descricao_Atividade
                    End If

                    Dim ContaPOC_Oficial = MapeadorPOC_Oficial.GetContaPocOficial(Ano, 0, AliniaSubAlinea, FonteFinanciamento, Atividade, Nothing)

                    ' An empty _CodigoConta means the mapper found no official account, so
                    ' NovaContaPOC stays empty and the row is not queued.
                    If ContaPOC_Oficial._CodigoConta <> "" Then
                        Dim cc = MapeadorPOC_Oficial.BuildContaPoc(Ano, ContaPOC_Oficial, FonteFinanciamento)
                        ' The plan segment is kept as the prefix. The folio and alinea segments
                        ' are replaced by the built official code.
                        NovaContaPOC = CodigoPlanoContas & "." & cc
                    End If
                End If

                If NovaContaPOC <> "" Then
                    ' When 100 statements are already queued, they are sent in one call before the
                    ' next is added, so no call carries more than 100 statements.
                    If Update.Count = 100 Then
                        Query = String.Join(";", Update)
                        SQL.X(Contabilidade, Query, 600, {EmptyParam}.ToList)
                        Update.Clear()
                    End If

                    ' Values are written as SQL literals. Single quotes are doubled so that a
                    ' quote in the code or version cannot end the literal, and the integer PK is
                    ' concatenated directly.
                    Update.Add("UPDATE M_LancamentoPOC SET ContaPOC = '" & Replace(NovaContaPOC, "'", "''") & "', ModifiedON = GETDATE(), ModifiedBY = '" & Replace(Versao, "'", "''") & "' WHERE (PK_LancamentoPOC = " & PK & ") ")
                End If
            Next

            ' Sends the last 1 to 100 statements. When no row was queued, nothing is executed.
            If Update.Count > 0 Then
                Query = String.Join(";", Update)
                SQL.X(Contabilidade, Query, 600, {EmptyParam}.ToList)
            End If
        End Sub

        Private Sub UpdateContasOrcamentoReceita(Versao As String, Ano As Integer)
            Dim Query = ""

            Query = "SELECT PK_LancamentoPOC, ContaPOC "
            Query += "FROM M_LancamentoPOC "
            Query += "WHERE (AnoEconomico = @Ano) "
            Query += "AND (FK_OrcamentoReceitaValor <> 0) "
            Query += "AND (ContaPOC NOT LIKE '%#%') "

            Dim dt = SQL.Q(SubsonicProviderHelpers.Contabilidade, Query, Parameter(Of Integer)("Ano", Ano))

            Dim Update As New List(Of String)

            For Each dr As DataRow In dt.Rows
                Dim PK = dr.Try("PK_LancamentoPOC", 0)
                Dim ContaPOC = dr.Try("ContaPOC", "")

                Dim NovaContaPOC = ""
                Dim aa = Strings.Split(ContaPOC, ".")
                If aa.Length < 3 Then Continue For

                Dim CodigoPlanoContas = aa(0)
                Dim FonteFinanciamento = aa(1)
                Dim AliniaSubAlinea = aa(2)

                For i = 3 To UBound(aa)
                    AliniaSubAlinea &= "." & aa(i)
                Next

                ' Takes five arguments, without an activity, unlike the folio-based passes.
                Dim ContaPOC_Oficial = MapeadorPOC_Oficial.GetContaPocOficial(Ano, 0, AliniaSubAlinea, FonteFinanciamento, Nothing)

                If ContaPOC_Oficial._CodigoConta <> "" Then
                    Dim cc = MapeadorPOC_Oficial.BuildContaPoc(Ano, ContaPOC_Oficial, FonteFinanciamento)
                    NovaContaPOC = CodigoPlanoContas & "." & cc
                End If

                If NovaContaPOC <> "" Then
                    If Update.Count = 100 Then
                        Query = String.Join(";", Update)
                        SQL.X(Contabilidade, Query, 600, {EmptyParam}.ToList)
                        Update.Clear()
                    End If

                    Update.Add("UPDATE M_LancamentoPOC SET ContaPOC = '" & Replace(NovaContaPOC, "'", "''") & "', ModifiedON = GETDATE(), ModifiedBY = '" & Replace(Versao, "'", "''") & "' WHERE (PK_LancamentoPOC = " & PK & ") ")
                End If
            Next

            If Update.Count > 0 Then
                Query = String.Join(";", Update)
                SQL.X(Contabilidade, Query, 600, {EmptyParam}.ToList)
            End If
        End Sub

        ''' <summary>
        ''' Handles postings linked to an expense budget value, with the same folio-based parsing
        ''' and mapping as the needs pass.
        ''' </summary>
        Private Sub UpdateContasOrcamentoDespesa(Versao As String, Ano As Integer)
            Dim Query = ""
            Dim DicContas As New Dictionary(Of String, String)


            Query = "SELECT PK_LancamentoPOC, ContaPOC "
            Query += "FROM M_LancamentoPOC "
            Query += "WHERE (AnoEconomico = @Ano) "
            Query += "AND (FK_OrcamentoDespesaValor <> 0) "
            Query += "AND (ContaPOC NOT LIKE '%#%') "

            Dim dt = SQL.Q(SubsonicProviderHelpers.Contabilidade, Query, Parameter(Of Integer)("Ano", Ano))

            Dim Update As New List(Of String)

            For Each dr As DataRow In dt.Rows
                Dim PK = dr.Try("PK_LancamentoPOC", 0)
                Dim ContaPOC = dr.Try("ContaPOC", "")

                Dim NovaContaPOC = ""
                If DicContas.ContainsKey(ContaPOC) Then
                    NovaContaPOC = DicContas(ContaPOC)
                Else
                    Dim aa = Strings.Split(ContaPOC, ".")
                    If aa.Length < 3 Then Continue For

                    Dim FonteFinanciamento = ""
                    Dim Atividade = ""
                    Dim CodigoPlanoContas = aa(0)
                    Dim CodigoFolio = aa(1)
                    Dim AliniaSubAlinea = aa(2)

                    For i = 3 To UBound(aa)
                        AliniaSubAlinea &= "." & aa(i)
                    Next

                    If CodigoFolio = "" Then Continue For

                    If CodigoFolio = "" Then Continue For

                    ' CInt raises here on a non-numeric folio segment, as in the needs pass.
                    Dim Folio = _ListaFolios.FirstOrDefault(Function(x) x.Tipo_Folio = CInt(CodigoFolio))
                    If Not Folio Is Nothing Then
                        FonteFinanciamento = Folio.Descricao_FonteFinanciamento
                        Atividade = Folio.Descricao_Atividade
                    End If

                    Dim ContaPOC_Oficial = MapeadorPOC_Oficial.GetContaPocOficial(Ano, 0, AliniaSubAlinea, FonteFinanciamento, Atividade, Nothing)

                    If ContaPOC_Oficial._CodigoConta <> "" Then
                        Dim cc = MapeadorPOC_Oficial.BuildContaPoc(Ano, ContaPOC_Oficial, FonteFinanciamento)
                        NovaContaPOC = CodigoPlanoContas & "." & cc
                    End If
                End If

                If NovaContaPOC <> "" Then
                    If Update.Count = 100 Then
                        Query = String.Join(";", Update)
                        SQL.X(Contabilidade, Query, 600, {EmptyParam}.ToList)
                        Update.Clear()
                    End If

                    Update.Add("UPDATE M_LancamentoPOC SET ContaPOC = '" & Replace(NovaContaPOC, "'", "''") & "', ModifiedON = GETDATE(), ModifiedBY = '" & Replace(Versao, "'", "''") & "' WHERE (PK_LancamentoPOC = " & PK & ") ")
                End If
            Next

            If Update.Count > 0 Then
                Query = String.Join(";", Update)
                SQL.X(Contabilidade, Query, 600, {EmptyParam}.ToList)
            End If
        End Sub

        ''' <summary>
        ''' Handles charge postings. Codes of 7 characters or fewer, and codes under plan "221.",
        ''' are never selected. Plans starting with 024 or 025 are rewritten without the mapper,
        ''' while other plans go through folio lookup and mapping. Plan 252 codes use the shifted
        ''' layout described below.
        ''' </summary>
        Private Sub UpdateContasEncargos(Versao As String, Ano As Integer)
            Dim Query = ""
            Dim DicContas As New Dictionary(Of String, String)

            Query = "SELECT PK_LancamentoPOC, ContaPOC "
            Query += "FROM M_LancamentoPOC "
            Query += "WHERE (AnoEconomico = @Ano) AND (ContaPOC NOT LIKE '%#%') AND (FK_Encargo <> 0) AND (LEN(ContaPOC) > 7) AND (LEFT(ContaPOC, 4) <> '221.') "

            Dim dt = SQL.Q(SubsonicProviderHelpers.Contabilidade, Query, Parameter(Of Integer)("Ano", Ano))

            Dim Update As New List(Of String)

            For Each dr As DataRow In dt.Rows
                Dim PK = dr.Try("PK_LancamentoPOC", 0)
                Dim ContaPOC = dr.Try("ContaPOC", "")

                Dim NovaContaPOC = ""
                If DicContas.ContainsKey(ContaPOC) Then
                    NovaContaPOC = DicContas(ContaPOC)
                Else
                    Dim aa = Strings.Split(ContaPOC, ".")
                    If aa.Length < 3 Then Continue For

                    Dim FonteFinanciamento = ""
                    Dim Atividade = ""
                    Dim CodigoPlanoContas = aa(0)
                    Dim CodigoFolio = aa(1)
                    Dim AliniaSubAlinea = aa(2)

                    If {"024", "025"}.Contains(Strings.Left(CodigoPlanoContas, 3)) Then
                        NovaContaPOC = CodigoPlanoContas & "#" & aa(1) & "_" & aa(2)
                    Else
                        ' Codes under 252 carry one more leading segment. In "252.1.7.3.2" the
                        ' folio is "7" and the alinea is "3.2", and segment "1" is not kept in the
                        ' new code. These codes need at least four segments; shorter ones are
                        ' left unchanged.
                        If CodigoPlanoContas = "252" Then
                            If aa.Length < 4 Then Continue For
                            CodigoFolio = aa(2)
                            AliniaSubAlinea = aa(3)

                            ' Joins segments from the fifth onward, so "252.1.7.3.2.1" gives
                            ' alinea "3.2.1".
                            For i = 4 To UBound(aa)
                                AliniaSubAlinea &= "." & aa(i)
                            Next

                        Else
                            ' Other plans keep the usual layout, where segments from the fourth
                            ' onward extend the alinea.
                            For i = 3 To UBound(aa)
                                AliniaSubAlinea &= "." & aa(i)
                            Next
                        End If

                        If CodigoFolio = "" Then Continue For


                        ' A non-numeric folio segment makes CInt raise here, ending the pass as in
                        ' the other passes.
                        Dim Folio = _ListaFolios.FirstOrDefault(Function(x) x.Tipo_Folio = CInt(CodigoFolio))
                        If Not Folio Is Nothing Then
                            FonteFinanciamento = Folio.Descricao_FonteFinanciamento
                            Atividade = Folio.Descricao_Atividade
                        End If

                        Dim ContaPOC_Oficial = MapeadorPOC_Oficial.GetContaPocOficial(Ano, 0, AliniaSubAlinea, FonteFinanciamento, Atividade, Nothing)

                        If ContaPOC_Oficial._CodigoConta <> "" Then
                            Dim cc = MapeadorPOC_Oficial.BuildContaPoc(Ano, ContaPOC_Oficial, FonteFinanciamento)
                            NovaContaPOC = CodigoPlanoContas & "." & cc
                        End If
                    End If
                End If

                If NovaContaPOC <> "" Then
                    If Update.Count = 100 Then
                        Query = String.Join(";", Update)
                        SQL.X(Contabilidade, Query, 600, {EmptyParam}.ToList)
                        Update.Clear()
                    End If

                    Update.Add("UPDATE M_LancamentoPOC SET ContaPOC = '" & Replace(NovaContaPOC, "'", "''") & "', ModifiedON = GETDATE(), ModifiedBY = '" & Replace(Versao, "'", "''") & "' WHERE (PK_LancamentoPOC = " & PK & ") ")
                End If
            Next

            If Update.Count > 0 Then
                Query = String.Join(";", Update)
                SQL.X(Contabilidade, Query, 600, {EmptyParam}.ToList)
            End If
        End Sub

        ''' <summary>
        ''' Renames the charge codes still starting with "252.1." after UpdateContasEncargos. This
        ''' includes those the mapper could not resolve and those with fewer than four segments. No
        ''' folio or mapper is involved, and the codes are not filtered on "#".
        ''' </summary>
        Private Sub UpdateConta252(Versao As String, Ano As Integer)

            Dim Query = ""
            Dim DicContas As New Dictionary(Of String, String)

            Query = "SELECT PK_LancamentoPOC, ContaPOC "
            Query += "FROM M_LancamentoPOC "
            ' Only codes whose second segment is exactly "1" are taken: '252.1.' does not match
            ' '252.10', '252.12', '252.11.' or the '252.<conta>#...' codes written by the charge step.
            Query += "WHERE (AnoEconomico = @Ano) AND (FK_Encargo <> 0) AND (LEN(ContaPOC) > 5) AND (LEFT(ContaPOC, 6) = '252.1.') "

            Dim dt = SQL.Q(SubsonicProviderHelpers.Contabilidade, Query, Parameter(Of Integer)("Ano", Ano))

            Dim Update As New List(Of String)

            For Each dr As DataRow In dt.Rows
                Dim PK = dr.Try("PK_LancamentoPOC", 0)
                Dim ContaPOC = dr.Try("ContaPOC", "")
                ' Only the leading "252.1." is changed, so "252.1.7.3" becomes "252.11.7.3". The
                ' result no longer starts with "252.1.", so a second run leaves it alone.
                Dim NovaContaPOC = Replace(ContaPOC, "252.1.", "252.11.", 1, 1)

                ' Never empty here, because each selected code starts with "252.1." and the
                ' replacement only lengthens it.
                If NovaContaPOC <> "" Then
                    If Update.Count = 100 Then
                        Query = String.Join(";", Update)
                        SQL.X(Contabilidade, Query, 600, {EmptyParam}.ToList)
                        Update.Clear()
                    End If

                    ' Uses the same literal escaping and batching of 100 as the other passes.
                    Update.Add("UPDATE M_LancamentoPOC SET ContaPOC = '" & Replace(NovaContaPOC, "'", "''") & "', ModifiedON = GETDATE(), ModifiedBY = '" & Replace(Versao, "'", "''") & "' WHERE (PK_LancamentoPOC = " & PK & ") ")
                End If
            Next

            If Update.Count > 0 Then
                Query = String.Join(";", Update)
                SQL.X(Contabilidade, Query, 600, {EmptyParam}.ToList)
            End If
        End Sub


        ''' <summary>
        ''' Loads the folios of one year into _ListaFolios. The inner joins mean that a folio
        ''' without a matching activity row or funding source row is not loaded, and so is never
        ''' found by the lookups.
        ''' </summary>
        Private Sub GetFolios(Ano As Integer)
            ' Cleared first, so a call for another year replaces the list instead of adding to it.
            _ListaFolios.Clear()

            Dim Query = "SELECT D_Folio.PK_Folio, D_Folio.TipoFolio, D_Folio.Descricao, D_Folio.ClassificacaoEconomica, D_Folio.Alinea, "
            Query += "D_Folio.SubAlinea, D_Folio.FK_Atividade, D_Folio.FK_FonteFinanciamento, D_Folio.FK_ColunaCaixa, D_Atividade.NumAtividade, "
            Query += "D_FonteFinanciamento.NumFonteFinanciamento "
            Query += "FROM D_Folio INNER JOIN "
            Query += "D_Atividade ON D_Folio.FK_Atividade = D_Atividade.PK_Atividade INNER JOIN "
            Query += "D_FonteFinanciamento ON D_Folio.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento "
            Query += "WHERE (D_Folio.AnoEconomico = @Ano)"

            Dim dt = SQL.Q(SubsonicProviderHelpers.Contabilidade, Query, Parameter(Of Integer)("Ano", Ano))

            For Each dr As DataRow In dt.Rows
                ' Null columns become 0 or an empty string through Try before the DTO is built.
                _ListaFolios.Add(New DTOFolio(dr.Try("PK_Folio", 0), dr.Try("TipoFolio", 0), dr.Try("Descricao", ""), dr.Try("ClassificacaoEconomica", ""), dr.Try("Alinea", ""), dr.Try("SubAlinea", ""), dr.Try("FK_Atividade", 0), dr.Try("NumAtividade", ""), dr.Try("FK_FonteFinanciamento", 0), dr.Try("NumFonteFinanciamento", ""), dr.Try("FK_ColunaCaixa", 0), "", True, 0, False))
            Next
        End Sub


        ' cria tabela D_ContasPOC_Antiga
        ' Faz backup tabela D_ContasPOC
        Public Sub CriaContasPOC_V2(Versao As String)
            Dim _Svc As New ActualizacoesService()

            Dim Query = ""

            ' The copy is made only when the archive is absent, so later runs keep the first
            ' snapshot instead of overwriting it.
            If _Svc.VerificaExisteTabela("D_ContasPOC_Antiga") = False Then
                Query = "SELECT * INTO dbo.D_ContasPOC_Antiga FROM D_ContasPOC"
                SQL.X(Contabilidade, Query, 600, {EmptyParam}.ToList)
            End If
        End Sub

        Public Sub CriaContasPOC_V3(Versao As String)
            Dim _Svc As New ActualizacoesService()

            Dim Query = ""

            ' Uses its own archive name, so this snapshot is kept separately from the one taken by
            ' CriaContasPOC_V2.
            If _Svc.VerificaExisteTabela("D_ContasPOC_Antiga_V2") = False Then
                Query = "SELECT * INTO dbo.D_ContasPOC_Antiga_V2 FROM D_ContasPOC"
                SQL.X(Contabilidade, Query, 600, {EmptyParam}.ToList)
            End If
        End Sub

        ''' <summary>
        ''' Snapshots D_ContasPOC, recreates it empty, then repoints each P_ProdutoContasPOC link to
        ''' the new account whose code equals the old code without dots. Links with no match can be
        ''' neutralised. VersaoPOC is pasted into table names, so it must be valid inside an
        ''' identifier: "V4" gives D_ContasPOC_Antiga_V4.
        ''' </summary>
        Public Sub CriaContasPOC_V_X(Versao As String, VersaoPOC As String, ApagarDaTabelaProdutos As Boolean, FicheiroContasCSV As String, Ano As Integer)
            Dim _Svc As New ActualizacoesService()

            Dim Query = ""

            ' The archive must exist before the drop, because the join below reads the old codes
            ' and keys from it. If the archive was already there, that older copy is used
            ' unchanged.
            If _Svc.VerificaExisteTabela("D_ContasPOC_Antiga_" & VersaoPOC & "") = False Then
                Query = "SELECT * INTO dbo.D_ContasPOC_Antiga_" & VersaoPOC & " FROM D_ContasPOC"
                SQL.X(Contabilidade, Query, 600, {EmptyParam}.ToList)
            End If

            ' Runs on every call, whether or not a snapshot was just taken.
            Query = "DROP TABLE D_ContasPOC "
            SQL.X(Contabilidade, Query, 600, {EmptyParam}.ToList)

            ' The new table starts its identity keys again, so the old FK_ContaPOC values in
            ' P_ProdutoContasPOC only make sense through the archive until the links are remapped
            ' below.
            Query = "CREATE TABLE [dbo].[D_ContasPOC] (PK_ContaPOC INT IDENTITY PRIMARY KEY, FK_Escola INT NULL, CodigoConta VARCHAR(255) NULL, Descricao VARCHAR(255) NULL, Ativa BIT NULL, Deleted BIT NULL, Classificacao VARCHAR(100) NULL, ClassificacaoAA VARCHAR(100) NULL, CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"
            SQL.X(Contabilidade, Query, EmptyParam)

            ' Must run before the join, which matches against whatever rows D_ContasPOC holds at
            ' this point.
            UpdateContasPOC_V2(Versao, FicheiroContasCSV, Ano)

            ' The inner join keeps only links whose FK_ContaPOC exists in the archive. Links that
            ' are absent are neither remapped nor neutralised. The left join yields a null key
            ' when no new code equals the dotless old code: "62.1.3" matches "6213".
            Query = "SELECT P_ProdutoContasPOC.PK_ProdutoContaPOC, D_ContasPOC_Antiga_" & VersaoPOC & ".CodigoConta, D_ContasPOC.PK_ContaPOC "
            Query += "FROM P_ProdutoContasPOC INNER JOIN "
            Query += "D_ContasPOC_Antiga_" & VersaoPOC & " ON P_ProdutoContasPOC.FK_ContaPOC = D_ContasPOC_Antiga_" & VersaoPOC & ".PK_ContaPOC LEFT OUTER JOIN "
            Query += "D_ContasPOC ON REPLACE(D_ContasPOC_Antiga_" & VersaoPOC & ".CodigoConta, '.', '') = D_ContasPOC.CodigoConta "

            Dim dt = SQL.Q(SubsonicProviderHelpers.Contabilidade, Query, EmptyParam)

            Dim ToDelete As New List(Of Integer)
            Dim Updates As New List(Of String)
            Dim NovasContas As New Dictionary(Of String, Integer)

            For Each dr As DataRow In dt.Rows
                Dim PK_Produto = dr.Try("PK_ProdutoContaPOC", 0)
                ' A null new key from the left join becomes 0 through Try, and 0 marks the link as
                ' unmatched.
                Dim PK_Conta = dr.Try("PK_ContaPOC", 0)

                If PK_Conta = 0 Then
                    Dim CodigoConta = dr.Try("CodigoConta", "")
                    If NovasContas.ContainsKey(CodigoConta) Then PK_Conta = NovasContas.Item(CodigoConta)
                End If

                If PK_Conta = 0 Then
                    ' Unmatched links are only collected here. They are changed below only when
                    ' ApagarDaTabelaProdutos is set.
                    ToDelete.Add(PK_Produto)
                Else
                    Query = "UPDATE P_ProdutoContasPOC SET FK_ContaPOC = " & PK_Conta & " WHERE (PK_ProdutoContaPOC = " & PK_Produto & ") "

                    ' Sends in batches of at most 100, like the posting passes.
                    If Updates.Count = 100 Then
                        SQL.X(Contabilidade, String.Join(";", Updates), 600, {EmptyParam}.ToList)
                        Updates.Clear()
                    End If

                    Updates.Add(Query)
                End If
            Next

            If Updates.Count > 0 Then SQL.X(Contabilidade, String.Join(";", Updates), 600, {EmptyParam}.ToList)

            ' Unmatched links are kept but made negative: FK_Produto 15 becomes -15 and
            ' FK_ContaPOC 8 becomes -8. Each link is its own call. When the flag is false, these
            ' rows keep their old FK_ContaPOC value.
            If ApagarDaTabelaProdutos Then
                For i = 0 To ToDelete.Count - 1
                    Query = "UPDATE P_ProdutoContasPOC SET FK_Produto = -1 * FK_Produto, FK_ContaPOC = -1 * FK_ContaPOC WHERE (PK_ProdutoContaPOC = " & ToDelete(i) & ") "
                    SQL.X(Contabilidade, Query, 600, {EmptyParam}.ToList)
                Next
            End If
        End Sub

        Public Sub UpdateContasPOC_V2(Versao As String, Ficheiro As String, Ano As Integer)
        End Sub

        ''' <summary>
        ''' Deactivates the accounts whose codes are listed in the embedded file Ficheiro, one per
        ''' line, with the code as the first ";" field. D_ContasPOC is read once into memory and
        ''' each code is looked up there. Codes repeated in the file are handled once, and codes not
        ''' found in the table are ignored.
        ''' </summary>
        Public Sub UpdateContasPOC_Inativar(Versao As String, Ficheiro As String, Ano As Integer)
            Dim Batch As New List(Of String)

            ' The text is split on CR LF. A file with LF-only line breaks stays one element, so
            ' only its first code would be read.
            Dim linhas = Strings.Split(EmbededResourceLoader.LoadEmbeddedText(Ficheiro, System.Text.Encoding.Default), vbNewLine)

            Dim Query = "SELECT * FROM D_ContasPOC"
            Dim Contas = SQL.Q(SubsonicProviderHelpers.Contabilidade, Query, EmptyParam)

            Dim lista As New List(Of String)

            For i = 0 To UBound(linhas)
                Dim v = Trim(linhas(i))
                ' Only blank lines are skipped. The code field is taken from the untrimmed line,
                ' so surrounding spaces stay part of it.
                If v = "" Then Continue For

                Dim aa = Strings.Split(linhas(i), ";")

                Dim CodigoConta = aa(0)

                ' A code that appears again later in the file is skipped, so each account gets at
                ' most one UPDATE.
                If lista.Contains(CodigoConta) Then Continue For
                lista.Add(CodigoConta)

                ' Filters the rows loaded earlier, without a database call for each line.
                Dim aConta = Contas.Select("CodigoConta = '" & CodigoConta & "'")

                If aConta.Count = 0 Then Continue For

                ' When several rows share the code, only the first one is deactivated.
                Dim PK = CInt(aConta(0)("PK_ContaPOC"))
                Query = "UPDATE D_ContasPOC SET Ativa = 0, ModifiedOn = GETDATE(), ModifiedBy = '" & Replace(Versao, "'", "''") & "' WHERE PK_ContaPOC = " & PK & ""

                ' Sends in batches of at most 100 and stamps ModifiedBy with the version label, as
                ' the other passes do.
                If Batch.Count = 100 Then
                    SQL.X(Contabilidade, String.Join(";", Batch), 600, {EmptyParam}.ToList)
                    Batch.Clear()
                End If

                Batch.Add(Query)
            Next

            If Batch.Count > 0 Then
                SQL.X(Contabilidade, String.Join(";", Batch), 600, {EmptyParam}.ToList)
            End If
        End Sub

    End Class
End Namespace
