' Rewrites ContaPOC on FSE-document entries of one hardcoded year in the Contabilidade connection.
' ChildRun runs two independent passes. Each pass reads the distinct matching codes, maps each
' code by its leading digits to a fixed replacement, and issues a parameterised UPDATE for that
' one code. The replacements contain '#', which both filters exclude, so a rerun finds nothing
' already converted. Run delegates to the inherited MotherRun.
Imports InovarDal
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Class Cont_2012104 : Inherits AtualizacaoHelper : Implements IUpdateBD

 Public Overrides Sub ChildRun(pkEscola As Integer)

  Dim sel$

  'Looping 1: para detetar os lacamentos com FF 01 que tenham contas que terminem em "01.02.04" para substituir para "01.02.04A"
  sel = "SELECT DISTINCT ContaPOC "
  sel &= "FROM M_LancamentoPOC "
  sel &= "WHERE (YEAR(DataLancamento) = 2015) AND (DescricaoLancamento LIKE 'Documento FSE%') AND (ContaPOC NOT LIKE '%#%') AND (RIGHT(ContaPOC, 8) = '01.02.04')"
  ' The filter keeps codes without '#' whose last eight characters are 01.02.04. Because of
  ' DISTINCT, each affected code is updated once however many entries carry it.
  Dim dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sel, SQL.EmptyParam)
  For Each dr As DataRow In dt.Rows
   Dim ContaPOCBase = dr.Try(Of String)("ContaPOC", "")
   Dim _ContaPOCCalcular = ""

   ' Select Case True takes the first case whose test is True. For example, a base of
   ' 026.x.01.02.04 matches the second case. A code starting 024. falls into the empty Case Else,
   ' so the replacement stays blank and its entries are left unchanged.
   Select Case True
    Case ContaPOCBase.StartsWith("023.")
     _ContaPOCCalcular = "023.2213133#242_192_01.02.04"
    Case ContaPOCBase.StartsWith("026.")
     _ContaPOCCalcular = "026.2213133#242_192_01.02.04"
    Case ContaPOCBase.StartsWith("027.")
     _ContaPOCCalcular = "027.2213133#242_192_01.02.04"
    Case Else

   End Select
   If _ContaPOCCalcular <> "" Then
    ' The UPDATE repeats the SELECT filter and adds ContaPOC = @ContaPOCBase, so only entries from
    ' that same set with exactly this code change. All codes sharing a prefix receive the same
    ' replacement.
    sel = "UPDATE M_LancamentoPOC SET ContaPOC = @ContaPOCCalcular " &
          "WHERE (YEAR(DataLancamento) = 2015) AND (DescricaoLancamento LIKE 'Documento FSE%') AND (ContaPOC NOT LIKE '%#%') AND (RIGHT(ContaPOC, 8) = '01.02.04') AND (ContaPOC = @ContaPOCBase)"

    SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sel, SQL.Parameter("ContaPOCCalcular", _ContaPOCCalcular), SQL.Parameter("ContaPOCBase", ContaPOCBase))
   End If

  Next


  'Looping 2: para detetar os lacamentos com FF 02.02 que tenham contas que terminem em "02.02.10B" para substituir para "02.02.10"
  sel = "SELECT DISTINCT ContaPOC "
  sel &= "FROM M_LancamentoPOC "
  ' The second pass works the same way on codes ending in the nine characters 02.02.10B. Its
  ' replacements keep that suffix but gain '#', so they drop out of later reads.
  sel &= "WHERE (YEAR(DataLancamento) = 2015) AND (DescricaoLancamento LIKE 'Documento FSE%') AND (ContaPOC NOT LIKE '%#%') AND (RIGHT(ContaPOC, 9) = '02.02.10B')"
  dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sel, SQL.EmptyParam)
  For Each dr As DataRow In dt.Rows
   Dim ContaPOCBase = dr.Try(Of String)("ContaPOC", "")
   Dim _ContaPOCCalcular = ""

   Select Case True
    Case ContaPOCBase.StartsWith("023.")
     _ContaPOCCalcular = "023.2210233#242_192_02.02.10B"
    Case ContaPOCBase.StartsWith("026.")
     _ContaPOCCalcular = "026.2210233#242_192_02.02.10B"
    Case ContaPOCBase.StartsWith("027.")
     _ContaPOCCalcular = "027.2210233#242_192_02.02.10B"
    Case Else

   End Select
   If _ContaPOCCalcular <> "" Then
    sel = "UPDATE M_LancamentoPOC SET ContaPOC = @ContaPOCCalcular " &
          "WHERE (YEAR(DataLancamento) = 2015) AND (DescricaoLancamento LIKE 'Documento FSE%') AND (ContaPOC NOT LIKE '%#%') AND (RIGHT(ContaPOC, 9) = '02.02.10B') AND (ContaPOC = @ContaPOCBase)"

    SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sel, SQL.Parameter("ContaPOCCalcular", _ContaPOCCalcular), SQL.Parameter("ContaPOCBase", ContaPOCBase))
   End If
  Next

 End Sub

 Public Overrides Function Version() As String
  Return "2012.104"
 End Function

 Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
  Get
   Return New Date(2015, 11, 16, 18, 20, 0)
  End Get
 End Property

 Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
  MotherRun(pkEscola)
 End Sub


End Class
