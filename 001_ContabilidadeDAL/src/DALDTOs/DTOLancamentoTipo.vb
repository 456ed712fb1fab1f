' Models a school-scoped entry type (key, FK_Escola, Sigla, Nome, Ativo) and, in the nested Linha
' class, its lines: each line has a reflected account, five level codes, class and discipline id
' lists and a student count. Keys on both classes can be set only inside the assembly or by
' derived types, and the public constructors always start them at zero. Setting a non-zero
' PK_LancamentosTipo copies it into FK_LancamentosTipo of every line already in LinhasLancamento,
' so the lines must be attached before the key is assigned. Lines can be built from a
' DTOAnalitica.Linha and matched by their level codes.
Namespace DALDTOs
    Public Class DTOLancamentoTipo
        Public Property PK_LancamentosTipo As Integer
            Protected Friend Set(value As Integer)
                _PK_LancamentosTipo = value
                If value <> 0 Then
                    ' No constructor assigns LinhasLancamento, so it is Nothing until a caller
                    ' sets it; this guard stops the setter from failing when a constructor runs
                    ' it.
                    If Not LinhasLancamento Is Nothing Then
                        For Each linha In LinhasLancamento
                            linha.FK_LancamentosTipo = value
                        Next
                    End If
                End If
            End Set
            Get
                Return _PK_LancamentosTipo
            End Get
        End Property
        Private _PK_LancamentosTipo As Integer
        Public Property FK_Escola As Integer
        Public Property Sigla As String
        Public Property Nome As String
        Public Property LinhasLancamento As IEnumerable(Of Linha)
        Public Property Ativo As Boolean

        Public Class Linha

            Public Property PK_LancamentosTipo_Linhas As Integer
                Protected Friend Set(value As Integer)
                    _PK_LancamentosTipo_Linhas = value
                End Set
                Get
                    Return _PK_LancamentosTipo_Linhas
                End Get
            End Property
            Private _PK_LancamentosTipo_Linhas As Integer
            Public Property FK_LancamentosTipo As Integer
                Protected Friend Set(value As Integer)
                    _FK_LancamentosTipo = value
                End Set
                Get
                    Return _FK_LancamentosTipo
                End Get
            End Property
            Private _FK_LancamentosTipo As Integer
            Public Property ContaRefletida As String
            Public Property CodNivel1 As String
            Public Property CodNivel2 As String
            Public Property CodNivel3 As String
            Public Property CodNivel4 As String
            Public Property CodNivel5 As String
            Public Property LidsTurmas As List(Of Integer)
            Public Property LidsDisc As List(Of Integer)
            Public Property NumAlunos As Integer


            ''' <summary>
            ''' Fills the strings with empty text and the lists with empty lists, so a new line can
            ''' be compared or iterated without checking for Nothing.
            ''' </summary>
            Public Sub New()
                PK_LancamentosTipo_Linhas = 0
                FK_LancamentosTipo = 0
                ContaRefletida = ""
                CodNivel1 = ""
                CodNivel2 = ""
                CodNivel3 = ""
                CodNivel4 = ""
                CodNivel5 = ""
                LidsTurmas = New List(Of Integer)
                LidsDisc = New List(Of Integer)
                NumAlunos = 0
            End Sub

            ''' <summary>
            ''' Stores the list arguments by reference, so later changes to the caller's lists show
            ''' through this line.
            ''' </summary>
            Protected Friend Sub New(PK_LancamentosTipo_Linhas As Integer, FK_LancamentosTipo As Integer, ContaRefletida As String,
                                     CodNivel1 As String, CodNivel2 As String, CodNivel3 As String, CodNivel4 As String, CodNivel5 As String,
                                     LidsTurmas As List(Of Integer), LidsDisc As List(Of Integer), NumAlunos As Integer)
                Me.PK_LancamentosTipo_Linhas = PK_LancamentosTipo_Linhas
                Me.FK_LancamentosTipo = FK_LancamentosTipo
                Me.ContaRefletida = ContaRefletida
                Me.CodNivel1 = CodNivel1
                Me.CodNivel2 = CodNivel2
                Me.CodNivel3 = CodNivel3
                Me.CodNivel4 = CodNivel4
                Me.CodNivel5 = CodNivel5
                Me.LidsTurmas = LidsTurmas
                Me.LidsDisc = LidsDisc
                Me.NumAlunos = NumAlunos
            End Sub
            ''' <summary>
            ''' Starts both keys at zero; the parent's key reaches FK_LancamentosTipo later, through
            ''' the parent's PK setter.
            ''' </summary>
            Public Sub New(ContaRefletida As String, CodNivel1 As String, CodNivel2 As String, CodNivel3 As String, CodNivel4 As String, CodNivel5 As String,
                                     LidsTurmas As List(Of Integer), LidsDisc As List(Of Integer), NumAlunos As Integer)
                Me.New(0, 0, ContaRefletida, CodNivel1, CodNivel2, CodNivel3, CodNivel4, CodNivel5, LidsTurmas, LidsDisc, NumAlunos)
            End Sub

            ''' <summary>
            ''' A Nothing source gives an empty line. Otherwise the turma and disciplina ids are
            ''' reduced to distinct values: selected turmas with ids 3, 3, 7 give [3, 7].
            ''' ListaTurmasSel and ListaDisciplinasSel must not be Nothing.
            ''' </summary>
            Public Shared Function CriaLinhaAPartirDaAnalitica(LinhaAnalitica As DTOAnalitica.Linha) As Linha
                If LinhaAnalitica Is Nothing Then
                    Return New Linha()
                Else
                    Dim listaTurmasIdsUnicos = LinhaAnalitica.ListaTurmasSel.Select(Function(x) x.IdTurma).Distinct().ToList()
                    Dim listaDiscilinasIdsUnicos = LinhaAnalitica.ListaDisciplinasSel.Select(Function(x) x.IdDisciplina).Distinct().ToList()
                    Return New Linha(LinhaAnalitica.ContaRefletida, LinhaAnalitica.CodNivel1, LinhaAnalitica.CodNivel2, LinhaAnalitica.CodNivel3, LinhaAnalitica.CodNivel4, LinhaAnalitica.CodNivel5, listaTurmasIdsUnicos, listaDiscilinasIdsUnicos, LinhaAnalitica.NumAlunos)
                End If
            End Function

            ''' <summary>
            ''' Compares only the five level codes and ignores ContaRefletida, the id lists and
            ''' NumAlunos. LinhaB must not be Nothing, and VB string equality treats Nothing and
            ''' empty text as equal.
            ''' </summary>
            Public Function TemOMesmoCodigoQue(LinhaB As Linha) As Boolean
                Return CodNivel1 = LinhaB.CodNivel1 AndAlso CodNivel2 = LinhaB.CodNivel2 AndAlso CodNivel3 = LinhaB.CodNivel3 AndAlso CodNivel4 = LinhaB.CodNivel4 AndAlso CodNivel5 = LinhaB.CodNivel5
            End Function
        End Class


        Public Sub New()
            PK_LancamentosTipo = 0
            FK_Escola = 0
            Sigla = ""
            Nome = ""
            Ativo = True
        End Sub
        ''' <summary>
        ''' The key goes through the property setter, but LinhasLancamento is still Nothing here, so
        ''' no line is changed.
        ''' </summary>
        Protected Friend Sub New(PK_Lancamentos As Integer, FK_Escola As Integer, Sigla As String, Nome As String, Ativo As Boolean)
            Me.PK_LancamentosTipo = PK_Lancamentos
            Me.FK_Escola = FK_Escola
            Me.Sigla = Sigla
            Me.Nome = Nome
            Me.Ativo = Ativo
        End Sub
        Public Sub New(FK_Escola As Integer, Sigla As String, Nome As String, Ativo As Boolean)
            Me.New(0, FK_Escola, Sigla, Nome, Ativo)
        End Sub

    End Class
End Namespace
