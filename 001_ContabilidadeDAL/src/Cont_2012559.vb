' Replaces one account code segment inside the ContaPOC of 2023 POC entries and stamps ModifiedOn
' and ModifiedBy. It does nothing when the entry table is absent.
Imports InovarDal
Imports Inovar.PortalBaseModels
Imports MilaLia.Core


Friend Class Cont_2012559
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String

    Public Sub New()
        _LogVersao = "Atualizacao 2012.559"
    End Sub

    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        If Not VerificaExisteTabela("M_LancamentoPoc_2023") Then
            Exit Sub
        End If
        ' REPLACE rewrites every occurrence within the string. The LIKE filter limits the update,
        ' and its modification stamp, to rows that still contain the old code, so a second run
        ' matches no rows.
        Dim strSql As String = "UPDATE M_LancamentoPoc_2023 SET ContaPoc=REPLACE(contapoc,'0605019900000541#541','0605017700000541#541'), " & _
        "ModifiedOn=GETDATE(), ModifiedBy='" & _LogVersao & "' WHERE ContaPoc LIKE '%0605019900000541#541%'"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.559"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Dim date_temp As New Date(2023, 3, 29, 11, 22, 0)
            Return date_temp
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
