' Holds one itinerary record as plain data. The constructor copies its sixteen arguments, in
' order, into the matching properties, and no value is computed or checked here. The costs,
' distances and payment dates therefore stay exactly as the caller passed them.
Namespace DALDTOs
Public Class DTOItinerario
    Public Property Pk_Itinerario As Integer
    Public Property Processo As Integer
    Public Property Nome As String
    Public Property ValorCusto As Double
    Public Property RDFcusto As Integer 'RDF pelo valor total do custo da deslocação (inclui além do transporte outras despesas)
    Public Property Km As Double
    Public Property ValorKm As Double
    ''' <summary>
    ''' Stored as passed and not derived from Km and ValorKm, so changing either of those leaves
    ''' this total unchanged.
    ''' </summary>
    Public Property ValorTotalTranporte As Double
    Public Property RDFtransporte As Integer ' RDF apenas pela viajem
    ''' <summary>
    ''' The foreign-key integers are copied without any lookup, so zero or a missing key is accepted
    ''' as is.
    ''' </summary>
    Public Property FkPessoal As Integer
    Public Property FkEncargoCusto As Integer
    Public Property FkEncargoTransporte As Integer
    Public Property FkFornecedorPessoal As Integer
    Public Property DataPagCusto As Date
    Public Property DataPagTransp As Date
    Public Property OutrasDespesas As Double

    ''' <summary>
    ''' Only the first parameter, idItinerario, differs in name from its property, Pk_Itinerario.
    ''' Several same-typed neighbours sit side by side, such as the Integer RDF and Fk values and
    ''' the two payment dates. Positional calls that swap any of them still compile.
    ''' </summary>
    Sub New(idItinerario As Integer, processo As Integer, nome As String, valorCusto As Double, rdfCusto As Integer, km As Double, valorKm As Double, valorTotalTranporte As Double, rdfTransporte As Integer, fkPessoal As Integer, fkEncargoCusto As Integer, fkEncargoTransporte As Integer, fkFornecedorPessoal As Integer, dataPagCusto As Date, dataPagTransp As Date, outrasDespesas As Double)
        Me.Pk_Itinerario = idItinerario
        Me.Processo = processo
        Me.Nome = nome
        Me.ValorCusto = valorCusto
        Me.RDFcusto = rdfCusto
        Me.Km = km
        Me.ValorKm = valorKm
        Me.ValorTotalTranporte = valorTotalTranporte
        Me.RDFtransporte = rdfTransporte
        Me.FkPessoal = fkPessoal
        Me.FkEncargoCusto = fkEncargoCusto
        Me.FkEncargoTransporte = fkEncargoTransporte
        Me.FkFornecedorPessoal = fkFornecedorPessoal
        Me.DataPagCusto = dataPagCusto
        Me.DataPagTransp = dataPagTransp
        Me.OutrasDespesas = outrasDespesas
    End Sub
End Class
End Namespace
