Imports System.Data.SqlClient
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers
'Classe que trata do acesso à DB como parte da atualização a efetuar de uma determinada versão para outra versão superior

Namespace DAL
Partial Public Class ActualizacoesFuncoes

#Region "Update 2014.14 (Actualização em Janeiro de 2014)"
    ''' <summary>
    ''' Esta função apaga as contas de gerencia da DB com datas erradas no ano económico a que se refere
    ''' </summary>
    ''' <param name="Ano">
    ''' Ano correspondente ao Ano Económico a considerar na atualização
    ''' </param>
    Public Shared Sub ApagaContaGerenciaDatasErradas(ByVal Ano As Integer)
        Dim SQLString As String = ""
        Dim ds As New DataSet
        Dim PK_ContaGerencia As Integer

        ' A conta counts as misdated when it belongs to the economic year Ano but its DataInicio
        ' falls in Ano - 1.
        SQLString = "SELECT M_ContaGerencia.PK_ContaGerencia "
        SQLString += "FROM M_ContaGerencia INNER JOIN D_AnoEconomico ON M_ContaGerencia.FK_AnoEconomico = D_AnoEconomico.PK_AnoEconomico "
        SQLString += "WHERE (D_AnoEconomico.Ano = " & CStr(Ano) & ") AND (YEAR(M_ContaGerencia.DataInicio) = " & CStr(Ano - 1) & ") "
        SQLString += "GROUP BY M_ContaGerencia.PK_ContaGerencia"
        ds = GetDataSet(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQLString)

        ' Rows.Count <> Nothing compares with 0, so Rows(0) is read only when the query returned
        ' at least one row.
        If ds.Tables(0).Rows.Count <> Nothing AndAlso ds.Tables(0).Rows(0)(0) IsNot DBNull.Value Then PK_ContaGerencia = CInt(ds.Tables(0).Rows(0)(0))

        ' A key of 0, which is also the value when no row came back, ends the routine without
        ' deleting.
        If PK_ContaGerencia = Nothing Then Exit Sub

        ' Every key from the query is deleted when several contas de gerência match.
        For Each RowData As DataRow In ds.Tables(0).Rows
            PK_ContaGerencia = DataRows.Try(RowData, "PK_ContaGerencia", 0)
            If PK_ContaGerencia = Nothing Then Continue For
            SQLString = "DELETE FROM M_ContaGerencia WHERE (PK_ContaGerencia = " & CStr(PK_ContaGerencia) & ") "
            ExecuteSQL(Contabilidade, SQLString)
        Next
    End Sub

    ''' <summary>
    ''' Esta função corrige os valores de saldo do ano anterior e de diferença a acertar (UPDATE 2014.14)
    ''' </summary>
    Public Shared Sub CorrigeContaGerenciaSase_2012()
        Dim SQLString As String = ""

        ' SQL Server reads every right-hand side before assigning, so ValorDebito gets the old
        ' SaldoAnoAnterior even though the same statement zeroes it. A second run copies that zero
        ' over ValorDebito, so this must run only once.
        SQLString = "update M_ContaGerenciaSASE set M_ContaGerenciaSASE.ValorDebito = M_ContaGerenciaSASE.SaldoAnoAnterior, M_ContaGerenciaSASE.SaldoAnoAnterior = 0 "
        SQLString += "FROM M_ContaGerenciaSASE INNER JOIN M_ContaGerencia ON M_ContaGerenciaSASE.FK_ContaGerencia = M_ContaGerencia.PK_ContaGerencia INNER JOIN D_AnoEconomico ON M_ContaGerencia.FK_AnoEconomico = D_AnoEconomico.PK_AnoEconomico "
        SQLString += "WHERE (D_AnoEconomico.Ano = 2012) and (TipoRegisto = 1) "
        ExecuteSQL(Contabilidade, SQLString)

        ' The same move is made for TipoRegisto 4, from ValorSaldo to ValorCredito, and is equally
        ' not repeatable.
        SQLString = "update M_ContaGerenciaSASE set M_ContaGerenciaSASE.ValorCredito = M_ContaGerenciaSASE.ValorSaldo, M_ContaGerenciaSASE.ValorSaldo = 0 "
        SQLString += "FROM M_ContaGerenciaSASE INNER JOIN M_ContaGerencia ON M_ContaGerenciaSASE.FK_ContaGerencia = M_ContaGerencia.PK_ContaGerencia INNER JOIN D_AnoEconomico ON M_ContaGerencia.FK_AnoEconomico = D_AnoEconomico.PK_AnoEconomico "
        SQLString += "WHERE (D_AnoEconomico.Ano = 2012) and (TipoRegisto = 4) "
        ExecuteSQL(Contabilidade, SQLString)
    End Sub

    ''' <summary>
    ''' Esta função coloca o número de registo nas linhas de todos os balancetes auxiliares
    ''' </summary>
    Public Shared Sub ColocaValorNumeroRegistoBalancetAuxiliar()
        Dim SQLString As String = ""
        Dim ds As New DataSet
        Dim Ds2 As New DataSet

        ' Numbering restarts for each balancete auxiliar.
        SQLString = "SELECT DISTINCT FK_BalanceteAuxiliar FROM M_BalanceteAuxiliarMovimento"
        ds = GetDataSet(Contabilidade, SQLString)

        For Each RowData2 As DataRow In ds.Tables(0).Rows
            ' Lines come in Data order. Lines with equal Data have no fixed order, so their
            ' numbers can differ between runs.
            SQLString = "SELECT PK_BalanceteAuxiliarMovimento FROM M_BalanceteAuxiliarMovimento WHERE FK_BalanceteAuxiliar = " & CInt(RowData2("FK_BalanceteAuxiliar")) & " ORDER BY Data"
            Ds2 = GetDataSet(Contabilidade, SQLString)
            ' Numbers start at 0: three lines get 0, 1 and 2.
            Dim Contador As Integer = 0
            For Each RowData As DataRow In Ds2.Tables(0).Rows
                SQLString = "UPDATE M_BalanceteAuxiliarMovimento SET NumeroRegisto = " & Contador & " WHERE PK_BalanceteAuxiliarMovimento = " & CInt(RowData("PK_BalanceteAuxiliarMovimento")) & " "
                ExecuteSQL(Contabilidade, SQLString)
                Contador += 1
            Next
        Next
    End Sub

    ''' <summary>
    ''' Esta função coloca os membros da comissão do último Balancetre de Verificação feito em todas as actas (se existir alguma acta)
    ''' </summary>
    Public Shared Sub ColocaMembrosdaAta()
        Dim SQLString As String = ""
        Dim ds As New DataSet()

        Dim NomeOrgaoGestao As String = ""
        Dim NomeServicosAdm As String = ""
        Dim Tesoureiro As String = ""

        ' The names come from the school record, and only the first row of D_Escola is used.
        SQLString = "SELECT NomeOrgaoGestao, NomeServicosAdm,  Tesoureiro FROM D_Escola"
        ds = GetDataSet(Contabilidade, SQLString)

        ' With no school row the three names stay empty, and every acta is then set to empty
        ' names.
        If ds.Tables(0).Rows.Count <> Nothing Then
            If ds.Tables(0).Rows(0)(0) IsNot DBNull.Value Then NomeOrgaoGestao = CStr(ds.Tables(0).Rows(0)(0))
            If ds.Tables(0).Rows(0)(1) IsNot DBNull.Value Then NomeServicosAdm = CStr(ds.Tables(0).Rows(0)(1))
            If ds.Tables(0).Rows(0)(2) IsNot DBNull.Value Then Tesoureiro = CStr(ds.Tables(0).Rows(0)(2))
        End If

        ' There is no WHERE, so every acta is overwritten. Apostrophes are removed rather than
        ' doubled, so "O'Neil" is stored as "ONeil".
        SQLString = "UPDATE M_BalanceteAta SET Presidente = '" & Replace(NomeOrgaoGestao, "'", "") & "', VicePresidente = '" & Replace(NomeServicosAdm, "'", "") & "', Secretario = '" & Replace(Tesoureiro, "'", "") & "'"
        ExecuteSQL(Contabilidade, SQLString)

    End Sub

#End Region

#Region "Update 2015.2 - Actualização de 20/02/2015"
    Public Shared Sub CriaCodigosFornecedores()
        Dim SQLString As String = ""
        Dim ds As New DataSet
        Dim Cont As Integer = 1 'Contador dos fornecedores

        ' Suppliers with CodigoInterno -1 or -2 get no code. The rest are numbered 1, 2, 3… in
        ' name order, so rerunning after a new supplier is added shifts the codes of every
        ' supplier after it.
        SQLString = "SELECT PK_Fornecedor FROM F_Fornecedor WHERE (CodigoInterno NOT IN (- 1, - 2)) ORDER BY Nome"
        ds = GetDataSet(Contabilidade, SQLString)

        For Each Row As DataRow In ds.Tables(0).Rows
            ' The code is written as text, for example '12'.
            SQLString = "UPDATE F_Fornecedor SET CodigoFornecedor = '" & Cont & "' WHERE (PK_Fornecedor = " & DataRows.Try(Row, "PK_Fornecedor", 0) & ")"
            ExecuteSQL(Contabilidade, SQLString)
            Cont += 1
        Next
    End Sub

#Region "152 - Consignações"
    ''' <summary>
    ''' Esta função Atualiza uma rubrica de receita do Estado (UPDATE 2014.17)
    ''' </summary>
    ''' <param name="ModificadoPor">
    ''' Login do utilizador que efetua a atualização
    ''' </param>
    Public Shared Sub UpdateRubricasReceitaEstado_2014(ByVal ModificadoPor As String)
        Dim SQLString As String = ""

        'Update da Conta 04.11
        SQLString = "UPDATE D_ReceitasEstado SET Rubrica = LEFT(Rubrica, LEN(Rubrica) - 3) + '.12', ModifiedOn = GETDATE(), ModifiedBy = '" & Replace(ModificadoPor, "'", "''") & "' WHERE (AnoEconomico = 2014) AND (RIGHT(Rubrica, 3) = '.11') "
        ' Only a final ".11" becomes ".12": "06.05.01.01.11" becomes "06.05.01.01.12", and a ".11"
        ' elsewhere in the heading stays. It applies to every 2014 heading.
        ExecuteSQL(Contabilidade, SQLString)
    End Sub

    ''' <summary>
    ''' Esta função Atualiza uma rubrica de receita do Estado (UPDATE 2014.17)
    ''' </summary>
    ''' <param name="ModificadoPor">
    ''' Login do utilizador que efetua a atualização
    ''' </param>
    Public Shared Sub UpdateRubricasReceitaEstado_2016(ByVal ModificadoPor As String)
        Dim SQLString As String = ""

        'Update da Conta 06.06.01.01.12 para 06.06.01.01.10
        SQLString = "UPDATE D_ReceitasEstado SET Rubrica = LEFT(Rubrica, LEN(Rubrica) - 3) + '.10', ModifiedOn = GETDATE(), ModifiedBy = '" & Replace(ModificadoPor, "'", "''") & "' WHERE (AnoEconomico >= 2016) AND (RIGHT(Rubrica, 3) = '.12') "
        ' Only a final ".12" becomes ".10", for example "06.06.01.01.12" to "06.06.01.01.10"; a
        ' ".12" elsewhere in the heading stays. This applies to 2016 and later years.
        ExecuteSQL(Contabilidade, SQLString)

        ' Unlike the previous statement, uncollected revenue is renamed only for 2016.
        SQLString = "UPDATE M_ReceitasNaoCobradas SET ClassificacaoReceita = LEFT(ClassificacaoReceita, LEN(ClassificacaoReceita) - 3) + '.10', ModifiedOn = GETDATE(), ModifiedBy = '" & Replace(ModificadoPor, "'", "''") & "' WHERE (AnoEconomico = 2016) AND (RIGHT(ClassificacaoReceita, 3) = '.12') "
        ExecuteSQL(Contabilidade, SQLString)

        SQLString = "SELECT D_ReceitasEstado.PK_ReceitaEstado "
        SQLString += "FROM D_ReceitasEstado INNER JOIN D_FonteFinanciamento ON D_ReceitasEstado.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento "
        ' The fonte number from GetFF_119 is placed in the SQL without quotes.
        SQLString += "WHERE (D_FonteFinanciamento.NumFonteFinanciamento = " & FFService.GetFF_119(2016, "") & ") AND (D_FonteFinanciamento.AnoEconomico = 2016) "
        Dim ds = GetDataSet(Contabilidade, SQLString)

        Dim flag As Boolean = False
        For Each rowdata2 As DataRow In ds.Tables(0).Rows
            Dim PK_ReceitaEstado As Integer = DataRows.Try(rowdata2, "PK_ReceitaEstado", 0)
            flag = True
            ' The budget headings that point to the receita are deleted before the receita itself,
            ' so no row is left referring to a removed key.
            SQLString = "DELETE FROM D_RubricasOrcamentais WHERE FK_ReceitaEstado = " & PK_ReceitaEstado & " "
            ExecuteSQL(Contabilidade, SQLString)
            SQLString = "DELETE FROM D_ReceitasEstado WHERE PK_ReceitaEstado = " & PK_ReceitaEstado & " "
            ExecuteSQL(Contabilidade, SQLString)
        Next

        ' The replacement heading is created only when at least one heading was removed, so a
        ' database without FF 119 headings for 2016 gets none.
        If flag Then CriaNovaRubricaReceitaEstado("119", 5, "06.06.04.01.10", "Outras transferências - Segurança Social", "Outras SS", 2016, "")
    End Sub

    ''' <summary>
    ''' Esta função Atualiza uma rubrica de receita do Estado (UPDATE 2014.17)
    ''' </summary>
    ''' <param name="ModificadoPor">
    ''' Login do utilizador que efetua a atualização
    ''' </param>
    Public Shared Sub UpdateRubricasReceitaEstado_2016_V2(ByVal ModificadoPor As String)
        Dim SQLString As String = ""

        SQLString = "SELECT D_ReceitasEstado.AnoEconomico "
        SQLString += "FROM D_ReceitasEstado INNER JOIN D_FonteFinanciamento ON D_ReceitasEstado.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento "
        SQLString += "WHERE (D_FonteFinanciamento.NumFonteFinanciamento = 123) AND (D_ReceitasEstado.AnoEconomico >= 2016) "
        Dim ds = GetDataSet(Contabilidade, SQLString)

        ' There is one call per matching heading, not per year, so a year with several FF 123
        ' headings gets the two headings requested several times.
        For Each rowdata2 As DataRow In ds.Tables(0).Rows
            Dim Anoeconomico As Integer = DataRows.Try(rowdata2, "AnoEconomico", 0)
            CriaNovaRubricaReceitaEstado("123", 5, "07.01.07.01.10", "Produtos Alimentares e Bebidas (Bufete)", "PAB-Bufete", Anoeconomico, "")
            CriaNovaRubricaReceitaEstado("123", 5, "07.01.08.01.10", "Vendas Bens / Mercadorias (Papelaria)", "VBM-Papelaria", Anoeconomico, "")
        Next
    End Sub

    Public Shared Sub UpdateRubricasReceitaEstado_2016_V3(ByVal ModificadoPor As String)
        Dim SQLString As String = ""
        Dim ds As New DataSet

        SQLString = "SELECT PK_ReceitaEstado "
        SQLString += " FROM D_ReceitasEstado "
        SQLString += "WHERE (AnoEconomico >= 2016) AND (Rubrica = '06.03.01.01.10') "
        SQLString += "GROUP BY PK_ReceitaEstado "

        ds = GetDataSet(Contabilidade, SQLString)
        ' Existing 06.03.01.01.10 headings are renamed first, and then the heading is requested
        ' again for every FF 119 year.
        For Each rowdata As DataRow In ds.Tables(0).Rows
            Dim PK_ReceitasEstado As Integer = DataRows.Try(rowdata, "PK_ReceitaEstado", 0)
            ' A key read as 0 is skipped so that no update targets PK 0.
            If PK_ReceitasEstado = Nothing Then Continue For

            SQLString = "UPDATE D_ReceitasEstado SET Designacao = 'Administração Central DGESTE', Abreviatura = 'AC DGESTE' WHERE (PK_ReceitaEstado = " & PK_ReceitasEstado & ") "
            ExecuteSQL(Contabilidade, SQLString)
            SQLString = "UPDATE D_RubricasOrcamentais SET Descricao = 'AC DGESTE' WHERE (FK_ReceitaEstado = " & PK_ReceitasEstado & ") "
            ExecuteSQL(Contabilidade, SQLString)
        Next

        SQLString = "SELECT D_ReceitasEstado.AnoEconomico "
        SQLString += "FROM D_ReceitasEstado INNER JOIN D_FonteFinanciamento ON D_ReceitasEstado.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento "
        SQLString += "WHERE (D_FonteFinanciamento.NumFonteFinanciamento = " & FFService.GetFF_119(2016, "") & ") AND (D_ReceitasEstado.AnoEconomico >= 2016) "
        ds = GetDataSet(Contabilidade, SQLString)

        ' There is one call per FF 119 heading row, so a year can receive repeated calls.
        For Each rowdata2 As DataRow In ds.Tables(0).Rows
            Dim Anoeconomico As Integer = DataRows.Try(rowdata2, "AnoEconomico", 0)
            CriaNovaRubricaReceitaEstado("119", 5, "06.03.01.01.10", "Administração Central DGESTE", "AC DGESTE", Anoeconomico, "")
        Next
    End Sub

    Public Shared Sub UpdateAbreviaturaRubricasReceitaEstado(ByVal Classificacao As String, ByVal FonteFinanciamento As String, ByVal Abreviatura As String, ByVal AnoEconomico As Integer, ByVal Modified As String)
        Dim ds As New DataSet
        Dim SQLString As String = ""
        Dim PK_FonteFinanciamento As Integer

        'Recebe a PK da FF
        SQLString = "SELECT PK_FonteFinanciamento FROM D_FonteFinanciamento WHERE (AnoEconomico = " & AnoEconomico & ") AND (NumFonteFinanciamento = '" & Replace(FonteFinanciamento, "'", "''") & "') GROUP BY PK_FonteFinanciamento"

        ' The fonte is looked up by number within the given year, and only the first key is used.
        ds = GetDataSet(Contabilidade, SQLString)

        If ds.Tables(0).Rows.Count <> Nothing AndAlso ds.Tables(0).Rows(0)(0) IsNot DBNull.Value Then PK_FonteFinanciamento = CInt(ds.Tables(0).Rows(0)(0))
        ' A fonte that is missing or has key 0 leaves everything unchanged.
        If PK_FonteFinanciamento = Nothing Then Exit Sub

        'Atualiza a abreviatura se estiver vazia
        SQLString = "UPDATE D_ReceitasEstado SET Abreviatura = '" & Replace(Abreviatura, "'", "''") & "', ModifiedOn = GETDATE(), ModifiedBy = '" & Replace(Modified, "'", "''") & "' WHERE (FK_FonteFinanciamento = " & PK_FonteFinanciamento & ") AND (AnoEconomico = " & AnoEconomico & ") AND (Abreviatura = '') AND (Rubrica = '" & Replace(Classificacao, "'", "''") & "') "
        ' Only headings whose Abreviatura is exactly '' are filled in. Rows where it is NULL do
        ' not match and are left as they are.
        ExecuteSQL(Contabilidade, SQLString)
    End Sub
#End Region


#Region "Update rubricas Receita do Estado"
    ''' <summary>
    ''' Esta função Atualiza uma rubrica de receita do Estado (UPDATE 2014.17)
    ''' </summary>
    ''' <param name="RubricaNova">
    ''' Nova rubrica a inserir.
    ''' </param>
    ''' <param name="DescricaoNova">
    ''' Nova descrição da rubrica a inserir.
    ''' </param>
    ''' <param name="RubricaAntiga">
    ''' Rubrica antiga a fazer update
    ''' </param>
    ''' <param name="AnoEconomico">
    ''' Ano económico a atualizar
    ''' </param>
    ''' <param name="Modified">
    ''' Login do utilizador que efetua a atualização
    ''' </param>
    Public Shared Sub UpdateRubricaDescricaoReceitaEstado(ByVal RubricaNova As String, ByVal DescricaoNova As String, ByVal RubricaAntiga As String, ByVal AnoEconomico As Integer, ByVal Modified As String)
        Dim SQLString As String = ""

        ' Every heading with the old code in AnoEconomico or any later year is renamed, not just
        ' that one year.
        SQLString = "UPDATE D_ReceitasEstado SET Rubrica = '" & Replace(RubricaNova, "'", "''") & "', Designacao = '" & Replace(DescricaoNova, "'", "''") & "', ModifiedOn = GETDATE(), ModifiedBy = '" & Replace(Modified, "'", "''") & "' WHERE (Rubrica = '" & Replace(RubricaAntiga, "'", "''") & "') AND (AnoEconomico >= " & AnoEconomico & ") "
        ExecuteSQL(Contabilidade, SQLString)
    End Sub

    ''' <summary>
    ''' Esta função Atualiza a fonte de financiamento de uma Rubrica de receita do Estado (UPDATE 2014.17)
    ''' </summary>
    ''' <param name="Rubrica">
    ''' Rubrica a atualizar a FF
    ''' </param>
    ''' <param name="FF">
    ''' FF a colocar na rubrica
    ''' </param>
    ''' <remarks>
    ''' Não é preciso indicar o modificador porque está estipulado aqui
    ''' </remarks>
    Public Shared Sub UpdateFFRubricaReceitaEstado(ByVal Rubrica As String, ByVal FF As String, ByVal Ano As Integer)
        Dim SQLString As String = ""

        Dim PK_FF As Integer = GetPKFonteFinanciamento(FF, Ano)

        ' A key of 0 means the fonte was not found for Ano, and nothing is changed.
        If PK_FF = Nothing Then Exit Sub

        ' ModifiedBy is a fixed label, which is why the caller passes no user.
        SQLString = "UPDATE D_ReceitasEstado SET FK_FonteFinanciamento = " & PK_FF & ", ModifiedOn = GETDATE(), ModifiedBy = 'INOVAR ATUALIZACAO 2012.51' WHERE (AnoEconomico = " & Ano & ") AND (Rubrica = '" & Replace(Rubrica, "'", "''") & "') "
        ExecuteSQL(Contabilidade, SQLString)
    End Sub
#End Region

    'Passa a guia da FF 129 para a FF 123 - Janeiro de 2014
    Public Shared Sub PassaFF129Para123GuiasJaneiro2014()
        Dim SQLString As String = ""
        ' FF123Guias holds the key from GetFF_129 and FF129Guias holds the one from GetFF_123.
        ' Guides are moved from the first key to the second.
        Dim FF123Guias As Integer = GetPKFonteFinanciamento(FFService.GetFF_129(2014, ""), 2014)
        Dim FF129Guias As Integer = GetPKFonteFinanciamento(FFService.GetFF_123(2014, ""), 2014)

        ' Or evaluates both sides, which is harmless here because both are plain integers. A zero
        ' key on either side stops the move.
        If FF123Guias = Nothing Or FF129Guias = Nothing Then Exit Sub

        SQLString = "SELECT PK_GuiaCompRec FROM G_GuiaCompRec "
        ' Only 2014 guides dated in January of 2014 are moved.
        SQLString += "WHERE (FK_FonteFinanciamento = " & FF123Guias & ") AND (AnoEconomico = 2014) AND (YEAR(DataGuia) = 2014) AND (MONTH(DataGuia) = 1) "
        SQLString += "GROUP BY PK_GuiaCompRec"

        Dim ds = GetDataSet(Contabilidade, SQLString)

        For Each RowData As DataRow In ds.Tables(0).Rows
            SQLString = "UPDATE G_GuiaCompRec SET FK_FonteFinanciamento = " & FF129Guias & " WHERE (PK_GuiaCompRec = " & DataRows.Try(RowData, "PK_GuiaCompRec", 0) & ")"
            ExecuteSQL(Contabilidade, SQLString)
        Next

    End Sub

    ''' <summary>
    ''' Esta função corrige os Códigos das Rubricas de Pessoal em Orçamento da Despesa em Conta Gerencia de 2013 (UPDATE 2014.18)
    ''' </summary>
    Public Shared Sub CorrigeRubricasPessoalContaGerencia2013()
        Dim SQLString As String = ""
        Dim ds As New DataSet
        Dim PK_ContaGerencia As Integer

        SQLString = "SELECT M_ContaGerencia.PK_ContaGerencia "
        SQLString += "FROM M_ContaGerencia INNER JOIN D_AnoEconomico ON M_ContaGerencia.FK_AnoEconomico = D_AnoEconomico.PK_AnoEconomico "
        SQLString += "WHERE (D_AnoEconomico.Ano = 2013) "
        SQLString += "GROUP BY M_ContaGerencia.PK_ContaGerencia"
        ds = GetDataSet(Contabilidade, SQLString)

        For Each RowData2 As DataRow In ds.Tables(0).Rows
            ' A key read as 0 is skipped.
            PK_ContaGerencia = DataRows.Try(RowData2, "PK_ContaGerencia", 0)
            If PK_ContaGerencia = Nothing Then Continue For


            ' All twelve renames go in one batch per conta de gerência. No new code matches any
            ' old code, so the statement order does not matter and a rerun finds nothing left to
            ' change.
            SQLString = "UPDATE M_ContaGerenciaOrcamentoEstado SET CodigoRegisto = '010115 A0B0', DescricaoRegisto = 'Remunerações por Doença' WHERE (FK_ContaGerencia = " & PK_ContaGerencia & ") AND (CodigoRegisto = '010310 D0B0'); "
            SQLString += "UPDATE M_ContaGerenciaOrcamentoEstado SET CodigoRegisto = '010115 A0B9', DescricaoRegisto = 'Remunerações por Doença (Anos Anteriores)' WHERE (FK_ContaGerencia = " & PK_ContaGerencia & ") AND (CodigoRegisto = '010310 D0B9'); "
            SQLString += "UPDATE M_ContaGerenciaOrcamentoEstado SET CodigoRegisto = '010115 A0A0', DescricaoRegisto = 'Remunerações por Doença' WHERE (FK_ContaGerencia = " & PK_ContaGerencia & ") AND (CodigoRegisto = '010310 D0A0'); "
            SQLString += "UPDATE M_ContaGerenciaOrcamentoEstado SET CodigoRegisto = '010115 A0A9', DescricaoRegisto = 'Remunerações por Doença (Anos Anteriores)' WHERE (FK_ContaGerencia = " & PK_ContaGerencia & ") AND (CodigoRegisto = '010310 D0A9'); "
            SQLString += "UPDATE M_ContaGerenciaOrcamentoEstado SET CodigoRegisto = '010114 A0B0', DescricaoRegisto = 'Subsídios de Férias e/ou de Natal' WHERE (FK_ContaGerencia = " & PK_ContaGerencia & ") AND (CodigoRegisto = '010114 SNB0'); "
            SQLString += "UPDATE M_ContaGerenciaOrcamentoEstado SET CodigoRegisto = '010114 A0B9', DescricaoRegisto = 'Subsídios de Férias e/ou de Natal (Anos Anteriores)' WHERE (FK_ContaGerencia = " & PK_ContaGerencia & ") AND (CodigoRegisto = '010114 SNB9'); "
            SQLString += "UPDATE M_ContaGerenciaOrcamentoEstado SET CodigoRegisto = '010114 A0A0', DescricaoRegisto = 'Subsídios de Férias e/ou de Natal' WHERE (FK_ContaGerencia = " & PK_ContaGerencia & ") AND (CodigoRegisto = '010114 SNA0'); "
            SQLString += "UPDATE M_ContaGerenciaOrcamentoEstado SET CodigoRegisto = '010114 A0A9', DescricaoRegisto = 'Subsídios de Férias e/ou de Natal (Anos Anteriores)' WHERE (FK_ContaGerencia = " & PK_ContaGerencia & ") AND (CodigoRegisto = '010114 SNA9'); "
            SQLString += "UPDATE M_ContaGerenciaOrcamentoEstado SET CodigoRegisto = '010212 B000', DescricaoRegisto = 'Indemnizações por Cessação de Funções' WHERE (FK_ContaGerencia = " & PK_ContaGerencia & ") AND (CodigoRegisto = '010212 A0B0'); "
            SQLString += "UPDATE M_ContaGerenciaOrcamentoEstado SET CodigoRegisto = '010212 B009', DescricaoRegisto = 'Indemnizações por Cessação de Funções (Anos Anteriores)' WHERE (FK_ContaGerencia = " & PK_ContaGerencia & ") AND (CodigoRegisto = '010212 A0B9'); "
            SQLString += "UPDATE M_ContaGerenciaOrcamentoEstado SET CodigoRegisto = '010212 A000', DescricaoRegisto = 'Indemnizações por Cessação de Funções' WHERE (FK_ContaGerencia = " & PK_ContaGerencia & ") AND (CodigoRegisto = '010212 A0A0'); "
            SQLString += "UPDATE M_ContaGerenciaOrcamentoEstado SET CodigoRegisto = '010212 A009', DescricaoRegisto = 'Indemnizações por Cessação de Funções (Anos Anteriores)' WHERE (FK_ContaGerencia = " & PK_ContaGerencia & ") AND (CodigoRegisto = '010212 A0A9') "
            ExecuteSQL(Contabilidade, SQLString)
        Next
    End Sub

    Public Shared Sub CreateContasPOC()
    End Sub

#Region "Update Contas POC - Ativa -> Não ativa"
    Public Shared Sub UpdateContasPOC_Ativo_NAtivo()
    End Sub

    ''' <summary>
    ''' Dá destivação a uma conta do POC
    ''' </summary>
    ''' <param name="CodigoConta">Código da conta a inibir</param>
    ''' <param name="Ativa">Se o objectivo é ativar (1) ou inibir (0) a conta</param>
    ''' <param name="Atualizacao">Utilizador que efectua a atualização</param>
    Public Shared Sub UpdateContasPOC_Ativo_NAtivo(ByVal CodigoConta As String, ByVal Ativa As Integer, ByVal Atualizacao As String, ByVal Ano As Integer)
        Dim SQLString As String = ""

        'UPDATEs conta por conta
        If Ano <> Nothing Then
            ' An Ano of 0 (Nothing) falls through to the Else branch and changes the account in
            ' every AnoCivil.
            SQLString = "UPDATE D_ContasPOC Set Ativa = " & Ativa & ", ModifiedOn = GETDATE(), ModifiedBy = '" & Replace(Atualizacao, "'", "''") & "' WHERE (CodigoConta = '" & Replace(CodigoConta, "'", "''") & "') AND (AnoCivil = " & Ano & ") "
        Else
            SQLString = "UPDATE D_ContasPOC Set Ativa = " & Ativa & ", ModifiedOn = GETDATE(), ModifiedBy = '" & Replace(Atualizacao, "'", "''") & "' WHERE CodigoConta = '" & Replace(CodigoConta, "'", "''") & "' "
        End If
        ExecuteSQL(Contabilidade, SQLString)
    End Sub

    ''' <summary>
    ''' Esta função corrige o código de uma conta no POC
    ''' </summary>
    ''' <param name="CodigoContaAntigo">Código da conta a atualizar</param>
    ''' <param name="CodigoContaNovo">Novo código da conta a atualizar</param>
    ''' <param name="Atualizacao">Utilizador que efectua a atualização</param>
    Public Shared Sub UpdateContasPOC_CodigoConta(ByVal CodigoContaAntigo As String, ByVal CodigoContaNovo As String, ByVal Atualizacao As String)
        Dim SQLString As String = ""

        'UPDATEs conta por conta
        SQLString = "UPDATE D_ContasPOC Set CodigoConta = '" & Replace(CodigoContaNovo, "'", "''") & "', ModifiedOn = GETDATE(), ModifiedBy = '" & Replace(Atualizacao, "'", "''") & "' WHERE CodigoConta = '" & Replace(CodigoContaAntigo, "'", "''") & "' "
        ' Every row with the old code is renamed, in every year and whether or not it is deleted.
        ' If the new code already exists, both rows then share it.
        ExecuteSQL(Contabilidade, SQLString)
    End Sub

    ''' <summary>
    ''' Esta função atualiza o Descrição de uma conta onde os acentos estavam mal escritos
    ''' </summary>
    ''' <param name="CodigoConta">Código da Conta a atualizar</param>
    ''' <param name="Descricao">Descrição para atualizar</param>
    ''' <param name="Atualizacao">Utilizador que efectua a atualização</param>
    Public Shared Sub UpdateContasPOC_DescricaoConta(ByVal CodigoConta As String, ByVal Descricao As String, ByVal Atualizacao As String)
        Dim SQLString As String = ""

        'UPDATEs conta por conta
        SQLString = "UPDATE D_ContasPOC Set Descricao = '" & Replace(Descricao, "'", "''") & "', ModifiedOn = GETDATE(), ModifiedBy = '" & Replace(Atualizacao, "'", "''") & "' WHERE CodigoConta = '" & Replace(CodigoConta, "'", "''") & "' "
        ' The description is replaced in every year for that code.
        ExecuteSQL(Contabilidade, SQLString)
    End Sub

    Public Shared Sub UnDeleteContasPOC(ByVal CodigoConta As String, ByVal Descricao As String, ByVal Ativa As Integer, ByVal Atualizacao As String)
        Dim SQLString As String = ""

        'UPDATEs conta por conta
        SQLString = "UPDATE D_ContasPOC Set Descricao = '" & Replace(Descricao, "'", "''") & "', Ativa = " & Ativa & ", Deleted = 0, ModifiedOn = GETDATE(), ModifiedBy = '" & Replace(Atualizacao, "'", "''") & "' WHERE CodigoConta = '" & Replace(CodigoConta, "'", "''") & "' AND (Deleted <> 0) "
        ' Only rows marked deleted are touched, so an account already active keeps its current
        ' description and Ativa value.
        ExecuteSQL(Contabilidade, SQLString)
    End Sub
#End Region

    ''' <summary>
    ''' Esta função atualiza o POC para a versão(UPDATE 2014.24)
    ''' </summary>
    ''' <param name="VersaoAtualizacao">Versão a atualizar</param>
    Public Shared Sub UpdateContasPOC_NovosRegistos(ByVal VersaoAtualizacao As String)
    End Sub

    ''' <summary>
    ''' Esta função insere novos Registos de Contas POC (UPDATE 2015.5 de 18 de Abril de 2014)
    ''' </summary>
    ''' <param name="VersaoAtualizacao">Versão de atualização</param>
    Public Shared Sub UpdateContasPOC_2015(ByVal VersaoAtualizacao As String)
    End Sub
#End Region
End Class
End Namespace
