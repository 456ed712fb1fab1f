' Reads the itemised lines of complementary receipt guides and of receipt guides into
' DTOGuiasDescriminadas lists. It also lists or sums cash-sheet movements for one cash column,
' fiscal year and school up to a cut-off date. The D5D6 methods reach state revenues through the
' sheet's entry lines and budget headings. The C5C6 methods reach them through the complementary
' guides linked to each sheet. The methods share no state: each one builds its own query and its
' own UtilService. The list and sum methods build the SELECT and JOINs with SubSonic, append a
' hand-written WHERE and run it through MilaLia.Core.SQL.Q with named parameters.
Imports System.Data.SqlClient
Imports System.Web.ApplicationServices
Imports ContabilidadeDAL.DALDTOs
Imports Contabilidade = ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.SubSonicHelper
Imports System.Web.HttpContext

Namespace DAL
Partial Public Class GuiasService

    'PARA OS RECIBOS COMPLEMENTARES
    Function GetListaGuiaDescriminadaDoNumero(dto As DALDTOs.DTOGuias) As List(Of DALDTOs.DTOGuiasDescriminadas)
        Dim Ldto As New List(Of DALDTOs.DTOGuiasDescriminadas)
        Dim Ds As New DataSet

        ' Loads the guide record whose key is dto.PK_NGuia, only to read its AnoEconomico and
        ' NGuia. The next query then gathers every complementary guide sharing that year and
        ' number, not just this one record.
        Dim d As New Contabilidade.G_GuiaCompRec(dto.PK_NGuia)


        ' The inner join drops guides that have no itemised lines. It repeats a guide's key once
        ' for each line it has, which is why the keys are made distinct next.
        Ds = Contabilidade.DB.Select(Contabilidade.G_GuiaCompRec.Columns.PK_GuiaCompRec).From(Contabilidade.G_GuiaCompRec.Schema).InnerJoin(Contabilidade.G_GuiaCompRecDescriminada.FK_GuiaCompRecColumn, Contabilidade.G_GuiaCompRec.PK_GuiaCompRecColumn).Where(Contabilidade.G_GuiaCompRec.Columns.AnoEconomico).IsEqualTo(d.AnoEconomico).And(Contabilidade.G_GuiaCompRec.Columns.NGuia).IsEqualTo(d.NGuia).ExecuteDataSet


        ' An empty key set returns the empty list at once, so the IN clause below is never built
        ' from zero keys.
        Dim ldados = MilaLia.Core.Extensions.Data.DataTables.Distinct(Ds.Tables(0), "PK_GuiaCompRec").ToList
        If ldados.Count = 0 Then Return Ldto
        ' Lines whose Valor is zero are excluded here. The remaining lines are sorted by Rubrica
        ' across all the matched guides together.
        Ds = Contabilidade.DB.Select(Contabilidade.G_GuiaCompRecDescriminada.Columns.PK_GuiaCompRecDesc, Contabilidade.G_GuiaCompRecDescriminada.Columns.FK_ReceitaEstado, Contabilidade.G_GuiaCompRecDescriminada.Columns.Valor, Contabilidade.D_ReceitasEstado.Columns.Rubrica, Contabilidade.D_ReceitasEstado.Columns.Designacao, Contabilidade.D_ReceitasEstado.Columns.FK_FonteFinanciamento).From(Contabilidade.G_GuiaCompRecDescriminada.Schema).InnerJoin(Contabilidade.D_ReceitasEstado.PK_ReceitaEstadoColumn, Contabilidade.G_GuiaCompRecDescriminada.FK_ReceitaEstadoColumn).Where(Contabilidade.G_GuiaCompRecDescriminada.Columns.Valor).IsNotEqualTo(0).And(Contabilidade.G_GuiaCompRecDescriminada.Columns.FK_GuiaCompRec).In(ldados).OrderAsc(Contabilidade.D_ReceitasEstado.Columns.Rubrica).ExecuteDataSet
        For Each dr As DataRow In Ds.Tables(0).Rows

            Dim ff = MilaLia.Core.Extensions.Data.DataRows.Try(Of Integer)(dr, "FK_FonteFinanciamento", 0)

            ' Row values go to the constructor as read. The second argument and the last four
            ' amounts are always 0, and each line gets its own empty document list.
            Ldto.Add(New DTOGuiasDescriminadas(dr(Contabilidade.G_GuiaCompRecDescriminada.Columns.PK_GuiaCompRecDesc), 0, dr(Contabilidade.G_GuiaCompRecDescriminada.Columns.FK_ReceitaEstado), dr(Contabilidade.D_ReceitasEstado.Columns.Rubrica), dr(Contabilidade.D_ReceitasEstado.Columns.Designacao), dr(Contabilidade.G_GuiaCompRecDescriminada.Columns.Valor), 0, 0, 0, 0, New List(Of DTOGuiaCompRecDocs)))
        Next

        Return Ldto
    End Function

    'PARA OS RECIBOS
    Function GetListaGuiaReceitaDescriminada(pkg As Integer,
                                             anoeconomico As Integer,
                                             idescola As Integer,
                                             FF As String,
                                             DataGuia As Date) As List(Of DALDTOs.DTOGuiasDescriminadas)
        Dim Ldto As New List(Of DALDTOs.DTOGuiasDescriminadas)
        Dim Ds As New DataSet

        ' These four amounts are never changed in this method, so every DTO built below carries
        ' zeros for them.
        Dim BILiquidosIVA As Double = 0
        Dim BIVA As Double = 0
        Dim VIVA As Double = 0
        Dim VDedutivel As Double = 0

        ' Unlike the complementary-guide query, this one keeps lines whose Valor is zero and is
        ' keyed directly by the guide key pkg.
        Ds = Contabilidade.DB.Select(Contabilidade.G_GuiaReceitaDiscriminada.Columns.PK_GuiaReceitaDiscriminada, Contabilidade.G_GuiaReceitaDiscriminada.Columns.Fk_ReceitaEstado, Contabilidade.G_GuiaReceitaDiscriminada.Columns.Valor, Contabilidade.D_ReceitasEstado.Columns.Rubrica, Contabilidade.D_ReceitasEstado.Columns.Designacao, Contabilidade.D_ReceitasEstado.Columns.FK_FonteFinanciamento).From(Contabilidade.G_GuiaReceitaDiscriminada.Schema).InnerJoin(Contabilidade.D_ReceitasEstado.PK_ReceitaEstadoColumn, Contabilidade.G_GuiaReceitaDiscriminada.Fk_ReceitaEstadoColumn).Where(Contabilidade.G_GuiaReceitaDiscriminada.Columns.FK_GuiaReceita).IsEqualTo(pkg).OrderAsc(Contabilidade.D_ReceitasEstado.Columns.Rubrica).ExecuteDataSet
        For Each dr As DataRow In Ds.Tables(0).Rows
            Dim lreceitas As New List(Of Integer)

            ' For the two rubricas listed, every revenue key with that rubrica for the school and
            ' year is collected. If none is found, -1 is added so the list is never empty; any
            ' other rubrica contributes just the row's own revenue key.
            Select Case CStr(dr(Contabilidade.D_ReceitasEstado.Columns.Rubrica))
                Case "17.03.01.01.11", "17.03.01.01.12"
                    lreceitas.AddRange(GetPKsReceitaEstadoPelaRubrica(idescola, anoeconomico, MilaLia.Core.Extensions.Data.DataRows.Try(Of String)(dr, Contabilidade.D_ReceitasEstado.Columns.Rubrica, "")))
                    If lreceitas.Count = 0 Then lreceitas.Add(-1)
                Case Else
                    lreceitas.Add(MilaLia.Core.Extensions.Data.DataRows.Try(Of Integer)(dr, Contabilidade.G_GuiaCompRecDescriminada.Columns.FK_ReceitaEstado, 0))
            End Select

            ' Each field goes through DataRows.Try with a default (0 or ""), so a null column
            ' yields the default instead of failing the conversion.
            Ldto.Add(New DTOGuiasDescriminadas(MilaLia.Core.Extensions.Data.DataRows.Try(Of Integer)(dr, Contabilidade.G_GuiaReceitaDiscriminada.Columns.PK_GuiaReceitaDiscriminada, 0), 0, MilaLia.Core.Extensions.Data.DataRows.Try(Of Integer)(dr, Contabilidade.G_GuiaReceitaDiscriminada.Columns.Fk_ReceitaEstado, 0), MilaLia.Core.Extensions.Data.DataRows.Try(Of String)(dr, Contabilidade.D_ReceitasEstado.Columns.Rubrica, ""), MilaLia.Core.Extensions.Data.DataRows.Try(Of String)(dr, Contabilidade.D_ReceitasEstado.Columns.Designacao, ""), MilaLia.Core.Extensions.Data.DataRows.Try(Of Double)(dr, Contabilidade.G_GuiaReceitaDiscriminada.Columns.Valor, 0), BILiquidosIVA, BIVA, VIVA, VDedutivel, New List(Of DTOGuiaCompRecDocs)))
        Next

        ' A guide with no stored lines gets a blank template instead: one zero-valued line per
        ' state revenue of the fiscal year that belongs to funding source FF.
        If Ds.Tables(0).Rows.Count = 0 Then
            '##RCE
            Dim TServ As New TabelasService
            Dim Rceest As Contabilidade.D_ReceitasEstadoCollection = New Contabilidade.D_ReceitasEstadoCollection().Where(Contabilidade.D_ReceitasEstado.Columns.AnoEconomico, anoeconomico).Load
            ' FF is a funding-source number; it is translated to its key so it can be compared
            ' with each revenue's FK_FonteFinanciamento.
            Dim pkFonte = TServ.GetPKFonteFinanciamentoPeloNumero(anoeconomico, FF)

            For Each dr In Rceest
                Dim lreceitas As New List(Of Integer)
                ' Revenues of any other funding source are left out of the template.
                If dr.FK_FonteFinanciamento <> pkFonte Then Continue For

                Select Case dr.Rubrica
                    Case "17.03.01.01.11", "17.03.01.01.12"
                        lreceitas.AddRange(GetPKsReceitaEstadoPelaRubrica(idescola, anoeconomico, dr.Rubrica))
                        If lreceitas.Count = 0 Then lreceitas.Add(-1)
                    Case Else
                        lreceitas.Add(dr.PK_ReceitaEstado)
                End Select

                ' The first argument and Valor are 0 because these lines come from the revenue
                ' table, not from stored guide lines.
                Ldto.Add(New DTOGuiasDescriminadas(0, 0, dr.PK_ReceitaEstado, dr.Rubrica, dr.Designacao, 0, BILiquidosIVA, BIVA, VIVA, VDedutivel, New List(Of DTOGuiaCompRecDocs)))
            Next
        End If

        Return Ldto
    End Function


#Region "Listas C5D6"
    ''' <summary>
    ''' Lists the cash-sheet movements posted to one state revenue, one DTOFolhaCofre per joined
    ''' row, valued by the sheet's EscolaDebito.
    ''' </summary>
    Function GetListaMovimentosD5D6(ByVal anoeconomico As Integer, ByVal idescola As Integer, ByVal ReceitaEstado As Integer, ByVal DataFim As String, Coluna As String) As List(Of DTOFolhaCofre)
        Dim Util As New UtilService

        ' A blank date, or one shorter than five characters (for example "1/1"), is replaced by
        ' today's short date, so the cut-off defaults to today.
        If Trim(DataFim) = "" Or Len(DataFim) < 5 Then DataFim = Date.Now.ToShortDateString

        ' The joins run from sheet to entry line to budget heading to state revenue. A sheet with
        ' two entry lines on the same revenue therefore appears twice here, unlike in
        ' GetSomaValoresD5D6, which counts each sheet once.
        Dim SQL As String = Contabilidade.DB.Select(Contabilidade.M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName, Contabilidade.M_FolhaCofre.DataColumn.QualifiedName, Contabilidade.M_FolhaCofre.NumeroDocumentoColumn.QualifiedName, Contabilidade.M_FolhaCofre.DescricaoColumn.QualifiedName, Contabilidade.M_FolhaCofre.EscolaDebitoColumn.QualifiedName).From(Contabilidade.M_FolhaCofre.Schema).InnerJoin(Contabilidade.M_FolhaCofreEntrada.FK_FolhaCofreColumn, Contabilidade.M_FolhaCofre.PK_FolhaCofreColumn).InnerJoin(Contabilidade.D_RubricasOrcamentais.PK_RubricaOrcamentalColumn, Contabilidade.M_FolhaCofreEntrada.FK_RubricaOrcamentalColumn).InnerJoin(Contabilidade.D_ReceitasEstado.PK_ReceitaEstadoColumn, Contabilidade.D_RubricasOrcamentais.FK_ReceitaEstadoColumn).BuildSqlStatement
        ' Column, year, school and revenue are bound as parameters. The date condition is inlined
        ' from the text that Util.SQLDateLessOrEqual returns for the parsed DataFim.
        SQL += "WHERE (" & Contabilidade.M_FolhaCofre.Columns.ColunaCaixa & " = @Coluna) "
        SQL += "And (" & Contabilidade.M_FolhaCofre.AnoEconomicoColumn.QualifiedName & " = @anoeconomico) "
        SQL += "And (" & Contabilidade.M_FolhaCofre.FK_EscolaColumn.QualifiedName & " = @idescola) "
        SQL += "And (" & Contabilidade.D_ReceitasEstado.Columns.PK_ReceitaEstado & " = @ReceitaEstado) "
        SQL += "AND (" & Util.SQLDateLessOrEqual(Contabilidade.M_FolhaCofre.Columns.Data, UtilService.CDateMinha(DataFim)) & ") "
        ' Newest document numbers come first.
        SQL += "ORDER BY " & Contabilidade.M_FolhaCofre.Columns.NumeroDocumento & " DESC "

        Dim dt As DataTable = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.Parameter("Coluna", Coluna), MilaLia.Core.SQL.Parameter("anoeconomico", anoeconomico), MilaLia.Core.SQL.Parameter("idescola", idescola), MilaLia.Core.SQL.Parameter("ReceitaEstado", ReceitaEstado))
        Dim Lista As New List(Of DTOFolhaCofre)

        For Each dr As DataRow In dt.Rows
            Dim pk = MilaLia.Core.Extensions.Data.DataRows.Try(Of Integer)(dr, Contabilidade.M_FolhaCofre.Columns.PK_FolhaCofre, 0)
            Dim data As String = Util.TryGetValue(Of String)(dr("Data"), "")
            ' A non-empty date is re-parsed and shown as a short date; an empty one stays "".
            If Trim(data) <> "" Then data = UtilService.CDateMinha(data).ToShortDateString
            Dim NDoc As Integer = Util.TryGetValue(Of Integer)(dr("NumeroDocumento"), 0)
            Dim descricao As String = Util.TryGetValue(Of String)(dr("Descricao"), "")
            Dim valor As Double = Util.TryGetValue(Of Double)(dr("EscolaDebito"), 0)

            ' Only key, date, document number, description and EscolaDebito are filled; every
            ' other DTO field is a fixed empty or zero value.
            Lista.Add(New DTOFolhaCofre(pk, 0, "", data, NDoc, descricao, "", valor, 0, 0, 0, 0, "", False, "", "", False, "", ""))
        Next

        Return Lista
    End Function
    ''' <summary>
    ''' Lists the complementary-guide lines of one state revenue that reach cash sheets through
    ''' M_FolhaCofreGuia, showing guide date, guide number, revenue abbreviation and value.
    ''' </summary>
    Function GetListaMovimentosC5C6(ByVal anoeconomico As Integer, ByVal idescola As Integer, ByVal ReceitaEstado As Integer, ByVal DataFim As String, Coluna As String) As List(Of DTOFolhaCofre)
        Dim Util As New UtilService

        If Trim(DataFim) = "" Or Len(DataFim) < 5 Then DataFim = Date.Now.ToShortDateString

        ' The join chain runs sheet, sheet-guide link, guide, guide line, state revenue. There is
        ' no ORDER BY, so rows come back in whatever order the database returns.
        Dim SQL As String = Contabilidade.DB.Select(Contabilidade.G_GuiaCompRec.DataGuiaColumn.QualifiedName, Contabilidade.G_GuiaCompRecDescriminada.ValorColumn.QualifiedName, Contabilidade.G_GuiaCompRec.NGuiaColumn.QualifiedName, Contabilidade.G_GuiaCompRecDescriminada.ValorColumn.QualifiedName, Contabilidade.D_ReceitasEstado.AbreviaturaColumn.QualifiedName).From(Contabilidade.M_FolhaCofre.Schema).InnerJoin(Contabilidade.M_FolhaCofreGuia.FK_FolhaCofreColumn, Contabilidade.M_FolhaCofre.PK_FolhaCofreColumn).InnerJoin(Contabilidade.G_GuiaCompRec.PK_GuiaCompRecColumn, Contabilidade.M_FolhaCofreGuia.FK_GuiaColumn).InnerJoin(Contabilidade.G_GuiaCompRecDescriminada.FK_GuiaCompRecColumn, Contabilidade.G_GuiaCompRec.PK_GuiaCompRecColumn).InnerJoin(Contabilidade.D_ReceitasEstado.PK_ReceitaEstadoColumn, Contabilidade.G_GuiaCompRecDescriminada.FK_ReceitaEstadoColumn).BuildSqlStatement
        SQL += "WHERE (" & Contabilidade.M_FolhaCofre.Columns.ColunaCaixa & " = @Coluna) "
        SQL += "And (" & Contabilidade.M_FolhaCofre.AnoEconomicoColumn.QualifiedName & " =  @anoeconomico) "
        SQL += "And (" & Contabilidade.M_FolhaCofre.FK_EscolaColumn.QualifiedName & " = @idescola) "
        SQL += "And (" & Contabilidade.G_GuiaCompRecDescriminada.Columns.FK_ReceitaEstado & " = @ReceitaEstado) "
        ' Only sheet-guide links whose GuiaCompRec is non-zero take part.
        SQL += "And (" & Contabilidade.M_FolhaCofreGuia.Columns.GuiaCompRec & " <> 0) "
        SQL += "AND (" & Util.SQLDateLessOrEqual(Contabilidade.M_FolhaCofre.Columns.Data, UtilService.CDateMinha(DataFim)) & ") "

        Dim dt As DataTable = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.Parameter("Coluna", Coluna), MilaLia.Core.SQL.Parameter("anoeconomico", anoeconomico), MilaLia.Core.SQL.Parameter("idescola", idescola), MilaLia.Core.SQL.Parameter("ReceitaEstado", ReceitaEstado))
        Dim Lista As New List(Of DTOFolhaCofre)

        For Each dr As DataRow In dt.Rows
            Dim data As String = Util.TryGetValue(Of String)(dr("DataGuia"), "")
            If Trim(data) <> "" Then data = UtilService.CDateMinha(data).ToShortDateString
            Dim NGuia As Integer = Util.TryGetValue(Of Integer)(dr("NGuia"), 0)
            Dim rubrica As String = Util.TryGetValue(Of String)(dr("Abreviatura"), "")
            Dim valor As Double = Util.TryGetValue(Of Double)(dr("Valor"), 0)

            ' Zero-valued lines are skipped, so a guide whose lines are all zero adds nothing.
            If valor = 0 Then
                'nada
            Else
                ' The key is 0, the guide number goes in the document-number slot and the revenue
                ' abbreviation in the description slot.
                Lista.Add(New DTOFolhaCofre(0, 0, "", data, NGuia, rubrica, "", valor, 0, 0, 0, 0, "", False, "", "", False, "", ""))
            End If
        Next

        Return Lista
    End Function
    ''' <summary>
    ''' Sums complementary-guide line values linked to cash sheets for a set of state revenues up to
    ''' DataFim.Date. If no rows match, the result is 0.
    ''' </summary>
    Function GetSomaValoresC5C6(ByVal anoeconomico As Integer, ByVal idescola As Integer, ByVal LReceitaEstado As List(Of Integer), ByVal DataFim As Date, Coluna As String) As Double
        Dim Util As New UtilService

        Dim SQL As String = Contabilidade.DB.Select(Contabilidade.G_GuiaCompRecDescriminada.ValorColumn.QualifiedName).From(Contabilidade.M_FolhaCofre.Schema).InnerJoin(Contabilidade.M_FolhaCofreGuia.FK_FolhaCofreColumn, Contabilidade.M_FolhaCofre.PK_FolhaCofreColumn).InnerJoin(Contabilidade.G_GuiaCompRec.PK_GuiaCompRecColumn, Contabilidade.M_FolhaCofreGuia.FK_GuiaColumn).InnerJoin(Contabilidade.G_GuiaCompRecDescriminada.FK_GuiaCompRecColumn, Contabilidade.G_GuiaCompRec.PK_GuiaCompRecColumn).BuildSqlStatement
        SQL += "WHERE (" & Contabilidade.M_FolhaCofre.Columns.ColunaCaixa & " = @Coluna) "
        SQL += "And (" & Contabilidade.M_FolhaCofre.AnoEconomicoColumn.QualifiedName & " =  @anoeconomico) "
        SQL += "And (" & Contabilidade.M_FolhaCofre.FK_EscolaColumn.QualifiedName & " = @idescola) "
        ' The revenue keys are inlined through UtilService.BuildIN rather than bound as
        ' parameters; the other filters stay parameterised.
        SQL += "And (" & Contabilidade.G_GuiaCompRecDescriminada.Columns.FK_ReceitaEstado & " IN " & UtilService.BuildIN(LReceitaEstado, "") & ") "
        SQL += "And (" & Contabilidade.M_FolhaCofreGuia.Columns.GuiaCompRec & " <> 0) "
        SQL += "AND (" & Util.SQLDateLessOrEqual(Contabilidade.M_FolhaCofre.Columns.Data, DataFim.Date) & ") "

        Dim Total As Double

        Dim dt As DataTable = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.Parameter("Coluna", Coluna), MilaLia.Core.SQL.Parameter("anoeconomico", anoeconomico), MilaLia.Core.SQL.Parameter("idescola", idescola))
        For Each dr As DataRow In dt.Rows
            ' CDbl fails on a null Valor (DBNull), so each matched line must hold a value.
            Total += CDbl(dr(Contabilidade.G_GuiaCompRecDescriminada.Columns.Valor))
        Next

        Return Total
    End Function
    ''' <summary>
    ''' Sums EscolaDebito of the cash sheets whose entry lines reach any of the given state
    ''' revenues. With DataInicio the dates are limited by SQLIsBetween; without it, only by the
    ''' cut-off.
    ''' </summary>
    Function GetSomaValoresD5D6(ByVal anoeconomico As Integer, ByVal idescola As Integer, ByVal LReceitaEstado As List(Of Integer), ByVal DataFim As Date, DataInicio As Date?, Coluna As String) As Double
        Dim Util As New UtilService

        Dim Total As Double = 0
        Dim SQL As String = Contabilidade.DB.Select(Contabilidade.M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName, Contabilidade.M_FolhaCofre.EscolaDebitoColumn.QualifiedName).From(Contabilidade.M_FolhaCofre.Schema).InnerJoin(Contabilidade.M_FolhaCofreEntrada.FK_FolhaCofreColumn, Contabilidade.M_FolhaCofre.PK_FolhaCofreColumn).InnerJoin(Contabilidade.D_RubricasOrcamentais.PK_RubricaOrcamentalColumn, Contabilidade.M_FolhaCofreEntrada.FK_RubricaOrcamentalColumn).InnerJoin(Contabilidade.D_ReceitasEstado.PK_ReceitaEstadoColumn, Contabilidade.D_RubricasOrcamentais.FK_ReceitaEstadoColumn).BuildSqlStatement
        SQL += "WHERE (" & Contabilidade.M_FolhaCofre.Columns.ColunaCaixa & " = @Coluna) "
        SQL += "And (" & Contabilidade.M_FolhaCofre.AnoEconomicoColumn.QualifiedName & " = @anoeconomico) "
        SQL += "And (" & Contabilidade.M_FolhaCofre.FK_EscolaColumn.QualifiedName & " = @idescola) "
        SQL += "And (" & Contabilidade.D_ReceitasEstado.Columns.PK_ReceitaEstado & " IN " & UtilService.BuildIN(LReceitaEstado, "") & ") "
        If DataInicio.HasValue Then
            SQL += "AND (" & Util.SQLIsBetween(Contabilidade.M_FolhaCofre.Columns.Data, DataInicio.Value.Date, DataFim.Date) & ") "
        Else
            SQL += "AND (" & Util.SQLDateLessOrEqual(Contabilidade.M_FolhaCofre.Columns.Data, DataFim.Date) & ") "
        End If

        Dim dt As DataTable = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.Parameter("Coluna", Coluna), MilaLia.Core.SQL.Parameter("anoeconomico", anoeconomico), MilaLia.Core.SQL.Parameter("idescola", idescola))
        ' Keys already counted are kept here. If sheet 10 has two matching entry lines and
        ' EscolaDebito 50, the join yields two rows but adds 50, not 100.
        Dim vistos As New HashSet(Of Integer)
        For Each dr As DataRow In dt.Rows
            ' Each sheet is counted once, however many of its entries matched.
            If Not vistos.Add(CInt(dr(Contabilidade.M_FolhaCofre.Columns.PK_FolhaCofre))) Then Continue For
            ' EscolaDebito belongs to the sheet, not to the entry line, so it is the same on every
            ' joined row of that sheet.
            Total += CDbl(dr(Contabilidade.M_FolhaCofre.Columns.EscolaDebito))
        Next

        Return Total

    End Function
#End Region

End Class
End Namespace
