' Repeats the D_LOG marking done by update 2012.398, but the creation window ends one day later.
' It also runs only before the same cutoff and only when IGEFEService confirms the 2019 export.
' Matching rows are marked one by one with a '--' prefix and a negated AnoEconomico. The Model
' field of the ValidaEnvioFicheirosIGEFEPelaTaskUpdater record is cleared again through Ident.
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012399 : Inherits AtualizacaoHelper : Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.399"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        If Date.Now.Date > New Date(2019, 5, 1) Then
            Exit Sub
        End If

        Dim srvIGEFE As New IGEFEService
        Dim escolaExportaFicheiro As Boolean = srvIGEFE.checkEscolaExportaIGEFE(2019, "")

        If Not escolaExportaFicheiro Then Exit Sub

        Dim CmdSQL As String

        ' BETWEEN with date-only literals includes rows at exactly midnight of the end day but not
        ' later that day. Rows already marked by 2012.398 no longer carry this TipoLOG, so they
        ' are skipped.
        CmdSQL = "SELECT PK_LOG FROM D_LOG WHERE (TipoLOG = '655E1FD3-268B-4F4E-BB7E-2097BA59E22F') and (Createdon between '20190415' and '20190418') "
        Dim dtr As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, CmdSQL, SQL.EmptyParam)

        For Each dr As DataRow In dtr.Rows
            Dim PkLog As Integer = DataRows.Try(dr, "PK_LOG", 0)

            CmdSQL = "UPDATE D_LOG SET TipoLOG = '--655E1FD3-268B-4F4E-BB7E-2097BA59E22F', AnoEconomico = -1 * AnoEconomico, RegistoLOG = '--' + RegistoLOG, " &
                        "ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' " &
                     "WHERE (PK_LOG = " & PkLog & ") "
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, CmdSQL, SQL.EmptyParam)
        Next

        CmdSQL = "UPDATE _NewModelPersistence SET Model = '' " &
                 "WHERE ( Pk_NewModelPersistence = 'ValidaEnvioFicheirosIGEFEPelaTaskUpdater') "
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Ident, CmdSQL, SQL.EmptyParam)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.399"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return #4/16/2019 17:50#
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
