' Finds the latest live closing record for a charge, and drives the year-end closing of a list of
' commitments. EncerraCompromissos loads its lookups once: the requisitioner dictionaries, and an
' economic-classification key conversion for some opening years. It then walks the commitments in
' order and sends each one to an ASE or a non-ASE copy routine, chosen by its RegistoASE flag. The
' error messages from each copy result are gathered into one list and returned. A commitment with
' a positive PkEnc_AnoN1 also gets a closing record saved.
Imports System.Data.SqlClient
Imports TribunalContasModels.Sige3.Enumerados
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALDTOs.ABE
Imports ContabilidadeDAL.DALDTOs.AberturaEncerramento
Imports ContabilidadeDAL.DALDTOs.ENC
Imports ContabilidadeDAL.DALDTOs.EXC
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports Inovar.PortalBaseModels.Modelos.Sistema
Imports InovarDal
Imports MilaLia.Core.SQL
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Shared

Namespace DAL
    Partial Public Class EncerramentoOrcamentalService

        ''' <summary>
        ''' Returns the key of the most recently modified closing record for the charge and ASE
        ''' flag, ignoring soft-deleted rows, or 0 when none matches.
        ''' </summary>
        Public Function GetPkEncerramentoCompromisso(IdEncargo As Integer, RegistoASE As Boolean) As Integer
            ' The Boolean is sent as 1 or 0 so it can be compared with the RegistoASE column
            ' through a query parameter.
            Dim R As Integer = If(RegistoASE, 1, 0)
            Dim SQL As String = DB.Select("TOP 1 " & D_EncerramentoCompromisso.Columns.PK_EncerramentoCompromisso).From(D_EncerramentoCompromisso.Schema).BuildSqlStatement
            ' The filter and ordering are appended to the generated SELECT. With TOP 1 and
            ' ModifiedOn DESC, the latest row wins when several live rows match.
            SQL &= $"WHERE {D_EncerramentoCompromisso.Columns.FK_Encargo}=@IdEncargo AND {D_EncerramentoCompromisso.Columns.RegistoASE}=@R AND {D_EncerramentoCompromisso.Columns.DeletedOn} IS NULL " &
                $"ORDER BY {D_EncerramentoCompromisso.Columns.ModifiedOn} DESC "

            Dim DT As DataTable = Q(SubsonicProviderHelpers.Contabilidade, SQL, Parameter("IdEncargo", IdEncargo), Parameter("R", R))
            ' An empty result yields 0, so callers treat 0 as meaning that no record exists.
            If DT.Rows.Count = 0 Then
                Return 0
            End If

            Return DT.Rows(0).Try(D_EncerramentoCompromisso.Columns.PK_EncerramentoCompromisso, 0)
        End Function

        ''' <summary>
        ''' An empty returned list means no copy reported errors. Commitments whose copy returned
        ''' Nothing add nothing to the list.
        ''' </summary>
        Public Function EncerraCompromissos(IDEscola As Integer, AnoEncerramento As Integer, AnoAbertura As Integer,
                                            LstComp As List(Of Compromisso), DataAbertura As Date, ComObrigacao As Boolean,
                                            NomeUtilizadorParaLOGS As String, DicContaAnalitica As Dictionary(Of String, DTODadosAnalitica),
                                            UsaProgramaSige3ASE As Boolean, NomeTipoUtilizadorPrograma As String, Sige3WebServiceUrl As String, CallerIP As String,
                                            PBar As ProgressReporter) As List(Of String)

            Dim LstErros As New List(Of String)

            If PBar IsNot Nothing Then
                ' The range is one wider than the list. For 3 commitments it is 1 to 4, and the
                ' loop reports 1, 2 and 3.
                PBar.SetMinMaxProgressBar(1, LstComp.Count + 1)
            End If

            Dim ServiceEnc As New EncargosService
            Dim DicEncargosContabRequisitanteTipoRelacao As Dictionary(Of Integer, Tuple(Of Integer, Integer))
            ' Both requisitioner dictionaries are built once per school and closing year and
            ' shared by every iteration. The tuple dictionary serves non-ASE commitments and the
            ' plain one serves ASE commitments.
            DicEncargosContabRequisitanteTipoRelacao = ServiceEnc.GetDcIdEncargoRequisitanteTipoRelacao(IDEscola, AnoEncerramento)
            Dim DicEncargosASERequisitante As Dictionary(Of Integer, Integer)
            DicEncargosASERequisitante = ServiceEnc.GetDcIdEncargoIdRequisitanteASE(IDEscola, AnoEncerramento)

            Dim NomeLogAberturaEncerramento As String = NomeParaLOG
            Dim DicIdClassifEcon_Abertura As New Dictionary(Of Integer, DTOClassificacaoEconomica)()

            ' Only opening years 2021, 2024 and 2025 fill the conversion dictionary. For any other
            ' year, the copy routines receive an empty dictionary.
            If AnoAbertura = 2021 Then
                Dim ClassifEconService As New ClassificacaoEconomicaService()
                DicIdClassifEcon_Abertura = ClassifEconService.GetConversaoPk_Classif2020_2021(IDEscola)
            ElseIf AnoAbertura = 2024 Then
                Dim ClassifEconService As New ClassificacaoEconomicaService()
                DicIdClassifEcon_Abertura = ClassifEconService.GetConversaoPk_Classif2023_2024(IDEscola)
            ElseIf AnoAbertura = 2025 Then
                Dim ClassifEconService As New ClassificacaoEconomicaService()
                DicIdClassifEcon_Abertura = ClassifEconService.GetConversaoPk_Classif2024_2025(IDEscola)
            End If

            Dim Controlo As Integer = 0

            For Each Compromisso As Compromisso In LstComp

                If PBar IsNot Nothing Then
                    ' Controlo advances only when a reporter exists, because it is used for
                    ' nothing but progress messages.
                    Controlo += 1
                    PBar.ReportProgress(Controlo, "", $"A encerrar ... {Controlo} de {LstComp.Count}")
                End If

                ' The ASE branch also passes the user, program-type, web-service URL and caller IP
                ' arguments, which the other branch does not receive.
                If Compromisso.RegistoASE Then

                    Dim RO As ResultadoOperacao = CopiaCompromissoContabilidadeASE(IDEscola, AnoEncerramento, AnoAbertura,
                                                                                    Compromisso, DataAbertura, ComObrigacao,
                                                                                    DicEncargosASERequisitante,
                                                                                    NomeUtilizadorParaLOGS, DicContaAnalitica, UsaProgramaSige3ASE, NomeTipoUtilizadorPrograma, Sige3WebServiceUrl, CallerIP,
                                                                                    DicIdClassifEcon_Abertura)
                    ' A Nothing result skips this commitment completely, including the save below,
                    ' and records no error.
                    If RO Is Nothing Then Continue For

                    ' Errors are collected when no charge came back or when errors were flagged.
                    ' The loop then continues with the next commitment instead of stopping.
                    If RO.EncargoASE Is Nothing Or RO.TemErros Then
                        LstErros.AddRange(RO.ListaErros)
                    End If

                    ' The closing record is saved whenever PkEnc_AnoN1 is positive, even if this
                    ' commitment's copy reported errors.
                    If Compromisso.PkEnc_AnoN1 > 0 Then SaveEncerramentoCompromissos(IDEscola, AnoEncerramento, Compromisso, ComObrigacao, NomeLogAberturaEncerramento)

                Else
                    Dim RO As ResultadoOperacao = CopiaCompromissoContabilidade(IDEscola, AnoEncerramento, AnoAbertura,
                                                                                Compromisso, DataAbertura, ComObrigacao,
                                                                                DicEncargosContabRequisitanteTipoRelacao,
                                                                                DicContaAnalitica,
                                                                                DicIdClassifEcon_Abertura)
                    If RO Is Nothing Then Continue For

                    If RO.Encargo Is Nothing Or RO.TemErros Then
                        LstErros.AddRange(RO.ListaErros)
                    End If

                    ' The same save rule as the ASE branch applies here.
                    If Compromisso.PkEnc_AnoN1 > 0 Then SaveEncerramentoCompromissos(IDEscola, AnoEncerramento, Compromisso, ComObrigacao, NomeLogAberturaEncerramento)
                End If
            Next

            Return LstErros
        End Function

    End Class
End Namespace
