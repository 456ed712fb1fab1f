' Reloads the 2025 economic classifications from file, remaps ten source classifications to new
' targets, and then switches off use of the five old '09' entries. The first five remaps move the
' B1 to B5 entries whose last part is '00' to targets under B0 that keep B1 to B5. The next five
' move the '09' entries to B0 with N9, C9, L9, A9 and E9. Each remap receives the source parts,
' the target parts, this step's label and a pair of full codes.
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core

Class Cont_2012629
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    Dim _LogVersao As String = "Atualizacao 2012.629"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' The year's classifications are recorded from file before any remap is attempted.
        ActualizacoesFuncoes.GravaClassificacoesEconomicasPorFicheiro(2025, _LogVersao)

        ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2025, "04", "05", "01B", "B1", "00", "04", "05", "01B", "B0", "B1", _LogVersao, Tuple.Create("040501B10000", "040501B0B100"))
        ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2025, "04", "05", "01B", "B2", "00", "04", "05", "01B", "B0", "B2", _LogVersao, Tuple.Create("040501B20000", "040501B0B200"))
        ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2025, "04", "05", "01B", "B3", "00", "04", "05", "01B", "B0", "B3", _LogVersao, Tuple.Create("040501B30000", "040501B0B300"))
        ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2025, "04", "05", "01B", "B4", "00", "04", "05", "01B", "B0", "B4", _LogVersao, Tuple.Create("040501B40000", "040501B0B400"))
        ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2025, "04", "05", "01B", "B5", "00", "04", "05", "01B", "B0", "B5", _LogVersao, Tuple.Create("040501B50000", "040501B0B500"))
        ' Each '09' remap reuses the code pair of its '00' counterpart. For example, B1 with '09'
        ' goes to B0/N9 yet passes 040501B10000 and 040501B0B100, the same pair as B1 with '00'.
        ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2025, "04", "05", "01B", "B1", "09", "04", "05", "01B", "B0", "N9", _LogVersao, Tuple.Create("040501B10000", "040501B0B100"))
        ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2025, "04", "05", "01B", "B2", "09", "04", "05", "01B", "B0", "C9", _LogVersao, Tuple.Create("040501B20000", "040501B0B200"))
        ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2025, "04", "05", "01B", "B3", "09", "04", "05", "01B", "B0", "L9", _LogVersao, Tuple.Create("040501B30000", "040501B0B300"))
        ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2025, "04", "05", "01B", "B4", "09", "04", "05", "01B", "B0", "A9", _LogVersao, Tuple.Create("040501B40000", "040501B0B400"))
        ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2025, "04", "05", "01B", "B5", "09", "04", "05", "01B", "B0", "E9", _LogVersao, Tuple.Create("040501B50000", "040501B0B500"))

        ' Only the '09' sources are marked as not in use (last argument False), and only after
        ' their remaps have run. The '00' sources are not touched by these calls.
        ActualizacoesFuncoes.SetEmUsoClassifEconomica("04", "05", "01B", "B1", "09", 2025, _LogVersao, False)
        ActualizacoesFuncoes.SetEmUsoClassifEconomica("04", "05", "01B", "B2", "09", 2025, _LogVersao, False)
        ActualizacoesFuncoes.SetEmUsoClassifEconomica("04", "05", "01B", "B3", "09", 2025, _LogVersao, False)
        ActualizacoesFuncoes.SetEmUsoClassifEconomica("04", "05", "01B", "B4", "09", 2025, _LogVersao, False)
        ActualizacoesFuncoes.SetEmUsoClassifEconomica("04", "05", "01B", "B5", "09", 2025, _LogVersao, False)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.629"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2025, 2, 11, 11, 10, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub

End Class
