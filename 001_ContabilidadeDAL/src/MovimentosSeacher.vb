''' <summary>
''' Collects the details of one voucher from one or more exported movement files. Search scans a
''' file's voucher rows and copies each field only while that field is still unset, so earlier files
''' and earlier rows take precedence. Filled reports when every tracked field has a value, so the
''' caller can stop early. Zero numbers, Nothing strings and empty strings all count as unset, and
''' _N_Exp is not part of that check.
''' </summary>
Public Class MovimentosSeacher
    Property _n_cab As String
    Property _n_comp As String
    Property _n_proc As String
    Property _mnt_doc As Double
    Property _dt_doc As String

    Property _n_Fat As String
    Property _Data_Fatura As String
    Property _Nif As Integer?
    Property _Nac_Fornc As String
    Property _Valor_RDF As Double

    Property _N_Exp As String

    Public Sub Search(xFile As EXP_POCE.JS_Movimento, n_vrb As String)

        If xFile.p_exp Is Nothing Then Return

        ' Voucher rows from every export in the file are flattened before filtering, so values can
        ' come from any export, not only the one whose number went into _N_Exp.
        Dim lvrb = xFile.p_exp.SelectMany(Of EXP_POCE.PVrb)(Function(x) x.p_vrb).ToList
        Dim expo = xFile.p_exp.Where(Function(x) x.p_vrb.Any(Function(y) y.n_vrb = n_vrb)).[Select](Function(z) z.n_exp)
        ' Kept from the first file searched that holds the voucher.
        If _N_Exp = "" Then _N_Exp = expo.FirstOrDefault

        Dim vrbs = lvrb.Where(Function(l) l.n_vrb = n_vrb).Select(Function(l) New With {l.n_cab, l.n_comp, l.n_proc, l.mnt_doc, l.dt_doc, l.n_doc_terc, l.dt_doc_terc, l.nif_terc, l.nac_terc, l.mnt_doc_terc}).Distinct

        For Each mm In vrbs

            If mm.n_cab <> "" And _n_cab = "" Then _n_cab = mm.n_cab
            If mm.n_comp <> "" And _n_comp = "" Then _n_comp = mm.n_comp
            If mm.n_proc <> "" And _n_proc = "" Then _n_proc = mm.n_proc
            If mm.mnt_doc <> 0 And _mnt_doc = 0 Then _mnt_doc = mm.mnt_doc
            If mm.dt_doc <> "" And _dt_doc = "" Then _dt_doc = mm.dt_doc


            If mm.n_doc_terc <> "" And _n_Fat = "" Then _n_Fat = mm.n_doc_terc
            If mm.dt_doc_terc <> "" And _Data_Fatura = "" Then _Data_Fatura = mm.dt_doc_terc
            ' The tax number is taken only when it has a value other than zero, and once set it is
            ' never replaced.
            If mm.nif_terc.HasValue AndAlso mm.nif_terc.Value <> 0 AndAlso Not _Nif.HasValue Then _Nif = mm.nif_terc
            If mm.nac_terc <> "" And _Nac_Fornc = "" Then _Nac_Fornc = mm.nac_terc
            If mm.mnt_doc_terc <> 0 And _Valor_RDF = 0 Then _Valor_RDF = mm.mnt_doc_terc
            If Filled() Then Return

        Next

    End Sub

    Public Function Filled() As Boolean

        If _mnt_doc = 0 Then Return False
        If _Valor_RDF = 0 Then Return False
        If Not _Nif.HasValue Then Return False

        ' Array Contains compares with Equals, where Nothing and "" differ, so both values have to
        ' be checked separately.
        If {_n_cab, _n_comp, _n_proc, _dt_doc, _n_Fat, _Data_Fatura, _Nac_Fornc}.Contains(Nothing) Then Return False

        If {_n_cab, _n_comp, _n_proc, _dt_doc, _n_Fat, _Data_Fatura, _Nac_Fornc}.Contains("") Then Return False

        Return True

    End Function


End Class
