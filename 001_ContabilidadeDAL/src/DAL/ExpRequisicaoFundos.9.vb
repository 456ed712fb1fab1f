' Defines three nested data holders for ExpRequisicaoFundos: one record per FF and Mes carrying a
' decimal total plus a list of abono entries and a list of desconto entries. Each entry pairs an
' integer type, an IGEFE type string and a decimal amount. The classes only hold values; nothing
' here derives the total from the lists or checks that they agree.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports InovarDal
Imports SubSonic
Imports SubSonic.Utilities

Imports ContabilidadeDAL.DALDTOs
Imports InovarServices.DALDTOs
Imports Inovar.PortalBaseModels
Imports MilaLia.Core.Models
Imports GalmelioService = galnevex.Services




Namespace DAL
Partial Public Class ExpRequisicaoFundos

    Public Class dtoVencFuncFF
        Public Property _FF As Integer
        Public Property _Mes As Integer
        Public Property _TotalReceber As Decimal
        Public Property _Abonos As List(Of dtoVencFuncAb)
        Public Property _Descontos As List(Of dtoVencFuncDesc)

        ''' <summary>
        ''' The lists are stored as passed, not copied, so later caller changes show through; null
        ''' lists are accepted unchecked.
        ''' </summary>
        Public Sub New(FF As Integer, Mes As Integer, TotalReceber As Decimal, Abonos As List(Of dtoVencFuncAb), Descontos As List(Of dtoVencFuncDesc))
            _FF = FF
            _Mes = Mes
            _TotalReceber = TotalReceber
            _Abonos = Abonos
            _Descontos = Descontos
        End Sub
    End Class

    Partial Public Class dtoVencFuncAb
        ''' <summary>
        ''' Backing fields read and written unchanged by the properties below, with no validation.
        ''' </summary>
        Private __TipoAbonoIGEFE As String
        Private __ValorAbono As Decimal

        Public Property _TipoAbonoIGEFE As String
            Get
                Return __TipoAbonoIGEFE
            End Get
            Set(value As String)
                __TipoAbonoIGEFE = value
            End Set
        End Property

        Public Property _ValorAbono As Decimal
            Get
                Return __ValorAbono
            End Get
            Set(value As Decimal)
                __ValorAbono = value
            End Set
        End Property


        Public Sub New(TipoAbono As Integer, TipoAbonoIGEFE As String, ValorAbono As Decimal)
            _TipoAbono = TipoAbono
            _TipoAbonoIGEFE = TipoAbonoIGEFE
            _ValorAbono = ValorAbono
        End Sub
    End Class

    ''' <summary>
    ''' Same shape as the abono entry, using auto-implemented properties.
    ''' </summary>
    Public Class dtoVencFuncDesc
        Public Property _TipoDesc As Integer
        Public Property _TipoDescIGEFE As String
        Public Property _ValorDesconto As Decimal


        Public Sub New(TipoDesc As Integer, TipoDescIGEFE As String, ValorDesconto As Decimal)
            _TipoDesc = TipoDesc
            _TipoDescIGEFE = TipoDescIGEFE
            _ValorDesconto = ValorDesconto
        End Sub
    End Class

End Class
End Namespace
