Public Class MapeadorVinculosPessoal
    ''' <summary>
    ''' The account is built as 262, then a middle segment for the link, then the group number.
    ''' CTP's code "0" takes middle segment 5. CEI, OPE and OUT all share segment 9, so within one
    ''' group those three resolve to the same account.
    ''' </summary>
    Public Shared CAP_111 As MapeadorVinculosPessoal = New MapeadorVinculosPessoal("3", "CAP", "Contratado - Cont Admin. Provimento", "262.3.111")
    Public Shared CTC_111 As MapeadorVinculosPessoal = New MapeadorVinculosPessoal("4", "CTC", "Contratado - Cont Termo Certo", "262.4.111")
    Public Shared CEI_111 As MapeadorVinculosPessoal = New MapeadorVinculosPessoal("9999", "CEI", "Contrato Emprego Inserção", "262.9.111")
    Public Shared CIT_111 As MapeadorVinculosPessoal = New MapeadorVinculosPessoal("2", "CIT", "Quadro - Reg. Contr. Ind. Trab.", "262.2.111")
    Public Shared QFP_111 As MapeadorVinculosPessoal = New MapeadorVinculosPessoal("1", "QFP", "Quadro - Reg. Função Pública", "262.1.111")
    Public Shared CTP_111 As MapeadorVinculosPessoal = New MapeadorVinculosPessoal("0", "CTP", "Contratado Cont. Tempo Parcial", "262.5.111")
    Public Shared OPE_111 As MapeadorVinculosPessoal = New MapeadorVinculosPessoal("999", "OPE", "Outras Pensões", "262.9.111")
    Public Shared OUT_111 As MapeadorVinculosPessoal = New MapeadorVinculosPessoal("-1", "OUT", "Outros", "262.9.111")

    Public Shared CAP_123 As MapeadorVinculosPessoal = New MapeadorVinculosPessoal("3", "CAP", "Contratado - Cont Admin. Provimento", "262.3.123")
    Public Shared CTC_123 As MapeadorVinculosPessoal = New MapeadorVinculosPessoal("4", "CTC", "Contratado - Cont Termo Certo", "262.4.123")
    Public Shared CEI_123 As MapeadorVinculosPessoal = New MapeadorVinculosPessoal("9999", "CEI", "Contrato Emprego Inserção", "262.9.123")
    Public Shared CIT_123 As MapeadorVinculosPessoal = New MapeadorVinculosPessoal("2", "CIT", "Quadro - Reg. Contr. Ind. Trab.", "262.2.123")
    Public Shared QFP_123 As MapeadorVinculosPessoal = New MapeadorVinculosPessoal("1", "QFP", "Quadro - Reg. Função Pública", "262.1.123")
    Public Shared CTP_123 As MapeadorVinculosPessoal = New MapeadorVinculosPessoal("0", "CTP", "Contratado Cont. Tempo Parcial", "262.5.123")
    Public Shared OPE_123 As MapeadorVinculosPessoal = New MapeadorVinculosPessoal("999", "OPE", "Outras Pensões", "262.9.123")
    Public Shared OUT_123 As MapeadorVinculosPessoal = New MapeadorVinculosPessoal("-1", "OUT", "Outros", "262.9.123")

    Public Shared CAP_242 As MapeadorVinculosPessoal = New MapeadorVinculosPessoal("3", "CAP", "Contratado - Cont Admin. Provimento", "262.3.242")
    Public Shared CTC_242 As MapeadorVinculosPessoal = New MapeadorVinculosPessoal("4", "CTC", "Contratado - Cont Termo Certo", "262.4.242")
    Public Shared CEI_242 As MapeadorVinculosPessoal = New MapeadorVinculosPessoal("9999", "CEI", "Contrato Emprego Inserção", "262.9.242")
    Public Shared CIT_242 As MapeadorVinculosPessoal = New MapeadorVinculosPessoal("2", "CIT", "Quadro - Reg. Contr. Ind. Trab.", "262.2.242")
    Public Shared QFP_242 As MapeadorVinculosPessoal = New MapeadorVinculosPessoal("1", "QFP", "Quadro - Reg. Função Pública", "262.1.242")
    Public Shared CTP_242 As MapeadorVinculosPessoal = New MapeadorVinculosPessoal("0", "CTP", "Contratado Cont. Tempo Parcial", "262.5.242")
    Public Shared OPE_242 As MapeadorVinculosPessoal = New MapeadorVinculosPessoal("999", "OPE", "Outras Pensões", "262.9.242")
    Public Shared OUT_242 As MapeadorVinculosPessoal = New MapeadorVinculosPessoal("-1", "OUT", "Outros", "262.9.242")

    Public Shared CAP_243 As MapeadorVinculosPessoal = New MapeadorVinculosPessoal("3", "CAP", "Contratado - Cont Admin. Provimento", "262.3.243")
    Public Shared CTC_243 As MapeadorVinculosPessoal = New MapeadorVinculosPessoal("4", "CTC", "Contratado - Cont Termo Certo", "262.4.243")
    Public Shared CEI_243 As MapeadorVinculosPessoal = New MapeadorVinculosPessoal("9999", "CEI", "Contrato Emprego Inserção", "262.9.243")
    Public Shared CIT_243 As MapeadorVinculosPessoal = New MapeadorVinculosPessoal("2", "CIT", "Quadro - Reg. Contr. Ind. Trab.", "262.2.243")
    Public Shared QFP_243 As MapeadorVinculosPessoal = New MapeadorVinculosPessoal("1", "QFP", "Quadro - Reg. Função Pública", "262.1.243")
    Public Shared CTP_243 As MapeadorVinculosPessoal = New MapeadorVinculosPessoal("0", "CTP", "Contratado Cont. Tempo Parcial", "262.5.243")
    Public Shared OPE_243 As MapeadorVinculosPessoal = New MapeadorVinculosPessoal("999", "OPE", "Outras Pensões", "262.9.243")
    Public Shared OUT_243 As MapeadorVinculosPessoal = New MapeadorVinculosPessoal("-1", "OUT", "Outros", "262.9.243")

    ''' <summary>
    ''' Shared fields initialise in declaration order, so this array must stay below the 32 fields;
    ''' placed above them it would hold Nothing entries. Its order also decides which repeated code
    ''' DetailsMapeador returns.
    ''' </summary>
    Public Shared ReadOnly Todos() As MapeadorVinculosPessoal =
    {CAP_111, CTC_111, CEI_111, CIT_111, QFP_111, CTP_111, OPE_111, OUT_111,
    CAP_123, CTC_123, CEI_123, CIT_123, QFP_123, CTP_123, OPE_123, OUT_123,
    CAP_242, CTC_242, CEI_242, CIT_242, QFP_242, CTP_242, OPE_242, OUT_242,
    CAP_243, CTC_243, CEI_243, CIT_243, QFP_243, CTP_243, OPE_243, OUT_243}

    ''' <summary>
    ''' The setters are public and every caller shares the same instances, so assigning a property
    ''' changes that entry everywhere it is referenced.
    ''' </summary>
    Public Property CodigoVinculo As String
    Public Property Sigla As String
    Public Property NomeLongo As String
    Public Property ContaPOC As String


    Public Shared Function DetailsMapeador(CodigoVinculo As String) As MapeadorVinculosPessoal

        Return MapeadorVinculosPessoal.Todos.First(Function(x) x.CodigoVinculo = CodigoVinculo)

    End Function

    ''' <summary>
    ''' Because the constructor is private, no code outside this class can create new entries.
    ''' </summary>
    Private Sub New(Codigo As String, Sigla As String, Descricao As String, Conta As String)
        CodigoVinculo = Codigo
        Me.Sigla = Sigla
        NomeLongo = Descricao
        ContaPOC = Conta
    End Sub

    Public Shared Function MapeadorVinculosPelaFF(FF As Integer) As List(Of MapeadorVinculosPessoal)
        Dim Result As New List(Of MapeadorVinculosPessoal)

        ' Any other value, such as 0 or a negative number, matches no Case and keeps the empty
        ' list from the declaration, so callers get an empty list rather than Nothing.
        Select Case FF
            Case 111
                Result = {CAP_111, CTC_111, CEI_111, CIT_111, QFP_111, CTP_111, OPE_111, OUT_111}.ToList

            Case 123
                Result = {CAP_123, CTC_123, CEI_123, CIT_123, QFP_123, CTP_123, OPE_123, OUT_123}.ToList

            Case 242
                Result = {CAP_242, CTC_242, CEI_242, CIT_242, QFP_242, CTP_242, OPE_242, OUT_242}.ToList

            Case 243
                Result = {CAP_243, CTC_243, CEI_243, CIT_243, QFP_243, CTP_243, OPE_243, OUT_243}.ToList

        End Select

        Return Result

    End Function

End Class
