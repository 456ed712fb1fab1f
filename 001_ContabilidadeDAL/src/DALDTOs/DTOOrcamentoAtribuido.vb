' Plain data holders for an assigned budget: a header with ANO and UO that owns a list of lines,
' each with code strings and a numeric ATRIB.
Imports ContabilidadeDAL.DALDTOs
Namespace DALDTOs
    Public Class DTOOrcamentoAtribuido
        Property ANO As String
        Property UO As String
        Property O_LINHAS As List(Of LinhasOrcamentoAtribuido)

    End Class

    Public Class LinhasOrcamentoAtribuido
        Property FOFI As String
        Property ACT As String
        Property CT As String
        Property CE1 As String
        Property CE2 As String
        Property BLC As String
        Property ATRIB As Double

    End Class

End Namespace
