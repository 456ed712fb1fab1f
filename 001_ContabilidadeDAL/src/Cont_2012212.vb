' Moves FCREQPES entries of the hard-coded economic year from two old ContaPOC codes to their
' replacements. Each entry gets one UPDATE by primary key, and ModifiedBy is stamped with this
' update's label. A rerun finds nothing, since the old codes no longer occur.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012212
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.212"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        'fevereiro 2017 - contas diferente contas sub-pap do rdep e requisições pessoal
        Dim strs As String = ""
        strs = "SELECT PK_LancamentoPOC, ContaPOC "
        strs &= "FROM M_LancamentoPOC "
        strs &= "WHERE (ContaPOC IN ('25111063011', '25111066031')) AND (CodigoTipoLancamento = 'FCREQPES') AND (AnoEconomico = 2017) "

        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strs, SQL.EmptyParam)
        For Each row As DataRow In dt.Rows
            Dim pk As Integer = row.Try("PK_LancamentoPOC", 0)
            Dim contaPOC As String = row.Try("ContaPOC", "")
            Dim contaNova As String = ""
            ' Fixed map: '25111063011' becomes '25110630111' and '25111066031' becomes
            ' '25110660311'. Any other code is skipped, so the IN list above and these cases must
            ' stay in step.
            Select Case contaPOC
                Case "25111063011"
                    contaNova = "25110630111"
                Case "25111066031"
                    contaNova = "25110660311"
                Case Else
                    Continue For
            End Select
            If contaNova = "" Then Continue For
            ' ContaPOC is written as a quoted string, so the new code keeps its exact digits.
            strs = "UPDATE M_LancamentoPOC SET ContaPOC = '" & contaNova & "', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_LancamentoPOC = " & pk & ") "
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strs, SQL.EmptyParam)
        Next

    End Sub


    Public Overrides Function Version() As String
        Return "2012.212"
    End Function

    Public ReadOnly Property CreatedOn() As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 2, 16, 13, 0, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub
End Class
