' Builds report rows and validation checks for charges (encargos) held in the accounting database
' and, when ASE is in use, in the SASE database. GetTransferenciasDespesa and
' GetSubsidiosConcedidos keep paid charges that have an RDF number and then sum their
' VAT-inclusive totals per supplier and a fixed code. The results become DTOTranferenciasSubsidios
' rows sorted by supplier name. checkCompromissoAnulado searches each database's log for an
' annulment entry. The PodeAlterarFolio pair uses the GetLstIdRelacaoNecAssociada pair to find the
' needs relations linked to a charge, and refuses the change when more than one is linked on
' either side.
Imports SubSonic
Imports ContabilidadeDAL.DAL.FuncoesContabilidade
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DAL
Imports InovarServices.SASE
Imports InovarDal


Namespace DAL
Partial Public Class EncargosService


    ''' <summary>
    ''' Gets the charges from GeEncargosComSASE, keeps the paid ones whose economic classification
    ''' starts with two digits, and splits capital from current expense. For example, "07.01" reads
    ''' as 7 and is kept only in capital mode, "04.02" is kept only in current mode, and "02.01" is
    ''' dropped in both. In current mode a personnel-expenses row may be added after sorting.
    ''' </summary>
    Public Function GetTransferenciasDespesa(ByVal AnoEconomico As Integer, ByVal DespesaCapital As Boolean, ByVal TemAse As Boolean) As List(Of DTOTranferenciasSubsidios)

        Dim Lresult As New List(Of DTOTranferenciasSubsidios)

        Dim LEncargosComIVA = GeEncargosComSASE(AnoEconomico, TemAse)

        Dim LEncargos As New List(Of DTOEncargo)

        'vê se tem o rdf, só tras estes, pois são todas as despesas que não pessoal
        If LEncargosComIVA IsNot Nothing Then
            ' A charge passes only with an RDF number and a payment date string of exactly ten
            ' characters. When GeEncargosComSASE returns Nothing, LEncargos stays empty and the
            ' result can hold at most the personnel row.
            LEncargos = LEncargosComIVA.FindAll(Function(x) x.Numero_RDF > 0 And x.Data_Pagamento.Length = 10)
        End If

        'elimina os que não começam com números
        LEncargos = LEncargos.FindAll(Function(x) IsNumeric(Left(x.Classificacao_Economica, 2)))

        ' The IsNumeric filter above is what lets CInt read the two-character prefix here.
        If DespesaCapital Then
            'se for apenas capital
            LEncargos = LEncargos.FindAll(Function(x) CInt(Left(x.Classificacao_Economica, 2)) >= 7)
        Else
            'apenas corrente, apanha as 04
            LEncargos = LEncargos.FindAll(Function(x) x.Classificacao_Economica.StartsWith("04"))
        End If


        ' The key is supplier id, supplier name and a fixed code. If one supplier id appears with
        ' two different names, it gives two separate rows.
        Dim Ldc As New Dictionary(Of Tuple(Of Integer, String, String), Decimal)

        ' Charges with no ASE link (FKEncargoSASE = 0) are tagged "017", and ASE-linked ones below
        ' are tagged "019". So a supplier found on both sides ends up with two rows.
        For Each ItemEncargo In LEncargos.FindAll(Function(x) x.FKEncargoSASE = 0)
            'Retorna:Item1, FK_Fornecedor ; Item2, Nome_Fornecedor ; Item3, Classificacao_Economica

            Dim Tuplo = New Tuple(Of Integer, String, String)(ItemEncargo.FK_Fornecedor, ItemEncargo.Nome_Fornecedor, "017")
            ' The first charge for a key seeds its total and later ones add to it. For example,
            ' charges of 100 and 50 for supplier 5 give a single row of 150.
            If Not Ldc.ContainsKey(Tuplo) Then
                Ldc.Add(Tuplo, ItemEncargo.Valor_TotalComIva)
            Else
                Ldc(Tuplo) += CDec(ItemEncargo.Valor_TotalComIva)
            End If
        Next

        'só se tem ASE vai buscar lá
        If TemAse Then

            Dim ObjSetoresService As New InovarServices.SASE.SetoresService

            Dim LEncargosASE = LEncargos.FindAll(Function(x) x.FKEncargoSASE > 0)

            ' Before 2016, ASE charges count only when their sector belongs to group "A". From
            ' 2016 on, every ASE-linked charge that passed the filters above is kept.
            If AnoEconomico < 2016 Then
                'para anos inferiores a 2016, tem de apanhar os setores pelo grupo A
                Dim LSetoresComGrupoA As List(Of Integer) = ObjSetoresService.GetIDSectoresPeloGrupo("A")
                'só tras setores com Grupo A
                LEncargosASE = LEncargosASE.FindAll(Function(x) LSetoresComGrupoA.Contains(x.fk_Setor))
            End If


            For Each ItemEncargo In LEncargosASE
                'Retorna:Item1, FK_Fornecedor ; Item2, Nome_Fornecedor ; Item3, Classificacao_Economica
                Dim Tuplo As New Tuple(Of Integer, String, String)(ItemEncargo.FK_Fornecedor, ItemEncargo.Nome_Fornecedor, "019")
                If Not Ldc.ContainsKey(Tuplo) Then
                    Ldc.Add(Tuplo, ItemEncargo.Valor_TotalComIva)
                Else
                    Ldc(Tuplo) += CDec(ItemEncargo.Valor_TotalComIva)
                End If
            Next
        End If

        For Each Tuplo As Tuple(Of Integer, String, String) In Ldc.Keys
            With Lresult
                .Add(New DTOTranferenciasSubsidios(Tuplo.Item1, Tuplo.Item2, Tuplo.Item3, Ldc(Tuplo)))
            End With
        Next

        ' The sort happens before the personnel row is appended, so that row always comes last and
        ' is not placed by name.
        Lresult = Lresult.OrderBy(Function(x) x.NomeFornecedor).ToList


        If DespesaCapital = False Then

            'Expecifico para acrescentar as Despesas de Pessoal
            Dim ObjVencimentosService As New VencimentosService
            ' Only Item1 of each returned value is used, summed over every key.
            Dim Ldc_Vencimentos = ObjVencimentosService.GetValoresReqDispBalancete_Pessoal(1, AnoEconomico, 12, "04", 2)

            Dim TotalLiquidar As Double = 0

            For Each kw In Ldc_Vencimentos.Keys
                TotalLiquidar += Ldc_Vencimentos(kw).Item1
            Next

            ' The personnel row uses supplier id -1 and is added only when the summed total is
            ' non-zero.
            If TotalLiquidar <> 0 Then
                Lresult.Add(New DTOTranferenciasSubsidios(-1, "Despesas de Pessoal", "017", TotalLiquidar))
            End If

        End If

        Return Lresult

    End Function

    ''' <summary>
    ''' Returns an empty list when ASE is not in use. Otherwise it reads the ASE charges directly
    ''' and applies the same RDF, date and numeric-classification filters as
    ''' GetTransferenciasDespesa. Unlike that method, it always restricts sectors to group "A"
    ''' whatever the year, has no capital/current split, and tags every row "019".
    ''' </summary>
    Public Function GetSubsidiosConcedidos(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal TemAse As Boolean) As List(Of DTOTranferenciasSubsidios)

        Dim LSubsidiosConcedidos As New List(Of DTOTranferenciasSubsidios)

        If Not TemAse Then Return LSubsidiosConcedidos


        Dim ObjEncargosServiceAse As New InovarServices.SASE.EncargosService
        Dim LEncargos = ObjEncargosServiceAse.GetEncargos(1, AnoEconomico)

        'vê se tem o rdf, só tras estes, pois são todas as despesas que não pessoal
        Dim LEncargosComRDF As List(Of InovarServices.DALDTOsSASE.DTOEncargo)

        ' Same rule as in GetTransferenciasDespesa: an RDF number and a ten-character payment
        ' date.
        LEncargosComRDF = LEncargos.FindAll(Function(x) x.Numero_RDF > 0 And x.Data_Pagamento.Length = 10)

        'elimina os que não começam com números
        LEncargosComRDF = LEncargosComRDF.FindAll(Function(x) IsNumeric(Left(x.ClEconomica, 2)))

        'com setoresservice, vou buscar todos os setores com o grupo A, são esses que interessam
        Dim ObjSetoresService As New InovarServices.SASE.SetoresService

        Dim LSetoresComGrupoA As List(Of Integer) = ObjSetoresService.GetIDSectoresPeloGrupo("A")
        'só tras setores com Grupo A
        LEncargosComRDF = LEncargosComRDF.FindAll(Function(x) LSetoresComGrupoA.Contains(x.fk_Setor))

        Dim Ldc As New Dictionary(Of Tuple(Of Integer, String, String), Decimal)

        For Each ItemEncargo In LEncargosComRDF
            'Retorna:Item1, FK_Fornecedor ; Item2, Nome_Fornecedor ; Item3, Classificacao_Economica
            Dim Tuplo = New Tuple(Of Integer, String, String)(ItemEncargo.FK_Fornecedor, ItemEncargo.Nome_Fornecedor, "019")
            If Not Ldc.ContainsKey(Tuplo) Then
                Ldc.Add(Tuplo, ItemEncargo.Valor_TotalComIva)
            Else
                Ldc(Tuplo) += CDec(ItemEncargo.Valor_TotalComIva)
            End If
        Next

        For Each Tuplo As Tuple(Of Integer, String, String) In Ldc.Keys
            With LSubsidiosConcedidos
                .Add(New DTOTranferenciasSubsidios(Tuplo.Item1, Tuplo.Item2, Tuplo.Item3, Ldc(Tuplo)))
            End With
        Next

        LSubsidiosConcedidos = LSubsidiosConcedidos.OrderBy(Function(x) x.NomeFornecedor).ToList

        Return LSubsidiosConcedidos

    End Function

    ''' <summary>
    ''' Returns True only when a log entry records that this commitment was annulled. It returns
    ''' False without querying for years before 2017, for extra-budget charges with a non-zero
    ''' value, for charges that already have an RDF or requisition number, and when both ids are
    ''' zero.
    ''' </summary>
    Public Function checkCompromissoAnulado(AnoEconomico As Integer, FKEncargo As Integer, FKEncargoSase As Integer, NumeroRDF As Integer, NumeroRequisicao As Integer, ValorTotalComIva As Double, ExtraOrcamental As Boolean) As Boolean

        If AnoEconomico < 2017 Then Return False

        If ExtraOrcamental = True AndAlso ValorTotalComIva <> 0 Then Return False

        If NumeroRDF <> 0 OrElse NumeroRequisicao <> 0 Then Return False

        If FKEncargo = 0 AndAlso FKEncargoSase = 0 Then Return False


        Dim Dt As New DataTable

        If FKEncargo <> 0 Then

            Dim SqlAnuladosContab As String = String.Empty
            SqlAnuladosContab = "SELECT " & DALContab.D_LOG.PK_LOGColumn.QualifiedName & " "
            SqlAnuladosContab &= "FROM " & DALContab.Tables.D_LOG & " "
            SqlAnuladosContab &= "WHERE (" & DALContab.D_LOG.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND ("
            SqlAnuladosContab &= DALContab.D_LOG.TipoLOGColumn.QualifiedName & " = 'ANULOU COMPROMISSO') AND ("
            ' The charge id is matched by a text pattern, and the " Nº" that follows it keeps one
            ' id from matching another. For example, id 12 does not match a log for id 123,
            ' because "12" must be followed directly by " Nº".
            SqlAnuladosContab &= DALContab.D_LOG.RegistoLOGColumn.QualifiedName & " LIKE 'Anulou o Compromisso PK:" & CStr(FKEncargo) & " Nº%') "
            SqlAnuladosContab &= "GROUP BY " & DALContab.D_LOG.PK_LOGColumn.QualifiedName

            ' Any accounting log row returns True at once, so the SASE query below runs only when
            ' the accounting side found nothing or was skipped.
            Dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlAnuladosContab, SQL.Parameter("AnoEconomico", AnoEconomico))
            If Dt.Rows.Count > 0 Then Return True

        End If

        ' Dt is replaced by the SASE result. When FKEncargoSase is 0, Dt still holds the
        ' accounting result, which is empty by then (or was never filled), so the method returns
        ' False.
        If FKEncargoSase <> 0 Then

            Dim SqlAnuladosSase As String = String.Empty
            SqlAnuladosSase = "SELECT " & DALSASE.Log.Pk_LogColumn.QualifiedName & " "
            SqlAnuladosSase &= "FROM " & DALSASE.Tables.Log & " "
            SqlAnuladosSase &= "WHERE (" & DALSASE.Log.AnoEconomcioColumn.QualifiedName & " = @AnoEconomico) AND ("
            SqlAnuladosSase &= DALSASE.Log.DescricaoLogColumn.QualifiedName & " = 'CONTABILIDADE APAGAR/ANULAR COMPROMISSOS') AND ("
            ' In the SASE log, the charge is matched by its id in Fk_TabelaRegisto rather than by
            ' text.
            SqlAnuladosSase &= DALSASE.Log.Fk_TabelaRegistoColumn.QualifiedName & " = " & CStr(FKEncargoSase) & ") "
            SqlAnuladosSase &= "GROUP BY " & DALSASE.Log.Pk_LogColumn.QualifiedName

            'Cria a Query
            Dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.GalmelioAse, SqlAnuladosSase, SQL.Parameter("AnoEconomico", AnoEconomico))

        End If

        Return Dt.Rows.Count > 0

    End Function

    ''' <summary>
    ''' Follows charge products to their needs-relation values and returns the distinct
    ''' needs-relation ids for one charge. An id of 0 returns an empty list. A null column value
    ''' comes back from DataRows.Try as 0 and is still added.
    ''' </summary>
    Public Function GetLstIdRelacaoNecAssociada(IdEncargo As Integer) As List(Of Integer)

        Dim L As New List(Of Integer)
        If IdEncargo = 0 Then Return L

        Dim dt = DALContab.DB.Select("DISTINCT " & DALContab.M_EncargoProduto.Columns.FK_Encargo, DALContab.M_RelacaoNecessidadesValores.Columns.FK_RelacaoNecessidades).From(DALContab.M_RelacaoNecessidadesValores.Schema).InnerJoin(DALContab.M_EncargoProdutoRelNecessidadesValor.FK_RelacaoNecessidadesValorColumn, DALContab.M_RelacaoNecessidadesValores.PK_RelacaoNecessidadesValorColumn).InnerJoin(DALContab.M_EncargoProduto.PK_EncargoProdutoColumn, DALContab.M_EncargoProdutoRelNecessidadesValor.FK_EncargoProdutoColumn).Where(DALContab.M_EncargoProduto.Columns.FK_Encargo).IsEqualTo(IdEncargo).ExecuteDataSet.Tables(0)
        For Each rw As DataRow In dt.Rows
            Dim pk As Integer = DataRows.Try(rw, DALContab.M_RelacaoNecessidadesValores.Columns.FK_RelacaoNecessidades, 0)
            L.Add(pk)
        Next
        Return L.Distinct.ToList
    End Function

    ''' <summary>
    ''' The list form of GetLstIdRelacaoNecAssociada: it uses the same joins, filters with In over
    ''' all the given charge ids, and returns the distinct needs-relation ids. An empty input list
    ''' or no matching rows gives an empty list.
    ''' </summary>
    Public Function GetIdRelacaoNecAssociada(LIdEncargo As List(Of Integer)) As List(Of Integer)

        Dim Lresult As New List(Of Integer)
        If LIdEncargo.Count = 0 Then Return Lresult

        Dim dt = DALContab.DB.Select("DISTINCT " & DALContab.M_EncargoProduto.Columns.FK_Encargo, DALContab.M_RelacaoNecessidadesValores.Columns.FK_RelacaoNecessidades).From(DALContab.M_RelacaoNecessidadesValores.Schema).InnerJoin(DALContab.M_EncargoProdutoRelNecessidadesValor.FK_RelacaoNecessidadesValorColumn, DALContab.M_RelacaoNecessidadesValores.PK_RelacaoNecessidadesValorColumn).InnerJoin(DALContab.M_EncargoProduto.PK_EncargoProdutoColumn, DALContab.M_EncargoProdutoRelNecessidadesValor.FK_EncargoProdutoColumn).Where(DALContab.M_EncargoProduto.Columns.FK_Encargo).In(LIdEncargo).ExecuteDataSet.Tables(0)

        If dt.Rows.Count = 0 Then Return Lresult

        Return CType(DataTables.Distinct(dt, DALContab.M_RelacaoNecessidadesValores.Columns.FK_RelacaoNecessidades), IEnumerable(Of Integer)).ToList

    End Function

    ''' <summary>
    ''' Returns False for id 0 or a charge that does not exist. It throws with a readable message
    ''' when the charge already has a payment authorization or payment date, or when it is tied to
    ''' more than one needs relation, or when its single needs relation is tied to more than one
    ''' commitment. Otherwise it returns True, so callers must catch the exception to show the
    ''' reason.
    ''' </summary>
    Public Function PodeAlterarFolio(IdEncargo As Integer) As Boolean

        If IdEncargo = 0 Then Return False

        Dim ObjEncargo As New DALContab.M_Encargo(IdEncargo)

        If ObjEncargo.IsNew Then Return False

        If ObjEncargo.DataAutorizacaoPagamHasValue Then Throw New Exception("Não pode alterar o fólio porque já tem data de autorização de pagamento")

        If ObjEncargo.DataPagamentoHasValue Then Throw New Exception("Não pode alterar o fólio porque já tem data de pagamento")

        ' Despite its name, Lencargos holds needs-relation ids, not charge ids.
        Dim Lencargos As List(Of Integer) = GetLstIdRelacaoNecAssociada(IdEncargo)

        If Lencargos.Count > 1 Then Throw New Exception("Não pode alterar o fólio porque existem mais cabimentos associados ao mesmo compromisso.")

        ' With no linked needs relation, the commitment check is skipped and the method returns
        ' True.
        If Lencargos.Count = 1 Then
            'neste pediuse para verificar se há compromissos associados
            Dim ObjRelNecService As New RelacaoNecessidadesService
            Dim IdRelNecValor As Integer = Lencargos(0)
            Dim Lcompromissos As List(Of Integer) = ObjRelNecService.GetLstPkCompromissosAssociados(IdRelNecValor)
            If Lcompromissos.Count > 1 Then Throw New Exception("Não pode alterar o fólio porque existem mais compromissos associados ao mesmo cabimento.")
        End If

        Return True

    End Function

    ''' <summary>
    ''' The SASE counterpart of GetIdRelacaoNecAssociada, using the SASE product and relation
    ''' tables. It takes the relation column with ColumnAsList and removes duplicates afterwards.
    ''' </summary>
    Public Function GetIdRelacaoNecAssociadaASE(LIdEncargo As List(Of Integer)) As List(Of Integer)

        Dim Lresult As New List(Of Integer)
        If LIdEncargo.Count = 0 Then Return Lresult

        Dim dt = DALSASE.DB.Select("DISTINCT " & DALSASE.EncargoProduto.Columns.Fk_Encargo, DALSASE.RelacaoNecessidadesProduto.Columns.Fk_RelacaoNecessidade).From(DALSASE.RelacaoNecessidadesProduto.Schema).InnerJoin(DALSASE.EncargoProdutoRelNecessidadesProduto.Fk_RelacaoNecessidadesValorColumn, DALSASE.RelacaoNecessidadesProduto.Pk_RelacaoNecessidadeProdutoColumn).InnerJoin(DALSASE.EncargoProduto.Pk_EncargoProdutoColumn, DALSASE.EncargoProdutoRelNecessidadesProduto.Fk_EncargoProdutoColumn).Where(DALSASE.EncargoProduto.Columns.Fk_Encargo).In(LIdEncargo).ExecuteDataSet.Tables(0)

        If dt.Rows.Count = 0 Then Return Lresult

        Return CType(DataTables.ColumnAsList(dt, DALSASE.RelacaoNecessidadesProduto.Columns.Fk_RelacaoNecessidade), IEnumerable(Of Integer)).Distinct.ToList

    End Function

    ''' <summary>
    ''' The SASE counterpart of GetLstIdRelacaoNecAssociada. It also returns an empty list when
    ''' UsaASE is False, so no query is made.
    ''' </summary>
    Public Function GetLstIdRelacaoNecAssociadaSASE(IdEncargo As Integer, UsaASE As Boolean) As List(Of Integer)

        Dim L As New List(Of Integer)
        If IdEncargo = 0 Then Return L
        If Not UsaASE Then Return L

        Dim dt = DALSASE.DB.Select("DISTINCT " & DALSASE.EncargoProduto.Columns.Fk_Encargo, DALSASE.RelacaoNecessidadesProduto.Columns.Fk_RelacaoNecessidade).From(DALSASE.RelacaoNecessidadesProduto.Schema).InnerJoin(DALSASE.EncargoProdutoRelNecessidadesProduto.Fk_RelacaoNecessidadesValorColumn, DALSASE.RelacaoNecessidadesProduto.Pk_RelacaoNecessidadeProdutoColumn).InnerJoin(DALSASE.EncargoProduto.Pk_EncargoProdutoColumn, DALSASE.EncargoProdutoRelNecessidadesProduto.Fk_EncargoProdutoColumn).Where(DALSASE.EncargoProduto.Columns.Fk_Encargo).IsEqualTo(IdEncargo).ExecuteDataSet.Tables(0)
        For Each rw As DataRow In dt.Rows
            Dim pk As Integer = DataRows.Try(rw, DALSASE.RelacaoNecessidadesProduto.Columns.Fk_RelacaoNecessidade, 0)
            L.Add(pk)
        Next
        Return L.Distinct.ToList

    End Function

    ''' <summary>
    ''' Applies the same rules as PodeAlterarFolio to the SASE charge and its links. It returns
    ''' False, not an exception, when ASE is not in use.
    ''' </summary>
    Public Function PodeAlterarFolioSASE(IdEncargo As Integer, UsaASE As Boolean) As Boolean

        If IdEncargo = 0 Then Return False
        If Not UsaASE Then Return False

        Dim ObjEncargo As New DALSASE.Encargo(IdEncargo)
        If ObjEncargo.IsNew Then Return False

        If ObjEncargo.DataAutorizacaoPagamHasValue Then Throw New Exception("Não pode alterar o fólio porque já tem data de autorização de pagamento")
        If ObjEncargo.DataPagamentoHasValue Then Throw New Exception("Não pode alterar o fólio porque já tem data de pagamento")

        ' Passing UsaASE through matters: if it were False, the lookup would return empty and the
        ' link checks would be skipped.
        Dim Lencargos As List(Of Integer) = GetLstIdRelacaoNecAssociadaSASE(IdEncargo, UsaASE)

        If Lencargos.Count > 1 Then Throw New Exception("Não pode alterar o fólio porque existem mais cabimentos associados ao mesmo compromisso.")

        If Lencargos.Count = 1 Then
            'neste pediuse para verificar se há compromissos associados
            Dim IdRelNecValor As Integer = Lencargos(0)
            Dim ObjRelNecService As New RelacaoNecessidadesService
            Dim Lcompromissos As List(Of Integer) = ObjRelNecService.GetLstPkCompromissosAssociadosSASE(IdRelNecValor, UsaASE)
            If Lcompromissos.Count > 1 Then Throw New Exception("Não pode alterar o fólio porque existem mais compromissos associados ao mesmo cabimento.")
        End If

        Return True

    End Function

    ''' <summary>
    ''' Maps each given SASE charge-product id to its VAT adjustment value, ignoring ids that are
    ''' not positive. An empty input returns an empty dictionary without querying.
    ''' </summary>
    Public Function GetDcPkEncoProdASE_ValorAcertoIva(Lpks As List(Of Integer)) As Dictionary(Of Integer, Double)

        Dim Ldc As New Dictionary(Of Integer, Double)
        If Lpks.Count = 0 Then Return Ldc

        Dim dt = DALSASE.DB.Select("DISTINCT " & DALSASE.EncargoProdutoRelNecessidadesProduto.Columns.Fk_EncargoProduto, DALSASE.EncargoProdutoRelNecessidadesProduto.Columns.ValorAcertoIvaEncargo).From(DALSASE.EncargoProdutoRelNecessidadesProduto.Schema).Where(DALSASE.EncargoProdutoRelNecessidadesProduto.Columns.Fk_EncargoProduto).In(Lpks).And(DALSASE.EncargoProdutoRelNecessidadesProduto.Columns.Fk_EncargoProduto).IsGreaterThan(0).ExecuteDataSet.Tables(0)
        Ldc = DataTables.ToDictionary(Of Integer, Double)(dt, DALSASE.EncargoProdutoRelNecessidadesProduto.Columns.Fk_EncargoProduto, DALSASE.EncargoProdutoRelNecessidadesProduto.Columns.ValorAcertoIvaEncargo)
        Return Ldc

    End Function

End Class
End Namespace
