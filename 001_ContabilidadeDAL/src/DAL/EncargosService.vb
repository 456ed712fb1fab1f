' Reads and writes commitment records (M_Encargo) and the rows that hang off them: cost-centre
' splits, type B IRS withholding and product lines. The numbering and date lookups build a
' SubSonic SELECT with BuildSqlStatement, append the WHERE and ORDER BY text by hand, and run it
' through SQL.Q with a named integer parameter. They filter on the fiscal year and on whether the
' extra-budgetary flag is 1 or 0, with NULL counted as 0. The child-row methods choose between
' FK_Encargo and Fk_EncargoASE from a flag or from which ID is positive. Deleting a product line
' first restores the needs-relation values it was linked to and only then removes the line.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DTOs
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.SQL
Namespace DAL
Partial Public Class EncargosService

    ''' <summary>
    ''' Returns True when another commitment in the same school and fiscal year already uses NumComp
    ''' under a different supplier. For example, if number 15 is saved for supplier 7 and this is
    ''' called with 15 and supplier 9, the result is True. Rows whose FK_Fornecedor is NULL do not
    ''' match, because SQL's "&lt;&gt;" against NULL is not true. The ORDER BY has no effect on the
    ''' result, since only the row count is tested.
    ''' </summary>
    Public Function CheckMesmoCompromissoFornecDiferente(IDEscola As Integer, _
                                                         AnoEconomico As Integer,
                                                         NumComp As Integer, _
                                                         IDFornecedor As Integer) As Boolean
        Dim sqlq As SubSonic.Select
        Dim dsres As System.Data.DataSet
        sqlq = DALContab.DB.Select(DALContab.M_Encargo.Columns.NumeroCompromisso) _
            .From(DALContab.M_Encargo.Schema) _
            .Where(DALContab.M_Encargo.Columns.FK_Escola).IsEqualTo(IDEscola) _
            .And(DALContab.M_Encargo.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
            .And(DALContab.M_Encargo.Columns.NumeroCompromisso).IsEqualTo(NumComp) _
            .And(DALContab.M_Encargo.Columns.FK_Fornecedor).IsNotEqualTo(IDFornecedor) _
            .OrderDesc(DALContab.M_Encargo.Columns.NumeroCompromisso)
        dsres = sqlq.ExecuteDataSet
        If dsres.Tables(0).Rows.Count > 0 Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Builds a DTO that carries only the last commitment number (or the last extra-budgetary
    ''' number) and a date; every other field keeps its empty default. The M_Encargo queries filter
    ''' on fiscal year and flag only. FKEscola is used only for the LancPocExtra comparison at the
    ''' end.
    ''' </summary>
    Public Function GetUltimoNumeroData_Compromisso(FKEscola As Integer, AnoEconomico As Integer, ExtraOrcamental As Boolean) As DTOEncargo
        Dim DataDefault As Date
        DataDefault = Date.Now
        ' Called in a later year than AnoEconomico, the default is 31 December of AnoEconomico.
        ' Called in the same year, or for a future fiscal year, the default stays today.
        If DataDefault.Year > AnoEconomico Then DataDefault = New Date(AnoEconomico, 12, 31)
        ' The third argument is the commitment date, stored as a short date string in the current
        ' culture's format. Only Numero_Compromisso, _NumExtraOrc and Data_Compromisso are changed
        ' after this point.
        Dim DTOToReturn = New DTOEncargo(0, _
                       0, _
                       DataDefault.ToShortDateString, _
                       0, _
                       "", _
                       0, _
                       "", _
                       "", _
                       "", _
                       0, _
                       "", _
                       0, _
                       0, _
                       0, _
                       0, _
                       0, _
                       0, _
                       "", _
                       "", _
                       "", _
                       0, _
                       "", _
                       0, _
                       0, _
                       "", _
                       "", _
                       0, _
                       "", _
                       "", _
                       "", _
                       0, _
                       0, _
                       0, _
                       New List(Of DTOEncargoCentroCusto), _
                       "", _
                       "", _
                       False, _
                       0, _
                       0, _
                       0, _
                       0, _
                       0, _
                       Nothing, _
                       0, _
                       "", _
                       0, _
                       "", _
                       "", _
                       New ContabilidadeDAL.DALDTOs.DTOEncargo.DTOEncargoGuiaExtraOrc("", "", "", "", "", "", "", New List(Of ContabilidadeDAL.DALDTOs.DTOEncargo.DTOEncargoGuiaExtraOrc.Rubricas)))
        Dim sqlq As String
        sqlq = ""
        If ExtraOrcamental Then
            ' "TOP 1 " is placed in front of the first column name so that it appears in the
            ' generated select list. Together with the descending ORDER BY added below, it returns
            ' just the highest-numbered row.
            sqlq = DALContab.DB.Select("TOP 1 " & DALContab.M_Encargo.Columns.NumExtraO, DALContab.M_Encargo.Columns.DataCompromisso) _
                .From(DALContab.M_Encargo.Schema).BuildSqlStatement
        Else
            sqlq = DALContab.DB.Select("TOP 1 " & DALContab.M_Encargo.Columns.NumeroCompromisso, DALContab.M_Encargo.Columns.DataCompromisso) _
               .From(DALContab.M_Encargo.Schema).BuildSqlStatement
        End If

        sqlq = sqlq & "WHERE " & DALContab.M_Encargo.Columns.AnoEconomico & "=@AnoEconomico "
        If ExtraOrcamental Then
            ' ISNULL makes a record with no flag count as ordinary, so it is excluded here and
            ' included in the non-extra-budgetary branch.
            sqlq = sqlq & "AND ISNULL(" & DALContab.M_Encargo.Columns.ExtraOrcamental & ",0)= 1 "
            ' The date returned is the date of the highest-numbered record, which need not be the
            ' latest date in the year.
            sqlq = sqlq & "ORDER BY " & DALContab.M_Encargo.Columns.NumExtraO & " DESC"
        Else
            sqlq = sqlq & "AND ISNULL(" & DALContab.M_Encargo.Columns.ExtraOrcamental & ",0)= 0 "
            sqlq = sqlq & "ORDER BY " & DALContab.M_Encargo.Columns.NumeroCompromisso & " DESC"
        End If

        Dim dt As DataTable
        dt = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlq, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))
        ' When the year has no matching records, the number stays 0 and the date stays the default
        ' computed above.
        If dt.Rows.Count <> 0 Then

            If ExtraOrcamental Then
                ' A NULL number leaves the field at 0 rather than failing in CInt.
                If Not dt.Rows(0)(0) Is System.DBNull.Value Then DTOToReturn._NumExtraOrc = CInt(dt.Rows(0)(0))
            Else
                If Not dt.Rows(0)(0) Is System.DBNull.Value Then DTOToReturn.Numero_Compromisso = CInt(dt.Rows(0)(0))
            End If

            Dim ultDataCompromisso As Date
            ' The 1900-01-01 fallback marks a missing date, so the check below can detect it.
            ultDataCompromisso = Data.DataRows.Try(dt.Rows(0), "DataCompromisso", New Date(1900, 1, 1)).Date

            DTOToReturn.Data_Compromisso = ultDataCompromisso.ToShortDateString
            ' If the top-numbered record has no date, a second query takes the latest date among
            ' records of the same year and kind. It uses the same filter as the first query, which
            ' returned rows, so dt2.Rows(0) exists. SQL Server sorts NULLs last in DESC order, so
            ' a real date is chosen whenever one exists; if none exists, the 1900-01-01 fallback
            ' is written as the date.
            If ultDataCompromisso = New Date(1900, 1, 1).Date Then
                'vai procurar a última data
                sqlq = DALContab.DB.Select("TOP 1 " & DALContab.M_Encargo.Columns.DataCompromisso) _
                  .From(DALContab.M_Encargo.Schema).BuildSqlStatement

                sqlq = sqlq & "WHERE " & DALContab.M_Encargo.Columns.AnoEconomico & "=@AnoEconomico "
                If ExtraOrcamental Then
                    sqlq = sqlq & "AND ISNULL(" & DALContab.M_Encargo.Columns.ExtraOrcamental & ",0)= 1 "
                Else
                    sqlq = sqlq & "AND ISNULL(" & DALContab.M_Encargo.Columns.ExtraOrcamental & ",0)= 0 "
                End If
                sqlq = sqlq & "ORDER BY " & DALContab.M_Encargo.Columns.DataCompromisso & " DESC"
                Dim dt2 As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlq, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))
                DTOToReturn.Data_Compromisso = Data.DataRows.Try(dt2.Rows(0), "DataCompromisso", New Date(1900, 1, 1)).ToShortDateString
            End If
        End If
        ' For ordinary commitments, the number is raised to LancPocExtra's last number when that
        ' is higher, so the two series do not fall behind each other. For example, if the top
        ' encargo number is 40 and LancPocExtra reports 45, the DTO carries 45.
        If ExtraOrcamental = False Then
            'Processa a Hipotese do Num de Encargo
            Dim Service = New LancPocExtraService
            Dim UltimoNumLancPocExtra = Service.GetUltimoNumeroCompromisso(FKEscola, AnoEconomico)
            If DTOToReturn.Numero_Compromisso < UltimoNumLancPocExtra Then DTOToReturn.Numero_Compromisso = UltimoNumLancPocExtra
        End If
        Return DTOToReturn
    End Function
    ''' <summary>
    ''' Função que vai calcular a ultima data do compromisso gravada
    ''' Parametros:
    ''' -Escola(Chave da escola utilizada
    ''' -Ano economico
    ''' -A Data de referencia; a data gravada só é retornada se for posterior a esta
    ''' </summary>
    ''' <param name="FKEscola"></param>
    ''' <param name="AnoEconomico"></param>
    ''' <param name="DataDefault"></param>
    ''' <returns></returns>
    Public Function GetUltimDataCompromissoMesNaoBloqueado(FKEscola As Integer, AnoEconomico As Integer, DataDefault As Date, ExtraOrcamental As Boolean) As Date
        ' Loads the year's months for the school, each with a Bloqueado flag, so that dates in
        ' locked months can be rejected.
        Dim RecordMeses As List(Of ContabilidadeDAL.DALDTOs.DTOMesAnoEconomico)
        Dim AnoEconomicoService = New AnoEconomicoConfService
        RecordMeses = AnoEconomicoService.GetListaMeses(AnoEconomico, FKEscola)

        Dim sqlq As String
        sqlq = ""
        ' Both branches build the same select; the two kinds differ only in the flag condition
        ' appended below.
        If ExtraOrcamental Then
            sqlq = DALContab.DB.Select("TOP 1 " & DALContab.M_Encargo.Columns.DataCompromisso) _
           .From(DALContab.M_Encargo.Schema).BuildSqlStatement
        Else
            sqlq = DALContab.DB.Select("TOP 1 " & DALContab.M_Encargo.Columns.DataCompromisso) _
           .From(DALContab.M_Encargo.Schema).BuildSqlStatement
        End If

        sqlq = sqlq & "WHERE " & DALContab.M_Encargo.Columns.AnoEconomico & "=@AnoEconomico "
        If ExtraOrcamental Then
            sqlq = sqlq & "AND ISNULL(" & DALContab.M_Encargo.Columns.ExtraOrcamental & ",0)= 1 "
            sqlq = sqlq & "ORDER BY " & DALContab.M_Encargo.Columns.DataCompromisso & " DESC"
        Else
            sqlq = sqlq & "AND ISNULL(" & DALContab.M_Encargo.Columns.ExtraOrcamental & ",0)= 0 "
            sqlq = sqlq & "ORDER BY " & DALContab.M_Encargo.Columns.DataCompromisso & " DESC"
        End If

        Dim dt As DataTable
        dt = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlq, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))
        ' With no records for the year and kind, today's date is returned.
        If dt.Rows.Count = 0 Then Return Date.Now.Date


        ' The query returns at most one row because of TOP 1, so this loop checks only the latest
        ' date and does not fall back to earlier ones. For example, if the latest date is in
        ' March, March is unlocked and DataDefault is in February, the March date is returned. If
        ' March is locked, the result is today. A NULL date becomes 1900-01-01 and normally fails
        ' the comparison with DataDefault.
        For Each dr As System.Data.DataRow In dt.Rows
            Dim DataCompromisso As Date = Data.DataRows.Try(dr, "DataCompromisso", New Date(1900, 1, 1)).Date

            ' The date counts only when its month is a month of the year that is not locked.
            If RecordMeses.Exists(Function(x) x.Mes = DataCompromisso.Month AndAlso Not x.Bloqueado) AndAlso DataCompromisso > DataDefault Then
                Return DataCompromisso
            End If
        Next

        ' Any rejection ends here with today's date, not with DataDefault.
        Return Date.Now.Date

    End Function
    ''' <summary>
    ''' Returns the latest requisition date among commitments of the fiscal year and kind. No school
    ''' filter is applied, and both branches of the select are identical.
    ''' </summary>
    Public Function GetUltimaDataRequisicao(AnoEconomico As Integer, ExtraOrcamental As Boolean) As Date
        Dim sqlq As String
        sqlq = ""
        If ExtraOrcamental Then
            sqlq = DALContab.DB.Select("TOP 1 " & DALContab.M_Encargo.Columns.DataRequisicao) _
        .From(DALContab.M_Encargo.Schema).BuildSqlStatement
        Else
            sqlq = DALContab.DB.Select("TOP 1 " & DALContab.M_Encargo.Columns.DataRequisicao) _
                .From(DALContab.M_Encargo.Schema).BuildSqlStatement
        End If

        sqlq = sqlq & "WHERE " & DALContab.M_Encargo.Columns.AnoEconomico & "=@AnoEconomico "
        If ExtraOrcamental Then
            sqlq = sqlq & "AND ISNULL(" & DALContab.M_Encargo.Columns.ExtraOrcamental & ",0)= 1 "
            sqlq = sqlq & "ORDER BY " & DALContab.M_Encargo.Columns.DataRequisicao & " DESC"
        Else
            sqlq = sqlq & "AND ISNULL(" & DALContab.M_Encargo.Columns.ExtraOrcamental & ",0)= 0 "
            sqlq = sqlq & "ORDER BY " & DALContab.M_Encargo.Columns.DataRequisicao & " DESC"
        End If

        Dim dt As DataTable
        dt = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlq, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))
        ' With no records for the year and kind, today's date is returned.
        If dt.Rows.Count = 0 Then Return Date.Now.Date

        Dim dr As System.Data.DataRow = dt.Rows(0)
        'se for nulo a data por que a requisição é mandatária serve para indicar que deixou de o ser
        Dim DataRequisicao As Date = Data.DataRows.Try(dr, DALContab.M_Encargo.Columns.DataRequisicao, System.DateTime.MinValue)
        If DataRequisicao = System.DateTime.MinValue Then Return Date.Now.Date

        Return DataRequisicao.Date

    End Function
    ''' <summary>
    ''' Returns the cost-centre split of one commitment, joined to the cost-centre name. RegistoASE
    ''' selects which parent key is matched.
    ''' </summary>
    Public Function GetCentroCustosEncargo(IDEncargo As Integer, RegistoASE As Boolean) As List(Of ContabilidadeDAL.DALDTOs.DTOEncargoCentroCusto)
        Dim ListaCentroCusto As New List(Of DTOEncargoCentroCusto)
        ' Returning early for ID 0 matters: ISNULL(...,0)=0 would otherwise match every row that
        ' lacks that parent key.
        If IDEncargo = 0 Then Return ListaCentroCusto

        Dim sqlq As String
        Dim dt As DataTable
        sqlq = DALContab.DB.Select(DALContab.M_EncargoCentroCustos.Columns.PK_EncargoCentroCusto,
                                    DALContab.M_EncargoCentroCustos.Columns.FK_CentroCustos,
                                    DALContab.D_CentroCustos.Columns.NomeCentroCustos,
                                    DALContab.M_EncargoCentroCustos.Columns.Percentagem,
                                    DALContab.M_EncargoCentroCustos.Columns.ValorAtribuido,
                                    DALContab.M_EncargoCentroCustos.Columns.FK_Encargo,
                                    DALContab.M_EncargoCentroCustos.Columns.Fk_EncargoASE) _
           .From(DALContab.M_EncargoCentroCustos.Schema) _
           .InnerJoin(DALContab.D_CentroCustos.PK_CentroCustosColumn, DALContab.M_EncargoCentroCustos.FK_CentroCustosColumn) _
           .BuildSqlStatement
        If RegistoASE Then
            sqlq = sqlq & "WHERE ISNULL(" & DALContab.M_EncargoCentroCustos.Columns.Fk_EncargoASE & ",0)=@IDEncargo "
        Else
            sqlq = sqlq & "WHERE ISNULL(" & DALContab.M_EncargoCentroCustos.Columns.FK_Encargo & ",0)=@IDEncargo "
        End If

        ' Rows come back sorted by cost-centre name, ascending.
        sqlq = sqlq & "ORDER BY " & DALContab.D_CentroCustos.Columns.NomeCentroCustos & " ASC"

        dt = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlq, SQL.Parameter(Of Integer)("IDEncargo", IDEncargo))
        For Each dr As System.Data.DataRow In dt.Rows

            ' Both parent keys are read with a fallback of 0, so each DTO records which kind of
            ' parent it belongs to. The other columns are converted directly, so a NULL in any of
            ' them raises an exception.
            Dim IDEncargoCC As Integer = Data.DataRows.Try(dr, DALContab.M_EncargoCentroCustos.Columns.FK_Encargo, 0)
            Dim IDEncargoCCASE As Integer = Data.DataRows.Try(dr, DALContab.M_EncargoCentroCustos.Columns.Fk_EncargoASE, 0)
            ListaCentroCusto.Add(New DTOEncargoCentroCusto(CInt(dr("PK_EncargoCentroCusto")), CInt(dr("FK_CentroCustos")), CStr(dr("NomeCentroCustos")), CDbl(dr("Percentagem")), CDbl(dr("ValorAtribuido")), IDEncargoCC, IDEncargoCCASE))
        Next

        Return ListaCentroCusto
    End Function

    ''' <summary>
    ''' Loads the type B IRS withholding record of a commitment, preferring the ASE key when
    ''' IDEncargoASE is positive. When neither ID is positive, or no row matches, the record remains
    ''' new and the defaults from the constructor below are returned, with type "B" and zero
    ''' amounts.
    ''' </summary>
    Public Function GetEncargoIRSTipoB(IDEncargo As Integer, IDEncargoASE As Integer) As DTOEncargoIRSTipoB
        Dim recEncargoIRSTipoB As New M_EncargoIRSTipoB
        Dim retDTOEncargoIrsTipoB As New DTOEncargoIRSTipoB(0, "", "B", 0, 0, 0, 0, 0)
        If IDEncargoASE > 0 Then
            recEncargoIRSTipoB = New M_EncargoIRSTipoB(M_EncargoIRSTipoB.Columns.FK_EncargoASE, IDEncargoASE)
        ElseIf IDEncargo > 0 Then
            recEncargoIRSTipoB = New M_EncargoIRSTipoB(M_EncargoIRSTipoB.Columns.FK_Encargo, IDEncargo)
        End If

        If Not recEncargoIRSTipoB.IsNew Then
            retDTOEncargoIrsTipoB.PK_EncargoIRS = recEncargoIRSTipoB.PK_EncargoIRSTipoB
            retDTOEncargoIrsTipoB.NIF_Formador = recEncargoIRSTipoB.NIF
            ' Optional columns are copied only when set, so unset ones keep the constructor
            ' defaults.
            If recEncargoIRSTipoB.TipoRendimento IsNot DBNull.Value Then
                retDTOEncargoIrsTipoB.Tipo_Rendimento = recEncargoIRSTipoB.TipoRendimento
            End If
            If recEncargoIRSTipoB.ValorTributavelHasValue Then
                retDTOEncargoIrsTipoB.Valor_Tributavel = recEncargoIRSTipoB.ValorTributavel
            End If
            If recEncargoIRSTipoB.ValorRetencaoHasValue Then
                retDTOEncargoIrsTipoB.Valor_Retencao = recEncargoIRSTipoB.ValorRetencao
            End If
            If recEncargoIRSTipoB.ValorRetencaoDivHasValue Then
                retDTOEncargoIrsTipoB.Valor_RetencaoDiv = recEncargoIRSTipoB.ValorRetencaoDiv
            End If
            retDTOEncargoIrsTipoB.Fk_Encargo = recEncargoIRSTipoB.FK_Encargo
            retDTOEncargoIrsTipoB.Fk_EncargoASE = recEncargoIRSTipoB.FK_EncargoASE
        End If

        Return retDTOEncargoIrsTipoB
    End Function

    ''' <summary>
    ''' Deletes one cost-centre row by its primary key.
    ''' </summary>
    Public Sub DeleteCentroCustosEncargo(IDCentroCustosEncargo As Integer)
        SubSonic.ActiveRecord(Of M_EncargoCentroCustos).Delete(IDCentroCustosEncargo)
    End Sub

    ''' <summary>
    ''' Upserts each cost-centre row by its primary key; a DTO with key 0 loads a new record, which
    ''' Save inserts. Rows left out of the list are not deleted here; that goes through
    ''' DeleteCentroCustosEncargo.
    ''' </summary>
    Public Sub SaveCentroCustosEncargo(DTO As List(Of DTOEncargoCentroCusto), IDEncargo As Integer, RegistoASE As Boolean, LogUtilizadorIP As String)
        For Each cc As DTOEncargoCentroCusto In DTO
            Dim cCentroCusto As New M_EncargoCentroCustos(cc.PK_EncargoCentroCusto)
            cCentroCusto.FK_CentroCustos = cc.FK_CentroCusto
            cCentroCusto.Percentagem = cc.Percentagem_CentroCusto
            cCentroCusto.ValorAtribuido = cc.Valor_Atribuido
            ' Exactly one parent key is set and the other is zeroed. This matches the column that
            ' GetCentroCustosEncargo filters on for the same RegistoASE value.
            If RegistoASE Then
                cCentroCusto.FK_Encargo = 0
                cCentroCusto.Fk_EncargoASE = IDEncargo
            Else
                cCentroCusto.FK_Encargo = IDEncargo
                cCentroCusto.Fk_EncargoASE = 0
            End If
            ' LogUtilizadorIP is passed to Save as the user identity for the record's audit
            ' fields.
            cCentroCusto.Save(LogUtilizadorIP)
        Next
    End Sub

    ''' <summary>
    ''' Upserts the type B IRS record by its primary key and links it to one parent.
    ''' </summary>
    Public Sub SaveEncargoIRSTipoB(DTO As DTOEncargoIRSTipoB, IDEncargo As Integer, IdEncargoASE As Integer, LogUtilizadorIP As String)
        Dim recEncargoIrs As New M_EncargoIRSTipoB(DTO.PK_EncargoIRS)
        ' When both IDs are positive, the record is linked only to the ASE commitment. This is the
        ' same key that GetEncargoIRSTipoB checks first.
        If IdEncargoASE > 0 And IDEncargo > 0 Then
            'Têm que ser zero por que está a duplicar um registo
            IDEncargo = 0
        End If
        recEncargoIrs.FK_Encargo = IDEncargo
        recEncargoIrs.NIF = DTO.NIF_Formador
        recEncargoIrs.TipoRendimento = DTO.Tipo_Rendimento
        recEncargoIrs.ValorTributavel = DTO.Valor_Tributavel
        recEncargoIrs.ValorRetencao = DTO.Valor_Retencao
        recEncargoIrs.FK_EncargoASE = IdEncargoASE
        recEncargoIrs.ValorRetencaoDiv = DTO.Valor_RetencaoDiv
        ' ValorRetencao_bak keeps a copy of the withholding amount as it was at this save.
        recEncargoIrs.ValorRetencao_bak = DTO.Valor_Retencao
        recEncargoIrs.Save(LogUtilizadorIP)

    End Sub

    ''' <summary>
    ''' Deletes by FK_Encargo only, so a record linked only through FK_EncargoASE is not removed by
    ''' this call.
    ''' </summary>
    Public Sub DeleteEncargoIRSTipoB(IDEncargo As Integer)
        SubSonic.ActiveRecord(Of M_EncargoIRSTipoB).Delete(M_EncargoIRSTipoB.Columns.FK_Encargo, IDEncargo)
    End Sub

    ''' <summary>
    ''' Lists a commitment's product lines, sorted by product name. Each line carries its optional
    ''' link to a needs relation, that relation's number and its cabimento number. The inner joins
    ''' drop lines whose product or IVA rate is not found. The left joins keep unlinked lines, and a
    ''' line with several link rows appears once per link.
    ''' </summary>
    Public Function GetProdutosEncargo(IDEncargo As Integer) As List(Of DTOEncargoProduto)
        Dim RelacaoNecessidadesService As New RelacaoNecessidadesService
        Dim DTNumeroCabimento As Dictionary(Of Integer, DTODadosCabimento)
        DTNumeroCabimento = RelacaoNecessidadesService.GetDcCabimentosContabilidade
        Dim retlist As New List(Of DTOEncargoProduto)
        Dim DTiva As IDictionary(Of Integer, String)
        ' PK_IVA to DescricaoIVA lookup. It gives the description of the initial IVA rate, because
        ' the main query joins IVA only on the current FK_Iva.
        DTiva = Data.DataTables.ToDictionary(DALContab.DB.Select(D_IVA.Columns.PK_IVA, D_IVA.Columns.DescricaoIVA) _
                                             .From(DALContab.D_IVA.Schema).ExecuteDataSet().Tables(0))
        Dim dsres As System.Data.DataSet
        dsres = DB.Select(M_EncargoProduto.Columns.PK_EncargoProduto,
                          M_EncargoProduto.Columns.FK_Produto,
                          M_EncargoProdutoRelNecessidadesValor.Columns.FK_RelacaoNecessidadesValor,
                          M_RelacaoNecessidades.Columns.NumeroRelacao,
                          M_RelacaoNecessidades.Columns.PK_RelacaoNecessidades,
                          P_Produto.NomeColumn.QualifiedName & " AS NomeProduto",
                          M_EncargoProduto.Columns.FK_Iva,
                          D_IVA.Columns.IVA,
                          M_EncargoProduto.Columns.QuantidadeRequisitada,
                          M_EncargoProduto.Columns.PrecoSemIva,
                          M_EncargoProduto.Columns.NotaCredito,
                          P_Produto.Columns.PrecoCompraSemIva,
                          M_EncargoProduto.Columns.QuantidadeRequisitadaInicial,
                          M_EncargoProduto.Columns.PrecoSemIvaInicial,
                          M_EncargoProduto.Columns.FK_IvaInicial,
                          M_EncargoProdutoRelNecessidadesValor.ValorAcertoIvaEncargoColumn.QualifiedName).From(DALContab.M_EncargoProduto.Schema) _
               .InnerJoin(P_Produto.PK_ProdutoColumn, M_EncargoProduto.FK_ProdutoColumn) _
               .InnerJoin(DALContab.D_IVA.PK_IVAColumn, M_EncargoProduto.FK_IvaColumn) _
               .LeftOuterJoin(DALContab.M_EncargoProdutoRelNecessidadesValor.FK_EncargoProdutoColumn, M_EncargoProduto.PK_EncargoProdutoColumn) _
               .LeftOuterJoin(DALContab.M_RelacaoNecessidadesValores.PK_RelacaoNecessidadesValorColumn, M_EncargoProdutoRelNecessidadesValor.FK_RelacaoNecessidadesValorColumn) _
               .LeftOuterJoin(DALContab.M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn, M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn) _
               .Where(M_EncargoProduto.Columns.FK_Encargo).IsEqualTo(IDEncargo) _
               .OrderAsc(P_Produto.Columns.Nome).ExecuteDataSet()
        For Each dr As System.Data.DataRow In dsres.Tables(0).Rows
            ' NumeroRelacao and PK_RelacaoNecessidades fall back to 0 for lines with no link.
            Dim NumRelacao As Integer = Data.DataRows.Try(dr, "NumeroRelacao", 0)
            Dim PrecoCompraSemIva As Double = Data.DataRows.Try(Of Double)(dr, "PrecoCompraSemIva", 0)
            Dim QuantidadeIniciaL As Double = Data.DataRows.Try(Of Double)(dr, M_EncargoProduto.Columns.QuantidadeRequisitadaInicial, 0)
            Dim PrecoSemIvaInicial As Double = Data.DataRows.Try(Of Double)(dr, M_EncargoProduto.Columns.PrecoSemIvaInicial, 0)
            Dim FKIvaInicial As Integer = Data.DataRows.Try(dr, M_EncargoProduto.Columns.FK_IvaInicial, 0)
            Dim DesIvaInical As String = ""
            Dim IDRequisicao As Integer = Data.DataRows.Try(dr, M_RelacaoNecessidades.Columns.PK_RelacaoNecessidades, 0)

            ' An initial IVA key of 0, or one not in the table, leaves the description empty.
            If DTiva.ContainsKey(FKIvaInicial) Then DesIvaInical = DTiva(FKIvaInicial)
            Dim NumCabimento As Integer = 0
            ' The cabimento number is looked up by the needs-relation key and stays 0 when the
            ' line is unlinked or the relation has no entry in the dictionary.
            If DTNumeroCabimento.ContainsKey(IDRequisicao) Then
                NumCabimento = DTNumeroCabimento.Item(IDRequisicao).NumeroCabimento
            End If
            retlist.Add(New DTOEncargoProduto(Data.DataRows.Try(dr, "PK_EncargoProduto", 0), _
                                              Data.DataRows.Try(dr, "FK_Produto", 0), _
                                              Data.DataRows.Try(dr, "FK_RelacaoNecessidadesValor", 0), _
                                              NumRelacao, _
                                              Data.DataRows.Try(Of String)(dr, "NomeProduto", ""), _
                                              PrecoCompraSemIva, _
                                              Data.DataRows.Try(dr, "FK_Iva", 0), _
                                              Data.DataRows.Try(Of Double)(dr, "IVA", 0), _
                                              Data.DataRows.Try(Of Double)(dr, "QuantidadeRequisitada", 0), _
                                              Data.DataRows.Try(Of Double)(dr, "PrecoSemIva", 0), _
                                              Data.DataRows.Try(Of Boolean)(dr, "NotaCredito", False), _
                                              QuantidadeIniciaL, PrecoSemIvaInicial, FKIvaInicial, DesIvaInical, NumCabimento, Nothing, Data.DataRows.Try(Of Double)(dr, "ValorAcertoIvaEncargo", 0), False))

        Next
        Return retlist
    End Function

    ''' <summary>
    ''' Deletes a product line in this order: read its link rows, delete them, restore each linked
    ''' needs value and reopen its relation, then delete the line itself.
    ''' </summary>
    Public Sub DeleteProdutoEncargo(IDProdutoEncargo As Integer, LogUtilizadorIP As String)
        Dim RelacaoNecessidadesService As New RelacaoNecessidadesService
        Dim rec As New M_EncargoProduto(IDProdutoEncargo)
        ' This single record only tests whether the line has any link with a value; the full set
        ' of links is read below.
        Dim recProdEncargoRelNecessidadeValor = New M_EncargoProdutoRelNecessidadesValor(M_EncargoProdutoRelNecessidadesValor.Columns.FK_EncargoProduto, IDProdutoEncargo)
        If Not recProdEncargoRelNecessidadeValor.IsNew AndAlso recProdEncargoRelNecessidadeValor.FK_RelacaoNecessidadesValorHasValue Then
            ' This removes every link row for the product line, and the value of every link read
            ' before the delete is restored.
            Dim dsLinks As System.Data.DataSet = DB.Select(M_EncargoProdutoRelNecessidadesValor.Columns.FK_RelacaoNecessidadesValor) _
                .From(DALContab.M_EncargoProdutoRelNecessidadesValor.Schema) _
                .Where(M_EncargoProdutoRelNecessidadesValor.Columns.FK_EncargoProduto).IsEqualTo(IDProdutoEncargo).ExecuteDataSet()
            ' The link IDs must be read before this delete, because the loop needs them
            ' afterwards. The service lookups inside the loop therefore run with this line's links
            ' already gone.
            SubSonic.ActiveRecord(Of M_EncargoProdutoRelNecessidadesValor).Delete(M_EncargoProdutoRelNecessidadesValor.Columns.FK_EncargoProduto, IDProdutoEncargo)
            For Each drLink As System.Data.DataRow In dsLinks.Tables(0).Rows
                Dim IDRelNecVal As Integer = Data.DataRows.Try(drLink, "FK_RelacaoNecessidadesValor", 0)
                If IDRelNecVal <> 0 Then
                    'repõe a quantidade temporária
                    Dim recRelacaoNecVal = New M_RelacaoNecessidadesValores(IDRelNecVal)
                    If Not recRelacaoNecVal.IsNew Then
                        ' The replacement keys come from RelacaoNecessidadesService, which
                        ' receives only the needs-value ID.
                        recRelacaoNecVal.FK_RequisicaoProduto = RelacaoNecessidadesService.GetOutroPKRequisicaoDaRelacaoNecessidades(IDRelNecVal)
                        recRelacaoNecVal.FK_RegistoDiarioFaturas = RelacaoNecessidadesService.GetOutroPKRDFDaRelacaoNecessidades(IDRelNecVal)
                        recRelacaoNecVal.Save(LogUtilizadorIP)
                        Dim recRelNec = New ContabilidadeDAL.DALContab.M_RelacaoNecessidades(recRelacaoNecVal.FK_RelacaoNecessidades)
                        ' A needs relation marked as closed is reopened, because one of its values
                        ' is no longer tied to this product line. An open relation, or one with no
                        ' Encerrada value, is left untouched.
                        If Not recRelNec.IsNew AndAlso recRelNec.EncerradaHasValue AndAlso recRelNec.Encerrada Then
                            recRelNec.Encerrada = False
                            recRelNec.Save(LogUtilizadorIP)
                        End If

                    End If
                End If
            Next
        End If
        ' The product line is deleted last, and this also happens when it had no links.
        SubSonic.ActiveRecord(Of M_EncargoProduto).Delete(IDProdutoEncargo)
    End Sub
End Class
End Namespace
