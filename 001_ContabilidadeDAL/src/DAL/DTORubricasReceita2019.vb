Namespace DAL
    ''' <summary>
    ''' Plain data holder whose values all arrive through the constructor, though every property
    ''' stays publicly settable afterwards.
    ''' </summary>
    Public Class DTORubricasReceita2019
        Public Property _RubricaParaGuia As String
        Public Property _RubricaParaMenus As String
        Public Property _Descricao As String
        Public Property _Abreviatura As String
        Public Property _FF As String
        Public Property _MostraOutrosMenus As String
        Public Property ReceitaEscola As Boolean

        ''' <summary>
        ''' The seven arguments are stored unchanged and unvalidated, so a Nothing string stays
        ''' Nothing.
        ''' </summary>
        Public Sub New(RubricaParaGuia As String, RubricaParaMenus As String, Descricao As String, Abreviatura As String, FF As String, MostraOutrosMenus As String, receitaEscola As Boolean)
            _RubricaParaGuia = RubricaParaGuia
            _RubricaParaMenus = RubricaParaMenus
            _Descricao = Descricao
            _Abreviatura = Abreviatura
            _FF = FF
            _MostraOutrosMenus = MostraOutrosMenus
            ' Visual Basic ignores case, so without Me the parameter receitaEscola would hide the
            ' property and the assignment would only set the parameter to itself.
            Me.ReceitaEscola = receitaEscola
        End Sub
    End Class
End Namespace
