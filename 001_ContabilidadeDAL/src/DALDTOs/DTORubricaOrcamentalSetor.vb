' Links one budget rubrica to one setor through both foreign keys and a Double amount. The rubrica
' description and the setor abbreviation sit next to their keys, so the object can be shown
' without looking either one up again.
Namespace DALDTOs
    Public Class DTORubricaOrcamentalSetor
        Public Property _PKRubricaOrcamentalSetor As Integer
        Public Property _FKRubricaOrcamental As Integer
        Public Property _DescricaoRubrica As String
        Public Property _FKSetor As Integer
        Public Property _AbreviaturaSetor As String
        Public Property _Valor As Double


        ''' <summary>
        ''' There is no parameterless constructor, so all six values must be supplied at once. The
        ''' three integers and the three non-integer values each follow a fixed order, so arguments
        ''' of the same type swapped at a call site still compile.
        ''' </summary>
        Public Sub New(ByVal PKRubricaOrcamentalSetor As Integer, ByVal FKRubricaOrcamental As Integer, ByVal DescricaoRubrica As String,
ByVal FKSetor As Integer, ByVal AbreviaturaSetor As String, ByVal Valor As Double)
            Me._PKRubricaOrcamentalSetor = PKRubricaOrcamentalSetor
            Me._FKRubricaOrcamental = FKRubricaOrcamental
            Me._DescricaoRubrica = DescricaoRubrica
            Me._FKSetor = FKSetor
            Me._AbreviaturaSetor = AbreviaturaSetor
            Me._Valor = Valor

        End Sub
    End Class

End Namespace
