' Update step 2012.420 passes ActualizacoesFuncoes.CriaNovoRegistoTabelaOrgaoGestao the title
' "Presidente da Comissão Administrativa Provisória" with 0 as its second argument. ChildRun
' ignores pkEscola, and Run forwards pkEscola to the inherited MotherRun.
Imports ContabilidadeDAL.DAL

Class Cont_2012420
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.420"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaOrgaoGestao("Presidente da Comissão Administrativa Provisória", 0)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.420"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2019, 08, 10, 10, 30, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub


End Class
