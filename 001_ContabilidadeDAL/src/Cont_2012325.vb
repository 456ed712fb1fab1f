' Registers seven 2018 economic classification entries through ActualizacoesFuncoes, each tagged
' with _LogVersao and ending in a one-letter group or 'S/B'.
Imports ContabilidadeDAL.DAL
Imports SubSonic

Class Cont_2012325
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.325"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' 15A and 15B start out with the same description, 'Formaçao - Docente'. Cont_2012328
        ' later renames the 15B entry to 'Formaçao - Não Docente'.
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "15A", "02.02.15A", "Formaçao - Docente", "A0", "00", 2018, _LogVersao, "G")

        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "15B", "02.02.15B", "Formaçao - Docente", "B0", "00", 2018, _LogVersao, "G")

        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "10D", "02.02.10D", "Transportes - Exames", "D0", "00", 2018, _LogVersao, "A")

        ' These three calls share the code '02.01.20M' and differ only in their description and
        ' their sixth argument: M1, M2 and M3.
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "01", "20M", "02.01.20M", "Manuais Escolares - 1º Ciclo", "M1", "00", 2018, _LogVersao, "B")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "01", "20M", "02.01.20M", "Manuais Escolares - 2º Ciclo", "M2", "00", 2018, _LogVersao, "B")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "01", "20M", "02.01.20M", "Manuais Escolares - 3º Ciclo", "M3", "00", 2018, _LogVersao, "B")

        ' The only entry under chapter '07'; its last argument is 'S/B' rather than a single
        ' letter.
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("07", "01", "09R", "07.01.09R", "Equipamento administrativo - Reprografia", "R0", "00", 2018, _LogVersao, "S/B")

        Dim ContasIGEFESercService As New ContasSNCService

    End Sub

    Public Overrides Function Version() As String
        Return "2012.325"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2018, 4, 5, 11, 15, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub
End Class
