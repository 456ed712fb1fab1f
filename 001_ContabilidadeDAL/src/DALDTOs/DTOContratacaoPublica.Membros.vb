' Stands in for the DTOContratacaoPublica member its callers use.
Namespace DALDTOs

    Partial Public Class DTOContratacaoPublica

        ''' <summary>
        ''' The contract's commitment entries: one per execution row of its lines that has a commitment,
        ''' with the committed value as movimento (derived from LstValores, as the totals are).
        ''' </summary>
        Public ReadOnly Property PartidasPOC As List(Of PartidaPOC)
            Get
                Return LstValores.SelectMany(Function(x) x.LstCabComp).Where(Function(x) x.FkEncargo > 0).Select(Function(x) New PartidaPOC(x.FkEncargo, x.RegistoASE, x.CompromissoExecutado)).ToList()
            End Get
        End Property

        Public Class PartidaPOC
            Public Property FkEncargo As Integer
            Public Property RegistoASE As Boolean
            Public Property movimento As Double

            Public Sub New(FkEncargo As Integer, RegistoASE As Boolean, movimento As Double)
                Me.FkEncargo = FkEncargo
                Me.RegistoASE = RegistoASE
                Me.movimento = movimento
            End Sub
        End Class

    End Class

End Namespace
