' Repairs 2017 entries in M_LancamentoPOC by copying the text after '#' in one entry's ContaPOC
' onto related entries of the same encargo. ChildRun runs three passes in a fixed order:
' RDF/RDFLIBERTMONT, then RDFAUT, then the FK_EncargoSASE variant. Each pass loads a source table
' and a candidate table, then builds a list of UPDATE statements for each source row. Each pass
' issues its own queries after the previous pass's batches were sent.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Class Cont_2012282
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.282"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        Call TrataRDF()
        Call TrataRDFAUT()
        Call TrataRDFSASE()

    End Sub

    ''' <summary>
    ''' Sources are 2017 entries with an encargo and a ContaPOC starting with '026'. For a source
    ''' numbered N, the RDF numbered N+1 (or the nearest RDF above N) receives '#' plus the source
    ''' suffix. The RDFLIBERTMONT numbered N+2 (or that RDF's number plus one) receives the suffix's
    ''' third '_' part.
    ''' </summary>
    Private Sub TrataRDF()

        Dim strSQL As String

        strSQL = "SELECT PK_LancamentoPOC, FK_Encargo, CodigoTipoLancamento, NumeroLancamento, DescricaoLancamento, ContaPOC "
        strSQL &= "FROM M_LancamentoPOC "
        strSQL &= "WHERE (AnoEconomico = 2017) AND (FK_Encargo <> 0) and (LEFT(ContaPOC,3)='026') "
        Dim DT = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)

        strSQL = "SELECT PK_LancamentoPOC, FK_Encargo, CodigoTipoLancamento, NumeroLancamento, DescricaoLancamento, ContaPOC "
        strSQL &= "FROM M_LancamentoPOC "
        strSQL &= "WHERE (AnoEconomico = 2017) AND (FK_Encargo <>0) and (CodigoTipoLancamento IN ('RDF','RDFLIBERTMONT')) "
        ' DTLib is filled once before the loop, so ContaPOC values updated for one source row are
        ' not reflected when a later source row selects from it.
        Dim DTLib = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)

        For Each DRL As DataRow In DT.Rows

            Dim strC As String = DRL.Try("ContaPOC", "")
            ' A ContaPOC containing '#' splits into at least two parts, so strC2(1) always exists.
            ' It holds the text between the first and the second '#'.
            If Not strC.Contains("#") Then Continue For

            Dim intEnc As Integer = DRL.Try("FK_Encargo", 0)
            Dim intNum As Integer = DRL.Try("NumeroLancamento", 0)

            Dim strC2() As String = Strings.Split(strC, "#")
            ' Only strC21(2), the third '_' part of the suffix, is used later, for RDFLIBERTMONT
            ' entries.
            Dim strC21() As String = Strings.Split(strC2(1), "_")

            Dim ListaSQL As New List(Of String) From {}
            Dim blnExisteAssociacaoLIB As Boolean = False
            Dim intNumLib As Integer = intNum + 2

            'só segue este filtro caso exista o RDF com o número intNum+1 
            Dim RRDF() = DTLib.Select("FK_Encargo = " & intEnc & " AND CodigoTipoLancamento = 'RDF' AND NumeroLancamento = " & intNum + 1 & "")
            For Each DRRDF In RRDF
                ' This flag is set for any matching RDF, even one skipped below because it already
                ' has a '#'. An RDF that is already linked therefore also prevents the fallback.
                blnExisteAssociacaoLIB = True

                Dim strC1 As String = DRRDF.Try("ContaPOC", "")

                If strC1.Contains("#") Then Continue For

                Dim strCLib As String = strC1 & "#" & strC2(1)
                Dim intIDLib As Integer = DRRDF.Try("PK_LancamentoPOC", 0)

                ' Single quotes are doubled so the value fits inside the SQL string literal.
                ListaSQL.Add("UPDATE M_LancamentoPOC SET ContaPOC = '" & strCLib.Replace("'", "''") & "' WHERE (PK_LancamentoPOC = " & intIDLib & ")")

            Next

            'se não existir a segunda relação, encontra o primeiro intNum+1 e relaciona com o número seguinte
            If Not blnExisteAssociacaoLIB Then

                ' Fallback: takes the lowest NumeroLancamento of the RDFs numbered above intNum,
                ' then links every RDF with that number.
                Dim dR = DTLib.Select("FK_Encargo = " & intEnc & " AND CodigoTipoLancamento = 'RDF' AND NumeroLancamento > " & intNum & "", "NumeroLancamento ASC")

                ' DataTable.Select returns an empty array when nothing matches. In that case
                ' nothing is linked and intNumLib stays N+2.
                If dR IsNot Nothing AndAlso dR.Count > 0 Then

                    ' The rows are sorted ascending, so dR(0) has the lowest number. For example,
                    ' N=10 with RDFs 13 and 15 gives intMin 13, and every RDF numbered 13 is then
                    ' linked.
                    Dim intMin As Integer = dR(0).Try("NumeroLancamento", 0)

                    Dim dr1 = DTLib.Select("FK_Encargo = " & intEnc & " AND CodigoTipoLancamento = 'RDF' AND NumeroLancamento = " & intMin & "")
                    For Each DRRDF In dr1
                        Dim strC1 As String = DRRDF.Try("ContaPOC", "")

                        If strC1.Contains("#") Then Continue For

                        Dim strCLib As String = strC1 & "#" & strC2(1)
                        Dim intIDLib As Integer = DRRDF.Try("PK_LancamentoPOC", 0)

                        ListaSQL.Add("UPDATE M_LancamentoPOC SET ContaPOC = '" & strCLib.Replace("'", "''") & "' WHERE (PK_LancamentoPOC = " & intIDLib & ")")

                    Next

                    ' With intMin 13, the RDFLIBERTMONT searched for is 14 instead of 12.
                    intNumLib = intMin + 1

                End If


            End If

            'NOVO LIBERTMONT
            For Each DRRDF In DTLib.Select("FK_Encargo = " & intEnc & " AND CodigoTipoLancamento = 'RDFLIBERTMONT' AND NumeroLancamento = " & intNumLib & "")
                Dim strC1 As String = DRRDF.Try("ContaPOC", "")

                ' Only RDFLIBERTMONT entries that already have a '#' are extended, and the part is
                ' appended with '_', not with a new '#'.
                If Not strC1.Contains("#") Then Continue For

                Dim strCLib As String = ""

                Dim strCsubC1() As String = Strings.Split(strC1, "#")
                Dim strCsubC12() As String = Strings.Split(strCsubC1(1), "_")

                If UBound(strCsubC12) > 1 Then Continue For '' Já está certo

                If UBound(strC21) < 2 Then Continue For '' Nao existe mais para inserir

                ' Example: source 'P#A_B_C' gives strC21 {A, B, C}, so target 'R#A_B' becomes
                ' 'R#A_B_C'. A target 'R#A_B_C' has UBound 2 and was already skipped above.
                strCLib = strC1 & "_" & strC21(2)

                Dim intIDLib As Integer = DRRDF.Try("PK_LancamentoPOC", 0)

                ListaSQL.Add("UPDATE M_LancamentoPOC SET ContaPOC = '" & strCLib.Replace("'", "''") & "' WHERE (PK_LancamentoPOC = " & intIDLib & ")")

            Next

            If ListaSQL.Count > 0 Then
                ' All statements for one source row go out in one call, joined by ';'. A source
                ' row that produced no statements makes no call.
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, String.Join(";", ListaSQL), SQL.EmptyParam)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Pairs RDFAUT entries by encargo and equal NumeroLancamento. The source starts with '252' and
    ''' has a '#'; the target starts with anything else. For example, source 7 'P#S' and target 7
    ''' 'Q' give 'Q#S'. There is no number offset and no fallback.
    ''' </summary>
    Private Sub TrataRDFAUT()

        Dim strSQL As String

        strSQL = "SELECT PK_LancamentoPOC, FK_Encargo, CodigoTipoLancamento, NumeroLancamento, DescricaoLancamento, ContaPOC "
        strSQL &= "FROM M_LancamentoPOC "
        strSQL &= "WHERE (AnoEconomico = 2017) AND (FK_Encargo <> 0) and (LEFT(ContaPOC,3)='252') and (CodigoTipoLancamento = 'RDFAUT') "
        Dim DT = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)

        strSQL = "SELECT PK_LancamentoPOC, FK_Encargo, CodigoTipoLancamento, NumeroLancamento, DescricaoLancamento, ContaPOC "
        strSQL &= "FROM M_LancamentoPOC "
        strSQL &= "WHERE (AnoEconomico = 2017) AND (FK_Encargo <>0) and (LEFT(ContaPOC,3) <> '252') and (CodigoTipoLancamento = 'RDFAUT') "
        Dim DTLib = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)

        For Each DRL As DataRow In DT.Rows

            Dim strC As String = DRL.Try("ContaPOC", "")
            If Not strC.Contains("#") Then Continue For

            Dim intEnc As Integer = DRL.Try("FK_Encargo", 0)
            Dim intNum As Integer = DRL.Try("NumeroLancamento", 0)

            Dim strC2() As String = Strings.Split(strC, "#")

            Dim ListaSQL As New List(Of String) From {}

            For Each DRRDF In DTLib.Select("FK_Encargo = " & intEnc & " AND CodigoTipoLancamento = 'RDFAUT' AND NumeroLancamento = " & intNum & "")

                Dim strC1 As String = DRRDF.Try("ContaPOC", "")

                ' Targets that already have a '#' are left unchanged, so running this again
                ' appends no second suffix.
                If strC1.Contains("#") Then Continue For

                Dim strCLib As String = strC1 & "#" & strC2(1)

                Dim intIDLib As Integer = DRRDF.Try("PK_LancamentoPOC", 0)

                ListaSQL.Add("UPDATE M_LancamentoPOC SET ContaPOC = '" & strCLib.Replace("'", "''") & "' WHERE (PK_LancamentoPOC = " & intIDLib & ")")

            Next

            If ListaSQL.Count > 0 Then
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, String.Join(";", ListaSQL), SQL.EmptyParam)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Matches on FK_EncargoSASE. For an RDFRELNEC source starting with '026' and numbered N, the
    ''' RDFLIBERTMONT entries numbered N+3 that already have a '#' receive '_' plus the third part.
    ''' For example, source 20 'P#A_B_C' and target 23 'R#A_B' give 'R#A_B_C'.
    ''' </summary>
    Private Sub TrataRDFSASE()

        Dim strSQL As String

        strSQL = "SELECT PK_LancamentoPOC, FK_EncargoSASE, CodigoTipoLancamento, NumeroLancamento, DescricaoLancamento, ContaPOC "
        strSQL &= "FROM M_LancamentoPOC "
        strSQL &= "WHERE (AnoEconomico = 2017) AND (FK_EncargoSASE <> 0) and (LEFT(ContaPOC,3)='026') and (CodigoTipoLancamento = 'RDFRELNEC') "
        Dim DT = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)

        strSQL = "SELECT PK_LancamentoPOC, FK_EncargoSASE, CodigoTipoLancamento, NumeroLancamento, DescricaoLancamento, ContaPOC "
        strSQL &= "FROM M_LancamentoPOC "
        strSQL &= "WHERE (AnoEconomico = 2017) AND (FK_EncargoSASE <> 0) and (CodigoTipoLancamento = 'RDFLIBERTMONT') "
        Dim DTLib = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)

        For Each DRL As DataRow In DT.Rows

            Dim strC As String = DRL.Try("ContaPOC", "")
            If Not strC.Contains("#") Then Continue For

            Dim intEResp As Integer = DRL.Try("FK_EncargoSASE", 0)
            Dim intNum As Integer = DRL.Try("NumeroLancamento", 0)

            Dim strC2() As String = Strings.Split(strC, "#")
            Dim strCS2() As String = Strings.Split(strC2(1), "_")


            Dim ListaSQL As New List(Of String) From {}

            For Each DRRDF In DTLib.Select("FK_EncargoSASE = " & intEResp & " AND NumeroLancamento = " & intNum + 3 & "")

                Dim strC1 As String = DRRDF.Try("ContaPOC", "")
                If Not strC1.Contains("#") Then Continue For

                ' This test depends only on the source row, so a suffix with fewer than three '_'
                ' parts updates no target.
                If UBound(strCS2) < 2 Then Continue For

                Dim strCLib As String = strC1 & "_" & strCS2(2)
                Dim intIDLib As Integer = DRRDF.Try("PK_LancamentoPOC", 0)
                ListaSQL.Add("UPDATE M_LancamentoPOC SET ContaPOC = '" & strCLib.Replace("'", "''") & "' WHERE (PK_LancamentoPOC = " & intIDLib & ")")

            Next

            If ListaSQL.Count > 0 Then
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, String.Join(";", ListaSQL), SQL.EmptyParam)
            End If
        Next

    End Sub

    Public Overrides Function Version() As String
        Return "2012.282"
    End Function

    ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2017, 11, 15, 9, 10, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Call MotherRun(pkEscola)
    End Sub
End Class
