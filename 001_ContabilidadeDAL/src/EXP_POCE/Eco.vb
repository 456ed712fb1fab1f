' Holds one Eco record in five public read-write properties, which the constructor fills in
' parameter order; cl_eco keeps a reference to a ClEco object.
Namespace EXP_POCE
Public Class Eco
    Public Property prg As String
    Public Property med As String
    Public Property fun As String
    Public Property t_eco As String
    Public Property cl_eco As ClEco

    Public Sub New(prg As String, med As String, fun As String, teco As String, cleco As ClEco)
        Me.prg = prg
        Me.med = med
        Me.fun = fun
        Me.t_eco = teco
        Me.cl_eco = cleco
    End Sub
End Class
End Namespace
