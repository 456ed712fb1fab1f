' Stands in for the other product's needs-report (relações de necessidades) service of its school social-action (SASE) database; only the members its callers here use.
Imports InovarServices.DALDTOsSASE

Namespace InovarServices.SASE

    Public Class RelacaoNecessidadesService

        Private Const SelectRelacao As String = "SELECT R.*, Q.Nome AS NomeRequisitante, S.DescricaoSector AS NomeSector FROM R_RelacaoNecessidades AS R " &
            "LEFT JOIN D_Requisitante AS Q ON Q.Pk_Requisitante = R.Fk_Requisitante LEFT JOIN D_Sector AS S ON S.Pk_Sector = R.Fk_Sector "

        Private Shared Function NovoDTO(r As DataRow) As DTORelacaoNecessidades
            Dim dto As New DTORelacaoNecessidades()
            dto.PK_RelacaoNecessidade = Valor(Of Integer)(r, "Pk_RelacaoNecessidade")
            dto.NumeroRelacaoNecessidade = Valor(Of Integer)(r, "Numero")
            dto.AnoEconomico = Valor(Of Integer)(r, "AnoEconomico")
            dto.FK_Sector = Valor(Of Integer)(r, "Fk_Sector")
            dto.NomeSector = Valor(Of String)(r, "NomeSector")
            dto.NomeRequisitante = Valor(Of String)(r, "NomeRequisitante")
            dto.DataRelacao = Data(r, "DataRelacao")
            dto.ObsRelacao = Valor(Of String)(r, "ObservacoesRelacao")
            dto.DataEconomato = Data(r, "DataEconomato")
            dto.ObsEconomato = Valor(Of String)(r, "ObservacoesEconomato")
            dto.DataCabimentacao = Data(r, "DataCabimentacao")
            dto.ObsCabimentacao = Valor(Of String)(r, "ObservacoesCabimentacao")
            dto.DataAutorizacao = Data(r, "DataAutorizacao")
            dto.ObsAutorizacao = Valor(Of String)(r, "ObservacoesAutorizacao")
            dto.NumeroCabimento = Valor(Of String)(r, "Codigo")
            dto.FF = Valor(Of String)(r, "Ff")
            dto.Atividade = Valor(Of String)(r, "Atividade")
            dto.ClEconomica = Valor(Of String)(r, "ClEconomica")
            dto.Fk_ClEconomica = Valor(Of Integer)(r, "Fk_ClEconomica")
            dto.FkFolio = Valor(Of Integer)(r, "Fk_Folio")
            Return dto
        End Function

        Private Shared Function NovoProduto(r As DataRow) As DTORelacaoNecessidadesProdutos
            Dim p As New DTORelacaoNecessidadesProdutos()
            p.PK_RElacaoNecessidadeProduto = Valor(Of Integer)(r, "Pk_RelacaoNecessidadeProduto")
            p.FK_Produto = Valor(Of Integer)(r, "Fk_Produto")
            p.FK_Requisicao = Valor(Of Integer)(r, "Fk_Requisicao")
            p.FK_RDF = Valor(Of Integer)(r, "Fk_Rdf")
            p.FK_Iva = Valor(Of Integer)(r, "Fk_Iva")
            p.Quantidade = Valor(Of Double)(r, "Quantidade")
            p.PrecoUnitario = Valor(Of Double)(r, "ValorUnitario")
            p.Stock = Valor(Of Double)(r, "Stock")
            p.Cabimento = Valor(Of Boolean)(r, "Cabimento")
            p.Autorizacao = Valor(Of Boolean)(r, "Autorizacao")
            p.ValorTotal_ComIva = Valor(Of Double)(r, "ValorTotalComIva")
            p.ValorIVA = Math.Round(p.ValorTotal_ComIva - p.Quantidade * p.PrecoUnitario, 2)
            p._NumeroRequisicao = Valor(Of Integer)(r, "NumeroRequisicao")
            p._NumeroRDF = Valor(Of Integer)(r, "NumeroRDF")
            p.SaldoFinal = Math.Round(p.ValorTotal_ComIva - Valor(Of Double)(r, "ValorUsado"), 2)
            Return p
        End Function

        Private Const SelectProduto As String = "SELECT P.*, E.NumeroRequisicao, E.NumeroRDF, " &
            "(SELECT ISNULL(SUM(EP.QuantidadeUsada * P.ValorUnitario + ISNULL(EP.ValorAcertoIvaEncargo, 0)), 0) FROM M_EncargoProdutoRelNecessidadesProduto AS EP WHERE EP.Fk_RelacaoNecessidadesValor = P.Pk_RelacaoNecessidadeProduto) AS ValorUsado " &
            "FROM R_RelacaoNecessidadesProduto AS P LEFT JOIN M_Encargo AS E ON E.Pk_Encargo = P.Fk_Rdf "

        ''' <summary>The needs reports with those keys of the school and year, by key; with SoAbertas only those not closed.</summary>
        Public Function GetRelacoesNecessidadesByListaPKs(IDEscola As Integer, AnoEconomico As Integer, ListaPKs As List(Of Integer), IncluirEncerradas As Boolean) As Dictionary(Of Integer, DTORelacaoNecessidades)
            Dim pares As New List(Of Object) From {"@IDEscola", IDEscola, "@Ano", AnoEconomico}
            Dim sql As String = SelectRelacao & "WHERE R.Fk_Escola = @IDEscola AND R.AnoEconomico = @Ano AND R.Pk_RelacaoNecessidade IN " & ListaIN("pk", ListaPKs, pares)
            If Not IncluirEncerradas Then sql &= " AND ISNULL(R.Encerrada, 0) = 0"
            Return (From r As DataRow In Tabela(Ase, sql, pares.ToArray()).Rows Select NovoDTO(r)).ToDictionary(Function(x) x.PK_RelacaoNecessidade, Function(y) y)
        End Function

        ''' <summary>The needs reports of the school in the year; a sector other than 0 narrows them to it.</summary>
        Public Function GetRelacoesNecessidadesByAnoEconomicoIDEscola(AnoEconomico As Integer, IDEscola As Integer, IDSector As Integer, SoAbertas As Boolean) As List(Of DTORelacaoNecessidades)
            Dim sql As String = SelectRelacao & "WHERE R.Fk_Escola = @IDEscola AND R.AnoEconomico = @Ano AND (@Sector = 0 OR R.Fk_Sector = @Sector)"
            If SoAbertas Then sql &= " AND ISNULL(R.Encerrada, 0) = 0"
            Return (From r As DataRow In Tabela(Ase, sql & " ORDER BY R.Numero", "@IDEscola", IDEscola, "@Ano", AnoEconomico, "@Sector", IDSector).Rows Select NovoDTO(r)).ToList()
        End Function

        ''' <summary>The product lines of the needs report; with ComSaldo the balance still to use is filled.</summary>
        Public Function GetRelacoesNecessidadesProdutosByIDRelacaoNecessidade(IDRelacaoNecessidade As Integer, ComSaldo As Boolean) As List(Of DTORelacaoNecessidadesProdutos)
            Return (From r As DataRow In Tabela(Ase, SelectProduto & "WHERE P.Fk_RelacaoNecessidade = @ID ORDER BY P.Pk_RelacaoNecessidadeProduto", "@ID", IDRelacaoNecessidade).Rows Select NovoProduto(r)).ToList()
        End Function

        ''' <summary>
        ''' The open needs reports of the year that hold products the supplier sells, each with those
        ''' product lines.
        ''' </summary>
        Public Function GetRelacaoNecessidadesParaRequisicoes(IDEscola As Integer, AnoEconomico As Integer, IDFornecedor As Integer, SoAbertas As Boolean) As Dictionary(Of DTORelacaoNecessidades, List(Of DTORelacaoNecessidadesProdutos))
            Dim res As New Dictionary(Of DTORelacaoNecessidades, List(Of DTORelacaoNecessidadesProdutos))
            Dim produtosDoFornecedor As New HashSet(Of Integer)(New ProdutoService().GetListaProdutosBaseByFornecedor(IDEscola, IDFornecedor).Select(Function(x) x.PK_Produto))
            For Each rel In GetRelacoesNecessidadesByAnoEconomicoIDEscola(AnoEconomico, IDEscola, 0, SoAbertas)
                Dim linhas = GetRelacoesNecessidadesProdutosByIDRelacaoNecessidade(rel.PK_RelacaoNecessidade, True).FindAll(Function(x) produtosDoFornecedor.Contains(x.FK_Produto))
                If linhas.Count > 0 Then res.Add(rel, linhas)
            Next
            Return res
        End Function

        ''' <summary>The balance still to use of each needs report, by report key.</summary>
        Public Function GetSaldoAtualRelacaoNecessidadesProduto(ListaPKsRelacoes As List(Of Integer), AnoEconomico As Integer) As Dictionary(Of Integer, Double)
            Dim res As New Dictionary(Of Integer, Double)
            For Each pk As Integer In ListaPKsRelacoes.Distinct()
                res(pk) = GetRelacoesNecessidadesProdutosByIDRelacaoNecessidade(pk, True).Sum(Function(x) x.SaldoFinal)
            Next
            Return res
        End Function

        ''' <summary>The balance still to use of one needs-report product line.</summary>
        Public Function GetSaldoAtualRelacaoNecessidadesProduto(IDRelacaoNecessidadeProduto As Integer, AnoEconomico As Integer) As Double
            Dim linha = (From r As DataRow In Tabela(Ase, SelectProduto & "WHERE P.Pk_RelacaoNecessidadeProduto = @ID", "@ID", IDRelacaoNecessidadeProduto).Rows Select NovoProduto(r)).FirstOrDefault()
            Return If(linha Is Nothing, 0, linha.SaldoFinal)
        End Function

        ''' <summary>The highest needs-report number of the school in the year; 0 when there is none.</summary>
        Public Function GetUltimoNumeroRelacao(IDEscola As Integer, AnoEconomico As Integer, IncluirEncerradas As Boolean) As Integer
            Return Escalar(Of Integer)(Ase, "SELECT MAX(Numero) FROM R_RelacaoNecessidades WHERE Fk_Escola = @IDEscola AND AnoEconomico = @Ano" &
                                       If(IncluirEncerradas, "", " AND ISNULL(Encerrada, 0) = 0"), "@IDEscola", IDEscola, "@Ano", AnoEconomico)
        End Function

        ''' <summary>Deletes the needs report and its product lines, and logs it.</summary>
        Public Sub DeleteRelacaoNecessidades(IDRelacaoNecessidade As Integer, IDEscola As Integer, ApagarProdutos As Boolean, UtilizadorLOG As String, DataPOC As Date)
            If ApagarProdutos Then Executar(Ase, "DELETE FROM R_RelacaoNecessidadesProduto WHERE Fk_RelacaoNecessidade = @ID", "@ID", IDRelacaoNecessidade)
            Executar(Ase, "DELETE FROM R_RelacaoNecessidades WHERE Pk_RelacaoNecessidade = @ID AND Fk_Escola = @IDEscola", "@ID", IDRelacaoNecessidade, "@IDEscola", IDEscola)
            Call New LogsService().SaveLog("APAGOU RELAÇÃO DE NECESSIDADES", IDRelacaoNecessidade, "", "Data " & DataPOC.ToShortDateString(), DataPOC.Year, "", UtilizadorLOG)
        End Sub

        ''' <summary>Opens again the needs reports with those keys.</summary>
        Public Sub UnlockRelacaoNecessidades(ListaPKs As List(Of Integer), AnoEconomico As Integer, UtilizadorLOG As String)
            Dim pares As New List(Of Object) From {"@Ano", AnoEconomico, "@Utilizador", UtilizadorLOG}
            Executar(Ase, "UPDATE R_RelacaoNecessidades SET Encerrada = 0, ModifiedOn = GETDATE(), ModifiedBy = @Utilizador WHERE AnoEconomico = @Ano AND Pk_RelacaoNecessidade IN " & ListaIN("pk", ListaPKs, pares), pares.ToArray())
        End Sub

    End Class

End Namespace
