' Holds one revenue line tied to a module: its key, code, description, amount, module and funding
' source text. The constructor fills the public auto-properties, and the module is one of the
' nested ModuloTipoLogia values.
Namespace DALDTOs
Public Class DTOGuiaReceitaModulo

#Region "Constructores"

    Public Sub New(pkGuiaReceitaModulo As Integer, codigo As String, descricao As String, valor As Double, modulo As ModuloTipoLogia, ff As String)
        ' Me. is required on every assignment here because VB's case-insensitive names make each
        ' parameter hide the property it shares a name with.
        Me.PKGuiaReceitaModulo = pkGuiaReceitaModulo
        Me.Codigo = codigo
        Me.Descricao = descricao
        Me.Valor = valor
        Me.Modulo = modulo
        Me.FF = ff
    End Sub

#End Region 'Contrutores

#Region "Propriedades"

    Public Property PKGuiaReceitaModulo As Integer
    Public Property Codigo As String
    Public Property Descricao As String
    Public Property Valor As Double
    Public Property Modulo As ModuloTipoLogia
    Public Property FF As String

    ''' <summary>
    ''' Nested in the class, so outside code must write DTOGuiaReceitaModulo.ModuloTipoLogia.
    ''' Because Nenhum is 0, it is also the value an unset field of this type holds.
    ''' </summary>
    Public Enum ModuloTipoLogia As Integer
        Nenhum = 0
        DE = 1
        CVIVA = 2
        CTE = 3
        REACT = 4
        RDE = 5
        ACD = 6
        RCP = 7
        QUA = 8
        ASE = 9
        POCH = 10
        RI = 11
        SD = 12
    End Enum

#End Region 'Propriedades

End Class
End Namespace
