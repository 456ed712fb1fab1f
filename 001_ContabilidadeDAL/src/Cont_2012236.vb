' Rewrites the classification part of accounting entry codes to match FF values read from
' InovarAse, then rounds some fixed-asset entries and reactivates three accounts. It first checks
' that SASE-linked encargos exist for the hard-coded school and year. It then loads the InovarAse
' encargos whose FF ends in 019 and walks the non-annulled Contabilidade entries on accounts
' starting with 25 that point to an encargo or a cofre sheet. Run hands control to the inherited
' MotherRun, and every UPDATE stamps ModifiedBy with _LogVersao.
Imports Inovar.MIP
Imports InovarDal
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.General
Imports i9.Services.ExtensionMethods
Imports ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers

Class Cont_2012236 : Inherits AtualizacaoHelper : Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.236"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        'Verificar se este update deve seguir para a fase 2.
        'Verificar se já encerramos o ano de 2017.
        Dim consulta As String = "SELECT COUNT(PK_Encargo) AS Total FROM M_Encargo WHERE (FK_Escola = 1) AND (AnoEconomico = 2017) AND (FK_EncargoSASE > 0)"
        Dim dt As DataTable = SQL.Q(Contabilidade, consulta, SQL.EmptyParam)

        ' With no result row or a zero total the whole update stops here, so the account rewrite,
        ' the rounding and the account reactivation are all skipped.
        If dt.Rows.Count > 0 Then
            If DataRows.Try(dt.Rows(0), "Total", 0) = 0 Then
                Exit Sub
            End If
        Else
            Exit Sub
        End If

        'Verificar a FF com final 019 no inovarase.
        consulta = "SELECT PK_Encargo, FF, FK_FolhaCofreMovimento FROM M_Encargo WHERE (AnoEconomico = 2017) AND (RIGHT(FF, 3) = '019')"
        ' This table comes from InovarAse, not Contabilidade, and below it is only searched in
        ' memory, once per entry.
        Dim dtProfessores As DataTable = SQL.Q(InovarAse, consulta, SQL.EmptyParam)

        'Encontrar todos os lançamentos da contabilidade que possuam um FK_EncargoSASE, diferente de zero.
        'ou um FK_FolhaCofreSASE <> ''

        consulta = "SELECT M_LancamentoPOC.PK_LancamentoPOC, M_LancamentoPOC.ContaPOC, M_LancamentoPOC.FK_EncargoSASE, M_LancamentoPOC.FK_FolhaCofreSASE "
        ' The self-join finds any entry that annuls this one. Requiring NULL on both sides keeps
        ' only entries that neither annul another entry nor have been annulled.
        consulta &= "FROM M_LancamentoPOC " & _
               " LEFT OUTER JOIN M_LancamentoPOC La ON La.AnulacaoDePK_LancamentoPOC = M_LancamentoPOC.PK_LancamentoPOC "
        ' In LIKE, _ matches any single character, so this excludes codes containing 019 followed
        ' by at least one more character.
        consulta &= "WHERE ((M_LancamentoPOC.FK_EncargoSASE <> 0) OR (M_LancamentoPOC.FK_FolhaCofreSASE <> 0)) and " & _
               "(LEFT(M_LancamentoPOC.ContaPOC,2)='25') and (M_LancamentoPOC.ContaPOC not like '%019_%') " & _
               "and (M_LancamentoPOC.Anoeconomico = 2017) and (M_LancamentoPOC.Codigotipolancamento in ('RDFAUT','FCPRDF')) " & _
               "AND (M_LancamentoPOC.AnulacaoDePK_LancamentoPOC IS NULL) AND (La.AnulacaoDePK_LancamentoPOC  IS NULL) "

        Dim dtLancamentos As DataTable = SQL.Q(Contabilidade, consulta, SQL.EmptyParam)

        For Each dRow As DataRow In dtLancamentos.Rows
            Dim pkLancamento As Integer = DataRows.Try(dRow, "PK_LancamentoPOC", 0)
            Dim fkEncargoSASE As Integer = DataRows.Try(dRow, "FK_EncargoSASE", 0)
            Dim fkFolhaCofre As Integer = DataRows.Try(dRow, "FK_FolhaCofreSASE", 0)
            Dim contaPOC As String = DataRows.Try(dRow, "ContaPOC", "")
            'Note que tem o # antes da classificação
            'Note que a conta que temos que mexer começa com 25
            'Note que a conta que temos que mexer não é já uma 019 (e nunca vai ser)
            Dim dadosConta() As String = Split(contaPOC, "#")

            ' Example: 25#123_4_5 splits into 25 and 123_4_5, then into 123, 4 and 5, so
            ' classificacaoLanc is 123. Codes without # or with fewer than three _ parts are left
            ' untouched.
            If dadosConta.Count > 1 Then
                'Continua
                Dim dadosClass = Split(dadosConta(1), "_")
                If dadosClass.Count < 3 Then
                    Continue For
                End If
                Dim classificacaoLanc As String = dadosClass(0)

                ' An entry linked to both an encargo and a cofre sheet is matched only by encargo.
                ' If that encargo is missing from dtProfessores, the entry is skipped without
                ' trying the sheet.
                If fkEncargoSASE > 0 Then
                    ' DataTable.Select returns an empty array when nothing matches; only the first
                    ' match's FF is used.
                    Dim encargoSASE() As DataRow = dtProfessores.Select("PK_Encargo = " & "" & fkEncargoSASE)

                    If encargoSASE Is Nothing OrElse encargoSASE.Count = 0 Then
                        Continue For
                    End If

                    Dim classificacaoEncargo As String = DataRows.Try(Of String)(encargoSASE(0), "FF", "")
                    'Alterar...
                    If classificacaoLanc <> classificacaoEncargo Then
                        'podemos alterar...
                        If classificacaoEncargo.EndsWith("019") AndAlso classificacaoLanc.Length = 3 Then
                            ' Example: with FF 456019, 25#123_4_5 becomes 25#456019_4_5. The # and
                            ' the trailing _ limit the replacement to the classification segment,
                            ' and the Length = 3 test leaves longer classifications alone.
                            Dim contaAlterada As String = contaPOC.Replace("#" & classificacaoLanc & "_", "#" & classificacaoEncargo & "_")
                            ' Quotes in the new code are doubled so the string literal stays well
                            ' formed; the key is an Integer and needs no quoting.
                            consulta = "UPDATE M_LancamentoPOC SET ContaPOC = '" & contaAlterada.Replace("'", "''") & "', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_LancamentoPOC = " & pkLancamento & "); "
                            SQL.X(Contabilidade, consulta, SQL.EmptyParam)
                        End If
                    End If
                ElseIf fkFolhaCofre > 0 Then
                    ' Same steps as the encargo branch, but the match is on FK_FolhaCofreMovimento
                    ' instead of PK_Encargo.
                    Dim folhaCofre() As DataRow = dtProfessores.Select("FK_FolhaCofreMovimento = " & "" & fkFolhaCofre)

                    If folhaCofre Is Nothing OrElse folhaCofre.Count = 0 Then
                        Continue For
                    End If

                    Dim classificacaoFolha As String = DataRows.Try(Of String)(folhaCofre(0), "FF", "")

                    If classificacaoLanc <> classificacaoFolha Then
                        'podemos alterar...
                        If classificacaoFolha.EndsWith("019") AndAlso classificacaoLanc.Length = 3 Then
                            Dim contaAlterada As String = contaPOC.Replace("#" & classificacaoLanc & "_", "#" & classificacaoFolha & "_")
                            consulta = "UPDATE M_LancamentoPOC SET ContaPOC = '" & contaAlterada.Replace("'", "''") & "', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_LancamentoPOC = " & pkLancamento & "); "
                            SQL.X(Contabilidade, consulta, SQL.EmptyParam)
                        End If
                    End If
                End If

            Else
                Continue For
            End If

        Next

        CorrigeArredondamentos()

        'A função Corrige arredondamentos não está a pegar todos os lançamentos de saldos iniciais do movimento de imobilizado.
        consulta = "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (CodigoConta IN ('0237110631', '0267110631', '0277110631')) "
        SQL.X(Contabilidade, consulta, SQL.EmptyParam)

    End Sub

    ''' <summary>
    ''' Rounds debit and credit to two decimals on the earlier year's opening-balance IMOBILIZADO
    ''' entries, using the same annulment filter as ChildRun. A second run changes only ModifiedOn
    ''' and ModifiedBy.
    ''' </summary>
    Private Sub CorrigeArredondamentos()
        Dim consulta As String = "UPDATE M_LancamentoPOC set M_LancamentoPOC.ValorDebito=ROUND(M_LancamentoPOC.ValorDebito,2), "
        consulta &= "M_LancamentoPOC.ValorCredito=ROUND(M_LancamentoPOC.ValorCredito,2), "
        consulta &= "M_LancamentoPOC.ModifiedOn = GETDATE(), M_LancamentoPOC.ModifiedBy = '" & _LogVersao & "' "
        consulta &= "FROM M_LancamentoPOC LEFT OUTER JOIN M_LancamentoPOC La "
        consulta &= "ON La.AnulacaoDePK_LancamentoPOC=M_LancamentoPOC.PK_LancamentoPOC "
        consulta &= "WHERE M_LancamentoPOC.fk_saldosiniciais>0 AND M_LancamentoPOC.CodigoTipoLancamento='IMOBILIZADO' "
        consulta &= "AND M_LancamentoPOC.AnulacaoDePK_LancamentoPOC IS NULL AND La.AnulacaoDePK_LancamentoPOC IS NULL "
        consulta &= "AND M_LancamentoPOC.AnoEconomico=2016"

        SQL.X(Contabilidade, consulta, SQL.EmptyParam)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.236"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 4, 26, 10, 20, 0)
        End Get
    End Property

    ''' <summary>
    ''' Required by IUpdateBD; it goes through the inherited MotherRun rather than calling ChildRun
    ''' directly.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
