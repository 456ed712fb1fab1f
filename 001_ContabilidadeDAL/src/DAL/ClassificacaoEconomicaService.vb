' Reads and maintains economic classifications for the accounting data layer. Seed lists come from
' semicolon-separated embedded resources. The stored ones come from D_ClassificacaoEconomica
' joined to its per-year rows in D_ClassificacaoEcAnoEc, filtered by school, economic year and the
' EmUso flag. Each method builds its own query or resource read, and the class keeps no state
' between calls. GetClassicacaoEconomicas flattens the nested dictionary from
' GetClassificacoesEconomicas, and the year-conversion methods index its output by a padded code
' string to pair keys across years. Saving writes the per-year rows in one batch before any
' zero-value budget rows that refer to newly used classifications, and CheckClassificacoes_Blocos
' repairs per-year blocks against an embedded reference list and logs each change.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data

Namespace DAL

    ''' <summary>
    ''' Declares no fields, so one instance can serve many calls, and methods can call each other
    ''' without setup.
    ''' </summary>
    Public Class ClassificacaoEconomicaService

        Sub New()
        End Sub

        ''' <summary>
        ''' Builds an in-memory seed list from the ClassifEconIniciais.csv resource without touching
        ''' the database. Each item gets key 0, only the first two code parts, and EmUso and
        ''' ClassifAA both False.
        ''' </summary>
        Public Function GetClassificacoesEconomicasIniciais() As List(Of DTOClassificacaoEconomica)
            Dim L As New List(Of DTOClassificacaoEconomica)

            ' The split is on CR+LF only, so a resource whose lines end in a bare LF would come
            ' through as one long line. The text is decoded with the system default code page.
            Dim strLinhas() As String = Split(EmbededResourceLoader.LoadEmbeddedText("ClassifEconIniciais.csv", System.Text.Encoding.Default), vbCrLf)

            ' The loop stops one short of the last split element. With a resource ending in CR+LF
            ' that element is the empty string after the final break.
            For i As Integer = 0 To UBound(strLinhas) - 1

                ' Whitespace-only lines are skipped. Any other line must hold at least three
                ' fields, or indexing strLinha raises IndexOutOfRangeException.
                If Trim(strLinhas(i)) <> "" Then
                    Dim strLinha() As String = Split(strLinhas(i), ";")

                    Dim Classif1 As String = strLinha(0)
                    Dim Classif2 As String = strLinha(1)
                    Dim Clasf3 As String = strLinha(2)

                    Dim ClasseEconomica As String = Classif1 + "." + Classif2
                    ' The third field goes into the eighth argument, the description slot used by
                    ' the other constructors here. The Classif3, Alinea, SubAlinea and Bloco slots
                    ' stay empty.
                    L.Add(New DTOClassificacaoEconomica(0, Classif1, Classif2, "", ClasseEconomica, "", "", Clasf3, "", False, False))
                End If
            Next

            Return L
        End Function

        ''' <summary>
        ''' Reads the fuller ClassifEcon_2017.csv resource, whose lines carry seven fields:
        ''' Classif1, Classif2, Classif3, Alinea, SubAlinea, description and block. Items get key 0,
        ''' EmUso True and ClassifAA False.
        ''' </summary>
        Public Function GetClassificacoesEconomicas_2017() As List(Of DTOClassificacaoEconomica)
            Dim L As New List(Of DTOClassificacaoEconomica)

            ' Same CR+LF split and default encoding as the initial list, so the same line-ending
            ' rule applies.
            Dim strLinhas() As String = Split(EmbededResourceLoader.LoadEmbeddedText("ClassifEcon_2017.csv", System.Text.Encoding.Default), vbCrLf)

            For i As Integer = 0 To UBound(strLinhas) - 1

                ' A non-blank line with fewer than seven fields fails at the index reads below.
                If Trim(strLinhas(i)) <> "" Then
                    Dim strLinha() As String = Split(strLinhas(i), ";")

                    Dim Classif1 As String = strLinha(0)
                    Dim Classif2 As String = strLinha(1)
                    Dim Clasf3 As String = strLinha(2)
                    Dim Alinea As String = strLinha(3)
                    Dim SubAlinea As String = strLinha(4)

                    ' The code joins only the first three parts, so Alinea and SubAlinea stay
                    ' separate. The fields 02;02;09;A0;09 give "02.02.09", with "A0" and "09"
                    ' stored apart.
                    Dim Classificacao As String = Classif1 + "." + Classif2 + "." + Clasf3

                    Dim Descricao As String = strLinha(5)
                    Dim Bloco As String = strLinha(6)
                    ' The block from the file is kept and EmUso is set True for every item,
                    ' whatever the block holds.
                    L.Add(New DTOClassificacaoEconomica(0, Classif1, Classif2, Clasf3, Classificacao, Alinea, SubAlinea, Descricao, Bloco, True, False))
                End If
            Next

            Return L
        End Function

        ''' <summary>
        ''' Returns the keys of every classification whose description equals "Parque Escolar"
        ''' exactly, across all schools and years, since the query has no other filter.
        ''' </summary>
        Public Function GetPkClassifEconomicaParqueEscolar() As List(Of Integer)
            Dim sql = DB.Select(D_ClassificacaoEconomica.Columns.PK_ClassificacaoEconomica) _
                                  .From(D_ClassificacaoEconomica.Schema) _
                                  .Where(D_ClassificacaoEconomica.Columns.Descricao).IsEqualTo("Parque Escolar")

            Dim ds = sql.ExecuteDataSet

            ' The key values are read from the first result table's PK_ClassificacaoEconomica
            ' column through the Distinct extension and returned as a list.
            Return ds.Tables(0).Distinct(Of Integer)("PK_ClassificacaoEconomica").ToList()
        End Function

        ''' <summary>
        ''' Lists the in-use classifications of one school and year for budgeting, ordered by block
        ''' and then by code. Classifications flagged ClassifAA are left out.
        ''' </summary>
        Public Function GetClassificacoesEconomicasParaOrcamento(IDEscola As Integer, AnoEconomico As Integer) As List(Of DTOClassificacaoEconomica)
            Dim L = New List(Of DTOClassificacaoEconomica)
            ' The inner join keeps only classifications that have a per-year row. The EmUso <> 0
            ' and AnoEconomico filters both apply to that per-year row, not to the classification
            ' itself.
            Dim DS = DB.Select(D_ClassificacaoEconomica.Columns.PK_ClassificacaoEconomica,
                                D_ClassificacaoEconomica.Columns.Classif1,
                                D_ClassificacaoEconomica.Columns.Classif2,
                                D_ClassificacaoEconomica.Columns.Classif3,
                                D_ClassificacaoEconomica.Columns.Classificacao,
                                D_ClassificacaoEconomica.Columns.Alinea,
                                D_ClassificacaoEconomica.Columns.SubAlinea,
                                D_ClassificacaoEconomica.Columns.Descricao,
                                D_ClassificacaoEcAnoEc.Columns.Bloco,
                                D_ClassificacaoEcAnoEc.Columns.EmUso,
                                D_ClassificacaoEconomica.Columns.ClassifAA) _
                                .From(D_ClassificacaoEconomica.Schema) _
                                .InnerJoin(D_ClassificacaoEcAnoEc.FK_Classificacao_EconomicaColumn, D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn) _
                                .Where(D_ClassificacaoEconomica.Columns.FK_Escola).IsEqualTo(IDEscola) _
                                .And(D_ClassificacaoEcAnoEc.Columns.EmUso).IsNotEqualTo(0) _
                                .And(D_ClassificacaoEcAnoEc.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                                .OrderAsc(D_ClassificacaoEcAnoEc.Columns.Bloco) _
                                .OrderAsc(D_ClassificacaoEconomica.Columns.Classificacao) _
                                .ExecuteDataSet()

            For Each DR As DataRow In DS.Tables(0).Rows
                ' ClassifAA is read through Try with False as the fallback, so the skip test below
                ' gets a Boolean even where the column value is missing.
                Dim clAA As Boolean = DR.Try(D_ClassificacaoEconomica.Columns.ClassifAA, False)
                ' Rows flagged ClassifAA are dropped here, so every DTO this method returns
                ' carries clAA False.
                If clAA Then
                    Continue For
                End If
                ' The row values are passed as Object and converted to the constructor's parameter
                ' types by Visual Basic's late conversion. A column value that cannot convert
                ' raises at this call.
                L.Add(New DTOClassificacaoEconomica(DR("PK_ClassificacaoEconomica"),
                                                    DR("Classif1"),
                                                    DR("Classif2"),
                                                    DR("Classif3"),
                                                    DR("Classificacao"),
                                                    DR("Alinea"),
                                                    DR("SubAlinea"),
                                                    DR("Descricao"),
                                                    DR("Bloco"),
                                                    DR("EmUso"),
                                                    clAA
                                                    ))
            Next

            Return L
        End Function

        ''' <summary>
        ''' Lists the in-use classifications of a school and year that fit one folio. Which rows are
        ''' kept depends on the year and on two fields of the folio record, so every row follows the
        ''' same branch.
        ''' </summary>
        Public Function GetClassificacoesEconomicasDoFolio(IDEscola As Integer, IDFolio As Integer, AnoEconomico As Integer) As List(Of DTOClassificacaoEconomica)
            Dim L = New List(Of DTOClassificacaoEconomica)
            Dim DS = New DataSet

            ' The folio record is loaded once before the loop. Its FK_RubricaDaContabilidade and
            ' ClassificacaoEconomica are then read for each row without further loads.
            Dim dFolio As New D_Folio(IDFolio)

            ' Same join and filters as the budgeting list, but ordered only by code, and ClassifAA
            ' rows are not removed.
            DS = DB.Select(D_ClassificacaoEconomica.Columns.PK_ClassificacaoEconomica,
                                D_ClassificacaoEconomica.Columns.Classif1,
                                D_ClassificacaoEconomica.Columns.Classif2,
                                D_ClassificacaoEconomica.Columns.Classif3,
                                D_ClassificacaoEconomica.Columns.Classificacao,
                                D_ClassificacaoEconomica.Columns.Alinea,
                                D_ClassificacaoEconomica.Columns.SubAlinea,
                                D_ClassificacaoEconomica.Columns.Descricao,
                                D_ClassificacaoEcAnoEc.Columns.Bloco,
                                D_ClassificacaoEcAnoEc.Columns.EmUso,
                                D_ClassificacaoEconomica.Columns.ClassifAA) _
                                .From(D_ClassificacaoEconomica.Schema) _
                                .InnerJoin(D_ClassificacaoEcAnoEc.FK_Classificacao_EconomicaColumn, D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn) _
                                .Where(D_ClassificacaoEconomica.Columns.FK_Escola).IsEqualTo(IDEscola) _
                                .And(D_ClassificacaoEcAnoEc.Columns.EmUso).IsNotEqualTo(0) _
                                .And(D_ClassificacaoEcAnoEc.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                                .OrderAsc(D_ClassificacaoEconomica.Columns.Classificacao) _
                                .ExecuteDataSet()

            ' ClassifAA is carried into the DTO here rather than used as a filter, so the returned
            ' list can mix both kinds.
            For Each DR As DataRow In DS.Tables(0).Rows
                Dim clAA As Boolean = DR.Try(D_ClassificacaoEconomica.Columns.ClassifAA, False)
                ' From 2023 on, a folio whose FK_RubricaDaContabilidade is 0 accepts every row.
                ' For example, year 2024 with FK 0 keeps all rows, while year 2022 or a non-zero
                ' FK falls to the Classif1 test below.
                If AnoEconomico >= 2023 AndAlso (dFolio.FK_RubricaDaContabilidade = 0) Then
                    'Sprint 344
                    'Estão a ser utilizadas todas as classificações económicas.
                    L.Add(New DTOClassificacaoEconomica(DR("PK_ClassificacaoEconomica"),
                                                        DR("Classif1"),
                                                        DR("Classif2"),
                                                        DR("Classif3"),
                                                        DR("Classificacao"),
                                                        DR("Alinea"),
                                                        DR("SubAlinea"),
                                                        DR("Descricao"),
                                                        DR("Bloco"),
                                                        DR("EmUso"),
                                                        clAA
                                                    ))
                Else
                    ' When the folio code is one of these three, only classifications with a
                    ' numeric Classif1 below 7 are kept. For any other folio code, only those with
                    ' Classif1 of 7 or more are kept. CInt raises on a Classif1 that is not a
                    ' number.
                    If ({"06.02.03", "04.03.01", "04.05.01"}).Contains(dFolio.ClassificacaoEconomica) Then
                        'No caso de movimentações de investimento, apenas é possível selecionar as classificações com a Classif1 <7. as que têm Classif1 >= 7 ficaram definitivamente como sendo da Despesa o que pode ser feito.
                        If CInt(DR("Classif1")) < 7 Then
                            ' Example: a row with Classif1 "06" gives CInt 6, so it is kept for a
                            ' folio coded "04.03.01". A row with "07" is not kept here.
                            L.Add(New DTOClassificacaoEconomica(DR("PK_ClassificacaoEconomica"),
                                                        DR("Classif1"),
                                                        DR("Classif2"),
                                                        DR("Classif3"),
                                                        DR("Classificacao"),
                                                        DR("Alinea"),
                                                        DR("SubAlinea"),
                                                        DR("Descricao"),
                                                        DR("Bloco"),
                                                        DR("EmUso"),
                                                        clAA
                                                    ))
                        End If
                    Else
                        'No caso de movimentações que NÃO sejam de investimento, apenas é possível selecionar as classificações com a Classif1 >7. as que têm Classif1 <7 ficaram definitivamente como sendo de investimento o que não pode ser desfeito.
                        If CInt(DR("Classif1")) >= 7 Then
                            ' Example: a row with Classif1 "07" gives CInt 7, so it is kept for a
                            ' folio coded "02.01.21" but not for the three codes listed above.
                            L.Add(New DTOClassificacaoEconomica(DR("PK_ClassificacaoEconomica"),
                                                            DR("Classif1"),
                                                            DR("Classif2"),
                                                            DR("Classif3"),
                                                            DR("Classificacao"),
                                                            DR("Alinea"),
                                                            DR("SubAlinea"),
                                                            DR("Descricao"),
                                                            DR("Bloco"),
                                                            DR("EmUso"),
                                                            clAA
                                                        ))
                        End If
                    End If


                End If


            Next

            Return L
        End Function

        ''' <summary>
        ''' Lists every in-use classification of a school and year ordered by code. Unlike the
        ''' budgeting list, ClassifAA rows are kept.
        ''' </summary>
        Public Function GetClassificacoesEconomicasParaReqSemProdutos(IDEscola As Integer, AnoEconomico As Integer) As List(Of DTOClassificacaoEconomica)
            Dim L = New List(Of DTOClassificacaoEconomica)
            Dim DS = New DataSet
            DS = DB.Select(D_ClassificacaoEconomica.Columns.PK_ClassificacaoEconomica,
                                D_ClassificacaoEconomica.Columns.Classif1,
                                D_ClassificacaoEconomica.Columns.Classif2,
                                D_ClassificacaoEconomica.Columns.Classif3,
                                D_ClassificacaoEconomica.Columns.Classificacao,
                                D_ClassificacaoEconomica.Columns.Alinea,
                                D_ClassificacaoEconomica.Columns.SubAlinea,
                                D_ClassificacaoEconomica.Columns.Descricao,
                                D_ClassificacaoEcAnoEc.Columns.Bloco,
                                D_ClassificacaoEcAnoEc.Columns.EmUso,
                                D_ClassificacaoEconomica.Columns.ClassifAA) _
                                .From(D_ClassificacaoEconomica.Schema) _
                                .InnerJoin(D_ClassificacaoEcAnoEc.FK_Classificacao_EconomicaColumn, D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn) _
                                .Where(D_ClassificacaoEconomica.Columns.FK_Escola).IsEqualTo(IDEscola) _
                                .And(D_ClassificacaoEcAnoEc.Columns.EmUso).IsNotEqualTo(0) _
                                .And(D_ClassificacaoEcAnoEc.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                                .OrderAsc(D_ClassificacaoEconomica.Columns.Classificacao) _
                                .ExecuteDataSet()

            ' No row is skipped here. Each row in the result table produces one DTO.
            For Each DR As DataRow In DS.Tables(0).Rows
                Dim clAA = DR.Try(D_ClassificacaoEconomica.Columns.ClassifAA, False)
                L.Add(New DTOClassificacaoEconomica(DR("PK_ClassificacaoEconomica"),
                                                    DR("Classif1"),
                                                    DR("Classif2"),
                                                    DR("Classif3"),
                                                    DR("Classificacao"),
                                                    DR("Alinea"),
                                                    DR("SubAlinea"),
                                                    DR("Descricao"),
                                                    DR("Bloco"),
                                                    DR("EmUso"),
                                                    clAA
                                                    ))
            Next

            Return L
        End Function

        ''' <summary>
        ''' Flattens the nested dictionary into one list and keeps only entries with a non-blank
        ''' block. Because the dictionary query has no EmUso filter, entries not in use but holding
        ''' a block are still returned.
        ''' </summary>
        Public Function GetClassicacaoEconomicas(IDEscola As Integer, AnoEconomico As Integer) As List(Of DTOClassificacaoEconomica)
            Dim l = New List(Of DTOClassificacaoEconomica)
            ' The nested dictionary groups by Classif1 and then Classif2, so the flat list follows
            ' that grouping as the dictionaries enumerate it.
            Dim dictClassif = GetClassificacoesEconomicas(IDEscola, AnoEconomico)
            For Each kvp In dictClassif
                For Each kvp1 In kvp.Value
                    For Each r In kvp1.Value
                        ' The dictionary builder sets Bloco to "" when the stored block is null or
                        ' only spaces, so those entries fail this test and are dropped.
                        If r.Classif_Bloco.Trim() = "" Then
                            'Não carrega os regsitos sem blocos...
                        Else
                            ' Each DTO is rebuilt from the stored entry's properties rather than
                            ' reused, so the returned list does not share objects with the
                            ' dictionary.
                            l.Add(New DTOClassificacaoEconomica(r.PK_ClassificacaoEconomica, r.Classif_1Parte, r.Classif_2Parte, r.Classif_3Parte, r.Classificacao_Economica, r.Classif_Alinea, r.Classif_SubAlinea, r.Classif_Descricao, r.Classif_Bloco, r.Em_Uso, r.ClassifAA))
                        End If

                    Next
                Next
            Next
            Return l
        End Function

        ''' <summary>
        ''' Dicionário que organiza por Classif_1Parte => Dicionário q organiza por Classif_2Parte => Lista de classif económicas  
        ''' </summary>
        ''' <param name="IDEscola"></param>
        ''' <param name="AnoEconomico"></param>
        ''' <returns></returns>
        ''' <remarks>A estrutura desta lista consegue-se obter da seguinte forma: Dicionário q organiza por Classif_1Parte => Dicionário q organiza por Classif_2Parte => Lista de classif económicas</remarks>
        Public Function GetClassificacoesEconomicas(IDEscola As Integer, AnoEconomico As Integer) As Dictionary(Of String, Dictionary(Of String, List(Of DTOClassificacaoEconomica)))
            ' Joins every per-year row of the school and year, in use or not, ordered by code. The
            ' EmUso value is carried into each DTO instead of filtering.
            Dim DSClassificacoes = DB.Select(D_ClassificacaoEconomica.Columns.PK_ClassificacaoEconomica,
                                                D_ClassificacaoEconomica.Columns.Classif1,
                                                D_ClassificacaoEconomica.Columns.Classif2,
                                                D_ClassificacaoEconomica.Columns.Classif3,
                                                D_ClassificacaoEconomica.Columns.Classificacao,
                                                D_ClassificacaoEconomica.Columns.Alinea,
                                                D_ClassificacaoEconomica.Columns.SubAlinea,
                                                D_ClassificacaoEconomica.Columns.Descricao,
                                                D_ClassificacaoEcAnoEc.Columns.Bloco,
                                                D_ClassificacaoEcAnoEc.Columns.EmUso,
                                                D_ClassificacaoEconomica.Columns.ClassifAA) _
                                                .From(D_ClassificacaoEconomica.Schema) _
                                                .InnerJoin(D_ClassificacaoEcAnoEc.FK_Classificacao_EconomicaColumn, D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn) _
                                                .Where(D_ClassificacaoEconomica.Columns.FK_Escola).IsEqualTo(IDEscola) _
                                                .And(D_ClassificacaoEcAnoEc.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                                                .OrderAsc(D_ClassificacaoEconomica.Columns.Classificacao) _
                                                .ExecuteDataSet
            ' Gathers the Classif1 values through the Distinct extension, and these become the
            ' outer dictionary keys.
            Dim L_Classif1 As List(Of String) = DSClassificacoes.Tables(0).Distinct(Of String)("Classif1").ToList
            Dim L_Classif2 As List(Of String)

            Dim dictMaster = New Dictionary(Of String, Dictionary(Of String, List(Of DTOClassificacaoEconomica)))

            For i = 0 To L_Classif1.Count - 1
                ' Every Classif1 value came from this same table, so the filter always matches at
                ' least one row and CopyToDataTable never receives an empty set. Values are placed
                ' inside quotes in the filter expression.
                L_Classif2 = DSClassificacoes.Tables(0).Select("Classif1 = '" & L_Classif1(i) & "'").CopyToDataTable.Distinct(Of String)("Classif2").ToList

                ' Each Classif1 gets its own inner dictionary keyed by Classif2. For example,
                ' codes 02.01.21, 02.01.18 and 02.02.12 give {"02": {"01": [two entries], "02":
                ' [one entry]}}.
                Dim DicTemp = New Dictionary(Of String, List(Of DTOClassificacaoEconomica))

                For j = 0 To L_Classif2.Count - 1
                    Dim LTemp = New List(Of DTOClassificacaoEconomica)
                    ' Selects the rows for one Classif1 and Classif2 pair. Every pair built above
                    ' has at least one row here.
                    For Each DR As DataRow In DSClassificacoes.Tables(0).Select("Classif1 = '" & L_Classif1(i) & "' AND Classif2 = '" & L_Classif2(j) & "'")
                        Dim clAA As Boolean = DR.Try(D_ClassificacaoEconomica.Columns.ClassifAA, False)
                        ' Bloco becomes "" when the column is DBNull or only spaces. Otherwise the
                        ' stored text is kept untrimmed, so " B1 " stays " B1 " while "   "
                        ' becomes "".
                        Dim bloco As String = ""
                        If DR("Bloco") IsNot DBNull.Value Then
                            If Trim(DR.Try(Of String)("Bloco", "")) <> "" Then
                                bloco = DR.Try(Of String)("Bloco", "")
                            End If
                        End If
                        LTemp.Add(New DTOClassificacaoEconomica(DR("PK_ClassificacaoEconomica"),
                                                                DR("Classif1"),
                                                                DR("Classif2"),
                                                                DR("Classif3"),
                                                                DR("Classificacao"),
                                                                DR("Alinea"),
                                                                DR("SubAlinea"),
                                                                DR("Descricao"),
                                                                bloco,
                                                                DR("EmUso"),
                                                                clAA
                                                                ))
                    Next
                    ' Dictionary.Add raises on a repeated key. The keys come from distinct value
                    ' lists, so each Add here gets a new key.
                    DicTemp.Add(L_Classif2(j), LTemp)
                Next
                ' The outer Add is keyed by the same distinct Classif1 list, so it also never
                ' meets a key twice.
                dictMaster.Add(L_Classif1(i), DicTemp)
            Next
            Return dictMaster
        End Function

        ''' <summary>
        ''' Dicionário que organiza por Classif_1Parte => Dicionário q organiza por Classif_2Parte => Lista de classif económicas  
        ''' </summary>
        ''' <param name="IDEscola"></param>
        ''' <param name="AnoEconomico"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetClassificacoesEconomicas_SoAtivas(IDEscola As Integer, AnoEconomico As Integer) As Dictionary(Of String, Dictionary(Of String, List(Of DTOClassificacaoEconomica)))
            ' Builds the same nested Classif1 then Classif2 structure as
            ' GetClassificacoesEconomicas, but the query adds EmUso <> 0, so only in-use per-year
            ' rows reach the dictionaries.
            Dim DSClassificacoes = DB.Select(D_ClassificacaoEconomica.Columns.PK_ClassificacaoEconomica,
                                                D_ClassificacaoEconomica.Columns.Classif1,
                                                D_ClassificacaoEconomica.Columns.Classif2,
                                                D_ClassificacaoEconomica.Columns.Classif3,
                                                D_ClassificacaoEconomica.Columns.Classificacao,
                                                D_ClassificacaoEconomica.Columns.Alinea,
                                                D_ClassificacaoEconomica.Columns.SubAlinea,
                                                D_ClassificacaoEconomica.Columns.Descricao,
                                                D_ClassificacaoEcAnoEc.Columns.Bloco,
                                                D_ClassificacaoEcAnoEc.Columns.EmUso,
                                                D_ClassificacaoEconomica.Columns.ClassifAA) _
                                                .From(D_ClassificacaoEconomica.Schema) _
                                                .InnerJoin(D_ClassificacaoEcAnoEc.FK_Classificacao_EconomicaColumn, D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn) _
                                                .Where(D_ClassificacaoEconomica.Columns.FK_Escola).IsEqualTo(IDEscola) _
                                                .And(D_ClassificacaoEcAnoEc.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                                                .And(D_ClassificacaoEcAnoEc.Columns.EmUso).IsNotEqualTo(0) _
                                                .OrderAsc(D_ClassificacaoEconomica.Columns.Classificacao) _
                                                .ExecuteDataSet
            Dim L_Classif1 As List(Of String) = DSClassificacoes.Tables(0).Distinct(Of String)("Classif1").ToList
            Dim L_Classif2 As List(Of String)

            Dim dictMaster = New Dictionary(Of String, Dictionary(Of String, List(Of DTOClassificacaoEconomica)))

            For i = 0 To L_Classif1.Count - 1
                ' Same grouping as the full version. Each Classif1 key comes from the filtered
                ' table, so CopyToDataTable again always gets rows.
                L_Classif2 = DSClassificacoes.Tables(0).Select("Classif1 = '" & L_Classif1(i) & "'").CopyToDataTable.Distinct(Of String)("Classif2").ToList

                Dim DicTemp = New Dictionary(Of String, List(Of DTOClassificacaoEconomica))

                For j = 0 To L_Classif2.Count - 1
                    Dim LTemp = New List(Of DTOClassificacaoEconomica)
                    For Each DR As DataRow In DSClassificacoes.Tables(0).Select("Classif1 = '" & L_Classif1(i) & "' AND Classif2 = '" & L_Classif2(j) & "'")
                        Dim clAA As Boolean = DR.Try(D_ClassificacaoEconomica.Columns.ClassifAA, False)
                        Dim bloco As String = ""
                        ' Same block rule as the full version: DBNull or whitespace-only becomes
                        ' "", and other text is kept as stored.
                        If DR("Bloco") IsNot DBNull.Value Then
                            If Trim(DR.Try(Of String)("Bloco", "")) <> "" Then
                                bloco = DR.Try(Of String)("Bloco", "")
                            End If
                        End If
                        LTemp.Add(New DTOClassificacaoEconomica(DR("PK_ClassificacaoEconomica"),
                                                                DR("Classif1"),
                                                                DR("Classif2"),
                                                                DR("Classif3"),
                                                                DR("Classificacao"),
                                                                DR("Alinea"),
                                                                DR("SubAlinea"),
                                                                DR("Descricao"),
                                                                bloco,
                                                                DR("EmUso"),
                                                                clAA
                                                                ))
                    Next
                    DicTemp.Add(L_Classif2(j), LTemp)
                Next
                dictMaster.Add(L_Classif1(i), DicTemp)
            Next
            Return dictMaster
        End Function

        ''' <summary>
        ''' Returns the in-use classifications of a school and year as a flat list ordered by code,
        ''' without grouping and without removing ClassifAA rows.
        ''' </summary>
        Public Function GetClassificacoesEconomicas_EmUso(IDEscola As Integer, AnoEconomico As Integer) As List(Of DTOClassificacaoEconomica)
            Dim L = New List(Of DTOClassificacaoEconomica)
            Dim dt = DB.Select(D_ClassificacaoEconomica.Columns.PK_ClassificacaoEconomica,
                                D_ClassificacaoEconomica.Columns.Classif1,
                                D_ClassificacaoEconomica.Columns.Classif2,
                                D_ClassificacaoEconomica.Columns.Classif3,
                                D_ClassificacaoEconomica.Columns.Classificacao,
                                D_ClassificacaoEconomica.Columns.Alinea,
                                D_ClassificacaoEconomica.Columns.SubAlinea,
                                D_ClassificacaoEconomica.Columns.Descricao,
                                D_ClassificacaoEcAnoEc.Columns.Bloco,
                                D_ClassificacaoEcAnoEc.Columns.EmUso,
                                D_ClassificacaoEconomica.Columns.ClassifAA) _
                                .From(D_ClassificacaoEconomica.Schema) _
                                .InnerJoin(D_ClassificacaoEcAnoEc.FK_Classificacao_EconomicaColumn, D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn) _
                                .Where(D_ClassificacaoEconomica.Columns.FK_Escola).IsEqualTo(IDEscola) _
                                .And(D_ClassificacaoEcAnoEc.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                                .And(D_ClassificacaoEcAnoEc.Columns.EmUso).IsNotEqualTo(0) _
                                .OrderAsc(D_ClassificacaoEconomica.Columns.Classificacao) _
                                .ExecuteDataSet.Tables(0)

            For Each DR As DataRow In dt.Rows
                Dim clAA As Boolean = DR.Try(D_ClassificacaoEconomica.Columns.ClassifAA, False)
                ' Here Bloco is read through Try with "" as fallback and is not trimmed. A block
                ' of spaces therefore stays as spaces, unlike in the dictionary builders.
                L.Add(New DTOClassificacaoEconomica(DR("PK_ClassificacaoEconomica"),
                                                    DR("Classif1"),
                                                    DR("Classif2"),
                                                    DR("Classif3"),
                                                    DR("Classificacao"),
                                                    DR("Alinea"),
                                                    DR("SubAlinea"),
                                                    DR("Descricao"),
                                                    DR.Try(Of String)("Bloco", ""),
                                                    DR("EmUso"),
                                                    clAA
                                                    ))
            Next
            Return L
        End Function

        ''' <summary>
        ''' Loads classifications by key through the per-year join with no school or year filter. A
        ''' classification with per-year rows in three years therefore appears three times, each
        ''' copy with that year's block and EmUso.
        ''' </summary>
        Public Function GetClassificacoesEconomicas(Lpks As List(Of Integer)) As List(Of DTOClassificacaoEconomica)
            Dim L = New List(Of DTOClassificacaoEconomica)
            Dim dt = New DataSet
            ' An empty key list returns before any query is built, so the IN clause below always
            ' has at least one value.
            If Lpks.Count = 0 Then
                Return L
            End If

            dt = DB.Select(D_ClassificacaoEconomica.Columns.PK_ClassificacaoEconomica,
                                D_ClassificacaoEconomica.Columns.Classif1,
                                D_ClassificacaoEconomica.Columns.Classif2,
                                D_ClassificacaoEconomica.Columns.Classif3,
                                D_ClassificacaoEconomica.Columns.Classificacao,
                                D_ClassificacaoEconomica.Columns.Alinea,
                                D_ClassificacaoEconomica.Columns.SubAlinea,
                                D_ClassificacaoEconomica.Columns.Descricao,
                                D_ClassificacaoEcAnoEc.Columns.Bloco,
                                D_ClassificacaoEcAnoEc.Columns.EmUso,
                                D_ClassificacaoEconomica.Columns.ClassifAA) _
                                .From(D_ClassificacaoEconomica.Schema) _
                                .InnerJoin(D_ClassificacaoEcAnoEc.FK_Classificacao_EconomicaColumn, D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn) _
                                .Where(D_ClassificacaoEconomica.Columns.PK_ClassificacaoEconomica).In(Lpks) _
                                .OrderAsc(D_ClassificacaoEconomica.Columns.Classificacao) _
                                .ExecuteDataSet()


            ' Every column is read through Try with a typed fallback (0, "" or False), so the DTO
            ' constructor receives values of the declared types.
            For Each DR As DataRow In dt.Tables(0).Rows
                Dim clAA As Boolean = DR.Try(D_ClassificacaoEconomica.Columns.ClassifAA, False)
                L.Add(New DTOClassificacaoEconomica(DR.Try(Of Integer)("PK_ClassificacaoEconomica", 0),
                                                    DR.Try(Of String)("Classif1", ""),
                                                    DR.Try(Of String)("Classif2", ""),
                                                    DR.Try(Of String)("Classif3", ""),
                                                    DR.Try(Of String)("Classificacao", ""),
                                                    DR.Try(Of String)("Alinea", ""),
                                                    DR.Try(Of String)("SubAlinea", ""),
                                                    DR.Try(Of String)("Descricao", ""),
                                                    DR.Try(Of String)("Bloco", ""),
                                                    DR.Try(Of Boolean)("EmUso", False),
                                                    clAA
                                                    ))
            Next

            Return L
        End Function

        ''' <summary>
        ''' Sprint 126 - Na class SenderExcelFiles os ficheiros dos pedidos ao RenovaWS estão incorrectos, pois esta foram construídos tendo por base as classificações económicas da 1a e 2a parte desta class. Para rectificar esses ficheiros criou-se esta função.
        ''' </summary>
        ''' <returns></returns>
        Public Function GetClassificacoesEconomicas() As List(Of DTOClassificacaoEconomica)
            ' Lists each classification that has at least one per-year row, across all schools.
            ' Block and EmUso are fixed to "" and False because the per-year columns are not
            ' selected.
            Dim L = New List(Of DTOClassificacaoEconomica)
            Dim DS = New DataSet
            ' DISTINCT is prefixed to the first column name, so the statement begins SELECT
            ' DISTINCT. Since no per-year column is selected, the several year rows of one
            ' classification collapse into one result row.
            DS = DB.Select("DISTINCT " & D_ClassificacaoEconomica.Columns.PK_ClassificacaoEconomica,
                                D_ClassificacaoEconomica.Columns.Classif1,
                                D_ClassificacaoEconomica.Columns.Classif2,
                                D_ClassificacaoEconomica.Columns.Classif3,
                                D_ClassificacaoEconomica.Columns.Classificacao,
                                D_ClassificacaoEconomica.Columns.Alinea,
                                D_ClassificacaoEconomica.Columns.SubAlinea,
                                D_ClassificacaoEconomica.Columns.Descricao,
                                D_ClassificacaoEconomica.Columns.ClassifAA) _
                                .From(D_ClassificacaoEconomica.Schema) _
                                .InnerJoin(D_ClassificacaoEcAnoEc.FK_Classificacao_EconomicaColumn, D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn) _
                                .OrderAsc(D_ClassificacaoEconomica.Columns.Classificacao) _
                                .ExecuteDataSet()

            For Each DR As DataRow In DS.Tables(0).Rows
                Dim clAA As Boolean = DR.Try(D_ClassificacaoEconomica.Columns.ClassifAA, False)
                L.Add(New DTOClassificacaoEconomica(DR.Try(Of Integer)("PK_ClassificacaoEconomica", 0),
                                                    DR.Try(Of String)("Classif1", ""),
                                                    DR.Try(Of String)("Classif2", ""),
                                                    DR.Try(Of String)("Classif3", ""),
                                                    DR.Try(Of String)("Classificacao", ""),
                                                    DR.Try(Of String)("Alinea", ""),
                                                    DR.Try(Of String)("SubAlinea", ""),
                                                    DR.Try(Of String)("Descricao", ""),
                                                    "",
                                                    False,
                                                    clAA
                                                    ))
            Next

            Return L
        End Function

        ''' <summary>
        ''' Creates or updates a classification record from its parts and returns its key after
        ''' saving. Callers that need the record tied to a year must also save a per-year row, for
        ''' example with SaveClassifAnoEcon.
        ''' </summary>
        Public Function SaveclassifEconomica(PKClassif As Integer, Classif1 As String, Classif2 As String, Classif3 As String, Alinea As String, SubAlinea As String, Descricao As String, UtilizadorLOG As String, classifAA As Boolean) As Integer
            Dim QC As New D_ClassificacaoEconomica(PKClassif)

            QC.Classif1 = Classif1
            QC.Classif2 = Classif2
            QC.Classif3 = Classif3
            ' The code is Classif1.Classif2, then the first two characters of Classif3, then the
            ' first character of Alinea unless that character is "0". So "02","02","09","A0" gives
            ' "02.02.09A", and Alinea "00" gives "02.02.09". An empty Alinea gives "" from Left,
            ' which is not "0", so nothing is added.
            QC.Classificacao = Classif1 & "." & Classif2 & "." & Left(Classif3, 2) & If(Left(Alinea, 1) = "0", "", Left(Alinea, 1))
            QC.Alinea = Alinea
            QC.SubAlinea = SubAlinea
            QC.Descricao = Descricao
            ' Every record saved here gets FK_Escola 1, whatever school the caller works with.
            QC.FK_Escola = 1
            QC.ClassifAA = classifAA

            ' The key is read from the record after Save, so a record created by this call returns
            ' its stored key.
            QC.Save(UtilizadorLOG)

            Return QC.PK_ClassificacaoEconomica
        End Function

        ''' <summary>
        ''' Writes one per-year row with the given block and EmUso as two separate values. The batch
        ''' save below instead derives EmUso from the block.
        ''' </summary>
        Public Sub SaveClassifAnoEcon(PKclassifAnoEcon As Integer, FKClassif As Integer, Ano As Integer, Bloco As String, EmUso As Boolean, UtilizadorLog As String)
            Dim QCTrab As New D_ClassificacaoEcAnoEc(PKclassifAnoEcon)

            QCTrab.FK_Classificacao_Economica = FKClassif
            QCTrab.AnoEconomico = Ano
            QCTrab.Bloco = Bloco
            QCTrab.EmUso = EmUso

            QCTrab.Save(UtilizadorLog)
        End Sub

        ''' <summary>
        ''' Saves the per-year rows for a list of classifications of one school and year. It then
        ''' adds zero-value budget rows for each classification that has just become in use, and
        ''' optionally lets OrcamentoService clean the budgets. The steps run in that order, so
        ''' budget rows are only added after the per-year rows are saved.
        ''' </summary>
        Public Sub SaveClassificacaoEconomica(Ldto As List(Of DTOClassificacaoEconomica), IDEscola As Integer, AnoEconomico As Integer, RectificaOrcamentos As Boolean, EnderecoIP As String, Utilizador As String, LogUtilizadorIP As String)
            Dim ListaNova As New List(Of DTOClassificacaoEconomica)

            Dim QCPa As New D_ClassificacaoEcAnoEcCollection

            ' Loads every per-year key of the school and year once, so each DTO below is matched
            ' in memory instead of by one query per item.
            Dim DSCPankClassificacaoAO = DB.Select(D_ClassificacaoEcAnoEc.Columns.PK_ClassificacaoEcAnoEc,
                                                      D_ClassificacaoEcAnoEc.Columns.FK_Classificacao_Economica) _
                                                      .From(D_ClassificacaoEconomica.Schema) _
                                                      .InnerJoin(D_ClassificacaoEcAnoEc.FK_Classificacao_EconomicaColumn, D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn) _
                                                      .Where(D_ClassificacaoEconomica.Columns.FK_Escola).IsEqualTo(IDEscola) _
                                                      .And(D_ClassificacaoEcAnoEc.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                                                      .ExecuteDataSet

            For Each dto As DTOClassificacaoEconomica In Ldto
                'Verifica se a Classificação Económica que está a ser gravada já existe para o ano que está a ser tratado no contexto.
                Dim PkClassifAnoEcon = 0
                Dim DRs() As DataRow
                ' The key is concatenated as a number into the filter. A DTO whose classification
                ' has no per-year row for the year gets an empty array.
                DRs = DSCPankClassificacaoAO.Tables(0).Select("FK_Classificacao_Economica = " & dto.PK_ClassificacaoEconomica)
                For Each DR As DataRow In DRs
                    ' The first matching row with a non-null key is used, and PkClassifAnoEcon
                    ' stays 0 when none matches.
                    If DR("PK_ClassificacaoEcAnoEc") IsNot DBNull.Value Then
                        PkClassifAnoEcon = DR("PK_ClassificacaoEcAnoEc")
                        Exit For
                    End If
                Next

                ' The record is built from the found key, or from 0 when the classification has no
                ' row for this year yet.
                Dim QCTrab As New D_ClassificacaoEcAnoEc(PkClassifAnoEcon)

                ' A classification counts as newly used when the stored row was not in use and the
                ' DTO says Em_Uso True. For example, stored EmUso False with DTO Em_Uso True adds
                ' the DTO to ListaNova.
                If Not QCTrab.EmUso AndAlso dto.Em_Uso = True Then
                    ListaNova.Add(dto)
                End If

                QCTrab.Bloco = dto.Classif_Bloco
                ' The stored flag follows the block, not dto.Em_Uso: a non-blank block saves EmUso
                ' True, and a blank or whitespace block saves False.
                QCTrab.EmUso = (Trim(dto.Classif_Bloco) <> "")
                QCTrab.AnoEconomico = AnoEconomico
                QCTrab.FK_Classificacao_Economica = dto.PK_ClassificacaoEconomica

                ' Records are only collected here. Nothing reaches the database until BatchSave,
                ' so the whole list is written in one batch after the loop.
                QCPa.Add(QCTrab)
            Next

            ' The per-year rows are saved before any budget row is added, so the budget rows below
            ' refer to classifications already stored for the year.
            QCPa.BatchSave()

            'Só para cada registo do orçamento vejo se consira a classif adicionada sem movimento. Se isso acontecer tento adicionar esse tipo de classif apenas para verba.
            If ListaNova.Count <> 0 Then
                Dim col As New E_OrcamentoValoresCollection
                ' Only budgets of this school and year with Pessoal = 0 receive new rows.
                Dim DS2 = DB.Select(E_Orcamento.Columns.PK_Orcamento) _
                             .From(E_Orcamento.Schema) _
                             .Where(E_Orcamento.Columns.FK_Escola).IsEqualTo(IDEscola) _
                             .And(E_Orcamento.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                             .And(E_Orcamento.Columns.Pessoal).IsEqualTo(0) _
                             .ExecuteDataSet()

                ' Adds one row per budget and per new classification. For example, 3 budgets and 2
                ' new classifications give 6 rows, each with Valor 0 and the classification's
                ' code, block and description copied in.
                For Each DR2 As DataRow In DS2.Tables(0).Rows
                    For Each dto In ListaNova
                        Dim QOC As New E_OrcamentoValores(0)
                        QOC.FK_Orcamento = DR2("PK_Orcamento")
                        QOC.FK_ClassificacaoEconomica = dto.PK_ClassificacaoEconomica
                        QOC.ClassificacaoEconomica = dto.Classificacao_Economica
                        QOC.Bloco = dto.Classif_Bloco
                        QOC.Descricao = dto.Classif_Descricao
                        QOC.Valor = 0.0
                        col.Add(QOC)
                    Next
                Next
                ' All budget rows are written in one batch after the nested loops.
                col.BatchSave()
            End If

            'Em todos as Orçamentação (Inicial, C_Orçamental e Orçamentação do Tipo Pessoal) verifica se existem registos sem movimentos e os que existirem são eliminados.
            If RectificaOrcamentos Then
                ' The cleanup runs only when RectificaOrcamentos is True and after both batches,
                ' so it sees the per-year rows and budget rows written above.
                Dim qc As New OrcamentoService
                qc.UpdateDeleteClassificacoesDoOrcamento(IDEscola, AnoEconomico, EnderecoIP, Utilizador, LogUtilizadorIP)
            End If
        End Sub

        ''' <summary>
        ''' Returns the stored Classificacao text of the record loaded by key.
        ''' </summary>
        Public Function GetClassificacaoEconomicaPeloPK(IDClassificacao As Integer) As String
            Dim QC As New D_ClassificacaoEconomica(IDClassificacao)
            Return QC.Classificacao
        End Function

        ''' <summary>
        ''' Loads the record whose Classificacao column equals the argument and returns its key. No
        ''' school or year is taken into account.
        ''' </summary>
        Public Function GetPKClassificacaoEconomica(Classificacao As String) As Integer
            Dim QC As New D_ClassificacaoEconomica(D_ClassificacaoEconomica.Columns.Classificacao, Classificacao)
            Return QC.PK_ClassificacaoEconomica
        End Function

        ''' <summary>
        ''' Finds a classification key from its five parts across all schools and years. The query
        ''' is built from the builder's SELECT text with a hand-written WHERE, and all values are
        ''' passed as parameters.
        ''' </summary>
        Public Function GetPKClassificacaoEconomica(Cl1 As String, Cl2 As String, Cl3 As String, ClAlinea As String, CLSubAlinea As String) As Integer
            Dim SQL As String

            SQL = DB.Select(D_ClassificacaoEconomica.Columns.PK_ClassificacaoEconomica) _
                    .From(D_ClassificacaoEconomica.Schema).BuildSqlStatement

            SQL = SQL & "WHERE (" & D_ClassificacaoEconomica.Columns.Classif1 & " = @Cl1) "
            SQL = SQL & "And (" & D_ClassificacaoEconomica.Classif2Column.QualifiedName & " = @Cl2) "
            SQL = SQL & "And (" & D_ClassificacaoEconomica.Classif3Column.QualifiedName & " = @Cl3) "
            ' A stored empty Alinea is compared as "00", so callers pass "00" for no alinea. For
            ' example, stored "" matches @ClAlinea "00" but not "". A NULL Alinea yields NULL from
            ' the CASE and matches no value.
            SQL = SQL & "And (CASE WHEN " & D_ClassificacaoEconomica.AlineaColumn.QualifiedName & " = '' THEN '00' ELSE " & D_ClassificacaoEconomica.AlineaColumn.QualifiedName & " END = @ClAlinea) "
            SQL = SQL & "And (CASE WHEN " & D_ClassificacaoEconomica.SubAlineaColumn.QualifiedName & " = '' THEN '00' ELSE " & D_ClassificacaoEconomica.SubAlineaColumn.QualifiedName & " END = @CLSubAlinea) "
            ' GROUP BY on the key returns each matching classification once.
            SQL = SQL & "GROUP BY " & D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn.QualifiedName


            Dim DT As DataTable = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade,
                                                        SQL,
                                                        MilaLia.Core.SQL.Parameter(Of String)("Cl1", Cl1),
                                                        {
                                                        MilaLia.Core.SQL.Parameter(Of String)("Cl2", Cl2),
                                                        MilaLia.Core.SQL.Parameter(Of String)("Cl3", Cl3),
                                                        MilaLia.Core.SQL.Parameter(Of String)("ClAlinea", ClAlinea),
                                                        MilaLia.Core.SQL.Parameter(Of String)("CLSubAlinea", CLSubAlinea)
                                                        })

            ' Returns 0 when nothing matches. Otherwise the key is taken from the first row,
            ' through Try with 0 as fallback.
            If DT.Rows.Count = 0 Then
                Return 0
            End If

            Return DT.Rows(0).Try("PK_ClassificacaoEconomica", 0)
        End Function

        ''' <summary>
        ''' Like the five-part lookup above, but joined to the per-year rows and restricted to EmUso
        ''' = 1. There is no year or school filter, so a classification in use in any year
        ''' qualifies.
        ''' </summary>
        Public Function GetPKClassificacaoEconomicaEmUso(Cl1 As String, Cl2 As String, Cl3 As String, ClAlinea As String, CLSubAlinea As String) As Integer
            Dim SQL As String

            SQL = DB.Select(D_ClassificacaoEconomica.Columns.PK_ClassificacaoEconomica) _
                    .From(D_ClassificacaoEconomica.Schema) _
                    .InnerJoin(D_ClassificacaoEcAnoEc.FK_Classificacao_EconomicaColumn, D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn).BuildSqlStatement

            ' Empty Alinea and SubAlinea are again compared as "00". GROUP BY collapses the
            ' several in-use year rows of one classification into a single row.
            SQL = SQL & "WHERE " & D_ClassificacaoEconomica.Columns.Classif1 & " = @Cl1 AND " &
                                D_ClassificacaoEconomica.Classif2Column.QualifiedName & " = @Cl2 AND " &
                                D_ClassificacaoEconomica.Classif3Column.QualifiedName & " = @Cl3 AND " &
                                "(CASE WHEN " & D_ClassificacaoEconomica.AlineaColumn.QualifiedName & " = '' THEN '00' ELSE " & D_ClassificacaoEconomica.AlineaColumn.QualifiedName & " END = @ClAlinea) AND " &
                                "(CASE WHEN " & D_ClassificacaoEconomica.SubAlineaColumn.QualifiedName & " = '' THEN '00' ELSE " & D_ClassificacaoEconomica.SubAlineaColumn.QualifiedName & " END = @CLSubAlinea) AND " &
                                D_ClassificacaoEcAnoEc.Columns.EmUso & "= 1 " &
                                "GROUP BY " & D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn.QualifiedName


            Dim DT As DataTable = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade,
                                        SQL,
                                        MilaLia.Core.SQL.Parameter(Of String)("Cl1", Cl1),
                                        {
                                        MilaLia.Core.SQL.Parameter(Of String)("Cl2", Cl2),
                                        MilaLia.Core.SQL.Parameter(Of String)("Cl3", Cl3),
                                        MilaLia.Core.SQL.Parameter(Of String)("ClAlinea", ClAlinea),
                                        MilaLia.Core.SQL.Parameter(Of String)("CLSubAlinea", CLSubAlinea)
                                        })

            ' Returns 0 when no in-use match exists. Otherwise it returns the first row's key,
            ' which depends on the row order the database returns.
            If DT.Rows.Count = 0 Then
                Return 0
            End If

            Return DT.Rows(0).Try("PK_ClassificacaoEconomica", 0)
        End Function

        ''' <summary>
        ''' Looks up a key from a code written with or without dots. The first six digits are
        ''' matched against Classif1 + Classif2 + the first two characters of Classif3, concatenated
        ''' in SQL.
        ''' </summary>
        Public Function GetPKClassificacaoEconomicaSemPontos(Classificacao As String) As Integer
            Dim SQL As String

            SQL = DB.Select(D_ClassificacaoEconomica.Columns.PK_ClassificacaoEconomica) _
                    .From(D_ClassificacaoEconomica.Schema).BuildSqlStatement

            ' After removing the dots, "02.02.09A009" becomes "020209A009", whose first six
            ' characters "020209" are the three joined parts.
            Classificacao = Classificacao.Replace(".", "")
            Dim Cl1Cl2Cl3 As String = Left(Classificacao, 6)
            Dim ClAlinea As String = "00"
            Dim CLSubAlinea As String = "00"
            ' Only a ten-character code supplies Alinea and SubAlinea. "020209A009" gives "A0" and
            ' "09", while "020209" or an eight-character "020209A0" keeps both at "00".
            If Classificacao.Length = 10 Then
                ClAlinea = Classificacao.Substring(6, 2)
                CLSubAlinea = Classificacao.Substring(8, 2)
            End If

            ' The placeholders {0} to {2} stay in the text until FormatWith below fills them with
            ' the qualified column names. The + joins strings in the SQL.
            SQL = SQL & "WHERE ({0} + {1} + LEFT({2},2) = @Cl1Cl2Cl3) "
            SQL = SQL & "And (CASE WHEN " & D_ClassificacaoEconomica.AlineaColumn.QualifiedName & " = '' THEN '00' ELSE " & D_ClassificacaoEconomica.AlineaColumn.QualifiedName & " END = @ClAlinea) "
            SQL = SQL & "And (CASE WHEN " & D_ClassificacaoEconomica.SubAlineaColumn.QualifiedName & " = '' THEN '00' ELSE " & D_ClassificacaoEconomica.SubAlineaColumn.QualifiedName & " END = @CLSubAlinea) "
            SQL = SQL & "GROUP BY " & D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn.QualifiedName

            ' FormatWith runs after every clause has been appended, because the placeholders sit
            ' in the first WHERE clause.
            SQL = SQL.FormatWith(D_ClassificacaoEconomica.Classif1Column.QualifiedName, D_ClassificacaoEconomica.Classif2Column.QualifiedName, D_ClassificacaoEconomica.Classif3Column.QualifiedName)

            Dim DT As DataTable = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade,
                                                        SQL,
                                                        MilaLia.Core.SQL.Parameter(Of String)("ClAlinea", ClAlinea),
                                                        {
                                                        MilaLia.Core.SQL.Parameter(Of String)("CLSubAlinea", CLSubAlinea),
                                                        MilaLia.Core.SQL.Parameter(Of String)("Cl1Cl2Cl3", Cl1Cl2Cl3)
                                                        })

            ' Returns 0 when no classification matches. Otherwise it returns the first row's key.
            If DT.Rows.Count = 0 Then
                Return 0
            End If

            Return DT.Rows(0).Try("PK_ClassificacaoEconomica", 0)
        End Function

        ''' <summary>
        ''' Returns the spellings under which a code may appear. By default that is one entry: the
        ''' code itself, with dots removed when SemPontos is True. For nine listed codes it also
        ''' returns a second spelling in which the trailing letter is doubled and "000" is appended.
        ''' </summary>
        Public Function CheckClassificacaoesComAlineas(Classif As String, SemPontos As Boolean) As List(Of String)
            'Sprint 217. No openIntegra() é verificado se as classificações económicas são válidas. Ora existe um conjunto de classificações da tabela POCE que não é encontrada o que deu origem a que sejam perdidar muitas transacções.
            Dim L As List(Of String) = {If(SemPontos = True, Replace(Classif, ".", ""), Classif)}.ToList

            ' The cases compare against the dotted form, so a code given without dots always falls
            ' to Case Else. "02.02.10C" gives {"02.02.10C", "02.02.10CC000"}, or {"020210C",
            ' "020210CC000"} when SemPontos is True.
            Select Case Classif
                Case "01.02.04A"
                    L = If(SemPontos = True, {"010204A", "010204AA000"}.ToList, {"01.02.04A", "01.02.04AA000"}.ToList)
                Case "02.02.10C"
                    L = If(SemPontos = True, {"020210C", "020210CC000"}.ToList, {"02.02.10C", "02.02.10CC000"}.ToList)
                Case "02.02.09A"
                    L = If(SemPontos = True, {"020209A", "020209AA000"}.ToList, {"02.02.09A", "02.02.09AA000"}.ToList)
                Case "02.02.09C"
                    L = If(SemPontos = True, {"020209C", "020209CC000"}.ToList, {"02.02.09C", "02.02.09CC000"}.ToList)
                Case "02.02.09D"
                    L = If(SemPontos = True, {"020209D", "020209DD000"}.ToList, {"02.02.09D", "02.02.09DD000"}.ToList)
                Case "02.02.09F"
                    L = If(SemPontos = True, {"020209F", "020209FF000"}.ToList, {"02.02.09F", "02.02.09FF000"}.ToList)
                Case "02.02.25A"
                    L = If(SemPontos = True, {"020225A", "020225AA000"}.ToList, {"02.02.25A", "02.02.25AA000"}.ToList)
                Case "02.02.10B"
                    L = If(SemPontos = True, {"020210B", "020210BB000"}.ToList, {"02.02.10B", "02.02.10BB000"}.ToList)
                Case "02.02.10A"
                    L = If(SemPontos = True, {"020210A", "020210AA000"}.ToList, {"02.02.10A", "02.02.10AA000"}.ToList)
                Case Else
            End Select

            'Sprint 333  - No openIntegra() a contabilidade não envia mais as classificações económicas "04.08.02C000" mas apenas "04.08.02".
            If {"04.08.02", "04.08.02C000"}.Contains(Classif) Then
                ' Each of the two codes brings in the other one, written with dots whatever
                ' SemPontos says. For example, "04.08.02" with SemPontos False gives {"04.08.02",
                ' "04.08.02C000"}.
                Select Case Classif
                    Case "04.08.02"
                        ' The Contains checks keep the partner from being added twice if it is
                        ' already in the list.
                        If Not L.Contains("04.08.02C000") Then
                            L.Add("04.08.02C000")
                        End If
                    Case "04.08.02C000"
                        If Not L.Contains("04.08.02") Then
                            L.Add("04.08.02")
                        End If
                End Select
            End If

            Return L
        End Function

        ''' <summary>
        ''' Builds a twelve-character code of the form XX.XX.XX followed by alinea and subalinea,
        ''' with "00" for each blank part. With FKClassif 0 it uses the given strings. Otherwise it
        ''' uses the stored record's code and parts.
        ''' </summary>
        Public Function BuildClassificacaoParaConsultaPOCE(FKClassif As Integer, Classif As String, ClassifAlinea As String, ClassifSubAlinea As String) As String
            Dim Cl = ""

            If FKClassif = 0 Then
                ' Example: Classif "02.01.21" with blank alinea and subalinea gives
                ' "02.01.210000". Classif "02.02.09A" with "A0" and "09" keeps only its first
                ' eight characters, giving "02.02.09A009".
                Cl = Left(Classif, 8) & If(ClassifAlinea = "", "00", ClassifAlinea) & If(ClassifSubAlinea = "", "00", ClassifSubAlinea)
            Else
                Dim dClass As New D_ClassificacaoEconomica(FKClassif)
                ' With Visual Basic string equality, a record whose Alinea is Nothing also
                ' compares equal to "" here, so it is written as "00" too.
                Cl = Left(dClass.Classificacao, 8) & If(dClass.Alinea = "", "00", dClass.Alinea) & If(dClass.SubAlinea = "", "00", dClass.SubAlinea)
            End If

            Return Cl
        End Function

        ''' <summary>
        ''' Changes the caller's list in place. For four codes, each element ending in "_" plus the
        ''' code plus "0000" gets a companion element without the "0000". For example,
        ''' "X_02.01.210000" adds "X_02.01.21".
        ''' </summary>
        Public Sub CheckClassificacoesContasPOCComSemAlineas(Classif As String, L As List(Of String))
            'Sprint 326
            'Situações em que a classificação  POCE é tratada com e sem alíneas: "02.01.21", "02.01.18", "02.02.12", "02.02.19"

            Select Case Classif
                ' The Exists check looks at the whole list, not only elements with the same
                ' prefix. One element already ending in "_02.01.21" therefore stops every
                ' companion from being added.
                Case "02.01.21"
                    'Sprint 369
                    Dim newClassif As New List(Of String)
                    For Each elem In L
                        ' The check runs against L as it stood before this case started, because
                        ' the new strings are kept aside in newClassif. Two matching elements
                        ' therefore each get a companion.
                        If elem.EndsWith("_02.01.210000") AndAlso Not L.Exists(Function(x) x.EndsWith("_02.01.21")) Then
                            newClassif.Add(Replace(elem, "_02.01.210000", "_02.01.21"))
                        End If
                    Next
                    ' The companions are added after the loop, because adding to L while For Each
                    ' enumerates it would raise InvalidOperationException.
                    If newClassif.Count > 0 Then
                        L.AddRange(newClassif)
                    End If

                ' Same companion rule as the case above, with the suffix "_02.01.180000" becoming
                ' "_02.01.18".
                Case "02.01.18"
                    Dim newClassif As New List(Of String)
                    For Each elem In L
                        If elem.EndsWith("_02.01.180000") AndAlso Not L.Exists(Function(x) x.EndsWith("_02.01.18")) Then
                            newClassif.Add(Replace(elem, "_02.01.180000", "_02.01.18"))
                        End If
                    Next
                    If newClassif.Count > 0 Then
                        L.AddRange(newClassif)
                    End If

                Case "02.02.12"
                    Dim newClassif As New List(Of String)
                    For Each elem In L
                        If elem.EndsWith("_02.02.120000") AndAlso Not L.Exists(Function(x) x.EndsWith("_02.02.12")) Then
                            newClassif.Add(Replace(elem, "_02.02.120000", "_02.02.12"))
                        End If
                    Next
                    If newClassif.Count > 0 Then
                        L.AddRange(newClassif)
                    End If

                Case "02.02.19"
                    Dim newClassif As New List(Of String)
                    For Each elem In L
                        If elem.EndsWith("_02.02.190000") AndAlso Not L.Exists(Function(x) x.EndsWith("_02.02.19")) Then
                            newClassif.Add(Replace(elem, "_02.02.190000", "_02.02.19"))
                        End If
                    Next
                    If newClassif.Count > 0 Then
                        L.AddRange(newClassif)
                    End If
                Case Else
            End Select
        End Sub

        ''' <summary>
        ''' Builds a dotless code of at least ten characters from the stored parts. A
        ''' three-character Classif3 is cut to two, and the result is right-padded with "0".
        ''' </summary>
        Public Function GetClassificacaoEconomicaCompleta(IDClassificacao As Integer) As String
            Dim QC As New D_ClassificacaoEconomica(IDClassificacao)

            Dim Classif3 As String = QC.Classif3
            If Classif3.Length = 3 Then
                Classif3 = Left(Classif3, 2)
            End If

            ' Example: "02", "02", "09A", "", "" gives "020209", padded to "0202090000". With
            ' Alinea "A0" and SubAlinea "09" the result is "020209A009". PadRight never shortens a
            ' longer result.
            Return (QC.Classif1 + QC.Classif2 + Classif3 + QC.Alinea + QC.SubAlinea).PadRight(10, "0"c)
        End Function


        ''' <summary>
        ''' Matches the full stored Classificacao text, with EmUso = 1, for one school and year. It
        ''' returns the first row's key, or 0 when none matches.
        ''' </summary>
        Public Function GetPKClassificacaoEconomicaEmUso(Classificacao As String, AnoEconomico As Integer, IdEscola As Integer) As Integer
            Dim DT = DB.Select(D_ClassificacaoEconomica.Columns.PK_ClassificacaoEconomica) _
                         .From(D_ClassificacaoEconomica.Schema) _
                         .InnerJoin(D_ClassificacaoEcAnoEc.FK_Classificacao_EconomicaColumn, D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn) _
                         .Where(D_ClassificacaoEconomica.Columns.Classificacao).IsEqualTo(Classificacao) _
                         .And(D_ClassificacaoEcAnoEc.Columns.EmUso).IsEqualTo(1) _
                         .And(D_ClassificacaoEconomica.Columns.FK_Escola).IsEqualTo(IdEscola) _
                         .And(D_ClassificacaoEcAnoEc.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                         .ExecuteDataSet.Tables(0)

            If DT.Rows.Count = 0 Then
                Return 0
            End If

            Return DT.Rows(0).Try(D_ClassificacaoEconomica.Columns.PK_ClassificacaoEconomica, 0)
        End Function

        ''' <summary>
        ''' Compares the school's per-year rows for a year against the embedded
        ''' Classificacoes_Blocos.csv reference list. It fixes blocks and EmUso, creates missing
        ''' per-year rows, and writes one summary log row when anything changed.
        ''' </summary>
        Public Sub CheckClassificacoes_Blocos(Ano As Integer, FKEscola As Integer, UtilizadorLOG As String)
            Dim SQL As String

            ' ISNULL turns a NULL Alinea or SubAlinea into "", so the in-memory filters below can
            ' match the reference list's empty fields with Alinea = ''.
            SQL = "SELECT D_ClassificacaoEcAnoEc.PK_ClassificacaoEcAnoEc, D_ClassificacaoEconomica.Classif1, D_ClassificacaoEconomica.Classif2, D_ClassificacaoEconomica.Classif3, "
            SQL &= "D_ClassificacaoEconomica.Classificacao, ISNULL(D_ClassificacaoEconomica.Alinea,'') AS Alinea, ISNULL(D_ClassificacaoEconomica.SubAlinea,'') AS SubAlinea, D_ClassificacaoEconomica.Descricao, "
            SQL &= "D_ClassificacaoEcAnoEc.Bloco, D_ClassificacaoEcAnoEc.EmUso "
            SQL &= "FROM D_ClassificacaoEconomica INNER JOIN "
            SQL &= "D_ClassificacaoEcAnoEc ON D_ClassificacaoEconomica.PK_ClassificacaoEconomica = D_ClassificacaoEcAnoEc.FK_Classificacao_Economica "
            ' The year and school are passed as parameters, so the result holds one row per
            ' per-year record of this school and year, in use or not.
            SQL &= "WHERE (D_ClassificacaoEcAnoEc.AnoEconomico = @Ano) AND (D_ClassificacaoEconomica.FK_Escola = @FKEscola) "

            Dim DT As DataTable = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade,
                                                            SQL,
                                                            MilaLia.Core.SQL.Parameter(Of Integer)("Ano", Ano),
                                                            {MilaLia.Core.SQL.Parameter(Of Integer)("FKEscola", FKEscola)
                                                            })


            'Criamos um objecto que irá ter os blocos que bom estão na base de dados
            Dim lListaClassificacaoBase As New List(Of DTOClassificacaoEconomica)

            'Lemos o ficheiro csv recém criado.
            Dim strLinhas() As String = Split(EmbededResourceLoader.LoadEmbeddedText("Classificacoes_Blocos.csv", System.Text.Encoding.Default), vbCrLf)

            'Montamos a lista de objectos com os valores que vêm do ficheiro csv
            For i As Integer = 0 To UBound(strLinhas) - 1
                ' Each non-blank reference line must carry eight fields: three code parts, the
                ' full code, Alinea, SubAlinea, description and block.
                If Trim(strLinhas(i)) <> "" Then
                    Dim strLinha() As String = Split(strLinhas(i), ";")

                    Dim Classif1 As String = strLinha(0)
                    Dim Classif2 As String = strLinha(1)
                    Dim Clasf3 As String = strLinha(2)
                    Dim ClasseEconomica As String = strLinha(3)
                    Dim Alinea As String = strLinha(4)
                    Dim SubAlinea As String = strLinha(5)
                    Dim Descricao As String = strLinha(6)
                    Dim Bloco As String = strLinha(7)
                    ' The reference DTOs use key 0 and EmUso False as placeholders. Only their
                    ' code parts, description and block are used below.
                    lListaClassificacaoBase.Add(New DTOClassificacaoEconomica(0, Classif1, Classif2, Clasf3, ClasseEconomica, Alinea, SubAlinea, Descricao, Bloco, False, False))
                End If
            Next

            Dim lLog As New List(Of String)

            ' For each reference item, three outcomes are possible. If a matching row already has
            ' the right block and is in use, nothing changes. If a row has the right block but is
            ' not in use, it is switched on. If the only matches have another block, the last one
            ' seen gets the reference block. When there is no match at all, a new per-year row is
            ' inserted.
            For Each itemBase In lListaClassificacaoBase
                Dim clasifDaEscolaEncontrada As Boolean = False
                ' pk holds the per-year key still waiting for the block update after the loop. It
                ' is 0 when nothing is waiting.
                Dim pk = 0
                Dim blocoDaEscola As String = ""
                Dim emUsoDaEscola As Integer = 0

                ' Matches on all six code fields with quoted values, so a reference item can match
                ' several per-year rows of the same classification.
                For Each DR As DataRow In DT.Select("Classif1 = '" & itemBase.Classif_1Parte & "' AND Classif2 = '" & itemBase.Classif_2Parte & "' AND Classif3 = '" & itemBase.Classif_3Parte & "' AND Classificacao = '" & itemBase.Classificacao_Economica & "' AND Alinea = '" & itemBase.Classif_Alinea & "' AND SubAlinea = '" & itemBase.Classif_SubAlinea & "'")

                    Dim bloco As String = DR.Try(Of String)("Bloco", "")
                    blocoDaEscola = bloco
                    emUsoDaEscola = If(DR.Try(Of Boolean)("EmUso", False), 1, 0)
                    clasifDaEscolaEncontrada = True
                    ' Blocks are compared trimmed, so " B1" and "B1" count as the same block.
                    If Trim(bloco) = Trim(itemBase.Classif_Bloco) Then 'a Classf está associada na AnoEconomicoEC ao bloco certo
                        ' A matching row already in use ends the search with pk 0. This also
                        ' discards a wrong-block key remembered from an earlier row, so nothing is
                        ' updated afterwards.
                        If DR.Try(Of Boolean)("EmUso", False) Then
                            pk = 0
                            Exit For
                        Else
                            'Para cada uma da classificação económica tem que existir apenas um registo associado na D_ClassEconomicaAnoEC
                            Dim drs = DT.Select("Classif1 = '" & itemBase.Classif_1Parte & "' AND Classif2 = '" & itemBase.Classif_2Parte & "' AND Classif3 = '" & itemBase.Classif_3Parte & "' AND Classificacao = '" & itemBase.Classificacao_Economica & "' AND Alinea = '" & itemBase.Classif_Alinea & "' AND SubAlinea = '" & itemBase.Classif_SubAlinea & "' AND EmUso <> 0")
                            ' Another row of the same classification already in use means this
                            ' right-block row stays off, which keeps at most one in-use per-year
                            ' row for the classification.
                            If drs IsNot Nothing AndAlso drs.Count > 0 Then
                                pk = 0
                                Exit For
                            Else
                                ' Switches the right-block row on directly, logs the change, and
                                ' resets pk to 0 so the block update after the loop does not touch
                                ' it again.
                                pk = DR.Try(Of Integer)("PK_ClassificacaoEcAnoEc", 0)
                                Dim SQLAtualiza As String = "UPDATE D_ClassificacaoEcAnoEc SET EmUso = 1, ModifiedON = GETDATE(), ModifiedBY = @UtilizadorLOG WHERE (PK_ClassificacaoEcAnoEc = " & pk & ") "
                                MilaLia.Core.SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, SQLAtualiza, MilaLia.Core.SQL.Parameter(Of String)("UtilizadorLOG", UtilizadorLOG))
                                lLog.Add("AtualizouRegisto » " & "PK:" & pk & ", BlocoAnterior:" & bloco & ", EmUsoAnterior:0" & ", BlocoAtual:" & itemBase.Classif_Bloco & ", EmUsoFinal:1")

                                pk = 0
                            End If
                        End If
                    Else 'a Classf está associada no AnoEconomicoEC a um bloco errado
                        'NO ANO EconomicoEC A CLASSIFICAÇÃO ECONMICA EM CAUSA JÁ TERÁ ASSOCIADO UM BLOCO
                        pk = DR.Try(Of Integer)("PK_ClassificacaoEcAnoEc", 0)
                    End If
                Next
                ' A match found with pk still non-zero means only wrong-block rows were seen. The
                ' last one of them is rewritten with the reference block and EmUso 1.
                If clasifDaEscolaEncontrada Then
                    If pk <> 0 Then
                        'ATUALIZAR EM D_ClassificacaoEcAnoEc BLOCO E EM_USO
                        Dim SQLAtualiza As String = "UPDATE D_ClassificacaoEcAnoEc SET Bloco = @Bloco, EmUso = 1, ModifiedON = GETDATE(), ModifiedBY = @UtilizadorLOG WHERE (PK_ClassificacaoEcAnoEc = " & pk & ") "
                        MilaLia.Core.SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, SQLAtualiza, MilaLia.Core.SQL.Parameter(Of String)("UtilizadorLOG", UtilizadorLOG), {MilaLia.Core.SQL.Parameter(Of String)("Bloco", itemBase.Classif_Bloco)})
                        lLog.Add("AtualizouRegisto » " & "PK:" & pk & ", BlocoAnterior:" & blocoDaEscola & ", EmUsoAnterior:" & emUsoDaEscola & ", BlocoAtual:" & itemBase.Classif_Bloco & ", EmUsoFinal:1")
                    End If
                Else
                    ' Without a per-year row, the classification key is looked up from the CSV
                    ' parts across all schools. That lookup compares stored blank Alinea and
                    ' SubAlinea as "00".
                    Dim pkClassif = GetPKClassificacaoEconomica(itemBase.Classif_1Parte, itemBase.Classif_2Parte, itemBase.Classif_3Parte, itemBase.Classif_Alinea, itemBase.Classif_SubAlinea)
                    If pkClassif <> 0 Then
                        ' Creates the missing per-year row in use with the reference block. The
                        ' key and year are written as numbers, and the block and user go in as
                        ' parameters.
                        Dim SQLAtualiza As String = "INSERT INTO D_ClassificacaoEcAnoEc (FK_Classificacao_Economica, AnoEconomico, Bloco, EmUso, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
                        SQLAtualiza &= "VALUES (" & pkClassif & ", " & Ano & ", @Bloco, 1, GETDATE(), @UtilizadorLOG, GETDATE(), @UtilizadorLOG) "
                        MilaLia.Core.SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, SQLAtualiza, MilaLia.Core.SQL.Parameter(Of String)("UtilizadorLOG", UtilizadorLOG), {MilaLia.Core.SQL.Parameter(Of String)("Bloco", itemBase.Classif_Bloco)})
                        lLog.Add("CriouRegisto » " & "FKClassif:" & pkClassif & ", Classificacao:" & itemBase.Classificacao_Economica & ", Descricao:" & itemBase.Classif_Descricao & ", BlocoAtual:" & itemBase.Classif_Bloco & "")
                    End If
                End If
            Next

            ' All changes are joined with ";" into one text, cut to its first 8000 characters, and
            ' stored as a single D_LOG row for the year.
            If lLog.Count > 0 Then
                Dim s = String.Join(";", lLog)

                SQL = "INSERT INTO D_LOG (AnoEconomico, TipoLOG, RegistoLOG, AnexoLOG, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
                SQL &= "VALUES (" & Ano & ", 'VERIFICACAO CLASSIFICACOES ECONOMICAS E BLOCOS', @RegistoLOG , NULL, GETDATE(), @UtilizadorLOG, GETDATE(), @UtilizadorLOG) "
                MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.Parameter(Of String)("UtilizadorLOG", UtilizadorLOG), {MilaLia.Core.SQL.Parameter(Of String)("RegistoLOG", Left(s, 8000))})
            End If

        End Sub

        ''' <summary>
        ''' Maps each 2020 classification key to its 2021 DTO using code pairs from an embedded CSV.
        ''' Only classifications with a block in their year, as returned by
        ''' GetClassicacaoEconomicas, can be matched.
        ''' </summary>
        Public Function GetConversaoPk_Classif2020_2021(IdEscola As Integer) As Dictionary(Of Integer, DTOClassificacaoEconomica)
            Dim d = New Dictionary(Of Integer, DTOClassificacaoEconomica)

            Dim strLinhas() As String = Split(EmbededResourceLoader.LoadEmbeddedText("ConversaoClEcoDespesa_2020_21.csv", System.Text.Encoding.Default), vbCrLf)

            If strLinhas.Length = 0 Then
                Return d
            End If

            Dim lClassificacoes2020 = GetClassicacaoEconomicas(IdEscola, 2020)
            Dim dictTemp2020 = New Dictionary(Of String, DTOClassificacaoEconomica)
            For Each classif In lClassificacoes2020
                ' Builds a twelve-character key. "02","02","09","A0","09" gives "02.02.09A009",
                ' and blank alinea and subalinea give "02.02.09" padded to "02.02.090000". The CSV
                ' codes must use this same form to match.
                Dim [cStr] As String = classif.Classif_1Parte & "." & classif.Classif_2Parte & "." & Left(classif.Classif_3Parte, 2) & classif.Classif_Alinea & classif.Classif_SubAlinea
                [cStr] = [cStr].PadRight(12, "0"c)
                ' The indexer overwrites earlier entries, so when two classifications build the
                ' same code, the one enumerated last is kept.
                dictTemp2020([cStr]) = classif
            Next


            Dim lClassificacoes2021 = GetClassicacaoEconomicas(IdEscola, 2021)
            Dim dictTemp2021 = New Dictionary(Of String, DTOClassificacaoEconomica)
            For Each classif In lClassificacoes2021
                Dim [cStr] As String = classif.Classif_1Parte & "." & classif.Classif_2Parte & "." & Left(classif.Classif_3Parte, 2) & classif.Classif_Alinea & classif.Classif_SubAlinea
                [cStr] = [cStr].PadRight(12, "0"c)
                dictTemp2021([cStr]) = classif
            Next

            ' Each non-blank line gives a 2020 code in its first field and a 2021 code in its
            ' second. A line with fewer than two fields raises at the index read.
            For i As Integer = 0 To UBound(strLinhas) - 1
                If Trim(strLinhas(i)) = "" Then
                    Continue For
                End If
                Dim sl() As String = Split(strLinhas(i), ";")
                Dim classif2020 As String = sl(0)
                Dim classif2021 As String = sl(1)

                ' Pairs whose codes are not present in either year are skipped without any error.
                ' The result only holds pairs found on both sides.
                If Not dictTemp2020.ContainsKey(classif2020) Then
                    Continue For
                End If
                If Not dictTemp2021.ContainsKey(classif2021) Then
                    Continue For
                End If
                Dim pkClassif2020 As Integer = dictTemp2020(classif2020).PK_ClassificacaoEconomica
                Dim classifDTO2021 As DTOClassificacaoEconomica = dictTemp2021(classif2021)
                ' A 2020 key listed twice ends up with the 2021 DTO from its last line.
                d(pkClassif2020) = classifDTO2021
            Next

            Return d
        End Function

        ''' <summary>
        ''' Maps 2023 keys to 2024 DTOs for a fixed set of code pairs. It uses the same padded
        ''' twelve-character key format as the 2020 to 2021 conversion.
        ''' </summary>
        Public Function GetConversaoPk_Classif2023_2024(IdEscola As Integer) As Dictionary(Of Integer, DTOClassificacaoEconomica)
            Dim d = New Dictionary(Of Integer, DTOClassificacaoEconomica)

            Dim dct As New Dictionary(Of String, String)

            'oficialmente é preciso fazer somente estes dois registos
            dct("02.02.01A000") = "02.02.01MEA0"
            dct("02.02.01A009") = "02.02.01MEA9"

            ' Each key is a 2023 code and each value the 2024 code it converts to, both in the
            ' padded format built below.
            dct("02.02.01E000") = "02.02.01MEE0"
            dct("02.02.01E009") = "02.02.01MEE9"

            dct("02.02.01F000") = "02.02.01MEF0"
            dct("02.02.01F009") = "02.02.01MEF9"

            dct("02.02.05B000") = "02.02.05B0A0"
            dct("02.02.05B009") = "02.02.05B0A9"


            Dim lClassificacoes2023 = GetClassicacaoEconomicas(IdEscola, 2023)
            Dim dictTemp2023 = New Dictionary(Of String, DTOClassificacaoEconomica)
            For Each classif In lClassificacoes2023
                Dim [cStr] As String = classif.Classif_1Parte & "." & classif.Classif_2Parte & "." & Left(classif.Classif_3Parte, 2) & classif.Classif_Alinea & classif.Classif_SubAlinea
                [cStr] = [cStr].PadRight(12, "0"c)
                ' Codes are keyed exactly as in the other conversions, so a 2023 classification
                ' with blank alinea and subalinea is found as its code followed by "0000".
                dictTemp2023([cStr]) = classif
            Next

            Dim lClassificacoes2024 = GetClassicacaoEconomicas(IdEscola, 2024)
            Dim dictTemp2024 = New Dictionary(Of String, DTOClassificacaoEconomica)
            For Each classif In lClassificacoes2024
                Dim [cStr] As String = classif.Classif_1Parte & "." & classif.Classif_2Parte & "." & Left(classif.Classif_3Parte, 2) & classif.Classif_Alinea & classif.Classif_SubAlinea
                [cStr] = [cStr].PadRight(12, "0"c)
                dictTemp2024([cStr]) = classif
            Next

            ' Pairs with a side missing in that year's classifications are skipped, so the result
            ' holds at most as many entries as there are pairs.
            For Each k In dct.Keys
                Dim v As String = dct(k)
                If Not dictTemp2023.ContainsKey(k) Then
                    Continue For
                End If
                If Not dictTemp2024.ContainsKey(v) Then
                    Continue For
                End If

                Dim pk2023 = dictTemp2023(k).PK_ClassificacaoEconomica
                Dim val As DTOClassificacaoEconomica = dictTemp2024(v)
                d(pk2023) = val
            Next

            Return d
        End Function

        ''' <summary>
        ''' Maps 2024 keys to 2025 DTOs for two fixed code pairs, with the same key building and
        ''' skipping rules as the 2023 to 2024 conversion.
        ''' </summary>
        Public Function GetConversaoPk_Classif2024_2025(IdEscola As Integer) As Dictionary(Of Integer, DTOClassificacaoEconomica)
            Dim d = New Dictionary(Of Integer, DTOClassificacaoEconomica)

            Dim dct As New Dictionary(Of String, String)
            dct("06.02.03CI00") = "06.02.03CJ00"
            dct("06.02.03CI09") = "06.02.03CJA9"


            Dim lClassificacoes2024 = GetClassicacaoEconomicas(IdEscola, 2024)
            Dim dictTemp2024 = New Dictionary(Of String, DTOClassificacaoEconomica)
            For Each classif In lClassificacoes2024
                Dim [cStr] As String = classif.Classif_1Parte & "." & classif.Classif_2Parte & "." & Left(classif.Classif_3Parte, 2) & classif.Classif_Alinea & classif.Classif_SubAlinea
                [cStr] = [cStr].PadRight(12, "0"c)
                dictTemp2024([cStr]) = classif
            Next

            Dim lClassificacoes2025 = GetClassicacaoEconomicas(IdEscola, 2025)
            Dim dictTemp2025 = New Dictionary(Of String, DTOClassificacaoEconomica)
            For Each classif In lClassificacoes2025
                Dim [cStr] As String = classif.Classif_1Parte & "." & classif.Classif_2Parte & "." & Left(classif.Classif_3Parte, 2) & classif.Classif_Alinea & classif.Classif_SubAlinea
                [cStr] = [cStr].PadRight(12, "0"c)
                dictTemp2025([cStr]) = classif
            Next

            ' Each pair is kept only when the 2024 code and the 2025 code both exist for the
            ' school, each with a block.
            For Each k In dct.Keys
                Dim v As String = dct(k)
                If Not dictTemp2024.ContainsKey(k) Then
                    Continue For
                End If
                If Not dictTemp2025.ContainsKey(v) Then
                    Continue For
                End If

                Dim pk2024 = dictTemp2024(k).PK_ClassificacaoEconomica
                Dim val As DTOClassificacaoEconomica = dictTemp2025(v)
                d(pk2024) = val
            Next

            Return d
        End Function

        ''' <summary>
        ''' Retorna um dicionário no seguinte formato: Pk_ClassifEcon_Ano -> Pk_ClassifEcon_AnoAnterior
        ''' </summary>
        ''' <param name="anoEconomico"></param>
        ''' <returns></returns>
        Public Function GetDicPkClassif_PkAnoAnterior(idEscola As Integer, anoEconomico As Integer) As Dictionary(Of Integer, Integer)
            ' Maps each non-AA classification key of the year to the key of its ClassifAA
            ' counterpart. The pairing comes from the code dictionary returned by
            ' MapeadorPOC_Oficial.GetDictClassifAno_AnoAA.
            Dim d = New Dictionary(Of Integer, Integer)

            Dim dicAnoAno = MapeadorPOC_Oficial.GetDictClassifAno_AnoAA(anoEconomico)

            Dim lClassifAno = GetClassicacaoEconomicas(idEscola, anoEconomico)


            ' The year's list is split in two by the ClassifAA flag. Only the flagged half is
            ' indexed by code, and only the other half is looked up.
            Dim lClsAno As List(Of DTOClassificacaoEconomica) = lClassifAno.FindAll(Function(x) x.ClassifAA = False)
            Dim lClsAnoAA As List(Of DTOClassificacaoEconomica) = lClassifAno.FindAll(Function(x) x.ClassifAA = True)

            Dim dictTemp2020 = New Dictionary(Of String, Integer)

            For Each classif In lClsAnoAA
                ' These keys are not padded, unlike in the conversion methods. For example,
                ' "02","02","09" with blank alinea and subalinea gives "02.02.09", so the mapper's
                ' codes must use the same unpadded form.
                Dim [cStr] As String = classif.Classif_1Parte & "." & classif.Classif_2Parte & "." & Left(classif.Classif_3Parte, 2) & classif.Classif_Alinea & classif.Classif_SubAlinea
                dictTemp2020([cStr]) = classif.PK_ClassificacaoEconomica
            Next

            For Each clsAno In lClsAno
                Dim strClassif As String = clsAno.Classif_1Parte & "." & clsAno.Classif_2Parte & "." & Left(clsAno.Classif_3Parte, 2) & clsAno.Classif_Alinea & clsAno.Classif_SubAlinea
                ' Entries are skipped when the code is missing from the mapper, maps to "", or
                ' maps to an AA code the school has no blocked classification for.
                If Not dicAnoAno.ContainsKey(strClassif) Then
                    Continue For
                End If

                Dim strClassifAnoAno = dicAnoAno(strClassif)
                If strClassifAnoAno = "" Then
                    Continue For
                End If

                If Not dictTemp2020.ContainsKey(strClassifAnoAno) Then
                    Continue For
                End If

                Dim pkClassifAnoAA = dictTemp2020(strClassifAnoAno)

                d(clsAno.PK_ClassificacaoEconomica) = pkClassifAnoAA
            Next

            Return d
        End Function

        ''' <summary>
        ''' Given the key of a ClassifAA record, it finds the official entry whose AA parts equal
        ''' that record's parts. It returns the in-use key of the entry's own parts. It returns 0
        ''' for a missing record, a record not flagged AA, or no matching entry.
        ''' </summary>
        Public Function GetPkClassifDoAno_PeloPkAnoAnterior(anoEconomico As Integer, pkAnoAnterior As Integer) As Integer
            Dim dClassifAnoAnterior = New D_ClassificacaoEconomica(pkAnoAnterior)
            If dClassifAnoAnterior.IsNew _
            OrElse Not dClassifAnoAnterior.ClassifAA Then 'Já é uma classificação do ano em causa.
                Return 0
            End If

            Dim lclAno = MapeadorPOC_Oficial.GetClassificacaoPoceOficial(anoEconomico)

            ' Only official entries with AA data and a non-empty _ClassificacaoSimples take part
            ' in the match.
            Dim lCl = lclAno.FindAll(Function(x) x.DadosClassifAA IsNot Nothing AndAlso Not String.IsNullOrEmpty(x.DadosClassifAA._ClassificacaoSimples))

            ' The five parts are compared with Visual Basic string equality, where Nothing equals
            ' "". The first matching entry in list order is used.
            Dim classifPoce = lCl.Find(Function(x) x.DadosClassifAA._Classif1 = dClassifAnoAnterior.Classif1 AndAlso
                                                    x.DadosClassifAA._Classif2 = dClassifAnoAnterior.Classif2 AndAlso
                                                    x.DadosClassifAA._Classif3 = dClassifAnoAnterior.Classif3 AndAlso
                                                    x.DadosClassifAA._ClassifAlinea = dClassifAnoAnterior.Alinea AndAlso
                                                    x.DadosClassifAA._ClassifSubAlinea = dClassifAnoAnterior.SubAlinea)

            If classifPoce Is Nothing Then
                Return 0
            End If

            ' The five-part in-use lookup has no school or year filter, so the result is any
            ' in-use classification with those parts, or 0.
            Return GetPKClassificacaoEconomicaEmUso(classifPoce._Classif1, classifPoce._Classif2, classifPoce._Classif3, classifPoce._ClassifAlinea, classifPoce._ClassifSubAlinea)
        End Function

        ''' <summary>
        ''' Works in the opposite direction from the method above. A non-AA key is matched on the
        ''' entry's own parts, and the key returned is the in-use classification with the entry's AA
        ''' parts. The result is 0 for a missing record, an AA record, or no match.
        ''' </summary>
        Public Function GetPkClassifDoAnoAnterior_PeloPkAno(anoEconomico As Integer, pkClassifAno As Integer) As Integer
            Dim dClassif = New D_ClassificacaoEconomica(pkClassifAno)
            If dClassif.IsNew _
                OrElse dClassif.ClassifAA = True Then 'já é uma classificação aa
                Return 0
            End If

            Dim lCl = MapeadorPOC_Oficial.GetClassificacaoPoceOficial(anoEconomico)
            Dim ltemp = lCl.FindAll(Function(x) x.DadosClassifAA IsNot Nothing AndAlso Not String.IsNullOrEmpty(x.DadosClassifAA._ClassificacaoSimples))

            ' The entry's own parts are compared here, not its AA parts, because the starting
            ' record is from the year itself.
            Dim clAnoAnterior = ltemp.Find(Function(x) x._Classif1 = dClassif.Classif1 AndAlso
                                                    x._Classif2 = dClassif.Classif2 AndAlso
                                                    x._Classif3 = dClassif.Classif3 AndAlso
                                                    x._ClassifAlinea = dClassif.Alinea AndAlso
                                                    x._ClassifSubAlinea = dClassif.SubAlinea)

            If clAnoAnterior Is Nothing Then
                Return 0
            End If

            Dim d = clAnoAnterior.DadosClassifAA
            Return GetPKClassificacaoEconomicaEmUso(d._Classif1, d._Classif2, d._Classif3, d._ClassifAlinea, d._ClassifSubAlinea)
        End Function

        ''' <summary>
        ''' Returns the given key followed by the key of its partner in the other direction. The
        ''' list holds only the given key when the record is missing, no official entry has AA data,
        ''' or no entry matches.
        ''' </summary>
        Public Function GetListaPkClassifRelacionadoAno_AnoAA(anoEconomico As Integer, pkClassif As Integer) As List(Of Integer)
            Dim l As List(Of Integer) = {pkClassif}.ToList
            Dim dClassif = New D_ClassificacaoEconomica(pkClassif)
            If dClassif.IsNew Then
                Return l
            End If

            Dim lCl = MapeadorPOC_Oficial.GetClassificacaoPoceOficial(anoEconomico)
            Dim ltemp = lCl.FindAll(Function(x) x.DadosClassifAA IsNot Nothing AndAlso Not String.IsNullOrEmpty(x.DadosClassifAA._ClassificacaoSimples))

            If ltemp.Count = 0 Then
                Return l
            End If

            ' An AA record is matched on the entries' AA parts and its partner taken from the
            ' entry's own parts. A regular record is matched the other way round.
            If dClassif.ClassifAA Then
                Dim clAnoAnterior = ltemp.Find(Function(x) x.DadosClassifAA._Classif1 = dClassif.Classif1 AndAlso
                                                        x.DadosClassifAA._Classif2 = dClassif.Classif2 AndAlso
                                                        x.DadosClassifAA._Classif3 = dClassif.Classif3 AndAlso
                                                        x.DadosClassifAA._ClassifAlinea = dClassif.Alinea AndAlso
                                                        x.DadosClassifAA._ClassifSubAlinea = dClassif.SubAlinea)

                If clAnoAnterior Is Nothing Then
                    Return l
                End If
                ' When the in-use lookup finds nothing it returns 0, and that 0 is still appended,
                ' giving a list such as {pkClassif, 0}.
                Dim pkClassifAno As Integer = GetPKClassificacaoEconomicaEmUso(clAnoAnterior._Classif1, clAnoAnterior._Classif2, clAnoAnterior._Classif3, clAnoAnterior._ClassifAlinea, clAnoAnterior._ClassifSubAlinea)
                l.Add(pkClassifAno)
            Else
                Dim clAnoAnterior = ltemp.Find(Function(x) x._Classif1 = dClassif.Classif1 AndAlso
                                                        x._Classif2 = dClassif.Classif2 AndAlso
                                                        x._Classif3 = dClassif.Classif3 AndAlso
                                                        x._ClassifAlinea = dClassif.Alinea AndAlso
                                                        x._ClassifSubAlinea = dClassif.SubAlinea)

                If clAnoAnterior Is Nothing Then
                    Return l
                End If

                ' Same rule in this direction: a failed in-use lookup appends 0 to the list.
                Dim d = clAnoAnterior.DadosClassifAA
                Dim pkClassifAnoAnterior As Integer = GetPKClassificacaoEconomicaEmUso(d._Classif1, d._Classif2, d._Classif3, d._ClassifAlinea, d._ClassifSubAlinea)
                l.Add(pkClassifAnoAnterior)
            End If

            Return l
        End Function

        ''' <summary>
        ''' Inverts the year-to-AA map into AA key to year key. When several year keys share one AA
        ''' key, only the first met during enumeration is kept.
        ''' </summary>
        Public Function GetDicPkRelacaoAnoAA_Classif(idEscola As Integer, anoEconomico As Integer) As Dictionary(Of Integer, Integer)
            Dim dicPkAnoAnterior = GetDicPkClassif_PkAnoAnterior(idEscola, anoEconomico)
            Dim dic = New Dictionary(Of Integer, Integer)
            For Each pk As Integer In dicPkAnoAnterior.Keys
                Dim pkAnoAnterior = dicPkAnoAnterior(pk)
                If Not dic.ContainsKey(pkAnoAnterior) Then
                    dic.Add(pkAnoAnterior, pk)
                End If
            Next

            Return dic
        End Function

        ''' <summary>
        ''' Builds a DTO from the stored record alone. Bloco is always "" and EmUso always True,
        ''' because no per-year row is read.
        ''' </summary>
        Public Function GetClassificacaoEconomica(IDClassificacao As Integer) As DTOClassificacaoEconomica
            Dim QC As New D_ClassificacaoEconomica(IDClassificacao)
            Return New DTOClassificacaoEconomica(QC.PK_ClassificacaoEconomica, QC.Classif1, QC.Classif2, QC.Classif3, QC.Classificacao, QC.Alinea, QC.SubAlinea, QC.Descricao, "", True, QC.ClassifAA)
        End Function
    End Class

End Namespace
