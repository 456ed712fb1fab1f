' Reads and writes the revenue detail lines attached to receipt guides and compensation guides,
' and builds the per-rubric breakdown shown for a compensation receipt guide. The SASE getters and
' savers share the G_GuiaReceitaASE table, where a row belongs to a receipt guide through
' FK_GuiaReceita or to a compensation guide through FK_GuiaCompReceita. Each SASE saver first
' saves the given list, then soft-deletes any active row of that guide whose key was not just
' saved, by setting DeletedOn and DeletedBy. The POCH getter pads its result with default code
' lines, and the POCH saver writes back whatever list it receives. The breakdown method combines
' state revenue rubrics with totals from helper methods of the same class to produce initial,
' accumulated and remaining values per rubric.
Imports InovarDAL
Imports System.Data
Imports System.Data.SqlClient
Imports MilaLia.Core.Utils
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.DALContab

Namespace DAL

    Partial Public Class GuiasService

#Region "Guia Receita SASE"

        ''' <summary>
        ''' Returns the SASE lines of a receipt guide, mapping each row to a DTO with the second
        ''' argument of each Try call as the fallback value. A key of 0 returns an empty list
        ''' without querying. With ExcluirAnulados False, soft-deleted rows are returned as well.
        ''' </summary>
        Public Function GetGuiaReceitaSASE(ByVal FKGuiaReceita As Integer, ByVal ExcluirAnulados As Boolean) As List(Of DALDTOs.DTOGuiaReceitaSASE)
            Dim L As New List(Of DALDTOs.DTOGuiaReceitaSASE)
            If FKGuiaReceita = 0 Then Return L

            Dim StrSQL As String = "SELECT * FROM " & DALContab.Tables.G_GuiaReceitaASE & " "
            StrSQL &= "WHERE (" & G_GuiaReceitaASE.FK_GuiaReceitaColumn.QualifiedName & " = @FKGuiaReceita) "
            ' Appended only when requested; the trailing space of the previous fragment keeps the
            ' AND clause separated.
            If ExcluirAnulados Then StrSQL &= "AND (" & G_GuiaReceitaASE.DeletedOnColumn.QualifiedName & " IS NULL)"
            Dim DT As DataTable = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSQL, SQL.Parameter("FKGuiaReceita", FKGuiaReceita))
            For Each R As DataRow In DT.Rows
                L.Add(New DALDTOs.DTOGuiaReceitaSASE(R.Try("PK_GuiaReceitaASE", 0), R.Try("FK_SetorAse", 0), R.Try("NomeSetorAse", ""), R.Try("CodigoSubSetorAse", ""), R.Try("CodigoInterno", 0), R.Try("NumPropDREASE", 0), R.Try("FK_ReceitaNC", 0), R.Try("FKTipoMovimentoFolhaCofreASE", 0), R.Try("ClassificacaoReceita", ""), R.Try("ValorSase", 0.0#)))
            Next
            Return L
        End Function

        ''' <summary>
        ''' Same mapping as GetGuiaReceitaSASE, but it selects rows linked through
        ''' FK_GuiaCompReceita and always skips soft-deleted rows. A key of 0 yields an empty list.
        ''' </summary>
        Public Function GetGuiaCompReceitaSASE(ByVal FKGuia As Integer) As List(Of DALDTOs.DTOGuiaReceitaSASE)
            Dim L As New List(Of DALDTOs.DTOGuiaReceitaSASE)
            If FKGuia = 0 Then Return L

            Dim StrSQL As String = "SELECT * FROM " & DALContab.Tables.G_GuiaReceitaASE & " "
            StrSQL &= "WHERE (" & G_GuiaReceitaASE.FK_GuiaCompReceitaColumn.QualifiedName & " = @FKGuia) AND (" & G_GuiaReceitaASE.DeletedOnColumn.QualifiedName & " IS NULL)"
            Dim DT As DataTable = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSQL, SQL.Parameter("FKGuia", FKGuia))
            For Each R As DataRow In DT.Rows
                L.Add(New DALDTOs.DTOGuiaReceitaSASE(R.Try("PK_GuiaReceitaASE", 0), R.Try("FK_SetorAse", 0), R.Try("NomeSetorAse", ""), R.Try("CodigoSubSetorAse", ""), R.Try("CodigoInterno", 0), R.Try("NumPropDREASE", 0), R.Try("FK_ReceitaNC", 0), R.Try("FKTipoMovimentoFolhaCofreASE", 0), R.Try("ClassificacaoReceita", ""), R.Try("ValorSase", 0.0#)))
            Next
            Return L
        End Function

        ''' <summary>
        ''' Synchronises the SASE lines of a receipt guide with L. Each DTO is loaded by its key,
        ''' overwritten and saved, and the key read back after Save is recorded. Afterwards, every
        ''' active row of the guide whose key is not recorded is soft-deleted. Example: active rows
        ''' 5, 6 and 7 with a list holding 5 plus a line whose save yields key 9 leave 5 and 9
        ''' active and mark 6 and 7 deleted. An empty L soft-deletes all active lines; a guide key
        ''' of 0 does nothing.
        ''' </summary>
        Public Sub SaveGuiaReceitaSase(ByVal FKGuiaReceita As Integer, ByVal L As List(Of DALDTOs.DTOGuiaReceitaSASE), ByVal LogUtilizadorIP As String)
            If FKGuiaReceita = 0 Then Return

            Dim PKsKeeped As New List(Of Integer)

            For Each R In L

                Dim DB As New G_GuiaReceitaASE(R._PKGuiaReceitaSASE)
                DB.FK_GuiaReceita = FKGuiaReceita
                DB.FK_SetorAse = R._FKSetorASE
                DB.NomeSetorAse = R._NomeSetorAse
                DB.CodigoSubSetorAse = R._CodigoSubSetorAse
                DB.CodigoInterno = R._CodigoInterno
                DB.NumPropDREASE = R._NumPropDREASE
                DB.FK_ReceitaNC = R._FKReceitaNC
                DB.FKTipoMovimentoFolhaCofreASE = R._FKTipoMovimentoFolhaCofreASE
                DB.ClassificacaoReceita = R._ClassificacaoReceita
                DB.ValorSase = R._Valor
                ' Clearing the compensation link leaves the row owned by the receipt guide alone,
                ' so GetGuiaCompReceitaSASE for a real compensation guide does not pick it up.
                DB.FK_GuiaCompReceita = 0
                DB.Save(LogUtilizadorIP)
                ' Taken after Save, so the key of a newly stored line is the one protected from
                ' the deletion pass below.
                PKsKeeped.Add(DB.PK_GuiaReceitaASE)
            Next

            ' Deletion pass: only rows still active for this guide are considered, so lines
            ' already deleted keep their original DeletedOn.
            Dim StrSQL As String = "SELECT " & G_GuiaReceitaASE.Columns.PK_GuiaReceitaASE & " FROM " & DALContab.Tables.G_GuiaReceitaASE & " "
            StrSQL &= "WHERE (" & G_GuiaReceitaASE.FK_GuiaReceitaColumn.QualifiedName & " = @FKGuiaReceita) AND (" & G_GuiaReceitaASE.DeletedOnColumn.QualifiedName & " IS NULL)"
            Dim DT As DataTable = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSQL, SQL.Parameter("FKGuiaReceita", FKGuiaReceita))
            For Each R As DataRow In DT.Rows
                Dim PK As Integer = R.Try("PK_GuiaReceitaASE", 0)
                If PKsKeeped.Contains(PK) = False Then
                    ' Soft delete stamped with the server clock; the row stays in the table, and
                    ' GetGuiaReceitaSASE with ExcluirAnulados False still returns it.
                    StrSQL = "UPDATE " & DALContab.Tables.G_GuiaReceitaASE & " SET " & G_GuiaReceitaASE.Columns.DeletedOn & " = GETDATE(), " & G_GuiaReceitaASE.Columns.DeletedBy & " = @LogUtilizadorIP WHERE (" & G_GuiaReceitaASE.Columns.PK_GuiaReceitaASE & " = @PK)"
                    SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSQL, SQL.Parameter("LogUtilizadorIP", LogUtilizadorIP.EscapeToSql), SQL.Parameter("PK", PK))
                End If
            Next

        End Sub

        ''' <summary>
        ''' Mirror of SaveGuiaReceitaSase for compensation guides. Lines are attached through
        ''' FK_GuiaCompReceita with FK_GuiaReceita set to 0, and the deletion pass only considers
        ''' active rows linked to FKGuia.
        ''' </summary>
        Public Sub SaveGuiaCompReceitaSase(ByVal FKGuia As Integer, ByVal L As List(Of DALDTOs.DTOGuiaReceitaSASE), ByVal LogUtilizadorIP As String)
            If FKGuia = 0 Then Return

            Dim PKsKeeped As New List(Of Integer)

            For Each R In L

                Dim DB As New G_GuiaReceitaASE(R._PKGuiaReceitaSASE)
                DB.FK_GuiaReceita = 0
                DB.FK_SetorAse = R._FKSetorASE
                DB.NomeSetorAse = R._NomeSetorAse
                DB.CodigoSubSetorAse = R._CodigoSubSetorAse
                DB.CodigoInterno = R._CodigoInterno
                DB.NumPropDREASE = R._NumPropDREASE
                DB.FK_ReceitaNC = R._FKReceitaNC
                DB.FKTipoMovimentoFolhaCofreASE = R._FKTipoMovimentoFolhaCofreASE
                DB.ClassificacaoReceita = R._ClassificacaoReceita
                DB.ValorSase = R._Valor
                DB.FK_GuiaCompReceita = FKGuia
                DB.Save(LogUtilizadorIP)
                PKsKeeped.Add(DB.PK_GuiaReceitaASE)
            Next

            Dim StrSQL As String = "SELECT " & G_GuiaReceitaASE.Columns.PK_GuiaReceitaASE & " FROM " & DALContab.Tables.G_GuiaReceitaASE & " "
            StrSQL &= "WHERE (" & G_GuiaReceitaASE.FK_GuiaCompReceitaColumn.QualifiedName & " = @FKGuia) AND (" & G_GuiaReceitaASE.DeletedOnColumn.QualifiedName & " IS NULL)"
            Dim DT As DataTable = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSQL, SQL.Parameter("FKGuia", FKGuia))
            For Each R As DataRow In DT.Rows
                Dim PK As Integer = R.Try("PK_GuiaReceitaASE", 0)
                If PKsKeeped.Contains(PK) = False Then
                    StrSQL = "UPDATE " & DALContab.Tables.G_GuiaReceitaASE & " SET " & G_GuiaReceitaASE.Columns.DeletedOn & " = GETDATE(), " & G_GuiaReceitaASE.Columns.DeletedBy & " = @LogUtilizadorIP WHERE (" & G_GuiaReceitaASE.Columns.PK_GuiaReceitaASE & " = @PK)"
                    SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSQL, SQL.Parameter("LogUtilizadorIP", LogUtilizadorIP.EscapeToSql), SQL.Parameter("PK", PK))
                End If
            Next
        End Sub

#End Region

#Region "Guia Receita POCH"
        ''' <summary>
        ''' Returns the POCH lines of a receipt guide and pads them with default lines of key 0 and
        ''' value 0. For years before 2023, a fixed list of 13 codes is added only when the guide
        ''' has no lines. From 2023 on, each initial module with a code from 1 to 9 that is missing
        ''' from the list is appended, so an existing guide also gains modules it lacked. A key of 0
        ''' is not rejected; the query simply runs with it.
        ''' </summary>
        Public Function GetGuiaReceitaPOCH(ByVal FKGuiaReceita As Integer, ByVal ExcluirAnulados As Boolean, ByVal ano As Integer) As List(Of DALDTOs.DTOGuiaReceitaPOCH)
            Dim L As New List(Of DALDTOs.DTOGuiaReceitaPOCH)

            Dim StrSQL As String = "SELECT * FROM " & DALContab.Tables.G_GuiaReceitaPOCH & " "
            StrSQL &= "WHERE (" & G_GuiaReceitaPOCH.FK_GuiaReceitaColumn.QualifiedName & " = @FKGuiaReceita) "
            If ExcluirAnulados Then StrSQL &= "AND (" & G_GuiaReceitaPOCH.DeletedOnColumn.QualifiedName & " IS NULL)"
            Dim DT As DataTable = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSQL, SQL.Parameter("FKGuiaReceita", FKGuiaReceita))
            For Each R As DataRow In DT.Rows
                Dim codigoPOCH As String = R.Try("CodigoPOCH", "")
                Dim descricao As String = R.Try("DescricaoProjeto", "")
                ' Stored rows keep the short label; the longer text matches the default line for
                ' 4.1 below, so old and new guides show the same description.
                If codigoPOCH = "4.1" AndAlso descricao = "P.N.P.S.E." Then descricao = "P.N.P.S.E./ EMAEI/RECUPERA/PDPSC"
                L.Add(New DALDTOs.DTOGuiaReceitaPOCH(R.Try("PK_GuiaReceitaPOCH", 0), codigoPOCH, descricao, R.Try("ValorPOCH", 0.0#)))
            Next

            If ano < 2023 Then
                If L.Count = 0 Then
                    L.Add(New DALDTOs.DTOGuiaReceitaPOCH(0, "1.1", "Vocacionais", 0))
                    L.Add(New DALDTOs.DTOGuiaReceitaPOCH(0, "1.2", "Cursos Profissionais - QREN", 0))
                    L.Add(New DALDTOs.DTOGuiaReceitaPOCH(0, "1.6", "Cursos Profissionais - QREN PT2020", 0))
                    L.Add(New DALDTOs.DTOGuiaReceitaPOCH(0, "3.1", "CQEP", 0))
                    L.Add(New DALDTOs.DTOGuiaReceitaPOCH(0, "10.1", "TEIP_Abandono Escolar", 0))
                    L.Add(New DALDTOs.DTOGuiaReceitaPOCH(0, "4.1", "P.N.P.S.E./ EMAEI/RECUPERA/PDPSC", 0))
                    L.Add(New DALDTOs.DTOGuiaReceitaPOCH(0, "4.2", "F.C.D.G.E", 0))
                    L.Add(New DALDTOs.DTOGuiaReceitaPOCH(0, "4.5", "SPO", 0))
                    L.Add(New DALDTOs.DTOGuiaReceitaPOCH(0, "1.3", "C.E.F.", 0))
                    L.Add(New DALDTOs.DTOGuiaReceitaPOCH(0, "3.3", "E.F.A.", 0))
                    L.Add(New DALDTOs.DTOGuiaReceitaPOCH(0, "10.1.2", "CFAE-PO Regionais", 0))
                    L.Add(New DALDTOs.DTOGuiaReceitaPOCH(0, "10.3", "C.Q._PO Regionais", 0))
                    L.Add(New DALDTOs.DTOGuiaReceitaPOCH(0, "9.1", "TEIP PIEF Mais sucesso", 0))
                End If
            Else
                Dim DBGuiaReceita As New G_GuiaReceita(FKGuiaReceita)
                ' Only the single-digit codes 1 to 9 are taken, and a module whose code already
                ' matches a line's _CodigoPOCH is not duplicated. Example: with lines for codes 1
                ' and 3 on file and modules 1 to 9 all present, seven lines are appended: 2 and 4
                ' to 9.
                Dim Modulos = GetModulosIniciaisGuiaReceita().FindAll(Function(x) x.Codigo = "1" Or x.Codigo = "2" Or x.Codigo = "3" Or x.Codigo = "4" Or x.Codigo = "5" Or x.Codigo = "6" Or x.Codigo = "7" Or x.Codigo = "8" Or x.Codigo = "9")
                For Each item In Modulos
                    Dim codigo = item.Codigo
                    Dim POCH = L.Find(Function(x) x._CodigoPOCH = codigo)
                    If POCH Is Nothing Then
                        L.Add(New DALDTOs.DTOGuiaReceitaPOCH(0, codigo, item.Descricao, 0))
                    End If
                Next
            End If

            Return L
        End Function

        ''' <summary>
        ''' Saves every DTO of L against the receipt guide, loading each row by its key. Unlike the
        ''' SASE savers there is no deletion pass, so rows absent from L are left as they are.
        ''' Default lines from GetGuiaReceitaPOCH are saved too when they are passed back.
        ''' </summary>
        Public Sub SaveGuiaReceitaPOCH(ByVal FKGuiaReceita As Integer, ByVal L As List(Of DALDTOs.DTOGuiaReceitaPOCH), ByVal LogUtilizadorIP As String)
            For Each R In L
                Dim DB As New G_GuiaReceitaPOCH(R._PKGuiaReceitaPOCH)
                DB.FK_GuiaReceita = FKGuiaReceita
                DB.CodigoPOCH = R._CodigoPOCH
                DB.DescricaoProjeto = R._DescricaoPOCH
                DB.ValorPOCH = R._Valor
                DB.Save(LogUtilizadorIP)
            Next
        End Sub

#End Region

#Region "Guias Receita Compensação"

        ''' <summary>
        ''' Builds one breakdown line per state revenue rubric for a compensation receipt guide.
        ''' With pkg 0, the rubrics come from D_ReceitasEstado for the year and funding source, with
        ''' an entered value of zero. Otherwise they come from the guide's saved
        ''' G_GuiaCompRecDescriminada rows joined to their rubric, with the saved key and value.
        ''' Both branches compute the same per-rubric figures: initial value, D5 accumulation, C5
        ''' total and remainder.
        ''' </summary>
        Public Function GetListaGuiaDescriminada(ByVal pkg As Integer, ByVal anoeconomico As Integer, ByVal idescola As Integer, ByVal FKFF As Integer, ByVal DataGuia As Date, ByVal DataInicio As Date?) As List(Of DALDTOs.DTOGuiasDescriminadas)
            Dim L As New List(Of DALDTOs.DTOGuiasDescriminadas)
            Dim dsG As New DataSet
            ' These totals are reassigned for each rubric inside the loops, so no value carries
            ' over between lines.
            Dim SomaValorGuiasD5D6ate As Double = 0
            Dim ValorIniciailPA As Double = 0
            Dim SubTotal1 As Double = 0
            Dim SubTotal2 As Double = 0
            Dim SubTotal3 As Double = 0

            ' 1900-01-01 is treated as an unset date and replaced by the current time, so the
            ' totals run up to now.
            If DataGuia.Date = New Date(1900, 1, 1).Date Then DataGuia = DateTime.Now

            'FF
            Dim DBFF As New DALContab.D_FonteFinanciamento(FKFF)

            'obter dados receitas descriminadas da guia
            If pkg = 0 Then 'se guia nova

                'obter as rubricas de receita do Estado para o ano económico
                Dim ts As New TabelasService
                ' All rubrics of the year are loaded; filtering by funding source happens in the
                ' loop below.
                Dim DBR As DALContab.D_ReceitasEstadoCollection = New DALContab.D_ReceitasEstadoCollection().Where(DALContab.D_ReceitasEstado.Columns.AnoEconomico, anoeconomico).Load

                Dim listaRubricas As New List(Of Tuple(Of String, String))
                Dim NumFF = "0" 'código que não existe, para no caso de escola sem ff principal teste na validação por ff nula, ou 0
                ' From 2019 on, rubrics listed together with the guide's funding-source number are
                ' excluded below. Before that, the list stays empty and NumFF keeps its
                ' placeholder.
                If anoeconomico >= 2019 Then

                    'obter dados para validar algumas rubricas de receita do Estado disponibilizadas apenas para OE, e que não podem ser contabilizadas em determinadas guias
                    listaRubricas = New TabelasService().GetRubricasReceitasEstadoNaoValidasAPartir2017(anoeconomico)

                    'obter fonte Financiamento da Guia
                    NumFF = DBFF.NumFonteFinanciamento
                End If

                For Each RE As DALContab.D_ReceitasEstado In DBR

                    Dim listaPKsReceitaEstado As New List(Of Integer)

                    'obter rubricas de receitas do Estado que correspondam a guia pela FF
                    If RE.FK_FonteFinanciamento <> FKFF Then
                        Continue For
                    End If

                    'validar algumas rubricas de receita do Estado disponibilizadas apenas para OE, e que não podem ser contabilizadas em determinadas guias (alterado 2019 apartir do ferramentas)
                    If anoeconomico >= 2019 AndAlso listaRubricas.Exists(Function(x) x.Item1 = RE.Rubrica AndAlso x.Item2 = NumFF) Then
                        Continue For
                    End If

                    'verificar regra para sistemma de informação financeiro unico (renovamat, sire, Ot proprio)
                    Select Case RE.Rubrica
                        Case "17.03.01.01.11", "17.03.01.01.12" 'propinas computadores

                            ' These two rubrics are resolved to all matching receipt records of
                            ' the school and year, so their totals aggregate every one of them.
                            ' Adding -1 keeps the key list non-empty when none is found.
                            listaPKsReceitaEstado.AddRange(GetPKsReceitaEstadoPelaRubrica(idescola, anoeconomico, RE.Rubrica))
                            If listaPKsReceitaEstado.Count = 0 Then listaPKsReceitaEstado.Add(-1)

                        Case Else

                            ' Every other rubric uses only its own key.
                            listaPKsReceitaEstado.Add(RE.PK_ReceitaEstado)

                    End Select

                    'obter valores
                    ValorIniciailPA = GetValorInicialRubrica(anoeconomico, idescola, listaPKsReceitaEstado)

                    SomaValorGuiasD5D6ate = GetSomaValoresD5D6(anoeconomico, idescola, listaPKsReceitaEstado, DataGuia, DataInicio, "D5")

                    SubTotal2 = GetSomaValoresC5C6(anoeconomico, idescola, listaPKsReceitaEstado, DataGuia, "C5")

                    'se existir guias c6 (de outro ano), então somam-se ao valor inicial do pa
                    If DataInicio.HasValue Then

                        ' With a start date, the amounts returned for DataInicio are added to the
                        ' initial value and rounded to two decimals. Example: 100 + 12.5 gives
                        ' 112.5.
                        Dim SomaValorC6 As Double = GetSomaValoresD5D6_AteData(anoeconomico, idescola, listaPKsReceitaEstado, DataInicio, "D5")
                        ValorIniciailPA = UtilService.Arredonda(ValorIniciailPA + SomaValorC6, 2)

                    End If

                    ' Remaining value is the initial value plus the accumulated D5 minus C5.
                    ' Example: 112.5 + 40 - 30 gives 122.5. Unlike the initial value, it is not
                    ' rounded here.
                    SubTotal3 = ValorIniciailPA + SomaValorGuiasD5D6ate - SubTotal2

                    ' New guides carry key 0, an entered value of 0.0 and an empty document list.
                    L.Add(New DALDTOs.DTOGuiasDescriminadas(0, 0, RE.PK_ReceitaEstado, RE.Rubrica, RE.Designacao, 0.0#, ValorIniciailPA, SomaValorGuiasD5D6ate, SubTotal2, SubTotal3, New List(Of DALDTOs.DTOGuiaCompRecDocs)))

                Next

            Else 'se for gravada

                ' Only rubrics already saved on the guide are listed, ordered by rubric, with no
                ' funding-source or 2019 filtering.
                dsG = [DALContab].DB.Select(DALContab.G_GuiaCompRecDescriminada.Columns.PK_GuiaCompRecDesc, DALContab.G_GuiaCompRecDescriminada.Columns.FK_ReceitaEstado, DALContab.G_GuiaCompRecDescriminada.Columns.Valor, DALContab.D_ReceitasEstado.Columns.Rubrica, DALContab.D_ReceitasEstado.Columns.Designacao, DALContab.D_ReceitasEstado.Columns.FK_FonteFinanciamento).From(DALContab.G_GuiaCompRecDescriminada.Schema).InnerJoin(DALContab.D_ReceitasEstado.PK_ReceitaEstadoColumn, DALContab.G_GuiaCompRecDescriminada.FK_ReceitaEstadoColumn).Where(DALContab.G_GuiaCompRecDescriminada.Columns.FK_GuiaCompRec).IsEqualTo(pkg).OrderAsc(DALContab.D_ReceitasEstado.Columns.Rubrica).ExecuteDataSet

                For Each rowV As DataRow In dsG.Tables(0).Rows


                    'obter Fonte Financiamento (alterado 2019)
                    Dim FK_FonteFinanciamento As Integer = 0
                    If rowV("FK_FonteFinanciamento") IsNot DBNull.Value Then FK_FonteFinanciamento = rowV("FK_FonteFinanciamento")

                    Dim listaPKsReceitaEstado As New List(Of Integer)

                    Select Case CStr(rowV(DALContab.D_ReceitasEstado.Columns.Rubrica))

                        Case "17.03.01.01.11", "17.03.01.01.12" 'propinas computadores

                            ' Same rubric handling as for new guides, here keyed by the rubric
                            ' read from the joined row.
                            listaPKsReceitaEstado.AddRange(GetPKsReceitaEstadoPelaRubrica(idescola, anoeconomico, rowV(DALContab.D_ReceitasEstado.Columns.Rubrica)))
                            If listaPKsReceitaEstado.Count = 0 Then listaPKsReceitaEstado.Add(-1)

                        Case Else

                            listaPKsReceitaEstado.Add(rowV(DALContab.G_GuiaCompRecDescriminada.Columns.FK_ReceitaEstado))

                    End Select

                    'obter valores
                    ValorIniciailPA = GetValorInicialRubrica(anoeconomico, idescola, listaPKsReceitaEstado)

                    SomaValorGuiasD5D6ate = GetSomaValoresD5D6(anoeconomico, idescola, listaPKsReceitaEstado, DataGuia, DataInicio, "D5")

                    SubTotal2 = GetSomaValoresC5C6(anoeconomico, idescola, listaPKsReceitaEstado, DataGuia, "C5")

                    'se existir guias c6 (de outro ano), então somam-se ao valor inicial do pa
                    If DataInicio.HasValue Then

                        Dim SomaValorC6 As Double = GetSomaValoresD5D6_AteData(anoeconomico, idescola, listaPKsReceitaEstado, DataInicio, "D5")
                        ValorIniciailPA = UtilService.Arredonda(ValorIniciailPA + SomaValorC6, 2)

                    End If

                    SubTotal3 = ValorIniciailPA + SomaValorGuiasD5D6ate - SubTotal2

                    ' Saved guides keep their line key and stored value. The totals are recomputed
                    ' on every call from the current DataGuia and DataInicio.
                    L.Add(New DALDTOs.DTOGuiasDescriminadas(rowV(DALContab.G_GuiaCompRecDescriminada.Columns.PK_GuiaCompRecDesc), 0, rowV(DALContab.G_GuiaCompRecDescriminada.Columns.FK_ReceitaEstado), rowV(DALContab.D_ReceitasEstado.Columns.Rubrica), rowV(DALContab.D_ReceitasEstado.Columns.Designacao), rowV(DALContab.G_GuiaCompRecDescriminada.Columns.Valor), ValorIniciailPA, SomaValorGuiasD5D6ate, SubTotal2, SubTotal3, New List(Of DALDTOs.DTOGuiaCompRecDocs)))

                Next

            End If

            ' Empty when a new guide has no rubric for the funding source, or when a saved guide
            ' has no lines.
            Return L
        End Function


#End Region


    End Class

End Namespace
