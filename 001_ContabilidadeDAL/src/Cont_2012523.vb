' Creates three tables for student expenses: headers with a group key, school and years; the
' groups themselves; and per-student value lines keyed by FK_DespesaAluno. Each table is described
' by a dictionary of column names and SQL types passed to CriaTabela.
Imports MilaLia.Core

Friend Class Cont_2012523
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.523"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        Dim dc As New Dictionary(Of String, String)

        dc.Add("FK_GrupoDespesaAluno", "INT")
        dc.Add("Descricao", "VARCHAR(150)")
        dc.Add("AnoLetivo", "INT")
        dc.Add("FK_escola", "INT")
        dc.Add("AnoEconomico", "INT")
        dc.Add("Observacoes", "VARCHAR(255)")
        AtualizacaoHelper.CriaTabela("M_DespesaAlunos", dc, "")

        ' Cleared so the next table starts without the previous columns; adding a repeated key to
        ' a Dictionary would throw.
        dc.Clear()
        dc.Add("Descricao", "VARCHAR(255)")
        AtualizacaoHelper.CriaTabela("M_GrupoDespesaAluno", dc, "")

        '---------------------------------------
        ' Valores da Despesa Aluno
        '--------------------------------------
        dc.Clear()
        ' Each line records one student's name, process number and amount, together with charge
        ' and supplier keys.
        dc.Add("FK_DespesaAluno", "INT")
        dc.Add("AnoTurma", "VARCHAR(60)")
        dc.Add("Nome", "VARCHAR(255)")
        dc.Add("NumProcesso", "INT")
        dc.Add("FkAluno", "INT")
        dc.Add("Valor", "FLOAT")
        dc.Add("FkEncargo", "INT")
        dc.Add("FkFornecedor", "INT")
        AtualizacaoHelper.CriaTabela("M_DespesaAlunosValores", dc, "")

    End Sub

    Public Overrides Function Version() As String
        Return "2012.523"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2022, 11, 11, 15, 30, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
