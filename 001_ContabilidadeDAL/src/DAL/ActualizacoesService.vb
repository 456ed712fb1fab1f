' Keeps a fixed, ascending list of timestamps and a lazily loaded database version number. The
' constructor builds a connection string and fills the list, and the list never changes after that
' within this code. DaVersaoBD asks UtilService for the version the first time it is needed and
' caches the answer in _VersaoBaseDados. The read-only properties then expose both values to
' callers.
Imports InovarDal
Imports SubSonic

Namespace DAL
Partial Public Class ActualizacoesService

    ''' <summary>
    ''' Key passed to UtilService.DaVersaoBaseDados when the version is read. Its value must be set
    ''' before DaVersaoBD first runs, because the version that comes back is cached from that call.
    ''' </summary>
    Private fkEscola As Integer
    Private CnnUtilizadores As String
    ''' <summary>
    ''' Only the constructor assigns this auto-property. Callers can still add to or remove from the
    ''' list itself. The constructor adds entries in strictly ascending order, so code that compares
    ''' against the last or nearest entry can rely on that order.
    ''' </summary>
    Public ReadOnly Property Datas As List(Of DateTime)
    ''' <summary>
    ''' Backing field for the cached version. Zero means the version has not been loaded yet, and
    ''' DaVersaoBD tests for exactly that value.
    ''' </summary>
    Private _VersaoBaseDados As Integer
    ''' <summary>
    ''' Shared, so one list exists for all instances in the process. The initializer runs once, so
    ''' the field is never Nothing.
    ''' </summary>
    Private Shared ListaErrosActualizacaoWeb As New List(Of String)
    Public ReadOnly Property VersaoBaseDados As Integer
        Get
            Return _VersaoBaseDados
        End Get
    End Property

    ''' <summary>
    ''' Returns the cached version and queries the database only when the cache is still zero. If
    ''' the query itself returns 0, every later call queries again. CInt throws if the returned
    ''' value cannot be converted to an Integer.
    ''' </summary>
    Private Function DaVersaoBD() As Integer
        Dim uSvc As New UtilService
        If VersaoBaseDados = 0 Then
            _VersaoBaseDados = CInt(uSvc.DaVersaoBaseDados(fkEscola, True))
        End If
        Return _VersaoBaseDados
    End Function

    Sub New()
        ' Built once per instance, so every later use of CnnUtilizadores in the instance shares
        ' the same connection string.
        CnnUtilizadores = SubSonicHelper.ConnString.SubsonicProviderHelpers.BuildConnectionUtilizadores
        ' A fresh list per instance, so changing one instance's Datas does not affect another
        ' instance.
        Datas = New List(Of DateTime)
        Datas.Add(New DateTime(2012, 2, 6))
        Datas.Add(New DateTime(2012, 3, 27))
        Datas.Add(New DateTime(2012, 4, 16))
        Datas.Add(New DateTime(2012, 4, 18))
        ' This entry has the same date as the one before it, but its time is 22:00 rather than
        ' midnight. The two values are therefore distinct, and ascending order still holds.
        Datas.Add(New DateTime(2012, 4, 18, 22, 0, 0))
        Datas.Add(New DateTime(2012, 4, 19))
        Datas.Add(New DateTime(2012, 4, 30))
        Datas.Add(New DateTime(2012, 5, 9))
        Datas.Add(New DateTime(2012, 5, 10))
        Datas.Add(New DateTime(2012, 5, 24))
        Datas.Add(New DateTime(2012, 6, 4))
        Datas.Add(New DateTime(2012, 6, 12))
        Datas.Add(New DateTime(2012, 6, 21))
        Datas.Add(New DateTime(2012, 6, 26))
        Datas.Add(New DateTime(2012, 7, 3))
        Datas.Add(New DateTime(2012, 7, 10))
        Datas.Add(New DateTime(2012, 7, 12))
        Datas.Add(New DateTime(2012, 8, 3))
        Datas.Add(New DateTime(2012, 8, 27))
        Datas.Add(New DateTime(2012, 9, 5))
        Datas.Add(New DateTime(2012, 10, 1))
        Datas.Add(New DateTime(2012, 10, 17))
        Datas.Add(New DateTime(2012, 10, 23))
        Datas.Add(New DateTime(2012, 11, 13))
        Datas.Add(New DateTime(2012, 11, 26))
        Datas.Add(New DateTime(2013, 2, 7))
        Datas.Add(New DateTime(2013, 2, 14))
        Datas.Add(New DateTime(2013, 2, 15))
        Datas.Add(New DateTime(2013, 2, 19))
        Datas.Add(New DateTime(2013, 3, 4))
        Datas.Add(New DateTime(2013, 3, 5))
        Datas.Add(New DateTime(2013, 3, 7))
        Datas.Add(New DateTime(2013, 3, 12))
        Datas.Add(New DateTime(2013, 4, 1))
        Datas.Add(New DateTime(2013, 4, 2))
        Datas.Add(New DateTime(2013, 4, 4))
        Datas.Add(New DateTime(2013, 4, 5))
        Datas.Add(New DateTime(2013, 4, 18))
        Datas.Add(New DateTime(2013, 4, 22))
        Datas.Add(New DateTime(2013, 5, 8))
        Datas.Add(New DateTime(2013, 5, 23))
        Datas.Add(New DateTime(2013, 6, 5))
        Datas.Add(New DateTime(2013, 8, 26))
        Datas.Add(New DateTime(2013, 9, 27))
        Datas.Add(New DateTime(2013, 10, 10))
        Datas.Add(New DateTime(2013, 10, 23))
        Datas.Add(New DateTime(2013, 12, 3))
        Datas.Add(New DateTime(2013, 12, 5))
        Datas.Add(New DateTime(2013, 12, 10))
        Datas.Add(New DateTime(2013, 12, 24))
        Datas.Add(New DateTime(2014, 1, 8))
        Datas.Add(New DateTime(2014, 1, 9))
        Datas.Add(New DateTime(2014, 1, 10))
        Datas.Add(New DateTime(2014, 1, 11))
        Datas.Add(New DateTime(2014, 1, 16))
        Datas.Add(New DateTime(2014, 1, 21))
        Datas.Add(New DateTime(2014, 1, 24))
        Datas.Add(New DateTime(2014, 2, 3))
        Datas.Add(New DateTime(2014, 3, 7))
        Datas.Add(New DateTime(2014, 3, 20))
        Datas.Add(New DateTime(2014, 4, 2))
        Datas.Add(New DateTime(2014, 4, 29))
        Datas.Add(New DateTime(2014, 5, 5))
        Datas.Add(New DateTime(2014, 5, 6))
        Datas.Add(New DateTime(2014, 5, 29))
        Datas.Add(New DateTime(2014, 7, 9))
        Datas.Add(New DateTime(2014, 7, 21))
        Datas.Add(New DateTime(2014, 9, 5))
        Datas.Add(New DateTime(2014, 12, 1))
        Datas.Add(New DateTime(2014, 12, 17))
        Datas.Add(New DateTime(2014, 12, 22))
        Datas.Add(New DateTime(2015, 1, 2))
        Datas.Add(New DateTime(2015, 1, 5))
        Datas.Add(New DateTime(2015, 1, 20))
        Datas.Add(New DateTime(2015, 2, 3))
        Datas.Add(New DateTime(2015, 2, 10))
        Datas.Add(New DateTime(2015, 2, 13))
        Datas.Add(New DateTime(2015, 2, 20))
        Datas.Add(New DateTime(2015, 2, 24))
        Datas.Add(New DateTime(2015, 3, 6))
        Datas.Add(New DateTime(2015, 3, 26))
        Datas.Add(New DateTime(2015, 4, 1))
        Datas.Add(New DateTime(2015, 4, 7))
        Datas.Add(New DateTime(2015, 4, 9))
        Datas.Add(New DateTime(2015, 4, 13))
        Datas.Add(New DateTime(2015, 4, 14))
        Datas.Add(New DateTime(2015, 4, 17))
        Datas.Add(New DateTime(2015, 5, 21))
        Datas.Add(New DateTime(2015, 6, 15))
        Datas.Add(New DateTime(2015, 6, 24))
        Datas.Add(New DateTime(2015, 6, 29))
        Datas.Add(New DateTime(2015, 7, 20))
        Datas.Add(New DateTime(2015, 7, 27))
        Datas.Add(New DateTime(2015, 8, 12))
        Datas.Add(New DateTime(2015, 9, 8))
        Datas.Add(New DateTime(2015, 9, 15))
        Datas.Add(New DateTime(2015, 9, 30))
        ' The last and latest entry. Adding new entries after it keeps the list in ascending
        ' order.
        Datas.Add(New DateTime(2015, 10, 9))

    End Sub


End Class
End Namespace
