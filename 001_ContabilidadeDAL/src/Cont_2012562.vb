Imports InovarDal
Imports Inovar.PortalBaseModels
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data


''' <summary>
''' Switches 2023 staff-guide postings from 24211 to 242913, for sheets tied to guides of income
''' type 'H'.
''' </summary>
Friend Class Cont_2012562
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String

    Public Sub New()
        _LogVersao = "Atualizacao 2012.562"
    End Sub

    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        If Not VerificaExisteTabela("M_LancamentoPOC_2023") Then
            Exit Sub
        End If
        Dim strSql As String = ""

        'ir buscar as guias da DSUP_L
        Dim ListaGuias As New List(Of Integer)
        Dim AnoEconomico As Integer = 2023
        ' This query runs on the Pessoal connection. Any error is swallowed, which leaves the
        ' list empty and ends the step without changes.
        Try
            strSql = "SELECT PK_GuiaVencimento FROM GuiasVencimentos where year(dataguia)=" & AnoEconomico & " and tiporendimentoIRS='H'"
            Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, strSql, SQL.EmptyParam)

            If dt.Rows.Count > 0 Then
                ListaGuias = dt.ColumnAsList("PK_GuiaVencimento")
            End If
        Catch ex As Exception
        End Try

        ' Also keeps the IN list below from being empty.
        If ListaGuias.Count = 0 Then
            Exit Sub
        End If
        'os lançamentos de POC associados a uma GUIA na POC têm associada uma guia em M_folhacofreguia
        'ir buscar as folhas de cofre nessas condições 
        'Existe um campo na tabela M_folhacofreguia: GuiaPessoal. Nas guias em que é lançada a totalidade da guias este campo é preenchido com o valor da guia
        'Nas folhas de cofre de retenção de IRS ou de descontos para a ADSE ou SS, esse campo, se em folha, não é preenchido com valores.
        'neste caso estão os registos da DSUP_L

        strSql = "select distinct fk_folhacofreinicial " &
        "from m_folhacofreguia inner join m_folhacofre on PK_FolhaCofre = FK_FolhaCofre " &
        "where (FK_Guia in " & BuildIN(ListaGuias, "") & ") and (ISNULL(GuiaPessoal,0) <> 0)"
        ' GuiaPessoal <> 0 keeps only sheets where the whole guide was posted. DISTINCT lists
        ' each initial sheet once, even when several guides lead to it.
        Dim dt2 As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
        ' With no sheet there is nothing to change. This also guarantees a non-empty IN list
        ' below.
        If dt2.Rows.Count = 0 Then
            Exit Sub
        End If
        Dim ListaFolhasCofre As List(Of Integer) = dt2.ColumnAsList("fk_folhacofreinicial")
        'obtidas as folhas de cofre, ir buscar os lançamento na POC que associados a essas folhas de cofre e que estão com a 24211, para as trocar por uma 242913
        strSql = "select PK_LancamentoPOC, ContaPOC " &
        "from m_lancamentoPoc_2023 " &
        "where (FK_FolhaCofre in " & BuildIN(ListaFolhasCofre, "") & ") and (Contapoc like '24211#%') AND (CodigoTipoLancamento = 'FCGUIASPES')"

        dt2 = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
        For Each dr As DataRow In dt2.Rows
            Dim pk As Integer = dr.Try("PK_LancamentoPOC", 0)
            Dim ContaPOC As String = dr.Try("ContaPOC", "")
            ' "24211#X" becomes "242913#X". Updated rows no longer match '24211#%', so a rerun
            ' skips them. No D_LOG entry is written.
            Dim ContaPOC2 As String = Replace(ContaPOC, "24211#", "242913#")

            strSql = "UPDATE M_LancamentoPOC_2023 SET ContaPOC = '" & Replace(ContaPOC2, "'", "''") & "', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (PK_LancamentoPOC = " & pk & ")"
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
        Next

    End Sub

    Public Overrides Function Version() As String
        Return "2012.562"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Dim date_temp As New Date(2023, 4, 12, 17, 30, 0)
            Return date_temp
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
