' Update steps for the accounting database, one class per step. Each class inherits
' AtualizacaoHelper, implements IUpdateBD, and reports its step number through Version and a fixed
' timestamp through CreatedOn. IUpdateBD.Run passes pkEscola to the inherited MotherRun, and each
' ChildRun override holds that step's own work. That work is either raw SQL run through SQL.X and
' SQL.Q or calls into ActualizacoesFuncoes, aimed at economic years 2023 and 2024. Each class's
' _logVersao text is written into ModifiedBy, so the rows a step changed can be traced back to it.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports InovarDal.Utils
Imports i9.Services

#Region "Actualizações 2024 >>>"

#Region "Actualizações 2012595"
''' <summary>
''' Renames revenue classification codes ending in .77 to end in .78 for 2024. It covers the state
''' revenue table, budget revenue values, uncollected revenues and the matching ledger entries.
''' </summary>
Class Cont_2012595
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Stamped into ModifiedBy by every UPDATE in this step and passed to the shared functions.
    ''' </summary>
    Private _logVersao As String = "Atualizacao 2012.595"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' The LIKE keeps codes with at least five dot-separated parts that end in .77. Only the
        ' final ".77" is rewritten.
        Dim query As String = "UPDATE D_ReceitasEstado SET Rubrica=LEFT(Rubrica,LEN(Rubrica)-3)+'.78', ModifiedOn=GETDATE(), ModifiedBy='" & _logVersao & "' WHERE AnoEconomico=2024 AND Rubrica LIKE '%.%.%.%.77'"
        ' The rename runs before AtualizaRubricasReceitasEstado, so existing .77 rows already
        ' carry .78 when the rubrics are copied into the year. For example, a code "a.b.c.d.77"
        ' loses its last three characters ".77" and becomes "a.b.c.d.78".
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)

        'Creates entries in table D_ReceitasEstado for year "ano"
        Dim serv As New ContabilidadeDAL.DAL.AnoEconomicoConfService2
        ' Menu rubrics for 2024 are the source that AtualizaRubricasReceitasEstado copies from.
        Dim lista As List(Of ContabilidadeDAL.DAL.DTORubricasReceita2019) = serv.GetListaRubricasReceita2019(2024)
        ' This is the same list object as lista, not a copy.
        Dim source As List(Of ContabilidadeDAL.DAL.DTORubricasReceita2019) = lista
        ' Collects each distinct _FF value from the rubric list, which is passed alongside the
        ' list itself.
        Dim f As List(Of String) = source.Select(Function(x) x._FF).Distinct().ToList
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.AtualizaRubricasReceitasEstado(2024, _logVersao, lista, f, False, True) 'copia as rubricas de menus para o Ano


        ' The year filter lives in the JOIN condition, so only values whose parent budget matches
        ' 2024 and whose code ends in .77 are renamed. The same cut-off-three-and-append-.78 rule
        ' applies.
        query = "UPDATE E_OrcamentoReceitaValores SET E_OrcamentoReceitaValores.Rubrica=LEFT(E_orcamentoReceitaValores.Rubrica,LEN(E_orcamentoReceitaValores.Rubrica)-3)+'.78', E_OrcamentoReceitaValores.ModifiedOn=GETDATE(), E_OrcamentoReceitaValores.ModifiedBy='" & _logVersao & "' FROM E_OrcamentoReceita INNER JOIN E_OrcamentoReceitaValores ON Pk_OrcamentoReceita=Fk_OrcamentoReceita AND AnoEconomico=2024 AND Rubrica LIKE '%.%.%.%.77'"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)



        ' The ledger is stored one table per year, so the 2024 table may not exist. In that case
        ' both ledger blocks below are skipped, and the other tables are still updated.
        Dim existeLancamenosPoc2024 As Boolean = VerificaExisteTabela("m_lancamentopoc_2024")

        If existeLancamenosPoc2024 Then
            ' Targets entries tied to a budget revenue value. REPLACE swaps every ".77_" in
            ' ContaPOC, and every ".77 -" in the description, not just the last one.
            query = "UPDATE m_lancamentopoc_2024 SET ContaPOC=REPLACE(ContaPOC,'.77_','.78_'), DescricaoLancamento=REPLACE(DescricaoLancamento,'.77 -','.78 -'), ModifiedOn=GETDATE(), ModifiedBy='" & _logVersao & "' WHERE fk_orcamentoReceitaValor >0 AND ContaPOC LIKE '%#%_%_%.%.%.%.77_%'"
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)
        End If


        ' Same suffix rule as above, applied to uncollected revenues through the
        ' ClassificacaoReceita column.
        query = "UPDATE M_ReceitasNaoCobradas SET classificacaoReceita=LEFT(ClassificacaoReceita,LEN(ClassificacaoReceita)-3)+'.78', ModifiedOn=GETDATE(), ModifiedBy='" & _logVersao & "' WHERE AnoEconomico=2024 AND ClassificacaoReceita LIKE '%.%.%.%.77'"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)


        If existeLancamenosPoc2024 Then
            ' Entries tied to an uncollected revenue write the code before a " »" marker in their
            ' description, so that form is the one replaced here.
            query = "UPDATE m_lancamentopoc_2024 SET ContaPOC=REPLACE(ContaPOC,'.77_','.78_'), DescricaoLancamento=REPLACE(DescricaoLancamento,'.77 »','.78 »'), ModifiedOn=GETDATE(), ModifiedBy='" & _logVersao & "' WHERE Fk_ReceitaNaoCobrada >0 AND ContaPOC LIKE '%#%_%_%.%.%.%.77_%'"
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)

            ' Entries of type FCRECCOL5 are picked by type code instead of by a foreign key. Their
            ' description holds the code before a closing parenthesis.
            query = "UPDATE m_lancamentopoc_2024 SET ContaPOC=REPLACE(ContaPOC,'.77_','.78_'), DescricaoLancamento=REPLACE(DescricaoLancamento,'.77)','.78)'), ModifiedOn=GETDATE(), ModifiedBy='" & _logVersao & "' WHERE CodigoTipoLancamento='FCRECCOL5' AND ContaPOC LIKE '%#%_%_%.%.%.%.77_%'"
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)
        End If
    End Sub
    ''' <summary>
    ''' Returns the step number, which matches the suffix of _logVersao.
    ''' </summary>
    Public Overrides Function Version() As String
        Return "2012.595"
    End Function

    ''' <summary>
    ''' A fixed constant, identical on every call.
    ''' </summary>
    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2024, 1, 9, 10, 45, 0)
        End Get
    End Property

    ''' <summary>
    ''' The only IUpdateBD entry point. It hands pkEscola unchanged to the inherited MotherRun.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub
End Class
#End Region

#Region "Actualizações 2012596"
Class Cont_2012596
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _logVersao As String = "Atualizacao 2012.596"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' Registers activity 112 for economic year 2024 through the shared helper.
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CriarRegistoTabelaAtividade(2024, "112", "Atividades desportivas", _logVersao)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.596"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2024, 1, 10, 12, 25, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub
End Class
#End Region

#Region "Actualizações 2012597"
Class Cont_2012597
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _logVersao As String = "Atualizacao 2012.597"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' Repeats, with identical arguments, the call that Cont_2012596 makes. The other six calls
        ' add activities 190 to 199 for 2024.
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CriarRegistoTabelaAtividade(2024, "112", "Atividades desportivas", _logVersao)
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CriarRegistoTabelaAtividade(2024, "190", "Educação Pré-Escolar", _logVersao)
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CriarRegistoTabelaAtividade(2024, "191", "1º Ciclo do Ensino Básico", _logVersao)
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CriarRegistoTabelaAtividade(2024, "192", "2º e 3º Ciclos Ens. Básico e Ens. Secundário", _logVersao)
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CriarRegistoTabelaAtividade(2024, "197", "Funções Não Letivas", _logVersao)
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CriarRegistoTabelaAtividade(2024, "198", "Ensino do Português no Estrangeiro", _logVersao)
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CriarRegistoTabelaAtividade(2024, "199", "Educação Especial", _logVersao)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.597"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2024, 1, 16, 9, 0, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub
End Class
#End Region

#Region "Actualizações 2012598"
''' <summary>
''' Links 2024 folios that have a funding source but no activity to the activity whose number
''' appears after "Ativ." in their description.
''' </summary>
Class Cont_2012598
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _logVersao As String = "Atualizacao 2012.598"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim query As String

        Dim anoEconomico As Integer = 2024


        ' Only folios still unlinked (FK_Atividade=0) and holding a funding source are candidates.
        ' The LIKE pre-filters to descriptions that contain "Ativ.".
        query = "SELECT PK_Folio, Descricao FROM D_Folio WHERE AnoEconomico=" & anoEconomico & " AND FK_Atividade=0 AND FK_FonteFinanciamento>0 AND Descricao LIKE '%Ativ.%'"
        Dim dtFolios As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)
        If dtFolios.Rows.Count = 0 Then
            ' No candidates means nothing to link, so the activity lookup is skipped.
            Exit Sub
        End If

        query = "SELECT PK_Atividade,NumAtividade FROM D_Atividade WHERE AnoEconomico=" & anoEconomico
        Dim dtAtividades As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)
        If dtAtividades.Rows.Count = 0 Then
            Exit Sub
        End If

        ' Maps activity number to primary key. If two rows share a NumAtividade, the later row
        ' overwrites the earlier one.
        Dim dc As New Dictionary(Of Integer, Integer)
        For Each dr As DataRow In dtAtividades.Rows
            Dim fkAtividade As Integer = dr.Try("PK_Atividade", 0)
            Dim numAtividade As Integer = dr.Try("NumAtividade", 0)

            dc(numAtividade) = fkAtividade
        Next

        Dim l As New List(Of String)
        For Each dr As DataRow In dtFolios.Rows
            Dim pk As Integer = dr.Try("PK_Folio", 0)
            Dim desc As String = dr.Try("Descricao", "")

            ' IndexOf is zero-based while Mid is one-based, hence pos + 1. Mid then returns the
            ' text starting at "Ativ." itself.
            Dim pos As Integer = desc.IndexOf("Ativ.")
            If pos < 0 Then
                Continue For
            End If

            Dim num As String = Mid(desc, pos + 1)
            ' Every "Ativ." in the remainder is removed, and the surrounding spaces are trimmed.
            ' For example, "Ativ. 191 Pré" becomes "191 Pré".
            num = num.Replace("Ativ.", "").Trim

            ' The activity number is read from at most the first three characters. "191 Pré" gives
            ' "191", so n becomes 191.
            num = Left(num, 3)
            If Not IsNumeric(num) Then
                Continue For
            End If

            Dim n As Integer = CInt(num)
            ' Zero is skipped, which also covers activity rows that were read with NumAtividade 0.
            If n = 0 Then
                Continue For
            End If

            If Not dc.ContainsKey(n) Then
                Continue For
            End If

            Dim fkAtividade As Integer = dc.Item(n)
            ' A mapped key of 0 means PK_Atividade could not be read, so the folio is left
            ' unlinked.
            If fkAtividade = 0 Then
                Continue For
            End If

            Dim s As String = "UPDATE D_Folio SET FK_Atividade={0}, ModifiedOn=GETDATE(), ModifiedBy='{1}' WHERE PK_Folio={2}"
            ' FormatWith fills the placeholders in order: activity key, log text, folio key.
            l.Add(s.FormatWith(fkAtividade, _logVersao, pk))
        Next

        If l.Count > 0 Then
            ' All updates are sent as one batch, with statements separated by line breaks. An
            ' empty list sends nothing.
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, String.Join(vbCrLf, l), SQL.EmptyParam)
        End If
    End Sub

    Public Overrides Function Version() As String
        Return "2012.598"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2024, 1, 17, 11, 53, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub
End Class
#End Region

#Region "Actualizações 2012599"
Class Cont_2012599
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _logVersao As String = "Atualizacao 2012.599"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' The file-based economic classifications for 2024 are saved before the eight correction
        ' calls that follow.
        DAL.ActualizacoesFuncoes.GravaClassificacoesEconomicasPorFicheiro(2024, _logVersao)

        ' Each call passes the year, a first group of five codes, a second group of five codes and
        ' the log text. The calls come in pairs: one with last code 00 and one with 09. Within
        ' each pair, the second group's last code carries the same letter with 0 or 9 to match,
        ' for example A0 and A9.
        DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2024, "02", "02", "01A", "A0", "00", "02", "02", "01M", "ME", "A0", _logVersao, Nothing)
        DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2024, "02", "02", "01A", "A0", "09", "02", "02", "01M", "ME", "A9", _logVersao, Nothing)
        DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2024, "02", "02", "01E", "E0", "00", "02", "02", "01M", "ME", "E0", _logVersao, Nothing)
        DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2024, "02", "02", "01E", "E0", "09", "02", "02", "01M", "ME", "E9", _logVersao, Nothing)
        DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2024, "02", "02", "01F", "F0", "00", "02", "02", "01M", "ME", "F0", _logVersao, Nothing)
        DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2024, "02", "02", "01F", "F0", "09", "02", "02", "01M", "ME", "F9", _logVersao, Nothing)
        DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2024, "02", "02", "05B", "B0", "00", "02", "02", "05B", "B0", "A0", _logVersao, Nothing)
        DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2024, "02", "02", "05B", "B0", "09", "02", "02", "05B", "B0", "A9", _logVersao, Nothing)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.599"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2024, 1, 17, 15, 30, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub
End Class
#End Region

#Region "Actualizações 2012600"
Class Cont_2012600
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _logVersao As String = "Atualizacao 2012.600"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' Uses the same year, code groups and pairing as Cont_2012599, but through
        ' CorrigeClassificacoesGuiasRepSaldos, and without the final Nothing argument.
        DAL.ActualizacoesFuncoes.CorrigeClassificacoesGuiasRepSaldos(2024, "02", "02", "01A", "A0", "00", "02", "02", "01M", "ME", "A0", _logVersao)
        DAL.ActualizacoesFuncoes.CorrigeClassificacoesGuiasRepSaldos(2024, "02", "02", "01A", "A0", "09", "02", "02", "01M", "ME", "A9", _logVersao)
        DAL.ActualizacoesFuncoes.CorrigeClassificacoesGuiasRepSaldos(2024, "02", "02", "01E", "E0", "00", "02", "02", "01M", "ME", "E0", _logVersao)
        DAL.ActualizacoesFuncoes.CorrigeClassificacoesGuiasRepSaldos(2024, "02", "02", "01E", "E0", "09", "02", "02", "01M", "ME", "E9", _logVersao)
        DAL.ActualizacoesFuncoes.CorrigeClassificacoesGuiasRepSaldos(2024, "02", "02", "01F", "F0", "00", "02", "02", "01M", "ME", "F0", _logVersao)
        DAL.ActualizacoesFuncoes.CorrigeClassificacoesGuiasRepSaldos(2024, "02", "02", "01F", "F0", "09", "02", "02", "01M", "ME", "F9", _logVersao)
        DAL.ActualizacoesFuncoes.CorrigeClassificacoesGuiasRepSaldos(2024, "02", "02", "05B", "B0", "00", "02", "02", "05B", "B0", "A0", _logVersao)
        DAL.ActualizacoesFuncoes.CorrigeClassificacoesGuiasRepSaldos(2024, "02", "02", "05B", "B0", "09", "02", "02", "05B", "B0", "A9", _logVersao)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.600"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2024, 1, 18, 11, 56, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub
End Class
#End Region

#Region "Actualizações 2012601"
Class Cont_2012601
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _logVersao As String = "Atualizacao 2012.601"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' Renames one economic classification, identified by the codes passed here.
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.UpdateNome_ClassifEconomica("02", "01", "07C", "Vestuário e artigos pessoais - PND", "C0", "00", _logVersao)

        ' The same revenue rubric is created twice, once for 2023 and once for 2024. The two calls
        ' differ only in the year.
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("48B102", 5, "16.01.03.CS.00", "RPE/AE - Na posse serviço", "Na posse serviço", 2023, _logVersao)
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("48B102", 5, "16.01.03.CS.00", "RPE/AE - Na posse serviço", "Na posse serviço", 2024, _logVersao)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.601"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2024, 1, 23, 14, 45, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub
End Class
#End Region

#Region "Actualizações 2012602"
''' <summary>
''' Raises 01-account ledger entries of fund requests so they are at least the request's total
''' across the listed activity columns. It covers late-2023 and early-2024 months.
''' </summary>
Class Cont_2012602
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _logVersao As String = "Atualizacao 2012.602"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' Without the 2024 ledger the step does nothing at all. For the 2023 rows, each row's own
        ' year table is checked again inside the loop.
        If Not VerificaExisteTabela("M_LancamentoPOC_2024") Then
            Exit Sub
        End If


        Dim query As String

        query = "select PK_RequisicaoFundos, ano, SUM(Activ190Valor + Activ191Valor + Activ192Valor + Activ197Valor + Activ198Valor + Activ199Valor + Activ957Valor) AS Total "
        query &= "from requisicaofundos inner join requisicaofundosrubricas on pk_requisicaofundos = fk_requisicaofundos "
        ' The month lists include the plain months and the 2xx and 3xx variants that the Mes
        ' column holds. The 2023 part and the 2024 part are combined by UNION.
        query &= "where ano=2023 and Mes in (10,210,310,11,211,311,12,212,312) "
        query &= "group by PK_RequisicaoFundos, ano "
        query &= "union "
        query &= "select PK_RequisicaoFundos, ano, SUM(Activ190Valor + Activ191Valor + Activ192Valor + Activ197Valor + Activ198Valor + Activ199Valor + Activ957Valor) AS Total "
        query &= "from requisicaofundos inner join requisicaofundosrubricas on pk_requisicaofundos = fk_requisicaofundos "
        query &= "where ano=2024 and Mes in (1,21,31) "
        query &= "group by PK_RequisicaoFundos, ano"

        ' The requests are read through the Pessoal connection, while the ledger is read and
        ' updated through Contabilidade.
        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, query, SQL.EmptyParam)

        For Each dr As DataRow In dt.Rows
            Dim ano As Integer = dr.Try("Ano", 0)
            Dim tabela As String = "M_LancamentoPOC_" & ano

            ' Math.Round uses banker's rounding at the midpoint. For example, a total of 1234.567
            ' becomes 1234.57.
            Dim valor As Double = Math.Round(dr.Try(Of Double)("Total", 0), 2)

            If Not VerificaExisteTabela(tabela) Then
                Continue For
            End If

            ' Entries are tied to the request through fk_reqfundospessoal. Only ContaPOC values
            ' starting with "01" are loaded.
            query = "select PK_LancamentoPOC, ValorDebito, ValorCredito, AnulacaodePK_LancamentoPOC, ContaPOC from " & tabela & " where fk_reqfundospessoal = " & dr.Try("PK_RequisicaoFundos", 0) & " and Left(contapoc,2) = '01'"
            Dim dtP As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)

            For Each drP As DataRow In dtP.Rows
                Dim pkLancamentoPOC As Integer = drP.Try("PK_LancamentoPOC", 0)
                Dim pkLancamentoPOC_Anulado As Integer = drP.Try("AnulacaodePK_LancamentoPOC", 0)

                ' Skips an entry that is itself a cancellation, and also an entry that another
                ' loaded row cancels. That second check is searched within dtP only.
                If pkLancamentoPOC_Anulado <> 0 OrElse dtP.Select("AnulacaodePK_LancamentoPOC = " & pkLancamentoPOC).Length > 0 Then
                    Continue For
                End If

                Dim valorDebito As Double = drP.Try(Of Double)("ValorDebito", 0)
                Dim valorCredito As Double = drP.Try(Of Double)("ValorCredito", 0)
                Dim contaPOC As String = drP.Try("ContaPOC", "")

                ' Only account prefixes 0152, 014, 0171 and 0153 are adjusted. Other 01 accounts
                ' are left unchanged.
                If (contaPOC.StartsWith("0152") OrElse contaPOC.StartsWith("014") OrElse contaPOC.StartsWith("0171")) OrElse contaPOC.StartsWith("0153") Then
                    If valorDebito > 0 Then
                        ' The value is only ever raised, never lowered. With a debit of 1000 and a
                        ' total of 1234.57, the debit becomes 1234.57, while a debit of 1500 stays
                        ' 1500.
                        If valorDebito < valor Then
                            ' CStr follows the current culture. Swapping a comma for a dot keeps
                            ' the SQL literal valid where the decimal separator is a comma.
                            Dim sqlUp As String = "UPDATE " & tabela & " SET ValorDebito = " & Replace(CStr(valor), ",", ".") & ", ModifiedBy = '" & _logVersao & "', ModifiedOn = GETDATE() WHERE (PK_LancamentoPOC = " & pkLancamentoPOC & ") "
                            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlUp, SQL.EmptyParam)
                        End If
                    ElseIf valorCredito > 0 Then
                        If valorCredito < valor Then
                            Dim sqlUp As String = "UPDATE " & tabela & " SET ValorCredito = " & Replace(CStr(valor), ",", ".") & ", ModifiedBy = '" & _logVersao & "', ModifiedOn = GETDATE() WHERE (PK_LancamentoPOC = " & pkLancamentoPOC & ") "
                            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlUp, SQL.EmptyParam)
                        End If
                    End If
                End If
            Next
        Next
    End Sub

    Public Overrides Function Version() As String
        Return "2012.602"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2024, 1, 25, 17, 20, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub
End Class
#End Region

#Region "Actualizações 2012603"
Class Cont_2012603
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _logVersao As String = "Atualizacao 2012.603"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim serv As New ContabilidadeDAL.DAL.AnoEconomicoConfService2

        ' Picks the 2023 menu rubrics whose _RubricaParaMenus is 15.01.01.CS.00. Each match is
        ' created with level 5 and its own FF, description and abbreviation. No match means no
        ' calls.
        Dim lista As List(Of ContabilidadeDAL.DAL.DTORubricasReceita2019) = serv.GetListaRubricasReceita2019(2023)
        lista = lista.FindAll(Function(x) x._RubricaParaMenus = "15.01.01.CS.00")
        For Each f As ContabilidadeDAL.DAL.DTORubricasReceita2019 In lista
            ContabilidadeDAL.DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado(f._FF, 5, f._RubricaParaMenus, f._Descricao, f._Abreviatura, 2023, _logVersao)
        Next

        ' The same selection and creation are repeated against the 2024 rubric list, reusing the
        ' lista variable.
        lista = serv.GetListaRubricasReceita2019(2024)
        lista = lista.FindAll(Function(x) x._RubricaParaMenus = "15.01.01.CS.00")
        For Each f As ContabilidadeDAL.DAL.DTORubricasReceita2019 In lista
            ContabilidadeDAL.DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado(f._FF, 5, f._RubricaParaMenus, f._Descricao, f._Abreviatura, 2024, _logVersao)
        Next
    End Sub

    Public Overrides Function Version() As String
        Return "2012.603"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2024, 2, 28, 10, 30, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub
End Class
#End Region

#End Region
