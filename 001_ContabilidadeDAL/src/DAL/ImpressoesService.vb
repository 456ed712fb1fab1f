Imports Pdf2Gerador
Imports System.Web.Script.Serialization
Imports RestSharp
Imports galnevex.Services

Namespace DAL

    Partial Public Class ImpressoesService

    End Class

End Namespace
