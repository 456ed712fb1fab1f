''' <summary>
''' Update step that adds FK_BalancoValorSASE to M_LancamentoPOC via CriaCampo as INT, with the last
''' argument given as text "0". Run delegates to the inherited MotherRun.
''' </summary>
Class Cont_2012103 : Inherits AtualizacaoHelper : Implements IUpdateBD

 Public Overrides Sub ChildRun(pkEscola As Integer)

  CriaCampo("FK_BalancoValorSASE", "M_LancamentoPOC", "INT", "0")

 End Sub

 Public Overrides Function Version() As String
  Return "2012.103"
 End Function

 Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
  Get
   Return New Date(2015, 10, 28, 15, 20, 0)
  End Get
 End Property

 Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
  MotherRun(pkEscola)
 End Sub


End Class
