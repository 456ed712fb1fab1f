' Builds the lists of a school's budget commitments (encargos) for a closing year. Live encargos
' from EncargosService are merged with closing records already saved in D_EncerramentoCompromisso,
' which GetCompromissosEncerramentoGravados reads. Each live encargo that has a saved record takes
' that record's values. Any other encargo is kept only if it passes a filter, and the two public
' list methods differ only in the flag they pass to that query and in that filter. Regular
' encargos and those linked to a SASE encargo (RegistoASE) follow parallel paths, keyed
' respectively by PK_Encargo and FKEncargoSASE.
Imports InovarServices
Imports MilaLia.Core.SQL
Imports SubSonic
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.SubSonicHelper
Imports InovarServices.DALDTOsSASE

Namespace DAL

    Partial Public Class EncerramentoOrcamentalService

        Public Const NomeParaLOG As String = "AberturaEncerramento"
        Public Const NomeParaLOGAnular As String = "AberturaEncerramentoOpAnular"

        ''' <summary>
        ''' Returns the closing-year commitments of the "with obligation" set. It keeps every live
        ''' encargo that already has a saved closing record with the obligation flag set. It also
        ''' keeps unsaved ones that have an RDF number, a nonzero value and no payment date.
        ''' </summary>
        Function GetCompromissosObrigacaoTransitar(IdEscola As Integer, AnoEncerramento As Integer, TemASE As Boolean) As List(Of DALDTOs.AberturaEncerramento.Compromisso)
            Dim result As New List(Of DALDTOs.AberturaEncerramento.Compromisso)

            Dim ES As New EncargosService
            Dim DTOEncargos As List(Of DALDTOs.DTOEncargo) = ES.GetEncargo(IdEscola, AnoEncerramento, TemASE)
            ' Reversed encargos (either reversal key nonzero) and extra-budget ones are dropped
            ' before matching, so a saved record whose encargo was later reversed does not appear
            ' in the result.
            Dim DTOEncargosSelecao As List(Of DALDTOs.DTOEncargo) = DTOEncargos.FindAll(Function(x) x._FKEncargoEstornado = 0 And x._FKEncargoSaseEstornado = 0 And Not x._ExtraOrcamental)
            ' True selects saved rows with CompComObrigacao = 1, so records saved under the other
            ' list never overwrite these items.
            Dim CompromissosGrav As List(Of DALDTOs.AberturaEncerramento.Compromisso) = GetCompromissosEncerramentoGravados(IdEscola, AnoEncerramento, True)
            Dim dicEnc As New Dictionary(Of Integer, DALDTOs.AberturaEncerramento.Compromisso)
            Dim dicSASE As New Dictionary(Of Integer, DALDTOs.AberturaEncerramento.Compromisso)
            ' Saved records are split by RegistoASE because regular and SASE keys come from
            ' different tables and could collide if stored in one dictionary.
            Dim CompEncerrar As List(Of DALDTOs.AberturaEncerramento.Compromisso) = CompromissosGrav.FindAll(Function(x) x.RegistoASE = False)
            Dim CompEncerrarSASE As List(Of DALDTOs.AberturaEncerramento.Compromisso) = CompromissosGrav.FindAll(Function(x) x.RegistoASE)
            ' When several saved records share a PkEnc, the first one read wins; later duplicates
            ' are ignored rather than raising on Add.
            For Each itemEncerrar As DALDTOs.AberturaEncerramento.Compromisso In CompEncerrar
                If Not dicEnc.ContainsKey(itemEncerrar.PkEnc) Then
                    dicEnc.Add(itemEncerrar.PkEnc, itemEncerrar)
                End If
            Next

            For Each itemEncerrar As DALDTOs.AberturaEncerramento.Compromisso In CompEncerrarSASE
                If Not dicSASE.ContainsKey(itemEncerrar.PkEnc) Then
                    dicSASE.Add(itemEncerrar.PkEnc, itemEncerrar)
                End If
            Next

            For Each itemSelecao As DALDTOs.DTOEncargo In DTOEncargosSelecao
                Dim compEncerr As DALDTOs.AberturaEncerramento.Compromisso = Nothing
                ' An encargo counts as SASE only when it has both a positive FKEncargoSASE and a
                ' loaded SASE DTO. With a key but no DTO it falls to the regular branch and is
                ' matched by its own PK_Encargo.
                If itemSelecao.FKEncargoSASE > 0 AndAlso itemSelecao._DTOEncargoSASE IsNot Nothing Then
                    Dim atividade As String = itemSelecao._DTOEncargoSASE.FF & "/" & itemSelecao.Numero_Atividade
                    ' For SASE items the SASE encargo key, fund (FF), supplier and economic
                    ' classification come from the SASE DTO, while the date, RDF number, value and
                    ' commitment number come from the local encargo. The RegistoASE argument is
                    ' True.
                    compEncerr = New DALDTOs.AberturaEncerramento.Compromisso(0, itemSelecao.FKEncargoSASE, CDateMinha(itemSelecao.Data_Compromisso), itemSelecao.Numero_RDF, itemSelecao._DTOEncargoSASE.Nome_Fornecedor, atividade, itemSelecao._DTOEncargoSASE.ClEconomica, itemSelecao.Valor_TotalComIva, False, 0, Nothing, 0, True, itemSelecao.Numero_Compromisso, 0, Nothing)
                    ' Saved SASE records are keyed by the SASE encargo key, which is why the
                    ' lookup uses FKEncargoSASE rather than PK_Encargo.
                    If dicSASE.ContainsKey(itemSelecao.FKEncargoSASE) Then
                        Dim compGrav As DALDTOs.AberturaEncerramento.Compromisso = dicSASE(itemSelecao.FKEncargoSASE)
                        ' A saved record overrides the opening-year links, the closed state, the
                        ' folio and even the supplier, classification and value, so an edited
                        ' record keeps its stored figures instead of the current encargo's.
                        compEncerr.PkEnc_AnoN1 = compGrav.PkEnc_AnoN1
                        compEncerr.NumRDFAnoN1 = compGrav.NumRDFAnoN1
                        compEncerr.DataRDFAnoN1 = compGrav.DataRDFAnoN1
                        compEncerr.Pk_EncerramentoCompromisso = compGrav.Pk_EncerramentoCompromisso
                        compEncerr.NumComp_AnoN1 = compGrav.NumComp_AnoN1
                        compEncerr.DataComp_AnoN1 = compGrav.DataComp_AnoN1
                        compEncerr.Encerrada = compGrav.Encerrada
                        compEncerr.Folio = compGrav.Folio
                        compEncerr.Fornecedor = compGrav.Fornecedor
                        compEncerr.ClEco = compGrav.ClEco
                        compEncerr.Valor = compGrav.Valor
                    Else
                        ' Unsaved items are kept only when all three tests fail, because Or
                        ' evaluates every operand. Example: RDF 12, value 150, no payment date is
                        ' kept. RDF 0, or a valid Data_Pagamento, skips the item.
                        If itemSelecao.Numero_RDF <= 0 Or itemSelecao.Valor_TotalComIva = 0 Or IsDate(itemSelecao.Data_Pagamento) Then
                            Continue For
                        End If
                    End If
                Else
                    ' Regular items build the activity from their own funding-source number
                    ' instead of the SASE fund.
                    Dim atividade As String = itemSelecao.Numero_FonteFinanc & "/" & itemSelecao.Numero_Atividade
                    compEncerr = New DALDTOs.AberturaEncerramento.Compromisso(0, itemSelecao.PK_Encargo, CDateMinha(itemSelecao.Data_Compromisso), itemSelecao.Numero_RDF, itemSelecao.Nome_Fornecedor, atividade, itemSelecao.Classificacao_Economica, itemSelecao.Valor_TotalComIva, False, 0, Nothing, 0, False, itemSelecao.Numero_Compromisso, 0, Nothing)
                    ' Regular saved records are looked up by the encargo's own PK_Encargo.
                    If dicEnc.ContainsKey(itemSelecao.PK_Encargo) Then
                        Dim compGrav As DALDTOs.AberturaEncerramento.Compromisso = dicEnc(itemSelecao.PK_Encargo)
                        compEncerr.PkEnc_AnoN1 = compGrav.PkEnc_AnoN1
                        compEncerr.NumRDFAnoN1 = compGrav.NumRDFAnoN1
                        compEncerr.DataRDFAnoN1 = compGrav.DataRDFAnoN1
                        compEncerr.Pk_EncerramentoCompromisso = compGrav.Pk_EncerramentoCompromisso
                        compEncerr.NumComp_AnoN1 = compGrav.NumComp_AnoN1
                        compEncerr.DataComp_AnoN1 = compGrav.DataComp_AnoN1
                        compEncerr.Encerrada = compGrav.Encerrada
                        compEncerr.Folio = compGrav.Folio
                        compEncerr.Fornecedor = compGrav.Fornecedor
                        compEncerr.ClEco = compGrav.ClEco
                        compEncerr.Valor = compGrav.Valor
                    Else
                        ' Same keep rule as the SASE branch: positive RDF number, nonzero value,
                        ' no payment date.
                        If itemSelecao.Numero_RDF <= 0 Or itemSelecao.Valor_TotalComIva = 0 Or IsDate(itemSelecao.Data_Pagamento) Then
                            Continue For
                        End If
                    End If
                End If

                ' Reached only by items that matched a saved record or passed the filter; Continue
                ' For skips the rest.
                result.Add(compEncerr)
            Next

            Return result
        End Function

        ''' <summary>
        ''' Returns the "without obligation" set. The method mirrors
        ''' GetCompromissosObrigacaoTransitar but reads saved rows with the obligation flag cleared
        ''' and applies a different filter to unsaved encargos.
        ''' </summary>
        Function GetCompromissosSemObrigacaoTransitar(IdEscola As Integer, AnoEncerramento As Integer, TemASE As Boolean) As List(Of DALDTOs.AberturaEncerramento.Compromisso)
            Dim result As New List(Of DALDTOs.AberturaEncerramento.Compromisso)

            Dim ES As New EncargosService
            Dim DTOEncargos As List(Of DALDTOs.DTOEncargo) = ES.GetEncargo(IdEscola, AnoEncerramento, TemASE)
            Dim DTOEncargosSelecao As List(Of DALDTOs.DTOEncargo) = DTOEncargos.FindAll(Function(x) x._FKEncargoEstornado = 0 And x._FKEncargoSaseEstornado = 0 And Not x._ExtraOrcamental)
            ' False selects saved rows with CompComObrigacao = 0, keeping this list's saved
            ' records apart from the obligation list.
            Dim CompromissosGrav As List(Of DALDTOs.AberturaEncerramento.Compromisso) = GetCompromissosEncerramentoGravados(IdEscola, AnoEncerramento, False)
            Dim dicEnc As New Dictionary(Of Integer, DALDTOs.AberturaEncerramento.Compromisso)
            Dim dicSASE As New Dictionary(Of Integer, DALDTOs.AberturaEncerramento.Compromisso)
            Dim CompEncerrar As List(Of DALDTOs.AberturaEncerramento.Compromisso) = CompromissosGrav.FindAll(Function(x) x.RegistoASE = False)
            Dim CompEncerrarSASE As List(Of DALDTOs.AberturaEncerramento.Compromisso) = CompromissosGrav.FindAll(Function(x) x.RegistoASE)

            For Each itemEncerrar As DALDTOs.AberturaEncerramento.Compromisso In CompEncerrar
                If Not dicEnc.ContainsKey(itemEncerrar.PkEnc) Then
                    dicEnc.Add(itemEncerrar.PkEnc, itemEncerrar)
                End If
            Next

            For Each itemEncerrar As DALDTOs.AberturaEncerramento.Compromisso In CompEncerrarSASE
                If Not dicSASE.ContainsKey(itemEncerrar.PkEnc) Then
                    dicSASE.Add(itemEncerrar.PkEnc, itemEncerrar)
                End If
            Next

            For Each itemSelecao As DALDTOs.DTOEncargo In DTOEncargosSelecao
                Dim compEncerr As DALDTOs.AberturaEncerramento.Compromisso = Nothing
                If itemSelecao.FKEncargoSASE > 0 AndAlso itemSelecao._DTOEncargoSASE IsNot Nothing Then
                    Dim Atividade As String = itemSelecao._DTOEncargoSASE.FF & "/" & itemSelecao.Numero_Atividade
                    compEncerr = New DALDTOs.AberturaEncerramento.Compromisso(0, itemSelecao.FKEncargoSASE, CDateMinha(itemSelecao.Data_Compromisso), itemSelecao.Numero_RDF, itemSelecao._DTOEncargoSASE.Nome_Fornecedor, Atividade, itemSelecao._DTOEncargoSASE.ClEconomica, itemSelecao.Valor_TotalComIva, False, 0, Nothing, 0, True, itemSelecao.Numero_Compromisso, 0, Nothing)
                    If dicSASE.ContainsKey(itemSelecao.FKEncargoSASE) Then
                        Dim compGrav As DALDTOs.AberturaEncerramento.Compromisso = dicSASE(itemSelecao.FKEncargoSASE)
                        compEncerr.PkEnc_AnoN1 = compGrav.PkEnc_AnoN1
                        compEncerr.NumRDFAnoN1 = compGrav.NumRDFAnoN1
                        compEncerr.DataRDFAnoN1 = compGrav.DataRDFAnoN1
                        compEncerr.Pk_EncerramentoCompromisso = compGrav.Pk_EncerramentoCompromisso
                        compEncerr.NumComp_AnoN1 = compGrav.NumComp_AnoN1
                        compEncerr.DataComp_AnoN1 = compGrav.DataComp_AnoN1
                        compEncerr.Encerrada = compGrav.Encerrada
                        compEncerr.Folio = compGrav.Folio
                        compEncerr.Fornecedor = compGrav.Fornecedor
                        compEncerr.ClEco = compGrav.ClEco
                        compEncerr.Valor = compGrav.Valor
                    Else
                        ' Unsaved SASE items need a positive commitment number, no RDF number and
                        ' a nonzero value. Example: commitment 7, RDF 0, value 80 is kept, while
                        ' RDF 3 skips it. Unlike the other list, a payment date is not checked.
                        If itemSelecao.Numero_Compromisso <= 0 Or itemSelecao.Numero_RDF <> 0 Or itemSelecao.Valor_TotalComIva = 0 Then Continue For
                    End If
                Else
                    Dim Atividade As String = itemSelecao.Numero_FonteFinanc & "/" & itemSelecao.Numero_Atividade
                    compEncerr = New DALDTOs.AberturaEncerramento.Compromisso(0, itemSelecao.PK_Encargo, CDateMinha(itemSelecao.Data_Compromisso), itemSelecao.Numero_RDF, itemSelecao.Nome_Fornecedor, Atividade, itemSelecao.Classificacao_Economica, itemSelecao.Valor_TotalComIva, False, 0, Nothing, 0, False, itemSelecao.Numero_Compromisso, 0, Nothing)
                    If dicEnc.ContainsKey(itemSelecao.PK_Encargo) Then
                        Dim compGrav As DALDTOs.AberturaEncerramento.Compromisso = dicEnc(itemSelecao.PK_Encargo)
                        compEncerr.PkEnc_AnoN1 = compGrav.PkEnc_AnoN1
                        compEncerr.NumRDFAnoN1 = compGrav.NumRDFAnoN1
                        compEncerr.DataRDFAnoN1 = compGrav.DataRDFAnoN1
                        compEncerr.Pk_EncerramentoCompromisso = compGrav.Pk_EncerramentoCompromisso
                        compEncerr.NumComp_AnoN1 = compGrav.NumComp_AnoN1
                        compEncerr.DataComp_AnoN1 = compGrav.DataComp_AnoN1
                        compEncerr.Encerrada = compGrav.Encerrada
                        compEncerr.Folio = compGrav.Folio
                        compEncerr.Fornecedor = compGrav.Fornecedor
                        compEncerr.ClEco = compGrav.ClEco
                        compEncerr.Valor = compGrav.Valor
                    Else
                        ' Same keep rule for regular items: committed, no RDF number yet, nonzero
                        ' value.
                        If itemSelecao.Numero_Compromisso <= 0 Or itemSelecao.Numero_RDF <> 0 Or itemSelecao.Valor_TotalComIva = 0 Then Continue For
                    End If
                End If

                result.Add(compEncerr)
            Next

            Return result
        End Function

        ''' <summary>
        ''' Rebuilds saved closing records as Compromisso objects. It first resolves each record's
        ''' opening-year encargo, then loads the closing-year encargo it points to. Values
        ''' describing the commitment (supplier, activity, classification, value, RDF and commitment
        ''' data) come from the opening encargo, while the key, commitment date, RDF number and
        ''' commitment number come from the closing one.
        ''' </summary>
        Private Function GetCompromissosEncerramentoGravados(IdEscola As Integer, AnoEncerramento As Integer, ComObrigacao As Boolean) As List(Of DALDTOs.AberturaEncerramento.Compromisso)
            Dim result As New List(Of DALDTOs.AberturaEncerramento.Compromisso)
            ' The Boolean becomes 1/0 to compare with the CompComObrigacao column through the @R
            ' parameter.
            Dim _ComObrigacao As Integer = If(ComObrigacao, 1, 0)

            ' The regular half joins M_Encargo on its primary key to FK_EncargoAbertura, so the
            ' opening reference is a regular encargo.
            Dim sql As String = DB.Select(D_EncerramentoCompromisso.Columns.FK_Encargo, D_EncerramentoCompromisso.Columns.FK_EncargoAbertura, D_EncerramentoCompromisso.Columns.PK_EncerramentoCompromisso, D_EncerramentoCompromisso.Columns.RegistoASE).
                From(D_EncerramentoCompromisso.Schema).
                InnerJoin(M_Encargo.PK_EncargoColumn, D_EncerramentoCompromisso.FK_EncargoAberturaColumn).
                BuildSqlStatement
            ' The WHERE clause is appended as text to the generated SELECT. Values travel only as
            ' @AnoEncerramento, @IdEscola and @R parameters, and both halves of the union reuse
            ' the same three.
            sql &= "WHERE " & D_EncerramentoCompromisso.Columns.AnoEncerramento & "=@AnoEncerramento AND " & D_EncerramentoCompromisso.FK_EscolaColumn.QualifiedName & "=@IdEscola "
            sql &= "AND " & D_EncerramentoCompromisso.Columns.CompComObrigacao & "=@R "
            ' Only opening encargos with no SASE link and records not flagged RegistoASE belong to
            ' this half, so no row appears in both halves.
            sql &= "AND ISNULL(" & M_Encargo.Columns.FK_EncargoSASE & ",0)=0 AND " & D_EncerramentoCompromisso.Columns.RegistoASE & "=0 "
            sql &= "AND " & D_EncerramentoCompromisso.DeletedOnColumn.QualifiedName & " IS NULL "

            ' The SASE half joins M_Encargo through FK_EncargoSASE instead, so FK_EncargoAbertura
            ' here holds a SASE encargo key.
            Dim sqlSASE As String = DB.Select(D_EncerramentoCompromisso.Columns.FK_Encargo, D_EncerramentoCompromisso.Columns.FK_EncargoAbertura, D_EncerramentoCompromisso.Columns.PK_EncerramentoCompromisso, D_EncerramentoCompromisso.Columns.RegistoASE).
                From(D_EncerramentoCompromisso.Schema).
                InnerJoin(M_Encargo.FK_EncargoSASEColumn, D_EncerramentoCompromisso.FK_EncargoAberturaColumn).
                BuildSqlStatement
            sqlSASE &= "WHERE " & D_EncerramentoCompromisso.Columns.AnoEncerramento & "=@AnoEncerramento AND " & D_EncerramentoCompromisso.FK_EscolaColumn.QualifiedName & "=@IdEscola "
            sqlSASE &= "AND " & D_EncerramentoCompromisso.Columns.CompComObrigacao & "=@R "
            ' The mirror condition: a SASE link greater than zero and RegistoASE = 1.
            sqlSASE &= "AND ISNULL(" & M_Encargo.Columns.FK_EncargoSASE & ",0)>0 AND " & D_EncerramentoCompromisso.Columns.RegistoASE & "=1 "
            sqlSASE &= "AND " & D_EncerramentoCompromisso.Columns.DeletedOn & " IS NULL "
            ' UNION ALL keeps duplicate rows from the two halves. Later dictionaries resolve them
            ' by keeping the first row per key.
            sql &= "UNION ALL " & sqlSASE

            ' Year, school and the obligation flag are bound by name to the placeholders in both
            ' halves.
            Dim dt As DataTable = Q(ConnString.SubsonicProviderHelpers.Contabilidade, sql, Parameter(Of Integer)("AnoEncerramento", AnoEncerramento),
                                    Parameter(Of Integer)("IdEscola", IdEscola),
                                    Parameter(Of Integer)("R", _ComObrigacao))
            ' With no saved records nothing more is queried and an empty list is returned.
            If dt.Rows.Count = 0 Then Return result

            ' SASE rows have their opening encargos loaded in one call through the SASE service,
            ' keyed by PK_Encargo for the row loop below.
            Dim DR_SASE As DataRow() = dt.Select(D_EncerramentoCompromisso.Columns.RegistoASE & "=1")
            Dim DTOSASE_EncargoAbertura As New Dictionary(Of Integer, DTOEncargo)
            If DR_SASE.Length > 0 Then
                Dim ListEncargoAbertura As List(Of Integer) = DR_SASE.Distinct(D_EncerramentoCompromisso.Columns.FK_EncargoAbertura).ToList
                Dim ser As New SASE.EncargosService
                Dim EncargoSASE As List(Of DTOEncargo) = ser.GetEncargo(IdEscola, ListEncargoAbertura)

                For Each item As DTOEncargo In EncargoSASE
                    If Not DTOSASE_EncargoAbertura.ContainsKey(item.PK_Encargo) Then
                        DTOSASE_EncargoAbertura.Add(item.PK_Encargo, item)
                    End If
                Next
            End If

            ' The same variable is reused for the regular rows, whose opening encargos come from
            ' the local EncargosService.
            DR_SASE = dt.Select(D_EncerramentoCompromisso.Columns.RegistoASE & "=0")
            Dim DTO_EncargoAbertura As New Dictionary(Of Integer, ContabilidadeDAL.DALDTOs.DTOEncargo)
            If DR_SASE.Length > 0 Then
                Dim ListEncargoAbertura As List(Of Integer) = DR_SASE.Distinct(D_EncerramentoCompromisso.Columns.FK_EncargoAbertura).ToList
                Dim ser As New EncargosService
                Dim EncargoSASE As List(Of DALDTOs.DTOEncargo) = ser.GetEncargo(ListEncargoAbertura, True)

                For Each item As DALDTOs.DTOEncargo In EncargoSASE
                    If Not DTO_EncargoAbertura.ContainsKey(item.PK_Encargo) Then
                        DTO_EncargoAbertura.Add(item.PK_Encargo, item)
                    End If
                Next
            End If

            ' Both maps run from a closing-year encargo key (FK_Encargo) to its opening-year DTO.
            ' One serves regular rows and the other SASE rows.
            Dim DTO_EncargoEncerrar As New Dictionary(Of Integer, DALDTOs.DTOEncargo)
            Dim DTOSASE_EncargoEncerrar As New Dictionary(Of Integer, DTOEncargo)

            For Each dr As DataRow In dt.Rows
                ' Column values are read with 0 or False given as fallbacks.
                Dim PK As Integer = dr.Try(D_EncerramentoCompromisso.Columns.FK_Encargo, 0)
                Dim PKAbertura As Integer = dr.Try(D_EncerramentoCompromisso.Columns.FK_EncargoAbertura, 0)
                Dim RegistoASE As Boolean = dr.Try(D_EncerramentoCompromisso.Columns.RegistoASE, False)

                If RegistoASE Then
                    ' Rows whose opening encargo was not returned by the service are dropped, so
                    ' they produce no Compromisso.
                    If Not DTOSASE_EncargoAbertura.ContainsKey(PKAbertura) Then Continue For
                    If Not DTOSASE_EncargoEncerrar.ContainsKey(PK) Then
                        DTOSASE_EncargoEncerrar.Add(PK, DTOSASE_EncargoAbertura(PKAbertura))
                    End If
                Else
                    If Not DTO_EncargoAbertura.ContainsKey(PKAbertura) Then Continue For
                    ' If two rows point to the same closing encargo, the opening DTO of the first
                    ' row is kept.
                    If Not DTO_EncargoEncerrar.ContainsKey(PK) Then
                        DTO_EncargoEncerrar.Add(PK, DTO_EncargoAbertura(PKAbertura))
                    End If
                End If

            Next

            ' These key lists drive the second round of loading, which fetches the closing-year
            ' encargos themselves.
            Dim ListEncargoSASE As List(Of Integer) = DTOSASE_EncargoEncerrar.Keys.ToList
            Dim ListEncargos As List(Of Integer) = DTO_EncargoEncerrar.Keys.ToList

            ' Regular closing encargos are fetched in one batch. Any encargo the service does not
            ' return is silently missing from the result.
            If ListEncargos.Count > 0 Then
                Dim ES As New EncargosService
                Dim EncargosSelecionados As List(Of DALDTOs.DTOEncargo) = ES.GetEncargo(ListEncargos, True)

                For Each dto As DALDTOs.DTOEncargo In EncargosSelecionados
                    If DTO_EncargoEncerrar.ContainsKey(dto.PK_Encargo) Then
                        Dim DTOAbertura As DALDTOs.DTOEncargo = DTO_EncargoEncerrar(dto.PK_Encargo)
                        Dim pkEnc As Integer = 0
                        ' The activity label is "funding source/activity" taken from the opening
                        ' encargo.
                        Dim atividade As String = DTOAbertura.Numero_FonteFinanc & "/" & DTOAbertura.Numero_Atividade
                        ' The first argument is always 0. The closed-state argument is always True
                        ' because these come from saved records. The RDF date is passed only when
                        ' IsDate accepts it, otherwise Nothing.
                        Dim compEncerr As New DALDTOs.AberturaEncerramento.Compromisso(pkEnc,
                                                                                       dto.PK_Encargo,
                                                                                       CDateMinha(dto.Data_Compromisso),
                                                                                       dto.Numero_RDF,
                                                                                       DTOAbertura.Nome_Fornecedor,
                                                                                       atividade,
                                                                                       DTOAbertura.Classificacao_Economica,
                                                                                       DTOAbertura.Valor_TotalComIva,
                                                                                       True,
                                                                                       DTOAbertura.Numero_RDF,
                                                                                       If(IsDate(DTOAbertura.Data_RDF), CDateMinha(DTOAbertura.Data_RDF), Nothing),
                                                                                       DTOAbertura.PK_Encargo,
                                                                                       False,
                                                                                       dto.Numero_Compromisso,
                                                                                       DTOAbertura.Numero_Compromisso,
                                                                                       CDateMinha(DTOAbertura.Data_Compromisso))
                        result.Add(compEncerr)
                    End If
                Next
            End If

            ' SASE closing encargos are fetched per school through the SASE service, because their
            ' keys belong to the SASE tables.
            If ListEncargoSASE.Count > 0 Then
                Dim serSASE As New InovarServices.SASE.EncargosService
                Dim EncargosSelecionadosSASE As List(Of DTOEncargo) = serSASE.GetEncargo(IdEscola, ListEncargoSASE)

                For Each dto As DTOEncargo In EncargosSelecionadosSASE
                    If DTOSASE_EncargoEncerrar.ContainsKey(dto.PK_Encargo) Then
                        Dim DTOAbertura As DTOEncargo = DTOSASE_EncargoEncerrar(dto.PK_Encargo)
                        Dim pkEnc As Integer = 0
                        ' SASE activity uses the opening DTO's FF and Atividade properties, which
                        ' differ in name from the regular DTO's.
                        Dim atividade As String = DTOAbertura.FF & "/" & DTOAbertura.Atividade
                        ' Built like the regular case, but with the RegistoASE argument True and
                        ' the SASE DTO's DataCompromisso and NumeroCompromisso properties. Callers
                        ' can then match it by FKEncargoSASE.
                        Dim compEncerr As New DALDTOs.AberturaEncerramento.Compromisso(pkEnc,
                                                                                       dto.PK_Encargo,
                                                                                       CDateMinha(dto.DataCompromisso),
                                                                                       dto.Numero_RDF,
                                                                                       DTOAbertura.Nome_Fornecedor,
                                                                                       atividade,
                                                                                       DTOAbertura.ClEconomica,
                                                                                       DTOAbertura.Valor_TotalComIva,
                                                                                       True,
                                                                                       DTOAbertura.Numero_RDF,
                                                                                       If(IsDate(DTOAbertura.Data_RDF), CDateMinha(DTOAbertura.Data_RDF), Nothing),
                                                                                       DTOAbertura.PK_Encargo,
                                                                                       True,
                                                                                       dto.NumeroCompromisso,
                                                                                       DTOAbertura.NumeroCompromisso,
                                                                                       CDateMinha(DTOAbertura.DataCompromisso))
                        result.Add(compEncerr)
                    End If
                Next
            End If

            ' Regular records come first, then SASE ones. Order within each group follows what the
            ' services return.
            Return result
        End Function

        ''' <summary>
        ''' Reports whether a closing record exists for the encargo by checking for a positive key
        ''' from GetPkEncerramentoCompromisso. The RegistoASE flag chooses between regular and SASE
        ''' keys.
        ''' </summary>
        Function CheckCompromissoEncerrado(IdEncargo As Integer, RegistoASE As Boolean) As Boolean
            Return GetPkEncerramentoCompromisso(IdEncargo, RegistoASE) > 0
        End Function

    End Class
End Namespace
