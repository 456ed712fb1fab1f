''' <summary>
''' Database update step "2012.240" that, in its ChildRun override, creates D_AnaliticaSInic, which
''' holds an economic year, a school and debit/credit posting and final-balance account keys, and
''' two child tables linked to it by FK_AnaliticaSInic that list disciplines and classes, then adds
''' a DATETIME Data column to M_ContaPOCSaldoFinal. One column dictionary is reused and must be
''' cleared before each table, or Add would throw on repeated names such as FK_AnaliticaSInic and
''' IdEscola. Run passes the school key unchanged to the inherited MotherRun.
''' </summary>
Friend Class Cont_2012240
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.240"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim campos As New Dictionary(Of String, String)

        campos.Add("AnoEconomico", "INT")
        campos.Add("FK_Escola", "INT")
        campos.Add("FK_LancamentoPOCDeb", "INT")
        campos.Add("FK_LancamentoPOCCred", "INT")
        campos.Add("FK_ContaPOCSaldoFinalDeb", "INT")
        campos.Add("FK_ContaPOCSaldoFinalCred", "INT")
        CriaTabela("D_AnaliticaSInic", campos, "")

        campos.Clear()
        campos.Add("FK_AnaliticaSInic", "INT")
        campos.Add("IdDisciplina", "INT")
        campos.Add("Disciplina", "VARCHAR(255)")
        campos.Add("IdEscola", "INT")
        CriaTabela("D_AnaliticaDiscSInic", campos, "")

        campos.Clear()
        campos.Add("FK_AnaliticaSInic", "INT")
        campos.Add("IdTurma", "INT")
        campos.Add("IdEscola", "INT")
        campos.Add("Turma", "VARCHAR(255)")
        campos.Add("IdAnoEscolar", "INT")
        CriaTabela("D_AnaliticaTurmasSInic", campos, "")

        CriaCampo("Data", "M_ContaPOCSaldoFinal", "DATETIME", Nothing)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.240"
    End Function
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 5, 11, 10, 45, 0)
        End Get
    End Property
    Public Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
