''' <summary>
''' Holds a header (dt_ext, sw_ver, uo, ano, periodo) plus a list of PCnt rows. Each row has a cnt
''' string, monthly and accumulated debit and credit figures, sld_deb, sld_cred, pos_cnt and tp_sld.
''' The constructors only copy their arguments into the properties, with no checks or derived
''' values.
''' </summary>
Public Class JS_BalanceteOrcamental
    Property dt_ext As String
    Property sw_ver As String
    Property uo As String
    Property ano As Integer
    Property periodo As Integer

    ''' <summary>
    ''' The inline New means p_cnt starts as an empty list under either constructor, so rows can be
    ''' added without creating it first.
    ''' </summary>
    Property p_cnt As New List(Of PCnt)

    Sub New(dt_ext As String, sw_ver As String, uo As String, ano As Integer, periodo As Integer)
        MyBase.New()
        Me.dt_ext = dt_ext
        Me.sw_ver = sw_ver
        Me.uo = uo
        Me.ano = ano
        Me.periodo = periodo
    End Sub
    Sub New()
    End Sub

    Class PCnt
        Property cnt As String
        Property deb_mes As Double
        Property cred_mes As Double
        Property deb_acum As Double
        Property cred_acum As Double
        Property sld_deb As Double
        Property sld_cred As Double
        Property pos_cnt As Double
        Property tp_sld As String

        Sub New(cnt As String, deb_mes As Double, cred_mes As Double, deb_acum As Double, cred_acum As Double, sld_deb As Double, sld_cred As Double, pos_cnt As Double, tp_sld As String)
            Me.cnt = cnt
            Me.deb_mes = deb_mes
            Me.cred_mes = cred_mes
            Me.deb_acum = deb_acum
            Me.cred_acum = cred_acum
            Me.sld_deb = sld_deb
            Me.sld_cred = sld_cred
            Me.pos_cnt = pos_cnt
            Me.tp_sld = tp_sld
        End Sub
        Sub New()
        End Sub
    End Class

End Class
