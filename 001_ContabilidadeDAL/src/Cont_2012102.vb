''' <summary>
''' Update step that hands CriaTabela the definition of D_RegistoFolhaCofreMovimentoASE. The table
''' has nullable INT columns FK_FolhaCofre and FK_FolhaCofreMovimentoASE and the key name
''' PK_RegistoFolhaCofreMovimentoASE. Run delegates to the inherited MotherRun.
''' </summary>
Class Cont_2012102 : Inherits AtualizacaoHelper : Implements IUpdateBD

 Public Overrides Sub ChildRun(pkEscola As Integer)

  Dim campos As New Dictionary(Of String, String)
  campos.Clear()

  campos("FK_FolhaCofre") = "INT NULL"
  campos("FK_FolhaCofreMovimentoASE") = "INT NULL"

  CriaTabela("D_RegistoFolhaCofreMovimentoASE", campos, "PK_RegistoFolhaCofreMovimentoASE")

 End Sub

 Public Overrides Function Version() As String
  Return "2012.102"
 End Function

 Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
  Get
   Return New Date(2015, 10, 26, 10, 0, 0)
  End Get
 End Property

 Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
  MotherRun(pkEscola)
 End Sub


End Class
