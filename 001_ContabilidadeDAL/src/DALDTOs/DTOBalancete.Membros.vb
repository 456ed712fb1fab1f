' Stands in for the DTOBalancete members its callers use.
Namespace DALDTOs
Partial Public Class DTOBalancete

    ''' <summary>
    ''' The funding source's code, under the names the callers read it by.
    ''' </summary>
    Public ReadOnly Property FF As String
        Get
            Return Nome_FonteFinanc
        End Get
    End Property

    Public ReadOnly Property FK_FonteFinanc As String
        Get
            Return Nome_FonteFinanc
        End Get
    End Property

    Public ReadOnly Property Referencia As String
        Get
            Return Nome_FonteFinanc
        End Get
    End Property

    Public Property Nome_Conta As String
    Public Property Tipo_Linha As Integer

    ''' <summary>
    ''' Line types of Tipo_Rubrica: rubric lines are 1, subtitle (column) lines 2, title lines 3.
    ''' </summary>
    Public Class Tipos
        Public Class TipoRubrica
            Public Enum Rubrica As Integer
                Subalinea = 1
                Subtitulo = 2
                Titulo = 3
                Alinea121 = 4
            End Enum
        End Class
    End Class
End Class
End Namespace
