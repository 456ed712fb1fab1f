' Builds a per-account breakdown of personnel expense for one school, economic year and month.
' Amounts for the chosen month and amounts for earlier months go into separate fields, each split
' into the docente and non-docente groups. Years from 2020 on are handled by
' ImprimirPOCE021_SNC_V2_2020. Otherwise the method resolves the salary-sheet keys for each month,
' queries that year's ledger table for FOLHASV and RDF entries, and removes annulled entries. It
' then collapses duplicate rows, classifies each row into a DTO, merges the DTOs per account code
' and fills in designations from D_ContasPOC.
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Partial Public Class ImpressoesServiceNew

    ''' <summary>
    ''' Returns one DTO per distinct account code found, or an empty list when no ledger row
    ''' survives the filters. MesFolhaVenc is both the reporting month and the upper bound of the
    ''' accumulated period.
    ''' </summary>
    Public Function ImprimirPOCE021_SNC_V2(ByVal IDEscola As Integer, ByVal AnoEconomico As Integer, ByVal MesFolhaVenc As Integer, ByVal IncluirFormacao As Boolean) As List(Of DTODesenvolvimentoDespPessoal)

        ' The cutoff is on the year alone, so for years from 2020 on nothing below runs.
        If AnoEconomico >= 2020 Then
            Return ImprimirPOCE021_SNC_V2_2020(IDEscola, AnoEconomico, MesFolhaVenc, IncluirFormacao)
        End If

        Dim lstDesenvolvimento = New List(Of DTODesenvolvimentoDespPessoal)()
        Dim _lstResult = New List(Of DTODesenvolvimentoDespPessoal)()
        ' sTable supplies both the year's table name and the column prefix _NomeTabelaPCampos,
        ' which is concatenated before every column in the SQL below.
        Dim sTable = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
        Dim FFFolhasVencs = (New String() {FFService.GetFF_111(AnoEconomico), VencimentosService.GetFF242(AnoEconomico)}).ToList()
        Dim FFVencimentos As New Dictionary(Of Integer, Integer)


        ' For each of the two FF codes and each month from 1 to MesFolhaVenc, looks up the
        ' salary-sheet key and maps it to its month. A key of 0 means no sheet exists and is
        ' skipped. Dictionary.Add throws if the same key comes back twice.
        For i = 0 To FFFolhasVencs.Count - 1
            For f = 1 To MesFolhaVenc
                Dim idfolhaVenc = (New VencimentosService()).GetPkFolhaVencimentos(IDEscola, AnoEconomico, f, FFFolhasVencs(i))
                If idfolhaVenc = 0 Then
                    Continue For
                End If
                FFVencimentos.Add(idfolhaVenc, f)
            Next
        Next

        ' Keeps the IN list non-empty so the SQL stays valid. With only -1 present, the first
        ' query branch matches just rows whose sheet key is -1.
        If FFVencimentos.Count = 0 Then
            FFVencimentos.Add(-1, -1)
        End If

        ' First branch: FOLHASV entries on accounts beginning with 63 or 64 that are linked to the
        ' resolved sheets, netted as debit minus credit per entry number, account, month and
        ' sheet.
        Dim sqlTSV = "SELECT " & sTable._NomeTabelaPCampos & "NumeroLancamento, " & sTable._NomeTabelaPCampos & "ContaPOC, " & sTable._NomeTabelaPCampos & "CodigoTipoLancamento, SUM(" & sTable._NomeTabelaPCampos & "ValorDebito - " & sTable._NomeTabelaPCampos & "ValorCredito) AS TotalDebito, "
        sqlTSV += "MONTH(" & sTable._NomeTabelaPCampos & "DataLancamento) AS Mes, " & sTable._NomeTabelaPCampos & "FK_FolhaVencimentos "
        sqlTSV += "FROM " & sTable._NomeTabela & " "
        sqlTSV += "WHERE " & sTable._NomeTabelaPCampos & "FK_Escola = @IDEscola "
        sqlTSV += "AND LEFT(" & sTable._NomeTabelaPCampos & "ContaPOC,2) IN ('63', '64') "
        sqlTSV += "AND " & sTable._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico "
        sqlTSV += "AND " & sTable._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL AND " & sTable._NomeTabelaPCampos & "CodigoTipoLancamento = '" & OrigemLancamento.FOLHASV.NomeReduzido & "' "
        sqlTSV += "AND (" & sTable._NomeTabelaPCampos & "FK_FolhaVencimentos IN " & UtilService.BuildIN(FFVencimentos.Keys.ToList, "") & ") "
        sqlTSV += "GROUP BY " & sTable._NomeTabelaPCampos & "NumeroLancamento, " & sTable._NomeTabelaPCampos & "ContaPOC, " & sTable._NomeTabelaPCampos & "CodigoTipoLancamento, MONTH(" & sTable._NomeTabelaPCampos & "DataLancamento), " & sTable._NomeTabelaPCampos & "FK_FolhaVencimentos "
        ' UNION rather than UNION ALL, so a row identical in every selected column across the two
        ' branches appears once.
        sqlTSV += "UNION "
        ' Second branch: RDF entries, always reported with sheet key 0. Their month comes only
        ' from the posting date and is capped at MesFolhaVenc.
        sqlTSV += "SELECT " & sTable._NomeTabelaPCampos & "NumeroLancamento, " & sTable._NomeTabelaPCampos & "ContaPOC, " & sTable._NomeTabelaPCampos & "CodigoTipoLancamento, SUM(" & sTable._NomeTabelaPCampos & "ValorDebito - " & sTable._NomeTabelaPCampos & "ValorCredito) AS TotalDebito, "
        sqlTSV += "MONTH(" & sTable._NomeTabelaPCampos & "DataLancamento) AS Mes, 0 AS FK_FolhaVencimentos "
        sqlTSV += "FROM " & sTable._NomeTabela & " "
        sqlTSV += "WHERE " & sTable._NomeTabelaPCampos & "FK_Escola = @IDEscola "

        ' IncluirFormacao widens the RDF branch from accounts beginning with 63 to also include
        ' those beginning with 62217.
        If IncluirFormacao Then
            sqlTSV += "AND ((" & sTable._NomeTabelaPCampos & "ContaPOC LIKE '63%') OR (" & sTable._NomeTabelaPCampos & "ContaPOC LIKE '62217%'))"
        Else
            sqlTSV += "AND " & sTable._NomeTabelaPCampos & "ContaPOC LIKE '63%' "
        End If

        sqlTSV += "AND " & sTable._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico "
        sqlTSV += "AND " & sTable._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL AND " & sTable._NomeTabelaPCampos & "CodigoTipoLancamento = '" & OrigemLancamento.RDF.NomeReduzido & "' "
        sqlTSV += "AND MONTH(" & sTable._NomeTabelaPCampos & "DataLancamento) <= " & MesFolhaVenc & " "
        sqlTSV += "GROUP BY " & sTable._NomeTabelaPCampos & "NumeroLancamento, " & sTable._NomeTabelaPCampos & "ContaPOC, " & sTable._NomeTabelaPCampos & "CodigoTipoLancamento, MONTH(" & sTable._NomeTabelaPCampos & "DataLancamento) "

        ' Only school and year are bound as parameters; the month cap and the origin codes are
        ' already part of the SQL text.
        Dim dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlTSV, SQL.Parameter(Of Integer)("IDEscola", IDEscola), SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))
        ' Removes rows for annulled records in two passes: first by salary sheet, then by RDF
        ' entry code.
        UtilsSNCService.RemoveNumeroLancAnulacoesFromDataTable(dt, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_FolhaVencimento)
        UtilsSNCService.RemoveNumeroLancAnulacoesFromDataTable(dt, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CodigoLancamento, OrigemLancamento.RDF.NomeReduzido)

        ' dtFinal has no entry-number column, so separate entries sharing account, origin, month
        ' and sheet collapse into one row.
        Dim dtFinal = New DataTable()
        dtFinal.Columns.Add("ContaPOC", GetType(String))
        dtFinal.Columns.Add("CodigoTipoLancamento", GetType(String))
        dtFinal.Columns.Add("Mes", GetType(Integer))
        dtFinal.Columns.Add("TotalDebito", GetType(Double))
        dtFinal.Columns.Add("FK_FolhaVencimentos", GetType(Integer))
        dtFinal.AcceptChanges()

        Dim _LancamentosProcessados As New List(Of String)
        For Each dr As DataRow In dt.Rows
            Dim _ContaPOC As String = DataRows.Try(Of String)(dr, "ContaPOC", "")
            Dim _CodigoTipoLancamento As String = DataRows.Try(Of String)(dr, "CodigoTipoLancamento", "")
            Dim _Mes As Integer = DataRows.Try(Of Integer)(dr, "Mes", 0)
            Dim _FK_FolhaVencimentos As Integer = DataRows.Try(Of Integer)(dr, "FK_FolhaVencimentos", 0)
            ' The composite key marks which combinations are already totalled. Only the first row
            ' of each combination is processed; later ones are skipped.
            Dim _ChaveComposta As String = _ContaPOC & "&&" & _CodigoTipoLancamento & "&&" & _Mes & "&&" & _FK_FolhaVencimentos
            If _LancamentosProcessados.Contains(_ChaveComposta) Then
                Continue For
            End If

            'Total desta ContaPOC +_+ AnoEconomicoEscola com exclusão dos lançamentosPOC relativos a anulações de registos
            Dim _TotalDebito As Double = 0
            ' Sums every row with the same combination. For example, two RDF entries for one
            ' account in month 3 with 100 and 50 become a single row of 150, rounded to 2
            ' decimals.
            For Each dr2 As DataRow In dt.Select("ContaPOC = '" & _ContaPOC & "' AND CodigoTipoLancamento = '" & _CodigoTipoLancamento & "' AND Mes = " & _Mes & " AND FK_FolhaVencimentos = " & _FK_FolhaVencimentos & "")
                _TotalDebito += DataRows.Try(Of Double)(dr2, "TotalDebito", 0)
            Next

            dtFinal.Rows.Add(_ContaPOC, _CodigoTipoLancamento, _Mes, UtilService.Arredonda(_TotalDebito, 2), _FK_FolhaVencimentos)
            _LancamentosProcessados.Add(_ChaveComposta)

        Next
        dtFinal.AcceptChanges()

        ''filtra outras despesas com pessoal
        Dim contasPOCOutrasDespesasPessoal As List(Of String) = (New String() {"010205B000", "010205B009", "010210B000", "010210B009", "010211A0A0", "010211A0B0", "010211A0B9", "010211A0A9"}).ToList()

        ' Account codes in these lists are matched exactly, after dots have been removed from the
        ' account.
        Dim contasPOCPessoalDocente As List(Of String) = New List(Of String)({"622171",
                                                                              "64228312",
                                                                              "6322993",
                                                                              "632111111",
                                                                              "632111112",
                                                                              "632111113",
                                                                              "632111121",
                                                                              "632111122",
                                                                              "632111123",
                                                                              "632114121",
                                                                              "632114122",
                                                                              "632114123",
                                                                              "63229111",
                                                                              "63229112",
                                                                              "63229113",
                                                                              "632299141",
                                                                              "63229912",
                                                                              "632299121",
                                                                              "6321111321",
                                                                              "6322099141"})

        Dim contasPOCPessoalNDocente As List(Of String) = New List(Of String)({"622172",
                                                                              "6322061",
                                                                              "6322994",
                                                                              "632111211",
                                                                              "632111212",
                                                                              "632111213",
                                                                              "632111221",
                                                                              "632111222",
                                                                              "632111223",
                                                                              "632114221",
                                                                              "632114222",
                                                                              "632114223",
                                                                              "632299241",
                                                                              "6321112311",
                                                                              "632114211",
                                                                              "6322099241"})



        ' Holds one base DTO per distinct account code, while _lstResult holds one DTO per dtFinal
        ' row. The two are merged at the end.
        Dim _OrigemDados As New Dictionary(Of String, DTODesenvolvimentoDespPessoal)

        'passa para o lista DTO
        For Each drRow As DataRow In dtFinal.Rows
            Dim _ContaPOC As String = DataRows.Try(Of String)(drRow, "ContaPOC", "")
            Dim _ContaPOC1 = _ContaPOC

            ' An account may carry a suffix after "#". The part before it is the account; the
            ' suffix is split on "_" and its third piece becomes the subalinea only when there are
            ' exactly three pieces. For example, "6321#x_y_z" gives account "6321" and subalinea
            ' "z". A "#" in first position is ignored.
            Dim _indexPorc As Integer = _ContaPOC1.IndexOf("#")
            Dim _Subalinea As String = ""
            If (_indexPorc > 0) Then
                _ContaPOC1 = _ContaPOC1.Substring(0, _indexPorc)
                Dim arrSplit = Split(_ContaPOC.Substring(_indexPorc, _ContaPOC.Length - _indexPorc), "_")
                If UBound(arrSplit) = 2 Then
                    _Subalinea = arrSplit(2)
                End If
            End If

            Dim _TotalDebito As Double = DataRows.Try(Of Double)(drRow, "TotalDebito", 0)
            Dim _Mes As Integer = DataRows.Try(Of Integer)(drRow, "Mes", 0)
            Dim _FK_FolhaVencimentos As Integer = DataRows.Try(Of Integer)(drRow, "FK_FolhaVencimentos", 0)

            ' Sheet rows take their month from the sheet lookup rather than the posting date, so a
            ' sheet for month 2 posted in March still counts as month 2.
            If (_FK_FolhaVencimentos <> 0 AndAlso FFVencimentos.ContainsKey(_FK_FolhaVencimentos)) Then
                _Mes = FFVencimentos.Item(_FK_FolhaVencimentos)
            End If


            ' Rows without a usable month (0 when the value is missing) are dropped before any DTO
            ' is created.
            If (_Mes < 1) Or (_Mes > 12) Then Continue For

            Dim foundDem = New DTODesenvolvimentoDespPessoal()
            foundDem.CodigoContas = _ContaPOC1.Replace(".", "")


            Dim FoundPc = False

            'PESSOAL DOCENTE
            If contasPOCPessoalDocente.Contains(foundDem.CodigoContas) Then
                If _Mes = MesFolhaVenc Then
                    foundDem.PessoalDocenteMes = _TotalDebito
                    FoundPc = True
                End If
            Else
                'Ver se comececom 1
                If Microsoft.VisualBasic.Right(foundDem.CodigoContas, 2).StartsWith("1") And _Mes = MesFolhaVenc And (Not contasPOCPessoalNDocente.Contains(foundDem.CodigoContas)) Then
                    foundDem.PessoalDocenteMes = _TotalDebito
                    FoundPc = True
                End If

                If (Microsoft.VisualBasic.Right(foundDem.CodigoContas, 2).StartsWith("2") OrElse contasPOCPessoalNDocente.Contains(foundDem.CodigoContas)) And _Mes = MesFolhaVenc Then
                    foundDem.PessoalNdocenteMes = _TotalDebito
                    FoundPc = True
                End If
            End If

            ' Earlier months can only exist when MesFolhaVenc is above 1. The same classification
            ' as above then fills the Acumulado fields for months before MesFolhaVenc.
            If MesFolhaVenc > 1 Then
                'PESSOAL DOCENTE
                If contasPOCPessoalDocente.Contains(foundDem.CodigoContas) Then
                    If _Mes < MesFolhaVenc Then
                        foundDem.PessoalDocenteAcumulado = _TotalDebito
                        FoundPc = True
                    End If
                Else
                    'Ver se comececom 1
                    If Microsoft.VisualBasic.Right(foundDem.CodigoContas, 2).StartsWith("1") And _Mes < MesFolhaVenc And (Not contasPOCPessoalNDocente.Contains(foundDem.CodigoContas)) Then
                        foundDem.PessoalDocenteAcumulado = _TotalDebito
                        FoundPc = True
                    End If

                    If (Microsoft.VisualBasic.Right(foundDem.CodigoContas, 2).StartsWith("2") OrElse contasPOCPessoalNDocente.Contains(foundDem.CodigoContas)) And _Mes < MesFolhaVenc Then
                        foundDem.PessoalNdocenteAcumulado = _TotalDebito
                        FoundPc = True
                    End If
                End If
            End If

            ' Fallback for rows no group claimed: if the subalinea without dots is in
            ' contasPOCOutrasDespesasPessoal, the amount is counted as non-docente.
            If Not FoundPc AndAlso contasPOCOutrasDespesasPessoal.Contains(Replace(_Subalinea, ".", "")) Then
                If _Mes = MesFolhaVenc Then
                    foundDem.PessoalNdocenteMes = _TotalDebito
                End If
                If MesFolhaVenc > 1 Then
                    If _Mes < MesFolhaVenc Then
                        foundDem.PessoalNdocenteAcumulado = _TotalDebito
                    End If
                End If
            End If

            ' Every row that passed the month check is kept, even if no field was set and all its
            ' amounts are zero.
            _lstResult.Add(foundDem)

            ' The first row for each code creates the base DTO with an empty designation. Later
            ' rows for that code only add to _lstResult.
            If Not _OrigemDados.ContainsKey(foundDem.CodigoContas) Then
                Dim dtoBase = New DTODesenvolvimentoDespPessoal()
                dtoBase.CodigoContas = foundDem.CodigoContas
                dtoBase.Designacao = ""
                _OrigemDados.Add(foundDem.CodigoContas, dtoBase)
            End If

        Next

        ' Returning here also avoids building the designation query with an empty IN list.
        If _OrigemDados.Count = 0 Then
            Return lstDesenvolvimento
        End If

        '--------------------------------------------------------------
        'Preencher designações e cabeçalho
        Dim _Designacoes As DataTable
        ' The SubSonic builder yields only the SELECT and FROM part; the WHERE clause filtering by
        ' the collected codes and the calendar year is appended as text.
        sqlTSV = DALContab.DB.Select(DALContab.D_ContasPOC.Columns.CodigoConta, DALContab.D_ContasPOC.Columns.Descricao).From(DALContab.D_ContasPOC.Schema).BuildSqlStatement()
        sqlTSV += "WHERE (" & DALContab.D_ContasPOC.CodigoContaColumn.QualifiedName & " IN " & UtilService.BuildIN(_OrigemDados.Keys.ToList) & ") AND " & "(" & DALContab.D_ContasPOC.AnoCivilColumn.QualifiedName & " = @AnoEconomico) "

        _Designacoes = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlTSV, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))
        ' The sorted order only affects processing; the returned list is built from the dictionary
        ' itself, not from this sorted sequence.
        For Each codConta As String In _OrigemDados.Keys.OrderBy(Function(x) x)

            'Passado para o Pivot
            '--------------------
            Dim dto As DTODesenvolvimentoDespPessoal = _OrigemDados(codConta)
            ' A DTO flagged NaoMostrarValores keeps zero totals and an empty designation but still
            ' remains in the returned list.
            If dto.NaoMostrarValores Then 'Aproveita para ocultar
                Continue For
            End If

            Dim found = _lstResult.FindAll(Function(x) x.CodigoContas = dto.CodigoContas)

            If found.Count = 0 Then
                Continue For
            End If

            ' Uses the first matching designation row; when no row matches, the empty designation
            ' set earlier stays.
            Dim fPc As DataRow() = _Designacoes.Select("CodigoConta = '" & codConta & "'")
            If fPc IsNot Nothing AndAlso fPc.Count > 0 Then
                dto.Designacao = DataRows.Try(Of String)(fPc(0), "Descricao", "")
            End If
            ' Each field is summed over all per-row DTOs for this code; a row contributes zero to
            ' every field it did not set.
            dto.PessoalDocenteMes = found.Sum(Function(x) x.PessoalDocenteMes)
            dto.PessoalNdocenteMes = found.Sum(Function(x) x.PessoalNdocenteMes)
            dto.PessoalDocenteAcumulado = found.Sum(Function(x) x.PessoalDocenteAcumulado)
            dto.PessoalNdocenteAcumulado = found.Sum(Function(x) x.PessoalNdocenteAcumulado)

            ' TotalLinha adds the month and accumulated amounts of both groups.
            dto.TotalLinha = dto.PessoalDocenteMes + dto.PessoalNdocenteMes + dto.PessoalDocenteAcumulado + dto.PessoalNdocenteAcumulado

        Next

        ' Returns the base DTOs, including any that were skipped above.
        lstDesenvolvimento = _OrigemDados.Select(Function(x) x.Value).ToList()

        Return lstDesenvolvimento

    End Function


End Class
End Namespace
