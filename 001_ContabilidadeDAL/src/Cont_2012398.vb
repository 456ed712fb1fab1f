' Runs only before a fixed cutoff and only when IGEFEService reports that the school exports its
' file for 2019. It looks up D_LOG rows of one log type created in a short window and marks each
' one, row by row. It then empties the Model field of the ValidaEnvioFicheirosIGEFEPelaTaskUpdater
' record through the Ident connection.
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012398 : Inherits AtualizacaoHelper : Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.398"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' After the cutoff the method returns early and none of the later steps run.
        If Date.Now.Date > New Date(2019, 5, 1) Then
            Exit Sub
        End If

        Dim srvIGEFE As New IGEFEService
        Dim escolaExportaFicheiro As Boolean = srvIGEFE.checkEscolaExportaIGEFE(2019, "")

        If Not escolaExportaFicheiro Then Exit Sub

        Dim CmdSQL As String

        CmdSQL = "SELECT PK_LOG FROM D_LOG WHERE (TipoLOG = '655E1FD3-268B-4F4E-BB7E-2097BA59E22F') and (Createdon between '20190415' and '20190417') "
        Dim dtr As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, CmdSQL, SQL.EmptyParam)

        For Each dr As DataRow In dtr.Rows
            Dim PkLog As Integer = DataRows.Try(dr, "PK_LOG", 0)

            ' Prefixing TipoLOG with '--' takes the row out of the selected type, so a later run's
            ' SELECT no longer finds it. Negating AnoEconomico, for example 2019 to -2019, keeps
            ' the original year recoverable, and RegistoLOG gets the same '--' mark.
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
        Return "2012.398"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return #4/16/2019 08:43#
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
