' Declares the menu-access operations over configuracaodeAcesso lists: building a profile
' dictionary keyed by integer, combining default and saved access lists per profile, and deriving
' a list for a new profile name.
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
    Public Interface IBDConAcessoMenus
        Function GetUtilizadoresEAcessosMenus_(dcperfis As Dictionary(Of Integer, String), acessosPorDefeito As List(Of configuracaodeAcesso), acessosGuardados As List(Of configuracaodeAcesso)) As List(Of configuracaodeAcesso)
        Function AddNovoPerfilALista(nomeperfil As String, acessosPorDefeito As List(Of configuracaodeAcesso)) As List(Of configuracaodeAcesso)
        Function ConstroiDCPerfis() As Dictionary(Of Integer, String)
    End Interface
End Namespace
