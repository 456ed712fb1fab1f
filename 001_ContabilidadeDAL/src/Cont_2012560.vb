' Moves 2023 POC entries of type 'FCREQMATE' from a 09.04.03.01.77 classification to
' 09.04.03.00.00. It issues one UPDATE for each of four medida codes.
Imports InovarDal
Imports Inovar.PortalBaseModels
Imports MilaLia.Core
Imports MilaLia.Core.Extensions


Friend Class Cont_2012560
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String

    Public Sub New()
        _LogVersao = "Atualizacao 2012.560"
    End Sub

    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        If Not VerificaExisteTabela("M_LancamentoPoc_2023") Then
            Exit Sub
        End If
        ' The four calls are independent, since each builds its patterns from a different code.
        AtualizaConta("017")
        AtualizaConta("019")
        AtualizaConta("095")
        AtualizaConta("096")
    End Sub

    Private Sub AtualizaConta(ByVal medida As String)
        Dim strSql As String = "UPDATE M_LancamentoPOC_2023 SET ContaPOC = " & _
                            "REPLACE(ContaPoc,'311{0}_000_09.04.03.01.77_{0}','311{0}_000_09.04.03.00.00_{0}'), ModifiedOn=GETDATE(), ModifiedBy='" & _LogVersao & "' " & _
                            "WHERE ContaPOC LIKE '%#311{0}_000_09.04.03.01.77_{0}' AND CodigoTipoLancamento='FCREQMATE'"
        ' medida fills the {0} placeholders, so '017' gives the pattern
        ' '%#311017_000_09.04.03.01.77_017'. In LIKE each '_' matches any single character, while
        ' REPLACE matches the text literally. The pattern has no trailing '%', so the account must
        ' end with that text.
        strSql = strSql.FormatWith(medida)
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.560"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Dim date_temp As New Date(2023, 4, 3, 12, 50, 0)
            Return date_temp
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
