' Sets the BLC_DR1 value of selected accounts in D_ContasPOC for one civil year. Both UPDATE
' statements go to SQL.X as a single semicolon-joined string.
Imports ContabilidadeDAL.SubSonicHelper
Imports MilaLia.Core

Friend Class Cont_2012409

    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.409"

    Public Overrides Sub ChildRUN(pkEscola As Integer)
        Dim strSQL As String = ""

        ' IN compares whole codes, so an account whose code only starts with a listed code keeps
        ' its current BLC_DR1. Rows are stamped with _LogVersao in ModifiedBy.
        strSQL = "UPDATE D_ContasPOC Set BLC_DR1 = 'DR19', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta IN ('69131', '69132', '69139')); "
        strSQL &= "UPDATE D_ContasPOC Set BLC_DR1 = 'B22', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta IN ('461', '462', '468', '4691', '4692', '4698')) "

        SQL.X(SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.409"
    End Function

    ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2019, 5, 28, 17, 30, 0)
        End Get
    End Property

    Public Overloads Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
