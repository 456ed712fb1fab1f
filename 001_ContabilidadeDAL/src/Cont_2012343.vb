' Update step 2012.343. For 2018 budget-linked entries that annul another entry, it moves the
' annulling entry's DataLancamento forward to the annulled entry's date when that date is later,
' and logs each change in D_LOG. Afterwards it calls AnonimizadorBDs.UpdateScript on the
' Contabilidade connection. CorrigeDatasAnulacoesOrcamento reads the annulling rows, fetches every
' referenced original in a single IN query, and pairs them in memory by primary key.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.SubSonicHelper
Imports ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012343
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.343"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        CorrigeDatasAnulacoesOrcamento()

        AnonimizadorBDs.UpdateScript(Contabilidade)
    End Sub

    ''' <summary>
    ''' Only rows with FK_OrcamentoDespesaValor &gt; 0 qualify. ISNULL(...,0) &gt; 0 also drops rows
    ''' whose AnulacaoDePK_LancamentoPOC is null or zero, so every pks entry below is a positive
    ''' key.
    ''' </summary>
    Private Sub CorrigeDatasAnulacoesOrcamento()
        Dim cmdText As String = "SELECT PK_LancamentoPOC, DataLancamento, AnulacaoDePK_LancamentoPOC "
        cmdText &= "FROM M_LancamentoPOC "
        cmdText &= "WHERE (AnoEconomico = 2018) AND (FK_OrcamentoDespesaValor > 0) AND (ISNULL(AnulacaoDePK_LancamentoPOC, 0) > 0) "
        cmdText &= "ORDER BY PK_LancamentoPOC"
        Dim dt As DataTable = SQL.Q(Contabilidade, cmdText, SQL.EmptyParam)

        ' Verifica se existe algum movimento a alterar data:
        If dt.Rows.Count = 0 Then Exit Sub

        ' Vai buscar os PKs que anulam outros movimentos:
        Dim pks = dt.Distinct("AnulacaoDePK_LancamentoPOC").ToList

        ' vai buscar a data dos lançamentos originais:
        Dim cmdTextData As String = "SELECT PK_LancamentoPOC, DataLancamento "
        cmdTextData &= "FROM M_LancamentoPOC "
        ' Because of the early exit above, pks holds at least one key when BuildIN builds the IN
        ' list. The year filter means an original outside 2018 is never fetched.
        cmdTextData &= "WHERE (PK_LancamentoPOC IN " & DAL.UtilService.BuildIN(pks, "") & ") and (AnoEconomico = 2018) "

        Dim dataAmbasDatas As DataTable = SQL.Q(Contabilidade, cmdTextData, SQL.EmptyParam)

        For Each dr As DataRow In dt.Rows
            Dim pkAnulado As Integer = dr.Try("AnulacaoDePK_LancamentoPOC", 0)
            Dim Pk As Integer = dr.Try("PK_LancamentoPOC", 0)
            ' A missing date falls back to 1900-01-01, and .Date drops the time, so the comparison
            ' below is by calendar day only.
            Dim dataAnulacao As Date = dr.Try("DataLancamento", New Date(1900, 1, 1)).Date

            ' Looks up the annulled entry by its key in memory. No match, for example when the
            ' original is outside 2018, leaves the movement untouched.
            Dim drs = dataAmbasDatas.Select("PK_LancamentoPOC = " & pkAnulado & "")
            If drs IsNot Nothing AndAlso drs.Count > 0 Then
                Dim dataRegistoOriginal As Date = drs(0).Try("DataLancamento", New Date(1900, 1, 1)).Date
                ' altera a data do movimento criado se a data original for superior:
                If dataAnulacao < dataRegistoOriginal AndAlso dataRegistoOriginal <> New Date(1900, 1, 1).Date Then
                    ' Example: an annulment dated 2018-03-10 of an entry dated 2018-03-15 becomes
                    ' 2018-03-15. An annulment already on or after the original date is not
                    ' changed, and the 1900 fallback is never copied. The WHERE also checks the
                    ' annulled key, so only this pairing is updated.
                    Dim cmdText1 As String = "UPDATE M_LancamentoPOC SET DataLancamento = '" & dataRegistoOriginal.ToSqlDate & "', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' " &
                        "WHERE (PK_LancamentoPOC = " & Pk & ") AND (AnulacaoDePK_LancamentoPOC = " & pkAnulado & ") "
                    SQL.X(Contabilidade, cmdText1, SQL.EmptyParam)

                    ' The log row records the entry's PK and both dates formatted by
                    ' To_ddmmyyyy_ZeroPadded, with _LogVersao as creator and modifier.
                    cmdText1 = "INSERT INTO D_LOG (AnoEconomico, TipoLOG, RegistoLOG, AnexoLOG, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " &
                                "VALUES (2018, 'CORRIGIU DATA ANULAÇAO MOVIMENTO','Corrigiu Registo PK:" & Pk & "; DataAnterior:" & dataAnulacao.To_ddmmyyyy_ZeroPadded & "; DataAtual:" & dataRegistoOriginal.To_ddmmyyyy_ZeroPadded & "', NULL, GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "') "
                    SQL.Q(Contabilidade, cmdText1, SQL.EmptyParam)

                End If
            End If
        Next
    End Sub

    Public Overrides Function Version() As String
        Return "2012.343"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Dim d As New Date(2018, 5, 24, 11, 0, 0)
            Return d
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
