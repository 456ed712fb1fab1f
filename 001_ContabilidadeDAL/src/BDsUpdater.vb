' Finds every concrete IUpdateBD type in the interface's own assembly and creates each with its
' parameterless constructor. The scripts run for the school in CreatedOn order, and the run stops
' at the first exception, whose time and details go into Erro. Only after all succeed are the
' anonymization scripts refreshed on the accounting and image databases. The result of that
' refresh does not change the return value.
Imports MilaLia.Core.Extensions

Public Class BDsUpdater
    Private _pkEscola As Integer

    Private _Erro As String

    Public ReadOnly Property Erro As String
        Get
            Return _Erro
        End Get
    End Property

    Public Sub New(pkEscola As Integer)
        _pkEscola = pkEscola
    End Sub

    Public Function Run(Optional versaoBD As Integer = 0, Optional forcar As Boolean = False) As Boolean

        _Erro = ""

        Dim interfaceType As Type = GetType(IUpdateBD)

        Dim assembly = Reflection.Assembly.GetAssembly(interfaceType)

        Dim updateScriptsSource = (From t In assembly.GetTypes Where interfaceType.IsAssignableFrom(t) AndAlso Not t.IsInterface)
        Dim updateScripts As New List(Of IUpdateBD)

        For Each t In updateScriptsSource
            Dim script = DirectCast(Activator.CreateInstance(t), IUpdateBD)
            updateScripts.Add(script)
        Next

        ' Ordering by CreatedOn makes scripts apply in creation order, regardless of reflection
        ' order.
        For Each s As IUpdateBD In updateScripts.OrderBy(Function(x) x.CreatedOn)

            Try
                Call s.Run(_pkEscola)
            Catch ex As Exception
                _Erro = String.Join(" - ", New String() {"GALMELIO CONTABILIDADE", s.CreatedOn.To_ddmmyyyyhhmmss, ex.ToString})
                Return False
            End Try
        Next


        Dim anon = New AnonimizadorBDs({SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SubSonicHelper.ConnString.SubsonicProviderHelpers.Imagens})
        anon.UpdateScripts()

        Return True
    End Function
End Class
