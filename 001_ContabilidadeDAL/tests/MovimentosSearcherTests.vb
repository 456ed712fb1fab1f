Imports System.Linq
Imports Xunit
Imports ContabilidadeDAL
Imports ContabilidadeDAL.EXP_POCE

Public Class MovimentosSearcherTests

    ' A voucher line with the fields the search reads; the rest stay empty.
    Private Shared Function Vrb(n_vrb As String, Optional n_cab As String = "", Optional n_comp As String = "", Optional n_proc As String = "", Optional mnt_doc As Double = 0, Optional dt_doc As String = "", Optional n_fat As String = "", Optional dt_fat As String = "", Optional nif As Integer? = Nothing, Optional nac As String = "", Optional mnt_terc As Double = 0) As PVrb
        Return New PVrb(fase:=1, nvrb:=n_vrb, diario:="", tpdoc:="", dtdoc:=dt_doc, mntdoc:=mnt_doc, ncab:=n_cab, ncomp:=n_comp, nproc:=n_proc, ndocterc:=n_fat, dtdocterc:=dt_fat, mntdocterc:=mnt_terc, nifterc:=nif, nacterc:=nac, tpentparc:=Nothing, condpag:=Nothing, dtvencdocterc:="", nautopag:="", dtautopag:="", npag:="", nmeiopag:="", dtpag:="", prdcmpl:="", dtvalor:="", mntpago:=0, nimo:="", ndocdireitorl:="", dtdocdireitorl:="", ndocrc:="", dtdocrc:="", mntdocrc:=0, nreq:=Nothing, dtreq:="", nguia:="", dtpagaguia:="", docesp:="", ndocesp:="", dtdocesp:="", ndocaft:="", docaft:="", notas:="", linhas:=New List(Of Linha))
    End Function

    Private Shared Function Ficheiro(n_exp As String, ParamArray vrbs As PVrb()) As JS_Movimento
        Return New JS_Movimento("2023-02-01", "1", 1234, 2023, 1, New List(Of PExp) From {New PExp("2022/2023", 2023, n_exp, "2023-02-01", "M", vrbs.ToList())})
    End Function

    <Fact>
    Public Sub MovimentosJsonIsReadAndTheVoucherValuesFound()
        ' A Movimentos.json as the helper reads it out of a sent file (ServiceStack.Text). The
        ' models have no parameterless constructor; a file that fails to parse would be skipped.
        Dim json As String = "{""dt_ext"":""2023-02-01"",""sw_ver"":""1"",""uo"":1234,""ano"":2023,""periodo"":1,""p_exp"":[{""ano_lectivo"":""2022/2023"",""ano_orc"":2023,""n_exp"":""E7"",""dt_exp"":""2023-02-01"",""tp_exp"":""M"",""p_vrb"":[" &
            "{""n_vrb"":""V9"",""n_cab"":""X"",""mnt_doc"":1}," &
            "{""n_vrb"":""V1"",""n_cab"":""C1"",""n_comp"":""K1"",""n_proc"":""P1"",""mnt_doc"":150.5,""dt_doc"":""2023-01-05"",""n_doc_terc"":""F1"",""dt_doc_terc"":""2023-01-04"",""nif_terc"":501234567,""nac_terc"":""PT"",""mnt_doc_terc"":150.5,""linhas"":[{""n_linha"":""1"",""deb_cred"":""D"",""mnt_lanc"":150.5}]}]}]}"
        Dim mov As JS_Movimento = ServiceStack.Text.JsonSerializer.DeserializeFromString(Of JS_Movimento)(json)

        Dim r As MovimentosSeacher = MovimentosSearcherHelper.GetValoresMovimentos(New List(Of JS_Movimento) From {mov}, "V1")

        Assert.True(r.Filled())
        Assert.Equal("E7", r._N_Exp)
        Assert.Equal({"C1", "K1", "P1", "2023-01-05", "F1", "2023-01-04", "PT"}, {r._n_cab, r._n_comp, r._n_proc, r._dt_doc, r._n_Fat, r._Data_Fatura, r._Nac_Fornc})
        Assert.Equal(150.5, r._mnt_doc)
        Assert.Equal(501234567, r._Nif)
        Assert.Equal(150.5, r._Valor_RDF)
    End Sub

    <Fact>
    Public Sub EarliestFileWinsZeroIsMissingAndTheSearchStopsOnceFilled()
        Dim semExp As New JS_Movimento("2023-01-01", "1", 1234, 2023, 1, Nothing)
        ' Other vouchers in the same file are not taken.
        Dim f1 = Ficheiro("E1", Vrb("V1", n_cab:="C1", mnt_doc:=0, nif:=0), Vrb("V2", n_comp:="OUTRO", mnt_doc:=99))
        Dim f2 = Ficheiro("E2", Vrb("V1", n_cab:="C2", n_comp:="K2", n_proc:="P2", mnt_doc:=150.5, dt_doc:="2023-01-05", n_fat:="F2", dt_fat:="2023-01-04", nif:=501234567, nac:="PT"))
        Dim f3 = Ficheiro("E3", Vrb("V1", n_cab:="C3", mnt_doc:=7, mnt_terc:=7))

        Dim r = MovimentosSearcherHelper.GetValoresMovimentos(New List(Of JS_Movimento) From {semExp, f1, f2, f3}, "V1")

        Assert.True(r.Filled())
        Assert.Equal("C1", r._n_cab)
        Assert.Equal("K2", r._n_comp)
        Assert.Equal(150.5, r._mnt_doc)
        Assert.Equal(501234567, r._Nif)
        ' f2 has no third-party amount, so f3 is searched and gives it; the number stays f1's.
        Assert.Equal(7.0, r._Valor_RDF)
        Assert.Equal("E1", r._N_Exp)
    End Sub

    <Fact>
    Public Sub WhenNoFileFillsItEveryFileIsSearchedAndNExpIsKept()
        Dim f1 = Ficheiro("E1", Vrb("V1", n_cab:="C1", mnt_doc:=10))
        Dim f2 = Ficheiro("E2", Vrb("V2", n_cab:="C9", mnt_doc:=20))

        Dim r = MovimentosSearcherHelper.GetValoresMovimentos(New List(Of JS_Movimento) From {f1, f2}, "V1")
        Assert.False(r.Filled())
        Assert.Equal("C1", r._n_cab)
        Assert.Equal(10.0, r._mnt_doc)
        ' The last file searched lacks the voucher.
        Assert.Equal("E1", r._N_Exp)
    End Sub

    <Fact>
    Public Sub ReadingTheSentFilesNeedsTheDatabase()
        ' The tests' App.config points "Contabilidade" at this machine, where no SQL Server listens:
        ' the query is built and fails when it connects, not before.
        Assert.ThrowsAny(Of Data.SqlClient.SqlException)(Function() MovimentosSearcherHelper.GetValoresMovimentos(2023, 5, "V1"))
    End Sub
End Class
