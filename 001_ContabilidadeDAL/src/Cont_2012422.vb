' Update step 2012.422 gives the inherited CriaTabela three column maps in turn, for
' D_TurmasEscolas, D_Disciplinas and D_DisciplinasTurmasEscola, reusing one dictionary. It then
' passes CriaCampo a BIT column UsaAplicacaoInovarAlunos for D_Configuracao, with "1" as the last
' argument. Finally it sets that column to 1 on D_Configuracao. Run forwards pkEscola to the
' inherited MotherRun.
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core
Imports ContabilidadeDAL.SubSonicHelper.ConnString

Class Cont_2012422
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.422"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        Dim ColunasAdd As New Dictionary(Of String, String)

        ColunasAdd.Add("IdNivel", "INT")
        ColunasAdd.Add("IdEscola", "INT")
        ColunasAdd.Add("TipoEns", "VARCHAR(100)")
        ColunasAdd.Add("NumAlunos", "INT")
        ColunasAdd.Add("Ativo", "BIT")
        ColunasAdd.Add("AnoLetivo", "INT")
        ColunasAdd.Add("FK_AnoEscolar", "INT")
        ColunasAdd.Add("NomeTurma", "VARCHAR(255)")

        CriaTabela("D_TurmasEscolas", ColunasAdd, "")

        ' Clearing is required because the dictionary is reused. Without it, the D_Disciplinas
        ' call would also receive the eight D_TurmasEscolas columns.
        ColunasAdd.Clear()

        ColunasAdd.Add("Descricao", "VARCHAR(255)")

        CriaTabela("D_Disciplinas", ColunasAdd, "")

        ColunasAdd.Clear()

        ColunasAdd.Add("FK_TurmasEscolas", "INT")
        ColunasAdd.Add("Fk_Disciplina", "INT")

        CriaTabela("D_DisciplinasTurmasEscola", ColunasAdd, "")

        CriaCampo("UsaAplicacaoInovarAlunos", "D_Configuracao", "BIT", "1")

        ' The UPDATE has no WHERE clause, so every D_Configuracao row gets 1, whatever value the
        ' column already held.
        SQL.X(SubsonicProviderHelpers.Contabilidade, "UPDATE D_Configuracao SET UsaAplicacaoInovarAlunos=1,ModifiedOn=GETDATE(),ModifiedBy='" + _LogVersao + "'", SQL.EmptyParam)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.422"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2019, 08, 28, 16, 0, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub


End Class
