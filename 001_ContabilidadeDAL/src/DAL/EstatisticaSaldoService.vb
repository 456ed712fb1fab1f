' Computes revenue, expenditure, balance and amount-to-pay statistics for one year of a school's
' C022 map, in four views: overall totals, totals per FF code, totals per FF and rubric, and
' available balance per rubric. GetDiscriminacaoSaldos loads and reshapes the map into _DictSaldo,
' and GetFF derives the FF list from it into _DictFF, so every public method calls them in that
' order before reading either cache. Both caches are keyed on the year alone, so a later call with
' the same year but another school or UsaInovarASE value reuses the data already held.
Imports System.Runtime.CompilerServices
Imports System.Web.ApplicationServices
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.ImpressoesService
Imports ContabilidadeDAL.RubricasService
Imports ContabilidadeDAL.SubSonicHelper
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Public Class EstatisticaSaldoService

  ''' <summary>
  ''' Year paired with the processed C022 map; Nothing until the first load, then replaced only when
  ''' a different year is requested.
  ''' </summary>
  Private _DictSaldo As Tuple(Of Integer, DTOdescriminacaoSaldos) = Nothing
  ''' <summary>
  ''' Year paired with the sorted, distinct FF codes taken from _DictSaldo, so it must be rebuilt
  ''' after _DictSaldo.
  ''' </summary>
  Private _DictFF As Tuple(Of Integer, List(Of String)) = Nothing

  ''' <summary>
  ''' Loads the C022 map for the year, rewrites each line's Rubrica from the rubric table and drops
  ''' every line whose code contains "D0"; the result is cached, so repeated calls for the same year
  ''' skip the report and the query.
  ''' </summary>
  Private Sub GetDiscriminacaoSaldos(Ano As Integer, IDEscola As Integer, UsaInovarASE As Boolean)
    If _DictSaldo IsNot Nothing AndAlso _DictSaldo.Item1 = Ano Then
      Exit Sub
    End If

    Dim MapaC022 As DTOdescriminacaoSaldos = New ImpressoesService().ImprimirMapaC022(IDEscola, Ano, UsaInovarASE, True)
    ' Builds one row per rubric key with its three code parts joined by dots into column X, for
    ' example "02" + "01" + "D0" giving "02.01.D0".
    Dim SQL As String = "SELECT " & D_RubricasContabilidade.PK_RubricasContabilidadeColumn.QualifiedName & ", " & D_RubricasContabilidade.RubricaColumn.QualifiedName & " + '.' + " & D_RubricasContabilidade.RubricaAlineaColumn.QualifiedName & " + '.' + " & D_RubricasContabilidade.SubAlineaColumn.QualifiedName & " AS X "
    SQL += "FROM " & Tables.D_RubricasContabilidade & " "
    ' Keyed by primary key; a line whose Fk_Rubrica is missing here keeps its original Rubrica and
    ' is never tested for "D0" or removed.
    Dim Dict As Dictionary(Of Integer, String) = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.EmptyParam).ToDictionary(Of Integer, String)("PK_RubricasContabilidade", "X")
    Dim LinhasComD0 As New List(Of DTOdescriminacaoSaldosDetalhes)
    For Each Linha As DTOdescriminacaoSaldosDetalhes In MapaC022.LinhasRubricas
      Dim IDRubrica As Integer = Linha.Fk_Rubrica
      If Dict.ContainsKey(IDRubrica) Then
        Dim Rubrica As String = Dict(IDRubrica)

        ' Only a code ending in ".D0.D0" is rewritten, so "02.D0.D0" becomes "02.D0.00"; it still
        ' contains "D0" and is still removed below.
        If Rubrica.EndsWith(".D0.D0") Then
          Rubrica = Replace(Rubrica, ".D0.D0", ".D0.00")
        End If

        If Rubrica = "11.02.00.00.00" Then Rubrica = "11.02.00.C0.00"

        Linha.Rubrica = Rubrica

        ' Lines are only collected here, because removing items from a List while a For Each runs
        ' over it throws InvalidOperationException.
        If Rubrica.Contains("D0") Then
          LinhasComD0.Add(Linha)
        End If
      End If
    Next

    If LinhasComD0.Count > 0 Then
      For Each Linha As DTOdescriminacaoSaldosDetalhes In LinhasComD0
        MapaC022.LinhasRubricas.Remove(Linha)
      Next
    End If

    ' The map object itself now holds the rewritten and filtered lines, and later methods read it
    ' through this cache.
    _DictSaldo = Tuple.Create(Ano, MapaC022)
  End Sub

  ''' <summary>
  ''' Reads _DictSaldo.Item2, so GetDiscriminacaoSaldos must have run first, or this throws
  ''' NullReferenceException.
  ''' </summary>
  Private Sub GetFF(Ano As Integer)
    If _DictFF IsNot Nothing AndAlso _DictFF.Item1 = Ano Then
      Exit Sub
    End If

    '-- Calcular a lista de FF a apresentar
    Dim LstFF As New List(Of String)
    ' Only lines with a nonzero revenue, expenditure or balance contribute an FF code.
    Dim FFs As List(Of DTOdescriminacaoSaldosDetalhes) = _DictSaldo.Item2.LinhasRubricas.FindAll(Function(x) x.Receitas <> 0 OrElse x.Despesas <> 0 OrElse x.Saldo <> 0)
    ' Codes are ordered as strings and each is kept once, so the FF lists follow this sorted
    ' order.
    FFs = FFs.OrderBy(Function(x) x.FF).ToList
    For Each Linha As DTOdescriminacaoSaldosDetalhes In FFs
      Dim FF As String = Linha.FF
      If Not LstFF.Contains(FF) Then
        LstFF.Add(FF)
      End If
    Next

    ' With no qualifying line the list holds one empty code, so the FF loops still run once;
    ' Get_FF and the Total row of Get_Disponivel skip that empty code.
    If LstFF.Count = 0 Then LstFF.Add("")

    _DictFF = Tuple.Create(Ano, LstFF)
  End Sub

  ''' <summary>
  ''' Sums every remaining line of the cached map and rounds each total to two decimals; it never
  ''' needs the FF list.
  ''' </summary>
  Public Function Get_Geral(Ano As Integer, IDEscola As Integer, UsaInovarASE As Boolean) As Dictionary(Of String, Double)
    Dim Dict As New Dictionary(Of String, Double)
    Dim TotalReceita As Double = 0
    Dim TotalDespesa As Double = 0
    Dim TotalSaldo As Double = 0

    GetDiscriminacaoSaldos(Ano, IDEscola, UsaInovarASE)

    For Each Linha As DTOdescriminacaoSaldosDetalhes In _DictSaldo.Item2.LinhasRubricas
      TotalReceita += Linha.Receitas
      TotalDespesa += Linha.Despesas
      TotalSaldo += Linha.Saldo
    Next


    Dict.Add("Receita", UtilService.Arredonda(TotalReceita, 2))
    Dict.Add("Despesa", UtilService.Arredonda(TotalDespesa, 2))
    Dict.Add("Saldo", UtilService.Arredonda(TotalSaldo, 2))

    Return Dict
  End Function

  ''' <summary>
  ''' Returns measure name, then FF code, then rounded total; unlike the other views it also totals
  ''' PorPagar under "Por Pagar".
  ''' </summary>
  Public Function Get_FF(Ano As Integer, IDEscola As Integer, UsaInovarASE As Boolean) As Dictionary(Of String, Dictionary(Of String, Double))
    Dim Dict As New Dictionary(Of String, Dictionary(Of String, Double))
    GetDiscriminacaoSaldos(Ano, IDEscola, UsaInovarASE)
    GetFF(Ano)

    '-- Fazer o calculo


    Dim Receita As New Dictionary(Of String, Double)
    Dim Despesa As New Dictionary(Of String, Double)
    Dim Saldo As New Dictionary(Of String, Double)
    Dim PorPagar As New Dictionary(Of String, Double)

    For Each FF As String In _DictFF.Item2
      Dim TotalReceita As Double = 0
      Dim TotalDespesa As Double = 0
      Dim TotalSaldo As Double = 0
      Dim TotalPorPagar As Double = 0

      Dim NomeRubrica As String = FF
      ' Skips the empty placeholder code, so with no real FF the four inner dictionaries stay
      ' empty.
      If FF <> "" Then
        Dim Lista As List(Of DTOdescriminacaoSaldosDetalhes) = _DictSaldo.Item2.LinhasRubricas.FindAll(Function(x) x.FF = FF)
        For Each Linha As DTOdescriminacaoSaldosDetalhes In Lista
          TotalReceita += Linha.Receitas
          TotalDespesa += Linha.Despesas
          TotalSaldo += Linha.Saldo
          TotalPorPagar += Linha.PorPagar
        Next
        Receita.Add(FF, UtilService.Arredonda(TotalReceita, 2))
        Despesa.Add(FF, UtilService.Arredonda(TotalDespesa, 2))
        Saldo.Add(FF, UtilService.Arredonda(TotalSaldo, 2))
        PorPagar.Add(FF, UtilService.Arredonda(TotalPorPagar, 2))
      End If
    Next

    Dict.Add("Receita", Receita)
    Dict.Add("Despesa", Despesa)
    Dict.Add("Saldo", Saldo)
    Dict.Add("Por Pagar", PorPagar)

    Return Dict
  End Function

  ''' <summary>
  ''' Returns one entry per FF and rubric pair that has any nonzero amount, keyed as FF &amp; " - "
  ''' &amp; Rubrica, for example "A" and "02.01.00" giving "A - 02.01.00".
  ''' </summary>
  Public Function Get_Rubrica(Ano As Integer, IDEscola As Integer, UsaInovarASE As Boolean) As Dictionary(Of String, Dictionary(Of String, Double))
    Dim Dict As New Dictionary(Of String, Dictionary(Of String, Double))

    GetDiscriminacaoSaldos(Ano, IDEscola, UsaInovarASE)
    GetFF(Ano)

    '-- Lista de Rubricas
    Dim Lst As List(Of DTOdescriminacaoSaldosDetalhes) = _DictSaldo.Item2.LinhasRubricas
    ' Rubric codes come from every line, including all-zero ones; those combinations are dropped
    ' by the zero test below.
    Dim LstRubricas As List(Of String) = Lst.Select(Function(x) x.Rubrica).Distinct.ToList

    For Each FF As String In _DictFF.Item2
      For Each Rubrica As String In LstRubricas
        Dim Receita As Double = 0
        Dim Despesa As Double = 0
        Dim Saldo As Double = 0
        Dim SaldoDict As New Dictionary(Of String, Double)

        ' Each pair rescans the whole line list, so cost grows with FF count times rubric count
        ' times lines.
        Dim LstFiltrada As List(Of DTOdescriminacaoSaldosDetalhes) = _DictSaldo.Item2.LinhasRubricas.FindAll(Function(x) x.FF = FF AndAlso x.Rubrica = Rubrica)
        For Each Linha As DTOdescriminacaoSaldosDetalhes In LstFiltrada
          Receita += Linha.Receitas
          Despesa += Linha.Despesas
          Saldo += Linha.Saldo
        Next

        ' Compares the unrounded sums, so a tiny nonzero total still produces an entry that rounds
        ' to 0.
        If Receita = 0 AndAlso Despesa = 0 AndAlso Saldo = 0 Then
          Continue For
        End If

        SaldoDict.Add("Receita", UtilService.Arredonda(Receita, 2))
        SaldoDict.Add("Despesa", UtilService.Arredonda(Despesa, 2))
        SaldoDict.Add("Saldo", UtilService.Arredonda(Saldo, 2))

        Dim Chave As String = FF & " - " & Rubrica
        Dict.Add(Chave, SaldoDict)
      Next
    Next

    Return Dict
  End Function

  ''' <summary>
  ''' Returns rubric, then FF code, then rounded balance, plus a "Total" row holding each FF's
  ''' balance over all lines.
  ''' </summary>
  Public Function Get_Disponivel(Ano As Integer, IDEscola As Integer, UsaInovarASE As Boolean) As Dictionary(Of String, Dictionary(Of String, Double))
    Dim Dict As New Dictionary(Of String, Dictionary(Of String, Double))

    GetDiscriminacaoSaldos(Ano, IDEscola, UsaInovarASE)
    GetFF(Ano)

    '-- Lista de Rubricas
    Dim Lst As List(Of DTOdescriminacaoSaldosDetalhes) = _DictSaldo.Item2.LinhasRubricas
    Dim LstRubricas As List(Of String) = Lst.Select(Function(x) x.Rubrica).Distinct.ToList

    For Each Rubrica As String In LstRubricas
      Dim DictFF As New Dictionary(Of String, Double)

      For Each FF As String In _DictFF.Item2
        Dim Saldo As Double = 0

        Dim LstFiltrada As List(Of DTOdescriminacaoSaldosDetalhes) = _DictSaldo.Item2.LinhasRubricas.FindAll(Function(x) x.FF = FF AndAlso x.Rubrica = Rubrica)
        For Each Linha As DTOdescriminacaoSaldosDetalhes In LstFiltrada
          Saldo += Linha.Saldo
        Next

        ' The balance is rounded before the zero test below, so a rubric whose balances all round
        ' to 0.00 is left out.
        DictFF.Add(FF, UtilService.Arredonda(Saldo, 2))
      Next

      Dim Lst1 As List(Of Double) = DictFF.Values.ToList
      If Not Lst1.Exists(Function(x) x <> 0) Then
        Continue For
      End If

      '-- Adiciono o DictFF
      Dict.Add(Rubrica, DictFF)
    Next

    '-- Fazer a fórmula Total
    Dim FormFF As New Dictionary(Of String, Double)
    ' Totals are taken from all lines of each FF, so they also include rubrics dropped above for
    ' having only zero balances.
    For Each FF As String In _DictFF.Item2
      Dim Total As Double = 0

      If FF <> "" Then
        Dim LstFiltrada As List(Of DTOdescriminacaoSaldosDetalhes) = _DictSaldo.Item2.LinhasRubricas.FindAll(Function(x) x.FF = FF)
        For Each Linha As DTOdescriminacaoSaldosDetalhes In LstFiltrada
          Total += Linha.Saldo
        Next
        FormFF.Add(FF, UtilService.Arredonda(Total, 2))

      End If
    Next
    Dict.Add("Total", FormFF)

    Return Dict
  End Function

  ''' <summary>
  ''' Compares the cached year's totals with those of the two preceding years; the earlier maps are
  ''' fetched on every call with the last argument False and are not cached.
  ''' </summary>
  Public Function Get_Analogo(Ano As Integer, IDEscola As Integer, UsaInovarASE As Boolean) As Dictionary(Of String, Dictionary(Of String, Double))
    Dim Dict As New Dictionary(Of String, Dictionary(Of String, Double))
    Dim TotalReceita As Double = 0
    Dim TotalDespesa As Double = 0
    Dim TotalSaldo As Double = 0

    Dim TotalReceita1 As Double = 0
    Dim TotalDespesa1 As Double = 0
    Dim TotalSaldo1 As Double = 0

    Dim TotalReceita2 As Double = 0
    Dim TotalDespesa2 As Double = 0
    Dim TotalSaldo2 As Double = 0

    Dim ImpService As New ImpressoesService


    GetDiscriminacaoSaldos(Ano, IDEscola, UsaInovarASE)

    '-- Obter os Anos Anteriores
    Dim AnoAnterior1 As DTOdescriminacaoSaldos = ImpService.ImprimirMapaC022(IDEscola, Ano - 1, UsaInovarASE, False)
    Dim AnoAnterior2 As DTOdescriminacaoSaldos = ImpService.ImprimirMapaC022(IDEscola, Ano - 2, UsaInovarASE, False)

    ' The current year's lines were already filtered of "D0" codes when the cache was built, so no
    ' test is needed here.
    For Each Linha As DTOdescriminacaoSaldosDetalhes In _DictSaldo.Item2.LinhasRubricas
      TotalReceita += Linha.Receitas
      TotalDespesa += Linha.Despesas
      TotalSaldo += Linha.Saldo
    Next

    For Each Linha As DTOdescriminacaoSaldosDetalhes In AnoAnterior1.LinhasRubricas
      ' Earlier years' lines keep the Rubrica returned by ImprimirMapaC022, without the
      ' rubric-table rewrite, and are filtered here instead.
      If Linha.Rubrica.Contains("D0") Then
        Continue For
      End If
      TotalReceita1 += Linha.Receitas
      TotalDespesa1 += Linha.Despesas
      TotalSaldo1 += Linha.Saldo
    Next

    For Each Linha As DTOdescriminacaoSaldosDetalhes In AnoAnterior2.LinhasRubricas
      If Linha.Rubrica.Contains("D0") Then
        Continue For
      End If
      TotalReceita2 += Linha.Receitas
      TotalDespesa2 += Linha.Despesas
      TotalSaldo2 += Linha.Saldo
    Next

    Dim RecDict As New Dictionary(Of String, Double)
    ' The Integer year is converted to a String key, so for Ano 5 the keys are "3", "4" and "5",
    ' added oldest first.
    RecDict.Add(Ano - 2, UtilService.Arredonda(TotalReceita2, 2))
    RecDict.Add(Ano - 1, UtilService.Arredonda(TotalReceita1, 2))
    RecDict.Add(Ano, UtilService.Arredonda(TotalReceita, 2))

    Dim DespDict As New Dictionary(Of String, Double)
    DespDict.Add(Ano - 2, UtilService.Arredonda(TotalDespesa2, 2))
    DespDict.Add(Ano - 1, UtilService.Arredonda(TotalDespesa1, 2))
    DespDict.Add(Ano, UtilService.Arredonda(TotalDespesa, 2))

    Dim SalDict As New Dictionary(Of String, Double)
    SalDict.Add(Ano - 2, UtilService.Arredonda(TotalSaldo2, 2))
    SalDict.Add(Ano - 1, UtilService.Arredonda(TotalSaldo1, 2))
    SalDict.Add(Ano, UtilService.Arredonda(TotalSaldo, 2))

    Dict.Add("Receita", RecDict)
    Dict.Add("Despesa", DespDict)
    Dict.Add("Saldo", SalDict)

    Return Dict
  End Function
End Class
End Namespace
