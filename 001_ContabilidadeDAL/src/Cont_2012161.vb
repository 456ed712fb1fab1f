''' <summary>
''' Update 2012.161, which adds a ContasPOC record for account 6314 through a shared DAL helper
''' function. Run, the IUpdateBD entry point, passes the school key to the inherited MotherRun, and
''' Version and CreatedOn return fixed identifying values.
''' </summary>
Friend Class Cont_2012161
  Inherits AtualizacaoHelper
  Implements IUpdateBD

  Public Overrides Sub ChildRun(pkEscola As Integer)
    ' Registers account 6314 with its description. "2012.161" is passed as this update's version
    ' marker.
    DAL.ActualizacoesFuncoes.CriaNovoRegistoTabela_ContasPOC("6314", "Transferências correntes - autarquias", 1, "2012.161", True)
  End Sub

  Public Overrides Function Version() As String
    Return "2012.161"
  End Function

  Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
    Get
      Return New Date(2016, 8, 31, 20, 0, 0)
    End Get
  End Property

  Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run

    MotherRun(pkEscola)

  End Sub
End Class
