' Two checks run for one school and economic year. Each compares payment-authorisation ledger
' entries (type RDFAUT) with the petty-cash sheet entries (type FCPRDF) on accounts starting with
' 252, and reports each pair whose ContaPOC segment differs. Both checks load the two entry sets
' the same way, filter them with RemovePksAnulacoesFromDataTable, and build a map from SASE charge
' key to petty-cash movement key read from the InovarAse database. Each authorisation is matched
' to a sheet entry directly through FK_Encargo or, failing that, through the SASE map and
' FK_FolhaCofreSase. The first check compares the funding-source segment, the second the
' classifier segment.
Imports Inovar.MoreLinq
Imports System.Data.SqlClient

Imports InovarDal
Imports InovarDal.DALSASE
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports InovarProfissionalDAL

Imports ContabilidadeDAL.SubSonicHelper
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
Partial Public Class ValidacaoService

  ''' <summary>
  ''' Reports authorisation/sheet pairs whose funding-source segment differs. The segment is the
  ''' first '_'-separated part after the '#' in ContaPOC, with dots removed first: "252.1#12_3_45"
  ''' becomes "2521#12_3_45", the part after '#' is "12_3_45" and the segment is "12". An
  ''' authorisation is skipped when its segment is empty, not numeric, or matches no
  ''' Numero_FonteFianciamento in the list loaded below.
  ''' </summary>
  Private Function Check_EncargoAutorizPagamentoDiferenteFolhaCofreFF(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer) As List(Of DTOValidadorDadosGerais)
    Dim lst As New List(Of DTOValidadorDadosGerais)
    Dim strSQL As String = ""
    ' Funding sources for the year, used only to drop authorisations whose segment names none of
    ' them.
    Dim fontes As List(Of DTOFonteFinanciamento) = (New TabelasService).GetListaFontesFinanciamento(AnoEconomico, False)

    ' Resolves the per-year ledger table and its column prefix. Every query below concatenates
    ' both into its SQL, while the year itself stays a parameter.
    Dim tablename As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

    ' Authorisations on 252 accounts. Rows with AnulacaoDePK_LancamentoPOC set are excluded in
    ' SQL.
    strSQL = "select * "
    strSQL &= "FROM " & tablename._NomeTabela & " "
    strSQL &= "where (" & tablename._NomeTabelaPCampos & "CodigoTipoLancamento ='RDFAUT') and (" & tablename._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) "
    strSQL &= "and (left(" & tablename._NomeTabelaPCampos & "ContaPOC,3)='252') AND (" & tablename._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL)  "
    Dim dtLAutRDF As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter("AnoEconomico", AnoEconomico))
    ' The table is filtered in place with the RDFAUT code before any matching, so rows removed
    ' here are never compared.
    Call UtilsSNCService.RemovePksAnulacoesFromDataTable(dtLAutRDF, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CodigoLancamento, "RDFAUT", "")

    ' Sheet entries with the same filters. They are the side each authorisation is compared
    ' against.
    strSQL = "select * "
    strSQL &= "FROM " & tablename._NomeTabela & " "
    strSQL &= "where (" & tablename._NomeTabelaPCampos & "CodigoTipoLancamento ='FCPRDF') and (" & tablename._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) "
    strSQL &= "and (left(" & tablename._NomeTabelaPCampos & "ContaPOC,3)='252') AND (" & tablename._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL)  "
    Dim dtLAutFC As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter("AnoEconomico", AnoEconomico))
    Call UtilsSNCService.RemovePksAnulacoesFromDataTable(dtLAutFC, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CodigoLancamento, "FCPRDF", "")

    ' The distinct SASE charge keys only decide whether the InovarAse lookup runs. With none, the
    ' map stays empty and the SASE branch below never finds a match.
    Dim FCs_SASE As List(Of Integer) = dtLAutRDF.Distinct("FK_EncargoSASE").ToList
    Dim FCs_SAOC_dacord As Dictionary(Of Integer, Integer) = New Dictionary(Of Integer, Integer)
    If FCs_SASE.Count > 0 Then
      ' Reads, for this school and year, each SASE charge key with its petty-cash movement key,
      ' keeping only charges whose movement key is above 0.
      strSQL = DALSASE.DB.Select(DALSASE.Encargo.Pk_EncargoColumn.QualifiedName, DALSASE.Encargo.Fk_FolhaCofreMovimentoColumn.QualifiedName).From(DALSASE.Encargo.Schema).BuildSqlStatement
      strSQL &= "WHERE (" & DALSASE.Encargo.Columns.Fk_Escola & " = @IdEscola)" & _
        " AND (" & DALSASE.Encargo.Columns.AnoEconomico & " = @AnoEconomico)" & _
        " AND (" & DALSASE.Encargo.Fk_FolhaCofreMovimentoColumn.QualifiedName & " > 0) "
      strSQL &= "ORDER BY " & DALSASE.Encargo.NumeroRDFColumn.QualifiedName & " "
      Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.InovarAse, strSQL, SQL.Parameter("IdEscola", IdEscola), SQL.Parameter("AnoEconomico", AnoEconomico))
      dt.UnNullify
      ' Maps Pk_Encargo to Fk_FolhaCofreMovimento, so an authorisation that carries only
      ' FK_EncargoSAse can reach its sheet entry through FK_FolhaCofreSase.
      FCs_SAOC_dacord = dt.ToDictionary(Of Integer, Integer)("Pk_Encargo", "Fk_FolhaCofreMovimento")
    End If

    For Each dr As DataRow In dtLAutRDF.Rows
      ' Missing values read as 0, and the If/ElseIf below treats 0 as no link, so an entry with
      ' neither key is never compared.
      Dim Fk_Encargo As Integer = dr.Try("FK_Encargo", 0)
      Dim Fk_EncargoSAse As Integer = dr.Try("FK_EncargoSAse", 0)
      Dim cp As String = Replace(dr.Try(Of String)("ContaPOC", ""), ".", "")
      Dim cps As String() = Split(cp, "#")
      Dim fcnum As Integer = dr.Try("NumeroLancamento", 0)
      Dim fcClassificador_AUT As String = ""
      ' A segment needs at least one '#'. Without one the classifier stays empty and the row is
      ' skipped. Split returns at least one element, so the inner check on cps1 always passes.
      If Not UBound(cps) < 1 Then
        Dim cps1 As String() = Split(cps(1), "_")
        If Not UBound(cps1) < 0 Then fcClassificador_AUT = cps1(0)
      End If
      If ("" = fcClassificador_AUT) OrElse Not IsNumeric(fcClassificador_AUT) Then Continue For
      If Not fontes.Exists(Function(x) x.Numero_FonteFianciamento = fcClassificador_AUT) Then Continue For

      ' A direct charge link takes precedence: when FK_Encargo is non-zero, the SASE route is not
      ' tried. Only the first sheet entry with that charge is compared, even if several match.
      If Fk_Encargo Then
        Dim rws As DataRow() = dtLAutFC.Select("FK_Encargo = " & Fk_Encargo & "")
        If Not rws Is Nothing AndAlso rws.Count > 0 Then
          ' The sheet entry's segment is extracted exactly like the authorisation's. A sheet entry
          ' with no '#' is silently not reported.
          Dim cp1 As String = Replace(rws(0).Try(Of String)("ContaPOC", ""), ".", "")
          Dim cps1 As String() = Split(cp1, "#")
          If Not UBound(cps1) < 1 Then
            Dim cps2 As String() = Split(cps1(1), "_")
            If Not UBound(cps2) < 0 Then
              If fcClassificador_AUT <> cps2(0) Then
                ' The reported key is the sheet entry's NumeroLancamento, while the description
                ' comes from the authorisation.
                lst.Add(New DTOValidadorDadosGerais(rws(0).Try("NumeroLancamento", 0), "Contabilidade (AUT:" & fcClassificador_AUT & ";FC:" & cps2(0) & ")", dr.Try(Of String)("DescricaoLancamento", "")))
              End If
            End If
          End If
        End If
      ElseIf Fk_EncargoSAse Then
        ' Charges without a movement, or belonging to another school or year, are absent from the
        ' map, so their authorisations are not reported.
        If FCs_SAOC_dacord.ContainsKey(Fk_EncargoSAse) Then
          Dim rws As DataRow() = dtLAutFC.Select("FK_FolhaCofreSase = " & FCs_SAOC_dacord(Fk_EncargoSAse) & "")
          If Not rws Is Nothing AndAlso rws.Count > 0 Then
            Dim cp1 As String = Replace(rws(0).Try(Of String)("ContaPOC", ""), ".", "")
            Dim cps1 As String() = Split(cp1, "#")
            If Not UBound(cps1) < 1 Then
              Dim cps2 As String() = Split(cps1(1), "_")
              If Not UBound(cps2) < 0 Then
                If fcClassificador_AUT <> cps2(0) Then
                  lst.Add(New DTOValidadorDadosGerais(rws(0).Try("NumeroLancamento", 0), "SASE (AUT:" & fcClassificador_AUT & ";FC:" & cps2(0) & ")", dr.Try(Of String)("DescricaoLancamento", "")))
                End If
              End If
            End If
          End If
        End If
      End If
    Next

    ' Findings are sorted by PK_Registo. The list is empty when no pair differs.
    Return lst.OrderBy(Of Integer)(Function(x) x.PK_Registo).ToList
  End Function

  ''' <summary>
  ''' Uses the same loading and matching as the funding-source check, but compares the third
  ''' '_'-separated part after '#' and keeps the dots: "252.1#12_3_45" gives "12_3_45" and the
  ''' classifier "45". The value only has to be non-empty; it is not checked against funding sources
  ''' or for being numeric.
  ''' </summary>
  Private Function Check_EncargoAutorizPagamentoDiferenteFolhaCofreClassif(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer) As List(Of DTOValidadorDadosGerais)
    Dim lst As New List(Of DTOValidadorDadosGerais)
    Dim strSQL As String = ""

    Dim tablename As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

    strSQL = "select * "
    strSQL &= "FROM " & tablename._NomeTabela & " "
    strSQL &= "where (" & tablename._NomeTabelaPCampos & "CodigoTipoLancamento ='RDFAUT') and (" & tablename._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) "
    strSQL &= "and (left(" & tablename._NomeTabelaPCampos & "ContaPOC,3)='252') AND (" & tablename._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL)  "
    Dim dtLAutRDF As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter("AnoEconomico", AnoEconomico))
    Call UtilsSNCService.RemovePksAnulacoesFromDataTable(dtLAutRDF, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CodigoLancamento, "RDFAUT", "")

    strSQL = "select * "
    strSQL &= "FROM " & tablename._NomeTabela & " "
    strSQL &= "where (" & tablename._NomeTabelaPCampos & "CodigoTipoLancamento ='FCPRDF') and (" & tablename._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) "
    strSQL &= "and (left(" & tablename._NomeTabelaPCampos & "ContaPOC,3)='252') AND (" & tablename._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL)  "
    Dim dtLAutFC As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter("AnoEconomico", AnoEconomico))
    Call UtilsSNCService.RemovePksAnulacoesFromDataTable(dtLAutFC, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CodigoLancamento, "FCPRDF", "")

    Dim FCs_SASE As List(Of Integer) = dtLAutRDF.Distinct("FK_EncargoSASE").ToList
    Dim FCs_SAOC_dacord As Dictionary(Of Integer, Integer) = New Dictionary(Of Integer, Integer)
    If FCs_SASE.Count > 0 Then
      strSQL = DALSASE.DB.Select(DALSASE.Encargo.Pk_EncargoColumn.QualifiedName, DALSASE.Encargo.Fk_FolhaCofreMovimentoColumn.QualifiedName).From(DALSASE.Encargo.Schema).BuildSqlStatement
      strSQL &= "WHERE (" & DALSASE.Encargo.Columns.Fk_Escola & " = @IdEscola)" & _
        " AND (" & DALSASE.Encargo.Columns.AnoEconomico & " = @AnoEconomico)" & _
        " AND (" & DALSASE.Encargo.Fk_FolhaCofreMovimentoColumn.QualifiedName & " > 0) "
      strSQL &= "ORDER BY " & DALSASE.Encargo.NumeroRDFColumn.QualifiedName & " "
      Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.InovarAse, strSQL, SQL.Parameter("IdEscola", IdEscola), SQL.Parameter("AnoEconomico", AnoEconomico))
      dt.UnNullify
      FCs_SAOC_dacord = dt.ToDictionary(Of Integer, Integer)("Pk_Encargo", "Fk_FolhaCofreMovimento")
    End If

    For Each dr As DataRow In dtLAutRDF.Rows
      Dim Fk_Encargo As Integer = dr.Try("FK_Encargo", 0)
      Dim Fk_EncargoSAse As Integer = dr.Try("FK_EncargoSAse", 0)
      ' Dots are not stripped here, so a dotted classifier is compared with its dots on both
      ' sides.
      Dim cp As String = dr.Try(Of String)("ContaPOC", "")
      Dim cps As String() = Split(cp, "#")
      Dim fcClassificador_AUT As String = ""
      If Not UBound(cps) < 1 Then
        Dim cps1 As String() = Split(cps(1), "_")
        ' Index 2 needs at least two '_' after the '#'. With "12_3" the classifier stays empty and
        ' the row is skipped.
        If Not UBound(cps1) < 2 Then fcClassificador_AUT = cps1(2)
      End If
      If "" = fcClassificador_AUT Then Continue For

      ' The direct FK_Encargo link again takes precedence over the SASE route, and only the first
      ' matching sheet entry is compared.
      If Fk_Encargo Then
        Dim rws As DataRow() = dtLAutFC.Select("FK_Encargo = " & Fk_Encargo & "")
        If Not rws Is Nothing AndAlso rws.Count > 0 Then
          Dim cp1 As String = rws(0).Try(Of String)("ContaPOC", "")
          Dim cps1 As String() = Split(cp1, "#")
          If Not UBound(cps1) < 1 Then
            Dim cps2 As String() = Split(cps1(1), "_")
            ' A sheet entry with fewer than three parts is left unreported rather than treated as
            ' a mismatch.
            If Not UBound(cps2) < 2 Then
              If fcClassificador_AUT <> cps2(2) Then
                ' Here the reported key is the sheet entry's PK_LancamentoPOC, not its
                ' NumeroLancamento as in the funding-source check.
                lst.Add(New DTOValidadorDadosGerais(rws(0).Try("PK_LancamentoPOC", 0), "Contabilidade (AUT:" & fcClassificador_AUT & ";FC:" & cps2(2) & ")", dr.Try(Of String)("DescricaoLancamento", "")))
              End If
            End If
          End If
        End If
      ElseIf Fk_EncargoSAse Then
        ' Same SASE lookup as the funding-source check: a charge missing from the map yields no
        ' comparison.
        If FCs_SAOC_dacord.ContainsKey(Fk_EncargoSAse) Then
          Dim rws As DataRow() = dtLAutFC.Select("FK_FolhaCofreSase = " & FCs_SAOC_dacord(Fk_EncargoSAse) & "")
          If Not rws Is Nothing AndAlso rws.Count > 0 Then
            Dim cp1 As String = rws(0).Try(Of String)("ContaPOC", "")
            Dim cps1 As String() = Split(cp1, "#")
            If Not UBound(cps1) < 1 Then
              Dim cps2 As String() = Split(cps1(1), "_")
              If Not UBound(cps2) < 2 Then
                If fcClassificador_AUT <> cps2(2) Then
                  lst.Add(New DTOValidadorDadosGerais(rws(0).Try("PK_LancamentoPOC", 0), "SASE (AUT:" & fcClassificador_AUT & ";FC:" & cps2(2) & ")", dr.Try(Of String)("DescricaoLancamento", "")))
                End If
              End If
            End If
          End If
        End If
      End If
    Next

    ' Findings are sorted by PK_Registo before returning.
    Return lst.OrderBy(Of Integer)(Function(x) x.PK_Registo).ToList
  End Function

End Class
End Namespace
