' Builds a JS_ObrigacoesPorPagar for one year and period from accounting rows read by an embedded
' SQL script. Build formats the script, points it at the year's POC entries table and loads the
' rows. It gathers the distinct student and staff ids from those rows, and the two helper
' functions turn each id into a tax number with one IN query per database. Each row with a nonzero
' commitment number then becomes one PVrb entry in res.p_vrb.
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Collections

Public Class ExpObrigacoesPorPagar

    Public Function Build(dt_ext As String, sw_ver As String, uo As String, ano As Integer, periodo As Integer) As JS_ObrigacoesPorPagar
        Dim res As New JS_ObrigacoesPorPagar(dt_ext, sw_ver, uo, ano, periodo)

        Dim sqlQuery = EmbededResourceLoader.LoadEmbeddedText("Q_ObrigacoesPorPagar.sql",
                                                        System.Text.Encoding.Default) _
                                             .FormatWith(ano, periodo)
        Dim tablePOCE As DAL.TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(ano)
        ' The M_LPOC placeholder is replaced only after FormatWith, so the query reads the entries
        ' table that belongs to the requested year.
        sqlQuery = Replace(sqlQuery, "M_LPOC", tablePOCE._NomeTabela)
        Dim dtObrigacoes = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlQuery, SQL.EmptyParam)

        ' Distinct ids keep each IN list in the helper queries free of repeats.
        Dim lIdAluno As List(Of Integer) = Data.DataTables.Distinct(dtObrigacoes, "FK_Aluno")
        Dim lIdPessoal As List(Of Integer) = Data.DataTables.Distinct(dtObrigacoes, "FK_Pessoal")

        Dim dicIdNIFaluno As Dictionary(Of Integer, Integer) = GetDicIdNIFAluno(lIdAluno)
        Dim dicIdNIFPessoal As Dictionary(Of Integer, Integer) = GetDicIdNIFPessoal(lIdPessoal)

        Dim lVrb As New List(Of JS_ObrigacoesPorPagar.PVrb)()

        ' Rows whose NumeroCompromisso is 0 are skipped. The sort by commitment number sets the
        ' order of the output entries.
        For Each row As DataRow In dtObrigacoes.Select("NumeroCompromisso <> 0", "NumeroCompromisso ASC")
            Dim n_atr As String = Data.DataRows.Try(row, "NumeroLancamento")
            Dim cc As String = Data.DataRows.Try(row, "ContaPOC")
            Dim num_compromisso As String = Data.DataRows.Try(row, "NumeroCompromisso")

            Dim fk_aluno As Integer = Data.DataRows.Try(row, "FK_Aluno", 0)
            Dim fk_pessoal As Integer = Data.DataRows.Try(row, "FK_Pessoal", 0)
            Dim nif As String = Data.DataRows.Try(Of String)(row, "NIF", "")

            Dim vlr As Double = Data.DataRows.Try(Of Double)(row, "ValorCredito", 0)
            ' Dots are stripped from the classification codes, so "02.01" becomes "0201".
            Dim rub As String = Data.DataRows.Try(row, "Classificacao").Replace(".", "")
            Dim ali As String = Data.DataRows.Try(row, "Alinea").Replace(".", "")
            Dim sali As String = Data.DataRows.Try(row, "SubAlinea").Replace(".", "")
            Dim fnt As String = Data.DataRows.Try(Of String)(row, "NumFonteFinanciamento", "0")
            Dim act As Integer = Data.DataRows.Try(row, "NumAtividade", 0)

            Dim dt_compr As Date = Data.DataRows.Try(Of Date)(row, "DataCompromisso") 'campo DataCompromisso não é obrigatório
            ' 1900-01-01 marks a missing DataFatura. In that case the date is taken from DataRDF
            ' instead.
            Dim dt_Fatura As Date = Data.DataRows.Try(Of Date)(row, "DataFatura", New Date(1900, 1, 1))
            If dt_Fatura.Date = New Date(1900, 1, 1).Date Then
                dt_Fatura = Data.DataRows.Try(Of Date)(row, "DataRDF")
            End If

            Dim clEco As New JS_ObrigacoesPorPagar.ClEco(rub, ali, sali)
            Dim eco As New JS_ObrigacoesPorPagar.Eco("D", clEco)
            ' The tax number is resolved in order of precedence. The row's NIF is used if it is
            ' numeric and positive, otherwise 999999999. A student match then overrides it, and a
            ' staff match overrides both. For example, NIF "" with fk_aluno 5 mapped to 123 gives
            ' 123.
            Dim nif_ As Integer = If(IsNumeric(nif) AndAlso CInt(nif) > 0, CInt(nif), 999999999)
            If fk_aluno <> 0 AndAlso dicIdNIFaluno.ContainsKey(fk_aluno) Then
                nif_ = dicIdNIFaluno(fk_aluno)
            End If
            If fk_pessoal <> 0 AndAlso dicIdNIFPessoal.ContainsKey(fk_pessoal) Then
                nif_ = dicIdNIFPessoal(fk_pessoal)
            End If

            Dim cc_ As String = cc
            ' Only the text before the first "#" is kept, and dots are then removed, so "22.1#3"
            ' becomes "221".
            If cc.Contains("#") Then cc_ = cc.Split("#"c)(0)
            Dim inst As New JS_ObrigacoesPorPagar.PCmp(dt_Fatura.To_ddmmyyyy_ZeroPadded, nif_, cc_.Replace(".", ""), 0, vlr, eco, fnt, act)
            ' Each row gets its own PVrb with a one-item PCmp list. Rows that share a commitment
            ' number are not merged.
            res.p_vrb.Add(New JS_ObrigacoesPorPagar.PVrb(n_atr, dt_compr.To_ddmmyyyy_ZeroPadded, num_compromisso, New List(Of JS_ObrigacoesPorPagar.PCmp)({inst})))
        Next

        Return res
    End Function
    Private Function GetDicIdNIFAluno(lIdAluno As List(Of Integer)) As Dictionary(Of Integer, Integer)
        Dim res As New Dictionary(Of Integer, Integer)
        ' An empty id list returns an empty dictionary without running a query.
        If lIdAluno.Count = 0 Then Return res

        ' ToCsv output is rejoined with commas. The leading -1 keeps the IN list well formed.
        Dim dt = SQL.Q(SubsonicProviderHelpers.Ident,
                  "SELECT PK_IdentAluno, NFiscal FROM I_IdentAluno WHERE PK_IdentAluno IN (-1," & lIdAluno.ToCsv.Replace(";", ",") & ")",
                  SQL.EmptyParam)
        For Each row As DataRow In dt.Rows
            ' A missing NFiscal maps to 0. A repeated key keeps the last row's value.
            res(Data.DataRows.Try(row, "PK_IdentAluno", 0)) = Data.DataRows.Try(row, "NFiscal", 0)
        Next
        Return res
    End Function
    Private Function GetDicIdNIFPessoal(lIdPessoal As List(Of Integer)) As Dictionary(Of Integer, Integer)
        Dim res As New Dictionary(Of Integer, Integer)
        ' Staff ids are resolved to CF values in the same way as student ids. An empty list skips
        ' the query.
        If lIdPessoal.Count = 0 Then Return res

        Dim dt = SQL.Q(SubsonicProviderHelpers.Pessoal,
                  "SELECT PK_Pessoal, CF FROM Pessoal WHERE PK_Pessoal IN (-1," & lIdPessoal.ToCsv.Replace(";", ",") & ")",
                  SQL.EmptyParam)
        For Each row As DataRow In dt.Rows
            res(Data.DataRows.Try(row, "PK_Pessoal", 0)) = Data.DataRows.Try(row, "CF", 0)
        Next
        Return res
    End Function
End Class
