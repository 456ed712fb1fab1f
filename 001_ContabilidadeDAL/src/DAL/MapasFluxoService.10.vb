' Declares three private data types, nested in MapasFluxoService, that each hold an FF and Rubrica
' code, its description and a Double amount; they carry no logic.
Imports Contabilidade.DAL.PropertyGridSorter
Imports Contabilidade.DAL.Utils
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DALDTOs
Imports ForNETInovarGlobal
Imports Inovar.PortalBaseModels
Imports InovarDal
Imports MilaLia.Core
Imports Tribunal.Contas.Integracao
Imports System.Data.SqlClient
Imports Xceed.Words.NET
Imports System.ServiceModel
Imports i9.Services
Imports RestSharp.Extensions
Imports IgefeLIB
Imports SubSonic
Imports ServiceStack

Namespace DAL
Partial Public Class MapasFluxoService

    ''' <summary>
    ''' Adds an integer IdFolhaCofre to the shared fields, which ties each amount to one numbered
    ''' record.
    ''' </summary>
    Private Class DadosReqFundosPessoal
        Public Property FF As String
        Public Property Rubrica As String
        Public Property DescricaoRubrica As String
        Public Property IdFolhaCofre As Integer
        Public Property Valor As Double
    End Class
    Private Class DadosGuias
        Public Property FF As String
        Public Property Rubrica As String
        Public Property DescricaoRubrica As String
        Public Property Valor As Double
        ''' <summary>
        ''' Boolean flag that stays False until set.
        ''' </summary>
        Public Property TemReqFundosAssociada As Boolean
    End Class
    Private Class DadosGeraisRubrica
        Public Property FF As String
        Public Property Rubrica As String
        Public Property DescricaoRubrica As String
        ''' <summary>
        ''' Double amount that defaults to 0 when unset.
        ''' </summary>
        Public Property Valor As Double
    End Class

End Class
End Namespace
