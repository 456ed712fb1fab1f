' Database update step labelled 2012.317 that corrects accounting and sector data with raw SQL.
' ChildRun runs four stages in order. It copies original entries' ContaPOC onto the entries that
' annul them, then rounds amounts of balance-linked entries. It then closes three material-aid
' sectors through the InovarAse provider, and finally remaps eight ContaPOC codes. Every statement
' stamps ModifiedOn and ModifiedBy with _LogVersao, so touched rows can be found later.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.SQL

Imports ContabilidadeDAL.SubSonicHelper.ConnString

Class Cont_2012317
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.317"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' Self-join: M_LancamentoPOC is the original entry and La is the entry whose
        ' AnulacaoDePK_LancamentoPOC points to it. For FCREQPES entries tied to both a staff fund
        ' request and a cash sheet, the annulment takes the original's ContaPOC. The last
        ' condition skips pairs that already agree, so a rerun changes nothing.
        Dim sql As String = "UPDATE La SET La.ContaPOC=M_LancamentoPOC.ContaPOC,La.ModifiedOn=GETDATE(),La.ModifiedBy='{0}' "
        sql += "FROM M_LancamentoPOC "
        sql += "INNER JOIN M_LancamentoPOC La ON La.AnulacaoDePK_LancamentoPOC=M_LancamentoPOC.PK_LancamentoPOC "
        sql += "WHERE M_LancamentoPOC.AnoEconomico = 2017 "
        sql += "AND M_LancamentoPOC.CodigoTipoLancamento='FCREQPES' "
        sql += "AND M_LancamentoPOC.FK_ReqFundosPessoal>0 AND M_LancamentoPOC.FK_FolhaCofre>0 "
        sql += "AND M_LancamentoPOC.FK_Escola=1 "
        sql += "AND La.ContaPOC<>M_LancamentoPOC.ContaPOC "
        ' Fills the {0} placeholder so ModifiedBy records this step's label.
        sql = sql.FormatWith(_LogVersao)
        MilaLia.Core.SQL.X(SubsonicProviderHelpers.Contabilidade, sql, MilaLia.Core.SQL.EmptyParam)

        ' SQL Server's ROUND to two decimals rounds halves away from zero, so a ValorDebito of
        ' 10.005 becomes 10.01; only entries with a positive FK_BalancoValorSASE are touched.
        sql = "UPDATE M_LancamentoPOC SET ValorDebito=ROUND(ValorDebito,2),ValorCredito=ROUND(ValorCredito,2),"
        sql += "ModifiedOn=GETDATE(),ModifiedBy='{0}' "
        sql += "WHERE AnoEconomico = 2017 And FK_Escola = 1 AND FK_BalancoValorSASE>0 "
        sql = sql.FormatWith(_LogVersao)
        MilaLia.Core.SQL.X(SubsonicProviderHelpers.Contabilidade, sql, MilaLia.Core.SQL.EmptyParam)

        ' Any exception from the sector stage is caught and dropped, so the account remap below
        ' still runs.
        Try
            RetiraDisponibilidadeSetorMatEscolarEnsSec_EscalaoC()
        Catch ex As Exception

        End Try

        CorrigeContaSNC_ADM_SAD()
    End Sub

    ''' <summary>
    ''' The first statement zeroes Disponivel in the yearly availability rows of the three named
    ''' AEME sectors. The second marks those sectors inactive, with no year filter.
    ''' </summary>
    Private Sub RetiraDisponibilidadeSetorMatEscolarEnsSec_EscalaoC()
        Dim sql As String = "UPDATE E_DisponibilidadeSectorAnoEconomico "
        sql += "SET E_DisponibilidadeSectorAnoEconomico.Disponivel=0,E_DisponibilidadeSectorAnoEconomico.ModifiedOn=GETDATE(),E_DisponibilidadeSectorAnoEconomico.ModifiedBy='{0}' "
        sql += "FROM E_Sector INNER JOIN E_DisponibilidadeSectorAnoEconomico "
        sql += "ON FK_Sector=PK_Sector "
        sql += "WHERE AnoEconomico=2018 AND E_Sector.TipoSector='AEME' "
        sql += "AND DescricaoSector IN ('Aux. Econ. (Material Escolar) - 2º Ciclo Escalão C',"
        sql += "'Aux. Econ. (Material Escolar) - 3º Ciclo Escalão C',"
        sql += "'Aux. Econ. (Material Escolar) - Ens. Sec. Escalão C')"
        sql = sql.FormatWith(_LogVersao)
        MilaLia.Core.SQL.X(SubsonicProviderHelpers.InovarAse, sql, MilaLia.Core.SQL.EmptyParam)

        sql = "UPDATE E_Sector "
        sql += "SET SectorActivo=0,ModifiedOn=GETDATE(),ModifiedBy='{0}' "
        sql += "WHERE E_Sector.TipoSector='AEME' "
        sql += "AND DescricaoSector IN ('Aux. Econ. (Material Escolar) - 2º Ciclo Escalão C',"
        sql += "'Aux. Econ. (Material Escolar) - 3º Ciclo Escalão C',"
        sql += "'Aux. Econ. (Material Escolar) - Ens. Sec. Escalão C')"
        sql = sql.FormatWith(_LogVersao)
        MilaLia.Core.SQL.X(SubsonicProviderHelpers.InovarAse, sql, MilaLia.Core.SQL.EmptyParam)
    End Sub

    Private Sub CorrigeContaSNC_ADM_SAD()
        Dim sql As String

        ' Eight UPDATEs are joined by semicolons and passed in one call, each mapping one exact
        ' old code to one new code. In every pair the fifth character goes from 2 to 1, e.g.
        ' '2452231#111_000_SADPSP_D' becomes '2452131#111_000_SADPSP_D'. The fifth and sixth
        ' statements also turn the suffix '_000_ND' into '_000_ADM_ND'.
        sql = "UPDATE M_LancamentoPOC SET ContaPOC = '2452131#111_000_SADPSP_D', ModifiedOn = GETDATE(), ModifiedBy = '" + _LogVersao + "' WHERE (AnoEconomico = 2018) AND (ContaPOC = '2452231#111_000_SADPSP_D'); "
        sql += "UPDATE M_LancamentoPOC SET ContaPOC = '2452131#243_000_SADPSP_D', ModifiedOn = GETDATE(), ModifiedBy = '" + _LogVersao + "' WHERE (AnoEconomico = 2018) AND (ContaPOC = '2452231#243_000_SADPSP_D'); "
        sql += "UPDATE M_LancamentoPOC SET ContaPOC = '2452121#111_000_ADM_D', ModifiedOn = GETDATE(), ModifiedBy = '" + _LogVersao + "' WHERE (AnoEconomico = 2018) AND (ContaPOC = '2452221#111_000_ADM_D'); "
        sql += "UPDATE M_LancamentoPOC SET ContaPOC = '2452121#243_000_ADM_D', ModifiedOn = GETDATE(), ModifiedBy = '" + _LogVersao + "' WHERE (AnoEconomico = 2018) AND (ContaPOC = '2452221#243_000_ADM_D'); "
        sql += "UPDATE M_LancamentoPOC SET ContaPOC = '2452122#111_000_ADM_ND', ModifiedOn = GETDATE(), ModifiedBy = '" + _LogVersao + "' WHERE (AnoEconomico = 2018) AND (ContaPOC = '2452222#111_000_ND'); "
        sql += "UPDATE M_LancamentoPOC SET ContaPOC = '2452122#243_000_ADM_ND', ModifiedOn = GETDATE(), ModifiedBy = '" + _LogVersao + "' WHERE (AnoEconomico = 2018) AND (ContaPOC = '2452222#243_000_ND'); "
        sql += "UPDATE M_LancamentoPOC SET ContaPOC = '2452132#111_000_SADGNR_ND', ModifiedOn = GETDATE(), ModifiedBy = '" + _LogVersao + "' WHERE (AnoEconomico = 2018) AND (ContaPOC = '2452232#111_000_SADGNR_ND'); "
        sql += "UPDATE M_LancamentoPOC SET ContaPOC = '2452132#243_000_SADGNR_ND', ModifiedOn = GETDATE(), ModifiedBy = '" + _LogVersao + "' WHERE (AnoEconomico = 2018) AND (ContaPOC = '2452232#243_000_SADGNR_ND') "

        MilaLia.Core.SQL.X(SubsonicProviderHelpers.Contabilidade, sql, MilaLia.Core.SQL.EmptyParam)
    End Sub


    Public Overrides Function Version() As String
        Return "2012.317"
    End Function


    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2018, 02, 26, 15, 50, 0)
        End Get
    End Property

    ''' <summary>
    ''' Run forwards the school key to the base class's MotherRun; this class's data changes live in
    ''' the ChildRun override.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MyBase.MotherRun(pkEscola)
    End Sub

End Class
