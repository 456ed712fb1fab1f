' Update step 2012.346. For school 1, year 2018 and type RDF entries, a single UPDATE swaps the
' ContaPOC prefix 63129# for 62689#, stamping the modification fields with _LogVersao.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.SubSonicHelper
Imports ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers
Imports MilaLia.Core
Friend Class Cont_2012346
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.346"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim cmdText As String = "UPDATE M_LancamentoPOC SET ContaPOC=REPLACE(contapoc,'63129#','62689#'),ModifiedOn=GETDATE(),ModifiedBy='" & _LogVersao & "' "
        ' In LIKE, '_' matches any one character. So a value qualifies when it starts with 63129#
        ' and ends with 02.02.25B000, with at least one character between them.
        cmdText &= "WHERE AnoEconomico=2018 AND CodigoTipoLancamento='RDF' AND ContaPOC LIKE '63129#%_02.02.25B000' "
        cmdText &= "AND FK_Escola=1"
        SQL.X(Contabilidade, cmdText, SQL.EmptyParam)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.346"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Dim d As New Date(2018, 6, 8, 9, 30, 0)
            Return d
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
