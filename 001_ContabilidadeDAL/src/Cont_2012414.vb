Imports MilaLia.Core
Imports ContabilidadeDAL.SubSonicHelper.ConnString

''' <summary>
''' Renumbers 2019 ledger entries for accounts under 6322 by inserting a 0 right after the 6322
''' prefix. The rest of the code is kept, so 63229111 becomes 632209111 and 632299 becomes 6322099.
''' </summary>
Class Cont_2012414
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Written to ModifiedBY on every row this step changes, so the affected entries can be found
    ''' later by this text.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.414"

    ''' <summary>
    ''' pkEscola is not used here. The step changes every school's 2019 entries that match.
    ''' </summary>
    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' StrSql is reset by the first UPDATE below with a plain assignment, and every later line
        ' appends with +=, so the batch holds only the statements written after this point.
        Dim StrSql As String = ""

        ' Each statement matches one exact account code, so every sub-account needs its own line.
        ' For example, 632299121 is not covered by the 632299 line. New codes start with 63220 and
        ' old ones with 63229, so no new code ever equals an old code. Statement order therefore
        ' does not matter, and a second run finds nothing to change.
        StrSql = "UPDATE M_LancamentoPOC SET ContaPOC = '632209111', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '63229111') AND (AnoEconomico = 2019); "
        ' _LogVersao is pasted into the SQL text between single quotes. Its value contains no
        ' apostrophe, so the literal stays intact, but a value containing one would break every
        ' statement in the batch.
        StrSql += "UPDATE M_LancamentoPOC SET ContaPOC = '632209112', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '63229112') AND (AnoEconomico = 2019); "
        ' ModifiedON takes GETDATE(), which SQL Server evaluates when it executes the batch. It
        ' therefore records when the database ran the step, unlike CreatedOn, which is fixed in
        ' code.
        StrSql += "UPDATE M_LancamentoPOC SET ContaPOC = '632209113', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '63229113') AND (AnoEconomico = 2019); "
        ' Worked example of the prefix rule: 632299 splits into 6322 and 99, and inserting 0
        ' between them gives 6322099, one character longer than the old code.
        StrSql += "UPDATE M_LancamentoPOC SET ContaPOC = '6322099', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '632299') AND (AnoEconomico = 2019); "
        ' Because of the AnoEconomico = 2019 condition, entries on 63229911 in other years are
        ' left untouched. The same account can then carry the old code in other years and the new
        ' one in 2019.
        StrSql += "UPDATE M_LancamentoPOC SET ContaPOC = '632209911', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '63229911') AND (AnoEconomico = 2019); "
        ' 63229912 becomes 6322 + 0 + 9912 = 632209912. The old code's 8 characters become 9,
        ' since the only change is the inserted 0 and the digits 9912 stay in order.
        StrSql += "UPDATE M_LancamentoPOC SET ContaPOC = '632209912', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '63229912') AND (AnoEconomico = 2019); "
        ' 632299121 becomes 6322 + 0 + 99121 = 6322099121, a ten-character code, one longer than
        ' the nine-character old one.
        StrSql += "UPDATE M_LancamentoPOC SET ContaPOC = '6322099121', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '632299121') AND (AnoEconomico = 2019); "
        StrSql += "UPDATE M_LancamentoPOC SET ContaPOC = '6322099122', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '632299122') AND (AnoEconomico = 2019); "
        StrSql += "UPDATE M_LancamentoPOC SET ContaPOC = '6322099123', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '632299123') AND (AnoEconomico = 2019); "
        StrSql += "UPDATE M_LancamentoPOC SET ContaPOC = '632209913', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '63229913') AND (AnoEconomico = 2019); "
        StrSql += "UPDATE M_LancamentoPOC SET ContaPOC = '632209914', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '63229914') AND (AnoEconomico = 2019); "
        StrSql += "UPDATE M_LancamentoPOC SET ContaPOC = '6322099141', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '632299141') AND (AnoEconomico = 2019); "
        ' The sibling sub-accounts 632299141, 632299142 and 632299143 keep their trailing digits
        ' 99141, 99142 and 99143 after the new 63220 prefix.
        StrSql += "UPDATE M_LancamentoPOC SET ContaPOC = '6322099142', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '632299142') AND (AnoEconomico = 2019); "
        StrSql += "UPDATE M_LancamentoPOC SET ContaPOC = '6322099143', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '632299143') AND (AnoEconomico = 2019); "
        StrSql += "UPDATE M_LancamentoPOC SET ContaPOC = '632209923', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '63229923') AND (AnoEconomico = 2019); "
        StrSql += "UPDATE M_LancamentoPOC SET ContaPOC = '632209924', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '63229924') AND (AnoEconomico = 2019); "
        ' General form of every pair: the first four characters 6322, then 0, then the old code
        ' from its fifth character on. For example, 632299241 gives 6322 + 0 + 99241 = 6322099241.
        StrSql += "UPDATE M_LancamentoPOC SET ContaPOC = '6322099241', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '632299241') AND (AnoEconomico = 2019); "
        StrSql += "UPDATE M_LancamentoPOC SET ContaPOC = '6322099242', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '632299242') AND (AnoEconomico = 2019); "
        StrSql += "UPDATE M_LancamentoPOC SET ContaPOC = '6322099243', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '632299243') AND (AnoEconomico = 2019); "
        ' A seven-character code such as 6322994 becomes the eight-character 63220994. In every
        ' pair the inserted 0 follows the fourth character, whatever the code's length.
        StrSql += "UPDATE M_LancamentoPOC SET ContaPOC = '63220994', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '6322994') AND (AnoEconomico = 2019); "
        StrSql += "UPDATE M_LancamentoPOC SET ContaPOC = '632209941', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '63229941') AND (AnoEconomico = 2019); "
        StrSql += "UPDATE M_LancamentoPOC SET ContaPOC = '632209942', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '63229942') AND (AnoEconomico = 2019); "
        StrSql += "UPDATE M_LancamentoPOC SET ContaPOC = '632209942', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '63229942') AND (AnoEconomico = 2019); "
        ' Only rows still holding an old code match. A second run therefore leaves ModifiedON and
        ' ModifiedBY as the first successful run set them.
        StrSql += "UPDATE M_LancamentoPOC SET ContaPOC = '632209943', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '63229943') AND (AnoEconomico = 2019); "
        StrSql += "UPDATE M_LancamentoPOC SET ContaPOC = '632209943', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '63229943') AND (AnoEconomico = 2019); "
        ' 6322999 maps to 63220999. A row renamed by any statement starts with 63220 and cannot
        ' satisfy a later WHERE, so each row changes at most once in the batch.
        StrSql += "UPDATE M_LancamentoPOC SET ContaPOC = '63220999', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '6322999') AND (AnoEconomico = 2019); "
        StrSql += "UPDATE M_LancamentoPOC SET ContaPOC = '632209991', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '63229991') AND (AnoEconomico = 2019); "
        ' When no 2019 row holds a given old code, that statement updates zero rows, which SQL
        ' Server does not treat as an error, and the batch goes on to the next statement.
        StrSql += "UPDATE M_LancamentoPOC SET ContaPOC = '632209992', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '63229992') AND (AnoEconomico = 2019); "
        StrSql += "UPDATE M_LancamentoPOC SET ContaPOC = '632209992', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '63229992') AND (AnoEconomico = 2019); "
        StrSql += "UPDATE M_LancamentoPOC SET ContaPOC = '632209993', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '63229993') AND (AnoEconomico = 2019); "
        StrSql += "UPDATE M_LancamentoPOC SET ContaPOC = '632209993', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '63229993') AND (AnoEconomico = 2019); "

        ' All the statements above go to the database as one semicolon-separated batch in a single
        ' call.
        SQL.X(SubsonicProviderHelpers.Contabilidade, StrSql, SQL.EmptyParam)

        ' The separate 2019 table may not exist in every database, so its rows are renumbered only
        ' when it is present.
        If VerificaExisteTabela("M_LancamentoPOC_2019") Then

            ' Keep this list identical to the one for M_LancamentoPOC. Otherwise the same entry
            ' would carry different account codes in the two tables. The AnoEconomico filter is
            ' kept even though the table name already holds the year.
            StrSql = "UPDATE M_LancamentoPOC_2019 SET ContaPOC = '632209111', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '63229111') AND (AnoEconomico = 2019); "
            ' The pairs appear in the same order as in the main batch, so the two lists can be
            ' compared line by line.
            StrSql += "UPDATE M_LancamentoPOC_2019 SET ContaPOC = '632209112', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '63229112') AND (AnoEconomico = 2019); "
            StrSql += "UPDATE M_LancamentoPOC_2019 SET ContaPOC = '632209113', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '63229113') AND (AnoEconomico = 2019); "
            ' Rows here are matched the same way as in M_LancamentoPOC, by exact code and year.
            ' Nothing in these statements links a row in this table to a row in the main table.
            StrSql += "UPDATE M_LancamentoPOC_2019 SET ContaPOC = '6322099', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '632299') AND (AnoEconomico = 2019); "
            StrSql += "UPDATE M_LancamentoPOC_2019 SET ContaPOC = '632209911', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '63229911') AND (AnoEconomico = 2019); "
            StrSql += "UPDATE M_LancamentoPOC_2019 SET ContaPOC = '632209912', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '63229912') AND (AnoEconomico = 2019); "
            StrSql += "UPDATE M_LancamentoPOC_2019 SET ContaPOC = '6322099121', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '632299121') AND (AnoEconomico = 2019); "
            StrSql += "UPDATE M_LancamentoPOC_2019 SET ContaPOC = '6322099122', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '632299122') AND (AnoEconomico = 2019); "
            StrSql += "UPDATE M_LancamentoPOC_2019 SET ContaPOC = '6322099123', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '632299123') AND (AnoEconomico = 2019); "
            StrSql += "UPDATE M_LancamentoPOC_2019 SET ContaPOC = '632209913', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '63229913') AND (AnoEconomico = 2019); "
            StrSql += "UPDATE M_LancamentoPOC_2019 SET ContaPOC = '632209914', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '63229914') AND (AnoEconomico = 2019); "
            StrSql += "UPDATE M_LancamentoPOC_2019 SET ContaPOC = '6322099141', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '632299141') AND (AnoEconomico = 2019); "
            StrSql += "UPDATE M_LancamentoPOC_2019 SET ContaPOC = '6322099142', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '632299142') AND (AnoEconomico = 2019); "
            StrSql += "UPDATE M_LancamentoPOC_2019 SET ContaPOC = '6322099143', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '632299143') AND (AnoEconomico = 2019); "
            StrSql += "UPDATE M_LancamentoPOC_2019 SET ContaPOC = '632209923', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '63229923') AND (AnoEconomico = 2019); "
            StrSql += "UPDATE M_LancamentoPOC_2019 SET ContaPOC = '632209924', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '63229924') AND (AnoEconomico = 2019); "
            StrSql += "UPDATE M_LancamentoPOC_2019 SET ContaPOC = '6322099241', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '632299241') AND (AnoEconomico = 2019); "
            StrSql += "UPDATE M_LancamentoPOC_2019 SET ContaPOC = '6322099242', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '632299242') AND (AnoEconomico = 2019); "
            StrSql += "UPDATE M_LancamentoPOC_2019 SET ContaPOC = '6322099243', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '632299243') AND (AnoEconomico = 2019); "
            ' 6322994 becomes 63220994 here too, so a 2019 entry ends up with the same new code in
            ' either table.
            StrSql += "UPDATE M_LancamentoPOC_2019 SET ContaPOC = '63220994', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '6322994') AND (AnoEconomico = 2019); "
            StrSql += "UPDATE M_LancamentoPOC_2019 SET ContaPOC = '632209941', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '63229941') AND (AnoEconomico = 2019); "
            StrSql += "UPDATE M_LancamentoPOC_2019 SET ContaPOC = '632209942', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '63229942') AND (AnoEconomico = 2019); "
            StrSql += "UPDATE M_LancamentoPOC_2019 SET ContaPOC = '632209942', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '63229942') AND (AnoEconomico = 2019); "
            StrSql += "UPDATE M_LancamentoPOC_2019 SET ContaPOC = '632209943', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '63229943') AND (AnoEconomico = 2019); "
            StrSql += "UPDATE M_LancamentoPOC_2019 SET ContaPOC = '632209943', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '63229943') AND (AnoEconomico = 2019); "
            StrSql += "UPDATE M_LancamentoPOC_2019 SET ContaPOC = '63220999', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '6322999') AND (AnoEconomico = 2019); "
            ' This batch goes out in its own SQL.X call, after the main table's batch has already
            ' been sent. The two tables are therefore not changed by one single call.
            StrSql += "UPDATE M_LancamentoPOC_2019 SET ContaPOC = '632209991', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '63229991') AND (AnoEconomico = 2019); "
            StrSql += "UPDATE M_LancamentoPOC_2019 SET ContaPOC = '632209992', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '63229992') AND (AnoEconomico = 2019); "
            StrSql += "UPDATE M_LancamentoPOC_2019 SET ContaPOC = '632209992', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '63229992') AND (AnoEconomico = 2019); "
            StrSql += "UPDATE M_LancamentoPOC_2019 SET ContaPOC = '632209993', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '63229993') AND (AnoEconomico = 2019); "
            StrSql += "UPDATE M_LancamentoPOC_2019 SET ContaPOC = '632209993', ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (ContaPOC = '63229993') AND (AnoEconomico = 2019); "

            ' Sent as a single batch, like the main table's statements.
            SQL.X(SubsonicProviderHelpers.Contabilidade, StrSql, SQL.EmptyParam)

        End If

    End Sub

    ''' <summary>
    ''' Version identifier for this step. It matches the number carried in _LogVersao.
    ''' </summary>
    Public Overrides Function Version() As String
        ' Version and _LogVersao hold the number as two separate literals, so changing one does
        ' not change the other.
        Return "2012.414"
    End Function

    ''' <summary>
    ''' Fixed timestamp set in code, not the time the step actually runs.
    ''' </summary>
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            ' The arguments are year, month, day, hour, minute and second. No DateTimeKind is
            ' given, so the value's Kind is Unspecified and no time-zone conversion applies.
            Return New Date(2019, 07, 17, 9, 20, 0)
        End Get
    End Property

    ''' <summary>
    ''' Run only hands pkEscola on to MotherRun in AtualizacaoHelper.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        ' Run does not call ChildRun itself. It goes through MotherRun in AtualizacaoHelper and
        ' passes pkEscola on unchanged, even though ChildRun ignores it.
        MotherRun(pkEscola)
    End Sub


End Class
