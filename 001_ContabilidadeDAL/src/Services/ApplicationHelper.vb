' Stands in for ContabilidadeDAL.Services.ApplicationHelper: which teaching programs the installation has, and the log of a finished operation.
Imports System.Configuration

Namespace Services

    Public NotInheritable Class ApplicationHelper

        Private Sub New()
        End Sub

        ''' <summary>The operations whose end is logged by End_Operacao; the name is written as the log type.</summary>
        Public Enum TipoRegistoOperacoesPrograma
            TipoReg_FolhaCofre_Delete
        End Enum

        ''' <summary>True when the basic (regular) education database is configured (connectionStrings entry "Basico").</summary>
        Public Shared Function TemRegular() As Boolean
            Return TemConnectionString("Basico")
        End Function

        ''' <summary>True when the adult-education database is configured (connectionStrings entry "EFA").</summary>
        Public Shared Function TemEfa() As Boolean
            Return TemConnectionString("EFA")
        End Function

        ''' <summary>True when the professional education database is configured (connectionStrings entry "Profissional").</summary>
        Public Shared Function TemProfissional() As Boolean
            Return TemConnectionString("Profissional")
        End Function

        ''' <summary>True when the recurrent education database is configured (connectionStrings entry "Recorrente").</summary>
        Public Shared Function TemRecorrente() As Boolean
            Return TemConnectionString("Recorrente")
        End Function

        ''' <summary>
        ''' Logs the end of an operation in D_LOG: the operation as the log type, the school and the
        ''' ids it touched as the text, and the current web user.
        ''' </summary>
        Public Shared Sub End_Operacao(IdEscola As Integer, AnoEconomico As Integer, Tipo As TipoRegistoOperacoesPrograma, Ids As List(Of Integer))
            Dim texto As String = "Escola:" & IdEscola & " IDs:" & String.Join(",", Ids)
            Call New DAL.UtilService().SaveRegistoLOG(AnoEconomico, Tipo.ToString(), texto, Nothing, System.Web.HttpContext.Current.User.Identity.Name)
        End Sub

        Private Shared Function TemConnectionString(nome As String) As Boolean
            Dim entrada As ConnectionStringSettings = ConfigurationManager.ConnectionStrings(nome)
            Return entrada IsNot Nothing AndAlso Not String.IsNullOrEmpty(entrada.ConnectionString)
        End Function

    End Class

End Namespace
