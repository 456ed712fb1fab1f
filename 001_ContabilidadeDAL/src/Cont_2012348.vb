' Update step 2012.348. For each reversed 2018 receipt of school 1 with a non-positive
' NumeroRecebimento, it compares the account code of every entry starting with 7 against a
' reference: the code on the receipt whose NumeroRecebimento is the negated number. When an
' entry's code, taken before the first #, is shorter than the reference, the entry is logged in
' D_LOG and the short code is replaced by the reference inside ContaPOC. GetConta7RegistoInicial
' supplies the reference code, while ChildRun drives the loops and does the writes.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.SubSonicHelper
Imports ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012348
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.348"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' Obter os PK's dos recebimentos estornados e o respectivo numeroRecebimento:
        Dim cmdText As String = "SELECT PK_ReceitaNaoCobrada, NumeroRecebimento "
        cmdText &= "FROM M_ReceitasNaoCobradas "
        cmdText &= "WHERE (AnoEconomico = 2018) AND (ReceitaEstornada <> 0) AND (FK_Escola = 1) "
        Dim dt As DataTable = SQL.Q(Contabilidade, cmdText, SQL.EmptyParam)

        ' Para cada recebimento, verifica se:
        ' - Ainda existe conta7
        ' - Conta7 diferente de conta7 registo principal

        For Each row As DataRow In dt.Rows
            Dim PkReceitasNaoCobradas As Integer = row.Try("PK_ReceitaNaoCobrada", 0)
            Dim NR As Integer = row.Try("NumeroRecebimento", 0)
            ' Positive receipt numbers are skipped, so only zero or negative NR values go on, for
            ' example -12.
            If NR > 0 Then
                Continue For
            End If

            ' Obtem registo conta7 (mais recente - último registo) para o PK_ReceitasNaoCobradas:
            ' ReceitaEstornada = -1 * nrRecebimento

            Dim cmdText1 As String = "SELECT PK_LancamentoPOC, ContaPOC "
            cmdText1 &= "FROM M_LancamentoPOC "
            cmdText1 &= "WHERE (AnoEconomico = 2018) AND (LEFT(ContaPOC, 1) = '7') AND (FK_ReceitaNaoCobrada = " & PkReceitasNaoCobradas & ") AND (FK_Escola = 1) "
            cmdText1 &= "ORDER BY PK_LancamentoPOC DESC"

            Dim dt1 As DataTable = SQL.Q(Contabilidade, cmdText1, SQL.EmptyParam)

            ' A receipt with no entry starting with 7 has nothing to compare.
            If dt1.Rows.Count = 0 Then
                Continue For
            End If

            ' Obtem Conta 7 do registo principal (ReceitaEstornada = -1 * nrRecebimento)
            Dim Conta7RegistoInicial As String = GetConta7RegistoInicial(-1 * NR)

            ' An empty reference, meaning no matching receipt or no entry starting with 7 on it,
            ' skips the whole receipt.
            If Trim(Conta7RegistoInicial) = "" Then
                Continue For
            End If

            For Each row1 As DataRow In dt1.Rows
                Dim PkLancamento As Integer = row1.Try("PK_LancamentoPOC", 0)
                Dim Conta7 As String = row1.Try("ContaPOC", "")
                ' Only the text before the first # is compared, so '7121#X' gives '7121'. A value
                ' without # is used whole.
                Dim cta() As String = Split(Conta7, "#")
                Dim SoConta7 As String = cta(0)
                ' Verifica se a conta7 está errada:
                If SoConta7 = Conta7RegistoInicial Then
                    Continue For
                End If
                ' Verifica se a conta7 do registo atual é menor que a do registo principal
                If SoConta7.Length >= Conta7RegistoInicial.Length Then
                    Continue For
                End If

                ' Regista LOG a indicar o registo e o código da conta7 com erro:
                Dim registoLOG As String = "Alterou Registo PK:" & PkLancamento & "; ContaAntiga7:" & Conta7RegistoInicial & ";  ContaAtual7:" & SoConta7
                ' The log is written before the correction. RegistoLOG goes in as a parameter, and
                ' TipoLOG holds _LogVersao.
                Dim cmdText2 As String = "INSERT INTO D_LOG (AnoEconomico, TipoLOG, RegistoLOG, AnexoLOG, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " &
                                            "VALUES (2018, '" & _LogVersao & "', @RegistoLOG, NULL, GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "') "
                SQL.Q(Contabilidade, cmdText2, New SqlParameter() {New SqlParameter("@RegistoLOG", registoLOG)})
                ' Corrige registo:
                cmdText2 = "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPoc, @ContaAtual7, @ContaAntiga7), ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' " &
                                "WHERE (PK_LancamentoPOC = " & PkLancamento & ") "
                SQL.Q(Contabilidade, cmdText2, New SqlParameter() {New SqlParameter("@ContaAtual7", SoConta7), New SqlParameter("@ContaAntiga7", Conta7RegistoInicial)})
            Next

        Next

    End Sub


    ''' <summary>
    ''' Takes the newest entry (highest PK) starting with 7 that is linked to the 2018, school-1
    ''' receipt with this number, and returns its code before the first #. Returns an empty string
    ''' when there is no such entry.
    ''' </summary>
    Private Function GetConta7RegistoInicial(NR As Integer) As String
        ' Obtem registo conta7 (mais recente - último registo) para o recebimento indicado:

        Dim cmdText As String = "SELECT M_LancamentoPOC.ContaPOC "
        cmdText &= "FROM M_ReceitasNaoCobradas INNER JOIN "
        cmdText &= "M_LancamentoPOC ON M_ReceitasNaoCobradas.PK_ReceitaNaoCobrada = M_LancamentoPOC.FK_ReceitaNaoCobrada "
        cmdText &= "WHERE (M_ReceitasNaoCobradas.AnoEconomico = 2018) AND (M_ReceitasNaoCobradas.FK_Escola = 1) AND "
        cmdText &= "(M_ReceitasNaoCobradas.NumeroRecebimento = " & NR & ") AND (LEFT(M_LancamentoPOC.ContaPOC, 1) = '7') "
        cmdText &= "ORDER BY PK_LancamentoPOC DESC"

        Dim dt As DataTable = SQL.Q(Contabilidade, cmdText, SQL.EmptyParam)

        If dt.Rows.Count = 0 Then
            Return ""
        End If

        Dim ct() As String = Split(dt.Rows(0).Try("ContaPOC", ""), "#")

        Return ct(0)

    End Function

    Public Overrides Function Version() As String
        Return "2012.348"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Dim d As New Date(2018, 6, 18, 15, 20, 0)
            Return d
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
