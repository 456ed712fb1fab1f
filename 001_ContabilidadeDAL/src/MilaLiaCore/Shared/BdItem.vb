' Stands in for MilaLia.Core.Shared.BdItem and AppItem: the shared databases and applications the core library knows.
Imports System.Configuration

Namespace Global.MilaLia.Core.[Shared]

    ''' <summary>
    ''' The connection strings of the shared databases, read from the caller's configuration
    ''' (connectionStrings entries "Escola", "Comum", "Ident" and "Sase").
    ''' </summary>
    Public NotInheritable Class BdItem

        Private Sub New()
        End Sub

        Public Shared ReadOnly Property Escola As String
            Get
                Return Ler("Escola")
            End Get
        End Property

        Public Shared ReadOnly Property Comum As String
            Get
                Return Ler("Comum")
            End Get
        End Property

        Public Shared ReadOnly Property Ident As String
            Get
                Return Ler("Ident")
            End Get
        End Property

        Public Shared ReadOnly Property Sase As String
            Get
                Return Ler("Sase")
            End Get
        End Property

        Private Shared Function Ler(nome As String) As String
            Dim entrada As ConnectionStringSettings = ConfigurationManager.ConnectionStrings(nome)
            If entrada Is Nothing OrElse String.IsNullOrEmpty(entrada.ConnectionString) Then
                Throw New ConfigurationErrorsException("No connection string named '" & nome & "' is configured (connectionStrings).")
            End If
            Return entrada.ConnectionString
        End Function

    End Class

    ''' <summary>The applications whose web endpoint ApiEndPoint gives.</summary>
    Public Enum AppItem
        GestaoPessoal
    End Enum

End Namespace
