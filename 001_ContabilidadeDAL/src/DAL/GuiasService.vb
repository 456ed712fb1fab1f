' Reads guia records with SubSonic and maps each row into a DTO. GetDadosGuiaDCR and
' GetDadosGuiaDRepSaldos fetch one guia from G_GuiaCompRec or G_GuiaRepSaldos by number, year and
' school. GetListaGuiasDCR and GetListaGuiasRP list a whole year of the same two tables, ordered
' by NGuia. GetListaGuiasReceita lists G_GuiaReceita for one school and year, and
' GetTotalGuiaReceita_DaRubrica totals its discriminated lines with hand-built SQL. The methods
' share no state, so each one can be called alone and in any order; columns that a table lacks are
' filled with constants so every guia kind fits the same DTOGuias shape.
Imports ContabilidadeDAL.DALContab
Imports MilaLia.Core.SQL
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports SubSonic
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper


Namespace DAL
    Partial Public Class GuiasService


        ''' <summary>
        ''' Finds the guia whose year, school and number all match. The inner join drops a guia
        ''' whose FK_FonteFinanciamento has no D_FonteFinanciamento row, so such a guia reads as not
        ''' found.
        ''' </summary>
        Public Function GetDadosGuiaDCR(NumGuia As Integer, AnoEconomico As Integer, IDEscola As Integer) As DTOGuias
            Dim DT As DataSet
            DT = DB.Select(G_GuiaCompRec.Columns.PK_GuiaCompRec,
                            G_GuiaCompRec.Columns.DataGuia,
                            G_GuiaCompRec.Columns.NGuia,
                            G_GuiaCompRec.Columns.FK_FonteFinanciamento,
                            D_FonteFinanciamento.Columns.Descricao,
                            G_GuiaCompRec.Columns.Valor,
                            G_GuiaCompRec.Columns.Pagamento,
                            G_GuiaCompRec.Columns.NReqFundos,
                            G_GuiaCompRec.Columns.GuiaExportadaIGEFENoMes,
                            G_GuiaCompRec.Columns.GuiaEstorno,
                            G_GuiaCompRec.Columns.Reembolso,
                            G_GuiaCompRec.Columns.DescricaoDUC,
                            G_GuiaCompRec.GuiaDePessoalColumn.QualifiedName) _
                    .From(G_GuiaCompRec.Schema) _
                    .InnerJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, G_GuiaCompRec.FK_FonteFinanciamentoColumn) _
                    .Where(G_GuiaCompRec.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                    .And(G_GuiaCompRec.Columns.FK_Escola).IsEqualTo(IDEscola) _
                    .And(G_GuiaCompRec.Columns.NGuia).IsEqualTo(NumGuia) _
                    .ExecuteDataSet()
            ' Placeholder DTO with 19 positional arguments. If the query returns no row, this
            ' object comes back unchanged with PK_NGuia 0, which is the only sign that nothing
            ' matched.
            Dim GC As DTOGuias = New DTOGuias(0, "", 0, 0, "", 0, "", 0, 0, False, "", False, "", False, "", "", "", "", "")
            ' Every row overwrites the same object, so if more than one row matched, the values of
            ' the last row are returned.
            For Each GuiaCD As DataRow In DT.Tables(0).Rows
                GC.PK_NGuia = GuiaCD.Try("PK_GuiaCompRec", 0)
                ' A null DataGuia falls back to 1900-01-01 and is still formatted with the current
                ' culture's short date, so callers get a 1900 date string rather than the empty
                ' string the list methods give.
                GC.Data_Guia = GuiaCD.Try("DataGuia", #1/1/1900#).ToShortDateString
                GC.NGuia = GuiaCD.Try("NGuia", 0)
                GC.FK_FF = GuiaCD.Try("FK_FonteFinanciamento", 0)
                GC.FF = GuiaCD.Try("Descricao", "")
                GC.Valor = GuiaCD.Try("Valor", 0.0)
                GC.Pagamento = GuiaCD.Try("Pagamento", #1/1/1900#).ToShortDateString
                GC.NReqFundos = GuiaCD.Try("NReqFundos", 0)
                ' The export flag is read as an integer with default 0, not as a Boolean like the
                ' estorno and reembolso flags below.
                GC._GuiaExportadaNoMes = GuiaCD.Try("GuiaExportadaIGEFENoMes", 0)
                GC._GuiaEstorno = GuiaCD.Try("GuiaEstorno", False)
                ' The column constant is used as the row key, so this relies on that constant
                ' matching the plain column name in the result set.
                GC._CRreembolsoRestituicao = GuiaCD.Try(G_GuiaCompRec.Columns.Reembolso, False)
                GC._NumDUC = GuiaCD.Try("DescricaoDUC", "")
                ' GuiaDePessoal was selected through QualifiedName, but the row is still read by
                ' its bare column name.
                GC._GuiaParaPessoal = GuiaCD.Try("GuiaDePessoal", False)
            Next

            Return GC
        End Function
        ''' <summary>
        ''' Same lookup on G_GuiaRepSaldos. This table has no estorno, reembolso or DUC column in
        ''' the query, and it adds the entity fields and TipoDeGuia.
        ''' </summary>
        Public Function GetDadosGuiaDRepSaldos(NumGuia As Integer, AnoEconomico As Integer, IDEscola As Integer) As DTOGuias
            Dim DT As DataSet
            DT = DB.Select(G_GuiaRepSaldos.Columns.PK_GuiaRepSaldos,
                            G_GuiaRepSaldos.Columns.DataDaGuia,
                            G_GuiaRepSaldos.Columns.NGuia,
                            G_GuiaRepSaldos.Columns.FK_FonteFinanciamento,
                            D_FonteFinanciamento.Columns.Descricao,
                            G_GuiaRepSaldos.Columns.Valor,
                            G_GuiaRepSaldos.Columns.Pagamento,
                            G_GuiaRepSaldos.Columns.NReqFundos,
                            G_GuiaRepSaldos.Columns.GuiaExportadaIGEFENoMes,
                            G_GuiaRepSaldos.Columns.TipoDeGuia,
                            G_GuiaRepSaldos.GuiaTipoPessoalColumn.QualifiedName,
                            G_GuiaRepSaldos.NomeEntidadeColumn.QualifiedName,
                            G_GuiaRepSaldos.NIFEntidadeColumn.QualifiedName,
                            G_GuiaRepSaldos.MoradaEntidadeColumn.QualifiedName,
                            G_GuiaRepSaldos.MotivoEntidadeColumn.QualifiedName,
                            G_GuiaRepSaldos.NumAutorizacaoGuiaColumn.QualifiedName) _
                    .From(G_GuiaRepSaldos.Schema) _
                    .InnerJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, G_GuiaRepSaldos.FK_FonteFinanciamentoColumn) _
                    .Where(G_GuiaRepSaldos.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                    .And(G_GuiaRepSaldos.Columns.FK_Escola).IsEqualTo(IDEscola) _
                    .And(G_GuiaRepSaldos.Columns.NGuia).IsEqualTo(NumGuia) _
                    .ExecuteDataSet()
            ' Empty-result behaviour is the same as in GetDadosGuiaDCR: PK_NGuia 0 and blank
            ' fields, and with several matches the last row wins.
            Dim GC As DTOGuias = New DTOGuias(0, "", 0, 0, "", 0, "", 0, 0, False, "", False, "", False, "", "", "", "", "")
            For Each GuiaCD As DataRow In DT.Tables(0).Rows
                GC.PK_NGuia = GuiaCD.Try("PK_GuiaRepSaldos", 0)
                ' The date column here is DataDaGuia, not DataGuia; a null value still becomes the
                ' 1900 date string.
                GC.Data_Guia = GuiaCD.Try("DataDaGuia", #1/1/1900#).ToShortDateString
                GC.NGuia = GuiaCD.Try("NGuia", 0)
                GC.FK_FF = GuiaCD.Try("FK_FonteFinanciamento", 0)
                GC.FF = GuiaCD.Try("Descricao", "")
                GC.Valor = GuiaCD.Try("Valor", 0.0)
                GC.Pagamento = GuiaCD.Try("Pagamento", #1/1/1900#).ToShortDateString
                GC.NReqFundos = GuiaCD.Try("NReqFundos", 0)

                GC._GuiaExportadaNoMes = GuiaCD.Try("GuiaExportadaIGEFENoMes", 0)
                ' Set to False outright because this query selects no estorno column;
                ' _CRreembolsoRestituicao and _NumDUC keep the constructor defaults.
                GC._GuiaEstorno = False
                ' TipoDeGuia goes into _TipoDeGuiaRepSaldos, which is the eleventh constructor
                ' slot that the DCR methods leave empty.
                GC._TipoDeGuiaRepSaldos = GuiaCD.Try("TipoDeGuia", "")
                GC._GuiaParaPessoal = GuiaCD.Try("GuiaTipoPessoal", False)
                GC._NomeEntidade = GuiaCD.Try("NomeEntidade", "")
                GC._NIFEntidade = GuiaCD.Try("NIFEntidade", "")
                GC._MoradaEntidade = GuiaCD.Try("MoradaEntidade", "")
                GC._MotivoEntidade = GuiaCD.Try("MotivoEntidade", "")
                GC._NumAutorizacaoGuia = GuiaCD.Try("NumAutorizacaoGuia", "")

            Next

            Return GC
        End Function
        ''' <summary>
        ''' Lists every G_GuiaCompRec guia of the year. Unlike GetDadosGuiaDCR, there is no school
        ''' filter, so guias of all schools appear, ordered by NGuia.
        ''' </summary>
        Public Function GetListaGuiasDCR(anoeconomico As Integer) As List(Of DTOGuias)
            Dim Lista As List(Of DTOGuias) = New List(Of DTOGuias)
            Dim DT As DataSet = New DataSet()
            DT = DB.Select(G_GuiaCompRec.Columns.PK_GuiaCompRec,
                            G_GuiaCompRec.Columns.DataGuia,
                            G_GuiaCompRec.Columns.NGuia,
                            G_GuiaCompRec.Columns.FK_FonteFinanciamento,
                            D_FonteFinanciamento.Columns.Descricao,
                            G_GuiaCompRec.Columns.Valor,
                            G_GuiaCompRec.Columns.Pagamento,
                            G_GuiaCompRec.Columns.NReqFundos,
                            G_GuiaCompRec.Columns.GuiaExportadaIGEFENoMes,
                            G_GuiaCompRec.Columns.GuiaEstorno,
                            G_GuiaCompRec.Columns.Reembolso,
                            G_GuiaCompRec.Columns.DescricaoDUC,
                            G_GuiaCompRec.GuiaDePessoalColumn.QualifiedName) _
                    .From(G_GuiaCompRec.Schema) _
                    .InnerJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, G_GuiaCompRec.FK_FonteFinanciamentoColumn) _
                    .Where(G_GuiaCompRec.Columns.AnoEconomico).IsEqualTo(anoeconomico) _
                    .OrderAsc(G_GuiaCompRec.Columns.NGuia) _
                    .ExecuteDataSet()
            ' When the table has no rows for the year, the loop does nothing and an empty list is
            ' returned.
            For Each Guia As DataRow In DT.Tables(0).Rows
                ' A null date becomes "" rather than the 1900 default. A non-null value is turned
                ' into a string with CStr and parsed again by UtilService.CDateMinha before
                ' short-date formatting.
                Dim _DataGuia As String = If(Guia(G_GuiaCompRec.Columns.DataGuia) IsNot DBNull.Value, UtilService.CDateMinha(CStr(Guia(G_GuiaCompRec.Columns.DataGuia))).ToShortDateString(), "")
                Dim _DataPag As String = If(Guia(G_GuiaCompRec.Columns.Pagamento) IsNot DBNull.Value, UtilService.CDateMinha(CStr(Guia(G_GuiaCompRec.Columns.Pagamento))).ToShortDateString, "")
                ' Positional constructor. The empty string in the eleventh slot is where
                ' GetListaGuiasRP puts TipoDeGuia. The last five empty strings are the slots for
                ' NumAutorizacaoGuia, NomeEntidade, NIFEntidade, MoradaEntidade and
                ' MotivoEntidade, in that order.
                Lista.Add(
                            New DTOGuias(Guia.Try("PK_GuiaCompRec", 0),
                                         _DataGuia,
                                         Guia.Try("NGuia", 0),
                                         Guia.Try("FK_FonteFinanciamento", 0),
                                         Guia.Try("Descricao", ""),
                                         Guia.Try("Valor", 0.0),
                                         _DataPag,
                                         Guia.Try("NReqFundos", 0),
                                         Guia.Try("GuiaExportadaIGEFENoMes", 0),
                                         Guia.Try("GuiaEstorno", False),
                                         "",
                                         Guia.Try(G_GuiaCompRec.Columns.Reembolso, False),
                                         Guia.Try("DescricaoDUC", ""),
                                         Guia.Try("GuiaDePessoal", False),
                                         "", "", "", "", "")
                    )
            Next
            Return Lista
        End Function
        ''' <summary>
        ''' Year-wide list of G_GuiaRepSaldos for all schools, ordered by NGuia. It also selects
        ''' DescricaoDUC, which GetDadosGuiaDRepSaldos does not.
        ''' </summary>
        Public Function GetListaGuiasRP(anoeconomico As Integer) As List(Of DTOGuias)
            Dim Lista As List(Of DTOGuias) = New List(Of DTOGuias)
            Dim DT As DataSet = New DataSet()
            DT = DB.Select(G_GuiaRepSaldos.Columns.PK_GuiaRepSaldos,
                            G_GuiaRepSaldos.Columns.DataDaGuia,
                            G_GuiaRepSaldos.Columns.NGuia,
                            G_GuiaRepSaldos.Columns.FK_FonteFinanciamento,
                            D_FonteFinanciamento.Columns.Descricao,
                            G_GuiaRepSaldos.Columns.Valor,
                            G_GuiaRepSaldos.Columns.Pagamento,
                            G_GuiaRepSaldos.Columns.NReqFundos,
                            G_GuiaRepSaldos.Columns.GuiaExportadaIGEFENoMes,
                            G_GuiaRepSaldos.Columns.TipoDeGuia,
                            G_GuiaRepSaldos.Columns.DescricaoDUC,
                            G_GuiaRepSaldos.NomeEntidadeColumn.QualifiedName,
                            G_GuiaRepSaldos.GuiaTipoPessoalColumn.QualifiedName,
                            G_GuiaRepSaldos.NIFEntidadeColumn.QualifiedName,
                            G_GuiaRepSaldos.MoradaEntidadeColumn.QualifiedName,
                            G_GuiaRepSaldos.MotivoEntidadeColumn.QualifiedName,
                            G_GuiaRepSaldos.NumAutorizacaoGuiaColumn.QualifiedName) _
                    .From(G_GuiaRepSaldos.Schema) _
                    .InnerJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, G_GuiaRepSaldos.FK_FonteFinanciamentoColumn) _
                    .Where(G_GuiaRepSaldos.Columns.AnoEconomico).IsEqualTo(anoeconomico) _
                    .OrderAsc(G_GuiaRepSaldos.Columns.NGuia) _
                    .ExecuteDataSet()
            ' The date strings are built before the constructor call, so a null date gives "" and
            ' never reaches the DTO as a 1900 value.
            For Each Guia As DataRow In DT.Tables(0).Rows
                ' The guia date goes through To_ddmmyyyy_ZeroPadded, while the payment date on the
                ' next line uses the culture's short date. The two strings in one DTO can
                ' therefore differ in format.
                Dim _DataGuia As String = If(Guia(G_GuiaRepSaldos.Columns.DataDaGuia) IsNot DBNull.Value, Guia.Try(Of Date)(G_GuiaRepSaldos.Columns.DataDaGuia, #1/1/1900#).To_ddmmyyyy_ZeroPadded(), "")
                ' The payment value is converted with CDate straight from the row, with no Try
                ' fallback; the DBNull check before it keeps nulls out of CDate.
                Dim _DataPag As String = If(Guia(G_GuiaRepSaldos.Columns.Pagamento) IsNot DBNull.Value, CDate(Guia(G_GuiaRepSaldos.Columns.Pagamento)).ToShortDateString, "")
                ' The estorno and reembolso slots are fixed False because G_GuiaRepSaldos supplies
                ' neither column. The argument order must match the DTOGuias constructor exactly,
                ' since the slots are positional.
                Lista.Add(
                            New DTOGuias(Guia.Try("PK_GuiaRepSaldos", 0),
                                         _DataGuia,
                                         Guia.Try("NGuia", 0),
                                         Guia.Try("FK_FonteFinanciamento", 0),
                                         Guia.Try("Descricao", ""),
                                         Guia.Try("Valor", 0.00),
                                         _DataPag,
                                         Guia.Try("NReqFundos", 0),
                                         Guia.Try("GuiaExportadaIGEFENoMes", 0),
                                         False,
                                         Guia.Try("TipoDeGuia", ""),
                                         False,
                                         Guia.Try("DescricaoDUC", ""),
                                         Guia.Try("GuiaTipoPessoal", False),
                                         Guia.Try("NumAutorizacaoGuia", ""),
                                         Guia.Try("NomeEntidade", ""),
                                         Guia.Try("NIFEntidade", ""),
                                         Guia.Try("MoradaEntidade", ""),
                                         Guia.Try("MotivoEntidade", "")
                                        )
                    )
            Next
            Return Lista
        End Function
        ''' <summary>
        ''' Lists receipt guias of one school and year, ordered by date and then by number inside
        ''' each date. Rows with DeletedOn set are not filtered out; the deletion time is handed to
        ''' the DTO instead.
        ''' </summary>
        Public Function GetListaGuiasReceita(FKEscola As Integer, anoeconomico As Integer) As List(Of DTOGuiaReceita)
            Dim Lista As List(Of DTOGuiaReceita) = New List(Of DTOGuiaReceita)
            Dim DT As DataSet = New DataSet()
            DT = DB.Select(G_GuiaReceita.Columns.PK_GuiaReceita,
                            G_GuiaReceita.Columns.DataGuia,
                            G_GuiaReceita.Columns.NGuia,
                            G_GuiaReceita.Columns.FonteFinanciamento,
                            G_GuiaReceita.Columns.Valor,
                            G_GuiaReceita.Columns.GuiaMaterial,
                           G_GuiaReceita.Columns.NRequisicaoFundos,
                           G_GuiaReceita.Columns.GuiaExportadaIGEFENoMes,
                           G_GuiaReceita.Columns.DeletedOn
                           ) _
                .From(G_GuiaReceita.Schema) _
                .Where(G_GuiaReceita.Columns.AnoEconomico).IsEqualTo(anoeconomico) _
                .And(G_GuiaReceita.Columns.FK_Escola).IsEqualTo(FKEscola) _
                .OrderAsc(G_GuiaReceita.Columns.DataGuia) _
                .OrderAsc(G_GuiaReceita.Columns.NGuia) _
                .ExecuteDataSet()
                ' Each row is checked for DBNull in DeletedOn before the DTO is built, so a live
                ' guia gets Nothing there.
                For Each Guia As DataRow In DT.Tables(0).Rows
                    Dim DeletedOn As DateTime? = Nothing
                    If Guia(G_GuiaReceita.Columns.DeletedOn) IsNot DBNull.Value Then
                        ' If Try cannot produce a date it returns DateTime.MinValue, and that
                        ' value is treated the same as null, so DeletedOn stays Nothing.
                        Dim DeletedOnDateTime As DateTime = Guia.Try(Of DateTime)(G_GuiaReceita.Columns.DeletedOn, DateTime.MinValue)
                        If DeletedOnDateTime <> DateTime.MinValue Then DeletedOn = DeletedOnDateTime
                    End If

                    ' In this table NGuia is read as a string (default "") and FonteFinanciamento
                    ' as text (default "0"), with no join to D_FonteFinanciamento. The .Date call
                    ' drops any time part of DataGuia.
                    Lista.Add(New DTOGuiaReceita(Guia.Try("PK_GuiaReceita", 0),
                                                 Guia.Try(Of DateTime)("DataGuia", #1/1/1900#).Date,
                                                 Guia.Try("NGuia", ""),
                                                 Guia.Try("FonteFinanciamento", "0"),
                                                 Guia.Try(Of Boolean)("GuiaMaterial", False),
                                                 Guia.Try("Valor", 0.0),
                                                 Guia.Try("NRequisicaoFundos", 0),
                                                 Guia.Try("GuiaExportadaIGEFENoMes", 0),
                                                 DeletedOn
                         ))
                Next
            Return Lista
        End Function
        ''' <summary>
        ''' Builds SQL by hand: it sums the Valor of the G_GuiaReceitaDiscriminada lines of one
        ''' school and financing source, grouped by Fk_ReceitaEstado, and returns one row per group
        ''' with columns Fk_ReceitaEstado and Total.
        ''' </summary>
        Public Function GetTotalGuiaReceita_DaRubrica(FKEscola As Integer, AnoEconomico As Integer, FF As String, DataInicio As DateTime, DataFim As DateTime, SemPessoal As Boolean) As DataTable
            Dim u As UtilService = New UtilService()
            Dim SQL As String = "SELECT " & G_GuiaReceitaDiscriminada.Fk_ReceitaEstadoColumn.QualifiedName & ", SUM(" & G_GuiaReceitaDiscriminada.ValorColumn.QualifiedName & ") AS Total "
            SQL &= "FROM " & Tables.G_GuiaReceitaDiscriminada & " INNER JOIN " & Tables.G_GuiaReceita & " ON " & G_GuiaReceitaDiscriminada.FK_GuiaReceitaColumn.QualifiedName & " = " & G_GuiaReceita.PK_GuiaReceitaColumn.QualifiedName & " "
            ' School and source are bound as @FKEscola and @FF parameters, and the date range
            ' below is written into the SQL text by UtilService.SQLIsBetween. Both dates are cut
            ' to .Date first, so their time parts are ignored.
            SQL &= " Where (" & G_GuiaReceita.FK_EscolaColumn.QualifiedName & " = @FKEscola) AND (" & G_GuiaReceita.FonteFinanciamentoColumn.QualifiedName & " = @FF)  "
            SQL &= " AND (" & u.SQLIsBetween(G_GuiaReceita.DataGuiaColumn.QualifiedName, DataInicio.Date, DataFim.Date) & ") "
            ' When SemPessoal is True, only guias with a non-zero GuiaMaterial are counted.
            If SemPessoal Then
                SQL &= "AND (" & G_GuiaReceita.GuiaMaterialColumn.QualifiedName & " <> 0) "
            End If
            SQL &= " GROUP BY " & G_GuiaReceitaDiscriminada.Fk_ReceitaEstadoColumn.QualifiedName & " "
            ' Groups that net to zero are dropped. For example, lines of 100 and -100 under the
            ' same Fk_ReceitaEstado produce no row at all instead of a row with Total 0.
            SQL &= " HAVING SUM(" & G_GuiaReceitaDiscriminada.ValorColumn.QualifiedName & ") <> 0 "
            ' Runs against the Contabilidade provider. The result is a plain DataTable, and
            ' callers read the Total alias by name.
            Dim dt As DataTable = Q(SubsonicProviderHelpers.Contabilidade,
                                    SQL,
                                    Parameter("FKEscola", FKEscola),
                                    Parameter("FF", FF))
            Return dt
        End Function
        ''' <summary>
        ''' Returns whatever GetUltimoNumGuia gives for the same school and year, with nothing added
        ''' to it here.
        ''' </summary>
        Public Function CalcularNGuiaMax(IDEscola As Integer, AnoEconomico As Integer) As Integer
            Return GetUltimoNumGuia(IDEscola, AnoEconomico)
        End Function

        ''' <summary>
        ''' Maps PK_FonteFinanciamento to Descricao for every financing source of the year. The
        ''' query asks for DISTINCT rows ordered by NumFonteFinanciamento before they are turned
        ''' into the dictionary.
        ''' </summary>
        Public Function GetListaFF(anoeconomico As Integer) As Dictionary(Of Integer, String)
            Dim DT As D_FonteFinanciamentoCollection = DB.Select("DISTINCT " & Tables.D_FonteFinanciamento & ".*").From(D_FonteFinanciamento.Schema).Where(D_FonteFinanciamento.Columns.AnoEconomico).IsEqualTo(anoeconomico) _
                    .OrderAsc(D_FonteFinanciamento.Columns.NumFonteFinanciamento).ExecuteAsCollection(Of D_FonteFinanciamentoCollection)
            Dim Dict As Dictionary(Of Integer, String) = DT.ToDictionary(Of Integer, String)(Function(k) k.PK_FonteFinanciamento, Function(v) v.Descricao)
            Return Dict

        End Function


    End Class
End Namespace
