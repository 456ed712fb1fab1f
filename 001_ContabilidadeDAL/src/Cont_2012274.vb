Imports ContabilidadeDAL.DAL
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
''' <summary>
''' Holds one data-update step. Its work is in ChildRun. Run, the IUpdateBD entry point, passes
''' pkEscola on to the inherited MotherRun. Version and CreatedOn identify the step to callers.
''' </summary>
Class Cont_2012274 : Inherits AtualizacaoHelper : Implements IUpdateBD

    ''' <summary>
    ''' Every statement in the batch stamps this text into ModifiedBy. Rows moved here can later be
    ''' found with ModifiedBy = 'Atualizacao 2012.274'. It is joined into the SQL as a literal, so
    ''' it must never contain a single quote.
    ''' </summary>
    Dim _LogVersao As String = "Atualizacao 2012.274"

    ''' <summary>
    ''' Works in three stages: it reads the treasury flag, shifts dates on rows with AnoEconomico
    ''' -2017, and then sends one semicolon-joined batch of UPDATEs over 2017 FCREQMATE rows. The
    ''' body never reads pkEscola. The D_Escola query has no school filter. Apart from _LogVersao,
    ''' all SQL text is fixed literals, and the flag only chooses between two literals.
    ''' </summary>
    Public Overrides Sub ChildRun(pkEscola As Integer)


        ' Stays False when D_Escola has no rows, and then every code pair below takes its 742
        ' code.
        Dim UsaContaTesouro As Boolean = False
        ' GROUP BY gives one row per distinct value. Only the first row is read, without ORDER BY,
        ' as in Cont_2012273.
        Dim strSQL As String = "SELECT UsaContaTesouro FROM D_Escola GROUP BY UsaContaTesouro"
        ' The query takes no parameters, so it is passed SQL.EmptyParam.
        Dim DT As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
        ' This guard keeps an empty D_Escola from indexing Rows(0). In that case the flag keeps
        ' its False default.
        If DT.Rows.Count > 0 Then
            ' The third argument is the same False the variable starts with.
            UsaContaTesouro = DataRows.Try(DT.Rows(0), "UsaContaTesouro", False)
        End If

        ' In SQL Server, the datepart y is dayofyear, and DATEADD treats it like day. So this
        ' moves each date back ten days, not ten years. For example, 2017-03-15 becomes
        ' 2017-03-05. It matches only rows stored with AnoEconomico = -2017. Nothing marks shifted
        ' rows, so each run moves them ten more days.
        strSQL = "update M_LancamentoPOC set DataLancamento=DATEADD(y,-10,datalancamento) where (AnoEconomico=-2017) "
        ' This runs as its own call before the batch. Its rows have year -2017 and the batch's
        ' rows have 2017, so the two never touch the same rows.
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)


        ' Each statement matches account, exact description, FCREQMATE type and the year. ContaPOC
        ' is compared with =, so sub-accounts of a matched code are not moved.
        Dim str1 As String = "UPDATE M_LancamentoPOC SET ContaPOC = '7412112', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '74121') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 02.02.05.01.10 (Anulação)') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        ' Cont_2012273 issues this same update, and also the one for the 02.02.01.01.10
        ' description further down. Where that step already ran, both match no rows.
        str1 &= "UPDATE M_LancamentoPOC SET ContaPOC = '7422112', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '74221') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 02.02.05.01.10 (Anulação)') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        ' No target code in this batch is also a matched code. So statement order does not matter,
        ' each row moves at most once, and a rerun changes nothing. Where a pair is given, the
        ' first code applies when the treasury flag is set.
        str1 &= "UPDATE M_LancamentoPOC SET ContaPOC = '" & If(UsaContaTesouro, "7412113", "7422113") & "', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '7399') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 06.08.01.99.10 (Anulação)') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        ' 7399 is also the source in the previous statement. The description alone sends
        ' 06.08.01.99.10 to the ...113 pair and 06.07.01.01.10 to the ...114 pair.
        str1 &= "UPDATE M_LancamentoPOC SET ContaPOC = '" & If(UsaContaTesouro, "7412114", "7422114") & "', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '7399') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 06.07.01.01.10 (Anulação)') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        ' A 74221 row with this description lands on 7412111 when the flag is True. The earlier
        ' 02.02.05.01.10 rule sends 74221 to 7422112 whatever the flag is. So the same source can
        ' end in either the 7412 or the 7422 range, depending on its description.
        str1 &= "UPDATE M_LancamentoPOC SET ContaPOC = '" & If(UsaContaTesouro, "7412111", "7422111") & "', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '74221') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 02.02.01.01.10 (Anulação)') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        ' Fixed targets like this one do not depend on the treasury flag.
        str1 &= "UPDATE M_LancamentoPOC SET ContaPOC = '72429', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '7242') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 04.02.99.99.10 (Anulação)') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        ' First of the two 7439 rules. With the flag False, a 7439 row with 08.01.99.99.10 becomes
        ' 7422119.
        str1 &= "UPDATE M_LancamentoPOC SET ContaPOC = '" & If(UsaContaTesouro, "7412119", "7422119") & "', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '7439') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 08.01.99.99.10 (Anulação)') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        ' With the flag True, 728 goes to 7412115, otherwise to 7422115.
        str1 &= "UPDATE M_LancamentoPOC SET ContaPOC = '" & If(UsaContaTesouro, "7412115", "7422115") & "', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '728') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 06.03.07.01.10 (Anulação)') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        ' 711221 here and 7124 in the next statement both end on 7129 for this description.
        str1 &= "UPDATE M_LancamentoPOC SET ContaPOC = '7129', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '711221') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 07.02.99.99.10 (Anulação)') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        ' 7129 is never a matched source, so a row moved by either of these two statements is not
        ' picked up again.
        str1 &= "UPDATE M_LancamentoPOC SET ContaPOC = '7129', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '7124') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 07.02.99.99.10 (Anulação)') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        ' Because the match is exact, a row already on 788121 does not equal '788' and stays where
        ' it is.
        str1 &= "UPDATE M_LancamentoPOC SET ContaPOC = '788121', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '788') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 06.02.01.01.10 (Anulação)') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        ' Fixed target. The 7988 source maps to 7882 for every school, whatever the flag is.
        str1 &= "UPDATE M_LancamentoPOC SET ContaPOC = '7882', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '7988') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 06.01.02.99.10 (Anulação)') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        ' Fixed target as well. 71119 becomes 71129 only for the 07.01.99.99.10 description.
        str1 &= "UPDATE M_LancamentoPOC SET ContaPOC = '71129', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '71119') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 07.01.99.99.10 (Anulação)') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        ' 7439 is matched twice. Only the description text decides between the 7412119/7422119 and
        ' 7413121/7423121 targets.
        str1 &= "UPDATE M_LancamentoPOC SET ContaPOC = '" & If(UsaContaTesouro, "7413121", "7423121") & "', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '7439') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 08.02.09.01.10 (Anulação)') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        ' 711225 is split the same way. 06.06.03.01.10 goes to the 7413121 pair and 08.02.09.01.10
        ' to the 741321 pair.
        str1 &= "UPDATE M_LancamentoPOC SET ContaPOC = '" & If(UsaContaTesouro, "7413121", "7423121") & "', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '711225') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 06.06.03.01.10 (Anulação)') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        ' The same 711225 source gets a target from a different pair than the previous statement.
        str1 &= "UPDATE M_LancamentoPOC SET ContaPOC = '" & If(UsaContaTesouro, "741321", "742321") & "', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '711225') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 08.02.09.01.10 (Anulação)') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        ' The 2511 accounts below follow the same pattern. Each source code is moved only for the
        ' description named with it.
        str1 &= "UPDATE M_LancamentoPOC SET ContaPOC = '251110205', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '25110205') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 02.02.05.01.10 (Anulação)') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        ' This shares its description with the previous statement but has a different source, so
        ' each source keeps its own target.
        str1 &= "UPDATE M_LancamentoPOC SET ContaPOC = '2511106801', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '2511068011') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 02.02.05.01.10 (Anulação)') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        ' Codes are compared as text, so every digit and the length must match exactly.
        ' '251106701' will not match a longer code that starts with it.
        str1 &= "UPDATE M_LancamentoPOC SET ContaPOC = '2511106701', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '251106701') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 06.08.01.99.10 (Anulação)') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        str1 &= "UPDATE M_LancamentoPOC SET ContaPOC = '25111052011', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '251105201') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 06.07.01.01.10 (Anulação)') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        str1 &= "UPDATE M_LancamentoPOC SET ContaPOC = '251110201', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '25110201') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 02.02.01.01.10 (Anulação)') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        str1 &= "UPDATE M_LancamentoPOC SET ContaPOC = '2511104299', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '251104299') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 04.02.99.99.10 (Anulação)') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        ' Targets in this group are not one fixed length. Here a ten-character source becomes an
        ' eleven-character target.
        str1 &= "UPDATE M_LancamentoPOC SET ContaPOC = '25111081992', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '2511081991') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 08.01.99.99.10 (Anulação)') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        str1 &= "UPDATE M_LancamentoPOC SET ContaPOC = '25111063071', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '2511063071') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 06.03.07.01.10 (Anulação)') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        ' 07.02.99.99.10 covers two 2511 sources with separate targets, this one and the next.
        str1 &= "UPDATE M_LancamentoPOC SET ContaPOC = '25111072991', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '2511107299') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 07.02.99.99.10 (Anulação)') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        ' Second 07.02.99.99.10 source in the 2511 group. Unlike the 7129 pair above, its target
        ' is different from the previous statement's.
        str1 &= "UPDATE M_LancamentoPOC SET ContaPOC = '2511106201', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '251106201') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 07.02.99.99.10 (Anulação)') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        str1 &= "UPDATE M_LancamentoPOC SET ContaPOC = '2511106102', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '251106102') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 06.02.01.01.10 (Anulação)') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        str1 &= "UPDATE M_LancamentoPOC SET ContaPOC = '2511104199', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '251104199') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 06.01.02.99.10 (Anulação)') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        ' Last single-source rule. Each 2511 rule so far moves one source for one description.
        str1 &= "UPDATE M_LancamentoPOC SET ContaPOC = '2511107199', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '251107199') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 07.01.99.99.10 (Anulação)') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        ' Three statements share this target: 25110660311 under two descriptions and 25110660322
        ' under one.
        str1 &= "UPDATE M_LancamentoPOC SET ContaPOC = '251110660321', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '25110660311') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 08.02.09.01.10 (Anulação)') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        str1 &= "UPDATE M_LancamentoPOC SET ContaPOC = '251110660321', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '25110660311') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 06.06.03.01.10 (Anulação)') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        ' Once the batch has run, no row with these descriptions is left on 25110660311, and no
        ' 08.02.09.01.10 row is left on 25110660322.
        str1 &= "UPDATE M_LancamentoPOC SET ContaPOC = '251110660321', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '25110660322') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 08.02.09.01.10 (Anulação)') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "

        ' The whole batch of updates is sent in a single call.
        SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, str1, SQL.EmptyParam)

    End Sub

    ''' <summary>
    ''' Returns the same version text that _LogVersao carries. If one changes, change the other too,
    ''' or the ModifiedBy stamp will name a different step.
    ''' </summary>
    Public Overrides Function Version() As String
        Return "2012.274"
    End Function

    ''' <summary>
    ''' Returns the same constant on every read. New Date gives a value of Kind Unspecified, with no
    ''' time zone attached.
    ''' </summary>
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 9, 7, 15, 15, 0)
        End Get
    End Property

    ''' <summary>
    ''' IUpdateBD entry point. It does no work of its own.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        ' pkEscola is passed through unchanged.
        MotherRun(pkEscola)
    End Sub
End Class
