''' <summary>
''' Plain data classes forming a nested record: header values (dt_ext, sw_ver, uo, ano, periodo)
''' plus a list of PVrb entries, each holding an Eco that holds a ClEco. Parameterless constructors
''' create empty instances to fill later, and the others set every field at once; PVrb has only the
''' full constructor.
''' </summary>
Public Class JS_ReceitaLiquidadaPorCobrar
    Public Property dt_ext As String
    Public Property sw_ver As String
    Public Property uo As String
    Public Property ano As Integer
    Public Property periodo As Integer
    ''' <summary>
    ''' Starts as an empty list so entries can be added after either constructor without a null
    ''' check; neither constructor replaces it.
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

    Public Class PVrb
        Public Property n_vrb As String
        Public Property dt_dr As String
        Public Property nif_terc As Integer
        ''' <summary>
        ''' Declared without an As clause, so its type is Object, matching the constructor's Object
        ''' parameter.
        ''' </summary>
        Public Property cnt_terc
        Public Property ant_div As Integer
        Public Property mnt As Double
        Public Property eco As Eco
        Public Property ff As String

        ''' <summary>
        ''' Eco is a class, so the eco argument is stored as the same reference and later changes
        ''' through the caller's variable show here.
        ''' </summary>
        Public Sub New(n_vrb As String, dt_dr As String, nif_terc As Integer, cnt_terc As Object, ant_div As Integer, mnt As Double, eco As Eco, ff As String)
            Me.n_vrb = n_vrb
            Me.dt_dr = dt_dr
            Me.nif_terc = nif_terc
            Me.cnt_terc = cnt_terc
            Me.ant_div = ant_div
            Me.mnt = mnt
            Me.eco = eco
            Me.ff = ff
        End Sub
    End Class


End Class
