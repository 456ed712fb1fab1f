''' <summary>
''' Creates two log tables through AtualizacaoHelper.CriaTabela, one for needs-list headers and one
''' for their value lines. For each table it fills a dictionary that maps column names to SQL type
''' text, then passes it with a table name and a key column name. The same dictionary is cleared and
''' refilled between the two calls, so the calls must stay in this order. Run forwards to the
''' inherited MotherRun.
''' </summary>
Friend Class Cont_2012405
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Label kept for this update. It is not read anywhere in the code shown here.
    ''' </summary>
    Dim _LogVersao As String = "Atualizacao 2012.405"


    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)

        'RELACAO NECESSIDADES*******************
        Dim Campos As New Dictionary(Of String, String)
        ' Clear makes this block independent of anything added above it.
        Campos.Clear()
        ' Assigning through the indexer rather than Add means a repeated column name overwrites
        ' the earlier type instead of throwing.
        Campos("FK_RelacaoNecessidades") = "INT NULL"
        Campos("FK_Escola") = "INT NULL"
        Campos("AnoEconomico") = "INT NULL"
        Campos("NumeroRelacao") = "INT NULL"
        Campos("CodigoRelacao") = "VARCHAR(100) NULL"
        Campos("FK_Requisitante") = "INT NULL"
        Campos("NomeRequisitante") = "VARCHAR(255) NULL"
        Campos("DataRelacao") = "DATETIME NULL"
        Campos("Observacoes") = "VARCHAR(2000) NULL"
        Campos("DataEconomato") = "DATETIME NULL"
        Campos("ObservacoesEconomato") = "VARCHAR(2000) NULL"
        Campos("NumeroCabimento") = "INT NULL"
        Campos("DataCabimento") = "DATETIME NULL"
        Campos("ObservacoesCabimento") = "VARCHAR(2000) NULL"
        Campos("DataAutorizacao") = "DATETIME NULL"
        Campos("ObservacoesAutorizacao") = "VARCHAR(2000) NULL"
        Campos("Encerrada") = "BIT NULL"
        Campos("FK_TipoRelacaoNecessidades") = "INT NULL"
        Campos("DescricaoTipoRelacaoNecessidades") = "VARCHAR(255) NULL"
        Campos("FK_RelacaoNecessidadeSASE") = "INT NULL"
        Campos("FK_DestinatarioSaida") = "INT NULL"
        Campos("DestinatarioSaida") = "VARCHAR(255) NULL"
        Campos("RelacaoSemProdutos") = "BIT NULL"
        Campos("FK_Setor") = "INT NULL"
        Campos("NomeSetor") = "VARCHAR(255) NULL"
        Campos("FK_FolioGeral") = "INT NULL"
        Campos("FolioGeral") = "VARCHAR(255) NULL"
        Campos("FK_FFGeral") = "INT NULL"
        Campos("FFGeral") = "INT NULL"
        Campos("FK_AtividadeGeral") = "INT NULL"
        Campos("AtividadeGeral") = "INT NULL"
        Campos("FK_ClassifEconGeral") = "INT NULL"
        Campos("ClassifEconGeral") = "VARCHAR(100) NULL"
        ' The key column name is passed separately from the dictionary, and every column in the
        ' dictionary is declared nullable.
        AtualizacaoHelper.CriaTabela("M_RelacaoNecessidadesLOG", Campos, "PK_RelacaoNecessidadesLOG")

        'RELACAO NECESSIDADES VALORES*******************
        Campos.Clear()
        ' Without this Clear, all the header columns would be carried into the second table.
        ' FK_RelacaoNecessidadesLOG uses the first table's key name stem, though no constraint is
        ' declared here.
        Campos("FK_RelacaoNecessidadesLOG") = "INT NULL"
        Campos("FK_RelacaoNecessidadesValor") = "INT NULL"
        Campos("FK_RelacaoNecessidadesValorSase") = "INT NULL"
        Campos("FK_Produto") = "INT NULL"
        Campos("NomeProduto") = "VARCHAR(255) NULL"
        Campos("Quantidade") = "FLOAT NULL"
        Campos("ValorUnitario") = "FLOAT NULL"
        Campos("StockExistente") = "FLOAT NULL"
        Campos("FK_Iva") = "INT NULL"
        Campos("Iva") = "FLOAT NULL"
        Campos("ValorTotalComIva") = "FLOAT NULL"
        Campos("FK_Folio") = "INT NULL"
        Campos("Folio") = "VARCHAR(255) NULL"
        Campos("FK_ClassificacaoEconomica") = "INT NULL"
        Campos("ClassificacaoEconomica") = "VARCHAR(255) NULL"
        Campos("Cabimentacao") = "VARCHAR(10) NULL"
        Campos("Autorizacao") = "VARCHAR(10) NULL"
        Campos("Lista_FK_Encargo") = "VARCHAR(255) NULL"
        Campos("NumerosRDF") = "VARCHAR(255) NULL"
        Campos("Economato") = "VARCHAR(10) NULL"
        Campos("FK_Contrato") = "INT NULL"
        Campos("ContratoEntidade") = "VARCHAR(255) NULL"
        Campos("ContratoTipoContrato") = "VARCHAR(255) NULL"
        Campos("ContratoTipoProcedimento") = "VARCHAR(255) NULL"
        Campos("ContratoProcedimento") = "VARCHAR(255) NULL"
        Campos("ContratoObjetoContrato") = "VARCHAR(255) NULL"
        Campos("ContratoValor") = "FLOAT NULL"
        ' Second table, created after the first and built from the refilled dictionary.
        AtualizacaoHelper.CriaTabela("M_RelacaoNecessidadesValoresLOG", Campos, "PK_RelacaoNecessidadesValorLOG")

    End Sub

    ''' <summary>
    ''' Matches the number embedded in _LogVersao.
    ''' </summary>
    Public Overrides Function Version() As String
        Return "2012.405"
    End Function

    ''' <summary>
    ''' Returns a constant timestamp for this update through IUpdateBD.
    ''' </summary>
    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2019, 5, 15, 15, 10, 0)
        End Get
    End Property

    ''' <summary>
    ''' IUpdateBD entry point that passes pkEscola straight to the inherited MotherRun.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
