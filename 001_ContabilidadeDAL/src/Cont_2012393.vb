' Builds a schema change for the accounting database. ChildRun describes a copy of the POC
' journal-entry layout as a map from column name to SQL type. It creates the M_LancamentoPOCDummy
' table from that map, then drops the DeletedOn and DeletedBy columns in one two-statement batch.
' Run implements IUpdateBD by handing over to the inherited MotherRun. Version and CreatedOn
' identify this update.
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core

Friend Class Cont_2012393 : Inherits AtualizacaoHelper : Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.393"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' Keys are column names and values are SQL type text. Dictionary.Add throws on a duplicate
        ' key, so each column name can appear only once in this list.
        Dim Campos As New Dictionary(Of String, String)

        Campos.Add("FK_Encargo", "INT")
        Campos.Add("DataLancamento", "DATETIME")
        Campos.Add("CodigoTipoLancamento", "varchar(50)")
        Campos.Add("NumeroLancamento", "int")
        Campos.Add("DescricaoLancamento", "varchar(255)")
        Campos.Add("ContaPOC", "varchar(50)")
        Campos.Add("ValorDebito", "float")
        Campos.Add("ValorCredito", "float")
        Campos.Add("FK_Escola", "int")
        Campos.Add("AnoEconomico", "int")
        Campos.Add("AnulacaoDePK_LancamentoPOC", "int")
        Campos.Add("FK_FolhaCofre", "int")
        Campos.Add("AlteracaoManual", "bit")
        Campos.Add("FK_ReqFundosMaterial", "int")
        Campos.Add("FK_ReqFundosPessoal", "int")
        Campos.Add("FK_GuiaMaterial", "int")
        Campos.Add("FK_GuiaPessoal", "int")
        Campos.Add("FK_FolhaVencimentos", "int")
        Campos.Add("FK_OrcamentoReceitaValor", "int")
        Campos.Add("FK_OrcamentoDespesaValor", "int")
        Campos.Add("FK_RelacaoNecessidade", "int")
        Campos.Add("FK_POCEAmortizacoes", "int")
        Campos.Add("FK_POCECargaHorVenc", "int")
        Campos.Add("FK_RelacaoNecessidadeSASE", "int")
        Campos.Add("FK_EncargoSASE", "int")
        Campos.Add("FK_ReceitaNaoCobrada", "int")
        Campos.Add("FK_FolhaCofreSASE", "int")
        Campos.Add("FK_BalancoValorSASE", "int")
        Campos.Add("Fk_SaldosIniciais", "int")
        Campos.Add("Fk_BalancoExistencias", "int")
        Campos.Add("Fk_AquisicaoBens", "int")
        Campos.Add("Fk_AbateBens", "int")
        Campos.Add("AnoEncerrAnalitica", "int")
        Campos.Add("TipoEncerrAbertura", "varchar(50)")


        ' PK_LancamentoPOC is passed as a separate argument, not as an entry in the Campos map.
        CriaTabela("M_LancamentoPOCDummy", Campos, "PK_LancamentoPOC")

        'Retirar Campos DeletedOn, DeletedBy essa tabela não deve ter estes campos
        Dim strQuery As String
        ' The two ALTER statements are joined into one batch. The first ends with a semicolon to
        ' separate them; the second needs none because nothing follows it.
        strQuery = "ALTER TABLE M_LancamentoPOCDummy DROP COLUMN DeletedOn;"
        strQuery &= "ALTER TABLE M_LancamentoPOCDummy DROP COLUMN DeletedBy"

        SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strQuery, SQL.EmptyParam)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.393"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return #3/26/2019 11:45#
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
