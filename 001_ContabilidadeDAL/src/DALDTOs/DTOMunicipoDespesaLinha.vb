' Represents one expense line with twelve monthly amounts keyed 1 to 12 and keeps Total and Saldo
' in step with them. The update methods rewrite months and then call AtualizaTotalESaldo. Writing
' to HashValorMeses directly or changing the budget properties leaves Total and Saldo stale until
' that method is called.
Namespace DALDTOs
Public Class DTOMunicipoDespesaLinha
    ''' <summary>
    ''' Total and Saldo stay at their default 0 here, which matches the all-zero months and zero
    ''' budgets.
    ''' </summary>
    Public Sub New()
        Descricao = ""
        Bloco = ""
        Folio = ""
        Atividade = ""
        Medida = ""
        BlocoLimpeza = False
        SetorASE = False
        HashValorMeses = New Dictionary(Of Integer, Double)
        For i As Integer = 1 To 12
            HashValorMeses.Add(i, 0.0)
        Next
    End Sub

    Sub New(Descricao As String, Bloco As String, Folio As String, Atividade As String, Medida As String, OrcInicial As Double, OrcModificacoes As Double, Transferido As Double, BlocoLimpeza As Boolean, SetorASE As Boolean)

        Me.Descricao = Descricao
        Me.Bloco = Bloco
        Me.Folio = Folio
        Me.Atividade = Atividade
        Me.Medida = Medida
        Me.OrcInicial = OrcInicial
        Me.OrcModificacoes = OrcModificacoes
        Me.Transferido = Transferido
        HashValorMeses = New Dictionary(Of Integer, Double)
        Me.BlocoLimpeza = BlocoLimpeza
        Me.SetorASE = SetorASE
        For i As Integer = 1 To 12
            HashValorMeses.Add(i, 0.0)
        Next
        ' With all months still 0, Saldo starts as OrcInicial + OrcModificacoes: 1000 and 200 give
        ' 1200.
        AtualizaTotalESaldo()
    End Sub

    Sub AtualizaValoresMeses(Jan As Double, Fev As Double, Mar As Double, Abr As Double, Mai As Double, Jun As Double, Jul As Double, Ago As Double, Setb As Double, Out As Double, Nov As Double, Dez As Double)
        HashValorMeses(1) = Jan
        HashValorMeses(2) = Fev
        HashValorMeses(3) = Mar
        HashValorMeses(4) = Abr
        HashValorMeses(5) = Mai
        HashValorMeses(6) = Jun
        HashValorMeses(7) = Jul
        HashValorMeses(8) = Ago
        HashValorMeses(9) = Setb
        HashValorMeses(10) = Out
        HashValorMeses(11) = Nov
        HashValorMeses(12) = Dez

        AtualizaTotalESaldo()
    End Sub

    ''' <summary>
    ''' A month outside 1 to 12 is ignored, but the totals are still recalculated.
    ''' </summary>
    Sub AtualizaValoresMes(NumMes As Integer, Valor As Double)
        If HashValorMeses.ContainsKey(NumMes) Then
            HashValorMeses(NumMes) = Valor
        End If

        AtualizaTotalESaldo()

    End Sub

    ''' <summary>
    ''' The report export relies on this returning 0 for a missing month rather than throwing.
    ''' </summary>
    Function GetValorMes(NumMes As Integer) As Double
        If HashValorMeses.ContainsKey(NumMes) = False Then
            Return 0.0
        Else
            Return HashValorMeses(NumMes)
        End If
    End Function

    ''' <summary>
    ''' Total is the plain sum of the twelve months, and Transferido plays no part in Saldo.
    ''' </summary>
    Sub AtualizaTotalESaldo()

        Total = HashValorMeses.Values.Sum

        Saldo = OrcInicial + OrcModificacoes - Total
    End Sub

    Property Bloco As String
    Property Descricao As String
    Property Folio As String
    Property Atividade As String
    Property Medida As String
    Property OrcInicial As Double
    Property OrcModificacoes As Double
    Property HashValorMeses As Dictionary(Of Integer, Double)
    Property Total As Double
    Property Transferido As Double
    Property Saldo As Double

    Property BlocoLimpeza As Boolean

    Property SetorASE As Boolean
End Class
End Namespace
