' EncargosService keeps commitment ("compromisso") data for encargos in step between the
' accounting M_Encargo records and their linked InovarDal.DALSASE.Encargo records, always saving
' the local record first and the linked one second. It also rebuilds details of annulled
' commitments by parsing free-text log entries, records lists of product ids not associated with
' an encargo, and reads and writes extra-budget rubricas grouped by encargo. Reads go through
' SubSonic DB.Select or raw SQL.Q, and each column is read with dr.Try, so a missing or null value
' falls back to 0, "" or 0.0. The single-encargo rubrica lookup reuses the list overload, which
' splits large id lists into batches.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports TribunalContasModels

Namespace DAL
Partial Public Class EncargosService

    ''' <summary>
    ''' Rebuilds annulled-commitment details (cabimento, compromisso and RDF numbers) from log text
    ''' for one economic year. A log row whose text does not match the expected layout is skipped
    ''' without an error, so the result may be shorter than the id list, or empty.
    ''' </summary>
    Public Function GetDadosCompromissoAnulado(AnoEconomico As Integer, LstFKEncargo As List(Of Integer), RegistoASE As Boolean) As List(Of ContabilidadeDAL.DALDTOs.DTOCompromissoAnulado)
        Dim lst As New List(Of ContabilidadeDAL.DALDTOs.DTOCompromissoAnulado)
        ' The caller's list is changed in place: zero ids are removed from it and the caller sees
        ' that change.
        LstFKEncargo.RemoveAll(Function(x) x = 0)

        If LstFKEncargo.Count = 0 Then Return lst

        ' RegistoASE selects the source. The ASE Log table is filtered by the id list in SQL.
        ' D_LOG is filtered by text in SQL only when there is a single id, and otherwise in the
        ' loop.
        If (RegistoASE) Then

            Dim query As String = "SELECT " & InovarDal.DALSASE.Log.ValorInicialColumn.QualifiedName & " AS Descricao, " & InovarDal.DALSASE.Log.Fk_TabelaRegistoColumn.QualifiedName & " "
            query &= "FROM " & InovarDal.DALSASE.Tables.Log & " "
            ' Only AnoEconomico is a query parameter. The id list is written straight into the SQL
            ' text as an IN list.
            query &= "WHERE (" & InovarDal.DALSASE.Log.AnoEconomcioColumn.QualifiedName & " = @AnoEconomico) AND (" & InovarDal.DALSASE.Log.DescricaoLogColumn.QualifiedName & " = 'CONTABILIDADE APAGAR/ANULAR COMPROMISSOS') AND (" & InovarDal.DALSASE.Log.Fk_TabelaRegistoColumn.QualifiedName & " IN " & UtilService.BuildIN(LstFKEncargo, "") & ") "
            Dim dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.InovarAse, query, SQL.Parameter("AnoEconomico", AnoEconomico))
            For Each dr As DataRow In dt.Rows
                Dim registo As String = dr.Try("Descricao", "")
                ' Expects the second comma segment to hold the compromisso number. For example,
                ' "X,Nº 15,NumeroCabimento 7,Nº RDF 3" gives s(1) = "Nº 15", which becomes "15".
                Dim s() As String = registo.Split(","c)
                If s.Length < 2 Then Continue For

                Dim fkEncargoAse As Integer = dr.Try(InovarDal.DALSASE.Log.Columns.Fk_TabelaRegisto, 0)

                Dim numeroCompromisso As String = s(1).Replace("Nº ", "")
                If Not IsNumeric(numeroCompromisso) Then Continue For

                Dim ix As Integer = registo.IndexOf("NumeroCabimento ")
                If (ix < 0) Then Continue For

                ' IndexOf is zero-based and Mid is one-based, so ix + 1 starts the substring
                ' exactly at the marker. Taking the first comma piece isolates "NumeroCabimento
                ' 7", and the Replace leaves "7".
                s = Mid(registo, ix + 1).Split(","c)

                Dim numeroCabimento As String = s(0).Replace("NumeroCabimento ", "")
                If Not IsNumeric(numeroCabimento) Then Continue For

                ' The whole string is searched again, so the RDF part may appear anywhere in the
                ' text, before or after the cabimento part.
                ix = registo.IndexOf("Nº RDF ")
                If (ix < 0) Then Continue For

                s = Mid(registo, ix + 1).Split(","c)

                Dim nRDF As String = s(0).Replace("Nº RDF ", "")
                If Not IsNumeric(nRDF) Then Continue For

                ' True marks the entry as coming from the ASE log. The encargo id comes from the
                ' row's Fk_TabelaRegisto column, not from the parsed text.
                lst.Add(New ContabilidadeDAL.DALDTOs.DTOCompromissoAnulado(fkEncargoAse, True, CInt(numeroCabimento), CInt(numeroCompromisso), CInt(nRDF)))
            Next

        Else

            Dim query As String = "SELECT " & ContabilidadeDAL.DALContab.D_LOG.RegistoLOGColumn.QualifiedName & " AS Descricao "
            query &= "FROM " & ContabilidadeDAL.DALContab.Tables.D_LOG & " "
            query &= "WHERE (" & ContabilidadeDAL.DALContab.D_LOG.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & ContabilidadeDAL.DALContab.D_LOG.TipoLOGColumn.QualifiedName & " = 'ANULOU COMPROMISSO') "
            If LstFKEncargo.Count = 1 Then
                ' Prefix match on the id. For id 12, the pattern 'Anulou o Compromisso PK:12 Nº%'
                ' matches "Anulou o Compromisso PK:12 Nº Compromisso:40, ...".
                query &= "AND (" & ContabilidadeDAL.DALContab.D_LOG.RegistoLOGColumn.QualifiedName & " LIKE 'Anulou o Compromisso PK:" & CStr(LstFKEncargo(0)) & " Nº%') "
            End If
            Dim dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.Parameter("AnoEconomico", AnoEconomico))
            For Each dr As DataRow In dt.Rows
                Dim registo As String = dr.Try("Descricao", "")
                Dim s() As String = registo.Split(","c)
                If s.Length = 0 Then Continue For

                ' Removing " Nº Compromisso" turns "Anulou o Compromisso PK:12 Nº Compromisso:40"
                ' into "Anulou o Compromisso PK:12:40". Splitting that on ':' gives exactly three
                ' parts: the prefix, the encargo id 12 and the compromisso number 40.
                s(0) = s(0).Replace(" Nº Compromisso", "")
                Dim pkas() As String = s(0).Split(":"c)
                If pkas.Length <> 3 Then Continue For

                If pkas(0) <> "Anulou o Compromisso PK" Then Continue For

                Dim fkEncargoASE As String = pkas(1)
                If Not IsNumeric(fkEncargoASE) Then Continue For

                ' Used when several ids were requested. Here the SQL did not filter by id, so rows
                ' for other encargos are dropped at this point.
                If Not LstFKEncargo.Contains(CInt(fkEncargoASE)) Then Continue For

                Dim numeroCompromisso As String = pkas(2)
                If Not IsNumeric(numeroCompromisso) Then Continue For

                ' The markers in this log format end with a colon. For example, "Nº Cabimento:7"
                ' yields "7", and "Nº RDF:3" later yields "3".
                Dim ix As Integer = registo.IndexOf("Nº Cabimento:")
                If (ix < 0) Then Continue For

                s = Mid(registo, ix + 1).Split(","c)

                Dim numeroCabimento As String = s(0).Replace("Nº Cabimento:", "")
                If Not IsNumeric(numeroCabimento) Then Continue For

                ix = registo.IndexOf("Nº RDF:")
                If (ix < 0) Then Continue For

                s = Mid(registo, ix + 1).Split(","c)

                Dim nRDF As String = s(0).Replace("Nº RDF:", "")
                If Not IsNumeric(nRDF) Then Continue For

                ' False marks the entry as coming from the accounting D_LOG table.
                lst.Add(New ContabilidadeDAL.DALDTOs.DTOCompromissoAnulado(CInt(fkEncargoASE), False, CInt(numeroCabimento), CInt(numeroCompromisso), CInt(nRDF)))
            Next
        End If


        Return lst
    End Function

    ''' <summary>
    ''' Applies the commitment number and dates to every M_Encargo row that shares the simplified
    ''' key, and to each row's linked ASE encargo. A null date is cleared only when
    ''' AtualizarDataSeForNuable is True; otherwise the stored date is left unchanged. The number is
    ''' always written.
    ''' </summary>
    Public Sub AtualizaDataRequisicaoEncargoSimplificado(DataCompromisso As Date?, DataReq As Date?, KeyEncargoSimplificado As String, AtualizarDataSeForNuable As Boolean, UtilizadorLOG As String, NumeroCompromisso As Integer)
        ' An empty or null key returns before any query runs, so all rows with an empty key can
        ' never be updated in one batch.
        If String.IsNullOrEmpty(KeyEncargoSimplificado) Then Exit Sub
        Dim dt As DataTable = DB.Select(M_Encargo.Columns.PK_Encargo, M_Encargo.Columns.FK_EncargoSASE).From(M_Encargo.Schema).Where(M_Encargo.Columns.EncargoSimplificadoKey).IsEqualTo(KeyEncargoSimplificado).ExecuteDataSet().Tables(0)

        For Each dr As DataRow In dt.Rows
            Dim fk_enc As Integer = dr.Try(M_Encargo.Columns.PK_Encargo, 0)
            Dim fk_enc_ase As Integer = dr.Try(M_Encargo.Columns.FK_EncargoSASE, 0)

            ' Each row is reloaded as a full record. IsNew means no record was found for that key,
            ' so the row is skipped.
            Dim encontrado_enc As New M_Encargo(fk_enc)
            If encontrado_enc.IsNew Then Continue For

            encontrado_enc.NumeroCompromisso = NumeroCompromisso
            If DataCompromisso.HasValue Then
                encontrado_enc.DataCompromisso = DataCompromisso.Value
            ElseIf AtualizarDataSeForNuable Then
                encontrado_enc.DataCompromissoHasValue = False
            End If
            If DataReq.HasValue Then
                encontrado_enc.DataRequisicao = DataReq.Value
            ElseIf AtualizarDataSeForNuable Then
                encontrado_enc.DataRequisicaoHasValue = False
            End If
            ' The local record is saved before the ASE record is touched. If the ASE record is
            ' later missing, the local change still stays.
            encontrado_enc.Save(UtilizadorLOG)

            If fk_enc_ase > 0 Then
                Dim encontrado_enc_ase As New InovarDal.DALSASE.Encargo(fk_enc_ase)
                ' Continue For skips only the ASE update for this row. The local save above has
                ' already happened.
                If encontrado_enc_ase.IsNew Then Continue For
                encontrado_enc_ase.NumeroDeCompromisso = NumeroCompromisso

                If DataCompromisso.HasValue Then
                    encontrado_enc_ase.DataDeCompromisso = DataCompromisso.Value
                ElseIf AtualizarDataSeForNuable Then
                    encontrado_enc_ase.DataDeCompromissoHasValue = False
                End If
                If DataReq.HasValue Then
                    encontrado_enc_ase.DataRequisicao = DataReq.Value
                ElseIf AtualizarDataSeForNuable Then
                    encontrado_enc_ase.DataRequisicaoHasValue = False
                End If
                encontrado_enc_ase.Save(UtilizadorLOG)
            End If
        Next
    End Sub

#Region " Log Produtos InovarSIGE não associados"

    ''' <summary>
    ''' Returns 0 and writes nothing when the list is empty. Otherwise it loads or creates the
    ''' record by pkLog, stores the ids as a bracketed list (4 and 9 become "[4,9]"), resets
    ''' Fk_RelNecASE to 0, and returns the record's key after saving.
    ''' </summary>
    Public Function GravaLogProdutosInovarSIGE_NaoAssociados(pkLog As Integer, idEscola As Integer, anoEconomico As Integer, fk_encargoASE As Integer, lstIdsProdutosNaoAssociados As List(Of Integer), utilizadorLOG As String) As Integer
        If lstIdsProdutosNaoAssociados.Count = 0 Then Return 0

        Dim log As New M_LogProdInovarSIGE(pkLog)
        log.Fk_Escola = idEscola
        log.AnoEconomico = anoEconomico
        log.Fk_EncargoASE = fk_encargoASE
        log.IdsProdutosNaoAssociado = "[" & String.Join(",", lstIdsProdutosNaoAssociados) & "]"
        log.Fk_RelNecASE = 0
        log.Save(utilizadorLOG)

        Return log.PK_LogProdInovarSIGE
    End Function

    ''' <summary>
    ''' Loads the record by its Fk_EncargoASE column instead of by key. The returned key can be
    ''' passed as pkLog to GravaLogProdutosInovarSIGE_NaoAssociados so that the same row is written
    ''' again.
    ''' </summary>
    Public Function GetPkLogProdutosInovarSIGE_NaoAssociados(fk_encargoASE As Integer) As Integer
        Dim logP As New M_LogProdInovarSIGE(M_LogProdInovarSIGE.Columns.Fk_EncargoASE, fk_encargoASE)
        Return logP.PK_LogProdInovarSIGE
    End Function

#End Region

    ''' <summary>
    ''' Returns the keys of all encargos with this simplified key. Unlike
    ''' AtualizaDataRequisicaoEncargoSimplificado, it does not check for an empty key.
    ''' </summary>
    Public Function GetEncargosDoSimplificadoKey(keySimplificado As String) As List(Of Integer)
        Dim dtEncs As DataTable = DB.Select(M_Encargo.Columns.PK_Encargo).From(M_Encargo.Schema).Where(M_Encargo.Columns.EncargoSimplificadoKey).IsEqualTo(keySimplificado).ExecuteDataSet.Tables(0)
        Return dtEncs.ColumnAsList(Of Integer)(M_Encargo.Columns.PK_Encargo)

    End Function

#Region " Rubricas EO "
    ''' <summary>
    ''' The inner join to M_Encargo is there only to filter by school and year. Rubricas are grouped
    ''' by Fk_Encargo, so an encargo without rubricas is absent from the dictionary instead of
    ''' mapping to an empty list.
    ''' </summary>
    Public Function GetDictEncargosRubricasExtraO(idEscola As Integer, ano As Integer) As Dictionary(Of Integer, List(Of DTOEncargo.DTOEncargoGuiaExtraOrc.Rubricas))
        Dim dict As New Dictionary(Of Integer, List(Of DTOEncargo.DTOEncargoGuiaExtraOrc.Rubricas))
        ' Valor is aliased so that the row can be read by the plain name "Valor" below.
        Dim dterubriEO As DataTable = DB.Select(M_EncargoRubricasEO.Columns.PK_EncargoRubricasEO, M_EncargoRubricasEO.Columns.Fk_Encargo, M_EncargoRubricasEO.Columns.Atividade, M_EncargoRubricasEO.Columns.Classificacao, M_EncargoRubricasEO.ValorColumn.QualifiedName & " AS Valor") _
                                    .From(M_EncargoRubricasEO.Schema).InnerJoin(M_Encargo.PK_EncargoColumn, M_EncargoRubricasEO.Fk_EncargoColumn) _
                                    .Where(M_Encargo.Columns.AnoEconomico).IsEqualTo(ano).And(M_Encargo.Columns.FK_Escola).IsEqualTo(idEscola) _
                                    .ExecuteDataSet.Tables(0)
        For Each dr As DataRow In dterubriEO.Rows
            Dim pkR As Integer = dr.Try(M_EncargoRubricasEO.Columns.PK_EncargoRubricasEO, 0)
            Dim fkE As Integer = dr.Try(M_EncargoRubricasEO.Columns.Fk_Encargo, 0)
            Dim ativExtra As String = dr.Try(M_EncargoRubricasEO.Columns.Atividade, "")
            Dim classif As String = dr.Try(M_EncargoRubricasEO.Columns.Classificacao, "")
            Dim valor As Double = dr.Try("Valor", 0.0)

            If Not dict.ContainsKey(fkE) Then
                dict.Add(fkE, New List(Of DTOEncargo.DTOEncargoGuiaExtraOrc.Rubricas))
            End If

            dict(fkE).Add(New DTOEncargo.DTOEncargoGuiaExtraOrc.Rubricas(pkR, fkE, classif, ativExtra, valor))

        Next

        Return dict
    End Function

    ''' <summary>
    ''' Same grouping as the school/year overload, but filtered by explicit encargo keys. An empty
    ''' list returns an empty dictionary without querying.
    ''' </summary>
    Public Function GetDictEncargosRubricasExtraO(lstIdsEnc As List(Of Integer)) As Dictionary(Of Integer, List(Of DTOEncargo.DTOEncargoGuiaExtraOrc.Rubricas))
        Dim dict As New Dictionary(Of Integer, List(Of DTOEncargo.DTOEncargoGuiaExtraOrc.Rubricas))
        If lstIdsEnc.Count = 0 Then Return dict

        Dim listaSegmentada As New List(Of List(Of Integer))
        If lstIdsEnc.Count > 2000 Then
            'necessário, para nao exceder o limite do IN no SQL
            Dim s As New DAL.UtilService
            ' The list is split with UtilService.GetSplittedList using a size of 2000. Each batch
            ' runs its own query, and all results are merged into the same dictionary.
            listaSegmentada = s.GetSplittedList(lstIdsEnc, 2000)
        Else
            listaSegmentada.Add(lstIdsEnc)
        End If


        For Each lstenc As List(Of Integer) In listaSegmentada

            Dim dterubriEO As DataTable = DB.Select(M_EncargoRubricasEO.Columns.PK_EncargoRubricasEO, M_EncargoRubricasEO.Columns.Fk_Encargo, M_EncargoRubricasEO.Columns.Atividade, M_EncargoRubricasEO.Columns.Classificacao, M_EncargoRubricasEO.ValorColumn.QualifiedName & " AS Valor") _
                                        .From(M_EncargoRubricasEO.Schema).InnerJoin(M_Encargo.PK_EncargoColumn, M_EncargoRubricasEO.Fk_EncargoColumn) _
                                        .Where(M_Encargo.Columns.PK_Encargo).In(lstenc) _
                                        .ExecuteDataSet.Tables(0)
            For Each dr As DataRow In dterubriEO.Rows
                Dim pkR As Integer = dr.Try(M_EncargoRubricasEO.Columns.PK_EncargoRubricasEO, 0)
                Dim fkE As Integer = dr.Try(M_EncargoRubricasEO.Columns.Fk_Encargo, 0)
                Dim ativExtra As String = dr.Try(M_EncargoRubricasEO.Columns.Atividade, "")
                Dim classif As String = dr.Try(M_EncargoRubricasEO.Columns.Classificacao, "")
                Dim valor As Double = dr.Try("Valor", 0.0)

                If Not dict.ContainsKey(fkE) Then
                    dict.Add(fkE, New List(Of DTOEncargo.DTOEncargoGuiaExtraOrc.Rubricas))
                End If

                dict(fkE).Add(New DTOEncargo.DTOEncargoGuiaExtraOrc.Rubricas(pkR, fkE, classif, ativExtra, valor))

            Next
        Next

        Return dict
    End Function

    ''' <summary>
    ''' Never returns Nothing. When the encargo has no rubricas, a new empty list is returned.
    ''' </summary>
    Public Function GetEncargoRubricasExtraO(idEncargo As Integer) As List(Of DTOEncargo.DTOEncargoGuiaExtraOrc.Rubricas)
        Dim dict As Dictionary(Of Integer, List(Of DTOEncargo.DTOEncargoGuiaExtraOrc.Rubricas)) = GetDictEncargosRubricasExtraO(New List(Of Integer)({idEncargo}))

        If dict.Count = 0 OrElse Not dict.ContainsKey(idEncargo) Then Return New List(Of DTOEncargo.DTOEncargoGuiaExtraOrc.Rubricas)

        Return dict(idEncargo)
    End Function

    ''' <summary>
    ''' Inserts or updates each rubrica by its PkRubrica and attaches it to fk_encargo. The saved
    ''' key is written back into each DTO, so the caller's list holds the database keys afterwards
    ''' and a second call updates those rows instead of adding new ones.
    ''' </summary>
    Public Sub SaveRubricasEncargoEO(fk_encargo As Integer, lista As List(Of DTOEncargo.DTOEncargoGuiaExtraOrc.Rubricas), utilizadorLog As String)
        ' A zero encargo key saves nothing, so rubricas are never stored without a parent.
        If fk_encargo = 0 Then Exit Sub

        For Each r As DTOEncargo.DTOEncargoGuiaExtraOrc.Rubricas In lista
            Dim rubEO As New M_EncargoRubricasEO(r.PkRubrica)
            rubEO.Fk_Encargo = fk_encargo
            rubEO.Atividade = r.NumAtivExtraOrcamental
            rubEO.Classificacao = r.ClassifGuiaExtraOrcamental
            rubEO.Valor = r.Valor
            rubEO.Save(utilizadorLog)

            r.PkRubrica = rubEO.PK_EncargoRubricasEO
        Next
    End Sub

    ''' <summary>
    ''' A zero key is ignored and no delete is issued.
    ''' </summary>
    Public Sub ApagaRubricaEncargoEO(pkRubrica As Integer)
        If pkRubrica = 0 Then Exit Sub

        M_EncargoRubricasEO.Delete(pkRubrica)
    End Sub

#End Region


    ''' <summary>
    ''' Sets the commitment number on one encargo and then on its linked ASE encargo. A missing
    ''' local record stops before anything is saved. A missing ASE record leaves the local change in
    ''' place.
    ''' </summary>
    Public Sub AtualizaNumeroCompromisso(pkEncargo As Integer, numero As Integer, utilizadorLog As String)
        If pkEncargo = 0 Then Exit Sub

        Dim enc As New M_Encargo(pkEncargo)
        If enc.IsNew Then Exit Sub

        enc.NumeroCompromisso = numero
        enc.Save(utilizadorLog)

        If enc.FK_EncargoSASE > 0 Then
            Dim encASE As New InovarDal.DALSASE.Encargo(enc.FK_EncargoSASE)
            If encASE.IsNew Then Exit Sub

            encASE.NumeroDeCompromisso = numero
            encASE.Save(utilizadorLog)
        End If
    End Sub

End Class
End Namespace
