' Passes account 6232, the value 1, the version text and year 2018 to
' DAL.ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo, while Run, the IUpdateBD entry point,
' hands off to the inherited MotherRun.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.SubSonicHelper

Class Cont_2012311
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.311"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        DAL.ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("6232", 1, _LogVersao, 2018)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.311"
    End Function

    Public ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2018, 2, 6, 18, 30, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
