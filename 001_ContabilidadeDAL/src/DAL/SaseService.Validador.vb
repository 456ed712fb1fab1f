' Stands in for the SaseService check the year-end validator (ValidadorService) uses that no first-commit file declares.
Imports InovarDal
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper.ConnString

Namespace DAL
Partial Public Class SaseService

    ''' <summary>
    ''' Compromissos SASE da escola e ano, com valor, que não têm compromisso correspondente na
    ''' contabilidade (M_Encargo.FK_EncargoSASE).
    ''' </summary>
    Public Function Check_EncargosAseNaoContabilidade(IDEscola As Integer, AnoCivil As Integer) As List(Of DTOValidadorDadosGerais)
        Dim lstItens As New List(Of DTOValidadorDadosGerais)
        Dim sSQL As String = "SELECT " & M_Encargo.Columns.FK_EncargoSASE & " FROM " & DALContab.Tables.M_Encargo & " WHERE " & M_Encargo.Columns.FK_Escola & " = @IDEscola AND " & M_Encargo.Columns.AnoEconomico & " = @AnoCivil AND ISNULL(" & M_Encargo.Columns.FK_EncargoSASE & ", 0) <> 0"
        Dim dtCont As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoCivil", AnoCivil))
        Dim PKsContabilidade As New HashSet(Of Integer)(From r As DataRow In dtCont.Rows Select r.Try("FK_EncargoSASE", 0))

        sSQL = "SELECT " & DALSASE.Encargo.Columns.Pk_Encargo & ", " & DALSASE.Encargo.Columns.NumeroDeCompromisso & ", " & DALSASE.Encargo.Columns.NumeroRDF & " FROM " & DALSASE.Tables.Encargo & " "
        sSQL &= "WHERE " & DALSASE.Encargo.Fk_EscolaColumn.QualifiedName & " = @IDEscola AND " & DALSASE.Encargo.AnoEconomicoColumn.QualifiedName & " = @AnoCivil AND " & DALSASE.Encargo.ValorTotalComIvaColumn.QualifiedName & " <> 0 "
        sSQL &= "ORDER BY " & DALSASE.Encargo.Columns.NumeroRDF & " DESC"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.InovarAse, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoCivil", AnoCivil))
        For Each dr As DataRow In dt.Rows
            Dim PK As Integer = dr.Try("Pk_Encargo", 0)
            If PKsContabilidade.Contains(PK) Then Continue For
            lstItens.Add(New DTOValidadorDadosGerais(PK, "Número Compromisso (SASE) : " & dr.Try("NumeroDeCompromisso", 0) & " (RDF : " & dr.Try("NumeroRDF", 0) & ")", "Sem compromisso na contabilidade"))
        Next
        Return lstItens
    End Function

End Class
End Namespace
