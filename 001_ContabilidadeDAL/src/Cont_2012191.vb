' Adds four chart-of-accounts entries through the shared ContasPOC helper. Accounts 5915/5916 are
' carried-over balances and 1328/1329 are Treasury own revenue, and each pair is split between
' FF113 and FF288. Every call passes the same remaining arguments and the _LogVersao tag, and Run
' delegates to the inherited MotherRun.
Imports MilaLia.Core
Imports SubSonic

Friend Class Cont_2012191
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.191"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabela_ContasPOC("5915", "Saldos transitados - FF113", 1, _LogVersao, True)
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabela_ContasPOC("5916", "Saldos transitados - FF288", 1, _LogVersao, True)

        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabela_ContasPOC("1328", "Tesouro - Receitas próprias - OCR - FF288", 1, _LogVersao, True)
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabela_ContasPOC("1329", "Tesouro - Receitas próprias - OCR - FF113", 1, _LogVersao, True)


    End Sub

    Public Overrides Function Version() As String
        Return "2012.191"
    End Function
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 1, 10, 11, 0, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
