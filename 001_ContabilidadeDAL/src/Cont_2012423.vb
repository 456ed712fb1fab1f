Imports ContabilidadeDAL.DAL

''' <summary>
''' Adds funding source 119017 and a state revenue item 06.03.01.OD.00 for 2019, tagging both with
''' _LogVersao.
''' </summary>
Class Cont_2012423
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.423"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' The funding source 119017 for 2019 is created before the revenue item 06.03.01.OD.00,
        ' which is given the same code.
        ActualizacoesFuncoes.CriaNovaFonteFinanciamento("119017", 2019, _LogVersao, 0)

        ' The item reuses the funding source's code 119017 and year 2019 from the call above.
        ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("119017", 5, "06.03.01.OD.00", "Transferências Correntes - Administração Central - Estado", "Admin. Central", 2019, _LogVersao)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.423"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            ' This value is fixed in code and does not depend on when the step runs.
            Return New Date(2019, 09, 9, 13, 0, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub


End Class
