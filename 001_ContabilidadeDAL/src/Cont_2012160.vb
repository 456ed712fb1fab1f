Friend Class Cont_2012160
  Inherits AtualizacaoHelper
  Implements IUpdateBD

  ''' <summary>
  ''' Adds the BIT column ReceitaEstornada to M_ReceitasNaoCobradas, passing "0" as the final
  ''' argument.
  ''' </summary>
  Public Overrides Sub ChildRun(pkEscola As Integer)

    'Cria campo para marcar as receitas que se apuraram em POCE mas depois foram estornadas para cancelar o respetivo abate acrescimo
    CriaCampo("ReceitaEstornada", "M_ReceitasNaoCobradas", "BIT", "0")

  End Sub

  Public Overrides Function Version() As String
    Return "2012.160"
  End Function


  Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
    Get
      Return New Date(2016, 8, 12, 11, 0, 0)
    End Get
  End Property

  Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run

    MotherRun(pkEscola)

  End Sub
End Class
