' Carries one account line of a discounts-and-withholdings table: account code and designation, an
' opening balance, two sets of twelve monthly amounts, totals, a closing balance with a separate
' DC text, and a MostrarValores flag. Nothing in the class computes anything, so no stored total
' is tied to the monthly figures.
Namespace DALDTOs
Public Class DTODescontosRetencoes
    ''' <summary>
    ''' Properties declared without an access modifier in a VB class are Public, so every field here
    ''' is readable and writable by callers.
    ''' </summary>
    Property CodigoDasContas As String
    Property Designacao As String
    Property SaldoInicial As Double
    Property Janeiro As Double
    Property Fevereiro As Double
    Property Marco As Double
    Property Abril As Double
    Property Maio As Double
    Property Junho As Double
    Property Julho As Double
    Property Agosto As Double
    Property Setembro As Double
    Property Outubro As Double
    Property Novembro As Double
    Property Dezembro As Double
    ''' <summary>
    ''' The D-suffixed month properties keep the leading underscore in their public names, and the
    ''' full constructor maps JaneiroD through DezembroD onto them.
    ''' </summary>
    Property _JaneiroD As Double
    Property _FevereiroD As Double
    Property _MarcoD As Double
    Property _AbrilD As Double
    Property _MaioD As Double
    Property _JunhoD As Double
    Property _JulhoD As Double
    Property _AgostoD As Double
    Property _SetembroD As Double
    Property _OutubroD As Double
    Property _NovembroD As Double
    Property _DezembroD As Double
    ''' <summary>
    ''' Total is never derived from the months, so setting Janeiro to 10 on an empty instance still
    ''' leaves Total at 0.
    ''' </summary>
    Property Total As Double
    Property TotalEntregasExercicio As Double
    Property SaldoFinal_Valor As Double
    ''' <summary>
    ''' SaldoFinal_DC is free text kept apart from SaldoFinal_Valor, and the class does not check
    ''' that the two agree.
    ''' </summary>
    Property SaldoFinal_DC As String
    Property MostrarValores As Boolean

    ''' <summary>
    ''' Create empty instance
    ''' </summary>
    Public Sub New()
        ' The three strings start as empty text rather than Nothing, and MostrarValores starts on,
        ' while every Double stays at 0.
        SaldoFinal_DC = ""
        CodigoDasContas = ""
        Designacao = ""
        MostrarValores = True
    End Sub

    ''' <summary>
    ''' This constructor takes thirty-two positional arguments in declaration order. Because the two
    ''' month blocks are all Doubles, passing them in swapped order still compiles. MostrarValores
    ''' is taken as given, so unlike the empty constructor it can start False.
    ''' </summary>
    Public Sub New(CodigoDasContas As String, Designacao As String, SaldoInicial As Double, Janeiro As Double, Fevereiro As Double, Marco As Double, Abril As Double, Maio As Double, Junho As Double, Julho As Double, Agosto As Double, Setembro As Double, Outubro As Double, Novembro As Double, Dezembro As Double, JaneiroD As Double, FevereiroD As Double, MarcoD As Double, AbrilD As Double, MaioD As Double, JunhoD As Double, JulhoD As Double, AgostoD As Double, SetembroD As Double, OutubroD As Double, NovembroD As Double, DezembroD As Double, Total As Double, TotalEntregasExercicio As Double, SaldoFinal_Valor As Double, SaldoFinal_DC As String, MostrarValores As Boolean)
        Me.CodigoDasContas = CodigoDasContas
        Me.Designacao = Designacao
        Me.SaldoInicial = SaldoInicial
        Me.Janeiro = Janeiro
        Me.Fevereiro = Fevereiro
        Me.Marco = Marco
        Me.Abril = Abril
        Me.Maio = Maio
        Me.Junho = Junho
        Me.Julho = Julho
        Me.Agosto = Agosto
        Me.Setembro = Setembro
        Me.Outubro = Outubro
        Me.Novembro = Novembro
        Me.Dezembro = Dezembro
        Me._JaneiroD = JaneiroD
        Me._FevereiroD = FevereiroD
        Me._MarcoD = MarcoD
        Me._AbrilD = AbrilD
        Me._MaioD = MaioD
        Me._JunhoD = JunhoD
        Me._JulhoD = JulhoD
        Me._AgostoD = AgostoD
        Me._SetembroD = SetembroD
        Me._OutubroD = OutubroD
        Me._NovembroD = NovembroD
        Me._DezembroD = DezembroD
        Me.Total = Total
        Me.TotalEntregasExercicio = TotalEntregasExercicio
        Me.SaldoFinal_Valor = SaldoFinal_Valor
        Me.SaldoFinal_DC = SaldoFinal_DC
        Me.MostrarValores = MostrarValores
    End Sub


End Class
End Namespace
