''' <summary>
''' Update step that adds FK_DestinatarioSaida, NumAutorizacao and Fk_SaldosIniciais as INT columns
''' via CriaCampo, each with "0" as the last argument. It also passes CriaTabela a column map for
''' each of D_SaldosIniciais and D_SaldosIniciaisValores. Run delegates to the inherited MotherRun.
''' </summary>
Class Cont_2012105 : Inherits AtualizacaoHelper : Implements IUpdateBD

 Public Overrides Sub ChildRun(pkEscola As Integer)

  CriaCampo("FK_DestinatarioSaida", "M_RelacaoNecessidades", "INT", "0")
  CriaCampo("NumAutorizacao", "M_Encargo", "INT", "0")

  Dim campos As New Dictionary(Of String, String)
  ' Add throws ArgumentException on a repeated key, unlike the indexer assignment used in other
  ' steps.
  campos.Add("AnoEconomico", "INT")
  Dim camposChild As New Dictionary(Of String, String)
  camposChild.Add("Fk_SaldosIniciais", "INT")
  camposChild.Add("Tipo", "VARCHAR(100)")
  camposChild.Add("Valor", "FLOAT")
  camposChild.Add("ValorAmortizacao", "FLOAT")
  camposChild.Add("FF", "VARCHAR(50)")
  camposChild.Add("Atividade", "VARCHAR(50)")
  camposChild.Add("DescricaoConta", "VARCHAR(255)")
  camposChild.Add("CodigoConta", "VARCHAR(100)")

  CriaTabela("D_SaldosIniciais", campos, "")
  CriaTabela("D_SaldosIniciaisValores", camposChild, "")

  ' The M_LancamentoPOC column is added after both tables and uses the same Fk_SaldosIniciais name
  ' as D_SaldosIniciaisValores.
  CriaCampo("Fk_SaldosIniciais", "M_LancamentoPOC", "INT", "0")

 End Sub

 Public Overrides Function Version() As String
  Return "2012.105"
 End Function

 Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
  Get
   Return New Date(2015, 11, 18, 17, 50, 0)
  End Get
 End Property

 Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
  MotherRun(pkEscola)
 End Sub


End Class
