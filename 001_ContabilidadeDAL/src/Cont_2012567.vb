' Reassigns 2023 personnel-guide POC entries on account 242913 to a sibling 242 account with the
' same entry number. Each entry's folha leads to guias with a non-zero GuiaPessoal on folhas
' started from it. A guia qualifies only if the Pessoal database shows no IRS income type. The
' first sibling account with the same '_D' or '_ND' suffix and the same six characters after '#'
' is then copied onto the entry.
Imports InovarDal
Imports Inovar.PortalBaseModels
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data


Friend Class Cont_2012567
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String

    Public Sub New()
        _LogVersao = "Atualizacao 2012.567"
    End Sub

    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        If Not VerificaExisteTabela("M_LancamentoPOC_2023") Then
            Exit Sub
        End If
        Dim strSql As String = ""

        'os lançamentos de POC associados a uma GUIA na POC têm associada uma guia em M_folhacofreguia
        'ir buscar as folhas de cofre nessas condições
        strSql = "select PK_LancamentoPOC, ContaPOC, NumeroLancamento, FK_FolhaCofre "
        strSql &= "from m_lancamentoPoc_2023 "
        ' FK_FolhaCofre > 0 limits this to entries attached to a folha, which the guia lookup
        ' below depends on.
        strSql &= "where (FK_FolhaCofre > 0 ) and (Contapoc like '242913#%') AND (CodigoTipoLancamento = 'FCGUIASPES')"

        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
        For Each dr As DataRow In dt.Rows
            Dim PK_LancamentoPOC As Integer = dr.Try("PK_LancamentoPOC", 0)
            Dim ContaOriginal As String = dr.Try("ContaPOC", "")
            Dim NumeroLancamento As Integer = dr.Try("NumeroLancamento", 0)
            Dim FK_FolhaCofre242913 As Integer = dr.Try("FK_FolhaCofre", 0)
            ' Folhas are matched by FK_FolhaCofreInicial, so guias on folhas derived from this
            ' entry's folha are included.
            strSql = "SELECT distinct fk_guia from m_folhacofreguia where (fk_folhacofre in (select PK_FolhaCofre from M_FolhaCofre where FK_FolhaCofreInicial = " & FK_FolhaCofre242913 & ")) and (GuiaPessoal <> 0)"
            Dim dt2 As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
            For Each dr2 As DataRow In dt2.Rows
                ' Any exception in this block is swallowed, for example a sibling without '#'
                ' putting index 1 out of range. The rest of that guia is skipped and the loop
                ' moves to the next one.
                Try
                    ' GuiasVencimentos lives in the Pessoal database, so each guia is checked with
                    ' its own query instead of a join. Both NULL and empty tiporendimentoIRS
                    ' qualify.
                    strSql = "SELECT PK_GuiaVencimento FROM GuiasVencimentos where PK_GuiaVencimento = " & dr2.Try("fk_guia", 0) & "  and (ISNULL(tiporendimentoIRS,'') = '') "
                    Dim dt3 As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, strSql, SQL.EmptyParam)
                    If dt3.Rows.Count > 0 Then
                        strSql = "select ContaPOC "
                        strSql &= "from m_lancamentoPoc_2023 "
                        ' Siblings share NumeroLancamento and type and start with 242 but not
                        ' 242913, so the entry is never matched to itself.
                        strSql &= "where (NumeroLancamento = " & NumeroLancamento & ") and (Contapoc like '242%') AND (CodigoTipoLancamento = 'FCGUIASPES') and (Contapoc NOT like '242913#%') "
                        Dim dt5 As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
                        For Each dr5 As DataRow In dt5.Rows
                            Dim ContaPOC2 As String = dr5.Try("ContaPOC", "")
                            Dim ListaCampos() As String = Split(ContaOriginal, "#")
                            Dim ListaCampos2() As String = Split(ContaPOC2, "#")
                            ' An account ending in '_ND' does not end with '_D', so the two
                            ' branches never overlap. Example: '242913#ABCDEF9_D' and
                            ' '24211#ABCDEF1_D' match on 'ABCDEF'. Left returns the whole segment
                            ' when it is shorter than six characters.
                            If ContaOriginal.EndsWith("_D") AndAlso ContaPOC2.EndsWith("_D") AndAlso
                                Left(ListaCampos(1), 6) = Left(ListaCampos2(1), 6) Then
                                strSql = "UPDATE M_LancamentoPOC_2023 SET ContaPOC = '" & Replace(ContaPOC2, "'", "''") & "', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (PK_LancamentoPOC = " & PK_LancamentoPOC & ")"
                                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
                                ' Exit For leaves only the sibling loop. Later guias still run and
                                ' can write again, comparing against ContaOriginal as it was read
                                ' before any update.
                                Exit For
                            ElseIf ContaOriginal.EndsWith("_ND") AndAlso ContaPOC2.EndsWith("_ND") AndAlso
                                Left(ListaCampos(1), 6) = Left(ListaCampos2(1), 6) Then
                                strSql = "UPDATE M_LancamentoPOC_2023 SET ContaPOC = '" & Replace(ContaPOC2, "'", "''") & "', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (PK_LancamentoPOC = " & PK_LancamentoPOC & ")"
                                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
                                Exit For
                            End If
                        Next
                    End If
                Catch ex As Exception
                End Try
            Next

        Next

    End Sub

    Public Overrides Function Version() As String
        Return "2012.567"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Dim date_temp As New Date(2023, 4, 20, 11, 15, 0)
            Return date_temp
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
