' Update step 2012.342. In M_LancamentoPOC it rewrites the ContaPOC prefix 6232# to 62321# for
' school 1 and year 2018, stamping ModifiedOn and ModifiedBy with _LogVersao, all in one UPDATE
' sent through SQL.X.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.SubSonicHelper
Imports ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers
Imports MilaLia.Core
Friend Class Cont_2012342
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.342"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' LIKE '6232#%' requires # right after 6232, so converted values such as '62321#A' no
        ' longer match and a second run leaves them unchanged. REPLACE then turns '6232#A' into
        ' '62321#A'.
        Dim cmdText As String = "UPDATE M_LancamentoPOC SET ContaPoc = REPLACE(ContaPOC, '6232#','62321#'), " &
                                "ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' " &
                                "WHERE (FK_Escola = 1) AND (AnoEconomico = 2018) " &
                                "AND (ContaPOC LIKE '6232#%'); "

        SQL.X(Contabilidade, cmdText, SQL.EmptyParam)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.342"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Dim d As New Date(2018, 5, 18, 18, 0, 0)
            Return d
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
