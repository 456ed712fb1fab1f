' Passes code 541017 to CriaNovaRubricaReceitaEstado, together with rubric 06.03.01.99.77, its
' long and short descriptions, the value 5, the year 2022 and this step's log tag. Run delegates
' to the inherited MotherRun.
Imports MilaLia.Core

Friend Class Cont_2012524
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.524"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("541017", 5, "06.03.01.99.77", "Rec. próprias escolas/Agrup. escolas - Outras/Estado/Adm. Ctral", "Rec. própr. - Outras/Estado/Adm. Ctral", 2022, _LogVersao)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.524"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2022, 12, 9, 11, 50, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
