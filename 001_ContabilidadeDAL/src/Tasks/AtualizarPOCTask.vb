' Finds commitments flagged by Check_CompromissosComLancamentosPOCInvalidos for school 1 and the
' fixed year 2017, splits them into two groups, and gives each group to its own correction
' service. CanRun allows one run only, because any recorded last-run date blocks it. Run reports
' Finished whatever the correction services return.
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DALDTOs

Namespace Tasks
    Friend Class AtualizarPOCTask
        Inherits iTask

        Protected Friend Overrides ReadOnly Property Active() As Boolean
            Get
                Return True
            End Get
        End Property

        Protected Friend Overrides ReadOnly Property ID() As String
            Get
                Return "3150FC91-46F1-4DAC-BE4A-855EB6C9F54F"
            End Get
        End Property

        Protected Friend Overrides ReadOnly Property TaskDescription() As String
            Get
                Return "Corrigir compromissos sem conta 026 e 027"
            End Get
        End Property

        Protected Friend Overrides ReadOnly Property Order() As UInteger
            Get
                Return 0
            End Get
        End Property

        Friend Overrides Function CanRun() As Boolean
            Dim errors As New Dictionary(Of String, Boolean)
            If MyBase.CanRun() Then
                Dim lastRun = Preferences.GetLastDate()
                ' Each key is the message shown for a blocking condition; this flag becomes true
                ' once any last-run date above Date.MinValue is stored, so every check after a
                ' first recorded run sets it.
                errors("Esta tarefa já foi executada") = lastRun > Date.MinValue
                Return CanRun(errors)
            End If

            Return False
        End Function

        Protected Overrides Function Run() As Status


            Observations = "Tarefa executada às " + Now.ToString("HH:mm:ss")

            Dim servicevalidador As New ValidacaoService()
            Dim sasesvc As New SaseService()
            Dim usasease = sasesvc.checkTemGalmelioASE()
            Dim anoletivoCC = 2017

            ' The same usasease value is passed to this check and to the SASE correction below, so
            ' both work with one setting.
            Dim listapocinvalido_porsase = servicevalidador.Check_CompromissosComLancamentosPOCInvalidos(1, anoletivoCC, usasease)

            Dim listaCompromissosSase_Int As New List(Of Integer)
            Dim LancamentosCompromissos As New List(Of Integer)
            Dim listaComAcoes As New List(Of String)
            Dim origem As String = "TASKS-V. C. L. POC. INV."


            ' Splits the flagged records by primary key: a zero key is skipped, records whose
            ' Outras_Observacoes contains "SASE" go to the SASE list, the rest to the entries
            ' list, and a repeated key is kept once. Example: keys 5 (SASE), 5 (SASE), 7, 0 give
            ' [5] and [7].
            For Each co As DTOValidadorDadosGerais In listapocinvalido_porsase
                If (co.PK_Registo = 0) Then
                    Continue For
                ElseIf (co.Outras_Observacoes.Contains("SASE")) Then
                    If (Not listaCompromissosSase_Int.Contains(co.PK_Registo)) Then
                        listaCompromissosSase_Int.Add(co.PK_Registo)
                    End If
                Else
                    If (Not LancamentosCompromissos.Contains(co.PK_Registo)) Then
                        LancamentosCompromissos.Add(co.PK_Registo)
                    End If

                End If

            Next

            If (listaCompromissosSase_Int.Count > 0) Then

                Dim serviceAux_analitica As New AuxiliosService()
                ' Replaces the empty list created above; with no SASE keys that empty list stays,
                ' so the AddRange below still has a list to extend.
                listaComAcoes = serviceAux_analitica.CorrigePOC_AnaliticaCompromissosDoSase(anoletivoCC, 1, listaCompromissosSase_Int, usasease, origem, False, False)
            End If

            If (LancamentosCompromissos.Count > 0) Then
                Dim servicetrocas_lancamentos As New AuxiliosContasService
                listaComAcoes.AddRange(servicetrocas_lancamentos.RetificaLancamentosPOCInvalidosCompromissos(1, LancamentosCompromissos, anoletivoCC, origem, False))
            End If


            Return Status.Finished
        End Function


    End Class

End Namespace
