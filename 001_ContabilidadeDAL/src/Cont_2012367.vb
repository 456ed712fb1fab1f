''' <summary>
''' Creates funding source 129 for 2019 through ActualizacoesFuncoes and then runs
''' AnoEconomicoConfService2's 2019 revenue rubric migration, in that order, both tagged with
''' _LogVersao; Run hands pkEscola to the inherited MotherRun.
''' </summary>
Class Cont_2012367
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.367"
    Public Overrides Sub ChildRun(pkEscola As Integer)
        DAL.ActualizacoesFuncoes.CriaNovaFonteFinanciamento("129", 2019, _LogVersao, 0)

        Dim SB As New DAL.AnoEconomicoConfService2
        SB.RunMigrationRubricasReceita2019(_LogVersao)
    End Sub


    Public Overrides Function Version() As String
        Return "2012.367"
    End Function
    ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2018, 12, 27, 21, 24, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
