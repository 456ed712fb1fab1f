' Holds one type-B IRS charge record as a plain data object: a taxable amount, withheld amounts
' and integer keys to a charge and to an ASE charge. Every value is set through the constructor
' and is never checked or computed.
Namespace DALDTOs
Public Class DTOEncargoIRSTipoB

    Public Property PK_EncargoIRS() As Integer
    Public Property NIF_Formador() As String
    Public Property Tipo_Rendimento() As String
    Public Property Valor_Tributavel() As Double
    Public Property Valor_Retencao() As Double
#Disable Warning IDE1006 ' Estilos de Nomenclatura
    Public Property Fk_Encargo() As Integer
    Public Property Fk_EncargoASE() As Integer
    Public Property Valor_RetencaoDiv() As Double
#Enable Warning IDE1006 ' Estilos de Nomenclatura

    Public Sub New(PKEncargoIRS As Integer,
                   NIFFormador As String,
                   TipoRendimento As String,
                   ValorTributavel As Double,
                   ValorRetencao As Double,
                   FkEncargo As Integer,
                   FkEncargoASE As Integer,
                   Valor_RetencaoDiv As Double)
        _PK_EncargoIRS = PKEncargoIRS
        _NIF_Formador = NIFFormador
        _Tipo_Rendimento = TipoRendimento
        _Valor_Tributavel = ValorTributavel
        _Valor_Retencao = ValorRetencao
        Fk_Encargo = FkEncargo
        Fk_EncargoASE = FkEncargoASE
        ' The parameter has the same name as the property, so Me. is needed to reach the property;
        ' without it the parameter would be assigned to itself and the property would stay 0.
        Me.Valor_RetencaoDiv = Valor_RetencaoDiv
    End Sub

End Class
End Namespace
