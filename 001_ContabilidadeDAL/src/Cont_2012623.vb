''' <summary>
''' Calls AtualizaRubReceitaEstadoPor_Rub_FF twice for 2025 and source 311017, once for each
''' classification code, each time with a long and a short description and with _LogVersao. Run
''' hands off to the inherited MotherRun, and Version and CreatedOn give the update its fixed
''' identifiers.
''' </summary>
Friend Class Cont_2012623
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.623"
    Overrides Sub ChildRun(pkEscola As Integer)

        DAL.ActualizacoesFuncoes.AtualizaRubReceitaEstadoPor_Rub_FF(2025, "06.03.01.DP.00", "311017", "Rec. impostos -Outras/Estado/Adm. Central - Pessoal", "Outras/Estado/Adm. Ctral - Pessoal", _LogVersao)
        DAL.ActualizacoesFuncoes.AtualizaRubReceitaEstadoPor_Rub_FF(2025, "06.03.01.OD.00", "311017", "Rec. impostos -Outras/Estado/Adm. Central - Funcionamento", "Outras/Estado/Adm. Ctral - Funcionamento", _LogVersao)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.623"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2025, 1, 6, 16, 45, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
