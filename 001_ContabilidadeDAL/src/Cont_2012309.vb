' Changes D_Log.RegistoLOG to VARCHAR(8000) NULL through the inherited
' AlterarTamanhoCampoNaTabela, replacing the TEXT type set by update 2012.308, while Run hands off
' to the inherited MotherRun.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.SubSonicHelper

Class Cont_2012309
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.309"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        AlterarTamanhoCampoNaTabela("D_Log", "RegistoLOG", "VARCHAR(8000) NULL")

    End Sub

    Public Overrides Function Version() As String
        Return "2012.309"
    End Function

    Public ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2018, 2, 5, 10, 30, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
