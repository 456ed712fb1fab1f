' Stands in for the missing JS_ObrigacoesPorPagar: the JSON file of outstanding obligations (commitments not yet paid) sent to IGEFE.
Public Class JS_ObrigacoesPorPagar
    Public Property dt_ext As String
    Public Property sw_ver As String
    Public Property uo As String
    Public Property ano As Integer
    Public Property periodo As Integer
    ''' <summary>
    ''' Starts as an empty list, so entries can be added without creating it first.
    ''' </summary>
    Public Property p_vrb As List(Of PVrb) = New List(Of PVrb)

    Public Sub New()
    End Sub

    Public Sub New(dt_ext As String, sw_ver As String, uo As String, ano As Integer, periodo As Integer)
        Me.dt_ext = dt_ext
        Me.sw_ver = sw_ver
        Me.uo = uo
        Me.ano = ano
        Me.periodo = periodo
    End Sub

    Public Class ClEco
        Public Property rub As String
        Public Property ali As String
        Public Property sali As String

        Public Sub New()
        End Sub

        Public Sub New(rub As String, ali As String, sali As String)
            Me.rub = rub
            Me.ali = ali
            Me.sali = sali
        End Sub
    End Class

    Public Class Eco
        Public Property t_eco As String
        Public Property cl_eco As ClEco

        Public Sub New()
        End Sub

        Public Sub New(t_eco As String, cl_eco As ClEco)
            Me.t_eco = t_eco
            Me.cl_eco = cl_eco
        End Sub
    End Class

    ''' <summary>
    ''' One commitment: the entry number, its date and number, and its invoices.
    ''' </summary>
    Public Class PVrb
        Public Property n_atr As String
        Public Property dt_compr As String
        Public Property n_compr As String
        Public Property p_cmp As List(Of PCmp)

        Public Sub New(n_atr As String, dt_compr As String, n_compr As String, p_cmp As List(Of PCmp))
            Me.n_atr = n_atr
            Me.dt_compr = dt_compr
            Me.n_compr = n_compr
            Me.p_cmp = p_cmp
        End Sub
    End Class

    ''' <summary>
    ''' One invoice of a commitment: date, third party (tax number and account), amount and its
    ''' economic classification, funding source and activity.
    ''' </summary>
    Public Class PCmp
        Public Property dt_fat As String
        Public Property nif_terc As Integer
        Public Property cnt_terc As String
        Public Property ant_div As Integer
        Public Property mnt As Double
        Public Property eco As Eco
        Public Property ff As String
        Public Property act As Integer

        Public Sub New(dt_fat As String, nif_terc As Integer, cnt_terc As String, ant_div As Integer, mnt As Double, eco As Eco, ff As String, act As Integer)
            Me.dt_fat = dt_fat
            Me.nif_terc = nif_terc
            Me.cnt_terc = cnt_terc
            Me.ant_div = ant_div
            Me.mnt = mnt
            Me.eco = eco
            Me.ff = ff
            Me.act = act
        End Sub
    End Class
End Class
