' Stands in for the missing TipoRubricaAproximar: the rubric kind of a DTOMunicipioAproximar line.
Imports System.ComponentModel

Namespace DALDTOs
    ''' <summary>
    ''' The label (Rubrica) of a line comes from the Description attribute.
    ''' </summary>
    Public Enum TipoRubricaAproximar As Integer
        <Description("")>
        Nenhum = 0
    End Enum
End Namespace
