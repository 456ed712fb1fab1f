' Stands in for the DTORelacaoTurmasDisciplinas members its callers use.
Namespace DALDTOs
    Partial Public Class DTORelacaoTurmasDisciplinas
        ''' <summary>
        ''' The class id of the link (Pk, as ToListaDTOMatricula writes it to IdTurma).
        ''' </summary>
        Public ReadOnly Property IdTurma As Integer
            Get
                Return Pk
            End Get
        End Property

        ''' <summary>
        ''' Whether the class is planned. Nothing read from the school programs marks a class
        ''' otherwise, so every class counts as planned until set to False.
        ''' </summary>
        Public Property Planificado As Boolean = True
    End Class
End Namespace
