' Carries one export header (school year, budget year, number, date, type) together with its list
' of PVrb entries.
Namespace EXP_POCE
Public Class PExp
    Public Property ano_lectivo As String
    Public Property ano_orc As Integer
    Public Property n_exp As String
    Public Property dt_exp As String
    Public Property tp_exp As String
    Public Property p_vrb As List(Of PVrb)

    ''' <summary>
    ''' This is the only constructor, so every field must be supplied when the object is created.
    ''' </summary>
    Public Sub New(anolectivo As String, anoorc As Integer, nexp As String, dtexp As String, tpexp As String, pvrb As List(Of PVrb))
        Me.ano_lectivo = anolectivo
        Me.ano_orc = anoorc
        Me.n_exp = nexp
        Me.dt_exp = dtexp
        Me.tp_exp = tpexp
        Me.p_vrb = pvrb
    End Sub
End Class
End Namespace
