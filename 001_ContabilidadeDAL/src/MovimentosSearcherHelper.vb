' Reads the Movimentos.json files stored inside zipped export logs, and either searches them for
' one voucher or returns them all for later searches. Both database methods pick logs of the given
' year whose month is at most mes, which carry movements and were sent successfully. The logs are
' ordered by month ascending, then newest creation first. Each log's file is unzipped and
' deserialized, and a log whose file is missing or unreadable is skipped. The list-based overload
' repeats the voucher search over files already loaded, so one query can serve many vouchers.
Imports ContabilidadeDAL.DALContab
Imports ICSharpCode.SharpZipLib.Zip
Imports ServiceStack.Text
Imports MilaLia.Core.Extensions.Data
Public Class MovimentosSearcherHelper
    Public Shared Function GetValoresMovimentos(ano As Integer, mes As Integer, n_vrb As String) As MovimentosSeacher


        '' Sequence of the most upfront Movimentos file.

        Dim mms As New MovimentosSeacher

        Dim n_file = "Movimentos.json"

        ' With mes = 3, logs from months 1, 2 and 3 are returned with month 1 first, and within
        ' each month the most recently created log comes first. Because the searcher keeps the
        ' first value it finds, earlier months win.
        Dim dt As DataTable = DB.Select(D_ExportacaoIGEFELog.Columns.PK_ExportacaoIGEFELog) _
        .From(D_ExportacaoIGEFELog.Schema) _
        .InnerJoin(D_ExportacaoIGEFE.PK_ExportacaoIGEFEColumn, D_ExportacaoIGEFELog.FK_ExportacaoIGEFEColumn) _
        .Where(D_ExportacaoIGEFE.Columns.Ano).IsEqualTo(ano) _
        .And(D_ExportacaoIGEFE.Columns.Mes).IsLessThanOrEqualTo(mes) _
        .And(D_ExportacaoIGEFELog.Columns.Movimentos).IsEqualTo(1) _
        .And(D_ExportacaoIGEFELog.Columns.EnviouFicheiro).IsEqualTo(1) _
        .And(D_ExportacaoIGEFELog.Columns.EnvioComSucesso).IsEqualTo(1) _
        .OrderAsc(D_ExportacaoIGEFE.MesColumn.QualifiedName) _
        .OrderDesc(D_ExportacaoIGEFELog.CreatedOnColumn.QualifiedName).ExecuteDataSet().Tables(0)

        ' With no matching logs an empty searcher is returned, and its Filled is False.
        If dt.Rows.Count = 0 Then Return mms

        For Each id As Integer In dt.Distinct(D_ExportacaoIGEFELog.Columns.PK_ExportacaoIGEFELog)

            Dim p_id As Integer = id

            Dim mvt As EXP_POCE.JS_Movimento

            Dim expLog = New D_ExportacaoIGEFELog(p_id)

            If IsNothing(expLog.Ficheiro) Then Continue For

            Try
                Using contentSt As New IO.MemoryStream(expLog.Ficheiro)
                    Using zip As New ZipFile(contentSt)
                        Dim contItStream As IO.Stream = zip.GetInputStream(zip.GetEntry(n_file))
                        mvt = JsonSerializer.DeserializeFromStream(Of EXP_POCE.JS_Movimento)(contItStream)
                    End Using
                End Using
            Catch ex As Exception
                ' Any exception while opening the archive, finding the entry or parsing the JSON
                ' drops this log and moves on to the next one.
                Continue For
            End Try

            mms.Search(mvt, n_vrb)

            ' Stops at the first log after which every field is set, so later logs are never
            ' opened.
            If mms.Filled Then Return mms

        Next

        ' If no log completes the fields, the partly filled searcher is returned, so callers must
        ' check Filled or the individual fields.
        Return mms

    End Function


    Public Shared Function GetDictMovimentos(ano As Integer, mes As Integer) As List(Of EXP_POCE.JS_Movimento)


        '' Sequence of the most upfront Movimentos file.

        Dim mvt_list As New List(Of EXP_POCE.JS_Movimento)

        Dim n_file = "Movimentos.json"

        Dim dt As DataTable = DB.Select(D_ExportacaoIGEFELog.Columns.PK_ExportacaoIGEFELog) _
        .From(D_ExportacaoIGEFELog.Schema) _
        .InnerJoin(D_ExportacaoIGEFE.PK_ExportacaoIGEFEColumn, D_ExportacaoIGEFELog.FK_ExportacaoIGEFEColumn) _
        .Where(D_ExportacaoIGEFE.Columns.Ano).IsEqualTo(ano) _
        .And(D_ExportacaoIGEFE.Columns.Mes).IsLessThanOrEqualTo(mes) _
        .And(D_ExportacaoIGEFELog.Columns.Movimentos).IsEqualTo(1) _
        .And(D_ExportacaoIGEFELog.Columns.EnviouFicheiro).IsEqualTo(1) _
        .And(D_ExportacaoIGEFELog.Columns.EnvioComSucesso).IsEqualTo(1) _
        .OrderAsc(D_ExportacaoIGEFE.MesColumn.QualifiedName) _
        .OrderDesc(D_ExportacaoIGEFELog.CreatedOnColumn.QualifiedName).ExecuteDataSet().Tables(0)

        If dt.Rows.Count = 0 Then Return mvt_list

        For Each id As Integer In dt.Distinct(D_ExportacaoIGEFELog.Columns.PK_ExportacaoIGEFELog)

            Dim p_id As Integer = id

            Dim mvt As EXP_POCE.JS_Movimento

            Dim expLog = New D_ExportacaoIGEFELog(p_id)

            If IsNothing(expLog.Ficheiro) Then Continue For

            Try
                Using contentSt As New IO.MemoryStream(expLog.Ficheiro)
                    Using zip As New ZipFile(contentSt)
                        Dim contItStream As IO.Stream = zip.GetInputStream(zip.GetEntry(n_file))
                        mvt = JsonSerializer.DeserializeFromStream(Of EXP_POCE.JS_Movimento)(contItStream)
                    End Using
                End Using
            Catch ex As Exception
                Continue For
            End Try

            ' Files are appended in query order, which is the same order the other overload
            ' searches them in.
            mvt_list.Add(mvt)

        Next

        Return mvt_list

    End Function

    Public Shared Function GetValoresMovimentos(LMov As List(Of EXP_POCE.JS_Movimento), n_vrb As String) As MovimentosSeacher

        Dim mms As New MovimentosSeacher

        ' The order of LMov decides precedence, since the searcher keeps the first value it sees
        ' for each field.
        For Each mov In LMov
            mms.Search(mov, n_vrb)
            If mms.Filled Then
                Return mms
            End If
        Next

        Return mms

    End Function

End Class
