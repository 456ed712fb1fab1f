' Holds one accounting entry (date, description, account, amount and several integer keys)
' together with its analytic lines. Each line carries five name/code level pairs, an analytic
' account, selected classes and disciplines, and cost data. The entry keeps two list references:
' the full list of lines and a current view that the prefix filter narrows. Filtering and adding
' both restart from the full list, so a filter lasts only until the next filter or add.
' GetLinhasInfoAnalitica and Clone see whichever view is current.
Imports ContabilidadeDAL.DAL

Namespace DALDTOs
Public Class DTOAnalitica
    Public IdLancamentoPOC As Integer

    Public Property Data As DateTime
    Public Property Descricao As String
    Public Property Conta As String
    ''' <summary>
    ''' Current view of the lines; it is the same reference as LinhasInfoDefault until
    ''' FiltarContaAnalitica replaces it with a filtered copy.
    ''' </summary>
    Private Property LinhasInfo As List(Of Linha)
    Public Property Valor As Double
    ''' <summary>
    ''' Full list of lines; the filter and AdicionaLinhaAnalitica point LinhasInfo back at this
    ''' reference before doing their work.
    ''' </summary>
    Private Property LinhasInfoDefault As List(Of Linha)
    Public Property FKFolhaVencimento As Integer
    Public Property FkAmortizacao As Integer
    Public Property Ano As Integer
    Public Property FkEncargo As Integer
    Public Property PkAnalitica As Integer

    Public Property FkBalancoSASE As Integer
    Public Property FkEncargoSASE As Integer
    Public Property FkAbateBens As Integer
    Public Property FkExistencias As Integer

    Public Sub New()
        ' The date starts at 1 January 1900 instead of the DateTime default.
        Data = New Date(1900, 1, 1)
        Descricao = ""
        Conta = ""
        ' The two lists start as separate empty lists; the first AdicionaLinhaAnalitica or
        ' FiltarContaAnalitica call makes the view point at the full list.
        LinhasInfo = New List(Of Linha)
        LinhasInfoDefault = New List(Of Linha)
    End Sub

    Public Sub New(Conta As String, Data As DateTime, Descricao As String, Valor As Double, LinhasInfo As List(Of Linha))
        Me.Conta = Conta
        Me.Data = Data
        Me.Descricao = Descricao
        Me.Valor = Valor
        ' The caller's list is stored by reference, not copied, so lines added later through
        ' AdicionaLinhaAnalitica also appear in the caller's list.
        Me.LinhasInfo = LinhasInfo

        ' A Nothing list becomes an empty list, so Count, FindAll and Add never meet a null
        ' reference.
        If Me.LinhasInfo Is Nothing Then Me.LinhasInfo = New List(Of Linha)

        LinhasInfoDefault = Me.LinhasInfo
    End Sub

    Public Sub New(IdAnalitica As Integer, Conta As String, Data As DateTime, Descricao As String, Valor As Double, LinhasInfo As List(Of Linha), Ano As Integer, FkLancamentoPOC As Integer, FkEncargo As Integer, FkEncargoSASE As Integer, FkBalancoSASE As Integer, FkExistencias As Integer)
        Me.Conta = Conta
        Me.Data = Data
        Me.Descricao = Descricao
        Me.Valor = Valor
        Me.LinhasInfo = LinhasInfo

        If Me.LinhasInfo Is Nothing Then Me.LinhasInfo = New List(Of Linha)

        LinhasInfoDefault = Me.LinhasInfo

        ' FKFolhaVencimento, FkAmortizacao and FkAbateBens are not parameters of this constructor
        ' and stay 0.
        Me.FkEncargo = FkEncargo
        Me.FkBalancoSASE = FkBalancoSASE
        Me.FkEncargoSASE = FkEncargoSASE
        Me.Ano = Ano
        Me.PkAnalitica = IdAnalitica
        Me.FkExistencias = FkExistencias
        Me.IdLancamentoPOC = FkLancamentoPOC

        ' Stamps this entry's key on every line, which writes into the caller's Linha objects, so
        ' they point at this entry even if built with another key.
        For Each x In Me.LinhasInfo
            x.PkAnalitica = IdAnalitica
        Next

    End Sub

    ''' <summary>
    ''' Narrows the view to lines whose ContaAnalitica starts with the given text, ignoring case,
    ''' and returns how many remain; each call starts from the full list, so filters do not stack.
    ''' Example: lines "A12", "a13", "B1" with Conta "a1" compare "A12", "A13", "B1" against "A1"
    ''' and return 2.
    ''' </summary>
    Public Function FiltarContaAnalitica(Conta As String) As Integer
        LinhasInfo = LinhasInfoDefault
        ' An empty Conta, or Nothing, which VB string equality treats as "", clears the filter and
        ' returns the full count.
        If (Conta = "") Then
            Return LinhasInfo.Count
        End If

        Dim lst As List(Of Linha) = LinhasInfo.FindAll(Function(x) x.ContaAnalitica.ToUpper.StartsWith(Conta.ToUpper))
        LinhasInfo = lst
        Return LinhasInfo.Count
    End Function

    ''' <summary>
    ''' Returns the current view by reference; after a filter that is a separate list, so items
    ''' added to it do not reach the full list.
    ''' </summary>
    Public Function GetLinhasInfoAnalitica() As List(Of Linha)
        Return LinhasInfo
    End Function

    ''' <summary>
    ''' Pointing the view back at the full list first drops any active filter, so the new line is
    ''' visible at once.
    ''' </summary>
    Public Sub AdicionaLinhaAnalitica(Info As Linha)
        LinhasInfo = LinhasInfoDefault
        LinhasInfo.Add(Info)
        LinhasInfoDefault = LinhasInfo
    End Sub

    ''' <summary>
    ''' Both references point at the given list, so the view is unfiltered and later adds go into
    ''' that same list object.
    ''' </summary>
    Public Sub SetLinhasAnalitica(Lst As List(Of Linha))
        LinhasInfo = Lst
        LinhasInfoDefault = Lst
    End Sub

    ''' <summary>
    ''' Copies the scalar fields and clones each line of the current view, so a filtered entry
    ''' yields a clone holding only the matching lines.
    ''' </summary>
    Public Function Clone() As DTOAnalitica
        Dim NLancamento = New DTOAnalitica

        NLancamento.IdLancamentoPOC = IdLancamentoPOC
        NLancamento.Data = Data
        NLancamento.Descricao = Descricao
        NLancamento.Conta = Conta
        NLancamento.Valor = Valor
        ' The clone's full list is a separate empty list, not the copied lines;
        ' FiltarContaAnalitica or AdicionaLinhaAnalitica on the clone therefore start from that
        ' empty list.
        NLancamento.LinhasInfoDefault = New List(Of Linha)
        NLancamento.FKFolhaVencimento = FKFolhaVencimento
        NLancamento.FkAmortizacao = FkAmortizacao
        NLancamento.Ano = Ano
        NLancamento.FkEncargo = FkEncargo
        NLancamento.PkAnalitica = PkAnalitica
        NLancamento.FkBalancoSASE = FkBalancoSASE
        NLancamento.FkEncargoSASE = FkEncargoSASE
        NLancamento.FkAbateBens = FkAbateBens
        NLancamento.FkExistencias = FkExistencias
        NLancamento.LinhasInfo = New List(Of Linha)
        For Each x In LinhasInfo
            NLancamento.LinhasInfo.Add(x.Clone)
        Next

        Return NLancamento
    End Function

#Region "Class Linha"

    ''' <summary>
    ''' One analytic line: five level names with matching codes, the analytic account, student
    ''' count, selected classes and disciplines, value, cost, hours and employee data.
    ''' </summary>
    Public Class Linha
        Public Property PkAnalitica As Integer
        Public Property Nivel1 As String
        Public Property Nivel2 As String
        Public Property Nivel3 As String
        Public Property Nivel4 As String
        Public Property Nivel5 As String
        Public Property CodNivel1 As String
        Public Property CodNivel2 As String
        Public Property CodNivel3 As String
        Public Property CodNivel4 As String
        Public Property CodNivel5 As String
        Public Property ContaAnalitica As String
        Public Property ListaTurmasSel As List(Of DTOTurmas)
        Public Property ListaDisciplinasSel As List(Of DTODisciplina)
        Public Property NumAlunos As Integer
        Public Property ContaRefletida As String
        Public Property Valor As Double
        Public Property IdEscola As Integer
        Public Property Custo As Double
        Public Property IdNivel As Integer
        Public Property TipoEnsino As ContabilidadeAnaliticaService.TipoEnsino
        Public Property TodasDisciplinas As List(Of DTODisciplina)
        Public Property Rubrica As String
        Public Property NomeFunc As String
        Public Property Horas As Double
        Public Property NIF As String
        Public Property NumeroLancamento As Integer
        Public Property Turmas As String
        Public Property Disciplinas As String
        Public Property TipoRegisto As ContabilidadeAnaliticaService.IdentificadorTabela
        Public Property PkTipoRegisto As Integer

        ''' <summary>
        ''' Strings and lists start empty, so the description methods and the prefix filter get no
        ''' null from a default line; TipoRegisto starts as IdDesconhecido.
        ''' </summary>
        Public Sub New()
            Nivel1 = ""
            Nivel2 = ""
            Nivel3 = ""
            Nivel4 = ""
            Nivel5 = ""
            CodNivel1 = ""
            CodNivel2 = ""
            CodNivel3 = ""
            CodNivel4 = ""
            CodNivel5 = ""
            ContaAnalitica = ""
            NumAlunos = 0
            ListaDisciplinasSel = New List(Of DTODisciplina)
            TodasDisciplinas = New List(Of DTODisciplina)
            ListaTurmasSel = New List(Of DTOTurmas)
            ContaRefletida = ""
            IdEscola = 0
            Valor = 0
            Custo = 0
            IdNivel = 0
            Rubrica = ""
            NomeFunc = ""
            NIF = ""
            Turmas = ""
            Disciplinas = ""
            TipoRegisto = ContabilidadeAnaliticaService.IdentificadorTabela.IdDesconhecido
        End Sub

        ''' <summary>
        ''' Fills the level names and codes, account and student count; IdNivel, Horas, TipoEnsino,
        ''' PkAnalitica, NumeroLancamento and PkTipoRegisto keep their type defaults.
        ''' </summary>
        Public Sub New(N1 As String, CodN1 As String, N2 As String, CodN2 As String, N3 As String, CodN3 As String, N4 As String, CodN4 As String, N5 As String, CodN5 As String, ContaAnalitica As String, NAlunos As Integer)
            Nivel1 = N1
            Nivel2 = N2
            Nivel3 = N3
            Nivel4 = N4
            Nivel5 = N5
            CodNivel1 = CodN1
            CodNivel2 = CodN2
            CodNivel3 = CodN3
            CodNivel4 = CodN4
            CodNivel5 = CodN5
            Me.ContaAnalitica = ContaAnalitica
            NumAlunos = NAlunos
            ListaDisciplinasSel = New List(Of DTODisciplina)
            TodasDisciplinas = New List(Of DTODisciplina)
            ListaTurmasSel = New List(Of DTOTurmas)
            ContaRefletida = ""
            IdEscola = 0
            Valor = 0
            Custo = 0
            Rubrica = ""
            NomeFunc = ""
            NIF = ""
            Turmas = ""
            Disciplinas = ""
            TipoRegisto = ContabilidadeAnaliticaService.IdentificadorTabela.IdDesconhecido
        End Sub

        ''' <summary>
        ''' Returns distinct discipline names in the order they first appear, one per line; unlike
        ''' the class text, they are not sorted.
        ''' </summary>
        Public Function DaDescricaoDisciplinas() As String
            If (ListaDisciplinasSel Is Nothing) Then
                Return ""
            End If

            Dim lst As List(Of String) = ListaDisciplinasSel.Select(Function(x) x.NomeDisciplina).Distinct.ToList
            Return String.Join(vbNewLine, lst)
        End Function

        Public Function DaDescricaoTurmas() As String
            If (ListaTurmasSel Is Nothing) Then
                Return ""
            End If

            ' Distinct class names are sorted by default string order and joined by ", ". For
            ' example, "7B", "7A", "7B" gives "7A, 7B".
            Dim lst As List(Of String) = ListaTurmasSel.Select(Function(x) x.NomeTurma).Distinct.ToList
            lst = lst.OrderBy(Function(x) x).ToList
            Return String.Join(", ", lst)
        End Function

        ''' <summary>
        ''' Same as the parameterless version, but joins with the given separator, still unsorted.
        ''' </summary>
        Public Function DaDescricaoDisciplinas(Separador As String) As String
            If (ListaDisciplinasSel Is Nothing) Then
                Return ""
            End If

            Dim lst As List(Of String) = ListaDisciplinasSel.Select(Function(x) x.NomeDisciplina).Distinct.ToList
            Return String.Join(Separador, lst)
        End Function

        ''' <summary>
        ''' Same as the parameterless version, but joins the sorted names with the given separator.
        ''' </summary>
        Public Function DaDescricaoTurmas(Separador As String) As String
            If (ListaTurmasSel Is Nothing) Then
                Return ""
            End If

            Dim lst As List(Of String) = ListaTurmasSel.Select(Function(x) x.NomeTurma).Distinct.ToList
            lst = lst.OrderBy(Function(x) x).ToList
            Return String.Join(Separador, lst)
        End Function

        ''' <summary>
        ''' Returns a new Linha with every property copied from this one, PkAnalitica included.
        ''' </summary>
        Public Function Clone() As Linha
            Dim crp = New Linha

            crp.PkAnalitica = PkAnalitica
            crp.Nivel1 = Nivel1
            crp.Nivel2 = Nivel2
            crp.Nivel3 = Nivel3
            crp.Nivel4 = Nivel4
            crp.Nivel5 = Nivel5
            crp.CodNivel1 = CodNivel1
            crp.CodNivel2 = CodNivel2
            crp.CodNivel3 = CodNivel3
            crp.CodNivel4 = CodNivel4
            crp.CodNivel5 = CodNivel5
            crp.ContaAnalitica = ContaAnalitica
            ' The three list properties are shared rather than copied, so changing a selection on
            ' the clone also changes it on the original.
            crp.ListaTurmasSel = ListaTurmasSel
            crp.ListaDisciplinasSel = ListaDisciplinasSel
            crp.NumAlunos = NumAlunos
            crp.ContaRefletida = ContaRefletida
            crp.Valor = Valor
            crp.IdEscola = IdEscola
            crp.Custo = Custo
            crp.IdNivel = IdNivel
            crp.TipoEnsino = TipoEnsino
            crp.TodasDisciplinas = TodasDisciplinas
            crp.Rubrica = Rubrica
            crp.NomeFunc = NomeFunc
            crp.Horas = Horas
            crp.NIF = NIF
            crp.NumeroLancamento = NumeroLancamento
            crp.Turmas = Turmas
            crp.Disciplinas = Disciplinas
            crp.TipoRegisto = TipoRegisto
            crp.PkTipoRegisto = PkTipoRegisto
            Return crp
        End Function

    End Class

#End Region

End Class
End Namespace
