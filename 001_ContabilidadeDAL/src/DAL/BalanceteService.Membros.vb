' Stands in for the BalanceteService members its callers use.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.DALDTOs
Imports InovarServices.DALDTOs

Namespace DAL
Partial Public Class BalanceteService

    ''' <summary>
    ''' The school's commitments of the year paid by a complementary cash sheet, that is a sheet with
    ''' an initial sheet (FK_FolhaCofreInicial &lt;&gt; 0, see GetRegistosFolhaCofreParaFicheiroTransf).
    ''' </summary>
    Public Shared Function GetListaPKEncargosFolhaCofreComplementar(IdEscola As Integer, AnoEconomico As Integer) As List(Of Integer)
        Dim sSQL As String = "SELECT DISTINCT " & M_Encargo.PK_EncargoColumn.QualifiedName & " "
        sSQL &= "FROM " & Tables.M_Encargo & " INNER JOIN " & Tables.M_FolhaCofre & " ON " & M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName & " = " & M_Encargo.FK_FolhaCofreColumn.QualifiedName & " "
        sSQL &= "WHERE " & M_Encargo.FK_EscolaColumn.QualifiedName & " = @IdEscola AND " & M_Encargo.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico "
        sSQL &= "AND ISNULL(" & M_FolhaCofre.FK_FolhaCofreInicialColumn.QualifiedName & ", 0) <> 0"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IdEscola", IdEscola), SQL.Parameter("AnoEconomico", AnoEconomico))
        Return (From r As DataRow In dt.Rows Select r.Try(M_Encargo.Columns.PK_Encargo, 0)).ToList()
    End Function

    ''' <summary>
    ''' Calculates the month's trial balance from the previous month's one; the generator held in
    ''' BalanceteServiceNew (GenerateBalancete_APartir2023_V2) is the only one in the files.
    ''' </summary>
    Public Function GenerateBalancete(IDEscola As Integer, Ano As Integer, Mes As Integer, UsaSase As Boolean) As List(Of DTOBalancete)
        Return New BalanceteServiceNew().GenerateBalancete(IDEscola, Ano, Mes, UsaSase)
    End Function

    ''' <summary>
    ''' January: gives the previous sheet a "Coluna 5" line for each funding source of the year's
    ''' column 5 (D_RubricasOrcamentais, as CC67Service.GetColuna5 reads it) that has none, so the
    ''' month's column 5 values (matched by FK_FonteFinanciamento) find their line.
    ''' </summary>
    Public Sub CheckColuna5BalanceteJaneiro2017(L As List(Of DTOBalancete), IDEscola As Integer, Ano As Integer)
        Dim sSQL As String = "SELECT DISTINCT " & D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & ", " & D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & " "
        sSQL &= "FROM " & Tables.D_RubricasOrcamentais & " INNER JOIN " & Tables.D_ReceitasEstado & " ON " & D_RubricasOrcamentais.FK_ReceitaEstadoColumn.QualifiedName & " = " & D_ReceitasEstado.PK_ReceitaEstadoColumn.QualifiedName & " "
        sSQL &= "INNER JOIN " & Tables.D_FonteFinanciamento & " ON " & D_ReceitasEstado.FK_FonteFinanciamentoColumn.QualifiedName & " = " & D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & " "
        sSQL &= "WHERE " & D_RubricasOrcamentais.ColunaColumn.QualifiedName & " = 5 AND " & D_RubricasOrcamentais.AnoEconomicoColumn.QualifiedName & " = @Ano AND " & D_RubricasOrcamentais.FK_EscolaColumn.QualifiedName & " = @IDEscola"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("Ano", Ano), SQL.Parameter("IDEscola", IDEscola))
        For Each r As DataRow In dt.Rows
            Dim FKFF As Integer = r.Try(D_FonteFinanciamento.Columns.PK_FonteFinanciamento, 0)
            Dim NumFF As String = r.Try(Of String)(D_FonteFinanciamento.Columns.NumFonteFinanciamento, "")
            If FKFF = 0 OrElse L.Exists(Function(x) x.Nome_Rubrica = "Coluna 5" AndAlso x.Nome_FonteFinanc = NumFF) Then Continue For
            L.Add(New DTOBalancete(0, 0, "Coluna 5", DTOBalancete.Tipos.TipoRubrica.Rubrica.Subtitulo, 0, "--", FKFF, NumFF, 0, 0, 0, 0, 0, 0, 0, 0, False, False))
        Next
    End Sub

    ''' <summary>
    ''' Leaves out of the month the rubric lines of payroll sheets that were not paid in it: a sheet
    ''' without a payment date (the caller's test: more than 5 characters), or paid in another month.
    ''' </summary>
    Public Sub ChekRubricasPessoalSemDataPagamento(LFolhas As List(Of DTOFolhaVencimentosDescricao), Mes As Integer)
        For Each Folha In LFolhas
            If Folha.FolhaVencDescr_Rubricas Is Nothing Then Continue For
            If Len(Folha.Data_Pagamento) > 5 AndAlso IsDate(Folha.Data_Pagamento) AndAlso CDate(Folha.Data_Pagamento).Month = Mes Then Continue For
            Folha.FolhaVencDescr_Rubricas.Clear()
        Next
    End Sub

    ''' <summary>
    ''' Adds a rubric line (type Subalinea) on the funding source for each payroll rubric left in the
    ''' paid sheets or paid requests that no line of the sheet took, figured as
    ''' BalanceteServiceNew.InsertLineBalanceteRubricaPessoal_V2 does: requested = paid requests,
    ''' spent = sheet lines plus the discount slips of the rubric (marked as taken).
    ''' </summary>
    Public Sub CheckRubricasFaltamBalancete_Pessoal_APartir2015(FKFF As Integer, FF As String, L As List(Of DTOBalancete), LFolhas As List(Of DTOFolhaVencimentosDescricao), LReq As List(Of DALDTOs.DTORequisicaoFundosRubrica), LGuiasRepSaldos As List(Of DTOGuiaDescSaldos), Ano As Integer)
        Dim Rubricas As New Dictionary(Of String, Integer)
        For Each RF In LReq.Where(Function(x) x.Data_Pagamento <> "" AndAlso x.Sigla_Rubrica <> "")
            If Not Rubricas.ContainsKey(RF.Sigla_Rubrica) Then Rubricas.Add(RF.Sigla_Rubrica, RF.FK_Rubrica)
        Next
        For Each Folha In LFolhas.Where(Function(x) x.FolhaVencDescr_Rubricas IsNot Nothing)
            For Each Z In Folha.FolhaVencDescr_Rubricas.Where(Function(x) x.Rubrica_Material AndAlso x.Sigla_Rubrica <> "")
                If Not Rubricas.ContainsKey(Z.Sigla_Rubrica) Then Rubricas.Add(Z.Sigla_Rubrica, Z.FK_Rubrica)
            Next
        Next

        For Each NomeRubrica As String In Rubricas.Keys
            Dim Nome As String = NomeRubrica
            If L.Exists(Function(x) x.Nome_Rubrica = Nome AndAlso x.Nome_FonteFinanc = FF) Then Continue For
            Dim FKRubrica As Integer = Rubricas.Item(Nome)

            Dim LR = LReq.Where(Function(x) x.Data_Pagamento <> "" AndAlso x.Sigla_Rubrica = Nome).ToList()
            Dim Requisitado_Mes As Double = LR.Sum(Function(x) x.Valor_Total)
            For Each Z In LR
                LReq.Remove(Z)
            Next

            Dim Dispendido_Mes As Double = 0
            For Each Folha In LFolhas.Where(Function(x) x.FolhaVencDescr_Rubricas IsNot Nothing)
                Dim LF = Folha.FolhaVencDescr_Rubricas.Where(Function(x) x.Rubrica_Material AndAlso x.Sigla_Rubrica = Nome).ToList()
                Dispendido_Mes += LF.Sum(Function(x) x.Valor_Total)
                For Each Z In LF
                    Folha.FolhaVencDescr_Rubricas.Remove(Z)
                Next
            Next
            For Each g As DTOGuiaDescSaldos In LGuiasRepSaldos.Where(Function(x) x.Rubrica = Nome AndAlso x.PK_NGuiaDescriminiada >= 0).ToList()
                Dispendido_Mes += g.Saldo
                g.PK_NGuiaDescriminiada *= -999
            Next

            If Requisitado_Mes = 0 AndAlso Dispendido_Mes = 0 Then Continue For
            L.Add(New DTOBalancete(0, FKRubrica, Nome, DTOBalancete.Tipos.TipoRubrica.Rubrica.Subalinea, 0, "--", FKFF, FF, 0, 0, 0, 0,
                                   UtilService.Arredonda(Requisitado_Mes, 2), UtilService.Arredonda(Requisitado_Mes, 2), UtilService.Arredonda(Dispendido_Mes, 2),
                                   UtilService.Arredonda(Requisitado_Mes - Dispendido_Mes, 2), False, False))
        Next
    End Sub

    ''' <summary>
    ''' Adds, with PK_BalanceteDiscriminacao -999999, the lines the previous sheet lacked: requests
    ''' and charges of the year that no line took (subtitle lines keyed as the main loop of
    ''' GenerateBalancete_APartir2023_V2 matches them), the columns 6/7 and the column 5 funding
    ''' sources left over, and a "D. Vencimentos" title line for each funding source with payroll
    ''' slips of the month (filled afterwards by the title-line pass).
    ''' </summary>
    Public Sub CheckRubricasFaltamBalancete_Contabilidade_APartir2017(Ano As Integer, L As List(Of DTOBalancete),
                                                                    LReq As List(Of DALDTOs.DTORequisicaoFundosRubrica), LReqGeradas As List(Of DALDTOs.DTORequisicaoFundosRubrica),
                                                                    LEnc As List(Of DALDTOs.DTORequisicaoFundosRubrica), LEncGeradas As List(Of DALDTOs.DTORequisicaoFundosRubrica),
                                                                    ValoresColunas As Dictionary(Of String, DTOFolhaCofre), ValoresColuna5 As List(Of DTOValoresColunaBalancete),
                                                                    LGuiasRepSaldos As List(Of DTOGuiaDescSaldos),
                                                                    ValorTotalGuias As List(Of Tuple(Of Integer, String, Double)), ValorTotalGuiasPagas As List(Of Tuple(Of Integer, String, Double)))
        Const PKNovaLinha As Integer = -999999

        ' Requests and charges not taken by a line: one new line per rubric, activity and source.
        Dim Faltam = LReq.Where(Function(x) Not LReqGeradas.Contains(x)).Select(Function(x) Tuple.Create(x, True)).Concat(
                     LEnc.Where(Function(x) Not LEncGeradas.Contains(x)).Select(Function(x) Tuple.Create(x, False))).ToList()
        For Each t In Faltam
            Dim row As DALDTOs.DTORequisicaoFundosRubrica = t.Item1
            Dim RubricaNome As String = If(row.Nome_Rubrica.Contains(" "), row.Nome_Rubrica, row.Nome_Rubrica & " " & row.Sub_Alinea)
            Dim dto As DTOBalancete = L.FirstOrDefault(Function(x) x.PK_BalanceteDiscriminacao = PKNovaLinha AndAlso x.FK_Rubrica = row.FK_Rubrica AndAlso x.Nome_Atividade = row.Nome_Atividade AndAlso x.Nome_FonteFinanc = row.Nome_FF)
            If dto Is Nothing Then
                dto = New DTOBalancete(PKNovaLinha, row.FK_Rubrica, RubricaNome, DTOBalancete.Tipos.TipoRubrica.Rubrica.Subtitulo, row.FK_Atividade, row.Nome_Atividade, row.FK_FonteFinanciamento, row.Nome_FF, 0, 0, 0, 0, 0, 0, 0, 0, False, False)
                L.Add(dto)
            End If
            If t.Item2 Then
                dto.Requisitado_Mes = UtilService.Arredonda(dto.Requisitado_Mes + row.Valor_Rubrica, 2)
                dto.Total_Mes = dto.Requisitado_Mes
            Else
                dto.Dispendido_Mes = UtilService.Arredonda(dto.Dispendido_Mes + row.Valor_Rubrica, 2)
            End If
            dto.Saldo_Transitar = UtilService.Arredonda(dto.Total_Mes - dto.Dispendido_Mes, 2)
        Next

        ' Columns 6 and 7 the previous sheet had no line for (the loop removes those it used).
        For Each Coluna As String In ValoresColunas.Keys
            Dim v As DTOFolhaCofre = ValoresColunas.Item(Coluna)
            If v Is Nothing OrElse (v.Escola_Credito = 0 AndAlso v.Escola_Debito = 0) Then Continue For
            If L.Exists(Function(x) x.Nome_Rubrica = Coluna) Then Continue For
            L.Add(New DTOBalancete(PKNovaLinha, 0, Coluna, DTOBalancete.Tipos.TipoRubrica.Rubrica.Subtitulo, 0, "--", 0, "--", 0, 0, 0, 0,
                                   v.Escola_Credito, v.Escola_Credito, v.Escola_Debito, UtilService.Arredonda(v.Escola_Credito - v.Escola_Debito, 2), False, False))
        Next

        ' Column 5 funding sources with movement and no "Coluna 5" line.
        For Each v In ValoresColuna5
            Dim c5 As DTOValoresColunaBalancete = v
            If L.Exists(Function(x) x.Nome_Rubrica = "Coluna 5" AndAlso x.FK_FonteFinanciamento = c5.Fk_FonteFianciamento) Then Continue For
            L.Add(New DTOBalancete(PKNovaLinha, 0, "Coluna 5", DTOBalancete.Tipos.TipoRubrica.Rubrica.Subtitulo, 0, "--", c5.Fk_FonteFianciamento, c5.FonteFinanciamento, 0, 0, 0, 0,
                                   c5.Requisitado, c5.Requisitado, c5.Dispendido, UtilService.Arredonda(c5.Requisitado - c5.Dispendido, 2), False, False))
        Next

        ' A title line for each funding source with slips of the month (Item1 key, Item2 number).
        For Each t In ValorTotalGuias.Concat(ValorTotalGuiasPagas)
            Dim g As Tuple(Of Integer, String, Double) = t
            If g.Item1 = 0 OrElse g.Item3 = 0 Then Continue For
            If L.Exists(Function(x) x.Tipo_Rubrica = DTOBalancete.Tipos.TipoRubrica.Rubrica.Titulo AndAlso x.FK_FonteFinanciamento = g.Item1) Then Continue For
            L.Add(New DTOBalancete(PKNovaLinha, 0, "D. Vencimentos", DTOBalancete.Tipos.TipoRubrica.Rubrica.Titulo, 0, "--", g.Item1, g.Item2, 0, 0, 0, 0, 0, 0, 0, 0, False, False))
        Next
    End Sub

    ''' <summary>
    ''' Books the discount/refund slips no line took (key not negated, balance not zero) on the line
    ''' of their rubric, activity and source, matched as the main loop matches them, or on a new
    ''' subtitle line (PK -999999) when there is none; each slip is then marked as taken.
    ''' </summary>
    Public Sub CheckRubricasFaltamBalancete_Contabilidade_GuiasRepSaldos(Ano As Integer, L As List(Of DTOBalancete), LGuiasRepSaldos As List(Of DTOGuiaDescSaldos))
        For Each g As DTOGuiaDescSaldos In LGuiasRepSaldos.Where(Function(x) x.PK_NGuiaDescriminiada >= 0 AndAlso x.Saldo <> 0).ToList()
            Dim guia As DTOGuiaDescSaldos = g
            Dim dto As DTOBalancete = L.FirstOrDefault(Function(x)
                                                           Dim Rubrica As String = guia.Rubrica
                                                           If Trim(Rubrica).Length = 8 And Trim(x.Nome_Rubrica).Length > 8 Then Rubrica = Rubrica & " 00"
                                                           Return Rubrica.Replace(" ", "") = x.Nome_Rubrica.Replace(" ", "") AndAlso x.Nome_Atividade = guia.Actividade AndAlso x.Nome_FonteFinanc = guia.Num_FF
                                                       End Function)
            If dto Is Nothing Then
                dto = New DTOBalancete(-999999, guia.FK_Rubrica, guia.Rubrica, DTOBalancete.Tipos.TipoRubrica.Rubrica.Subtitulo, guia.FK_Atividade, guia.Actividade, guia.FK_FonteFinanc, guia.Num_FF, 0, 0, 0, 0, 0, 0, 0, 0, False, False)
                L.Add(dto)
            End If
            dto.Dispendido_Mes = UtilService.Arredonda(dto.Dispendido_Mes + guia.Saldo, 2)
            dto.Saldo_Transitar = UtilService.Arredonda(dto.Total_Mes - dto.Dispendido_Mes, 2)
            guia.PK_NGuiaDescriminiada *= -999
        Next
    End Sub

    ''' <summary>
    ''' Merges the lines of one Tipo_Rubrica that share rubric name (spaces ignored), activity and
    ''' funding source into the first of them, summing every figure.
    ''' </summary>
    Public Sub JuntaRubricasBalancete(L As List(Of DTOBalancete), TipoRubrica As Integer, Ano As Integer)
        JuntaLinhas(L, L.Where(Function(x) x.Tipo_Rubrica = TipoRubrica).GroupBy(Function(x) x.Nome_Rubrica.Replace(" ", "") & "##" & x.Nome_Atividade & "##" & x.Nome_FonteFinanc))
    End Sub

    ''' <summary>
    ''' Merges the lines that share FK_Rubrica (not 0), type, activity and funding source into the
    ''' first of them, summing every figure ("junta todas as classificações numa só").
    ''' </summary>
    Public Sub JuntaRubricasBalancetePorFKRubrica(L As List(Of DTOBalancete))
        JuntaLinhas(L, L.Where(Function(x) x.FK_Rubrica <> 0).GroupBy(Function(x) x.FK_Rubrica & "##" & x.Tipo_Rubrica & "##" & x.FK_Atividade & "##" & x.FK_FonteFinanciamento))
    End Sub

    Private Shared Sub JuntaLinhas(L As List(Of DTOBalancete), Grupos As IEnumerable(Of IGrouping(Of String, DTOBalancete)))
        For Each Grupo In Grupos.Where(Function(x) x.Count > 1).ToList()
            Dim Primeira As DTOBalancete = Grupo.First()
            For Each Linha In Grupo.Skip(1).ToList()
                Primeira.Saldo_AnoAnterior = UtilService.Arredonda(Primeira.Saldo_AnoAnterior + Linha.Saldo_AnoAnterior, 2)
                Primeira.Requisitado_Acumulado = UtilService.Arredonda(Primeira.Requisitado_Acumulado + Linha.Requisitado_Acumulado, 2)
                Primeira.Dispendido_Acumulado = UtilService.Arredonda(Primeira.Dispendido_Acumulado + Linha.Dispendido_Acumulado, 2)
                Primeira.Saldo_Inicial = UtilService.Arredonda(Primeira.Saldo_Inicial + Linha.Saldo_Inicial, 2)
                Primeira.Requisitado_Mes = UtilService.Arredonda(Primeira.Requisitado_Mes + Linha.Requisitado_Mes, 2)
                Primeira.Total_Mes = UtilService.Arredonda(Primeira.Total_Mes + Linha.Total_Mes, 2)
                Primeira.Dispendido_Mes = UtilService.Arredonda(Primeira.Dispendido_Mes + Linha.Dispendido_Mes, 2)
                Primeira.Saldo_Transitar = UtilService.Arredonda(Primeira.Saldo_Transitar + Linha.Saldo_Transitar, 2)
                L.Remove(Linha)
            Next
        Next
    End Sub

    ''' <summary>
    ''' January, base (2017) measure of CheckRubricasPassamFF121_095/_096: each "Coluna 6" line of
    ''' FF 123 or 129 moves its prior-year balance to FF 121, a copy keeps the month's figures on
    ''' the old source, and the slips left are then charged to the FF 121/123/129 lines.
    ''' </summary>
    Public Sub CheckRubricasPassamFF121_2017(Ano As Integer, Ldto As List(Of DTOBalancete), LGuiasRepSaldos As List(Of DTOGuiaDescSaldos))
        Dim svcT As New TabelasService
        Dim Fonte123 = svcT.GetPKFonteFinanciamentoPeloNumero(Ano, FFService.GetFF_123(Ano, ""))
        Dim Fonte129 = svcT.GetPKFonteFinanciamentoPeloNumero(Ano, FFService.GetFF_129(Ano, ""))
        Dim Fonte121 = svcT.GetPKFonteFinanciamentoPeloNumero(Ano, FFService.GetFF_121(Ano, ""))
        If Fonte121 = 0 Then Exit Sub

        Dim LSaldosFF121 As New List(Of DTOBalancete)
        For Each RubSaldos In Ldto.Where(Function(x) x.Nome_Rubrica = "Coluna 6" AndAlso x.FK_FonteFinanciamento <> 0 AndAlso (x.FK_FonteFinanciamento = Fonte123 OrElse x.FK_FonteFinanciamento = Fonte129))
            LSaldosFF121.Add(New DTOBalancete(0, RubSaldos.FK_Rubrica, RubSaldos.Nome_Rubrica, RubSaldos.Tipo_Rubrica, RubSaldos.FK_Atividade, RubSaldos.Nome_Atividade, RubSaldos.FK_FonteFinanciamento, RubSaldos.Nome_FonteFinanc, 0, 0, 0, 0, RubSaldos.Requisitado_Mes, RubSaldos.Requisitado_Mes, RubSaldos.Dispendido_Mes, UtilService.Arredonda(RubSaldos.Requisitado_Mes - RubSaldos.Dispendido_Mes, 2), False, False))
            RubSaldos.FK_FonteFinanciamento = Fonte121
            RubSaldos.Nome_FonteFinanc = FFService.GetFF_121(Ano, "")
            RubSaldos.Requisitado_Mes = 0
            RubSaldos.Total_Mes = RubSaldos.Saldo_AnoAnterior
            RubSaldos.Dispendido_Mes = 0
            RubSaldos.Saldo_Transitar = RubSaldos.Saldo_AnoAnterior
        Next
        If LSaldosFF121.Count = 0 Then Exit Sub

        For Each rubacusa In Ldto.Where(Function(x) x.FK_FonteFinanciamento = Fonte121 OrElse x.FK_FonteFinanciamento = Fonte123 OrElse x.FK_FonteFinanciamento = Fonte129).ToList()
            For Each Guia In LGuiasRepSaldos.Where(Function(x) x.PK_NGuiaDescriminiada > -999)
                Dim Rubrica = Guia.Rubrica
                If Trim(Rubrica).Length = 8 And Trim(rubacusa.Nome_Rubrica).Length > 8 Then Rubrica = Rubrica & " 00"
                If Rubrica = rubacusa.Nome_Rubrica AndAlso Guia.Actividade = rubacusa.Nome_Atividade AndAlso Guia.Num_FF = rubacusa.Nome_FonteFinanc AndAlso Guia.Saldo <> 0 Then
                    rubacusa.Dispendido_Mes += Guia.Saldo
                    rubacusa.Saldo_Transitar = UtilService.Arredonda(rubacusa.Saldo_Inicial - rubacusa.Dispendido_Mes, 2)
                    Guia.PK_NGuiaDescriminiada *= -999
                End If
            Next
        Next
        Ldto.AddRange(LSaldosFF121)
    End Sub

End Class
End Namespace
