' Stands in for the other product's check of which of its programs the school runs.
Imports System.Configuration

Namespace InovarServices

    Public Class SubSistema

        ''' <summary>True when the school-social-action (SASE) database is configured (connectionStrings entry "InovarAse").</summary>
        Public Shared Function TemSase() As Boolean
            Dim entrada As ConnectionStringSettings = ConfigurationManager.ConnectionStrings(BaseDados.Ase)
            Return entrada IsNot Nothing AndAlso Not String.IsNullOrEmpty(entrada.ConnectionString)
        End Function

    End Class

End Namespace
