' Models a PVrb record as plain data: a PVrb header holds many scalar fields and a list of Linha
' entries, and each Linha can point to an Eco object. Neither class computes or validates
' anything. Both constructors only copy their arguments into public read-write properties. Callers
' therefore build the Eco and Linha objects first and pass them in.
Namespace EXP_POCE
''' <summary>
''' One entry of a PVrb's linhas list; the Integer? fields accept Nothing when a value is absent,
''' while mnt_lanc must always be given as a number.
''' </summary>
Public Class Linha
    Public Property n_linha As String
    Public Property deb_cred As String
    Public Property mnt_lanc As Double
    Public Property ff As Integer?
    Public Property act As Integer?
    ''' <summary>
    ''' Holds the caller's Eco instance itself; Nothing is stored as is, because the constructor
    ''' does no check.
    ''' </summary>
    Public Property eco As Eco
    Public Property cnt_poc_igefe As String
    Public Property cnt_poc_local As String
    Public Property cc As String
    Public Property cod_escola As String
    Public Property und_imput As Integer?
    Public Property qtd_imput As Integer?
    Public Property obs As String

    ''' <summary>
    ''' Copies each argument into its property with no validation, so empty strings, Nothing and
    ''' negative amounts are kept exactly as passed.
    ''' </summary>
    Public Sub New(nlinha As String, debcred As String, mntlanc As Double, ff As Integer?, act As Integer?, eco As Eco, cntpocigefe As String, cntpoclocal As String, cc As String, codescola As String, undimput As Integer?, qtdimput As Integer?, obs As String)
        Me.n_linha = nlinha
        Me.deb_cred = debcred
        Me.mnt_lanc = mntlanc
        ' Me. is required because the parameter ff shadows the property; a bare ff = ff would
        ' assign the parameter to itself and leave the property Nothing.
        Me.ff = ff
        Me.act = act
        Me.eco = eco
        Me.cnt_poc_igefe = cntpocigefe
        Me.cnt_poc_local = cntpoclocal
        Me.cc = cc
        Me.cod_escola = codescola
        Me.und_imput = undimput
        Me.qtd_imput = qtdimput
        Me.obs = obs
    End Sub
End Class

''' <summary>
''' Header of a PVrb record; dates are plain Strings, so their format is whatever the caller
''' supplies and nothing here parses or range-checks them.
''' </summary>
Public Class PVrb
    Public Property fase As Integer?
    Public Property n_vrb As String
    Public Property diario As String
    Public Property tp_doc As String
    Public Property dt_doc As String
    ''' <summary>
    ''' Amounts are Double and cannot be Nothing, unlike the Integer? fields, so an absent amount
    ''' has to be passed as a number such as 0.
    ''' </summary>
    Public Property mnt_doc As Double
    Public Property n_cab As String
    Public Property n_comp As String
    Public Property n_proc As String
    Public Property n_doc_terc As String
    Public Property dt_doc_terc As String
    Public Property mnt_doc_terc As Double
    ''' <summary>
    ''' As an Integer? this can be Nothing, and any value it holds must fit within Integer's range,
    ''' at most 2147483647.
    ''' </summary>
    Public Property nif_terc As Integer?
    Public Property nac_terc As String
    Public Property tp_ent_parc As Integer?
    Public Property cond_pag As Integer?
    Public Property dt_venc_doc_terc As String
    Public Property n_auto_pag As String
    Public Property dt_auto_pag As String
    Public Property n_pag As String
    Public Property n_meio_pag As String
    Public Property dt_pag As String
    Public Property prd_cmpl As String
    Public Property dt_valor As String
    Public Property mnt_pago As Double
    Public Property n_imo As String
    Public Property n_doc_direito_rl As String
    Public Property dt_doc_direito_rl As String
    Public Property n_doc_rc As String
    Public Property dt_doc_rc As String
    Public Property mnt_doc_rc As Double
    Public Property n_req As Integer?
    Public Property dt_req As String
    Public Property n_guia As String
    Public Property dt_paga_guia As String
    Public Property doc_esp As String
    Public Property n_doc_esp As String
    Public Property dt_doc_esp As String
    Public Property n_doc_aft As String
    Public Property doc_aft As String
    Public Property notas As String
    ''' <summary>
    ''' Holds the caller's list instance, not a copy, so adding or removing lines through either
    ''' reference changes the same list.
    ''' </summary>
    Public Property linhas As List(Of Linha)

    ''' <summary>
    ''' Takes every header value positionally in property order; with long runs of String
    ''' parameters, swapped arguments still compile, so named arguments make the mapping explicit.
    ''' </summary>
    Public Sub New(fase As Integer?, nvrb As String, diario As String, tpdoc As String, dtdoc As String, mntdoc As Double, ncab As String, ncomp As String, nproc As String, ndocterc As String, dtdocterc As String, mntdocterc As Double, nifterc As Integer?, nacterc As String, tpentparc As Integer?, condpag As Integer?, dtvencdocterc As String, nautopag As String, dtautopag As String, npag As String, nmeiopag As String, dtpag As String, prdcmpl As String, dtvalor As String, mntpago As Double, nimo As String, ndocdireitorl As String, dtdocdireitorl As String, ndocrc As String, dtdocrc As String, mntdocrc As Double, nreq As Integer?, dtreq As String, nguia As String, dtpagaguia As String, docesp As String, ndocesp As String, dtdocesp As String, ndocaft As String, docaft As String, notas As String, linhas As List(Of Linha))
        Me.fase = fase
        Me.n_vrb = nvrb
        Me.diario = diario
        Me.tp_doc = tpdoc
        Me.dt_doc = dtdoc
        Me.mnt_doc = mntdoc
        Me.n_cab = ncab
        Me.n_comp = ncomp
        Me.n_proc = nproc
        Me.n_doc_terc = ndocterc
        Me.dt_doc_terc = dtdocterc
        Me.mnt_doc_terc = mntdocterc
        Me.nif_terc = nifterc
        Me.nac_terc = nacterc
        Me.tp_ent_parc = tpentparc
        Me.cond_pag = condpag
        Me.dt_venc_doc_terc = dtvencdocterc
        Me.n_auto_pag = nautopag
        Me.dt_auto_pag = dtautopag
        Me.n_pag = npag
        Me.n_meio_pag = nmeiopag
        Me.dt_pag = dtpag
        Me.prd_cmpl = prdcmpl
        Me.dt_valor = dtvalor
        Me.mnt_pago = mntpago
        Me.n_imo = nimo
        Me.n_doc_direito_rl = ndocdireitorl
        Me.dt_doc_direito_rl = dtdocdireitorl
        Me.n_doc_rc = ndocrc
        Me.dt_doc_rc = dtdocrc
        Me.mnt_doc_rc = mntdocrc
        Me.n_req = nreq
        Me.dt_req = dtreq
        Me.n_guia = nguia
        Me.dt_paga_guia = dtpagaguia
        Me.doc_esp = docesp
        Me.n_doc_esp = ndocesp
        Me.dt_doc_esp = dtdocesp
        Me.n_doc_aft = ndocaft
        Me.doc_aft = docaft
        Me.notas = notas
        ' Nothing is accepted here, so code that iterates linhas has to check for it first.
        Me.linhas = linhas
    End Sub
End Class
End Namespace
