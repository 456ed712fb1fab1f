' Maintains the previous-year registered values of budget proposals for the expense budget, and
' reads auxiliary budget proposals. Each correction method does one of two things. It either
' overwrites every proposal value of a budget with the value from
' GetValorParaNulosPropostaOrcamento, or it realigns proposal lines with the budget's expense
' values once their economic classifications have been converted to AnoEconomico and matched on
' CE2. Each correction builds a semicolon-separated log, returns it through RegistosLOG and stores
' it with UtilService.SaveRegistoLOG only when at least one line was written. The auxiliary
' readers turn joined header and value rows into DTOPropostaOrcamentoAux objects carrying a
' JS_ControloOrcamentalAux.OLINHA line, and a last helper reports when a proposal's values were
' last saved.
Imports System.Text
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Extensions
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
Partial Public Class OrcamentoService

#Region "RETIFICACOES PROPOSTA ORCAMENTO"
    ''' <summary>
    ''' One lookup picks one of two corrections. When FkOrcamento names a budget with the fixed
    ''' creation year and economic year tested below, all its proposal values are set to the null
    ''' marker. Otherwise its proposal values are realigned with the budget's expense values.
    ''' RegistosLOG is cleared on entry, so a run that changes nothing returns an empty log.
    ''' </summary>
    Public Sub RetificacoesValorPropOrcamento_OrcDesp(AnoEconomico As Integer, FkOrcamento As Integer, ByRef RegistosLOG As String, UtilizadorLOG As String)
        RegistosLOG = ""
        ' One builder serves both branches; the realignment branch replaces it with a fresh one
        ' before use.
        Dim LOG As StringBuilder = New StringBuilder

        'alterar o valor proposta orçamento para nulo na retificação do orçamento da despesa do ano 2016
        Dim SQL As String = DB.Select(
                E_Orcamento.PK_OrcamentoColumn.QualifiedName,
                E_PropOrcamentoValores.ClEconomica2Column.QualifiedName,
                E_PropOrcamentoValores.ValRegistadoAnoAnteriorColumn.QualifiedName
                ).InnerJoin(E_PropOrcamentoValores.FK_OrcamentoColumn, E_Orcamento.PK_OrcamentoColumn
                ).From(E_Orcamento.Schema).BuildSqlStatement()

        ' The year filters are literals, while the budget key goes in as a parameter. Because of
        ' the inner join, a matching budget with no proposal value rows returns no rows and falls
        ' into the realignment branch.
        SQL = SQL + "WHERE YEAR(" & E_Orcamento.CreatedOnColumn.QualifiedName & ")=2017 "
        SQL = SQL + "AND " & E_Orcamento.AnoEconomicoColumn.QualifiedName & "=2016 "
        SQL = SQL + "AND " & E_Orcamento.PK_OrcamentoColumn.QualifiedName & "=@FkOrcamento "

        ' Rows are read before the UPDATE below, so the log built from them records each
        ' proposal's value as it was before being overwritten.
        Dim DBResult As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.Parameter("FkOrcamento", FkOrcamento))
        If DBResult.Rows.Count > 0 Then
            ' The query is filtered on a single primary key, so this list holds at most that one
            ' key; a key of 0 is skipped in the loop.
            Dim LstPks As List(Of Integer) = CType(DBResult.Distinct(E_Orcamento.Columns.PK_Orcamento), IEnumerable(Of Integer)).ToList()

            For Each RowIN As Integer In LstPks
                If RowIN = 0 Then Continue For
                ' One UPDATE per budget sets ValRegistadoAnoAnterior on every proposal value row
                ' of that budget. The marker value is concatenated into the SQL text, while the
                ' budget key is passed as a parameter.
                SQL = "UPDATE " & Tables.E_PropOrcamentoValores & " SET " & E_PropOrcamentoValores.Columns.ValRegistadoAnoAnterior & "=" & GetValorParaNulosPropostaOrcamento() & " "
                SQL = SQL + "WHERE " & E_PropOrcamentoValores.Columns.FK_Orcamento & "=@PkOrcamento "

                MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.Parameter("PkOrcamento", RowIN))
            Next

            ' Each log line has the form VINICIAL-VPROP-PK-CLECO;old value;NULO;budget key;CE2.
            ' For example, a row holding 350 under CE2 0201 of budget 12 gives
            ' VINICIAL-VPROP-PK-CLECO;350;NULO;12;0201.
            For Each Dw As DataRow In DBResult.Rows
                Dim Fk_Orcamento = Dw.Try(Of Integer)(E_Orcamento.Columns.PK_Orcamento, 0)
                Dim Val_PropAnoAnt = Dw.Try(Of Double)(E_PropOrcamentoValores.Columns.ValRegistadoAnoAnterior, 0)
                Dim CEco_2 = Dw.Try(Of String)(E_PropOrcamentoValores.Columns.ClEconomica2, "")
                LOG.AppendLine("VINICIAL-VPROP-PK-CLECO;" & Val_PropAnoAnt & ";NULO;" & Fk_Orcamento & ";" & CEco_2)
            Next
            ' The log is persisted only when it has lines; once at least one row was read, the
            ' loop above has always added one.
            If LOG.Length > 0 Then
                RegistosLOG = LOG.ToString
                Dim bd As UtilService = New UtilService
                bd.SaveRegistoLOG(AnoEconomico, "ALTEROU VALOR PROPOSTA ORÇAMENTO PARA NULO", RegistosLOG, Nothing, UtilizadorLOG)
            End If
        Else
            'alterar o valor proposta orçamento para o VALOR ORÇAMENTO DESPESA INICIAL do ano seguinte ao da retificação (DSP_INI)
            Dim DC_CONVERSAO = GetDcConversaoClassificacaoEconomica(AnoEconomico - 1, AnoEconomico)
            ' Budget expense values, keyed by economic classification in the budget's own scheme
            ' before conversion.
            Dim DcValoresOrc = GetDcClEconomica_ValoresOrcamentoDespesa(FkOrcamento)
            ' Budget values are keyed by economic classification translated to AnoEconomico. These
            ' keys are what CE2 is compared against below.
            Dim DcValores = ConverteRubricasOrcamentoParaAno(AnoEconomico, DcValoresOrc)
            ' Proposal value lines of the budget for AnoEconomico; each carries its record key
            ' Pk_PropostaOrcamValor and its current registered value DSP_REG.
            Dim LValores = GetValoresPropostaOrcamento(AnoEconomico, FkOrcamento)

            LOG = New StringBuilder
            For Each cl In DcValores.Keys
                ' Proposal lines are matched on CE2 equal to the converted key. Find returns
                ' only the first match, and keys with no proposal line are skipped.
                Dim vp = LValores.Find(Function(p) p.Proposta.CE2 = cl)
                If vp Is Nothing Then Continue For

                'VALOR REGISTADO ANO ANTERIOR
                Dim val_vprop As Nullable(Of Double) = vp.Proposta.DSP_REG
                Dim val_vorc As Double = DcValores(cl)
                ' Only differing values are written. For example, converted key 0201 with a budget
                ' value of 1500 against a DSP_REG of 1200 saves 1500 and logs
                ' VORC-VPROP-PK-CLECO;1500;1200;pk;0201. Equal values cause no write and no log
                ' line.
                Dim Dif = val_vorc <> vp.Proposta.DSP_REG
                If Dif Then
                    ' The record is reloaded by its key. When no stored row exists, the loaded
                    ' object is new and is skipped, so this branch never creates rows.
                    Dim RecProp As New E_PropOrcamentoValores(vp.Pk_PropostaOrcamValor)
                    If Not RecProp.IsNew Then
                        'update value
                        RecProp.ValRegistadoAnoAnterior = DcValores(cl)
                        RecProp.Save(UtilizadorLOG)
                        ' val_vprop was read before the assignment, so the log keeps the old value
                        ' beside the new one.
                        LOG.AppendLine("VORC-VPROP-PK-CLECO;" & DcValores(cl) & ";" & val_vprop & ";" & vp.Pk_PropostaOrcamValor & ";" & vp.Proposta.CE2)
                    End If
                End If
            Next
            ' The log is only saved when at least one proposal line actually changed.
            If LOG.Length > 0 Then
                RegistosLOG = LOG.ToString
                Dim bd As UtilService = New UtilService
                bd.SaveRegistoLOG(AnoEconomico, "ALTEROU VALOR PROPOSTA ORÇAMENTO PARA VALOR INICIAL ORC.DESP", RegistosLOG, Nothing, UtilizadorLOG)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs the same realignment as the second branch of RetificacoesValorPropOrcamento, without
    ''' the year lookup, so it applies to any budget. RegistosLOG is not cleared on entry, so when
    ''' nothing changes the caller's value is left as it was.
    ''' </summary>
    Public Sub ReposicaoValorPropOrcamento_OrcDesp(AnoEconomico As Integer, FkOrcamento As Integer, ByRef RegistosLOG As String, UtilizadorLOG As String)
        'alterar o valor proposta orçamento para o VALOR ORÇAMENTO DESPESA INICIAL do ano seguinte ao da retificação (DSP_INI)
        Dim LOG As StringBuilder = New StringBuilder
        Dim DC_CONVERSAO = GetDcConversaoClassificacaoEconomica(AnoEconomico - 1, AnoEconomico)
        Dim DcValoresOrc = GetDcClEconomica_ValoresOrcamentoDespesa(FkOrcamento)
        Dim DcValores = ConverteRubricasOrcamentoParaAno(AnoEconomico, DcValoresOrc)
        Dim LValores = GetValoresPropostaOrcamento(AnoEconomico, FkOrcamento)

        LOG = New StringBuilder
        For Each cl In DcValores.Keys
            ' Converted keys with no proposal line are skipped, and when several lines share a CE2
            ' only the first one Find returns is updated.
            Dim vp = LValores.Find(Function(p) p.Proposta.CE2 = cl)
            If vp Is Nothing Then Continue For

            'VALOR REGISTADO ANO ANTERIOR
            Dim val_vprop As Nullable(Of Double) = vp.Proposta.DSP_REG
            Dim val_vorc As Double = DcValores(cl)
            ' A difference triggers a reload of the record by key and a save with UtilizadorLOG;
            ' the log line uses the same format as in RetificacoesValorPropOrcamento.
            Dim Dif = val_vorc <> vp.Proposta.DSP_REG
            If Dif Then
                Dim RecProp As New E_PropOrcamentoValores(vp.Pk_PropostaOrcamValor)
                If Not RecProp.IsNew Then
                    'update value
                    RecProp.ValRegistadoAnoAnterior = DcValores(cl)
                    RecProp.Save(UtilizadorLOG)
                    LOG.AppendLine("VORC-VPROP-PK-CLECO;" & DcValores(cl) & ";" & val_vprop & ";" & vp.Pk_PropostaOrcamValor & ";" & vp.Proposta.CE2)
                End If
            End If
        Next
        If LOG.Length > 0 Then
            RegistosLOG = LOG.ToString
            Dim bd As UtilService = New UtilService
            ' Same persistence rule as the other corrections, under its own log description.
            bd.SaveRegistoLOG(AnoEconomico, "REPAROU VALOR PROPOSTA ORÇAMENTO PARA VALOR INICIAL ORC.DESP", RegistosLOG, Nothing, UtilizadorLOG)
        End If
    End Sub

    ''' <summary>
    ''' Performs only the first branch of RetificacoesValorPropOrcamento, with its own log
    ''' description. When the budget does not match the fixed years, nothing is changed and
    ''' RegistosLOG stays empty.
    ''' </summary>
    Public Sub AnularValorPropOrcamento_OrcDesp(AnoEconomico As Integer, FkOrcamento As Integer, ByRef RegistosLOG As String, UtilizadorLOG As String)
        RegistosLOG = ""
        Dim LOG As StringBuilder = New StringBuilder

        'alterar o valor proposta orçamento para nulo na retificação do orçamento da despesa do ano 2016
        Dim SQL As String = DB.Select(
                E_Orcamento.PK_OrcamentoColumn.QualifiedName,
                E_PropOrcamentoValores.ClEconomica2Column.QualifiedName,
                E_PropOrcamentoValores.ValRegistadoAnoAnteriorColumn.QualifiedName
                ).InnerJoin(E_PropOrcamentoValores.FK_OrcamentoColumn, E_Orcamento.PK_OrcamentoColumn
                ).From(E_Orcamento.Schema).BuildSqlStatement()

        SQL = SQL + "WHERE YEAR(" & E_Orcamento.CreatedOnColumn.QualifiedName & ")=2017 "
        SQL = SQL + "AND " & E_Orcamento.AnoEconomicoColumn.QualifiedName & "=2016 "
        SQL = SQL + "AND " & E_Orcamento.PK_OrcamentoColumn.QualifiedName & "=@FkOrcamento "

        Dim DBResult As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.Parameter("FkOrcamento", FkOrcamento))
        If DBResult.Rows.Count > 0 Then
            ' Same at-most-one-key list as in RetificacoesValorPropOrcamento; the log lines below
            ' come from the rows read before this update.
            Dim LstPks As List(Of Integer) = CType(DBResult.Distinct(E_Orcamento.Columns.PK_Orcamento), IEnumerable(Of Integer)).ToList()

            For Each RowIN As Integer In LstPks
                If RowIN = 0 Then Continue For
                SQL = "UPDATE " & Tables.E_PropOrcamentoValores & " SET " & E_PropOrcamentoValores.Columns.ValRegistadoAnoAnterior & "=" & GetValorParaNulosPropostaOrcamento() & " "
                SQL = SQL + "WHERE " & E_PropOrcamentoValores.Columns.FK_Orcamento & "=@PkOrcamento "

                MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.Parameter("PkOrcamento", RowIN))
            Next

            For Each Dw As DataRow In DBResult.Rows
                Dim Fk_Orcamento = Dw.Try(Of Integer)(E_Orcamento.Columns.PK_Orcamento, 0)
                Dim Val_PropAnoAnt = Dw.Try(Of Double)(E_PropOrcamentoValores.Columns.ValRegistadoAnoAnterior, 0)
                Dim CEco_2 = Dw.Try(Of String)(E_PropOrcamentoValores.Columns.ClEconomica2, "")
                LOG.AppendLine("VINICIAL-VPROP-PK-CLECO;" & Val_PropAnoAnt & ";NULO;" & Fk_Orcamento & ";" & CEco_2)
            Next
            If LOG.Length > 0 Then
                RegistosLOG = LOG.ToString
                Dim bd As UtilService = New UtilService
                bd.SaveRegistoLOG(AnoEconomico, "RETIFICOU VALOR PROPOSTA ORÇAMENTO PARA NULO", RegistosLOG, Nothing, UtilizadorLOG)
            End If
        Else
        End If
    End Sub

    ''' <summary>
    ''' Value written by the null-marking corrections. It is concatenated into the UPDATE text, so
    ''' it has to stay a plain number.
    ''' </summary>
    Public Function GetValorParaNulosPropostaOrcamento() As Integer
        Return 0
    End Function
#End Region

#Region "PROPOSTAS ORCAMENTO AUXILIAR"

    ''' <summary>
    ''' Reads only the header rows of a year's auxiliary proposals. Each DTO gets 0 as the value
    ''' key, no OLINHA line, an empty CodInstal and 0 months, so callers needing the values use
    ''' GetValoresPropostaOrcamentoAux.
    ''' </summary>
    Public Function GetPropOrcamentoAuxiliar(AnoEconomico As Integer) As List(Of DTOPropostaOrcamentoAux)
        Dim LPropOrcAux As New List(Of DTOPropostaOrcamentoAux)

        ' Columns read through Dw.Try use the second argument as their fallback value; here every
        ' text field falls back to an empty string.
        Dim Dt = DB.Select().From(E_PropOrcamentoAux.Schema).Where(E_PropOrcamentoAux.Columns.AnoEconomico).IsEqualTo(AnoEconomico).ExecuteDataSet.Tables(0)
        For Each Dw As DataRow In Dt.Rows
            Dim Pk_PropOrcAux = Dw.Try(Of Integer)(E_PropOrcamentoAux.Columns.PK_PropOrcamentoAux, 0)
            Dim Ff = Dw.Try(Of String)(E_PropOrcamentoAux.Columns.FF, "")
            Dim Atividade = Dw.Try(Of String)(E_PropOrcamentoAux.Columns.Atividade, "")
            Dim Grupo = Dw.Try(Of String)(E_PropOrcamentoAux.Columns.Grupo, "")
            Dim DTOPropOrcAux As DTOPropostaOrcamentoAux = New DTOPropostaOrcamentoAux(Pk_PropOrcAux, 0, AnoEconomico, Ff, Atividade, Grupo, Nothing, "", 0)
            LPropOrcAux.Add(DTOPropOrcAux)
        Next

        Return LPropOrcAux
    End Function

    ''' <summary>
    ''' Returns the value lines of one auxiliary proposal whose DeletedOn is null. They are joined
    ''' with their header, so each DTO carries the header's FF, Atividade, Grupo and economic year,
    ''' plus an OLINHA filled from the same fields and the row's Valor.
    ''' </summary>
    Public Function GetValoresPropostaOrcamentoAux(Pk_PropOrcamentoAux As Integer) As List(Of DTOPropostaOrcamentoAux)
        Dim LPropOrc As New List(Of DTOPropostaOrcamentoAux)

        Dim Dt = DB.Select(E_PropOrcamentoAux.AnoEconomicoColumn.QualifiedName,
                           E_PropOrcamentoValoresAux.FK_PropOrcamentoAuxColumn.QualifiedName,
                           E_PropOrcamentoValoresAux.PK_PropOrcamentoValoresAuxColumn.QualifiedName,
                           E_PropOrcamentoAux.FFColumn.QualifiedName,
                           E_PropOrcamentoAux.AnoEconomicoColumn.QualifiedName,
                           E_PropOrcamentoAux.GrupoColumn.QualifiedName,
                           E_PropOrcamentoValoresAux.AlineaColumn.QualifiedName,
                           E_PropOrcamentoValoresAux.InstalacaoColumn.QualifiedName,
                           E_PropOrcamentoAux.AtividadeColumn.QualifiedName,
                           E_PropOrcamentoValoresAux.ValorColumn.QualifiedName,
                           E_PropOrcamentoValoresAux.CodInstalColumn.QualifiedName,
                           E_PropOrcamentoValoresAux.NumMesesColumn.QualifiedName
                           ).From(E_PropOrcamentoValoresAux.Schema
                           ).InnerJoin(E_PropOrcamentoAux.PK_PropOrcamentoAuxColumn, E_PropOrcamentoValoresAux.FK_PropOrcamentoAuxColumn
                           ).Where(E_PropOrcamentoValoresAux.FK_PropOrcamentoAuxColumn.QualifiedName).IsEqualTo(Pk_PropOrcamentoAux
                           ).And(E_PropOrcamentoValoresAux.DeletedOnColumn.QualifiedName).IsNull(
                           ).ExecuteDataSet.Tables(0)

        For Each Dw As DataRow In Dt.Rows
            Dim FkPropostaOrcamentoAux = Dw.Try(Of Integer)(E_PropOrcamentoValoresAux.Columns.FK_PropOrcamentoAux, 0)
            Dim Pk_PropostaOrcamentoAuxValores = Dw.Try(Of Integer)(E_PropOrcamentoValoresAux.Columns.PK_PropOrcamentoValoresAux, 0)
            Dim AnoEconomico = Dw.Try(Of Integer)(E_PropOrcamentoAux.Columns.AnoEconomico, 0)
            ' FF and Atividade fall back to "0" here, while Grupo, Alinea, Instalacao and
            ' CodInstal fall back to an empty string; the header reader uses empty strings for all
            ' of them.
            Dim Ff = Dw.Try(Of String)(E_PropOrcamentoAux.Columns.FF, "0")
            Dim Atividade = Dw.Try(Of String)(E_PropOrcamentoAux.Columns.Atividade, "0")
            Dim Grupo = Dw.Try(Of String)(E_PropOrcamentoAux.Columns.Grupo, "")
            Dim Alinea = Dw.Try(Of String)(E_PropOrcamentoValoresAux.Columns.Alinea, "")
            Dim Instalacao = Dw.Try(Of String)(E_PropOrcamentoValoresAux.Columns.Instalacao, "")
            Dim CodInstal = Dw.Try(Of String)(E_PropOrcamentoValoresAux.Columns.CodInstal, "")
            Dim NumMeses = Dw.Try(Of Integer)(E_PropOrcamentoValoresAux.Columns.NumMeses, 0)

            Dim Linha As New JS_ControloOrcamentalAux.OLINHA
            With Linha
                .ACT = Atividade
                .ALN = Alinea
                .FOFI = Ff
                .GRP = Grupo
                .INST = Instalacao
                .VAL = Dw.Try(Of Double)(E_PropOrcamentoValoresAux.Columns.Valor, 0)
            End With
            Dim oPropOrcAux As DTOPropostaOrcamentoAux = New DTOPropostaOrcamentoAux(FkPropostaOrcamentoAux, Pk_PropostaOrcamentoAuxValores, AnoEconomico, Ff, Atividade, Grupo, Linha, CodInstal, NumMeses)
            LPropOrc.Add(oPropOrcAux)
        Next
        Return LPropOrc
    End Function

    ''' <summary>
    ''' Applies the same mapping as GetValoresPropostaOrcamentoAux, but to every auxiliary proposal
    ''' of a year. The filter is appended to the built SQL text so the year can go in as a
    ''' parameter, and each DTO takes AnoEconomico from the argument rather than from the row.
    ''' </summary>
    Public Function GetValoresPropostaOrcamentoAuxAnoEconomico(AnoEconomico As Integer) As List(Of DTOPropostaOrcamentoAux)
        Dim LPropOrc As New List(Of DTOPropostaOrcamentoAux)

        Dim sql = DB.Select(E_PropOrcamentoAux.AnoEconomicoColumn.QualifiedName,
                           E_PropOrcamentoValoresAux.FK_PropOrcamentoAuxColumn.QualifiedName,
                           E_PropOrcamentoValoresAux.PK_PropOrcamentoValoresAuxColumn.QualifiedName,
                           E_PropOrcamentoAux.FFColumn.QualifiedName,
                           E_PropOrcamentoAux.AnoEconomicoColumn.QualifiedName,
                           E_PropOrcamentoAux.GrupoColumn.QualifiedName,
                           E_PropOrcamentoValoresAux.AlineaColumn.QualifiedName,
                           E_PropOrcamentoValoresAux.InstalacaoColumn.QualifiedName,
                           E_PropOrcamentoAux.AtividadeColumn.QualifiedName,
                           E_PropOrcamentoValoresAux.ValorColumn.QualifiedName,
                           E_PropOrcamentoValoresAux.CodInstalColumn.QualifiedName,
                           E_PropOrcamentoValoresAux.NumMesesColumn.QualifiedName
                           ).From(E_PropOrcamentoValoresAux.Schema
                           ).InnerJoin(E_PropOrcamentoAux.PK_PropOrcamentoAuxColumn, E_PropOrcamentoValoresAux.FK_PropOrcamentoAuxColumn).BuildSqlStatement

        sql &= "Where " & E_PropOrcamentoAux.AnoEconomicoColumn.QualifiedName & "=@AnoEconomico "
        ' Value lines with DeletedOn set are left out, as in the single-proposal reader.
        sql &= "And " & E_PropOrcamentoValoresAux.DeletedOnColumn.QualifiedName & " IS NULL"

        Dim Dt = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, MilaLia.Core.SQL.Parameter("AnoEconomico", AnoEconomico))

        For Each Dw As DataRow In Dt.Rows
            Dim FkPropostaOrcamentoAux = Dw.Try(Of Integer)(E_PropOrcamentoValoresAux.Columns.FK_PropOrcamentoAux, 0)
            Dim Pk_PropostaOrcamentoAuxValores = Dw.Try(Of Integer)(E_PropOrcamentoValoresAux.Columns.PK_PropOrcamentoValoresAux, 0)
            Dim Ff = Dw.Try(Of String)(E_PropOrcamentoAux.Columns.FF, "0")
            Dim Atividade = Dw.Try(Of String)(E_PropOrcamentoAux.Columns.Atividade, "0")
            Dim Grupo = Dw.Try(Of String)(E_PropOrcamentoAux.Columns.Grupo, "")
            Dim Alinea = Dw.Try(Of String)(E_PropOrcamentoValoresAux.Columns.Alinea, "")
            Dim Instalacao = Dw.Try(Of String)(E_PropOrcamentoValoresAux.Columns.Instalacao, "")
            Dim CodInstal = Dw.Try(Of String)(E_PropOrcamentoValoresAux.Columns.CodInstal, "")
            Dim NumMeses = Dw.Try(Of Integer)(E_PropOrcamentoValoresAux.Columns.NumMeses, 0)

            Dim Linha As New JS_ControloOrcamentalAux.OLINHA
            With Linha
                .ACT = Atividade
                .ALN = Alinea
                .FOFI = Ff
                .GRP = Grupo
                .INST = Instalacao
                .VAL = Dw.Try(Of Double)(E_PropOrcamentoValoresAux.Columns.Valor, 0)
            End With

            Dim oPropOrcAux As DTOPropostaOrcamentoAux = New DTOPropostaOrcamentoAux(FkPropostaOrcamentoAux, Pk_PropostaOrcamentoAuxValores, AnoEconomico, Ff, Atividade, Grupo, Linha, CodInstal, NumMeses)
            LPropOrc.Add(oPropOrcAux)
        Next
        Return LPropOrc
    End Function

    ''' <summary>
    ''' Returns the latest ModifiedOn among all value lines of one auxiliary proposal as text, or an
    ''' empty string when there is none.
    ''' </summary>
    Public Function GetDataGravacaoPropostaOrcamentoAux(Pk_PropOrcamentoAux As Integer) As String
        Dim Dt = DB.Select("MAX(" & E_PropOrcamentoValoresAux.Columns.ModifiedOn & ") AS Data").From(E_PropOrcamentoValoresAux.Schema).Where(E_PropOrcamentoValoresAux.Columns.FK_PropOrcamentoAux).IsEqualTo(Pk_PropOrcamentoAux).ExecuteDataSet().Tables(0)
        ' MAX without GROUP BY always produces one row, and with no value lines that row holds
        ' NULL. It is therefore the fallback date below, not this check, that yields the empty
        ' string.
        If Dt.Rows.Count = 0 Then
            Return ""
        Else
            ' The fallback date marks a missing value and is compared directly, so a stored
            ' ModifiedOn equal to it would also return an empty string; other values are formatted
            ' through To_ddmmyyyyhhmmss.
            Dim DataGrav = Dt.Rows(0).Try(Of Date)("Data", New Date(1900, 1, 1))
            If DataGrav = New Date(1900, 1, 1) Then Return "" Else Return DataGrav.To_ddmmyyyyhhmmss
        End If
    End Function

#End Region

End Class
End Namespace
