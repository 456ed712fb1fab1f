' Groups student enrolments by teaching type and checks staff weekly hours against the month's
' payroll hours. DevListaDadosTipoEnsino calls DevDadosTipoEnsino once per teaching type, in a
' fixed order, and keeps only the types that have enrolments. IsValidoHorasCargaHorariaPessoal
' loads the staff list and stops early if any NIF is too large for an Integer. Otherwise it
' fetches the month's salary data for the remaining NIFs, compares summed hours per person with
' the workload dictionary, and appends readable messages to the caller's list. GetRubricaDocentes
' reads teacher rubric classification codes with their spaces removed.
Imports ContabilidadeDAL.DALExtensions
Imports InovarServices
Imports InovarServices.AcessoDadosExtensions
Imports InovarServices.Pessoal
Imports ContabilidadeDAL.DALDTOs
Imports InovarServices.OrcamentacaoService
Imports InovarServices.DALDTOs
Imports System.Data
Imports MilaLia.Core
Imports ContabilidadeDAL.SubSonicHelper
Imports System.Collections.Generic
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data

Namespace DAL
    Partial Public Class ContabilidadeAnaliticaService

        ''' <summary>
        ''' Returns Nothing when no enrolment has the given type. Otherwise NumAlunos holds the
        ''' match count and Matriculas gets only the first match. For example, three matching
        ''' enrolments give NumAlunos = 3 and one entry in Matriculas.
        ''' </summary>
        Public Function DevDadosTipoEnsino(LstMat As List(Of DTOMatricula), Tipo As TipoEnsino) As DTOTurmasDisciplinas
            Dim R As DTOTurmasDisciplinas = Nothing
            Dim LstMatAux = LstMat.FindAll(Function(x) x.TipoEnsino = Tipo)
            If LstMatAux.Count > 0 Then
                R = New DTOTurmasDisciplinas
                R.NumAlunos = LstMatAux.Count
                Dim Obj = LstMatAux.FirstOrDefault
                ' The object already matched on this type, so this assignment leaves its value
                ' unchanged.
                Obj.TipoEnsino = Tipo
                R.Matriculas.Add(Obj)
            End If
            Return R
        End Function

        ''' <summary>
        ''' The result follows the call order below, from AEC to Vocacional. Types with no
        ''' enrolments are left out, so an empty input gives an empty list. Enrolments whose type is
        ''' not among these thirteen are not represented.
        ''' </summary>
        Public Function DevListaDadosTipoEnsino(LstMat As List(Of DTOMatricula)) As List(Of DTOTurmasDisciplinas)
            Dim R As New List(Of DTOTurmasDisciplinas)
            Dim DadosTurmasDisc As DTOTurmasDisciplinas = DevDadosTipoEnsino(LstMat, TipoEnsino.AEC)
            If DadosTurmasDisc IsNot Nothing Then
                R.Add(DadosTurmasDisc)
            End If
            DadosTurmasDisc = DevDadosTipoEnsino(LstMat, TipoEnsino.Artistico)
            If DadosTurmasDisc IsNot Nothing Then
                R.Add(DadosTurmasDisc)
            End If
            DadosTurmasDisc = DevDadosTipoEnsino(LstMat, TipoEnsino.BasicoGeral)
            If DadosTurmasDisc IsNot Nothing Then
                R.Add(DadosTurmasDisc)
            End If
            DadosTurmasDisc = DevDadosTipoEnsino(LstMat, TipoEnsino.CEF)
            If DadosTurmasDisc IsNot Nothing Then
                R.Add(DadosTurmasDisc)
            End If
            DadosTurmasDisc = DevDadosTipoEnsino(LstMat, TipoEnsino.CientificoHumanistico)
            If DadosTurmasDisc IsNot Nothing Then
                R.Add(DadosTurmasDisc)
            End If
            DadosTurmasDisc = DevDadosTipoEnsino(LstMat, TipoEnsino.EFA)
            If DadosTurmasDisc IsNot Nothing Then
                R.Add(DadosTurmasDisc)
            End If
            DadosTurmasDisc = DevDadosTipoEnsino(LstMat, TipoEnsino.Geral)
            If DadosTurmasDisc IsNot Nothing Then
                R.Add(DadosTurmasDisc)
            End If
            DadosTurmasDisc = DevDadosTipoEnsino(LstMat, TipoEnsino.NEE)
            If DadosTurmasDisc IsNot Nothing Then
                R.Add(DadosTurmasDisc)
            End If
            DadosTurmasDisc = DevDadosTipoEnsino(LstMat, TipoEnsino.Outros)
            If DadosTurmasDisc IsNot Nothing Then
                R.Add(DadosTurmasDisc)
            End If
            DadosTurmasDisc = DevDadosTipoEnsino(LstMat, TipoEnsino.PIEF)
            If DadosTurmasDisc IsNot Nothing Then
                R.Add(DadosTurmasDisc)
            End If
            DadosTurmasDisc = DevDadosTipoEnsino(LstMat, TipoEnsino.Profissionais)
            If DadosTurmasDisc IsNot Nothing Then
                R.Add(DadosTurmasDisc)
            End If
            DadosTurmasDisc = DevDadosTipoEnsino(LstMat, TipoEnsino.Recorrente)
            If DadosTurmasDisc IsNot Nothing Then
                R.Add(DadosTurmasDisc)
            End If
            DadosTurmasDisc = DevDadosTipoEnsino(LstMat, TipoEnsino.Vocacional)
            If DadosTurmasDisc IsNot Nothing Then
                R.Add(DadosTurmasDisc)
            End If
            Return R
        End Function

        ''' <summary>
        ''' Returns True only when every payroll entry has matching rounded hours in
        ''' DcCargaHorariaPessoal. ListaResultados is ByRef and is created when the caller passes
        ''' Nothing, so the caller can read the messages afterwards.
        ''' </summary>
        Public Function IsValidoHorasCargaHorariaPessoal(ByVal DcCargaHorariaPessoal As Dictionary(Of String, DTOCargaHoraria), ByVal AnoLetivo As Integer, ByVal Mes As Integer, Optional ByRef ListaResultados As List(Of String) = Nothing) As Boolean
            Dim ServicoVen As New VencimentosService

            Dim ServicoCont As New ContabilidadePOCEService
            Dim ServicoPessoal As New PessoalService

            Dim ListaPessoas = ServicoPessoal.DaListaPessoal(0)
            ' NIF "0" entries are excluded from both the range check and the payroll query.
            Dim ListaPessoasFilter = ListaPessoas.FindAll(Function(x) x.NIF_Funcionario <> "0")
            ' 2147483647 is Integer.MaxValue, so this check keeps the CInt conversion further down
            ' from overflowing. For example, NIF "3000000000" is reported here and the method
            ' returns False before any payroll query. A non-numeric NIF makes CLng throw.
            Dim ListaNIFInvalidos = ListaPessoasFilter.FindAll(Function(x) CLng(x.NIF_Funcionario) > 2147483647L)

            If ListaNIFInvalidos.Count > 0 Then
                If ListaResultados Is Nothing Then
                    ListaResultados = New List(Of String)
                End If
                For Each Pess In ListaNIFInvalidos
                    ListaResultados.Add(Pess.Nome & ", NIF:" & Pess.NIF_Funcionario & ", tem nº contribuinte inválido")
                Next
                Return False
            End If


            ' Distinct removes repeated NIFs so each person is requested once.
            Dim ListaPessoasFilter2 = ListaPessoasFilter.Select(Function(x) CInt(x.NIF_Funcionario)).Distinct.ToList

            Dim ListaValores = ServicoCont.GetVencimentosDoMes(1, AnoLetivo, Mes, ListaPessoasFilter2)

            If ListaResultados Is Nothing Then
                ListaResultados = New List(Of String)
            End If

            Dim Qt As Integer = 0

            For Each Pess In ListaValores

                ' Someone paid this month but absent from the workload dictionary counts as a
                ' discrepancy. Workload entries that have no payroll row are never examined by
                ' this loop.
                If Not DcCargaHorariaPessoal.ContainsKey(Pess._NIF) Then
                    Dim NIFRubrica As String = Pess._NIF
                    ' The lookup compares NIFs as strings; when no staff record matches, the
                    ' message uses "Desconhecido" as the name.
                    Dim PessoaAux = ListaPessoasFilter.Find(Function(x) x.NIF_Funcionario = NIFRubrica)
                    Dim NomeFunc As String = "Desconhecido"

                    If PessoaAux IsNot Nothing Then
                        NomeFunc = PessoaAux.Nome
                    End If
                    ' Sums the weekly hours over all salary lines for this person, rounded to two
                    ' decimals.
                    Dim Aux As Double = UtilService.Arredonda(Pess._Vencimento.Sum(Function(x) x._HorarioSemanal), 2)

                    ListaResultados.Add("O Funcionário " & NomeFunc & " , NIF " & NIFRubrica & " indica que não está presente e no vencimento tem " & Aux & " horas")
                    Qt += 1
                Else

                    Dim CargaHorFunc = DcCargaHorariaPessoal(Pess._NIF)
                    Dim S1 As Double = CargaHorFunc.ListaCargaHoraria.Sum(Function(x) x.Horas)
                    S1 = UtilService.Arredonda(S1, 2)
                    Dim S2 As Double = UtilService.Arredonda(Pess._Vencimento.Sum(Function(x) x._HorarioSemanal), 2)

                    ' Both sides are rounded before comparing, so small differences vanish. For
                    ' example, 20.004 workload hours against 20.0 payroll hours compare equal and
                    ' produce no message.
                    If S1 <> S2 Then
                        ListaResultados.Add("O Funcionário " & CargaHorFunc.Nome & " , NIF " & CargaHorFunc.NIF & " indica que tem uma carga horária de " & S1 & " horas e no vencimento tem " & S2 & " horas")
                        Qt = Qt + 1
                    End If

                End If

            Next

            ' Qt counts the messages added in this call, so any mismatch makes the result False.
            Return Qt = 0


        End Function

        ''' <summary>
        ''' Returns False only when Rubrica equals one of the four comparators and the Docente /
        ''' previous-years combination does not fit that comparator. For example, Rubrica equal to
        ''' RubricaComparar3 with Docente True gives False. A rubric matching none of them gives
        ''' True. If two comparators hold the same value, Select Case uses the first matching
        ''' branch.
        ''' </summary>
        Private Function VerificaRubricaCargaHoraVenc(ByVal Docente As Boolean, ByVal Rubrica As String, ServicoVenc As VencimentosService, RubricaComparar1 As String, RubricaComparar2 As String, RubricaComparar3 As String, RubricaComparar4 As String) As Boolean

            Select Case Rubrica

                Case RubricaComparar1
                    If Not Docente OrElse ServicoVenc.IsRubricaAnosAnteirores(Rubrica) Then
                        Return False
                    End If

                Case RubricaComparar2
                    If Not Docente OrElse Not ServicoVenc.IsRubricaAnosAnteirores(Rubrica) Then
                        Return False
                    End If

                Case RubricaComparar3
                    If Docente OrElse ServicoVenc.IsRubricaAnosAnteirores(Rubrica) Then
                        Return False
                    End If

                Case RubricaComparar4
                    If Docente OrElse Not ServicoVenc.IsRubricaAnosAnteirores(Rubrica) Then
                        Return False
                    End If


            End Select
            Return True

        End Function

        ''' <summary>
        ''' Any exception is swallowed, and the codes gathered up to that point are returned, which
        ''' may be an empty list.
        ''' </summary>
        Public Function GetRubricaDocentes() As List(Of String)
            Dim R As New List(Of String)

            Try
                ' REPLACE strips spaces so the codes can be compared without regard to spacing.
                Dim Sql = "SELECT REPLACE(ClassificacaoEconomica,' ','') AS ClassificacaoEconomica FROM TabelaRubricas WHERE Docente=1"

                Dim Tabela As DataTable = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Pessoal, Sql, MilaLia.Core.SQL.EmptyParam)

                For Each Row As DataRow In Tabela.Rows
                    R.Add(Row.Try("ClassificacaoEconomica", ""))
                Next

            Catch ex As Exception

            End Try
            Return R
        End Function

    End Class
End Namespace
