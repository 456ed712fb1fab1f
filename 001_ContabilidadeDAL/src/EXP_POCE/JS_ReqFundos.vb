' Data-only classes that describe a funds-request export as nested objects, with no logic beyond
' holding values. The outer class carries the header values dt_ext, sw_ver, uo, ano and periodo,
' plus a list of PReq entries. Each PReq holds its guides, a list of PFf, optional pessoal data
' and an attached Doc. Each PFf holds PClEco entries, and each PClEco pairs an Eco classification
' (with its ClEco codes) with per-act amounts in PAct.
Namespace EXP_POCE
Public Class JS_ReqFundos
    Public Property dt_ext As String
    Public Property sw_ver As String
    Public Property uo As String
    ''' <summary>
    ''' ano and periodo are nullable, so a header built without them holds Nothing rather than 0.
    ''' </summary>
    Public Property ano As Nullable(Of Integer)
    Public Property periodo As Nullable(Of Integer)
    Public Property p_req As List(Of PReq)
    Public Class ClEco
        Public Property rub As String = Nothing
        Public Property ali As String = Nothing
        Public Property sali As String = Nothing
    End Class
    Public Class Eco
        Public Property prg As String = Nothing
        Public Property med As String = Nothing
        Public Property fun As String = Nothing
        Public Property t_eco As String = Nothing
        Public Property cl_eco As ClEco = Nothing

        ''' <summary>
        ''' This is the class's only constructor, and declaring it removes the implicit
        ''' parameterless one. Every Eco must therefore be created with all five values, although
        ''' any of them may be passed as Nothing.
        ''' </summary>
        Public Sub New(prg As String, med As String, fun As String, t_eco As String, cl_eco As ClEco)
            Me.prg = prg
            Me.med = med
            Me.fun = fun
            Me.t_eco = t_eco
            Me.cl_eco = cl_eco
        End Sub
    End Class

    Public Class PAct
        ''' <summary>
        ''' act defaults to Nothing while mnt is a plain Double, so an entry can carry an amount
        ''' without an act number.
        ''' </summary>
        Public Property act As Nullable(Of Integer) = Nothing
        Public Property mnt As Double
    End Class

    Public Class PClEco
        Public Property eco As Eco
        Public Property p_act As List(Of PAct)
    End Class

    Public Class PFf
        Public Property ff As String
        Public Property p_cl_eco As List(Of PClEco)
    End Class
    Public Class PGuias
        Public Property n_guia As String
    End Class
    Public Class PTp
        Public Property tp As String = Nothing
        Public Property vnc As Nullable(Of Integer) = Nothing
        Public Property ind As Nullable(Of Integer) = Nothing
        Public Property qtd As Nullable(Of Integer) = Nothing
        Public Property hrs As Double
    End Class

    Public Class PTot
        Public Property tipo_tot As String = Nothing
        Public Property mnt_tot As Double
    End Class

    Public Class Pessoal
        Public Property p_tp As List(Of PTp) = Nothing
        Public Property p_tot As List(Of PTot) = Nothing
    End Class

    Public Class Doc
        ''' <summary>
        ''' The file content travels as Base64 text, with filename_req and mimetype_req describing
        ''' it.
        ''' </summary>
        Public Property base64_req As String
        Public Property filename_req As String
        Public Property mimetype_req As String
    End Class
    Public Class PReq
        Public Property n_req As String
        Public Property dt_req As String
        Public Property tipo As String
        Public Property guias As List(Of PGuias)
        Public Property p_ff As List(Of PFf)
        Public Property obs As String
        Public Property pessoal As Pessoal
        Public Property doc As Doc
    End Class
End Class
End Namespace
