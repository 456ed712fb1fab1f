''' <summary>
''' Schema update 2012.159, which creates the table D_LancamentoPocApagado. Run is the IUpdateBD
''' entry point and passes the school key to the inherited MotherRun. ChildRun, the override,
''' collects column definitions as name-to-type pairs in a dictionary and hands them to the
''' inherited CriaTabela. Version and CreatedOn return fixed values that identify this update
''' through the base class and the interface.
''' </summary>
Friend Class Cont_2012159
  Inherits AtualizacaoHelper
  Implements IUpdateBD

  ''' <summary>
  ''' Builds the column map for the new table. Each key is a column name, and each value is the SQL
  ''' type and nullability text for that column.
  ''' </summary>
  Public Overrides Sub ChildRun(pkEscola As Integer)
    ' These are the columns that InsertLinhas in update 2012.157 copies, with FK_LancamentoPOC in
    ' place of the primary key. Every column is nullable, and there are no Created/Modified
    ' columns.
    Dim ListaCampos As New Dictionary(Of String, String)
    ' Dictionary.Add throws on a repeated key, so each column name may appear only once.
    ListaCampos.Add("FK_LancamentoPOC", "INT NULL")
    ListaCampos.Add("FK_Encargo", "INT NULL")
    ListaCampos.Add("DataLancamento", "DATETIME NULL")
    ListaCampos.Add("CodigoTipoLancamento", "VARCHAR(255) NULL")
    ListaCampos.Add("NumeroLancamento", "INT NULL")
    ListaCampos.Add("DescricaoLancamento", "VARCHAR(255) NULL")
    ListaCampos.Add("ContaPOC", "VARCHAR(100) NULL")
    ' The debit and credit amounts are FLOAT, so they are stored as approximate binary
    ' floating-point values rather than as fixed decimals.
    ListaCampos.Add("ValorDebito", "FLOAT NULL")
    ListaCampos.Add("ValorCredito", "FLOAT NULL")
    ListaCampos.Add("FK_Escola", "INT NULL")
    ListaCampos.Add("AnoEconomico", "INT NULL")
    ListaCampos.Add("AnulacaoDePK_LancamentoPOC", "INT NULL")
    ListaCampos.Add("FK_FolhaCofre", "INT NULL")
    ListaCampos.Add("AlteracaoManual", "BIT NULL")
    ListaCampos.Add("FK_ReqFundosMaterial", "INT NULL")
    ListaCampos.Add("FK_ReqFundosPessoal", "INT NULL")
    ListaCampos.Add("FK_GuiaMaterial", "INT NULL")
    ListaCampos.Add("FK_GuiaPessoal", "INT NULL")
    ListaCampos.Add("FK_FolhaVencimentos", "INT NULL")
    ListaCampos.Add("FK_OrcamentoReceitaValor", "INT NULL")
    ListaCampos.Add("FK_OrcamentoDespesaValor", "INT NULL")
    ListaCampos.Add("FK_RelacaoNecessidade", "INT NULL")
    ListaCampos.Add("FK_POCEAmortizacoes", "INT NULL")
    ListaCampos.Add("FK_POCECargaHorVenc", "INT NULL")
    ListaCampos.Add("FK_RelacaoNecessidadeSASE", "INT NULL")
    ListaCampos.Add("FK_EncargoSASE", "INT NULL")
    ListaCampos.Add("FK_ReceitaNaoCobrada", "INT NULL")
    ListaCampos.Add("FK_FolhaCofreSASE", "INT NULL")
    ListaCampos.Add("FK_BalancoValorSASE", "INT NULL")
    ListaCampos.Add("Fk_SaldosIniciais", "INT NULL")
    ListaCampos.Add("Fk_BalancoExistencias", "INT NULL")
    ListaCampos.Add("Fk_AquisicaoBens", "INT NULL")
    ListaCampos.Add("Fk_AbateBens", "INT NULL")

    ' Creates D_LancamentoPocApagado with the columns listed above.
    CriaTabela("D_LancamentoPocApagado", ListaCampos, "")
  End Sub

  Public Overrides Function Version() As String
    Return "2012.159"
  End Function

  Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
    Get
      Return New Date(2016, 8, 9, 13, 0, 0)
    End Get
  End Property

  ''' <summary>
  ''' Does no work itself and passes pkEscola unchanged to MotherRun, which AtualizacaoHelper
  ''' supplies.
  ''' </summary>
  Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run

    MotherRun(pkEscola)

  End Sub
End Class
