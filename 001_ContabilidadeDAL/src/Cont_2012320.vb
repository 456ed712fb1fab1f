' Update step labelled 2012.320 that only feeds new budget coding values to shared helper routines
' and issues no SQL of its own. ChildRun first passes five rubric codes, B1 to B5, under
' '04.05.01'. It then passes five economic classification entries that share code '04.05.01B',
' each pairing one regional description with the matching B code.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.SQL


Imports ContabilidadeDAL.SubSonicHelper.ConnString

Imports ContabilidadeDAL.DAL

Class Cont_2012320
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.320"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ActualizacoesFuncoes.CriaNovoRegistoTabelaRubricasContabilidade("04.05.01", "B1", "00")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaRubricasContabilidade("04.05.01", "B2", "00")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaRubricasContabilidade("04.05.01", "B3", "00")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaRubricasContabilidade("04.05.01", "B4", "00")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaRubricasContabilidade("04.05.01", "B5", "00")

        ' Only the description and the B code differ between these five calls; the year, the
        ' _LogVersao label and the final 'G' argument are shared.
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("04", "05", "01B", "04.05.01B", "Descentralização Norte", "B1", "00", 2018, _LogVersao, "G")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("04", "05", "01B", "04.05.01B", "Descentralização Centro", "B2", "00", 2018, _LogVersao, "G")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("04", "05", "01B", "04.05.01B", "Descentralização Lisboa", "B3", "00", 2018, _LogVersao, "G")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("04", "05", "01B", "04.05.01B", "Descentralização Algarve", "B4", "00", 2018, _LogVersao, "G")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("04", "05", "01B", "04.05.01B", "Descentralização Alentejo", "B5", "00", 2018, _LogVersao, "G")
    End Sub


    Public Overrides Function Version() As String
        Return "2012.320"
    End Function


    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2018, 03, 12, 10, 15, 0)
        End Get
    End Property


    ''' <summary>
    ''' Run forwards to the base class's MotherRun, the entry point this class exposes through
    ''' IUpdateBD.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MyBase.MotherRun(pkEscola)

    End Sub
End Class
