Imports MilaLia.Core
Imports ContabilidadeDAL.SubSonicHelper

''' <summary>
''' Update step that switches a fixed set of chart-of-accounts rows back to active and stamps
''' each one with this update's label and the server time. The class has no access modifier, so
''' it is Friend and visible only inside this assembly.
''' </summary>
Class Cont_2012340
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' This text goes into the SQL between single quotes with no escaping, so it must never
    ''' contain an apostrophe. One would end the literal early and make the whole batch fail. It
    ''' becomes ModifiedBy on every row touched here, which is how rows changed by this update
    ''' can be found later. The number in it is the same text Version() returns; changing one
    ''' without the other leaves rows stamped with a label that no longer matches the reported
    ''' version.
    ''' </summary>
    Dim _LogVersao As String = "Atualizacao 2012.340"

    ''' <summary>
    ''' Every statement filters only on the year literal and CodigoConta, and always sets the
    ''' same three columns to the same values. No statement depends on another, so their order
    ''' does not change the result. A code listed twice is just updated again, and running the
    ''' whole update a second time only refreshes ModifiedOn and ModifiedBy. Nothing here sets
    ''' Ativa to 0, so codes not listed keep whatever Ativa they already had.
    ''' </summary>
    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' The statements are collected into one string and sent in four calls. Each piece ends
        ' with "; " so the next appended statement starts as a separate statement. Dropping
        ' that separator would run two UPDATEs together and the batch would fail. The WHERE
        ' clause is an exact string match on CodigoConta. A code with no row for that year
        ' updates zero rows and raises no error, and a code with several rows for that year
        ' updates all of them. ModifiedOn comes from GETDATE() on the database server, not the
        ' clock of the machine running the update. Each statement reads it separately, so rows
        ' in one batch can differ by a few milliseconds.
        Dim sqlContabilidade As String = ""

        ''PSP
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43342101'); "
        ' Every statement is assembled from the same pieces: 72 fixed characters, the 20-character
        ' label, 46 more fixed characters, the code, and 4 closing characters. Its length is
        ' therefore 142 plus the number of digits in the code. For 43342102 that gives 142 + 8 =
        ' 150 characters. A nine-digit code gives 151, a seven-digit one 149, and the four-digit
        ' code near the end 146. The batch totals worked out before each SQL.Q call are sums of
        ' these figures.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43342102'); "
        ' The year 2018 is a numeric literal typed into each statement, not a parameter or a field
        ' of the class. A row for 43342103 with AnoCivil 2017 or 2019 does not satisfy the WHERE
        ' clause, so it keeps its Ativa and both stamp columns. Aiming the update at another year
        ' would mean changing that literal in all 464 statements of the four batches, because no
        ' single value controls it.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43342103'); "
        ' The WHERE clause never looks at Ativa, so a row for 43342104 that is already active is
        ' still rewritten: Ativa stays 1 while ModifiedOn and ModifiedBy are replaced. After the
        ' update, the stamp shows that a row was touched, but not whether its Ativa really changed
        ' to 1 from something else.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43342104'); "
        ' Codes 43342101 through 43342119 make a run of 19 statements, one per code, and the first
        ' of them starts the string. Nothing in the SQL works on ranges or patterns. Each code in
        ' the run is covered only because its own statement exists, so deleting this line would
        ' leave 43342105 as it is and affect no other row.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43342105'); "
        ' The & operator converts _LogVersao to text and joins it in while the method runs, so the
        ' label is read again for every statement. Nothing in ChildRun assigns the field, so each
        ' of the 464 statements carries the identical ModifiedBy text. Editing the field's
        ' initializer changes all of them at once.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43342106'); "
        ' VB strings are immutable, so each += allocates a new string holding all the earlier text
        ' plus the new statement. Once the statement for 43342107 is appended, the first batch
        ' holds seven statements of 150 characters, 1,050 characters in all. Every later append
        ' copies that whole prefix again before adding its own 150.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43342107'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43342108'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43342109'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43342110'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43342111'); "
        ' D_ContasPOC is written without a schema name. On SQL Server an unqualified name is
        ' looked up in the default schema of the login behind the connection and then in dbo. All
        ' four SQL.Q calls use the same Contabilidade connection setting, so every statement names
        ' the table in the same way.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43342112'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43342113'); "
        ' To add a code for 2018, copy one of these lines and change only the digits between the
        ' quotes. Keep the opening quote before the code and the closing quote, bracket, semicolon
        ' and space after it. Together they close the string literal, close the bracket of the
        ' WHERE clause and end the statement. The new line has to sit above the SQL.Q call whose
        ' string should carry it.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43342114'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43342115'); "
        ' The SET values are constants, so the outcome does not depend on what the row held.
        ' Whether Ativa for 43342116 was 0, 1 or NULL, it is 1 after this statement, and the two
        ' stamp columns are overwritten the same way. Columns not named in SET keep their values.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43342116'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43342117'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43342118'); "
        ' 43342119 ends the run that starts with 43342101, and the next statement jumps to
        ' 43376012. A row whose code falls between them, such as 43342120, is not named by any
        ' statement in this method and keeps its current Ativa.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43342119'); "
        ' 43376012 is listed but 43376011 is not, and the next code after this one is 43376111. A
        ' row for 43376011 therefore stays as it is. The similar-looking 438376011 in the second
        ' batch is a different string and does not match it.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376012'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376111'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376112'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376113'); "
        ' GETDATE() returns a SQL Server datetime, whose fraction of a second is rounded to steps
        ' of about 3 milliseconds. Statements that follow each other closely, like this one for
        ' 43376115 and its neighbours, can end up with exactly the same ModifiedOn. ModifiedOn
        ' alone therefore cannot put the rows of one batch in order.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376114'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376115'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376116'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376117'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376118'); "
        ' The run 43376111 to 43376119 is followed directly by 43376121. 43376120 has no
        ' statement, so a row for it, if one exists, is left untouched. The second run, 43376121
        ' to 43376129, covers nine codes like the first.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376119'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376121'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376122'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376123'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376124'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376125'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376126'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376127'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376128'); "
        ' 43376129 is named here and again in each of the next two statements. After this first
        ' one, its row already has Ativa 1 and the label, so the other two change nothing but
        ' ModifiedOn. The batch still carries three statements, 450 characters, for this one code.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376129'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376129'); "
        ' Third statement for 43376129. With three identical updates of the same row, the
        ' ModifiedOn left behind is the one read by the last of them. Removing either extra copy
        ' changes at most that timestamp, by a few milliseconds.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376129'); "
        ' 43376021 and 43376121 differ in a single digit. The comparison is on the whole string,
        ' so this statement touches only 43376021 and leaves the earlier 4337612x codes alone, and
        ' the reverse holds as well.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376021'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376022'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376023'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376024'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376025'); "
        ' After 43376025 the list skips to 43376029, so 43376026, 43376027 and 43376028 have no
        ' statements. The same shape, one to five and then nine, recurs in the 43376031 group just
        ' below, and each skipped code is simply not updated.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376029'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376031'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376032'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376033'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376034'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376035'); "
        ' 43376039 is the last eight-digit code before the seven-digit 4337604. That statement is
        ' one character shorter, 149 in all, so the first batch's total is not an exact multiple
        ' of 150.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376039'); "
        ' This code is one digit shorter than its neighbours. Because the match is exact, it
        ' activates only the row whose code is exactly this string. It does not reach longer
        ' codes that begin with it; those need their own statements, as the lines around it
        ' have.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '4337604'); "
        ' 43376051 begins a run of nine, 43376051 to 43376059, one statement each and 1,350
        ' characters together. No seven-digit 4337605 statement appears anywhere in this method,
        ' unlike 4337604 just above.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376051'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376052'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376053'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376054'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376055'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376056'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376057'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376058'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376059'); "
        ' 43376061 to 43376063 and then 43376069 follow the shape of one to three and then nine,
        ' and 43376064 to 43376068 are not listed. Each statement stands alone, so adding one of
        ' those later is a single new line and needs no change to its neighbours.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376061'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376062'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376063'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376069'); "
        ' 43376071 to 43376076 and then 43376079 make seven statements, 1,050 characters. Rows for
        ' 43376077 and 43376078 have no statement and keep their state.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376071'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376072'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376073'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376074'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376075'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376076'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376079'); "
        ' 43376081 to 43376084 form a run of four with no trailing nine code, so 43376089, for
        ' instance, has no statement here. Nothing enforces a pattern in the list, so each group
        ' has to be read exactly as written.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376081'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376082'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376083'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376084'); "
        ' 43376091 and 43376092 close the codes beginning 43376 in the first batch. The blank line
        ' that follows has no effect on the SQL, because only text appended to sqlContabilidade
        ' ends up in the string passed to SQL.Q.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376091'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43376092'); "

        ' 43380101 to 43380106 are six eight-digit codes, 900 characters in all. From here until
        ' the seven-digit 4338021 group, the first batch holds only codes beginning 43380.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380101'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380102'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380103'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380104'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380105'); "
        ' With this statement appended, the first batch holds 85 statements: 84 eight-digit ones
        ' at 150 characters and 4337604 at 149, for 12,749 characters. The two 99 codes and the
        ' three seven-digit codes still to come add 300 and 447. That gives the 13,496 characters
        ' passed to the first SQL.Q call.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380106'); "
        ' The 99 codes here are not in numeric order. Since the statements are independent,
        ' the order within a batch has no effect.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380299'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380199'); "
        ' These seven-digit codes are distinct strings from the eight-digit codes above. Each
        ' one matches only itself.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '4338021'); "
        ' The seven-digit run 4338021 to 4338026 is split across a SQL.Q call. The first three go
        ' in the first string, and the last three start the second. Each statement stands alone,
        ' so where the split falls changes only which string carries a code, not the data written.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '4338022'); "
        ' This is the last statement in the string passed to the first SQL.Q call. If that call
        ' throws, ChildRun stops there and the other three strings are never built or passed on.
        ' In that case the codes from 4338024 onward keep their old values unless ChildRun runs
        ' again.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '4338023'); "

        ' First call, with 90 statements. Each statement is about 150 characters: 72 before
        ' the label, 20 for the label, 46 up to the code, an 8-digit code and 4 closing
        ' characters. That puts this batch near 13,500 characters. EmptyParam is passed
        ' because every value is written into the text itself; the SQL has no parameter
        ' placeholders.
        MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, sqlContabilidade, MilaLia.Core.SQL.EmptyParam)

        ' This line assigns with "=" rather than "+=", which starts a new string and drops the
        ' statements already sent. Using "+=" here would send all 90 statements of the first
        ' batch again together with the new ones. The only effect on data would be a second
        ' stamp, but every later call would grow by the size of every earlier batch.
        sqlContabilidade = "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '4338024'); "
        ' The second string was restarted one line above, so after this append it holds just two
        ' seven-digit statements, 298 characters. Its size no longer includes the 13,496
        ' characters of the first batch.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '4338025'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '4338026'); "
        ' 43380301 to 43380306 and then 43380399 repeat the layout of the 43380101 group in the
        ' first batch, each an eight-digit, 150-character statement. The 438380301 series in the
        ' third batch has an extra 8 after the leading 43, and the exact match treats those as
        ' entirely different codes.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380301'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380302'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380303'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380304'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380305'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380306'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380399'); "
        ' 43380401 to 43380414 plus 43380499 make the largest group under 43380, fifteen
        ' statements or 2,250 characters. Each code must have its own line, because a code missing
        ' from the run would not be covered by any neighbour.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380401'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380402'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380403'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380404'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380405'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380406'); "
        ' AnoCivil = 2018 is never true for a row whose AnoCivil is NULL. A comparison with NULL
        ' is unknown in SQL, and the WHERE clause keeps only rows where the condition is true, so
        ' such a row for 43380407 would be left as it is.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380407'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380408'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380409'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380410'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380411'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380412'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380413'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380414'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380499'); "
        ' 43380501 to 43380503 with 43380599 is a group of four, and 43380504 is not listed, so it
        ' keeps its Ativa. Each group from 01 to 09 under 43380 includes its own 99 code, and each
        ' of those codes is a separate statement.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380501'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380502'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380503'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380599'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380601'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380602'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380603'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380604'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380605'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380606'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380607'); "
        ' 43380699 closes the group that starts with 43380601. At this point the second string
        ' holds three seven-digit statements and 34 eight-digit ones, 447 + 5,100 = 5,547
        ' characters.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380699'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380701'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380702'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380703'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380704'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380799'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380801'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380802'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380803'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380899'); "
        ' 43380901 to 43380903 and 43380999 end the 43380 codes. The two statements after them
        ' name seven-digit codes beginning 4380, 149 characters each, and these do not start with
        ' 43380.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380901'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380902'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380903'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43380999'); "
        ' 4380431 and 4380432 are the last entries in this string before the IGFE label. Like
        ' every code here they are compared as whole strings, so a longer code that begins with
        ' 4380431 is not touched.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '4380431'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '4380432'); "
        ''IGFE
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438342101'); "
        ' The codes under this label are nine digits long, so each statement is 151 characters.
        ' 438342101 to 438342119 form a run of 19, the same length as the 43342101 run in the
        ' first batch, and take 2,869 characters together.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438342102'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438342103'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438342104'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438342105'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438342106'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438342107'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438342108'); "
        ' SQL Server compares strings with = as if the shorter one were padded with trailing
        ' spaces. A row whose CodigoConta holds 438342109 followed by spaces therefore still
        ' matches. Spaces or other characters before the digits are not treated this way, and such
        ' a row would not be updated.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438342109'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438342110'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438342111'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438342112'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438342113'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438342114'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438342115'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438342116'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438342117'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438342118'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438342119'); "
        ' 43834299 drops back to eight digits, 150 characters. From here to 43837343, the second
        ' string gets 21 eight-digit statements in a row, 3,150 characters.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43834299'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43834301'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43834302'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43834303'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43834304'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43834305'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43834306'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43834307'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43834308'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43834309'); "
        ' 43834301 to 43834317 and 43834399 form a group of eighteen statements, 2,700 characters.
        ' A code past 43834317, such as 43834318, has no statement and keeps its state.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43834310'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43834311'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43834312'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43834313'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43834314'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43834315'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43834316'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43834317'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43834399'); "
        ' 43834443 and 43837343 stand alone, outside any run. Each is matched in full, so neither
        ' affects the 43834399 group before it, and that group does not reach them.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43834443'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43837343'); "
        ' 438376012 appears here and again three statements further down, with 438376011 and
        ' 438376143 between the two copies. Both copies set the same values, so the row ends up as
        ' if updated once, apart from ModifiedOn.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438376012'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438376011'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438376143'); "
        ' Second copy of 438376012 in this string. Its ModifiedOn is read after the first copy's
        ' and, given the datetime resolution, may equal it. The batch total counts both
        ' statements, 302 characters for this one code.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438376012'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438376021'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438376022'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438376023'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438376024'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438376025'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438376029'); "
        ' Last statement for the second SQL.Q call. The string then holds 103 statements: 30
        ' nine-digit at 151 characters, 68 eight-digit at 150 and 5 seven-digit at 149. That comes
        ' to 4,530 + 10,200 + 745 = 15,475 characters.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438376031'); "

        ' Second call, with 103 statements, which is roughly 15,500 characters at about 150
        ' characters each.
        MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, sqlContabilidade, MilaLia.Core.SQL.EmptyParam)

        ' Starts the third batch with "=", for the same reason as the second batch, so that
        ' none of the 103 statements just sent is repeated.
        sqlContabilidade = "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438376032'); "
        ' The third string was restarted just above with 438376032, so after this append it holds
        ' two nine-digit statements, 302 characters. These codes put an 8 after the leading 43 of
        ' the 43376 codes in the first batch, and the exact match treats each spelling as its own
        ' code.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438376033'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438376034'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438376035'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438376039'); "
        ' Shorter code among nine-digit neighbours. It is matched exactly and does not
        ' activate the longer codes that start with it.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43837604'); "
        ' 438376051 to 438376059 is a run of nine statements, 1,359 characters. The eight-digit
        ' 43837604 just above, at 150 characters, is the only shorter code in this string before
        ' the 43838021 group.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438376051'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438376052'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438376053'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438376054'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438376055'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438376056'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438376057'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438376058'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438376059'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438376061'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438376062'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438376063'); "
        ' 438376069 ends the 06 group after 438376061 to 438376063. 438376064 to 438376068 are not
        ' named anywhere in this method and keep their current Ativa.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438376069'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438376071'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438376072'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438376073'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438376074'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438376075'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438376076'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438376079'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438376081'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438376082'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438376083'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438376084'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438376091'); "
        ' 438376092 is the last 438376 code. At this point the third string holds 32 statements,
        ' 31 nine-digit and one eight-digit, for 4,681 + 150 = 4,831 characters.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438376092'); "

        ' 438380101 to 438380106 are six nine-digit codes. The 199 and 299 codes follow out of
        ' numeric order, and 438380199 is named twice among them.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380101'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380102'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380103'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380104'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380105'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380106'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380199'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380299'); "
        ' Second statement for 438380199, with 438380299 between the two copies. Beyond the first
        ' copy, its only effect is a new ModifiedOn, because the row's Ativa and ModifiedBy are
        ' already set.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380199'); "
        ' 43838021 to 43838026 are eight-digit codes, 150 characters each, and all six sit in this
        ' one string. The seven-digit 4338021 to 4338026 were split over the first and second
        ' strings. Each spelling is a separate code and is updated only by its own statement.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43838021'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43838022'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43838023'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43838024'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43838025'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43838026'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380301'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380302'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380303'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380304'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380305'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380306'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380399'); "
        ' 438380401 to 438380414 plus 438380499 is a group of fifteen statements at 151
        ' characters, 2,265 characters, laid out like the 43380401 group in the second string. A
        ' row outside those fourteen numbered codes and the 99 code keeps its state.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380401'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380402'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380403'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380404'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380405'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380406'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380407'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380408'); "
        ' Here each statement differs from its neighbour only in the last two digits of the code.
        ' A mistyped digit makes the statement update a different code, or no row at all, and the
        ' SQL raises no error in either case.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380409'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380410'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380411'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380412'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380413'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380414'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380499'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380501'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380502'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380503'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380599'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380601'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380602'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380603'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380604'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380605'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380606'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380607'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380699'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380701'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380702'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380703'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380704'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380799'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380801'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380802'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380803'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380899'); "
        ' 438380901 to 438380903 and 438380999 close the 438380 codes. The statements from
        ' 438380101 to here number 62, 56 nine-digit and 6 eight-digit, for 8,456 + 900 = 9,356
        ' characters.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380901'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380902'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380903'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438380999'); "

        ' 43843101 to 43843104 and 43843201 to 43843207 are eight-digit codes whose list is split
        ' between two strings. Everything up to 43843203 goes with the third SQL.Q call, and
        ' 43843204 onward starts the fourth.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43843101'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43843102'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43843103'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43843104'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43843201'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43843202'); "
        ' Last statement for the third SQL.Q call: 101 statements, 87 nine-digit and 14
        ' eight-digit, for 13,137 + 2,100 = 15,237 characters. If that call throws, ChildRun ends
        ' there, and 43843204 to 43843207 and everything after them are never passed on.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43843203'); "


        ' Third call, with 101 statements, which is roughly 15,000 characters.
        MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, sqlContabilidade, MilaLia.Core.SQL.EmptyParam)

        ' Starts the fourth and largest batch with "=". Everything from here down to the last
        ' call goes out together.
        sqlContabilidade = "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43843204'); "
        ' The fourth string was restarted with 43843204 just above, so after this append it holds
        ' two eight-digit statements, 300 characters. The six-digit 438433 that follows takes 148
        ' characters, second only to the four-digit 4483 as the shortest statement in the method.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43843205'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43843206'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '43843207'); "
        ' Six-digit code. The exact match means it activates only this row, not the
        ' eight-digit codes beginning with it that are listed above, which therefore have
        ' their own statements.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '438433'); "

        ' These 642 codes have no section label, but they go through the same statement and
        ' the same fourth call as the labelled codes.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642342101'); "
        ' 642342101 to 642342119 repeat the 19-code run seen with 43342101 and 438342101. Here
        ' each code has nine digits and each statement 151 characters, 2,869 characters in all.
        ' Like those runs, they match only rows whose code is exactly one of these strings.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642342102'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642342103'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642342104'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642342105'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642342106'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642342107'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642342108'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642342109'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642342110'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642342111'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642342112'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642342113'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642342114'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642342115'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642342116'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642342117'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642342118'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642342119'); "
        ' 64234299, 64234443 and 64237343 are three eight-digit codes between nine-digit runs. A
        ' shorter code makes the statement one character shorter and has no other effect on how it
        ' behaves.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '64234299'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '64234443'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '64237343'); "
        ' 642376143 is a different string from 438376143 in the second batch and from 642376012 on
        ' the next line. Each is updated only by its own statement, and placing this one before
        ' 642376012 makes no difference.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642376143'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642376012'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642376021'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642376022'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642376023'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642376024'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642376025'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642376029'); "
        ' 642376031 to 642376035 and 642376039 follow the shape of one to five and then nine, also
        ' seen under 43376 and 438376. No eight-digit 64237603 statement comes before them, unlike
        ' the 642376051 group below.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642376031'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642376032'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642376033'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642376034'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642376035'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642376039'); "
        ' These eight-digit codes sit between nine-digit codes that begin with them. Each one
        ' activates only itself, so the parent and each child need separate lines.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '64237604'); "
        ' 64237605 is followed by the nine codes 642376051 to 642376059, so the parent and its
        ' children take ten statements, 150 + 9 × 151 = 1,509 characters. The same
        ' parent-then-children layout repeats for 64237606 to 64237609 below.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '64237605'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642376051'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642376052'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642376053'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642376054'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642376055'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642376056'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642376057'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642376058'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642376059'); "
        ' 64237606 is followed only by 642376061 to 642376063 and 642376069. 642376064 to
        ' 642376068 have no statements, and naming the parent does not carry those rows along.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '64237606'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642376061'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642376062'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642376063'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642376069'); "
        ' 64237607 comes before 642376071 to 642376076 and 642376079, eight statements together.
        ' If no 2018 row for 64237607 exists, this statement updates nothing, and its children are
        ' still updated by their own lines.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '64237607'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642376071'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642376072'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642376073'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642376074'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642376075'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642376076'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642376079'); "
        ' 64237608 heads 642376081 to 642376084, five statements in all, 150 + 4 × 151 = 754
        ' characters.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '64237608'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642376081'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642376082'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642376083'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642376084'); "
        ' 64237609, with 642376091 and 642376092, closes the 642376 codes. The second and third
        ' strings have only 43837604 as an eight-digit parent of this kind, while this string has
        ' 64237604 through 64237609.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '64237609'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642376091'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642376092'); "

        ' The 99 code comes before 01 to 05 here. Order within the batch does not matter
        ' because each statement stands alone.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642381099'); "
        ' 642381001 to 642381005 begin with 642381, while most codes after them begin with 642380.
        ' They differ in the sixth digit, so neither set can match the other's rows.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642381001'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642381002'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642381003'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642381004'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642381005'); "
        ' 642380101 to 642380106 start the 642380 codes, which run to 642380903 near the end of
        ' this string, with the seven-digit parents 6423804 to 6423809 placed among them.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380101'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380102'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380103'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380104'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380105'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380106'); "
        ' 642380299 is named in this statement and again in the next. The second copy finds the
        ' row already active and labelled, so it only replaces ModifiedOn, yet the string still
        ' spends 151 characters on it.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380299'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380299'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380199'); "
        ' 642380399 appears here and twice more, right after 642380306. The row ends with the
        ' values of whichever copy runs last, and those differ from this copy's only in
        ' ModifiedOn.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380399'); "
        ' 64238021 to 64238026 are eight-digit, 150 characters each. The nine-digit codes around
        ' them, such as 642380199, do not begin with these digits, so none of these statements
        ' reaches them.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '64238021'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '64238022'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '64238023'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '64238024'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '64238025'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '64238026'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380301'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380302'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380303'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380304'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380305'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380306'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380399'); "
        ' Third copy of 642380399. Across the three copies, only ModifiedOn can end up different
        ' from a single update, and at datetime resolution all three may read the same time.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380399'); "
        ' A seven-digit code followed by the nine-digit codes that begin with it. Activating
        ' this row does nothing to those codes, which is why each one is listed after it.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '6423804'); "
        ' 6423804 and its fifteen codes, 642380401 to 642380414 plus 642380499, take sixteen
        ' statements, 149 + 15 × 151 = 2,414 characters.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380401'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380402'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380403'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380404'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380405'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380406'); "
        ' 642380407 is one of fourteen consecutive codes under 6423804 that differ only in their
        ' last two digits. The run 642380401 to 642380414 has no gap, and each code has its own
        ' statement.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380407'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380408'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380409'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380410'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380411'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380412'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380413'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380414'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380499'); "
        ' 6423805 is a seven-digit parent like 6423804, at 149 characters, and its codes 642380501
        ' to 642380503 and 642380599 follow it.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '6423805'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380501'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380502'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380503'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380599'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '6423806'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380601'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380602'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380603'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380604'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380605'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380606'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380607'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380699'); "
        ' 6423807 and its five codes, 642380701 to 642380704 plus 642380799, make six statements.
        ' Deleting the parent line would leave the children's updates unchanged, and the parent
        ' line would not cover any child line that was deleted.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '6423807'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380701'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380702'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380703'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380704'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380799'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '6423808'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380801'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380802'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380803'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380899'); "
        ' 6423809 is the last seven-digit parent in this string, and 642380901 to 642380903 follow
        ' it. No 642380999 statement appears after them.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '6423809'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380901'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380902'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642380903'); "
        ' 64252199 is an eight-digit code standing alone between the 642380 and 642643 codes, 150
        ' characters.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '64252199'); "
        ' 642643101 opens the 642643 codes, which have nine digits and take 151 characters each.
        ' Between this line and the run below, 642643101 to 642643104 and 642643201 to 642643207
        ' are all named.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642643101'); "

        ' The code on the line above appears again here. Updating it twice leaves the same
        ' values, apart from a later ModifiedOn.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642643101'); "
        ' 642643104, 642643103 and 642643102 are appended in descending order. Each still matches
        ' just its own code, so all four codes from 642643101 to 642643104 are covered.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642643104'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642643103'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642643102'); "
        ' 642643201 to 642643207 are a run of seven nine-digit codes, 1,057 characters, each
        ' updated only by its own statement.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642643201'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642643202'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642643203'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642643204'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642643205'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642643206'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '642643207'); "
        ' 64271101 to 64271105 are five eight-digit codes, 750 characters. After them, only the
        ' four-digit and seven-digit codes remain before the last SQL.Q call.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '64271101'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '64271102'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '64271103'); "
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '64271104'); "
        ' Across the four strings, the method passes 464 statements, 13,496 + 15,475 + 15,237 +
        ' 25,616 = 69,824 characters. The fourth string alone holds 134 nine-digit, 25
        ' eight-digit, 8 seven-digit, one six-digit and two four-digit statements.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '64271105'); "

        ' Four-digit code, the shortest in this update. It is still an exact match and touches
        ' no longer code that starts with these digits.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '4483'); "
        ' Second statement for 4483, each 146 characters, the shortest in the method. Each +=
        ' copies everything already built, so the fourth string's 169 += steps copy on the order
        ' of 170 × 25,616 / 2, about 2.2 million characters, before the last call.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '4483'); "

        ''PSP
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '4332199'); "
        ' These last statements are appended to the fourth batch and are sent by the call
        ' below, not by a call of their own.
        sqlContabilidade += "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoCivil = 2018) AND (CodigoConta = '4351199'); "


        ' Last call, with 170 statements, about 25,500 characters, the largest of the four.
        ' Any statement appended after this line without another call to SQL.Q would be built
        ' but never sent.
        MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, sqlContabilidade, MilaLia.Core.SQL.EmptyParam)

    End Sub

    ''' <summary>
    ''' Version label of this update, the same text embedded in the ModifiedBy stamp.
    ''' </summary>
    Public Overrides Function Version() As String
        ' Must stay equal to the number inside _LogVersao so the version reported and the
        ' stamp written to the rows agree.
        Return "2012.340"
    End Function

    ''' <summary>
    ''' Creation time of this update. It is a constant, so every run and every database reports
    ''' the same value.
    ''' </summary>
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            ' Built without a DateTimeKind, so the value has Kind Unspecified and is not
            ' adjusted for any time zone when read.
            Return New DateTime(2018, 5, 15, 14, 20, 0)
        End Get
    End Property

    ''' <summary>
    ''' IUpdateBD.Run is met by passing pkEscola on to MotherRun from the base class; the SQL
    ''' work for this update is in ChildRun.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        ' pkEscola is passed unchanged; this class adds no check of its own before handing it
        ' on.
        MotherRun(pkEscola)
    End Sub

End Class
