' Carries one row of asset write-off data as a plain property bag, filled through the
' parameterless constructor and property setters, with no logic of its own. Most string properties
' start as an empty string, so readers can use them without a Nothing check, while numeric
' properties start at zero.
Imports TribunalContasModels
Imports IgefeLIB

Namespace DALDTOs
    Public Class DTOAbateBens

        ''' <summary>
        ''' Left empty so callers can create instances with object initializers.
        ''' </summary>
        Public Sub New()

        End Sub

        Public Property Pk_AbateBensValores As Integer
        Public Property Fk_AbateBens As Integer
        Public Property ValorAq As Double
        Public Property IdInventario As Integer
        Public Property Classe6 As String = ""
        Public Property Classe48 As String = ""
        Public Property ClPatrimonial As String = ""
        Public Property CentroCustos As String = ""
        Public Property ValorLiquido As Double
        ''' <summary>
        ''' Unlike the other strings, Descricao has no initializer and stays Nothing until it is
        ''' set.
        ''' </summary>
        Public Property Descricao As String
        Public Property NumAlunos As Integer
        Public Property NumInventario As Integer
        Public Property Percent As Double
        Public Property Ano As Integer
        Public Property Mes As Integer
        Public Property CodAbate As String = ""
        Public Property DescricaoCodAbate As String = ""
        Public Property AmortAnoAnterior As Double
        Public Property AmortMesAnterior As Double
        Public Property CodNivel1 As String = ""
        Public Property CodNivel2 As String = ""
        Public Property CodNivel3 As String = ""
        Public Property CodNivel4 As String = ""
        Public Property CodNivel5 As String = ""
        Public Property ContaRefletida As String = ""
        Public Property Nivel1 As String = ""
        Public Property Nivel2 As String = ""
        Public Property Nivel3 As String = ""
        Public Property Nivel4 As String = ""
        Public Property Nivel5 As String = ""
        Public Property IdEscola As Integer
        Public Property TipoCusto As String = ""
        Public Property TipoEnsino As String = ""
        Public Property CodigoEscola As String = ""
        Public Property NivelEnsino As Integer
        Public Property ContaSNC As String = ""
    End Class
End Namespace
