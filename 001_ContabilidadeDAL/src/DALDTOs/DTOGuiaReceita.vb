' Holds one revenue guia: its key, date, number text, funding source, material flag, amount, funds
' request number and a month-exported value. It also has an optional deletion date. All of these
' are public auto-properties that the constructor fills.
Namespace DALDTOs
Public Class DTOGuiaReceita

#Region "Constructores"

    Public Sub New(PKGuia As Integer, DataGuia As Date, NumeroGuia As String, FF As String, GuiaMaterial As Boolean, Valor As Double, NReqFundos As Integer, GuiaExportadaNoMes As Integer, deletedOn As Date?)
        _PKGuia = PKGuia
        _DataGuia = DataGuia
        _NumeroGuia = NumeroGuia
        _FF = FF
        _GuiaMaterial = GuiaMaterial
        _Valor = Valor
        _NReqFundos = NReqFundos
        _GuiaExportadaNoMes = GuiaExportadaNoMes
        ' VB names are case-insensitive, so without Me. the parameter deletedOn would hide the
        ' DeletedOn property and this line would assign the parameter to itself.
        Me.DeletedOn = deletedOn
    End Sub

#End Region 'Contrutores

#Region "Propriedades"

    Public Property _PKGuia As Integer
    Public Property _DataGuia As Date
    Public Property _NumeroGuia As String
    Public Property _FF As String
    Public Property _GuiaMaterial As Boolean
    Public Property _Valor As Double
    Public Property _NReqFundos As Integer
    Public Property _GuiaExportadaNoMes As Integer
    ''' <summary>
    ''' Nullable, so a guia can have no deletion date at all.
    ''' </summary>
    Public Property DeletedOn As Date?


#End Region 'Propriedades

End Class
End Namespace
