' Reads and writes records tied to receipt guides and their detail lines through SubSonic queries,
' and builds the strings that are printed on a guide or attached to it. The documents linked to a
' guide's initial-balance lines are listed per fiscal year and deleted by key. They are also
' summed per rubric, so a guide can see how much of an initial balance other guides already used.
' Cost-centre splits of a revenue note are saved, read back and deleted by key. The other
' functions only compute values: the barcode text, the PDF file name, print descriptions for
' classification codes, the guide number sent out and the replenishment guide types. The lookup
' dictionaries are rebuilt on each call.
Imports Inovar.MoodleEDU.ModelsEDU
Imports ContabilidadeDAL.DAL.GenericDALResult
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports System.Linq
Imports System.Collections.Generic
Imports ContabilidadeDAL.DALContab
Imports SubSonic
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DAL
Imports Inovar.IgefeWS
Imports Inovar.IgefeWS.Models.DTOs
Imports Inovar.IgefeWS.Models.DTOs.DTO_WS_GuiaEmail
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
    Partial Public Class GuiasService


#Region "Docs Associados a Saldo Inicial de GCR"

    ''' <summary>
    ''' Lists the non-deleted documents linked to any detail line of any guide in the given fiscal
    ''' year. The query joins documents to detail lines and detail lines to guides, then filters on
    ''' the guide's AnoEconomico and on a null DeletedOn in the document. It also returns the guide
    ''' key, so each DTO knows its guide without another query. Each field is read through
    ''' DataRows.Try with a default of 0, an empty string or 1 January 1900.
    ''' </summary>
    Public Function GetDocsAssociadosGCR_Ano(ByVal AnoEconomico As Integer) As List(Of DTOGuiaCompRecDocs)

        Dim tbl As DataTable = DALContab.DB.Select(Tables.G_GuiaCompRecDescriminada_Docs & ".*",
                                                   G_GuiaCompRec.PK_GuiaCompRecColumn.QualifiedName).From(G_GuiaCompRecDescriminada_Docs.Schema).InnerJoin(G_GuiaCompRecDescriminada.PK_GuiaCompRecDescColumn, G_GuiaCompRecDescriminada_Docs.FK_GuiaCompRecDescColumn).InnerJoin(G_GuiaCompRec.PK_GuiaCompRecColumn, G_GuiaCompRecDescriminada.FK_GuiaCompRecColumn).Where(G_GuiaCompRec.Columns.AnoEconomico).IsEqualTo(AnoEconomico).And(G_GuiaCompRecDescriminada_Docs.DeletedOnColumn.QualifiedName).IsNull().ExecuteDataSet.Tables(0)
        Dim lst As New List(Of DTOGuiaCompRecDocs)
        For Each row As DataRow In tbl.Rows
            Dim PK_GuiaCompRecDesc As Integer = DataRows.Try(row, G_GuiaCompRecDescriminada_Docs.Columns.PK_GuiaCompRecDescriminada_Docs, 0)
            Dim FkFolhaCofre As Integer = DataRows.Try(row, G_GuiaCompRecDescriminada_Docs.Columns.FkFolhaCofre, 0)
            Dim FF As String = DataRows.Try(Of String)(row, G_GuiaCompRecDescriminada_Docs.Columns.FF, "")
            Dim FkRubricaSaldoIni As Integer = DataRows.Try(row, G_GuiaCompRecDescriminada_Docs.Columns.FkRubricaSaldoIni, 0)
            Dim DataLiq As Date = DataRows.Try(Of Date)(row, G_GuiaCompRecDescriminada_Docs.Columns.DataLiq, New Date(1900, 1, 1))
            Dim Valor As Double = DataRows.Try(Of Double)(row, G_GuiaCompRecDescriminada_Docs.Columns.Valor, 0)
            Dim FK_GuiaCompRecDesc As Integer = DataRows.Try(row, G_GuiaCompRecDescriminada_Docs.Columns.FK_GuiaCompRecDesc, 0)
            ' The guide key is read from the joined G_GuiaCompRec column, not from the document
            ' table, which is why that column is in the SELECT list.
            Dim FK_GuiaCompRec As Integer = DataRows.Try(row, G_GuiaCompRec.Columns.PK_GuiaCompRec, 0)
            Dim FK_RubricaContabilidadeGeral As Integer = DataRows.Try(row, G_GuiaCompRecDescriminada_Docs.Columns.FK_RubricaContabilidadeGeral, 0)
            ' The eighth constructor argument is always an empty string here.
            lst.Add(New DTOGuiaCompRecDocs(PK_GuiaCompRecDesc, FK_GuiaCompRec, FK_GuiaCompRecDesc, FF, FkRubricaSaldoIni, DataLiq, Valor, "", FkFolhaCofre, FK_RubricaContabilidadeGeral))
        Next
        Return lst
    End Function

    Public Sub ApagarDocAssociadosGCR(ByVal PK_GuiaCompRecDescriminada_Docs As Integer)
        G_GuiaCompRecDescriminada_Docs.Delete(PK_GuiaCompRecDescriminada_Docs)
    End Sub

    ''' <summary>
    ''' Deletes the keys one by one, in list order, through ApagarDocAssociadosGCR. An empty list
    ''' does nothing and a Nothing list makes For Each throw. No transaction wraps the loop, so
    ''' deletions done before a failure stay done.
    ''' </summary>
    Public Sub ApagarListaDocAssociadosGCR(ByVal LstPK_GuiaCompRecDescriminadaDocs As List(Of Integer))
        For Each PK_GuiaCompRecDescriminadaDocs As Integer In LstPK_GuiaCompRecDescriminadaDocs
            ApagarDocAssociadosGCR(PK_GuiaCompRecDescriminadaDocs)
        Next
    End Sub

#End Region

#Region "GCR ESTORNOS"

    ''' <summary>
    ''' Returns the detail lines of the reversal of a guide, found by the scheme described below. A
    ''' negative original number gives an empty list, and so does a guide that has no reversal. The
    ''' lines come from GetListaGuiaDescriminada for the same year and school.
    ''' </summary>
    Public Function GetGuiasCompRecEstornada(ByVal NumeroGuiaOriginal As Integer, AnoEconomico As Integer, IDEscola As Integer) As List(Of DTOGuiasDescriminadas)
        Dim DTO_Return As New List(Of DTOGuiasDescriminadas)
        If NumeroGuiaOriginal < 0 Then Return DTO_Return

        ' A reversed guide is stored under the negated number of the original guide with
        ' GuiaEstorno set, so guide 15 is found as NGuia -15 in the same year and school.
        Dim dsGuia As DataSet = DALContab.DB.Select(G_GuiaCompRec.Columns.PK_GuiaCompRec).From(G_GuiaCompRec.Schema).Where(G_GuiaCompRec.Columns.AnoEconomico).IsEqualTo(AnoEconomico).And(G_GuiaCompRec.Columns.FK_Escola).IsEqualTo(IDEscola).And(G_GuiaCompRec.Columns.NGuia).IsEqualTo(-1 * NumeroGuiaOriginal).And(G_GuiaCompRec.Columns.GuiaEstorno).IsNotEqualTo(0).ExecuteDataSet()
        Dim IDGuia As Integer = 0
        ' Only the first returned row is read. A missing key stays 0, so the result stays empty.
        If dsGuia.Tables(0).Rows.Count > 0 Then IDGuia = DataRows.Try(dsGuia.Tables(0).Rows(0), "PK_GuiaCompRec", 0)
        If IDGuia <> 0 Then DTO_Return = GetListaGuiaDescriminada(IDGuia, AnoEconomico, IDEscola, 0, New Date(1900, 1, 1).Date, Nothing)

        Return DTO_Return
    End Function


    ''' <summary>
    ''' Builds the payment code as fixed tags, each followed by a padded value: E is the NIF (9
    ''' digits), C is the MISI code (6), A is the year, M is the month (2), N is the number (2), R
    ''' is 1 for staff and 2 otherwise, then the literal D2. After that come P for programme (3), M
    ''' for measure (3), F for FF (3) and L for the rubric count (2), then a U/V pair per rubric and
    ''' T for the total. For example, month 3, number 7 and one rubric "0101" worth 12.5 give
    ''' ...M03N07...L01U0000000101V12,50T12,50. Values longer than their pad width are not cut.
    ''' </summary>
    Public Function GeraStringQrBarCode(NifEscola As String,
                                        CodigoMisi As String,
                                        Ano As Integer,
                                        Mes As Integer,
                                        Programa As String,
                                        Medida As String,
                                        Pessoal As Boolean,
                                        Numero As Integer,
                                        FF As String,
                                        DcRubricaValores As Dictionary(Of String, Decimal)) As String
        ' A month above 12 loses its first digit: 13 becomes the text "3" through Mid and is
        ' converted back to 3, and 112 becomes 12. Months 1 to 12 pass through unchanged.
        If Mes > 12 Then Mes = Mid(Mes, 2, Len(Mes))

        Dim Res As String

        Dim strCodigo As String = If(Pessoal = True, "1", "2")

        Dim StrReturn As String = ""
        StrReturn &= "E" & NifEscola.PadLeft(9, "0")
        StrReturn &= "C" & CodigoMisi.PadLeft(6, "0")
        ' The year and the FF value are padded with spaces, not zeros, because PadLeft is called
        ' here without a fill character.
        StrReturn &= "A" & Ano.ToString.PadLeft(4)
        StrReturn &= "M" & Mes.ToString.PadLeft(2, "0")
        StrReturn &= "N" & Numero.ToString.PadLeft(2, "0")
        StrReturn &= "R" & strCodigo
        StrReturn &= "D2"
        StrReturn &= "P" & Programa.PadLeft(3, "0")
        StrReturn &= "M" & Medida.PadLeft(3, "0")
        StrReturn &= "F" & FF.PadLeft(3)
        StrReturn &= "L" & DcRubricaValores.Count.ToString.PadLeft(2, "0")

        For Each Rubrica As String In DcRubricaValores.Keys
            StrReturn &= "U" & Rubrica.PadLeft(10, "0")
            ' Each amount is formatted with two decimals and any dot is replaced by a comma, so
            ' 12.5 becomes "12,50". Rubrics appear in the dictionary's enumeration order.
            StrReturn &= "V" & DcRubricaValores(Rubrica).ToString("0.00").Replace(".", ",")
        Next

        ' The T total is summed from the unrounded dictionary values and formatted the same way.
        ' An empty dictionary gives L00 and T0,00.
        Dim SomaRubricas As Decimal = DcRubricaValores.Sum(Function(x) x.Value)
        StrReturn &= "T" & SomaRubricas.ToString("0.00").Replace(".", ",")
        Res = StrReturn

        Return Res
    End Function

    ''' <summary>
    ''' For example, school code "123" and request 4 give "GR000123N04.pdf". Numbers above 99 keep
    ''' all their digits, as in N123.
    ''' </summary>
    Public Function DaNomeFicheiroGuia(EscolaCodigoEscolaMISI As String, NumReqFundos As Integer) As String
        Return "GR" & EscolaCodigoEscolaMISI.PadLeft(6, "0") & "N" & NumReqFundos.ToString.PadLeft(2, "0") & ".pdf"
    End Function

    ''' <summary>
    ''' Obtem a descrição da Rubrica
    ''' NOTA: Isto é necessário porque na contabilidade foram alteradas as descrições das Rubricas da DGESTE, na folha de vencimentos continuam as descrições antigas ABRANGENCIA COCENTRE XX 
    ''' E FICA MELHOR NO RELATÓRIO A NOVA DESCRIÇÃO DA CONTABILIDADE
    ''' </summary>
    ''' <param name="Rubrica"></param>
    ''' <param name="Descricao"></param>
    ''' <returns></returns>
    Public Function GetDescricaoRubricasDGEST(ByVal Rubrica As String, Descricao As String) As String
        Dim Res As String
        ' Both tests must hold. Only rubrics starting with "06.03.01.01." whose description
        ' contains " DGESTE (" (with the leading space) get the fixed name. For example,
        ' "06.03.01.01.10" with "X DGESTE (Y)" is renamed, while the same rubric with any other
        ' description keeps it. A Nothing argument throws.
        If Rubrica.StartsWith("06.03.01.01.") AndAlso Descricao.Contains(" DGESTE (") Then
            Res = "Administração Central DGESTE"
        Else
            Res = Descricao
        End If
        Return Res
    End Function

#End Region

#Region "NUMERO DE GUIA - RECIBO FINANCEIRO"

    ''' <summary>
    ''' If the whole value is NRF or NRP, in any case, it is returned exactly as given. Otherwise it
    ''' is upper-cased and every NRF and NRP inside it is removed, so "nrf123" becomes "123" and
    ''' "12nrp" becomes "12". That branch always returns upper case.
    ''' </summary>
    Public Function GetNumGuiaReceitaParaIGEFE(ByVal NGuia As String) As String
        If UCase(NGuia) = "NRF" OrElse UCase(NGuia) = "NRP" Then
            Return NGuia
        Else
            'REMOVER O "NRF" / "NRP"
            Return Replace(Replace(UCase(NGuia), "NRF", ""), "NRP", "")
        End If
    End Function

#End Region

#Region "Saldos Iniciais"

    ''' <summary>
    ''' Returns how much of a rubric's initial balance the other guides of the same year already
    ''' used for one FF value. PKGuia is excluded, so the guide being edited does not count against
    ''' itself. A zero rubric returns 0 without running a query. The query groups by guide number
    ''' and funding source, and the loop adds the groups back together, so the result equals the
    ''' overall sum rounded to two decimals.
    ''' </summary>
    Public Function GetSaldoInicialRubricaJaUsadoGuias(ByVal FKRubrica As Integer, ByVal FF As Integer, ByVal Ano As Integer, ByVal PKGuia As Integer) As Double
        If FKRubrica = 0 Then Return 0


        'Go get the total of Saldos Iniciais já "GASTOS"
        Dim Qry As String = "SELECT SUM(" & G_GuiaCompRecDescriminada_Docs.ValorColumn.QualifiedName & ") AS Total, " & G_GuiaCompRec.NGuiaColumn.QualifiedName & ", " & G_GuiaCompRec.FK_FonteFinanciamentoColumn.QualifiedName & " "
        Qry &= "FROM " & Tables.G_GuiaCompRecDescriminada_Docs & " INNER JOIN "
        Qry &= Tables.G_GuiaCompRecDescriminada & " ON " & G_GuiaCompRecDescriminada_Docs.FK_GuiaCompRecDescColumn.QualifiedName & " = " & G_GuiaCompRecDescriminada.PK_GuiaCompRecDescColumn.QualifiedName & " INNER JOIN "
        Qry &= Tables.G_GuiaCompRec & " ON " & G_GuiaCompRecDescriminada.FK_GuiaCompRecColumn.QualifiedName & " = " & G_GuiaCompRec.PK_GuiaCompRecColumn.QualifiedName & " "
        Qry &= "WHERE (" & G_GuiaCompRecDescriminada_Docs.FkRubricaSaldoIniColumn.QualifiedName & " = @FKRubrica) AND (" & G_GuiaCompRecDescriminada_Docs.FFColumn.QualifiedName & " = @FF) "
        Qry &= "AND (" & G_GuiaCompRec.AnoEconomicoColumn.QualifiedName & " = @Ano) AND (" & G_GuiaCompRec.PK_GuiaCompRecColumn.QualifiedName & " <> @PKGuia) "
        Qry &= "GROUP BY " & G_GuiaCompRec.NGuiaColumn.QualifiedName & ", " & G_GuiaCompRec.FK_FonteFinanciamentoColumn.QualifiedName

        ' The filter values go in as SQL parameters. Only table and column names are concatenated
        ' into the text, and they come from the generated constants.
        Dim tbl As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, Qry, SQL.Parameter("FKRubrica", FKRubrica), SQL.Parameter("FF", FF), SQL.Parameter("Ano", Ano), SQL.Parameter("PKGuia", PKGuia))

        Dim ValorTotalGastoUtilizadoSaldos As Double = 0
        For Each r As DataRow In tbl.Rows
            ValorTotalGastoUtilizadoSaldos += DataRows.Try(Of Double)(r, "Total", 0)
        Next

        ' A group whose Total is null counts as 0 through the DataRows.Try default.
        Return UtilService.Arredonda(ValorTotalGastoUtilizadoSaldos, 2)
    End Function

#End Region

#Region "Centro de Custos"
    ''' <summary>
    ''' Writes each cost-centre split through a record built from the DTO's own key. It points the
    ''' record at IDGuiaNotaReceita, copies the centre, percentage and value, and saves with
    ''' LogUtilizadorIP. Splits missing from the list are not removed here;
    ''' DeleteCentroCustosNotaReceita deletes them one key at a time.
    ''' </summary>
    Public Sub SaveCentroCustosNotaReceita(ByVal DTO As List(Of DTONotaReceitaCentroCustos), ByVal IDGuiaNotaReceita As Integer, ByVal LogUtilizadorIP As String)
        For Each DTONota As DTONotaReceitaCentroCustos In DTO
            Dim CentroCusto As New M_NotasReceitaCentroCustos(DTONota.PK_NotaReceitaCentroCusto)
            CentroCusto.FK_GuiaReceita = IDGuiaNotaReceita
            CentroCusto.FK_CentroCustos = DTONota.FK_CentroCusto
            CentroCusto.Percentagem = DTONota.Percentagem_CentroCusto
            CentroCusto.ValorAtribuido = DTONota.Valor_Atribuido
            CentroCusto.Save(LogUtilizadorIP)
        Next

    End Sub

    ''' <summary>
    ''' Reads the splits of one revenue note together with each cost centre's name, ordered by that
    ''' name. Because of the inner join, a split whose cost centre row is missing is dropped.
    ''' </summary>
    Public Function GetCentroCustosNotaReceita(ByVal IDGuiaNotaReceita As Integer) As List(Of DTONotaReceitaCentroCustos)
        Dim lst As New List(Of DTONotaReceitaCentroCustos)

        Dim tbl As DataSet = DALContab.DB.Select(M_NotasReceitaCentroCustos.Columns.PK_NotasReceitaCentroCustos,
                                                 M_NotasReceitaCentroCustos.Columns.FK_CentroCustos,
                                                 D_CentroCustos.Columns.NomeCentroCustos,
                                                 M_NotasReceitaCentroCustos.Columns.Percentagem,
                                                 M_NotasReceitaCentroCustos.Columns.ValorAtribuido).From(M_NotasReceitaCentroCustos.Schema).InnerJoin(D_CentroCustos.PK_CentroCustosColumn, M_NotasReceitaCentroCustos.FK_CentroCustosColumn).Where(M_NotasReceitaCentroCustos.Columns.FK_GuiaReceita).IsEqualTo(IDGuiaNotaReceita).OrderAsc(D_CentroCustos.Columns.NomeCentroCustos).ExecuteDataSet

        For Each r As DataRow In tbl.Tables(0).Rows
            Dim PK_NotasReceitaCentroCustos As Integer = DataRows.Try(r, M_NotasReceitaCentroCustos.Columns.PK_NotasReceitaCentroCustos, 0)
            Dim FK_CentroCustos As Integer = DataRows.Try(r, M_NotasReceitaCentroCustos.Columns.FK_CentroCustos, 0)
            Dim NomeCentroCustos As String = DataRows.Try(Of String)(r, D_CentroCustos.Columns.NomeCentroCustos, "")
            Dim Percentagem As Double = DataRows.Try(Of Double)(r, M_NotasReceitaCentroCustos.Columns.Percentagem, 0)
            Dim ValorAtribuido As Double = DataRows.Try(Of Double)(r, M_NotasReceitaCentroCustos.Columns.ValorAtribuido, 0)
            lst.Add(New DTONotaReceitaCentroCustos(PK_NotasReceitaCentroCustos, FK_CentroCustos, NomeCentroCustos, Percentagem, ValorAtribuido))
        Next

        Return lst
    End Function

    ''' <summary>
    ''' The argument is the key of a split row in M_NotasReceitaCentroCustos, not the key of a cost
    ''' centre.
    ''' </summary>
    Public Sub DeleteCentroCustosNotaReceita(ByVal IDCentroCustos As Integer)
        M_NotasReceitaCentroCustos.Delete(IDCentroCustos)

    End Sub
    ''' <summary>
    ''' Maps a revenue classification to its print description, picking the table by year. From 2020
    ''' on it uses the codes ending in 13; earlier years use the codes ending in 10 below. The
    ''' lookup is exact, so "06.03.01.01.10" gives "Administração Central DGESTE" for 2019 but falls
    ''' back to DescricaoDefault for 2020.
    ''' </summary>
    Public Function GetDescricaoGuiasParaImpressao(ByVal Ano As Integer, ByVal Classif As String, ByVal DescricaoDefault As String) As String
        If Ano >= 2020 Then
            Return GetDescricaoGuiasParaImpressao_2020(Classif, DescricaoDefault)
        Else
            Dim DcDescricoesIgefe As New Dictionary(Of String, String)
            DcDescricoesIgefe.Add("02.02.01.01.10", "Imposto indirectos - Outros - Lotarias (ME)")
            DcDescricoesIgefe.Add("02.02.05.01.10", "Impostos Indirectos - Outros - Apostas (ME)")

            DcDescricoesIgefe.Add("04.01.99.99.10", "Taxas (Ministério da Educação)")
            DcDescricoesIgefe.Add("04.02.99.99.10", "Multas e Outras Penalidades (Min. Edu.)")

            DcDescricoesIgefe.Add("05.02.01.01.10", "Juros - Sociedades Financeiras (Min. Edu.)")

            DcDescricoesIgefe.Add("06.01.02.99.10", "Sociedades e Quase Institu. Não Financ. (ME)")

            DcDescricoesIgefe.Add("06.02.01.01.10", "Sociedades Financeiras (Min. Edu.)")
            DcDescricoesIgefe.Add("06.03.01.01.10", "Administração Central DGESTE")
            ' The ".RF" key is its own entry. A classification with that suffix gets the RF
            ' variant, and one without it gets the plain description.
            DcDescricoesIgefe.Add("06.03.01.01.10.RF", "Administração Central DGESTE (RF)")
            DcDescricoesIgefe.Add("06.03.07.01.10", "Serviços e Fundos Autónomos")
            DcDescricoesIgefe.Add("06.03.07.07.10", "Administração Central (IEFP)")
            DcDescricoesIgefe.Add("06.03.07.99.10", "Administração Central (Min. Edu.)")

            DcDescricoesIgefe.Add("06.05.01.01.10", "Administração Local (ME)")

            DcDescricoesIgefe.Add("06.06.03.01.10", "Fundo Social Europeu (ME)")
            DcDescricoesIgefe.Add("06.06.04.01.10", "Outras transferências - Segurança Social")

            DcDescricoesIgefe.Add("06.07.01.01.10", "Instituições S/ Fins Lucrativos (Min. Edu.)")

            DcDescricoesIgefe.Add("06.08.01.99.10", "Famílias (Ministério da Educação)")

            DcDescricoesIgefe.Add("06.09.01.99.10", "Receitas PROALV")

            DcDescricoesIgefe.Add("07.01.07.01.10", "Produtos Alimentares e Bebidas (Bufete)")
            DcDescricoesIgefe.Add("07.01.08.01.10", "Vendas Bens / Mercadorias (Papelaria)")
            DcDescricoesIgefe.Add("07.01.99.99.10", "Venda de Bens (Ministério da Educação)")

            DcDescricoesIgefe.Add("07.02.07.01.10", "Alimentação e Alojamento")
            DcDescricoesIgefe.Add("07.02.99.99.10", "Serviços (Ministério da Educação)")

            DcDescricoesIgefe.Add("08.01.99.99.10", "Outras Receitas Correntes (Min. Edu.)")

            DcDescricoesIgefe.Add("08.02.09.01.10", "Subsídios - Segurança Social (Min. Edu.)")

            DcDescricoesIgefe.Add("15.01.01.02.10", "Reposições não Abatidas nos Pagamentos")

            DcDescricoesIgefe.Add("16.01.03.01.10", "Saldo Orçamental na Posse do Serviço (ME)")

            DcDescricoesIgefe.Add("17.03.01.01.10", "Reposições Abatidas nos Pagamentos (Min. Edu.)")
            ' A code not in the table returns DescricaoDefault unchanged.
            If DcDescricoesIgefe.ContainsKey(Classif) Then
                Return DcDescricoesIgefe(Classif)
            Else
                Return DescricaoDefault
            End If
        End If
    End Function

    ''' <summary>
    ''' Holds the same descriptions as the pre-2020 table, with each code's last segment 13 instead
    ''' of 10. The dictionary is rebuilt on every call, and Add would throw if a key were repeated.
    ''' </summary>
    Public Function GetDescricaoGuiasParaImpressao_2020(ByVal Classif As String, ByVal DescricaoDefault As String) As String
        Dim DcDescricoesIgefe As New Dictionary(Of String, String)
        DcDescricoesIgefe.Add("02.02.01.01.13", "Imposto indirectos - Outros - Lotarias (ME)")
        DcDescricoesIgefe.Add("02.02.05.01.13", "Impostos Indirectos - Outros - Apostas (ME)")

        DcDescricoesIgefe.Add("04.01.99.99.13", "Taxas (Ministério da Educação)")
        DcDescricoesIgefe.Add("04.02.99.99.13", "Multas e Outras Penalidades (Min. Edu.)")

        DcDescricoesIgefe.Add("05.02.01.01.13", "Juros - Sociedades Financeiras (Min. Edu.)")

        DcDescricoesIgefe.Add("06.01.02.99.13", "Sociedades e Quase Institu. Não Financ. (ME)")

        DcDescricoesIgefe.Add("06.02.01.01.13", "Sociedades Financeiras (Min. Edu.)")
        DcDescricoesIgefe.Add("06.03.01.01.13", "Administração Central DGESTE")
        DcDescricoesIgefe.Add("06.03.01.01.13.RF", "Administração Central DGESTE (RF)")
        DcDescricoesIgefe.Add("06.03.07.01.13", "Serviços e Fundos Autónomos")
        DcDescricoesIgefe.Add("06.03.07.07.13", "Administração Central (IEFP)")
        DcDescricoesIgefe.Add("06.03.07.99.13", "Administração Central (Min. Edu.)")

        DcDescricoesIgefe.Add("06.05.01.01.13", "Administração Local (ME)")

        DcDescricoesIgefe.Add("06.06.03.01.13", "Fundo Social Europeu (ME)")
        DcDescricoesIgefe.Add("06.06.04.01.13", "Outras transferências - Segurança Social")

        DcDescricoesIgefe.Add("06.07.01.01.13", "Instituições S/ Fins Lucrativos (Min. Edu.)")

        DcDescricoesIgefe.Add("06.08.01.99.13", "Famílias (Ministério da Educação)")

        DcDescricoesIgefe.Add("06.09.01.99.13", "Receitas PROALV")

        DcDescricoesIgefe.Add("07.01.07.01.13", "Produtos Alimentares e Bebidas (Bufete)")
        DcDescricoesIgefe.Add("07.01.08.01.13", "Vendas Bens / Mercadorias (Papelaria)")
        DcDescricoesIgefe.Add("07.01.99.99.13", "Venda de Bens (Ministério da Educação)")

        DcDescricoesIgefe.Add("07.02.07.01.13", "Alimentação e Alojamento")
        DcDescricoesIgefe.Add("07.02.99.99.13", "Serviços (Ministério da Educação)")

        DcDescricoesIgefe.Add("08.01.99.99.13", "Outras Receitas Correntes (Min. Edu.)")

        DcDescricoesIgefe.Add("08.02.09.01.13", "Subsídios - Segurança Social (Min. Edu.)")

        DcDescricoesIgefe.Add("15.01.01.02.13", "Reposições não Abatidas nos Pagamentos")

        DcDescricoesIgefe.Add("16.01.03.01.13", "Saldo Orçamental na Posse do Serviço (ME)")

        DcDescricoesIgefe.Add("17.03.01.01.13", "Reposições Abatidas nos Pagamentos (Min. Edu.)")
        If DcDescricoesIgefe.ContainsKey(Classif) Then
            Return DcDescricoesIgefe(Classif)
        Else
            Return DescricaoDefault
        End If
    End Function

#End Region

#Region "Tipo de Guias Rep Saldos"

    ''' <summary>
    ''' Returns the replenishment guide types as code to description. RAP and RNAP are always
    ''' present. RNAPNC (the variant with a credit note) is added only when GuiaRP is True, so
    ''' callers get either two or three entries.
    ''' </summary>
    Public Function GetTiposGuiasRepSaldos(ByVal GuiaRP As Boolean) As Dictionary(Of String, String)
        Dim dc As New Dictionary(Of String, String)
        dc.Add("RAP", "Reposição Abatida nos Pagamentos")
        dc.Add("RNAP", "Reposição Não Abatida nos Pagamentos")
        If GuiaRP = True Then dc.Add("RNAPNC", "Reposição Não Abatida nos Pagamentos com Nota de Crédito")
        Return dc
    End Function

#End Region

    End Class
End Namespace
