' Runs a one-off update on the accounting database. It renames two economic classification entries
' and adds two new ones. When 2017 year links of classifications already exist, it rebuilds them
' from the 2017 list. It then moves 2016 records whose dates fall in 2017 back to 31 December
' 2016. Callers enter through Run, which hands over to the base class MotherRun, while ChildRun
' holds this update's steps in a fixed order. Each kind of moved record is gathered as
' key;original date and written as one D_LOG row stamped with _LogVersao.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data

''' <summary>
''' One database update step, identified by Version and CreatedOn and run through the IUpdateBD
''' contract.
''' </summary>
Friend Class Cont_2012185
	Inherits AtualizacaoHelper
	Implements IUpdateBD

    ''' <summary>
    ''' Written as CreatedBy and ModifiedBy in every D_LOG row and every D_ClassificacaoEcAnoEc row
    ''' this class inserts or updates.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.185"

    Public Sub New()

    End Sub

    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' These classification calls come before the 2017 rebuild below, so their changes are in
        ' place before ColocaNovasClassificacoes reads D_ClassificacaoEconomica.
        DAL.ActualizacoesFuncoes.UpdateAlineaSubAlinea_ClassifEconomica("02", "02", "10A", "Transportes - Visitas de estudo", "A0", "00")
        DAL.ActualizacoesFuncoes.UpdateAlineaSubAlinea_ClassifEconomica("02", "02", "10B", "Transportes - Outras despesas", "B0", "00")
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "20C", "02.02.20C", "Outros Trabalhos Especializados - Parque Escolar", "C0", "00", "")
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("07", "01", "10I", "07.01.10I", "Equipamento básico - Investigação", "I0", "00", "")

        ' caso existam classificações económicas de 2017 (tabela D_ClassificacaoEcAnoEc), limpa-as e volta a colocar as classificações económicas de 2017
        Dim sSql As String = "SELECT PK_ClassificacaoEcAnoEc FROM D_ClassificacaoEcAnoEc WHERE (AnoEconomico = 2017) GROUP BY PK_ClassificacaoEcAnoEc"
        ' Only the row count of this result is used. GROUP BY on the key just yields one row per
        ' existing 2017 link.
        Dim _dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSql, SQL.EmptyParam)
        ' The rebuild runs only when 2017 links already exist. All of them are first blanked
        ' (Bloco empty, EmUso 0). ColocaNovasClassificacoes then turns back on only those matched
        ' from the 2017 list, so a link missing from the list stays disabled. With no 2017 links
        ' the whole block is skipped.
        If _dt.Rows.Count > 0 Then
            sSql = "UPDATE D_ClassificacaoEcAnoEc SET Bloco = '', EmUso = 0  WHERE (AnoEconomico = 2017)"
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSql, SQL.EmptyParam)

            Dim _16_17 As New DAL.ClassificacaoEconomicaService
            ' An empty list leaves every 2017 link blanked by the UPDATE above.
            Dim Listagem As List(Of DALDTOs.DTOClassificacaoEconomica) = _16_17.GetClassificacoesEconomicas_2017()
            If Listagem.Count > 0 Then
                ColocaNovasClassificacoes(Listagem)
            End If
        End If

        ' verifica se existem compromissos de 2016 com Data Compromisso, RDF ou Requisicao em 2017
        VerificaEstornoEncargos_DataCompromisso()
        ' Each date column gets its own pass. An encargo with both DataCompromisso and DataRDF in
        ' 2017 is corrected twice and appears in two separate log rows.
        VerificaEstornoEncargos_DataRDF()
        VerificaEstornoEncargos_DataRequisicao()

        ' verifica se existem receitas nao cobradas de 2016 com a data de receita em 2017
        VerificaEstornoReceitasNaoCobradas()

        ' verifica se existem lançamentos de 2016 com a data de lançamento em 2017
        VerificaEstornoLancamentosPOC()

    End Sub

#Region "Verificações data compromisso/receita de 2016 em 2017"

    ''' <summary>
    ''' Finds 2016 encargos whose DataCompromisso lies in 2017, sets each one to 31/12/2016 and logs
    ''' which keys moved and from which date.
    ''' </summary>
    Private Sub VerificaEstornoEncargos_DataCompromisso()
        Dim ListaEncargos As New List(Of String)
        Dim sSql As String = "SELECT PK_Encargo, DataCompromisso FROM M_Encargo WHERE (AnoEconomico = 2016) AND (YEAR(DataCompromisso) = 2017)"
        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSql, SQL.EmptyParam)
        For Each row As DataRow In dt.Rows
            ' The 0 passed to row.Try is the fallback key. The UPDATE below would then target
            ' PK_Encargo = 0.
            Dim pkEncargo As Integer = row.Try("PK_Encargo", 0)
            ' The original date is captured before the UPDATE overwrites it. The WHERE clause
            ' guarantees a 2017 value, so the 1900 fallback only covers a value row.Try cannot
            ' read.
            Dim data As String = row.Try(Of DateTime)("DataCompromisso", New DateTime(1900, 1, 1)).To_ddmmyyyy_ZeroPadded
            ' One UPDATE per row, keyed by the primary key, so only the selected rows change.
            sSql = "UPDATE M_Encargo SET DataCompromisso = '" & New DateTime(2016, 12, 31).ToSqlDate & "' WHERE (PK_Encargo = " & pkEncargo & ") "
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSql, SQL.EmptyParam)
            ' A row with key 42 gives "42;" followed by its original date as text, for example the
            ' 15 January 2017 value it had before the update.
            ListaEncargos.Add(pkEncargo & ";" & data)
        Next

        ' cria um registo no log apenas com os encargos alterados
        If ListaEncargos.Count > 0 Then
            sSql = "INSERT INTO D_LOG (AnoEconomico, TipoLOG, RegistoLOG, AnexoLOG, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
            ' Entries are joined with "#", as in "42;date#57;date". Mid keeps only the first 500
            ' characters, so with many entries the later ones are cut off or partly kept. The
            ' update itself still covers every row.
            sSql &= "VALUES (2016, 'ESTORNO COMPROMISSOS DATA COMPROMISSO','" & Mid(String.Join("#", ListaEncargos), 1, 500) & "', NULL, GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "') "
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSql, SQL.EmptyParam)
        End If

    End Sub

    ''' <summary>
    ''' Same steps as the DataCompromisso pass, applied to DataRDF and logged under its own TipoLOG.
    ''' </summary>
    Private Sub VerificaEstornoEncargos_DataRDF()
        Dim ListaEncargos As New List(Of String)
        Dim sSql As String = "SELECT PK_Encargo, DataRDF FROM M_Encargo WHERE (AnoEconomico = 2016) AND (YEAR(DataRDF) = 2017)"
        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSql, SQL.EmptyParam)
        For Each row As DataRow In dt.Rows
            Dim pkEncargo As Integer = row.Try("PK_Encargo", 0)
            Dim data As String = row.Try(Of DateTime)("DataRDF", New DateTime(1900, 1, 1)).To_ddmmyyyy_ZeroPadded
            sSql = "UPDATE M_Encargo SET DataRDF = '" & New DateTime(2016, 12, 31).ToSqlDate & "' WHERE (PK_Encargo = " & pkEncargo & ") "
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSql, SQL.EmptyParam)
            ListaEncargos.Add(pkEncargo & ";" & data)
        Next

        ' cria um registo no log apenas com os encargos alterados
        If ListaEncargos.Count > 0 Then
            sSql = "INSERT INTO D_LOG (AnoEconomico, TipoLOG, RegistoLOG, AnexoLOG, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
            sSql &= "VALUES (2016, 'ESTORNO COMPROMISSOS DATA RDF','" & Mid(String.Join("#", ListaEncargos), 1, 500) & "', NULL, GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "') "
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSql, SQL.EmptyParam)
        End If

    End Sub

    ''' <summary>
    ''' Same steps again for DataRequisicao, with a separate log type.
    ''' </summary>
    Private Sub VerificaEstornoEncargos_DataRequisicao()
        Dim ListaEncargos As New List(Of String)
        Dim sSql As String = "SELECT PK_Encargo, DataRequisicao FROM M_Encargo WHERE (AnoEconomico = 2016) AND (YEAR(DataRequisicao) = 2017)"
        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSql, SQL.EmptyParam)
        For Each row As DataRow In dt.Rows
            Dim pkEncargo As Integer = row.Try("PK_Encargo", 0)
            Dim data As String = row.Try(Of DateTime)("DataRequisicao", New DateTime(1900, 1, 1)).To_ddmmyyyy_ZeroPadded
            sSql = "UPDATE M_Encargo SET DataRequisicao = '" & New DateTime(2016, 12, 31).ToSqlDate & "' WHERE (PK_Encargo = " & pkEncargo & ") "
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSql, SQL.EmptyParam)
            ListaEncargos.Add(pkEncargo & ";" & data)
        Next

        ' cria um registo no log apenas com os encargos alterados
        If ListaEncargos.Count > 0 Then
            sSql = "INSERT INTO D_LOG (AnoEconomico, TipoLOG, RegistoLOG, AnexoLOG, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
            sSql &= "VALUES (2016, 'ESTORNO COMPROMISSOS DATA REQUISICAO','" & Mid(String.Join("#", ListaEncargos), 1, 500) & "', NULL, GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "') "
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSql, SQL.EmptyParam)
        End If

    End Sub

    ''' <summary>
    ''' Applies the same move-and-log steps to M_ReceitasNaoCobradas, using DataReceita and
    ''' PK_ReceitaNaoCobrada.
    ''' </summary>
    Private Sub VerificaEstornoReceitasNaoCobradas()
        Dim ListaRNCobradas As New List(Of String)
        Dim sSql As String = "SELECT PK_ReceitaNaoCobrada, DataReceita FROM M_ReceitasNaoCobradas WHERE (AnoEconomico = 2016) AND (YEAR(DataReceita) = 2017)"
        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSql, SQL.EmptyParam)
        For Each row As DataRow In dt.Rows
            Dim pkRNC As Integer = row.Try("PK_ReceitaNaoCobrada", 0)
            Dim data As String = row.Try(Of DateTime)("DataReceita", New DateTime(1900, 1, 1)).To_ddmmyyyy_ZeroPadded
            sSql = "UPDATE M_ReceitasNaoCobradas SET DataReceita = '" & New DateTime(2016, 12, 31).ToSqlDate & "' WHERE (PK_ReceitaNaoCobrada = " & pkRNC & ") "
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSql, SQL.EmptyParam)
            ListaRNCobradas.Add(pkRNC & ";" & data)
        Next

        ' cria um registo no log apenas com os receitas não cobradas alteradas
        If ListaRNCobradas.Count > 0 Then
            sSql = "INSERT INTO D_LOG (AnoEconomico, TipoLOG, RegistoLOG, AnexoLOG, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
            ' The same 500-character cut as the encargo logs applies here.
            sSql &= "VALUES (2016, 'ESTORNO RECEITA NAO COBRADA DATA RECEITA','" & Mid(String.Join("#", ListaRNCobradas), 1, 500) & "', NULL, GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "') "
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSql, SQL.EmptyParam)
        End If

    End Sub

    ''' <summary>
    ''' Applies the same move-and-log steps to M_LancamentoPOC entries by DataLancamento.
    ''' </summary>
    Private Sub VerificaEstornoLancamentosPOC()
        Dim ListaLancamentos As New List(Of String)
        Dim sSql As String = "SELECT PK_LancamentoPOC, DataLancamento FROM M_LancamentoPOC WHERE (AnoEconomico = 2016) AND (YEAR(DataLancamento) = 2017)"
        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSql, SQL.EmptyParam)
        For Each row As DataRow In dt.Rows
            Dim pkLanc As Integer = row.Try("PK_LancamentoPOC", 0)
            Dim data As String = row.Try(Of DateTime)("DataLancamento", New DateTime(1900, 1, 1)).To_ddmmyyyy_ZeroPadded
            sSql = "UPDATE M_LancamentoPOC SET DataLancamento = '" & New DateTime(2016, 12, 31).ToSqlDate & "' WHERE (PK_LancamentoPOC = " & pkLanc & ") "
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSql, SQL.EmptyParam)
            ListaLancamentos.Add(pkLanc & ";" & data)
        Next

        ' cria um registo no log apenas com os lançamento alterados
        If ListaLancamentos.Count > 0 Then
            sSql = "INSERT INTO D_LOG (AnoEconomico, TipoLOG, RegistoLOG, AnexoLOG, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
            sSql &= "VALUES (2016, 'ESTORNO LANCAMENTO POC DATA LANCAMENTO','" & Mid(String.Join("#", ListaLancamentos), 1, 500) & "', NULL, GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "') "
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSql, SQL.EmptyParam)
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Matches each DTO of the 2017 list to a row of D_ClassificacaoEconomica by its three parts
    ''' plus alinea and subalinea, then makes sure that classification has an active 2017 link
    ''' carrying the DTO's bloco. A DTO with no matching classification is skipped without notice.
    ''' </summary>
    Private Sub ColocaNovasClassificacoes(L As List(Of DALDTOs.DTOClassificacaoEconomica))

        Dim sSql As String = "SELECT PK_ClassificacaoEconomica, Classif1, Classif2, Classif3, Classificacao, Descricao, "
        ' Empty Alinea or SubAlinea is read as '00', so a DTO carrying "00" still matches rows
        ' stored with blank values.
        sSql &= "CASE WHEN (Alinea = '') THEN '00' ELSE Alinea END AS Alinea, CASE WHEN (SubAlinea = '') THEN '00' ELSE SubAlinea END AS SubAlinea FROM D_ClassificacaoEconomica"
        ' The classification table is read once and filtered in memory for every DTO, instead of
        ' being queried again per item.
        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSql, SQL.EmptyParam)

        For Each _REG As DALDTOs.DTOClassificacaoEconomica In L

            ' For a DTO 02 / 02 / 10A with alinea A0 and subalinea 00, the filter needs all five
            ' columns equal. A classification differing only in alinea does not match.
            Dim rows() As DataRow = dt.Select("Classif1 = '" & _REG.Classif_1Parte & "' AND Classif2 = '" & _REG.Classif_2Parte & "' AND Classif3 = '" & _REG.Classif_3Parte & "' AND Alinea = '" & _REG.Classif_Alinea & "' AND SubAlinea = '" & _REG.Classif_SubAlinea & "'")
            If rows IsNot Nothing AndAlso rows.Count > 0 Then
                ' When several classification rows match, only the first is used.
                Dim pkClassificacaoEconomica As Integer = rows(0).Try("PK_ClassificacaoEconomica", 0)
                sSql = "SELECT PK_ClassificacaoEcAnoEc FROM D_ClassificacaoEcAnoEc WHERE (FK_Classificacao_Economica = " & pkClassificacaoEconomica & ") AND (AnoEconomico = 2017) GROUP BY PK_ClassificacaoEcAnoEc"
                Dim dt2 As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSql, SQL.EmptyParam)
                ' With no 2017 link, a new one is inserted already in use. Otherwise the first
                ' existing link is updated, which re-enables it after the blanking done in
                ' ChildRun.
                If dt2.Rows.Count = 0 Then
                    sSql = "INSERT INTO D_ClassificacaoEcAnoEc (FK_Classificacao_Economica, AnoEconomico, Bloco, EmUso, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
                    ' A bloco of "H" is stored as "S/B". Any other bloco value is stored
                    ' unchanged.
                    sSql &= "VALUES (" & pkClassificacaoEconomica & ", 2017, '" & If(_REG.Classif_Bloco = "H", "S/B", _REG.Classif_Bloco) & "', 1, GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "') "
                Else
                    Dim PkClassificacaoEcAnoEc As Integer = dt2.Rows(0).Try("PK_ClassificacaoEcAnoEc", 0)
                    sSql = "UPDATE D_ClassificacaoEcAnoEc SET Bloco = '" & If(_REG.Classif_Bloco = "H", "S/B", _REG.Classif_Bloco) & "' , EmUso = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_ClassificacaoEcAnoEc = " & PkClassificacaoEcAnoEc & ") "
                End If
                ' One statement runs per matched DTO, whether it is the INSERT or the UPDATE built
                ' above.
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSql, SQL.EmptyParam)
            End If

        Next

    End Sub

    ''' <summary>
    ''' Matches the number carried in _LogVersao, which marks the rows written by this update.
    ''' </summary>
    Public Overrides Function Version() As String
        Return "2012.185"
    End Function

    ''' <summary>
    ''' A fixed timestamp for this update, returned the same way on every call.
    ''' </summary>
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2017, 1, 2, 16, 40, 0)
        End Get
    End Property

    ''' <summary>
    ''' Hands pkEscola to the base class MotherRun rather than running the steps here.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MyBase.MotherRun(pkEscola)
    End Sub

End Class
