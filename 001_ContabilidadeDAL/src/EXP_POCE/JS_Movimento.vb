' Plain data holders for a movement export: JS_Movimento carries header values set once by its
' constructor and a list of PExp lines. ClEco holds three string codes.
Imports System.Collections.Generic

Namespace EXP_POCE
    Public Class JS_Movimento

        Public Sub New(dtext As String, swver As String, uo As Integer, ano As Integer, periodo As Integer, pexp As List(Of PExp))
            Me.dt_ext = dtext
            Me.sw_ver = swver
            Me.uo = uo
            Me.ano = ano
            Me.periodo = periodo
            Me.p_exp = pexp
        End Sub

        Public Property dt_ext As String
        Public Property sw_ver As String
        Public Property uo As Integer
        Public Property ano As Integer
        Public Property periodo As Integer
        Public Property p_exp As List(Of PExp)

    End Class

    ''' <summary>
    ''' This ClEco is a separate type from the one nested in
    ''' JS_GuiasDepositoReceitasPropriasTesouro. It has no parameterless constructor, so all three
    ''' values are supplied at creation.
    ''' </summary>
    Public Class ClEco
        Public Sub New(rub As String, ali As String, sali As String)
            Me.rub = rub
            Me.ali = ali
            Me.sali = sali
        End Sub

        Property rub As String
        Property ali As String
        Property sali As String
    End Class

End Namespace
