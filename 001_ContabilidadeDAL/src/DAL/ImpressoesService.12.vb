' Builds DataTables for printed report maps of one school. C032 lists own-revenue entries from a
' management account. C033 and C034 turn payroll remittance guides paid in a date range into
' per-guide discount rows. C037 lays out expense documents (RDF numbers with VAT-inclusive totals)
' as pages of five 40-row columns. Each method builds and returns its own tables. Queries run
' through SQL.Q with named parameters against the Pessoal, Contabilidade or InovarAse providers.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports InovarDal
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports TribunalContasModels


Namespace DAL
Partial Public Class ImpressoesService

    ''' <summary>
    ''' Returns one row per own-revenue register of the management account picked by PKGerencia: its
    ''' description and its debit value, in the order of ReceitasProprias_Registos.
    ''' </summary>
    Public Function ImprimirMapaC032(IDEscola As Integer, PKGerencia As Integer, UsaSase As Boolean) As DataTable
        Dim _ContaGerenciaService As New ContaGerenciaService
        Dim TableMapas As New DataTable
        TableMapas.Columns.Add("Designacao", GetType(String))
        TableMapas.Columns.Add("Coluna1", GetType(Double))
        TableMapas.AcceptChanges()
        '
        Dim ContaGerencia As DTOContaGerencia = _ContaGerenciaService.GetContaGerencia(IDEscola, 0, PKGerencia, False, UsaSase)
        For Each Item As DTOContGerenciaRegisto In ContaGerencia.ReceitasProprias_Registos
            TableMapas.Rows.Add(Item.Descricao_Registo, Item.Valor_Debito)
        Next

        Return TableMapas
    End Function

    ''' <summary>
    ''' Lists each remittance guide paid in the date range with its value. The value goes under ADSE
    ''' or IRS according to its discount type, and always under Total.
    ''' </summary>
    Public Function ImprimirMapaC033(IDEscola As Integer, DataInicio As String, DataFim As String) As DataTable
        Dim TableMapas As New DataTable
        TableMapas.Columns.Add("Guia", GetType(Integer))
        TableMapas.Columns.Add("ADSE", GetType(Double))
        TableMapas.Columns.Add("IRS", GetType(Double))
        TableMapas.Columns.Add("Total", GetType(Double))
        TableMapas.AcceptChanges()

        Dim strSQL As String = ""
        strSQL = DALPESSOAL.DB.Select(DALPESSOAL.GuiasVencimento.Columns.NumeroGuia, DALPESSOAL.GuiasVencimento.Columns.Valor, DALPESSOAL.Desconto.Columns.TipoDesconto).From(DALPESSOAL.GuiasVencimento.Schema).InnerJoin(DALPESSOAL.Desconto.Pk_DescontoColumn, DALPESSOAL.GuiasVencimento.Fk_DescontoColumn).BuildSqlStatement()
        ' The WHERE clause is appended as raw text after the built SELECT and JOIN. Style 105 in
        ' CONVERT makes SQL Server read DataInicio and DataFim as dd-mm-yyyy text. The IN clause
        ' keeps only discount types 5 and 555.
        strSQL &= "WHERE (" & DALPESSOAL.Tables.GuiasVencimento & "." & DALPESSOAL.GuiasVencimento.Columns.Fk_Escola & " = @IDEscola) AND (" & DALPESSOAL.Tables.GuiasVencimento & "." & DALPESSOAL.GuiasVencimento.Columns.DataPagamento & " BETWEEN CONVERT(datetime, @DataInicio, 105) AND CONVERT(datetime, @DataFim, 105)) AND (" & DALPESSOAL.Tables.Desconto & "." & DALPESSOAL.Desconto.Columns.TipoDesconto & " IN (5, 555)) "
        strSQL &= "ORDER BY " & DALPESSOAL.Tables.GuiasVencimento & "." & DALPESSOAL.GuiasVencimento.Columns.NumeroGuia

        Dim RetTable As DataTable = SQL.Q(SubsonicProviderHelpers.Pessoal, strSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("DataInicio", DataInicio), SQL.Parameter("DataFim", DataFim))
        For Each Row As DataRow In RetTable.Rows
            Dim VG As Double = 0
            Dim TipoDesc As Integer = 0
            Dim Guia As Integer = 0
            Dim _Adse As Double = 0
            Dim _IRS As Double = 0

            ' Null columns fall back to 0, so a guide without a number still produces a row with
            ' Guia 0.
            If Row("NumeroGuia") IsNot DBNull.Value Then Guia = Row("NumeroGuia")
            If Row("Valor") IsNot DBNull.Value Then VG = Row("Valor")
            If Row("TipoDesconto") IsNot DBNull.Value Then TipoDesc = Row("TipoDesconto")
            ' A type matched by neither case leaves ADSE and IRS at 0 but still shows VG under
            ' Total.
            Select Case TipoDesc
                Case 3, 33 'ADSE
                    _Adse = VG

                Case 5, 555 'IRS
                    _IRS = VG

            End Select
            TableMapas.Rows.Add(Guia, _Adse, _IRS, VG)
        Next
        TableMapas.AcceptChanges()
        Return TableMapas
    End Function

    ''' <summary>
    ''' Builds one row per guide and non-IRS discount type, with the rounded sum in the column its
    ''' type maps to and in Total. The header names of the types found are then joined into
    ''' NomeColunas and copied onto every row.
    ''' </summary>
    Public Function ImprimirMapaC034(IDEscola As Integer, DataInicio As String, DataFim As String) As DataTable
        Dim TableMapas As New DataTable
        TableMapas.Columns.Add("Guia", GetType(Integer))
        TableMapas.Columns.Add("Coluna1", GetType(Double))
        TableMapas.Columns.Add("Coluna2", GetType(Double))
        TableMapas.Columns.Add("Coluna3", GetType(Double))
        TableMapas.Columns.Add("Coluna4", GetType(Double))
        TableMapas.Columns.Add("Coluna5", GetType(Double))
        TableMapas.Columns.Add("Coluna6", GetType(Double))
        TableMapas.Columns.Add("Coluna7", GetType(Double))
        TableMapas.Columns.Add("Coluna8", GetType(Double))
        TableMapas.Columns.Add("Coluna9", GetType(Double))
        TableMapas.Columns.Add("Coluna10", GetType(Double))
        TableMapas.Columns.Add("Coluna11", GetType(Double))
        TableMapas.Columns.Add("Coluna12", GetType(Double))
        TableMapas.Columns.Add("Total", GetType(Double))
        ' Holds a '#'-separated list of header names, filled in only after all rows exist.
        TableMapas.Columns.Add("NomeColunas", GetType(String))
        TableMapas.AcceptChanges()

        Dim strSQL As String = ""
        ' Sums Valor per guide, description, type and Ordem. The HAVING on TipoDesconto drops
        ' types 5 and 555, the ones C033 reports.
        strSQL = DALPESSOAL.DB.Select(DALPESSOAL.GuiasVencimento.Columns.NumeroGuia, "SUM(" & DALPESSOAL.GuiasVencimento.Columns.Valor & ") AS Total", DALPESSOAL.Desconto.DescontoXColumn.QualifiedName & " AS Descricao", DALPESSOAL.Desconto.Columns.TipoDesconto).From(DALPESSOAL.GuiasVencimento.Schema).InnerJoin(DALPESSOAL.Desconto.Pk_DescontoColumn, DALPESSOAL.GuiasVencimento.Fk_DescontoColumn).BuildSqlStatement()
        strSQL &= "WHERE (" & DALPESSOAL.Tables.GuiasVencimento & "." & DALPESSOAL.GuiasVencimento.Columns.Fk_Escola & " = @IDEscola) AND (" & DALPESSOAL.Tables.GuiasVencimento & "." & DALPESSOAL.GuiasVencimento.Columns.DataPagamento & " BETWEEN CONVERT(datetime, @DataInicio, 105) AND CONVERT(datetime, @DataFim, 105)) "
        strSQL &= "GROUP BY " & DALPESSOAL.GuiasVencimento.Columns.NumeroGuia & ", " & DALPESSOAL.Tables.Desconto & "." & DALPESSOAL.Desconto.Columns.DescontoX & ", " & DALPESSOAL.Desconto.Columns.TipoDesconto & ", " & DALPESSOAL.Desconto.Columns.Ordem & " "
        strSQL &= "HAVING (" & DALPESSOAL.Tables.Desconto & "." & DALPESSOAL.Desconto.Columns.TipoDesconto & " NOT IN (5, 555)) "
        strSQL &= "ORDER BY " & DALPESSOAL.Tables.Desconto & "." & DALPESSOAL.Desconto.Columns.TipoDesconto

        Dim RetTable As DataTable = SQL.Q(SubsonicProviderHelpers.Pessoal, strSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("DataInicio", DataInicio), SQL.Parameter("DataFim", DataFim))
        ' Each distinct discount type drives one pass of the outer loop, so its name is appended
        ' to NomeColunas once.
        Dim ListaTipoDesconto As List(Of Integer) = DataTables.Distinct(RetTable, "TipoDesconto").ToList

        Dim NomeColunas As String = ""
        For Coluna As Integer = 0 To ListaTipoDesconto.Count - 1

            ' The twelve totals are reset per type. Inside a pass only the column for that type is
            ' written, so every other column of the row stays 0.
            Dim Coluna1, Coluna2, Coluna3, Coluna4, Coluna5, Coluna6, Coluna7, Coluna8, Coluna9, Coluna10, Coluna11, Coluna12 As Double
            Coluna1 = 0 : Coluna2 = 0 : Coluna3 = 0 : Coluna4 = 0 : Coluna5 = 0 : Coluna6 = 0 : Coluna7 = 0 : Coluna8 = 0 : Coluna9 = 0 : Coluna10 = 0 : Coluna11 = 0 : Coluna12 = 0
            Dim NomeColuna As String = ""
            For Each Row As DataRow In RetTable.Select("TipoDesconto = " & ListaTipoDesconto(Coluna) & "")
                Dim Guia As Integer = DataRows.Try(Row, "NumeroGuia", 0)
                Dim Total As Double = DataRows.Try(Of Double)(Row, "Total", 0)
                Dim TipoDesc As Integer = DataRows.Try(Row, "TipoDesconto", 0)
                ' Every branch below replaces this with a fixed label, so the label depends on
                ' TipoDesc alone.
                NomeColuna = DataRows.Try(Row, "Descricao", "")
                ' Rounding to 2 decimals happens before the value is placed, so the type column
                ' and Total get the same figure; a sum of 30.357 becomes 30.36.
                Dim _Total As Double = UtilService.Arredonda(Total, 2)

                ' Column positions are fixed by type, whatever order the types were found in: ADSE
                ' 1, IRS 2, CGA 3, SS 4, Sindicato 5, Seguradora 6, CPME 7, CPMF 8, TCOM 9, ASSP
                ' 10, REPOS. 11. Any other type, such as 10, goes to column 12 as OUTROS.
                Select Case TipoDesc
                    Case 1 'SEGURADORA
                        NomeColuna = "Seguradora"
                        Coluna6 = _Total

                    Case 2 'SINDICATO
                        NomeColuna = "Sindicato"
                        Coluna5 = _Total

                    Case 3, 33 'ADSE
                        NomeColuna = "ADSE"
                        Coluna1 = _Total

                    Case 4 'CGA
                        NomeColuna = "CGA"
                        Coluna3 = _Total

                    Case 5, 555 'IRS
                        NomeColuna = "IRS"
                        Coluna2 = 0 ' adição de 555) acrescenta novo tipo de IRS - IRS DEVIDO mas sempre a zero

                    Case 6 'CPME
                        NomeColuna = "CPME"
                        Coluna7 = _Total

                    Case 7 'CPMF
                        NomeColuna = "CPMF"
                        Coluna8 = _Total

                    Case 8 'ASSP
                        NomeColuna = "ASSP"
                        Coluna10 = _Total

                    Case 9 'TCOM
                        NomeColuna = "TCOM"
                        Coluna9 = _Total

                    Case 11
                        NomeColuna = "REPOS."
                        Coluna11 = _Total

                    Case 12 'SEG. SOCIAL
                        NomeColuna = "SS"
                        Coluna4 = _Total

                    Case Else
                        NomeColuna = "OUTROS"
                        Coluna12 = _Total

                End Select

                ' The trailing empty string is the NomeColunas slot, overwritten in the final
                ' loop.
                TableMapas.Rows.Add(Guia, Coluna1, Coluna2, Coluna3, Coluna4, Coluna5, Coluna6, Coluna7, Coluna8, Coluna9, Coluna10, Coluna11, Coluna12, _Total, "")
            Next
            TableMapas.AcceptChanges()
            ' Names are joined in ListaTipoDesconto order, e.g. types 1, 3 and 12 give
            ' "Seguradora#ADSE#SS". That order is not the column-number order.
            If Trim(NomeColunas) = "" Then
                NomeColunas = NomeColuna
            Else
                NomeColunas &= "#" & NomeColuna
            End If
        Next
        ' Every row gets the same full name list, which is only complete after the last type has
        ' been processed.
        For Each Item As DataRow In TableMapas.Rows
            Item("NomeColunas") = NomeColunas
            Item.AcceptChanges()
        Next
        Return TableMapas
    End Function

    ''' <summary>
    ''' Builds the document-list pages for one funding source and economic classification. Matching
    ''' expense documents are split into sheets of 200. Each sheet becomes a table of up to 40 rows
    ''' with five document/value pairs per row, and documents run down the first pair before moving
    ''' to the next.
    ''' </summary>
    Public Function ImprimirMapaC037(IDEscola As Integer, FF As String, ClassifEcon As String, DataInicio As String, DataFim As String, UsaAse As Boolean) As List(Of DataTable)
        ' Start dates in 2023 or later are handled entirely by ImprimirMapaC037_2023; the rest of
        ' this method serves earlier periods.
        If UtilService.CDateMinha(DataInicio).Year >= 2023 Then
            Return ImprimirMapaC037_2023(IDEscola, FF, ClassifEcon, DataInicio, DataFim, UsaAse)
        End If
        Dim ImprimirMapaList As New List(Of DataTable)
        Dim _UTIL As New UtilService
        Dim strSQL As String = ""
        strSQL = DALContab.DB.Select(M_Encargo.Columns.NumeroRDF, M_Encargo.Columns.ValorTotalComIva).From(M_Encargo.Schema).InnerJoin(D_Folio.PK_FolioColumn, M_Encargo.FK_FolioColumn).InnerJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, D_Folio.FK_FonteFinanciamentoColumn).BuildSqlStatement()
        ' Documents with NumeroRDF 0 are excluded. The payment date range is inlined as text by
        ' SQLIsBetween rather than passed as a parameter, and both ends are cut to the date.
        strSQL &= "WHERE (" & DALContab.Tables.M_Encargo & "." & M_Encargo.Columns.FK_Escola & " = @IDEscola) AND (" & D_FonteFinanciamento.Columns.NumFonteFinanciamento & " = @FF) AND (" & D_Folio.Columns.ClassificacaoEconomica & " = @ClassifEcon) AND (" & M_Encargo.Columns.NumeroRDF & " <> 0) AND (" & _UTIL.SQLIsBetween(M_Encargo.Columns.DataPagamento, UtilService.CDateMinha(DataInicio).Date, UtilService.CDateMinha(DataFim).Date) & ") "
        strSQL &= "ORDER BY " & M_Encargo.Columns.NumeroRDF

        Dim TableC033 As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("FF", FF), SQL.Parameter("ClassifEcon", ClassifEcon))

        ' With UsaAse, documents from the InovarAse Encargo table are appended to the same table,
        ' so both sources are paged together.
        If UsaAse Then
            ' Folios for the start year are loaded once and then looked up in memory for each ASE
            ' row.
            Dim FolioList As List(Of DTOFolio) = New FolioService().GetFolios(IDEscola, UtilService.CDateMinha(DataInicio).Year, True)

            strSQL = DALSASE.DB.Select(DALSASE.Encargo.Columns.NumeroRDF, DALSASE.Encargo.Columns.ValorTotalComIva, DALSASE.Encargo.Columns.ClEconomica, DALSASE.Encargo.Columns.Fk_Folio).From(DALSASE.Encargo.Schema).BuildSqlStatement()
            strSQL &= "WHERE (" & DALSASE.Encargo.Columns.Fk_Escola & " = @IDEscola) AND (" & DALSASE.Encargo.Columns.Ff & " = @FF) AND (" & DALSASE.Encargo.Columns.NumeroRDF & " <> 0) AND (" & _UTIL.SQLIsBetween(DALSASE.Encargo.Columns.DataPagamento, UtilService.CDateMinha(DataInicio).Date, UtilService.CDateMinha(DataFim).Date) & ") "
            strSQL &= " AND (ISNULL(" & DALSASE.Encargo.Columns.ClEconomica & ",'') <> '') "
            strSQL &= "ORDER BY " & DALSASE.Encargo.Columns.NumeroRDF

            Dim TableC033ASE As DataTable = SQL.Q(SubsonicProviderHelpers.InovarAse, strSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("FF", FF))

            For Each Row As DataRow In TableC033ASE.Rows
                Dim ClEconomica As String = DataRows.Try(Of String)(Row, "ClEconomica", "")
                If Trim(ClEconomica) = "" Then
                    Continue For
                End If
                Dim FkFolio As Integer = DataRows.Try(Row, "Fk_Folio", 0)
                Dim DReducaoFolio = FolioList.FirstOrDefault(Function(Item) Item.PK_Folio = FkFolio)
                ' An ASE row is kept only when its folio is in FolioList and that folio's
                ' classification equals ClassifEcon, the same filter the Contabilidade query
                ' applies in SQL.
                If DReducaoFolio Is Nothing OrElse Not DReducaoFolio.Classificacao_Folio = ClassifEcon Then
                    Continue For
                End If
                ' For ClassifEcon starting with 04 or 06, only classifications whose first two
                ' digits are below 7 are kept; for any other, only 7 and above. For example,
                ' "0201" passes for "04..." and "0703" passes for any other. CInt throws if those
                ' two characters are not numeric.
                If ClassifEcon.StartsWith("06") OrElse ClassifEcon.StartsWith("04") Then
                    If Not CInt(Left(ClEconomica, 2)) < 7 Then
                        Continue For
                    End If
                Else
                    If CInt(Left(ClEconomica, 2)) < 7 Then
                        Continue For
                    End If
                End If

                ' Values are added by position, so they land in NumeroRDF and ValorTotalComIva,
                ' the two columns of the first query.
                TableC033.Rows.Add(DataRows.Try(Row, "NumeroRDF", 0), DataRows.Try(Of Double)(Row, "ValorTotalComIva", 0))

            Next
            TableC033.AcceptChanges()
        End If

        Dim dic As New Dictionary(Of Integer, DataTable)

        Dim QtdeLinhas As Integer = 200
        ' The sheet count is the row count divided by 200, rounded up: 450 rows give 3 sheets of
        ' 200, 200 and 50. Math.Ceiling returns a Double that is converted implicitly to Integer.
        Dim QtdeFolhas As Integer = Math.Ceiling(TableC033.Rows.Count / QtdeLinhas)
        If QtdeFolhas = 0 And TableC033.Rows.Count <> 0 Then
            QtdeFolhas = 1
        End If

        ' Records every row already placed, so each sheet's pass over the sorted rows skips rows
        ' taken by earlier sheets.
        Dim ListaTotais As New List(Of DataRow)
        For QtdeFolha As Integer = 1 To QtdeFolhas

            Dim Contador As Integer = 1
            Dim DTMapa_Total As New DataTable
            Dim Add As Boolean = False
            DTMapa_Total.Columns.Add("NumeroRDF", GetType(Integer))
            DTMapa_Total.Columns.Add("ValorTotalComIva", GetType(Double))
            DTMapa_Total.AcceptChanges()
            ' Select sorts by NumeroRDF on every pass, which merges Contabilidade and ASE rows in
            ' RDF order. Rows with NumeroRDF below 1 are never placed.
            For Each Row As DataRow In TableC033.Select("NumeroRDF > 0", "NumeroRDF ASC")
                If ListaTotais.Contains(Row) Then
                    Continue For
                End If
                ' Contador equals 200 on the 200th new row, which is added before the sheet is
                ' stored and the pass stops.
                If Contador = QtdeLinhas Then
                    DTMapa_Total.Rows.Add(CInt(Row("NumeroRDF")), CDbl(Row("ValorTotalComIva"))) : DTMapa_Total.AcceptChanges()
                    ListaTotais.Add(Row)
                    Add = True
                    dic.Add(QtdeFolha, DTMapa_Total)
                    Contador = 1
                    Exit For
                Else
                    DTMapa_Total.Rows.Add(CInt(Row("NumeroRDF")), CDbl(Row("ValorTotalComIva"))) : DTMapa_Total.AcceptChanges()
                    ListaTotais.Add(Row)
                    Contador += 1
                End If
            Next
            ' A sheet that never reached 200 rows, normally the last one, is stored here.
            ' ContainsKey prevents storing the same sheet number twice.
            If Not Add Then
                If Not dic.ContainsKey(QtdeFolha) Then
                    dic.Add(QtdeFolha, DTMapa_Total)
                End If
            End If
        Next

        For Each Item In dic.Keys

            Dim DatatableMapas As New DataTable
            DatatableMapas.Columns.Add("Pagina", GetType(Integer))
            DatatableMapas.Columns.Add("Ordem", GetType(Integer))
            DatatableMapas.Columns.Add("Doc1", GetType(Integer))
            DatatableMapas.Columns.Add("Valor1", GetType(Double))
            DatatableMapas.Columns.Add("Doc2", GetType(Integer))
            DatatableMapas.Columns.Add("Valor2", GetType(Double))
            DatatableMapas.Columns.Add("Doc3", GetType(Integer))
            DatatableMapas.Columns.Add("Valor3", GetType(Double))
            DatatableMapas.Columns.Add("Doc4", GetType(Integer))
            DatatableMapas.Columns.Add("Valor4", GetType(Double))
            DatatableMapas.Columns.Add("Doc5", GetType(Integer))
            DatatableMapas.Columns.Add("Valor5", GetType(Double))
            DatatableMapas.AcceptChanges()
            ' Rows are numbered from 1 within the sheet: positions 1 to 40 go to the first column
            ' pair, 41 to 80 to the second, and so on up to 200.
            Dim contador As Integer = 1
            Dim ListaRQCESTR1 As New List(Of String)
            Dim ListaRQCESTR2 As New List(Of String)
            Dim ListaRQCESTR3 As New List(Of String)
            Dim ListaRQCESTR4 As New List(Of String)
            Dim ListaRQCESTR5 As New List(Of String)

            For Each Row As DataRow In dic(Item).Rows

                Dim VG As Double = 0
                Dim TipoDesc As Integer = 0
                If Row("NumeroRDF") IsNot DBNull.Value Then TipoDesc = Row("NumeroRDF")
                If Row("ValorTotalComIva") IsNot DBNull.Value Then VG = Row("ValorTotalComIva")

                Select Case True
                    Case contador >= 1 And contador <= 40
                        ' Each entry is kept as "RDF#value" text and parsed back below. Both
                        ' conversions use the current culture, so a comma decimal separator does
                        ' not clash with "#".
                        ListaRQCESTR1.Add(TipoDesc & "#" & VG)
                    Case contador > 40 And contador <= 80
                        ListaRQCESTR2.Add(TipoDesc & "#" & VG)
                    Case contador > 80 And contador <= 120
                        ListaRQCESTR3.Add(TipoDesc & "#" & VG)
                    Case contador > 120 And contador <= 160
                        ListaRQCESTR4.Add(TipoDesc & "#" & VG)
                    Case contador > 160 And contador <= 200
                        ListaRQCESTR5.Add(TipoDesc & "#" & VG)
                End Select
                contador += 1
            Next
            ' The first list sets the row count, at most 40. Later lists fill the same row index
            ' or leave it at 0. A sheet of 95 documents gives 40 rows, with Doc3 filled in the
            ' first 15 rows only.
            For i = 0 To ListaRQCESTR1.Count - 1
                Dim Doc1, Doc2, Doc3, Doc4, Doc5 As Integer
                Dim VG1, VG2, VG3, VG4, VG5 As Double
                VG1 = 0 : VG2 = 0 : VG3 = 0 : VG4 = 0 : VG5 = 0
                Doc1 = 0 : Doc2 = 0 : Doc3 = 0 : Doc4 = 0 : Doc5 = 0
                Dim valores1 As String() = Split(ListaRQCESTR1(i), "#")
                Doc1 = valores1(0)
                VG1 = valores1(1)
                If ListaRQCESTR2.Count > i Then
                    Dim valores2 As String() = Split(ListaRQCESTR2(i), "#")
                    Doc2 = valores2(0)
                    VG2 = valores2(1)
                End If
                If ListaRQCESTR3.Count > i Then
                    Dim valores3 As String() = Split(ListaRQCESTR3(i), "#")
                    Doc3 = valores3(0)
                    VG3 = valores3(1)
                End If
                If ListaRQCESTR4.Count > i Then
                    Dim valores4 As String() = Split(ListaRQCESTR4(i), "#")
                    Doc4 = valores4(0)
                    VG4 = valores4(1)
                End If
                If ListaRQCESTR5.Count > i Then
                    Dim valores5 As String() = Split(ListaRQCESTR5(i), "#")
                    Doc5 = valores5(0)
                    VG5 = valores5(1)
                End If

                ' Pagina and Ordem are always written as 1.
                DatatableMapas.Rows.Add(1, 1, Doc1, VG1, Doc2, VG2, Doc3, VG3, Doc4, VG4, Doc5, VG5)

            Next
            DatatableMapas.AcceptChanges()
            ' One table is added per stored sheet; with no matching documents the returned list is
            ' empty.
            ImprimirMapaList.Add(DatatableMapas)

        Next

        Return ImprimirMapaList
    End Function


End Class
End Namespace
