Imports System.IO
Imports System.Drawing
Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions
Imports InovarDal
Imports InovarDal.DataAcessFactorys
Imports InovarDal.IdentOrmModel
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports InovarServices
Imports InovarServices.DALDTOs
Imports QRCoder
Imports SubSonic

Namespace DAL
''' <summary>
''' Holds unrelated helpers for data access, text formatting, dates, validation, SQL fragments,
''' images and encryption. Apart from the shared field below, the class keeps no state, so callers
''' (and several methods here) create a throwaway New UtilService when they need an instance method.
''' </summary>
Public Class UtilService
    ''' <summary>
    ''' Month number from which fund requests produce only a revenue note; ReqF_SoNotaReceita,
    ''' IsMesReqF_SoNotaReceita and GetDataInicialMesReqF_SoNotaReceita all read it, and it is a
    ''' mutable shared field, so assigning it moves the cut-off for every caller in the process.
    ''' </summary>
    Public Shared NumMes_ReqF_SoNotaReceita As Integer = 7

    ''' <summary>
    ''' Returns the newest updater version text, or an empty string when the table has no rows or
    ''' the query fails.
    ''' </summary>
    Public Function GetVersaoDoUpdater() As String
        Dim UltimaVersaoInstalador As String = ""
        Try
            ' Descending id order puts the most recent row first, so only row 0 is read below.
            Dim consultaSql As String = "Select Versao from versaoupdater order by id desc"
            Dim rsUltimaVersaoInstalador As DataTable

            ' Runs against the database selected by BdItem.Escola, not the accounting provider
            ' used elsewhere in this class.
            rsUltimaVersaoInstalador = SQL.Q(MilaLia.Core.[Shared].BdItem.Escola, consultaSql, SQL.EmptyParam)
            If rsUltimaVersaoInstalador.Rows.Count > 0 Then
                UltimaVersaoInstalador = rsUltimaVersaoInstalador.Rows(0).Try("Versao", "")
            End If
        Catch ex As Exception
            ' Any failure (missing table, connection error) is swallowed so the method falls
            ' through and returns the empty default.
            Dim nada As String = ""
        End Try

        Return UltimaVersaoInstalador
    End Function
    ''' <summary>
    ''' Creates a log record: the key passed to D_LOG is 0 here, while the overload below passes the
    ''' caller's key; otherwise both set the same fields in the same way.
    ''' </summary>
    Public Function SaveRegistoLOG _
        (ByVal AnoEconomico As Integer, ByVal TipoRegisto As String, _
         ByVal DescricaoRegisto As String, ByVal Anexo As Byte(), ByVal Utilizador As String) As Int32

        Dim Log As New DALContab.D_LOG(0)

        Log.AnoEconomico = AnoEconomico
        Log.TipoLOG = TipoRegisto
        ' Keeps at most the first 8000 characters of the description; shorter text is stored
        ' unchanged.
        Log.RegistoLOG = Mid(DescricaoRegisto, 1, 8000)
        Log.AnexoLOG = Anexo
        ' The user name passed to Save is what the record's audit data receives.
        Log.Save(Utilizador)

        ' PK_LOG is read after Save, so the caller gets the key of the record that was just
        ' written.
        Return Log.PK_LOG

    End Function

    ''' <summary>
    ''' Same as the overload above, but loads the record by PkLog first, so the fields below
    ''' overwrite that record before it is saved.
    ''' </summary>
    Public Function SaveRegistoLOG _
       (ByVal PkLog As Integer, ByVal AnoEconomico As Integer, ByVal TipoRegisto As String, _
        ByVal DescricaoRegisto As String, ByVal Anexo As Byte(), ByVal Utilizador As String) As Int32

        Dim Log As New DALContab.D_LOG(PkLog)

        Log.AnoEconomico = AnoEconomico
        Log.TipoLOG = TipoRegisto
        Log.RegistoLOG = Mid(DescricaoRegisto, 1, 8000)
        Log.AnexoLOG = Anexo
        Log.Save(Utilizador)

        Return Log.PK_LOG

    End Function
    ''' <summary>
    ''' The result depends only on the current date and a fixed suffix, so it changes once a day and
    ''' is the same on every machine whose clock shows the same day.
    ''' </summary>
    Public Function GeraPasswordDiaria() As String
        ' Date text and suffix are concatenated before hashing; ToMD5 returns 32 lowercase hex
        ' characters.
        Return ToMD5(Now.To_ddmmyyyy_ZeroPadded & "<DAILY_PASSWORD_SALT>")
    End Function
    ''' <summary>
    ''' Inclusive range test that compares calendar days only, so the time parts of all three
    ''' arguments are ignored.
    ''' </summary>
    Public Shared Function CheckDataEntreLimites _
        (ByVal data As DateTime, ByVal dataMinima As DateTime, ByVal dataMaxima As DateTime) As Boolean

        ' Example: data at 23:59 on the same day as dataMaxima still passes, because both sides
        ' are reduced to .Date.
        Return (data.Date >= dataMinima.Date AndAlso data.Date <= dataMaxima.Date)

    End Function
    ''' <summary>
    ''' Faz o arredondamento de um determinado numero de casas decimais
    ''' </summary>
    ''' <param name="Valor">Valor</param>
    ''' <param name="NumeroCasas">Numero de casas decimais</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function Arredonda(ByVal Valor As Double, Optional ByVal NumeroCasas As Integer = 2) As Double
        ' The tiny nudge away from zero compensates for binary values stored just below a
        ' midpoint; for example 2.675 is held as 2.67499999…, plus 1E-10 it becomes 2.6750000001
        ' and rounds to 2.68 instead of 2.67.
        If Valor < 0D Then
            ' Negative values are nudged further negative so that, with AwayFromZero, -2.675
            ' rounds to -2.68, mirroring the positive case.
            Return Math.Round(Valor - 1E-10, NumeroCasas, MidpointRounding.AwayFromZero)
        Else
            Return Math.Round(Valor + 1E-10, NumeroCasas, MidpointRounding.AwayFromZero)
        End If

    End Function
    ''' <summary>
    ''' Faz o arredondamento de um determinado numero de casas decimais
    ''' </summary>
    ''' <param name="Valor">Valor</param>
    ''' <param name="NumeroCasas">Numero de casas decimais</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function Arredonda(ByVal Valor As Decimal, Optional ByVal NumeroCasas As Integer = 2) As Decimal
        ' Same nudge-then-round rule as the Double overload; the nudge is a Double literal, so the
        ' arithmetic goes through the mixed Decimal/Double operators before the result comes back
        ' as Decimal.
        If Valor < 0D Then
            Return Math.Round(Valor - 1E-10, NumeroCasas, MidpointRounding.AwayFromZero)
        Else
            Return Math.Round(Valor + 1E-10, NumeroCasas, MidpointRounding.AwayFromZero)
        End If

    End Function

    ''' <summary>
    ''' True when an image record exists for the student; it loads the record by the Fk_Aluno column
    ''' and tests IsNew.
    ''' </summary>
    Function VerificaAlunoTemFoto(ByVal IDAluno As Integer) As Boolean
        Dim rsIm As New DALIMAGENS.Imagem(DALIMAGENS.Imagem.Columns.Fk_Aluno, IDAluno)
        ' IsNew stays set when the column lookup found no row, which is how absence is detected
        ' without a separate count query.
        If rsIm.IsNew Then
            Return False
        Else
            Return True
        End If

    End Function
    ''' <summary>
    ''' Same presence test as VerificaAlunoTemFoto, but against the staff image table keyed by
    ''' Fk_Pessoal.
    ''' </summary>
    Function VerificaPessoalTemFoto(ByVal IDPessoal As Integer) As Boolean
        Dim rsIm As New DALIMAGENS.Imagens_Pessoal(DALIMAGENS.Imagens_Pessoal.Columns.Fk_Pessoal, IDPessoal)
        If rsIm.IsNew Then
            Return False
        Else
            Return True
        End If

    End Function
    ''' <summary>
    ''' Copies the array into a new MemoryStream that the caller then owns and must dispose.
    ''' </summary>
    Function ByteArrayToStream(ByVal x() As Byte) As System.IO.Stream

        Dim m As New MemoryStream
        m.Write(x, 0, x.Length)
        ' Rewinding is required: after Write the position sits at the end, and a reader starting
        ' there would see no data.
        m.Position = 0
        Return m

    End Function

    ''' <summary>
    ''' Returns a two-item list: index 0 is the student key as text and index 1 the name; when no
    ''' student has that process number the defaults "0" and "" remain.
    ''' </summary>
    Function VerificaAlunoExiste(ByVal NumeroProcesso As Integer) As List(Of String)

        Dim aReturn As New List(Of String)
        aReturn.Add("0") 'PK aluno
        aReturn.Add("") 'Nome aluno

        ' Loads the student by process number; if several share the number, which one the record
        ' loader picks is not controlled here.
        Dim rsIdent As New DALIDENT.IdentAluno(DALIDENT.IdentAluno.Columns.NumeroProcesso, NumeroProcesso)
        If Not rsIdent.IsNew Then
            ' The integer key is converted to text because the list holds strings.
            aReturn(0) = rsIdent.Pk_IdentAluno
            aReturn(1) = rsIdent.Nome
        End If

        Return aReturn

    End Function
    ''' <summary>
    ''' Returns (key, name, process number) for each student that is not soft-deleted and has a
    ''' non-empty name, sorted by name.
    ''' </summary>
    Function GetAlunoProcessoNome() As List(Of Tuple(Of Integer, String, Integer))
        Dim lReturn As New List(Of Tuple(Of Integer, String, Integer))

        'SELECT PK_IdentAluno, NumeroProcesso, Nome
        'FROM dbo.IdentAluno
        Dim consultaSql As String = DALIDENT.DB.Select(DALIDENT.IdentAluno.Columns.Pk_IdentAluno, DALIDENT.IdentAluno.Columns.NumeroProcesso,
                                       DALIDENT.IdentAluno.Columns.Nome).
                                    From(DALIDENT.IdentAluno.Schema).BuildSqlStatement
        'WHERE(dbo.IdentAluno.DeletedOn IS NULL OR
        '  dbo.IdentAluno.DeletedOn = '19000101') AND ISNULL(dbo.IdentAluno.Nome, '') <> ''
        consultaSql &= "WHERE (" & DALIDENT.IdentAluno.Columns.DeletedOn & " IS NULL OR " &
            DALIDENT.IdentAluno.Columns.DeletedOn & "='19000101') AND ISNULL(" & DALIDENT.IdentAluno.Columns.Nome & ",'')<>'' " &
            "ORDER BY " & DALIDENT.IdentAluno.Columns.Nome & " ASC"

        ' The WHERE clause is appended as raw text to the statement built above; a row counts as
        ' live when DeletedOn is NULL or equal to the sentinel value in the literal.
        Dim rsAlunos As New DataTable
        ' Executed on the Ident connection, which is the database that holds IdentAluno.
        rsAlunos = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Ident, consultaSql, SQL.EmptyParam)
        For Each r As DataRow In rsAlunos.Rows
            ' Values are read by column name with defaults, so a NULL key or process number
            ' becomes 0 and a NULL name becomes "".
            Dim IdAluno As Integer = r.Try(DALIDENT.IdentAluno.Columns.Pk_IdentAluno, 0)
            Dim NomeAluno As String = r.Try(DALIDENT.IdentAluno.Columns.Nome, "")
            Dim Processo As Integer = r.Try(DALIDENT.IdentAluno.Columns.NumeroProcesso, 0)

            lReturn.Add(Tuple.Create(IdAluno, NomeAluno, Processo))

        Next

        Return lReturn

    End Function

    ''' <summary>
    ''' Staff counterpart of GetAlunoProcessoNome, returning the same tuple shape (key, name,
    ''' process number) so callers can treat both lists alike.
    ''' </summary>
    Function GetFuncionarioProcessoNome() As List(Of Tuple(Of Integer, String, Integer))
        Dim lReturn As New List(Of Tuple(Of Integer, String, Integer))

        Dim consultaSql As SqlQuery
        ' Only rows with Deleted = 0 are kept, sorted by name ascending.
        consultaSql = DALPESSOAL.DB.Select(DALPESSOAL.Pessoal.Columns.Pk_Pessoal, DALPESSOAL.Pessoal.Columns.Nome, DALPESSOAL.Pessoal.Columns.Numproc).
                             From(DALPESSOAL.Pessoal.Schema).
                             Where(DALPESSOAL.Pessoal.Columns.Deleted).IsEqualTo(0).
                             OrderAsc(DALPESSOAL.Pessoal.Columns.Nome)

        ' ExecuteDataSet returns one table for this single select, hence Tables(0).
        Dim rsFunc As DataTable = consultaSql.ExecuteDataSet().Tables(0)

        For Each r As DataRow In rsFunc.Rows
            Dim IdFunc As Integer = r.Try(DALPESSOAL.Pessoal.Columns.Pk_Pessoal, 0)
            Dim NomePessoal As String = r.Try(DALPESSOAL.Pessoal.Columns.Nome, "")
            Dim Processo As Integer = r.Try(DALPESSOAL.Pessoal.Columns.Numproc, 0)

            lReturn.Add(Tuple.Create(IdFunc, NomePessoal, Processo))

        Next

        Return lReturn

    End Function

    ''' <summary>
    ''' Returns a two-item list (staff key as text, name) for the live staff member with that
    ''' process number, or ("0", "") when there is none.
    ''' </summary>
    Function VerificaFuncionarioDocenteExiste(ByVal NumeroProcesso As Integer) As List(Of String)

        Dim rsDoc As DataSet
        Dim consultaSql As SqlQuery

        Dim aReturn As New List(Of String)
        aReturn.Add("0") 'PK funcionario
        aReturn.Add("") 'Nome funcionario

        ' Filters by process number and excludes rows whose Deleted flag is set.
        consultaSql = DALPESSOAL.DB.Select(DALPESSOAL.Pessoal.Columns.Pk_Pessoal, DALPESSOAL.Pessoal.Columns.Nome).
                             From(DALPESSOAL.Pessoal.Schema).
                             Where(DALPESSOAL.Pessoal.Columns.Numproc).IsEqualTo(NumeroProcesso).
                             And(DALPESSOAL.Pessoal.Columns.Deleted).IsEqualTo(0)

        rsDoc = consultaSql.ExecuteDataSet()

        ' The Return inside the loop means only the first row is used; with no ORDER BY, which
        ' duplicate comes first is up to the database.
        For Each r As DataRow In rsDoc.Tables(0).Rows
            aReturn(0) = r.Try("PK_Pessoal", "0")
            aReturn(1) = r.Try("Nome", "")
            Return aReturn
        Next

        Return aReturn

    End Function
    ''' <summary>
    ''' Returns the staff member's process number, or 0 when no row has that key or the value is
    ''' NULL.
    ''' </summary>
    Function GetNumProcessoFuncionario(ByVal Pk_Pessoal As Integer) As Integer

        Dim ds As DataTable
        Dim consultaSql As SqlQuery

        consultaSql = DALPESSOAL.DB.Select(DALPESSOAL.Pessoal.Columns.Numproc).
                             From(DALPESSOAL.Pessoal.Schema).Where(DALPESSOAL.Pessoal.Columns.Pk_Pessoal).IsEqualTo(Pk_Pessoal)

        ds = consultaSql.ExecuteDataSet.Tables(0)

        ' A missing staff key returns 0 instead of throwing on Rows(0).
        If ds.Rows.Count = 0 Then Return 0

        Return ds.Rows(0).Try(DALPESSOAL.Pessoal.Columns.Numproc, 0)

    End Function
    ''' <summary>
    ''' Returns (tax number, address) for a staff member, with the postal code and locality appended
    ''' to the street address when a postal code is linked.
    ''' </summary>
    Function GetNIF_Morada_Funcionario(ByVal Pk_Pessoal As Integer) As Tuple(Of String, String)

        Dim ds As DataTable
        Dim consultaSql As SqlQuery
        Dim Cod_Post As Integer
        Dim Morada, NIF As String
        Dim aReturn As Tuple(Of String, String)
        Dim Dao As New UtilService

        consultaSql = DALPESSOAL.DB.Select(DALPESSOAL.Pessoal.CfColumn.QualifiedName,
                         DALPESSOAL.Pessoal.MoradaColumn.QualifiedName,
                         DALPESSOAL.Pessoal.Id_CodPostalColumn.QualifiedName).
                             From(DALPESSOAL.Pessoal.Schema).
                             Where(DALPESSOAL.Pessoal.Columns.Pk_Pessoal).IsEqualTo(Pk_Pessoal)

        ds = consultaSql.ExecuteDataSet.Tables(0)

        ' An unknown key returns two empty strings, which differs from the "0" tax default used
        ' when the row exists but the value is NULL.
        If ds.Rows.Count = 0 Then Return Tuple.Create("", "")

        ' Columns are selected by qualified name but read by property name, so the row columns
        ' must carry the property names for these reads to find values.
        NIF = ds.Rows(0).Try(DALPESSOAL.Pessoal.CfColumn.PropertyName, "0")
        Cod_Post = ds.Rows(0).Try(DALPESSOAL.Pessoal.Id_CodPostalColumn.PropertyName, 0)
        Morada = ds.Rows(0).Try(DALPESSOAL.Pessoal.MoradaColumn.PropertyName, "")

        ' A key of 0 or less means no postal code is linked, so the address is returned as stored.
        If Cod_Post > 0 Then
            ' Uses the postal code service from the InovarServices namespace, a different class
            ' from this one despite the same name.
            Dim DadosCp As DTOCodigoPostal = New InovarServices.GLOBAL_.UtilService().DaDadosCodigoPostal(Cod_Post)
            If DadosCp.Localidade <> "" Then
                ' Example: street "Rua A", CP4 "1000", CP3 "100", locality "Vila" gives "Rua A"
                ' then a new line and "1000-100 Vila"; with a blank street only the second line is
                ' returned.
                If Trim(Morada) = "" Then
                    Morada = DadosCp.CP4 & "-" & DadosCp.CP3 & " " & DadosCp.Localidade
                Else
                    Morada = Morada & vbNewLine & DadosCp.CP4 & "-" & DadosCp.CP3 & " " & DadosCp.Localidade
                End If
            End If
        End If

        aReturn = Tuple.Create(NIF, Morada)
        Return aReturn

    End Function
    ''' <summary>
    ''' Loads the student by primary key and returns its process number as loaded by the record
    ''' class.
    ''' </summary>
    Function GetNumProcessoAluno(ByVal IdAluno As Integer) As Integer
        Dim rsIdent As New DALIDENT.IdentAluno(IdAluno)
        Return rsIdent.NumeroProcesso
    End Function
    ''' <summary>
    ''' Converts a raw cell value to T, substituting defaultValue for Nothing or DBNull; other
    ''' values go through CType, which throws if they cannot be converted.
    ''' </summary>
    Public Function TryGetValue(Of T)(ByVal value As Object, Optional ByVal defaultValue As T = Nothing) As T

        If value Is Nothing OrElse value Is DBNull.Value Then Return defaultValue

        Return CType(value, T)
    End Function
    ''' <summary>
    ''' Formats a date cell as a short date in the current culture, returning ValorDefeito when the
    ''' cell is NULL or holds the fallback date passed to Try.
    ''' </summary>
    Public Shared Function GetValorDataDaBaseDados(ByVal rs As DataRow, ByVal CampoBD As String, _
                                                   ByVal ValorDefeito As String) As String
        Dim DtaAux As String
        DtaAux = ValorDefeito
        ' The same fallback date is used both as Try's default and as the empty marker, so NULL
        ' and a stored fallback value are treated alike.
        If rs.Try(Of DateTime)(CampoBD, New DateTime(1900, 1, 1)) <> New DateTime(1900, 1, 1) Then DtaAux = rs.Try(Of DateTime)(CampoBD, New DateTime(1900, 1, 1)).ToShortDateString

        Return DtaAux

    End Function
    ''' <summary>
    ''' Returns the highest database version recorded for a school, either as a number without dots
    ''' or as the stored text, depending on RetiraPonto.
    ''' </summary>
    Public Function DaVersaoBaseDados(ByVal IDEscola As Integer, ByVal RetiraPonto As Boolean) As String

        Dim consultaSQL As String = ""
        Dim ds As DataTable = New DataTable

        ' With RetiraPonto the dots are removed and the rest cast to INT so MAX compares
        ' numerically; for example "1.023" becomes 1023, matching ConstroiVersaoDoPrograma(1, 23,
        ' False).
        If RetiraPonto = True Then
            ' Retirar o ponto da versao
            consultaSQL = "SELECT CASE WHEN (MAX(Versao) IS NULL) THEN 0 ELSE MAX(CAST(REPLACE(Versao, '.', '') AS INT)) END AS Versao "
            consultaSQL &= "FROM D_Versao "
            consultaSQL &= "WHERE (FK_Escola = @IDEscola) "

            ' An aggregate query returns exactly one row even with no matching data, and then the
            ' CASE yields 0.
            ds = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, consultaSQL, SQL.Parameter("IDEscola", IDEscola))
        Else
            consultaSQL = "SELECT CASE WHEN (Versao IS NULL) THEN '0' ELSE Versao END AS Versao "
            consultaSQL &= "FROM D_Versao "
            consultaSQL &= "WHERE (FK_Escola = @IDEscola) "
            ' Rows are ordered by the numeric value of the dotless text, so row 0 is the highest
            ' version; text ordering would put "1.100" before "1.99".
            consultaSQL &= "ORDER BY CAST(REPLACE(CASE WHEN (Versao IS NULL) THEN '0' ELSE Versao END, '.', '') AS INT) DESC"

            ds = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, consultaSQL, SQL.Parameter("IDEscola", IDEscola))

        End If



        ' Only the non-aggregate branch can produce zero rows, which happens when the school has
        ' no version rows.
        If ds.Rows.Count = 0 Then                       'Quando está a ZERO vai criar a tabela e consequentemente cria esta linha
            Return "0"
        Else
            ' The first column of the first row is the version; the value is returned as a string
            ' through implicit conversion.
            Return ds.Rows(0).Item(0)
        End If

    End Function
    ''' <summary>
    ''' Checks a nine-digit tax number with a weighted mod-11 check digit; blank input, the
    ''' all-nines value, and (when IgnorarLetras is set) any non-numeric input are accepted without
    ''' the check.
    ''' </summary>
    Shared Function ValidaNIF(ByVal NIF As String, ByVal IgnorarLetras As Boolean) As Boolean
        'IgnorarLetras = quando tem um B ou N retorn falso = não valida
        Dim IDX As Integer
        Dim NIFAux As String
        Dim XSoma, XMod As Integer

        'se o nif esiver vazio aceita, porque o preenchimento e´obrigatoria nalguns campos
        'dependendo so sitio onde está a ser utilizdo
        If Trim(NIF) = "" Then Return True

        ' With IgnorarLetras set, a value containing letters returns True and is not checked
        ' further.
        If IgnorarLetras Then
            If Not IsNumeric(NIF) Then Return True
        End If


        ' This exact value is accepted before any length or digit check.
        If NIF = "999999999" Then Return True

        ' Spaces are removed before counting, so "123 456 789" is checked as nine digits.
        NIFAux = Replace(NIF, " ", "")        'se tem espaços
        ' Anything other than exactly nine characters after removing spaces is rejected.
        If Len(NIFAux) <> 9 Then Return False
        If Not IsNumeric(NIFAux) Then Return False
        ' The ninth digit is the check digit compared against the weighted sum of the first eight.
        IDX = CInt(Right(NIFAux, 1))

        XSoma = 0
        ' Digit n (1 to 8) is multiplied by n + 1. Example "123456789":
        ' 1×2+2×3+3×4+4×5+5×6+6×7+7×8+8×9 = 240.
        For t As Integer = 2 To 9
            XSoma += CInt(Mid(NIFAux, t - 1, 1)) * t
        Next

        ' Continuing the example, 240 Mod 11 = 9, which equals the last digit 9, so the number
        ' passes.
        XMod = XSoma Mod 11

        ' A remainder of 10 cannot be a single digit, so it requires a check digit of 0.
        If XMod = 10 Then
            If IDX = 0 Then Return True Else Return False
        Else
            If IDX = XMod Then Return True Else Return False
        End If

    End Function
    ''' <summary>
    ''' Returns completed years between a birth date and another date; one is subtracted when the
    ''' birthday has not yet been reached in the other date's year.
    ''' </summary>
    Public Function CalculaIdade(ByVal DN As Date, ByVal OutraData As Date) As Integer

        Dim VarIdade As Integer = 0

        ' When the birth year is later than the other date's year the result is -1.
        If Year(DN) <= Year(OutraData) Then

            VarIdade = Year(OutraData) - Year(DN)

            ' Example: birth month 5 day 20, other date month 5 day 10, ten years apart: the
            ' months are equal and the day 20 > 10, so 10 becomes 9.
            Select Case Month(DN)
                Case Is > Month(OutraData)
                    VarIdade = VarIdade - 1
                Case Is = Month(OutraData)
                    Select Case Day(DN)
                        Case Is > Day(OutraData)
                            VarIdade = VarIdade - 1
                        Case Is <= Day(OutraData)


                    End Select
                ' An earlier birth month needs no correction; note that the same year with a later
                ' birth month yields 0 - 1 = -1.
                Case Is < Month(OutraData)
                    ' Concluiu que tem a idade da variavel VarIdade


            End Select

        ElseIf Year(DN) > Year(OutraData) Then

            'Ano de Nascimeno Superior ao Outra Data

            VarIdade = -1

        End If


        Return VarIdade

    End Function
    ''' <summary>
    ''' Reads the database name from a SubSonic provider's default connection string, or "" if no
    ''' segment mentions Database.
    ''' </summary>
    Public Function DaNomeBaseDados(ByVal NomeProvider As String) As String


        Dim StrSQL As String
        Dim SubStrings() As String
        ' Throws if NomeProvider is not a configured SubSonic provider name.
        StrSQL = SubSonic.DataService.Providers(NomeProvider).DefaultConnectionString
        ' Splitting on ";" gives one key=value segment per element of the connection string.
        SubStrings = Split(StrSQL, ";")

        For Each Str As String In SubStrings
            ' InStr returns the 1-based position or 0, so any segment containing "Database" in any
            ' letter case matches; the first match wins.
            If InStr(Str, "Database", CompareMethod.Text) Then
                ' The name is taken from the 11th character on, so the segment is expected to have
                ' exactly ten characters of key and separator before the value.
                Return Mid(Str, 11, Len(Str))
            End If

        Next

        Return ""

    End Function
    ''' <summary>
    ''' Builds a two-column dataset (id and text) for filling a combo box, with an optional raw
    ''' WHERE and ascending order by ValorOrdenar.
    ''' </summary>
    Function PreencheDSComboBoxes(ByVal NomeProvider As String, ByVal Tabela As String, _
        ByVal ValorID As String, ByVal ValorTexto As String, ByVal CondicaoWhere As String, ByVal ValorOrdenar As String) As DataSet

        ' The query targets the table by name on the named provider, so both must exist in
        ' SubSonic's configuration.
        Dim szSQL As New Query(Tabela, NomeProvider)
        ' The two column names are joined as raw text to form the select list.
        szSQL.SelectList = ValorID & "," & ValorTexto
        If CondicaoWhere <> "" Then
            ' The condition is passed through as written; an empty string means no filter.
            szSQL.WHERE(CondicaoWhere)
        End If
        ' Sorting is ascending only; ValorOrdenar need not be one of the selected columns.
        szSQL.OrderBy = OrderBy.Asc(ValorOrdenar)

        Dim ds As DataSet = szSQL.ExecuteDataSet
        ' Nothing is returned when the execution produced no table.
        If ds.Tables.Count > 0 Then
            Return ds
        End If

        Return Nothing
    End Function
    ''' <summary>
    ''' Returns an in-memory table of the twelve months in school-year order, starting at month 9
    ''' and ending at month 8.
    ''' </summary>
    Function DaTabelaMesesLectivos() As System.Data.DataTable
        'retorna uma tabale com os 12 meses
        Dim DtTable As New System.Data.DataTable
        ' PK_Mes holds the calendar month number, so callers can bind it as value and Mes or
        ' MesReduzido as display text.
        DtTable.Columns.Add("PK_Mes", Type.GetType("System.Int32"))
        DtTable.Columns.Add("Mes", Type.GetType("System.String"))
        DtTable.Columns.Add("MesReduzido", Type.GetType("System.String"))
        ' Accepting changes leaves rows in the Unchanged state, so the table does not look like
        ' pending inserts to code that inspects row state.
        DtTable.AcceptChanges()
        ' Row order, not PK_Mes, gives the school-year sequence; sorting by PK_Mes would bring
        ' back calendar order.
        DtTable.Rows.Add(New Object() {9, "Setembro", "Set"})
        DtTable.Rows.Add(New Object() {10, "Outubro", "Out"})
        DtTable.Rows.Add(New Object() {11, "Novembro", "Nov"})
        DtTable.Rows.Add(New Object() {12, "Dezembro", "Dez"})
        DtTable.Rows.Add(New Object() {1, "Janeiro", "Jan"})
        DtTable.Rows.Add(New Object() {2, "Fevereiro", "Fev"})
        DtTable.Rows.Add(New Object() {3, "Março", "Mar"})
        DtTable.Rows.Add(New Object() {4, "Abril", "Abr"})
        DtTable.Rows.Add(New Object() {5, "Maio", "Mai"})
        DtTable.Rows.Add(New Object() {6, "Junho", "Jun"})
        DtTable.Rows.Add(New Object() {7, "Julho", "Jul"})
        DtTable.Rows.Add(New Object() {8, "Agosto", "Ago"})
        DtTable.AcceptChanges()

        Return DtTable

    End Function
    ''' <summary>
    ''' Shortens a full name to at most three words: first name, second word (or the word after a
    ''' particle), and surname.
    ''' </summary>
    Function DaNomeReduzido(ByVal Nome As String) As String
        Dim Nomes() As String

        ' A single space is the separator, so consecutive spaces produce empty words that count in
        ' UBound.
        Nomes = Split(Nome, " ")

        ' UBound is the word count minus one: 0 means a single word, 1 means two words.
        Select Case UBound(Nomes)
            Case 0
                Return Nomes(0)
            Case 1
                Return Nomes(0) & " " & Nomes(UBound(Nomes))
            Case Else
                ' Example "Ana Maria Silva Costa": the second word is not a particle, giving "Ana
                ' Maria Costa".
                If UCase(Nomes(1)) <> "DE" And UCase(Nomes(1)) <> "DA" And UCase(Nomes(1)) <> "DO" Then
                    Return Nomes(0) & " " & Nomes(1) & " " & Nomes(UBound(Nomes))
                Else
                    ' Example "Ana de Sousa Costa" skips "de" and gives "Ana Sousa Costa"; with
                    ' three words such as "Ana da Costa" the middle is dropped, giving "Ana
                    ' Costa".
                    Return Nomes(0) & If(UBound(Nomes) > 2, " " & Nomes(2), "") & " " & Nomes(UBound(Nomes))
                End If
        End Select
    End Function
    ''' <summary>
    ''' Verifica identidade através do nome do ano
    ''' </summary>
    ''' <param name="NomeAno"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DaIDDoCursoPeloNomeAno(ByVal NomeAno As String) As Integer
        'NOMES DOS ANOS DO OUTRO NIVEL
        Select Case NomeAno
            ' The year names "1" to "4" map to 2; every other value, including unknown ones, falls
            ' through to 1.
            Case "1"
                Return 2
            Case "2"
                Return 2
            Case "3"
                Return 2
            Case "4"
                Return 2
        End Select

        Return 1

    End Function

    ''' <summary>
    ''' Replaces a DBNull with 0 or "" according to ColocaZero; other values, including Nothing, are
    ''' returned unchanged.
    ''' </summary>
    Function VerificaValoresNulos(ByVal Valor As Object, ByVal ColocaZero As Boolean) As Object

        ' Only DBNull.Value is matched; Nothing is not treated as null here.
        If Valor Is System.DBNull.Value Then
            If ColocaZero = True Then
                Return 0
            Else
                Return ""
            End If

        Else
            Return Valor
        End If

    End Function
    ''' <summary>
    ''' Maps a school-year code to a teaching-level id; codes outside the list return 0.
    ''' </summary>
    Function DaIDNivelEnsinoPeloAno(ByVal Ano As String) As Integer

        ' Matching is exact and case-sensitive, so "pre" or " 1" return 0.
        Select Case Ano
            Case "P3"
                Return 1
            Case "P4"
                Return 1
            Case "P5"
                Return 1
            Case "P6"
                Return 1
            Case "PRE"
                Return 1
            Case "1"
                Return 2
            Case "2"
                Return 2
            Case "3"
                Return 2
            Case "4"
                Return 2
            Case "1º CICLO"
                Return 2
            Case "5"
                Return 3
            Case "6"
                Return 3
            Case "7"
                Return 4
            Case "8"
                Return 4
            Case "9"
                Return 4
            Case "10"
                Return 5
            Case "11"
                Return 5
            Case "12"
                Return 5
            Case "OP-INTEGRAR"
                Return 6
            Case "P-CIDSE"
                Return 7
            Case "P-CIDDOV"
                Return 8
            Case "P-CIDPP"
                Return 9
            Case "P-CIDOCUP"
                Return 10
        End Select

        ' 0 signals an unrecognised year code.
        Return 0

    End Function
    ''' <summary>
    ''' Maps a year id to a level id; for every key in DaListaAnosEscolares the result equals
    ''' DaIDNivelEnsinoPeloAno applied to that key's code, e.g. id 9 is code "5" and both give 3.
    ''' </summary>
    Function DaIDNivelEnsinoPeloIDAno(ByVal IDAno As Integer) As Integer

        ' Ids 1 to 4 give 1, 5 to 8 give 2, 9 and 10 give 3, 11 to 13 give 4, 14 to 16 give 5.
        Select Case IDAno

            Case 1
                Return 1
            Case 2
                Return 1
            Case 3
                Return 1
            Case 4
                Return 1

            Case 5
                Return 2
            Case 6
                Return 2
            Case 7
                Return 2
            Case 8
                Return 2

            Case 9
                Return 3
            Case 10
                Return 3

            Case 11
                Return 4
            Case 12
                Return 4
            Case 13
                Return 4

            Case 14
                Return 5
            Case 15
                Return 5
            Case 16
                Return 5

            ' Ids outside 1 to 16 return 0.
            Case Else
                Return 0

        End Select

    End Function

    ''' <summary>
    ''' Returns year id to year code pairs; the ids are the same ones accepted by
    ''' DaIDNivelEnsinoPeloIDAno.
    ''' </summary>
    Public Function DaListaAnosEscolares() As Dictionary(Of Integer, String)

        ' Id 4 has no entry, although DaIDNivelEnsinoPeloIDAno still maps it to level 1.
        Dim VarLista As New Dictionary(Of Integer, String)
        VarLista.Add(1, "P3")
        VarLista.Add(2, "P4")
        VarLista.Add(3, "P5")

        VarLista.Add(5, "1")
        VarLista.Add(6, "2")
        VarLista.Add(7, "3")
        VarLista.Add(8, "4")

        VarLista.Add(9, "5")
        VarLista.Add(10, "6")

        VarLista.Add(11, "7")
        VarLista.Add(12, "8")
        VarLista.Add(13, "9")

        VarLista.Add(14, "10")
        VarLista.Add(15, "11")
        VarLista.Add(16, "12")

        Return VarLista

    End Function
    ''' <summary>
    ''' Returns the full month name for 1 to 12, "" for 0, an additional-month label above 12, and
    ''' throws for negative numbers.
    ''' </summary>
    Public Shared Function NomeDoMes(ByVal Numero As Integer) As String

        'retorna o nome do mes

        Select Case Numero
            ' 0 is accepted and yields an empty name, which lets callers pass an unset month.
            Case 0
                Return ""
            Case 1
                Return "Janeiro"
            Case 2
                Return "Fevereiro"
            Case 3
                Return "Março"
            Case 4
                Return "Abril"
            Case 5
                Return "Maio"
            Case 6
                Return "Junho"
            Case 7
                Return "Julho"
            Case 8
                Return "Agosto"
            Case 9
                Return "Setembro"
            Case 10
                Return "Outubro"
            Case 11
                Return "Novembro"
            Case 12
                Return "Dezembro"
            ' Codes above 12 are additional months and are labelled by NomeDoMesAdicional, which
            ' gives an abbreviated form, not a full name.
            Case Is > 12
                Return NomeDoMesAdicional(Numero)
            ' Only negative values reach this branch.
            Case Else
                Throw New ArgumentException("Argumento número do mes inválido.")
        End Select

    End Function
    ''' <summary>
    ''' Reduces an additional-month code to the calendar month it belongs to, recursing until the
    ''' result is 12 or less.
    ''' </summary>
    Public Shared Function GetNumMesNormalDoMesAdicional(MesAdicional As Integer) As Integer

        Dim MesNormal As Integer = 0
        Dim Mes As Integer = 0

        ' RequisicaoFundosService supplies where the normal month starts inside the code and how
        ' many leading digits form the prefix.
        Dim ReqFSrv As New RequisicaoFundosService
        ' Item1 is the start position of the normal month and Item2 the number of prefix digits.
        Dim dPosiDig As Tuple(Of Integer, Integer) = ReqFSrv.GetPosicaoNormalNumDigitosRetirarMesAdicional(MesAdicional)
        Dim NumDigitos As Integer = dPosiDig.Item2
        Dim PosicaoNormal As Integer = dPosiDig.Item1

        ' Mid is applied to the integer, which VB converts to its digit text first.
        Mes = CInt(Mid(MesAdicional, 1, NumDigitos)) - 1
        ' Takes the digits from PosicaoNormal to the end; for example, if the service reports
        ' position 2 for code 23, the month is 3.
        MesNormal = CInt(Mid(MesAdicional, PosicaoNormal, Len(MesAdicional)))

        ' A result still above 12 is itself an additional-month code, so the same decomposition is
        ' applied again.
        If MesNormal > 12 Then
            Return GetNumMesNormalDoMesAdicional(MesNormal)
        Else
            Return MesNormal
        End If

    End Function
    ''' <summary>
    ''' Labels an additional-month code as "Abbrev. (Adic.n)", where n is the code's prefix minus
    ''' one.
    ''' </summary>
    Public Shared Function NomeDoMesAdicional(ByVal Mes As Integer) As String

        Dim MesNormal As String
        Dim Mesz As Integer = 0
        Dim Mes00 As Integer = 0

        ' Same decomposition as GetNumMesNormalDoMesAdicional, using the service to locate prefix
        ' and month.
        Dim ReqFSrv As New RequisicaoFundosService
        Dim dPosiDig As Tuple(Of Integer, Integer) = ReqFSrv.GetPosicaoNormalNumDigitosRetirarMesAdicional(Mes)
        Dim NumDigitos As Integer = dPosiDig.Item2
        Dim PosicaoNormal As Integer = dPosiDig.Item1

        ' Example: for code 23 read as prefix "2" (one digit) and month "3", Mes00 is 2 - 1 = 1.
        Mes00 = CInt(Mid(Mes, 1, NumDigitos)) - 1
        ' Continuing the example, Mesz is 3, so the label becomes "Mar. (Adic.1)".
        Mesz = CInt(Mid(Mes, PosicaoNormal, Len(Mes)))
        ' A month part above 12 is decomposed again and its label returned as is.
        If Mesz > 12 Then
            MesNormal = NomeDoMesAdicional(Mesz)
            Return MesNormal
        End If

        ' A month part of 0 reaches the Else and throws.
        Select Case Mesz
            Case 1
                MesNormal = "Jan. (Adic." & Mes00 & ")"
            Case 2
                MesNormal = "Fev. (Adic." & Mes00 & ")"
            Case 3
                MesNormal = "Mar. (Adic." & Mes00 & ")"
            Case 4
                MesNormal = "Abr. (Adic." & Mes00 & ")"
            Case 5
                MesNormal = "Mai. (Adic." & Mes00 & ")"
            Case 6
                MesNormal = "Jun. (Adic." & Mes00 & ")"
            Case 7
                MesNormal = "Jul. (Adic." & Mes00 & ")"
            Case 8
                MesNormal = "Ago. (Adic." & Mes00 & ")"
            Case 9
                MesNormal = "Set. (Adic." & Mes00 & ")"
            Case 10
                MesNormal = "Out. (Adic." & Mes00 & ")"
            Case 11
                MesNormal = "Nov. (Adic." & Mes00 & ")"
            Case 12
                MesNormal = "Dez. (Adic." & Mes00 & ")"
            Case Else
                Throw New ArgumentException("Argumento número do mes inválido.")
        End Select

        Return MesNormal

    End Function
    ''' <summary>
    ''' Labels a reversal month as "Abbrev. (Est. NumeroReq)", with the month taken from the code
    ''' after its first digit.
    ''' </summary>
    Public Shared Function NomeDoMesEstornoReqFundos _
        (ByVal Mes As Integer, ByVal NumeroReq As Integer) As String

        Dim MesNormal As String
        Dim Mesz As Integer = 0


        ' Unlike the additional-month helpers, exactly one leading digit is dropped: code 15 gives
        ' month 5, and 315 gives 15, which is handled by recursion.
        Mesz = CInt(Mid(Mes, 2, Len(Mes)))
        ' Recursion continues dropping one digit at a time until the remainder is a month number.
        If Mesz > 12 Then
            MesNormal = NomeDoMesEstornoReqFundos(Mesz, NumeroReq)
            Return MesNormal
        End If

        ' A remainder of 0, as in code 10, throws in the Else branch.
        Select Case Mesz
            Case 1
                MesNormal = "Jan. (Est. " & NumeroReq & ")"
            Case 2
                MesNormal = "Fev. (Est. " & NumeroReq & ")"
            Case 3
                MesNormal = "Mar. (Est. " & NumeroReq & ")"
            Case 4
                MesNormal = "Abr. (Est. " & NumeroReq & ")"
            Case 5
                MesNormal = "Mai. (Est. " & NumeroReq & ")"
            Case 6
                MesNormal = "Jun. (Est. " & NumeroReq & ")"
            Case 7
                MesNormal = "Jul. (Est. " & NumeroReq & ")"
            Case 8
                MesNormal = "Ago. (Est. " & NumeroReq & ")"
            Case 9
                MesNormal = "Set. (Est. " & NumeroReq & ")"
            Case 10
                MesNormal = "Out. (Est. " & NumeroReq & ")"
            Case 11
                MesNormal = "Nov. (Est. " & NumeroReq & ")"
            Case 12
                MesNormal = "Dez. (Est. " & NumeroReq & ")"
            Case Else
                Throw New ArgumentException("Argumento número do mes inválido.")
        End Select

        Return MesNormal

    End Function
    ''' <summary>
    ''' Same digit rule as NomeDoMesEstornoReqFundos, producing "Abbrev. (Regul. NumeroReq)" labels.
    ''' </summary>
    Public Shared Function NomeDoMesRegularizacaoReqFundos _
        (ByVal Mes As Integer, ByVal NumeroReq As Integer) As String

        Dim MesNormal As String
        Dim Mesz As Integer = 0


        ' Drops the first digit of the code; example 27 gives month 7, so the label is "Jul.
        ' (Regul. n)".
        Mesz = CInt(Mid(Mes, 2, Len(Mes)))
        If Mesz > 12 Then
            MesNormal = NomeDoMesRegularizacaoReqFundos(Mesz, NumeroReq)
            Return MesNormal
        End If
        Select Case Mesz
            Case 1
                MesNormal = "Jan. (Regul. " & NumeroReq & ")"
            Case 2
                MesNormal = "Fev. (Regul. " & NumeroReq & ")"
            Case 3
                MesNormal = "Mar. (Regul. " & NumeroReq & ")"
            Case 4
                MesNormal = "Abr. (Regul. " & NumeroReq & ")"
            Case 5
                MesNormal = "Mai. (Regul. " & NumeroReq & ")"
            Case 6
                MesNormal = "Jun. (Regul. " & NumeroReq & ")"
            Case 7
                MesNormal = "Jul. (Regul. " & NumeroReq & ")"
            Case 8
                MesNormal = "Ago. (Regul. " & NumeroReq & ")"
            Case 9
                MesNormal = "Set. (Regul. " & NumeroReq & ")"
            Case 10
                MesNormal = "Out. (Regul. " & NumeroReq & ")"
            Case 11
                MesNormal = "Nov. (Regul. " & NumeroReq & ")"

            Case 12
                MesNormal = "Dez. (Regul. " & NumeroReq & ")"
            Case Else
                Throw New ArgumentException("Argumento número do mes inválido.")
        End Select

        Return MesNormal

    End Function
    ''' <summary>
    ''' Inverse of NomeDoMes for the twelve full names; matching is exact and case-sensitive.
    ''' </summary>
    Public Shared Function NumeroDoMes(ByVal Nome As String) As Integer

        'retorna o numero do mes

        Select Case Nome

            Case "Janeiro"
                Return 1
            Case "Fevereiro"
                Return 2
            Case "Março"
                Return 3
            Case "Abril"
                Return 4
            Case "Maio"
                Return 5
            Case "Junho"
                Return 6
            Case "Julho"
                Return 7
            Case "Agosto"
                Return 8
            Case "Setembro"
                Return 9
            Case "Outubro"
                Return 10
            Case "Novembro"
                Return 11
            Case "Dezembro"
                Return 12
            ' Any other text, including the abbreviations and "", throws.
            Case Else
                Throw New ArgumentException("Argumento Nome do mes inválido.")
        End Select

    End Function
    ''' <summary>
    ''' Returns the three-letter abbreviation with a trailing dot, upper-cased when Maiusculas is
    ''' set.
    ''' </summary>
    Shared Function NomeDoMesAbreviado _
         (ByVal Numero As Integer, ByVal Maiusculas As Boolean) As String

        'retorna o nome do mes abreviado 

        Select Case Numero
            Case 1
                If Maiusculas Then
                    Return "JAN."
                Else
                    Return "Jan."
                End If

            Case 2
                If Maiusculas Then
                    Return "FEV."
                Else
                    Return "Fev."
                End If

            Case 3
                If Maiusculas Then
                    Return "MAR."
                Else
                    Return "Mar."
                End If

            Case 4
                If Maiusculas Then
                    Return "ABR."
                Else
                    Return "Abr."
                End If

            Case 5
                If Maiusculas Then
                    Return "MAI."
                Else
                    Return "Mai."
                End If

            Case 6
                If Maiusculas Then
                    Return "JUN."
                Else
                    Return "Jun."
                End If

            Case 7
                If Maiusculas Then
                    Return "JUL."
                Else
                    Return "Jul."
                End If

            Case 8
                If Maiusculas Then
                    Return "AGO."
                Else
                    Return "Ago."
                End If

            Case 9
                If Maiusculas Then
                    Return "SET."
                Else
                    Return "Set."
                End If

            Case 10
                If Maiusculas Then
                    Return "OUT."
                Else
                    Return "Out."
                End If

            Case 11
                If Maiusculas Then
                    Return "NOV."
                Else
                    Return "Nov."
                End If

            Case 12
                If Maiusculas Then
                    Return "DEZ."
                Else
                    Return "Dez."
                End If

            ' Additional-month codes get NomeDoMesAdicional's label, and the Maiusculas flag has
            ' no effect on it.
            Case Is > 12
                Return NomeDoMesAdicional(Numero)

            ' Unlike NomeDoMes, 0 is not accepted here and throws.
            Case Else
                Throw New ArgumentException("Argumento número do mes inválido.")

        End Select


    End Function
    ''' <summary>
    ''' Returns the first and last words of the name separated by a space, or the name unchanged
    ''' when it has one word.
    ''' </summary>
    Function DaPrimeiroUltimoNome(ByVal Nome As String) As String
        Dim Nomes() As String

        Nomes = Split(Nome, " ")

        ' A trailing space creates an empty last word, which would make the result end in a space.
        Select Case UBound(Nomes)
            Case 0
                Return Nomes(0)
            Case Else
                Return Nomes(0) & " " & Nomes(UBound(Nomes))
        End Select
    End Function

    ''' <summary>
    ''' Parses a date string, first with CDate and, if that throws, by splitting on "-" or "/" by
    ''' hand.
    ''' </summary>
    Public Shared Function CDateMinha(ByVal Data As String) As DateTime
        Dim NovaData As DateTime
        Dim Teste As DateTime

        ' Both conversions below use the current culture, so any failure, including the test
        ' literal, moves to the manual parse.
        Try
            ' If the culture cannot read this day-month-year literal, the Catch runs even when
            ' Data itself would have parsed.
            Teste = "31-08-2009"        'Só para testar logo a data
            NovaData = CDate(Data)      'Tenta converter
        Catch ex As Exception
            Dim Dia, Mes, Ano As Integer
            Dia = 0
            Mes = 0
            Ano = 0

            ' The dash form is handled first, so text containing both separators is split on "-".
            If InStr(Data, "-", CompareMethod.Text) <> 0 Then 'Para testar se o "-" existe ou não na data

                Dim Dta() As String
                Dta = Split(Data, "-")

                ' A first part above 100 can only be a year, so the text is read as
                ' year-month-day; otherwise as day-month-year.
                If CInt(Dta(0)) > 100 Then   'Separa ano dos dias e diria com menos que 4 digitos
                    Dia = CInt(Dta(2))
                    Mes = CInt(Dta(1))

                    ' A year part longer than four characters keeps its first four, which drops a
                    ' time appended after a space.
                    If Len(Dta(0)) > 4 Then     'Ainda para o ano
                        Ano = CInt(Mid(Dta(0), 1, 4))
                    Else
                        Ano = CInt(Dta(0))
                    End If
                Else
                    ' Example "15-03-20xx 10:30": day 15, month 3, and the third part's first four
                    ' characters as year.
                    Dia = CInt(Dta(0))
                    Mes = CInt(Dta(1))
                    If Len(Dta(2)) > 4 Then     'Ainda para o ano
                        Ano = CInt(Mid(Dta(2), 1, 4))
                    Else
                        Ano = CInt(Dta(2))
                    End If
                End If


                NovaData = New DateTime(Ano, Mes, Dia)
                Return NovaData

            ElseIf InStr(Data, "/", CompareMethod.Text) <> 0 Then 'Para testar se o "/" existe ou não na data

                ' With slashes the first part is taken as the month and the second as the day.
                Dim Dta() As String
                Dta = Split(Data, "/")
                If Len(Dta(2)) > 4 Then     'Ainda para o ano
                    Ano = CInt(Mid(Dta(2), 1, 4))
                Else
                    Ano = CInt(Dta(2))
                End If

                ' New DateTime throws for impossible combinations, such as month 13 from a
                ' day-first string.
                NovaData = New DateTime(Ano, CInt(Dta(0)), CInt(Dta(1)))

                Return NovaData
            End If

            ' Strings with neither separator retry CDate, which throws the conversion error back
            ' to the caller.
            GoTo TryAgain
        End Try

        ' Reached only when the first CDate succeeded.
        Return NovaData
TryAgain:
        ' Reached only by the GoTo, so this conversion is expected to fail and propagate its
        ' exception.
        NovaData = CDate(Data)
        Return NovaData
    End Function
    ''' <summary>
    ''' Like CDateMinha but keeps a time part: after a failed CDate the date is parsed by hand and
    ''' the text after the first space is re-attached; ComHoras is not read.
    ''' </summary>
    Public Shared Function CDateMinha(ByVal Data As String, ByVal ComHoras As Boolean) As DateTime
        Dim NovaData As DateTime
        Dim Teste As DateTime

        Try
            Teste = "31-08-2009"        'Só para testar logo a data
            NovaData = CDate(Data)      'Tenta converter
        Catch ex As Exception
            ' Splitting on spaces separates date and time, for example into "dd-mm-yyyy" and
            ' "hh:mm".
            Dim Str() As String
            Str = Split(Data, " ")
            ' With no space (or more than two), the plain date parser handles the whole string and
            ' no time is kept.
            If UBound(Str) <> 1 AndAlso UBound(Str) <> 2 Then 'Esta certo
                NovaData = CDateMinha(Data)
                Return NovaData
            Else
                ' CDateMinha drops the time from the year part itself, and the time in Str(1) is
                ' then joined to the date text and parsed again in the current culture.
                NovaData = CDate(CDateMinha(Data) & " " & Str(1))
                Return NovaData
            End If
        End Try

        Return NovaData
    End Function
    ''' <summary>
    ''' Builds "dd-mm-yyyy" with day and month padded to two digits; the year is written as is,
    ''' without padding.
    ''' </summary>
    Public Shared Function CDateSQL(ByVal Data As DateTime) As String

        ' Example: a date with day 5 and month 3 starts "05-03-".
        Return IIf(Data.Day < 10, "0", "") & Data.Day & "-" & IIf(Data.Month < 10, "0", "") & Data.Month & "-" & Data.Year
    End Function
    ''' <summary>
    ''' Formats a version as major plus a three-digit minor, e.g. (1, 23) gives "1.023" or "1023";
    ''' the dotless form is what DaVersaoBaseDados compares numerically.
    ''' </summary>
    Public Shared Function ConstroiVersaoDoPrograma(ByVal Major As Integer, ByVal Minor As Integer, ByVal ComPonto As Boolean) As String

        Dim Vmajor, Vminor As String


        Vmajor = CStr(Major)
        Vminor = CStr(Minor)
        ' Padding keeps numeric ordering correct: without it, minor 5 would give "15" and rank
        ' below "1023".
        Vminor = Vminor.PadLeft(3, "0"c)

        ' A minor above 999 is not truncated and yields four or more digits.
        If ComPonto Then
            Return Vmajor & "." & Vminor
        Else
            Return Vmajor & Vminor
        End If


    End Function

    ''' <summary>
    ''' Reports whether the staff module is usable by trying to load a staff record; any exception
    ''' is taken to mean it is not.
    ''' </summary>
    Public Shared Function CheckUsamProgramaInovarPessoal() As Boolean
        'verifica se existe a tabela Pessoal
        Try
            ' Loading the record with key 1 is the probe; the instance itself is discarded.
            Dim pesT = New DALPESSOAL.Pessoal(1)
            Return True
        Catch ex As Exception
            ' Missing tables, missing providers and connection failures all end here as False.
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Gera um 'N' viriados parâmetros para sintaxe 'in (param)' para um select
    ''' </summary>
    ''' <param name="values">Lista de valores (enumerável de Integer)</param>
    ''' <param name="toInclude">Valor único a incluir (Optional; default = '')</param>
    ''' <returns>
    ''' "(N)" para valores inteiros, concatenando 'toInclude' ao enumerável
    ''' Ex.: "(4, 10, 3)"
    ''' Ex.: "(4, 10, 3, 23)" (toInclude=23)
    ''' "(-1)" para um enumerável vazio e 'toInclude=''' (neste caso o 'in' nunca devolve nada)
    ''' "(N)" para um enumerável vazio e 'toInclude=N'
    ''' </returns>
    ''' <remarks></remarks>
    Public Shared Function BuildIN(ByVal values As IEnumerable(Of Integer), Optional ByVal toInclude As String = "") As String
        ' Count enumerates the sequence, so a lazily evaluated source is read twice.
        If values.Count = 0 AndAlso toInclude = "" Then Return "(-1)"
        ' String.Join writes each integer in its normal text form; an empty sequence gives "".
        Dim sValues As String = String.Join(", ", values)

        ' toInclude is appended as given, without quoting or escaping.
        If toInclude <> "" Then
            sValues &= If(sValues = "", "", ", ") & toInclude
        End If

        Return String.Concat("(", sValues, ")")
    End Function

    ''' <summary>
    ''' Builds a quoted IN list from strings, doubling each single quote; example ("O'Neil", "A")
    ''' gives "('O''Neil', 'A')".
    ''' </summary>
    Public Shared Function BuildIN(ByVal values As IEnumerable(Of String)) As String
        ' An empty sequence gives "('')", which matches only empty strings.
        If values.Count = 0 Then Return "('')"

        Dim res As String = ""
        For Each value As String In values
            ' Each item is prefixed with ", ", and Substring(2) below removes the first one.
            res &= ", '" & Replace(value, "'", "''") & "'"
        Next
        ' Strips the leading separator before wrapping the list in parentheses.
        Return String.Concat("(", res.Substring(2), ")")
    End Function

    ''' <summary>
    ''' Builds an IN list of day literals from dates, using the ToSqlDate extension on each date
    ''' reduced to its day.
    ''' </summary>
    Public Shared Function BuildIN(ByVal values As IEnumerable(Of DateTime)) As String
        ' An empty sequence becomes "(GETDATE())", so the SQL still parses.
        If values.Count = 0 Then Return "(GETDATE())"

        Dim res As String = ""
        For Each value As Date In values
            ' .Date drops the time before formatting.
            res &= ", '" & value.Date.ToSqlDate & "'"
        Next
        Return String.Concat("(", res.Substring(2), ")")
    End Function
    ''' <summary>
    ''' Builds a condition matching value anywhere in the column: exact, as suffix, as prefix, or
    ''' contained.
    ''' </summary>
    Public Function BuildLike(ByVal column As String, ByVal value As String) As String

        ' {0} is the column expression and {1} the escaped value; the same column is repeated in
        ' all four tests.
        Dim TTpl As String = "({0} LIKE '{1}' OR {0} LIKE '%{1}' OR {0} LIKE '{1}%' OR {0} LIKE '%{1}%')"
        ' EscapeToSql is applied to the value only; the column text is used as given.
        Return TTpl.FormatWith(column, value.EscapeToSql)
    End Function

    ''' <summary>
    ''' Parses with the current culture and returns 0 on failure, so "abc", "" and "0" all give 0.
    ''' </summary>
    Public Shared Function CDouble(ByVal Valor As String) As Double

        Dim VarAux As Double
        ' Double.TryParse uses the current culture, so "1,5" and "1.5" parse differently on
        ' different machines.
        If Not Double.TryParse(Valor, VarAux) Then
            Return 0
        Else
            Return VarAux
        End If

    End Function

    ''' <summary>
    ''' Returns a sorted DataView over the table; the rows are shared with dTable, not copied.
    ''' </summary>
    Shared Function SortDataTable(ByVal dTable As DataTable, ByVal ColumnName As String, Optional OrderByAsc As Boolean = True) As DataView
        Dim dView As New DataView(dTable)

        ' The sort expression is column name plus direction; a name with spaces must be bracketed
        ' by the caller.
        dView.Sort = ColumnName & If(OrderByAsc, " ASC", " DESC")
        Return dView
    End Function
    ''' <summary>
    ''' Converts text to title case, then lower-cases short words and "Dos"; example "CASA DA PRAIA
    ''' DOS MARES" gives "Casa da Praia dos Mares".
    ''' </summary>
    Shared Function ToProperCase(ByVal text As String) As String
        Dim TextReturn As String = ""
        ' StrConv title-cases the whole text first, so the checks below see capitalised words such
        ' as "Da" and "Dos".
        Dim Str() As String = StrConv(text, VbStrConv.ProperCase).Split(" "c)

        For Each S As String In Str

            ' Any word of one or two characters becomes lower case, including initials.
            If Len(S) < 3 Then
                S = S.ToLower
            End If

            ' "Dos" is the only three-letter word forced to lower case.
            If S = "Dos" Then
                S = S.ToLower
            End If

            TextReturn &= S & " "
        Next

        Return Trim(TextReturn)

    End Function
    ''' <summary>
    ''' Builds a comparison key: words of two characters or fewer removed, spaces, punctuation and
    ''' accents stripped, then lower-cased; Nothing or blank gives "".
    ''' </summary>
    Shared Function NormComp(ByVal text As String) As String

        ' Blank input returns early so the helpers never see Nothing.
        If text Is Nothing OrElse Trim(text) = "" Then Return ""
        ' Order matters: example "Rua da Paz, Lda." drops "da", joins to "RuaPaz,Lda.", removes
        ' punctuation to "RuaPazLda", and ends as "ruapazlda".
        Return StripAccents(StripPonctuation(StripParticlesAndSpaces(text))).ToLower()

    End Function

    ''' <summary>
    ''' Drops words of two characters or fewer and joins the rest with no separator.
    ''' </summary>
    Private Shared Function StripParticlesAndSpaces(ByVal text As String) As String
        Dim res As String = ""
        For Each palavra As String In text.Split(New String() {" "}, StringSplitOptions.RemoveEmptyEntries)
            ' Length is measured before punctuation is removed, so "A." counts as two characters
            ' and is dropped.
            If palavra.Length <= 2 Then Continue For
            res &= palavra
        Next

        Return res
    End Function

    ''' <summary>
    ''' Removes the listed punctuation marks; other symbols such as hyphens remain.
    ''' </summary>
    Private Shared Function StripPonctuation(ByVal text As String) As String
        Return text.Replace(".", "").Replace(".", "").Replace(",", "").Replace(":", "").Replace(";", "").Replace("!", "").Replace("?", "")
    End Function

    ''' <summary>
    ''' Converts the text to a single-byte code page and back; accented Latin letters it cannot hold
    ''' go through the encoder's fallback, which is how the accents are removed.
    ''' </summary>
    Public Shared Function StripAccents(ByVal text As String) As String
        If text Is Nothing Then Return ""
        ' The encoding is looked up by name; where the platform does not provide this code page,
        ' GetEncoding throws.
        Dim isoEncoding As Encoding = Encoding.GetEncoding("iso-8859-8")
        ' Characters with no close mapping come back as "?", so the output can differ from the
        ' input in more than accents.
        Dim iso8859bytes As Byte() = Encoding.Convert(Encoding.UTF8, isoEncoding, Encoding.UTF8.GetBytes(text))
        Return isoEncoding.GetString(iso8859bytes)
    End Function
    ''' <summary>
    ''' Turns "abc,def,ghi" into "('abc','def','ghi')" with quotes doubled; an empty string gives
    ''' "()".
    ''' </summary>
    Public Shared Function MakeInFromCsv(ByVal text As String) As String

        'recebe: CSV String: "abc,def,ghi"
        'devolve: " in ('abc','def','ghi') "

        If text = "" Then Return "()"

        ' Items are not trimmed, so "a, b" yields "('a',' b')".
        Dim res As String = "("
        For Each meb As String In Split(text, ",")
            ' Each item is followed by a comma, and the last one is removed below.
            res &= "'" & Replace(meb, "'", "''") & "',"
        Next
        ' Removes the trailing comma left by the loop.
        res = Left(res, Len(res) - 1)
        Return res & ")"

    End Function
    ''' <summary>
    ''' Searches postal codes by any combination of four-digit code, three-digit suffix and partial
    ''' locality, returning ID, CP4, CP3, a combined Codigo and Localidade.
    ''' </summary>
    Function DaListaCodigosPostais(ByVal CP4 As String, ByVal CP3 As String, ByVal Localidade As String) As DataSet
        ' retorna os codigos postais sobre a seguinte formula ('1004', '200')
        Dim ConsulSQL As String

        ' Doubling single quotes keeps a locality such as "Sant'Ana" inside its SQL literal.
        Localidade = Replace(Localidade, "'", "''")
        ' CLng removes leading zeros, e.g. "0050" becomes "50", so the value is compared as a
        ' number; non-numeric input throws.
        If Trim(CP4) <> "" Then CP4 = CStr(CLng(CP4))
        If Trim(CP3) <> "" Then CP3 = CStr(CLng(CP3))

        ' NULL parts become "", and the combined Codigo column joins CP4 and CP3 with two spaces.
        ConsulSQL = "SELECT dbo.T_CODIGOS_POSTAIS.ID, CASE WHEN (dbo.T_CODIGOS_POSTAIS.codigo IS NULL) THEN '' " & _
 "ELSE dbo.T_CODIGOS_POSTAIS.codigo END AS CP4, " & _
"CASE WHEN (dbo.T_CODIGOS_POSTAIS.CP3 IS NULL) THEN '' " & _
"ELSE dbo.T_CODIGOS_POSTAIS.CP3 END AS CP3, CASE WHEN (dbo.T_CODIGOS_POSTAIS.codigo IS NULL) " & _
"THEN '' ELSE dbo.T_CODIGOS_POSTAIS.codigo END + '  ' + CASE WHEN (dbo.T_CODIGOS_POSTAIS.CP3 IS NULL) " & _
"THEN '' ELSE dbo.T_CODIGOS_POSTAIS.CP3 END AS Codigo, dbo.T_CODIGOS_POSTAIS.Localidade "
        ConsulSQL &= "FROM dbo.T_CODIGOS_POSTAIS "

        ' Each outer Case is taken only if the earlier ones failed, so the second means CP4 is
        ' filled, the third means both codes are filled, and the Else means all three are.
        Select Case True
            ' With no CP4, the filter uses CP3 and/or locality; with all three blank no WHERE is
            ' added and every row is returned.
            Case CP4 = ""
                Select Case True
                    Case CP3 = ""
                        If Localidade <> "" Then ConsulSQL &= "WHERE(Localidade Like '%" & Localidade & "%') "
                    Case Localidade = ""
                        ConsulSQL &= "WHERE(CP3 = " & CP3 & ") "
                    Case Else
                        ConsulSQL &= "WHERE(CP3 = " & CP3 & ") AND (Localidade Like '%" & Localidade & "%') "
                End Select
            ' CP4 is filled here, so the filter is the code alone or the code plus a locality
            ' match.
            Case CP3 = ""
                Select Case True
                    Case CP4 = ""
                        If Localidade <> "" Then ConsulSQL &= "WHERE(Localidade Like '%" & Localidade & "%') "
                    Case Localidade = ""
                        ConsulSQL &= "WHERE(Codigo = " & CP4 & ") "
                    Case Else
                        ConsulSQL &= "WHERE(Codigo = " & CP4 & ") AND (Localidade Like '%" & Localidade & "%') "
                End Select

            ' Both codes are filled and the locality is blank, so the filter is the exact code
            ' pair.
            Case Localidade = ""
                Select Case True
                    Case CP4 = ""
                        If CP3 <> "" Then ConsulSQL &= "WHERE(CP3 = " & CP3 & ") "
                    Case CP3 = ""
                        ConsulSQL &= "WHERE(Codigo = " & CP4 & ") "
                    Case Else
                        ConsulSQL &= "WHERE(Codigo = " & CP4 & ") AND (CP3 = " & CP3 & ") "
                End Select
            ' All three are filled: exact code pair plus a substring match on locality.
            Case Else
                ConsulSQL &= "WHERE(Codigo = " & CP4 & ") AND (CP3 = " & CP3 & ") AND (Localidade Like  '%" & Localidade & "%') "
        End Select

        ' Results are ordered by code, then suffix, then locality.
        ConsulSQL &= "ORDER BY Codigo, CP3, Localidade "

        Dim szSQL As QueryCommand
        ' Runs on the SubSonicProviderMISI provider, which holds the postal-code table.
        szSQL = New QueryCommand(ConsulSQL, "SubSonicProviderMISI")
        Return SubSonic.DataService.GetDataSet(szSQL)

    End Function
    ''' <summary>
    ''' Returns the ID of an existing matching postal code, or inserts a new one and returns its ID;
    ''' invalid input returns 0.
    ''' </summary>
    Public Function CreateCodigoPostal(ByVal Cp4 As String, ByVal CP3 As String, ByVal Localidade As String, ByVal UtilizadorLOG As String) As Integer

        ' CP4 and locality are both required.
        If Trim(Cp4) = "" Or Trim(Localidade) = "" Then Return 0
        ' CP4 must be exactly four characters after trimming and numeric; CP3 may be blank but
        ' must be numeric when present.
        If Len(Trim(Cp4)) <> 4 Then Return 0
        If Not IsNumeric(Cp4) Then Return 0
        If Trim(CP3) <> "" AndAlso Not IsNumeric(CP3) Then Return 0

        ' Looks for an existing row with the same code, suffix and locality before inserting, so
        ' repeated calls do not create duplicates.
        Dim lCodigo As List(Of String) = ValidaCodigoPostal(Cp4, CP3, Localidade)
        If lCodigo.Count > 0 Then
            ' A non-"0" first item is the existing row's ID, which is returned instead of
            ' inserting.
            If lCodigo(0) <> "0" Then Return CInt(lCodigo(0))
        End If

        ' Key 0 starts a new record; the flags below are fixed defaults for codes created here.
        Dim rsCp As New DALMISI.T_CODIGOS_POSTAIS(0)
        rsCp.IDCodigoPostal_Winga = 0
        rsCp.Codigo = Cp4
        rsCp.CP3 = CP3
        rsCp.Localidade = Localidade
        rsCp.Antigos = False
        rsCp.Save(UtilizadorLOG)

        ' ID is read after Save, giving the key of the inserted row.
        Return rsCp.ID

    End Function
    ''' <summary>
    ''' Returns an empty list when cp4 is blank or nothing matches; otherwise five strings: ID,
    ''' code, suffix, locality and IDCodigoPostal_Winga.
    ''' </summary>
    Public Function ValidaCodigoPostal(ByVal cp4 As String, ByVal cp3 As String, ByVal localidade As String) As List(Of String)

        Dim lReturn As New List(Of String)
        ' The query is bound to the postal-code table on the MISI provider.
        Dim consulSql As New Query(DALMISI.Tables.T_CODIGOS_POSTAIS, "SubSonicProviderMISI")

        ' Each WHERE call adds a further condition, so blank suffix or locality simply leaves that
        ' field unfiltered.
        If Trim(cp4) <> "" Then
            consulSql.WHERE(DALMISI.T_CODIGOS_POSTAIS.Columns.Codigo, cp4)
            If Trim(cp3) <> "" Then consulSql.WHERE(DALMISI.T_CODIGOS_POSTAIS.Columns.CP3, cp3)
            If Trim(localidade) <> "" Then consulSql.WHERE(DALMISI.T_CODIGOS_POSTAIS.Columns.Localidade, localidade)
        Else
            ' A blank cp4 means no search at all, not a search on the other fields.
            Return lReturn
        End If

        ' Only the first matching row is used; with no ORDER BY its choice is left to the
        ' database.
        Using rsCp As DataTable = consulSql.ExecuteDataSet().Tables(0)
            If rsCp.Rows.Count > 0 Then
                Dim r As DataRow = rsCp.Rows(0)
                ' ID defaults to "0" when NULL, which CreateCodigoPostal reads as not found.
                lReturn.Add(r.Try(DALMISI.T_CODIGOS_POSTAIS.Columns.ID, "0"))
                ' TryGetValue infers String from the default, turning DBNull into "".
                lReturn.Add(TryGetValue(r(DALMISI.T_CODIGOS_POSTAIS.Columns.Codigo), ""))
                lReturn.Add(TryGetValue(r(DALMISI.T_CODIGOS_POSTAIS.Columns.CP3), ""))
                lReturn.Add(TryGetValue(r(DALMISI.T_CODIGOS_POSTAIS.Columns.Localidade), ""))
                lReturn.Add(TryGetValue(r(DALMISI.T_CODIGOS_POSTAIS.Columns.IDCodigoPostal_Winga), "0"))
            End If
        End Using

        Return lReturn

    End Function
    ''' <summary>
    ''' Returns "CP4#CP3#Localidade" for a postal-code ID, with missing parts as ""; an unknown ID
    ''' gives "##", so callers split on "#".
    ''' </summary>
    Public Function DaDadosCodigoPostal(ByVal IDCodigo As Integer) As String

        Dim CP4 As String = ""
        Dim CP3 As String = ""
        Dim Localidade As String = ""

        Dim ds As DataSet = DALMISI.DB.Select(DALMISI.T_CODIGOS_POSTAIS.Columns.ID,
                                              DALMISI.T_CODIGOS_POSTAIS.Columns.CP3,
                                              DALMISI.T_CODIGOS_POSTAIS.Columns.Codigo,
                                              DALMISI.T_CODIGOS_POSTAIS.Columns.Localidade).
            From(DALMISI.T_CODIGOS_POSTAIS.Schema).
            Where(DALMISI.T_CODIGOS_POSTAIS.Columns.ID).IsEqualTo(IDCodigo).
            ExecuteDataSet()

        ' Only the first row is read; the key lookup returns at most one row.
        If ds.Tables(0).Rows.Count > 0 Then
            Dim r As DataRow = ds.Tables(0).Rows(0)
            If Not r(DALMISI.T_CODIGOS_POSTAIS.Columns.CP3) Is DBNull.Value Then CP3 = CStr(r(DALMISI.T_CODIGOS_POSTAIS.Columns.CP3))
            If Not r(DALMISI.T_CODIGOS_POSTAIS.Columns.Codigo) Is DBNull.Value Then CP4 = CStr(r(DALMISI.T_CODIGOS_POSTAIS.Columns.Codigo))
            If Not r(DALMISI.T_CODIGOS_POSTAIS.Columns.Localidade) Is DBNull.Value Then Localidade = CStr(r(DALMISI.T_CODIGOS_POSTAIS.Columns.Localidade))
        End If

        ' "#" is the separator, so a locality containing "#" would add an extra field when split.
        Return CP4 & "#" & CP3 & "#" & Localidade

    End Function
    ''' <summary>
    ''' Loads the district by primary key and returns its Distrito text.
    ''' </summary>
    Public Shared Function GetNomeDistrito(ByVal IDD As Integer) As String
        Dim VarNomeDis As String = ""
        Dim Dis As New DALMISI.Distritos_MISI(IDD)
        VarNomeDis = Dis.Distrito
        Return VarNomeDis

    End Function
    ''' <summary>
    ''' Loads the municipality by primary key and returns its Concelho text.
    ''' </summary>
    Shared Function GetNomeConcelho(ByVal IDC As Integer) As String
        Dim VarNome As String = ""
        Dim Conc As New DALMISI.Concelhos_MISI(IDC)
        VarNome = Conc.Concelho
        Return VarNome

    End Function
    ''' <summary>
    ''' Loads the parish by primary key and returns its Freguesia text.
    ''' </summary>
    Shared Function GetNomeFreguesia(ByVal IDF As Integer) As String
        Dim VarNome As String = ""
        Dim Freg As New DALMISI.Freguesias_MISI(IDF)
        VarNome = Freg.Freguesia
        Return VarNome

    End Function

    ''' <summary>
    ''' Returns the description of the regional directorate linked to the school, or "" when the
    ''' school has no FK_DRE.
    ''' </summary>
    Shared Function DaNomeDRE(ByVal IDEscola As Integer) As String
        Dim VarNome As String = ""
        Dim rsEsc As New DALContab.D_Escola(IDEscola)

        ' FK_DREHasValue guards against loading a directorate with an unset key.
        If rsEsc.FK_DREHasValue Then
            Dim rsDRE As New DALContab.D_DRE(rsEsc.FK_DRE)
            VarNome = rsDRE.Descricao
        End If



        Return VarNome
    End Function
    ''' <summary>
    ''' Returns municipalities of a district, matched by code prefix: a municipality belongs to the
    ''' district when its CodConc starts with the district's CodDist.
    ''' </summary>
    Function DaConcelhos(ByVal IDDistrito As Integer) As DataSet

        ' retorna os concelhos de um dado Distrito
        ' chama diretamnet uma functcao do MISI, logo com base de dados própria
        Dim rsDist As New DALMISI.Distritos_MISI(IDDistrito)

        ' Selects the municipality code and name, not its primary key, ordered by name.
        Dim ds As DataSet = DALMISI.DB.Select(DALMISI.Concelhos_MISI.Columns.CodConc,
                                           DALMISI.Concelhos_MISI.Columns.Concelho).
                From(DALMISI.Concelhos_MISI.Schema).
                Where(DALMISI.Concelhos_MISI.Columns.CodConc).Like(rsDist.CodDist & "%").
                OrderAsc(DALMISI.Concelhos_MISI.Columns.Concelho).
                ExecuteDataSet()

        Return ds

    End Function

    ''' <summary>
    ''' Returns parishes of a municipality using the same code-prefix rule, with the parish primary
    ''' key and name, ordered by name.
    ''' </summary>
    Public Function DaFreguesias(ByVal IDConcelho As Integer) As DataSet

        ' retorna as freguesias de um dado Concelho
        Dim rsConc As New DALMISI.Concelhos_MISI(IDConcelho)

        ' CodFreg must start with the municipality's CodConc for the parish to be listed.
        Dim ds As DataSet = DALMISI.DB.Select(DALMISI.Freguesias_MISI.Columns.PK_FreguesiasMISI,
                                            DALMISI.Freguesias_MISI.Columns.Freguesia).
            From(DALMISI.Freguesias_MISI.Schema).
            Where(DALMISI.Freguesias_MISI.Columns.CodFreg).Like(rsConc.CodConc & "%").
            OrderAsc(DALMISI.Freguesias_MISI.Columns.Freguesia).
            ExecuteDataSet()

        Return ds

    End Function

    ''' <summary>
    ''' Returns the district code for a district key, or "" when there is none; the Int64 overload
    ''' below does the same for a wider key type.
    ''' </summary>
    Public Function DaCodDistrito(ByVal IDDistrito As Integer) As String


        Dim consulSql As New Query(DALMISI.Tables.Distritos_MISI, "SubSonicProviderMISI")
        consulSql.SelectList = DALMISI.Distritos_MISI.Columns.CodDist
        ' The key is concatenated into the condition text; being a number it needs no quotes.
        consulSql.WHERE(DALMISI.Distritos_MISI.Columns.PK_DistritosMISI & " = " & IDDistrito)

        Dim rsD As DataSet
        rsD = consulSql.ExecuteDataSet

        ' Only the first row's code is returned.
        If rsD.Tables(0).Rows.Count > 0 Then
            'mostra na directotia o codigo da escola segundo o MISI
            Return rsD.Tables(0).Rows(0).Item(DALMISI.Distritos_MISI.Columns.CodDist).ToString
        End If


        ' "" signals an unknown district key.
        Return ""

    End Function
    ''' <summary>
    ''' Identical to the Integer overload.
    ''' </summary>
    Public Function DaCodDistrito(ByVal IDDistrito As Int64) As String

        Dim consulSql As New Query(DALMISI.Tables.Distritos_MISI, "SubSonicProviderMISI")
        consulSql.SelectList = DALMISI.Distritos_MISI.Columns.CodDist
        consulSql.WHERE(DALMISI.Distritos_MISI.Columns.PK_DistritosMISI & " = " & IDDistrito)

        Dim rsD As DataSet
        rsD = consulSql.ExecuteDataSet

        If rsD.Tables(0).Rows.Count > 0 Then
            'mostra na directotia o codigo da escola segundo o MISI
            Return rsD.Tables(0).Rows(0).Item(DALMISI.Distritos_MISI.Columns.CodDist).ToString
        End If


        Return ""

    End Function
    ''' <summary>
    ''' Converte um Stream para um byteArray
    ''' </summary>
    ''' <param name="stream"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ConvertStreamToByteArray(ByRef stream As Stream) As Byte()

        ' The array size comes from Length, so the stream must support Length and is expected to
        ' be positioned at its start.
        Dim arrTemp As Integer = Convert.ToInt32(stream.Length)
        Dim ByteArray(arrTemp - 1) As Byte
        ' A single Read call fills the array from the current position.
        stream.Read(ByteArray, 0, arrTemp)
        ' The stream is closed here, so the caller must not use it afterwards; use the variant
        ' below to keep it open.
        stream.Close()
        Return ByteArray

    End Function
    ''' <summary>
    ''' Converte um Stream para um byteArray mas não fecha o stream
    ''' </summary>
    ''' <param name="stream"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ConvertStreamToByteArrayWithNoStreamClose(ByRef stream As Stream) As Byte()

        ' Same as ConvertStreamToByteArray but leaves the stream open and its position at wherever
        ' the read stopped.
        Dim arrTemp As Integer = Convert.ToInt32(stream.Length)
        Dim ByteArray(arrTemp - 1) As Byte
        stream.Read(ByteArray, 0, arrTemp)
        Return ByteArray

    End Function

    ''' <summary>
    ''' Decimal separator of the current culture, e.g. "," in a Portuguese culture and "." in an
    ''' English one.
    ''' </summary>
    Public Shared Function DaCaracterSeparadorDecimal() As String

        Return System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator

    End Function
    ''' <summary>
    ''' Digit-group separator of the current culture.
    ''' </summary>
    Public Shared Function DaCaracterSeparadorCentenas() As String

        Return System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberGroupSeparator

    End Function
    ''' <summary>
    ''' Decodes image bytes into an Image, returning Nothing for null or undecodable input.
    ''' </summary>
    Function ConvertByteArrayToImage(ByVal byteArrayIn As Byte()) As Image
        ' A null array returns early instead of reaching the MemoryStream constructor.
        If byteArrayIn Is Nothing Then

            Return Nothing

        End If

        Try

            ' The stream is not disposed, because an Image loaded from a stream needs that stream
            ' to stay open for the image's lifetime.
            Dim ms As New MemoryStream(byteArrayIn)

            ' Image.FromStream throws for data that is not a supported image, which the Catch
            ' below turns into Nothing.
            Return Image.FromStream(ms)

        Catch ex As Exception

        End Try

        ' Reached when decoding failed.
        Return Nothing

    End Function
    ''' <summary>
    ''' Returns the distinct month numbers marked as blocked (Bloqueado not 0) for a school and
    ''' economic year.
    ''' </summary>
    Public Function GetListaMesesBloqueado(idEscola As Integer, anoEconomico As Integer) As List(Of Integer)
        Dim ds As DataTable = DALContab.DB.Select(DALContab.D_MesesAnoEconomico.Columns.Mes).
                                       From(DALContab.D_MesesAnoEconomico.Schema).
                                       Where(DALContab.D_MesesAnoEconomico.Columns.FK_Escola).IsEqualTo(idEscola).
                                       And(DALContab.D_MesesAnoEconomico.Columns.AnoEconomico).IsEqualTo(anoEconomico).
                                       And(DALContab.D_MesesAnoEconomico.Columns.Bloqueado).IsNotEqualTo(0).
                                       ExecuteDataSet.Tables(0)

        ' Distinct removes repeated months when several rows block the same month.
        Return ds.Distinct(Of Integer)(DALContab.D_MesesAnoEconomico.Columns.Mes).ToList
    End Function
    ''' <summary>
    ''' True when the given month has at least one blocked row for the school and year.
    ''' </summary>
    Public Function CheckMesesBloqueado(idEscola As Integer, anoEconomico As Integer, Mes As Integer) As Boolean
        Dim ds As DataSet = DALContab.DB.Select(DALContab.D_MesesAnoEconomico.Columns.Mes).
                                       From(DALContab.D_MesesAnoEconomico.Schema).
                                       Where(DALContab.D_MesesAnoEconomico.Columns.FK_Escola).IsEqualTo(idEscola).
                                       And(DALContab.D_MesesAnoEconomico.Columns.AnoEconomico).IsEqualTo(anoEconomico).
                                       And(DALContab.D_MesesAnoEconomico.Columns.Mes).IsEqualTo(Mes).
                                       And(DALContab.D_MesesAnoEconomico.Columns.Bloqueado).IsNotEqualTo(0).
                                       ExecuteDataSet

        ' Any matching row counts; the Mes value itself is not read.
        Return ds.Tables(0).Rows.Count > 0
    End Function


    ''' <summary>
    ''' Writes an integer in Portuguese words, in groups of three digits from the right: units,
    ''' thousands and millions.
    ''' </summary>
    Public Function PorExtenso2(ByVal Num As Integer) As String

        Dim I As Integer
        Dim J As Integer
        Dim Count As Integer
        Dim Cvt() As String = {}

        Dim Aux As Integer

        Dim Str1 As String = ""
        Dim Str2 As String = ""
        Dim Ok As Boolean = False
        Dim Retorno As String = ""

        Dim Unidade() As String
        Dim Dezena() As String
        Dim Dezena2() As String
        Dim Centena() As String

        ' Index equals the digit value, so Unidade(3) is "Três"; Dezena covers 10 to 19 and
        ' Dezena2 the tens from 20.
        Unidade = New String() {"Zero", "Um", "Dois", "Três", "Quatro", "Cinco", "Seis", "Sete", "Oito", "Nove"}
        Dezena = New String() {"Dez", "Onze", "Doze", "Treze", "Catorze", "Quinze", "Dezasseis", "Dezassete", "Dezoito", "Dezanove"}
        Dezena2 = New String() {"", "", "Vinte", "Trinta", "Quarenta", "Cinquenta", "Sessenta", "Setenta", "Oitenta", "Noventa"}
        Centena = New String() {"", "Cento", "Duzentos", "Trezentos", "Quatrocentos", "Quinhentos", "Seiscentos", "Setecentos", "Oitocentos", "Novecentos"}

        Aux = 0

        ' The sign is removed here and restored as "Menos " at the end.
        Dim Negativo As Boolean = Num < 0
        If Negativo Then
            Num = Math.Abs(Num)
        End If

        ' Count is the number of three-digit groups; CInt rounds, so the check below adds one when
        ' rounding went down, e.g. 4 digits: 1.33 rounds to 1, then becomes 2.
        Count = CInt(Len(Trim(CStr(Num))) / 3)
        ' For 5 digits 1.67 already rounds to 2 and no correction is needed.
        If Count < Len(Trim(CStr(Num))) / 3 Then
            Count = Count + 1
        End If

        ' I = 1 is the lowest group; each pass builds that group's words in Str2, then places them
        ' in Retorno.
        For I = 1 To Count

            ' The highest group may have fewer than three digits; example 12345 with I = 2 takes
            ' the first 5 - 3 = 2 digits, "12".
            If Len(Trim(CStr(Num))) < I * 3 Then
                Str1 = Mid(Trim(CStr(Num)), 1, 3 - ((I * 3) - Len(Trim(CStr(Num)))))
            Else
                ' Full groups are cut from the right; example 12345 with I = 1 takes "345".
                Str1 = Mid(Trim(CStr(Num)), Len(Trim(CStr(Num))) - (I * 3) + 1, 3)
            End If

            If Not IsNumeric(Str1) Then
                Continue For
            End If


            ' The last two digits choose the units/teens/tens words; Cvt collects them from least
            ' to most significant.
            Select Case True
                ' 0 to 9 adds the unit word, so "000" yields "Zero", removed later by the " e
                ' Zero" replacement.
                Case CInt(Right(Str1, 2)) >= 0 And CInt(Right(Str1, 2)) <= 9
                    Aux = Aux + 1
                    ReDim Preserve Cvt(Aux)
                    Cvt(Aux) = Unidade(CInt(Right(Str1, 2)))
                    ' Ok = False marks a group ending in exactly one, which the millions case uses
                    ' to choose "milhão" over "milhões".
                    If CInt(Right(Str1, 2)) = 1 Then Ok = False Else Ok = True

                ' 10 to 19 use the irregular teen words.
                Case CInt(Right(Str1, 2)) >= 10 And CInt(Right(Str1, 2)) <= 19
                    Aux = Aux + 1
                    ReDim Preserve Cvt(Aux)
                    Cvt(Aux) = Dezena(CInt(Right(Str1, 2)) - 10)
                    Ok = True

                ' 20 to 99: the unit word is added only when nonzero, then the tens word, so 23
                ' produces "Três" then "Vinte".
                Case CInt(Right(Str1, 2)) >= 20 And CInt(Right(Str1, 2)) <= 99
                    If CInt(Right(Str1, 1)) <> 0 Then
                        Aux = Aux + 1
                        ReDim Preserve Cvt(Aux)
                        Cvt(Aux) = Unidade(CInt(Right(Str1, 1)))
                    End If

                    ' A group ending in 1 leaves Ok False here, so a millions group such as 21
                    ' uses "milhão".
                    If CInt(Right(Str1, 1)) = 1 Then Ok = False Else Ok = True
                    Aux = Aux + 1
                    ReDim Preserve Cvt(Aux)
                    ' The tens digit is the middle character of a three-digit group or the first
                    ' of a two-digit one.
                    Cvt(Aux) = Dezena2(CInt(Mid(Str1, CInt(IIf(Len(Str1) = 3, 2, 1)), 1)))

            End Select

            ' A hundreds word is added last; exactly 100 is "Cem" and other values use Centena, so
            ' 123 collects "Três", "Vinte", "Cento".
            If CInt(Str1) >= 100 Then
                Aux = Aux + 1
                ReDim Preserve Cvt(Aux)
                ' Example 100: Cvt holds "Zero" and "Cem", which join to "Cem e Zero" and later
                ' become "Cem".
                If CInt(Str1) = 100 Then Cvt(Aux) = "Cem" Else Cvt(Aux) = Centena(CInt(Left(Str1, 1)))
                Ok = True
            End If

            ' Words are read from most to least significant, with " e " before positions 2 and 1;
            ' 123 gives "Cento e Vinte e Três".
            For J = Aux To 1 Step -1
                If J = 1 Or J = 2 Then
                    If Str2 <> "" Then Str2 = Str2 & " e "
                End If
                Str2 = Str2 & Cvt(J)
            Next

            Str2 = Trim(Str2)

            Select Case I
                Case 1
                    Retorno = Str2 & Retorno
                Case 2
                    ' An all-zero thousands group adds nothing, so 1000000 does not get "Zero
                    ' mil".
                    If Str2 <> "" AndAlso CInt(Str1) <> 0 Then
                        ' A leading thousands group of exactly 1 is written "mil", not "Um mil";
                        ' example 1500 gives "mil e Quinhentos".
                        If Not (CLng(Str1) = 1 And I = Count) Then
                            Retorno = Str2 & " mil" & IIf(Retorno <> "", " e ", "") & Retorno
                        Else
                            Retorno = "mil" & IIf(Retorno <> "", " e ", "") & Retorno
                        End If
                    End If
                ' The lower part is appended unless it is exactly "Zero"; example 1000000 gives
                ' "Um milhão".
                Case 3
                    If Not Ok Then
                        Retorno = Str2 & " milhão" & IIf(Retorno <> "Zero", " " & Trim(Retorno), "")
                    Else
                        Retorno = Str2 & " milhões" & IIf(Retorno <> "Zero", " " & Trim(Retorno), "")
                    End If
            End Select

            ' Resets the word buffer and counter for the next group.
            Aux = 0
            Str2 = ""
        Next

        ' Negativo is the only condition that can hold here, since Num was made non-negative
        ' above.
        If Num < 0 OrElse Negativo Then
            Retorno = "Menos " & Retorno
        End If

        ' Removes the filler " e Zero" that zero units leave behind, e.g. "Dois mil e Zero"
        ' becomes "Dois mil".
        Return Replace(Retorno, " e Zero", "")

    End Function

    ''' <summary>
    ''' Writes an amount in words as euros and cents, lower-cased; 0 gives "zero euros".
    ''' </summary>
    Public Function PorExtensoEuros(ByVal Valor As Double) As String
        ' Returns before formatting, so zero needs no special handling below.
        If Valor = 0 Then Return "zero euros"
        Dim Utils As New UtilService
        ' The two-decimal text is split on a comma, so cents are read only when the current
        ' culture writes the decimal separator as a comma.
        Dim aValor() As String = Split(Valor.ToString("0.00"), ",")
        Dim sValor As String = ""

        ' With no comma the whole text is treated as euros.
        If UBound(aValor) = 0 Then
            sValor = Utils.PorExtenso2(CInt(aValor(0))) & " euros"
        Else
            ' Example 12.5 gives "12,50", so "Doze euros e Cinquenta cêntimos "; a one-digit cents
            ' part would be padded to tens, "5" to "50".
            sValor = Utils.PorExtenso2(CInt(aValor(0))) & " euros e " &
                Utils.PorExtenso2(CInt(If(Len(aValor(1)) = 1, aValor(1) & "0", aValor(1)))) & " cêntimos "
        End If

        ' Removes the trailing space left after "cêntimos".
        If sValor.EndsWith(" ") Then sValor = sValor.Remove(sValor.Length - 1, 1)
        ' Zero cents: example "Doze euros e Zero cêntimos" loses its last 16 characters, " e Zero
        ' cêntimos", leaving "Doze euros".
        If sValor.ToLower.EndsWith("euros e zero cêntimos") Then sValor = sValor.Remove(sValor.Length - 16, 16)
        ' Removes " cêntimos" (9 characters) when it follows "euros" directly.
        If sValor.ToLower.EndsWith("euros cêntimos") Then sValor = sValor.Remove(sValor.Length - 9, 9)

        ' The final text is lower case, so the result of 12.5 is "doze euros e cinquenta
        ' cêntimos".
        Return Replace(sValor, " e Zero", "").ToLower
    End Function

    ''' <summary>
    ''' Returns key to name for the given student keys; keys with no row are absent from the result.
    ''' </summary>
    Public Function GetAlunosPelaListaPKS(ByVal Lpk As List(Of Integer)) As Dictionary(Of Integer, String)
        Dim LDic As New Dictionary(Of Integer, String)

        ' Starting the list with -1 keeps the IN clause valid for an empty input list.
        Dim lsInt As String = "(-1"

        For Cont As Integer = 0 To Lpk.Count - 1
            lsInt &= ", " & Lpk(Cont)
        Next
        lsInt &= ")"

        Dim consultaSql As String = DALIDENT.DB.Select(DALIDENT.IdentAluno.Columns.Pk_IdentAluno, DALIDENT.IdentAluno.Columns.Nome).
                                    From(DALIDENT.IdentAluno.Schema).BuildSqlStatement
        ' Integer keys are written straight into the SQL text; no quoting is needed for numbers.
        consultaSql &= "WHERE (" & DALIDENT.IdentAluno.Columns.Pk_IdentAluno & " IN " & lsInt & ")"

        Dim rsp As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Ident, consultaSql, SQL.EmptyParam)

        For Each r As DataRow In rsp.Rows
            ' ContainsKey guards Add, which would throw on a repeated key.
            If LDic.ContainsKey(r("PK_IdentAluno")) = False Then LDic.Add(r("PK_IdentAluno"), r.Try("Nome", ""))
        Next

        Return LDic
    End Function

    ''' <summary>
    ''' Staff counterpart of GetAlunosPelaListaPKS; unlike it, the name is read directly, without a
    ''' default for NULL.
    ''' </summary>
    Public Function GetPessoalPelaListaPKS(ByVal Lpk As List(Of Integer)) As Dictionary(Of Integer, String)
        Dim LDic As New Dictionary(Of Integer, String)

        Dim lsInt As String = "(-1"

        For Cont As Integer = 0 To Lpk.Count - 1
            lsInt &= ", " & Lpk(Cont)
        Next
        lsInt &= ")"

        Dim consultaSql As String = DALPESSOAL.DB.Select(DALPESSOAL.Pessoal.Columns.Pk_Pessoal, DALPESSOAL.Pessoal.Columns.Nome).
                                    From(DALPESSOAL.Pessoal.Schema).BuildSqlStatement
        consultaSql &= "WHERE (" & DALPESSOAL.Pessoal.Columns.Pk_Pessoal & " IN " & lsInt & ")"

        Dim rsp As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, consultaSql, SQL.EmptyParam)

        For Each r As DataRow In rsp.Rows
            If LDic.ContainsKey(r("Pk_Pessoal")) = False Then LDic.Add(r("Pk_Pessoal"), r("Nome"))
        Next

        Return LDic
    End Function

    ''' <summary>
    ''' Returns bank code to bank name pairs from a fixed list.
    ''' </summary>
    Public Function GetListaBancos() As Dictionary(Of String, String)

        Dim Dic As New Dictionary(Of String, String)

        ' Keys are four-digit code strings, kept as text so leading zeros survive; Add throws on a
        ' repeated key, so each code may appear once.
        Dic.Add("0040", "ABN AMRO BANK, N.V.")
        Dic.Add("0023", "BANCO ACTIVOBANK [PORTUGAL], SA")
        Dic.Add("0008", "BANCO BAI EUROPA, SA")
        Dic.Add("0019", "BANCO BILBAO VIZCAYA ARGENTARIA [PORTUGAL], SA")
        Dic.Add("0010", "BANCO BPI, SA")
        Dic.Add("0848", "BANCO CETELEM, SA")
        Dic.Add("0012", "BANCO COMERCIAL DOS AÇORES, SA")
        Dic.Add("0033", "BANCO COMERCIAL PORTUGUÊS, SA")
        Dic.Add("0061", "BANCO DE INVESTIMENTO GLOBAL, SA")
        Dic.Add("0049", "BANCO DE INVESTIMENTO IMOBILIÁRIO, SA")
        Dic.Add("0022", "BANCO DO BRASIL, SA")
        Dic.Add("0086", "BANCO EFISA, SA")
        Dic.Add("0047", "BANCO ESPÍRITO SANTO DE INVESTIMENTO, SA")
        Dic.Add("0160", "BANCO ESPÍRITO SANTO DOS AÇORES, SA")
        Dic.Add("0007", "BANCO ESPÍRITO SANTO, SA")
        Dic.Add("0048", "BANCO FINANTIA, SA")
        Dic.Add("0031", "BANCO INTERNACIONAL DE CRÉDITO, SA")
        Dic.Add("0014", "BANCO INVEST , SA")
        Dic.Add("0085", "BANCO ITAÚ EUROPA, SA")
        Dic.Add("0060", "BANCO MADESANT - SOCIEDADE UNIPESSOAL, SA")
        Dic.Add("0069", "BANCO MAIS, SA")
        Dic.Add("0078", "BANCO MILLENNIUM  BCP INVESTIMENTO, SA")
        Dic.Add("0156", "BANCO POPULAR ESPAÑOL, SA [SUCURSAL EM PORTUGAL]")
        Dic.Add("0046", "BANCO POPULAR PORTUGAL, SA")
        Dic.Add("0064", "BANCO PORTUGUÊS DE GESTÃO, SA")
        Dic.Add("0027", "BANCO PORTUGUÊS DE INVESTIMENTO, SA")
        Dic.Add("0246", "BANCO PRIMUS, SA")
        Dic.Add("0089", "BANCO PRIVADO PORTUGUÊS, SA")
        Dic.Add("0067", "BANCO RURAL EUROPA, SA")
        Dic.Add("0066", "BANCO SABADELL, SA - SUCURSAL EM PORTUGAL")
        Dic.Add("0030", "BANCO SANTANDER PORTUGAL, SA")
        Dic.Add("0018", "BANCO TOTTA & AÇORES, SA")
        Dic.Add("0063", "BANIF - BANCO DE INVESTIMENTO, SA")
        Dic.Add("0038", "BANIF - BANCO INTERNACIONAL DO FUNCHAL, SA")
        Dic.Add("0090", "BANKBOSTON  LATINO  AMERICANO, SA")
        Dic.Add("0162", "BANQUE ACCORD SA PORTUGAL [SUCURSAL]")
        Dic.Add("0163", "BANQUE CENTRALE DE COMPENSATION-CLEARNET - SUCURSAL EM PORTUGAL")
        Dic.Add("0173", "BANQUE PRIVÉE EDMOND DE ROTHSCHILD EUROPE - SUCURSAL PORTUGUESA")
        Dic.Add("0070", "BANQUE PSA FINANCE [SUCURSAL EM PORTUGAL]")
        Dic.Add("0032", "BARCLAYS BANK, PLC")
        Dic.Add("0065", "BEST - BANCO ELECTRÓNICO DE SERVIÇO TOTAL, SA")
        Dic.Add("0172", "BMW BANK GMBH, SUCURSAL PORTUGUESA")
        Dic.Add("0034", "BNP PARIBAS")
        Dic.Add("0242", "BNP PARIBAS PRIVATE BANK, SA")
        Dic.Add("0079", "BPN -  BANCO PORTUGUÊS DE NEGÓCIOS, SA")
        Dic.Add("0081", "BSN - BANCO SANTANDER DE NEGÓCIOS PORTUGAL, SA")
        Dic.Add("0025", "CAIXA - BANCO DE INVESTIMENTO, SA")
        Dic.Add("0092", "CAIXA DE AFORROS DE VIGO, OURENSE E PONTEVEDRA [CAIXANOVA]")
        Dic.Add("0035", "CAIXA GERAL DE DEPÓSITOS, SA")
        Dic.Add("0170", "CAJA DE AHORROS DE GALICIA, SUCURSAL")
        Dic.Add("0099", "CAJA DE AHORROS DE SALAMANCA Y SORIA - SUCURSAL OPERATIVA")
        Dic.Add("0168", "CAJA DE AHORROS Y MONTE DE PIEDAD DE MADRID, REPRESENTAÇÃO PERMANENTE EM PORTUGAL")
        Dic.Add("0091", "CENTRAL - BANCO DE INVESTIMENTO, SA")
        Dic.Add("0169", "CITIBANK INTERNATIONAL PLC - SUCURSAL EM PORTUGAL")
        Dic.Add("0044", "CRÉDIBANCO - BANCO DE CRÉDITO PESSOAL, SA")
        Dic.Add("0016", "CREDIFIN - BANCO DE CRÉDITO AO CONSUMO, SA")
        Dic.Add("0021", "CRÉDITO PREDIAL PORTUGUÊS, SA")
        Dic.Add("0043", "DEUTSCHE BANK [PORTUGAL], SA")
        Dic.Add("0158", "DRESDNER BANK LUXEMBOURG SA, SUCURSAL FINANCEIRA EXTERIOR")
        Dic.Add("0240", "EUROHYPO AKTIENGESELLSCHAFT -  SUCURSAL EM PORTUGAL")
        Dic.Add("0082", "FCE BANK PLC")
        Dic.Add("0076", "FINIBANCO, SA")
        Dic.Add("0029", "FORTIS BANK - SUCURSAL EM PORTUGAL")
        Dic.Add("0161", "GENERAL ELECTRIC CAPITAL BANK, SA [SUCURSAL EM PORTUGAL]")
        Dic.Add("0243", "HYPO REAL ESTATE BANK INTERNATIONAL - SUCURSAL EM PORTUGAL")
        Dic.Add("0500", "ING BELGIUM SA/NV - SUCURSAL EM PORTUGAL")
        Dic.Add("0073", "INTERBANCO, SA")
        Dic.Add("0244", "MONTE DE PIEDAD Y CAJA GENERAL DE AHORROS DE BADAJOZ, SUCURSAL EM PORTUGAL")
        Dic.Add("0171", "RCI BANQUE SUCURSAL PORTUGAL")
        Dic.Add("0003", "SANPAOLO IMI BANK [INTERNATIONAL], SA")
        Dic.Add("0166", "SANTANDER CONSUMER FINANCE, SA [SUCURSAL EM PORTUGAL]")
        Dic.Add("0084", "BANCO CETELEM")
        Dic.Add("0011", "BANCO NEGÓCIOS ARGENTINA")
        Dic.Add("0001", "BANCO DE PORTUGAL")
        Dic.Add("0041", "BANCO EXPRESSO ATLÂNTICO")
        Dic.Add("0013", "BANCO NACIONAL ULTRAMARINO")
        Dic.Add("0045", "CAIXA CENTRAL DE CRÉDITO AGRÍCOLA MÚTUO")
        Dic.Add("5340", "CAIXA CRED. AGRIC. MÚTUO TORRES VEDRAS")
        Dic.Add("5180", "CAIXA CRED. AGRIC. LEIRIA")
        Dic.Add("0036", "CAIXA ECONÓMICA MONTEPIO GERAL")
        Dic.Add("0149", "DEUTSCHE BANK CREDIT")
        Dic.Add("0165", "RHEINHYP-RHEINISCHE HIPOTHEKENBANK")
        Dic.Add("0088", "SELECTIBAIL")
        Dic.Add("0004", "SYGMA BANQUE")
        Dic.Add("0167", "THE CHASE MANHATTAN BANK")
        Dic.Add("0072", "UNIVERSO BANCO DIRECTO")


        Return Dic


    End Function
#Region "SubSonic SelectBuilder transforms"
    ''' <summary>
    ''' Formats a date as compact "yyyyMMdd", a literal form SQL Server reads the same way
    ''' regardless of its language setting.
    ''' </summary>
    Public Function ToYYYYMMDD(ByVal value As Date) As String
        Dim y As String = value.Year.ToString.PadLeft(4, "0")
        Dim m As String = value.Month.ToString.PadLeft(2, "0")
        Dim d As String = value.Day.ToString.PadLeft(2, "0")
        Return y & m & d
    End Function

    ''' <summary>
    ''' Formats a date as "dd-MM-yyyy" with zero padding on every part, unlike CDateSQL, which does
    ''' not pad the year.
    ''' </summary>
    Public Shared Function ToDDMMYYYY_ComTracos(ByVal value As Date) As String
        Dim y As String = value.Year.ToString.PadLeft(4, "0")
        Dim m As String = value.Month.ToString.PadLeft(2, "0")
        Dim d As String = value.Day.ToString.PadLeft(2, "0")
        Return d & "-" & m & "-" & y
    End Function

    ''' <summary>
    ''' Formats "yyyyMMdd hh:mm:ss.f" for datetime comparisons; the milliseconds are written without
    ''' padding.
    ''' </summary>
    Public Function ToYYYYMMDDHHmmss_ms(ByVal value As Date) As String
        Dim d As String = ToYYYYMMDD(value)
        Dim h As String = value.Hour.ToString.PadLeft(2, "0")
        Dim m As String = value.Minute.ToString.PadLeft(2, "0")
        Dim s As String = value.Second.ToString.PadLeft(2, "0")
        ' Example: 9:05:03 and 120 ms produce "<day> 09:05:03.120".
        Return $"{d} {h}:{m}:{s}.{value.Millisecond}"
    End Function

    ''' <summary>
    ''' Inclusive date range on a column, with both bounds written as day literals.
    ''' </summary>
    Public Function SQLIsBetween(ByVal column As String, ByVal stDate As Date, ByVal sdDate As Date) As String
        Dim TTpl As String = "({0} BETWEEN '{1}' AND '{2}')"
        ' The bounds carry no time, so a datetime value after midnight on sdDate is above the
        ' upper bound.
        Return TTpl.FormatWith(column, ToYYYYMMDD(stDate), ToYYYYMMDD(sdDate))
    End Function

    ''' <summary>
    ''' Same range as above, also excluding the days in the range whose weekday is in skip.
    ''' </summary>
    Public Function SQLIsBetween(ByVal column As String, ByVal stDate As Date, ByVal sdDate As Date, ParamArray skip() As DayOfWeek) As String
        Dim basic As String = SQLIsBetween(column, stDate, sdDate)
        Dim inners As New List(Of String)
        Dim TTpl As String
        ' DateDiff counts days inclusive of both ends; when sdDate is before stDate the loop does
        ' not run and the plain range is returned.
        For i As Long = 0 To DateDiff(DateInterval.Day, stDate, sdDate)
            Dim dd As Date = stDate.AddDays(i)
            ' Example: a Monday-to-Sunday range with skip Saturday and Sunday collects two
            ' literals.
            If skip.Contains(dd.DayOfWeek) Then
                inners.Add($"'{ToYYYYMMDD(dd)}'")
            End If
        Next

        ' No skipped day inside the range means no NOT IN clause is needed.
        If inners.Count = 0 Then Return basic

        ' NOT IN compares against day literals, so it excludes only values stored exactly at
        ' midnight on those days.
        TTpl = "({0} AND ({1} NOT IN ({2})))"
        Return TTpl.FormatWith(basic, column, String.Join(", ", inners))
    End Function

    ''' <summary>
    ''' Compares day, month and year separately, so the time part of the column is ignored.
    ''' </summary>
    Public Function SQLDateEqual(ByVal column As String, ByVal value As Date) As String
        Dim TTpl As String = "(DAY({0}) = {1} AND MONTH({0}) = {2} AND YEAR({0}) = {3})"
        Return TTpl.FormatWith(column, value.Day, value.Month, value.Year)
    End Function

    ''' <summary>
    ''' Same-day test between two columns, ignoring time.
    ''' </summary>
    Public Function SQLDateEqual(ByVal columnA As String, ByVal columnB As String) As String
        ' Unlike the value overload this text is not wrapped in parentheses, so callers combining
        ' it with OR must add them.
        Dim TTpl As String = "DAY({0}) = DAY({1}) AND MONTH({0}) = MONTH({1}) AND YEAR({0}) = YEAR({1})"
        Return TTpl.FormatWith(columnA, columnB)
    End Function

    ''' <summary>
    ''' Column on or after the start of the given day.
    ''' </summary>
    Public Function SQLDateGreaterOrEqual(ByVal column As String, ByVal value As Date) As String
        Dim TTpl As String = "({0} >= '{1}')"
        Return TTpl.FormatWith(column, ToYYYYMMDD(value))
    End Function

    ''' <summary>
    ''' Like SQLDateGreaterOrEqual but keeps the time, down to milliseconds.
    ''' </summary>
    Public Function SQLDateTimeGreaterOrEqual(ByVal column As String, ByVal value As Date) As String
        Dim TTpl As String = "({0} >= '{1}')"
        Return TTpl.FormatWith(column, ToYYYYMMDDHHmmss_ms(value))
    End Function

    ''' <summary>
    ''' Column at or before midnight of the given day, so later times on that day do not match.
    ''' </summary>
    Public Function SQLDateLessOrEqual(ByVal column As String, ByVal value As Date) As String
        Dim TTpl As String = "({0} <= '{1}')"
        Return TTpl.FormatWith(column, ToYYYYMMDD(value))
    End Function

    ''' <summary>
    ''' Column strictly after midnight of the given day, so any time later that day also matches.
    ''' </summary>
    Public Function SQLDateGreater(ByVal column As String, ByVal value As Date) As String
        Dim TTpl As String = "({0} > '{1}')"
        Return TTpl.FormatWith(column, ToYYYYMMDD(value))
    End Function

    ''' <summary>
    ''' Column strictly before the given day.
    ''' </summary>
    Public Function SQLDateLess(ByVal column As String, ByVal value As Date) As String
        Dim TTpl As String = "({0} < '{1}')"
        Return TTpl.FormatWith(column, ToYYYYMMDD(value))
    End Function

    ''' <summary>
    ''' Builds an OR of LIKE tests, one per value, on the same column; the caller supplies any
    ''' wildcards.
    ''' </summary>
    Public Function SQLInLike(ByVal column As String, ByVal ParamArray values() As String) As String
        Dim res As New List(Of String)
        For Each value As String In values
            ' Single quotes in each value are doubled; the column is used as given.
            res.Add("({0} LIKE '{1}')".FormatWith(column, Replace(value, "'", "''")))
        Next
        Return "({0})".FormatWith(String.Join(" OR ", res))
    End Function
#End Region
#Region "Diversos"
    ''' <summary>
    ''' Returns the month codes before Mes: each earlier month plus its additional-month codes;
    ''' month 1 returns just 0.
    ''' </summary>
    Function GetListaMesesAnteriorAoMes(Mes As Integer) As List(Of Integer)
        Dim lRes As New List(Of Integer)
        ' 0 stands in for "no earlier month", so queries using the list still receive one value.
        If Mes = 1 Then
            lRes.Add(0)
        Else
            ' Example Mes = 3: 1, 21, 31, …, 191, then 2, 22, 32, …, 192 (19 entries per earlier
            ' month).
            For I As Integer = 1 To Mes - 1
                lRes.Add(I)
                For J As Integer = 2 To 19
                    ' Additional codes are the prefix J followed by the month digits, the same
                    ' shape the month-label helpers take apart.
                    Dim MesAdic As Integer = CInt(CStr(J) & CStr(I))
                    lRes.Add(MesAdic)
                Next
            Next
        End If

        Return lRes

    End Function
    ''' <summary>
    ''' Faz o MD5 de uma sequência de texto
    ''' </summary>
    ''' <param name="txt">Texto para encriptar</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ToMD5(ByVal txt As String) As String
        Dim hash As String = ""
        Using md5Hash As MD5 = MD5.Create()

            ' Hashes the UTF-8 bytes, so the same text gives the same hash on any machine.
            Dim hashBytes() As Byte = md5Hash.ComputeHash(Encoding.UTF8.GetBytes(txt))
            Dim sBuilder As New StringBuilder

            For i As Integer = 0 To hashBytes.Length - 1
                ' "x2" writes each byte as two lowercase hex digits, giving 32 characters.
                sBuilder.Append(hashBytes(i).ToString("x2"))
            Next

            hash = sBuilder.ToString

        End Using

        Return hash
    End Function

    ''' <summary>
    ''' Returns the first weekday (Monday to Friday) of the month; holidays such as those in
    ''' DiaFeriado are not considered.
    ''' </summary>
    Public Shared Function GetPrimeiroDiaUtilMes(Ano As Integer, Mes As Integer) As DateTime
        ' Additional-month codes are reduced by dropping their first digit, e.g. 23 becomes 3.
        If Mes > 12 Then
            ' Only one digit is removed, so codes whose prefix has two digits leave a month above
            ' 12 and DaysInMonth throws.
            Mes = CInt(Mid(CStr(Mes), 2, Len(CStr(Mes)))) 'Cortar o primeiro digito
        End If

        ' run LINQ query
        Dim firstBusinessDate = (From d In Enumerable.Range(1, DateTime.DaysInMonth(Ano, Mes)).Select(Function(Day) New DateTime(Ano, Mes, Day))
                                 Where (d.DayOfWeek <> DayOfWeek.Sunday And
                                        d.DayOfWeek <> DayOfWeek.Saturday)
                                 Select d.Date).Min()

        Return firstBusinessDate
    End Function
#End Region
#Region "DB Utils"
    ''' <summary>
    ''' Creates a table with an identity primary key, the given columns and six audit columns,
    ''' returning False if it already exists.
    ''' </summary>
    Shared Function CriaTabela(ByVal tabela As String, ByVal schema As Dictionary(Of String, String), Optional ByVal identityName As String = "") As Boolean
        ' Checking first makes the call repeatable: a second call returns False instead of failing
        ' on CREATE TABLE.
        If VerificaExisteTabela(tabela) Then Return False
        Dim identity As String = identityName
        ' Without an explicit name the key is "PK_" plus the table name minus its prefix, e.g.
        ' "D_Versao" gives "PK_Versao".
        If identity = "" Then
            ' The prefix is everything before the first underscore; a name with no underscore
            ' gives a prefix the name does not contain, so it is kept whole.
            Dim prefix As String = Split(tabela, "_")(0) & "_"
            identity = "PK_" & Replace(tabela, prefix, "")
        End If
        ' The dictionary key is the column name and the value its SQL type text, both written into
        ' the statement as given.
        Dim consultaSql As String = $"CREATE TABLE [dbo].[{tabela}] ({identity} INT IDENTITY PRIMARY KEY"
        For Each kv As KeyValuePair(Of String, String) In schema
            consultaSql &= $", {kv.Key} {kv.Value}"
        Next
        ' Every created table gets the same audit columns, all nullable.
        consultaSql &= ", CreatedOn DATETIME NULL, CreatedBy VARCHAR(250) NULL, ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(250) NULL, DeletedOn DATETIME NULL, DeletedBy VARCHAR(250) NULL)"
        ' Runs on the accounting connection, the same one VerificaExisteTabela checks.
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, consultaSql, SQL.EmptyParam)
        Return True
    End Function

    ''' <summary>
    ''' True when a base table with this name exists in any schema of the accounting database; views
    ''' do not count.
    ''' </summary>
    Shared Function VerificaExisteTabela(ByVal table As String) As Boolean
        ' The name is passed as a parameter, so its characters are not interpreted as SQL.
        Dim Tbls As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade,
                                      "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE (TABLE_TYPE = 'BASE TABLE') AND (TABLE_NAME = @table)",
                                      SQL.Parameter("table", table))
        If Tbls.Rows.Count > 0 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Same as CriaTabela, but both the check and the creation use the given connection string.
    ''' </summary>
    Shared Function CriaTabelaCnn(ByVal tabela As String, ByVal schema As Dictionary(Of String, String), ByVal CnnString As String, Optional ByVal identityName As String = "") As Boolean
        If VerificaExisteTabelaCnn(tabela, CnnString) Then Return False
        Dim identity As String = identityName
        If identity = "" Then
            Dim prefix As String = Split(tabela, "_")(0) & "_"
            identity = "PK_" & Replace(tabela, prefix, "")
        End If
        Dim consultaSql As String = $"CREATE TABLE [dbo].[{tabela}] ({identity} INT IDENTITY PRIMARY KEY"
        For Each kv As KeyValuePair(Of String, String) In schema
            consultaSql &= $", {kv.Key} {kv.Value}"
        Next
        consultaSql &= ", CreatedOn DATETIME NULL, CreatedBy VARCHAR(250) NULL, ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(250) NULL, DeletedOn DATETIME NULL, DeletedBy VARCHAR(250) NULL)"
        ' Executed on CnnString, not the provider used by CriaTabela.
        SQL.X(CnnString, consultaSql, SQL.EmptyParam)
        Return True
    End Function

    ''' <summary>
    ''' Same existence check as VerificaExisteTabela, on the given connection string.
    ''' </summary>
    Shared Function VerificaExisteTabelaCnn(ByVal table As String, ByVal CnnStr As String) As Boolean
        Dim Tbls As DataTable = SQL.Q(CnnStr,
                                      "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE (TABLE_TYPE = 'BASE TABLE') AND (TABLE_NAME = @table)",
                                      SQL.Parameter("table", table))
        If Tbls.Rows.Count > 0 Then Return True
        Return False
    End Function
#End Region

    ''' <summary>
    ''' Returns a fixed list of tax numbers held as text; membership is decided only by this list.
    ''' </summary>
    Shared Function GetListaNifsPassaramTerContabilidade() As List(Of String)
        Dim FirstTimeSctList As New List(Of String)

        FirstTimeSctList.Add("600074617")
        FirstTimeSctList.Add("600005283")
        FirstTimeSctList.Add("600082016")
        FirstTimeSctList.Add("600019225")
        FirstTimeSctList.Add("600085554")
        FirstTimeSctList.Add("600085236")

        Return FirstTimeSctList

    End Function

#Region "Imagens Depositos"
    ''' <summary>
    ''' Gera imagem QrCode
    ''' </summary>
    ''' <param name="Codigo">Texto do codigo a codificar no QrCode</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Shared Function GeraImagemQrCode(ByVal Codigo As String) As Byte()
        Dim qrCodeImageBytes As Byte()

        Using qrGenerator As New QRCodeGenerator
            ' Error-correction level M and no forced UTF-8 are fixed for this overload.
            Using qrData As QRCodeData = qrGenerator.CreateQrCode(Codigo, QRCodeGenerator.ECCLevel.M, False)
                Using qrCodeGrafico As QRCode = New QRCode(qrData)
                    ' 20 pixels per module; the image side grows with the amount of data encoded.
                    Dim qrCodeImage As Bitmap = qrCodeGrafico.GetGraphic(20)

                    Using imgStream As MemoryStream = New MemoryStream()
                        qrCodeImage.Save(imgStream, Imaging.ImageFormat.Png)
                        qrCodeImageBytes = imgStream.ToArray()
                    End Using
                End Using
            End Using
        End Using

        Return qrCodeImageBytes
    End Function
    ''' <summary>
    ''' Gera imagem QrCode
    ''' </summary>
    ''' <param name="Codigo">Texto do codigo a codificar no QrCode</param>
    ''' <param name="size">Tamanho para a imagem</param>
    ''' <param name="level">Nível de correcção 'ECCLevel.L', 'ECCLevel.M', 'ECCLevel.Q' ou 'ECCLevel.H'</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Shared Function GeraImagemQrCode(ByVal Codigo As String, ByVal size As Integer, ByVal level As QRCodeGenerator.ECCLevel) As Byte()
        ' Renders at 20 pixels per module, then scales to size × size pixels, so the output size
        ' is fixed whatever the content length.
        Dim qrCodeImageBytes As Byte()

        Using qrGenerator As New QRCodeGenerator
            Using qrData As QRCodeData = qrGenerator.CreateQrCode(Codigo, level, False)
                Using qrCodeGrafico As QRCode = New QRCode(qrData)
                    ' The full-size render is disposed once the scaled copy exists.
                    Using qrCodeOriginal As Bitmap = qrCodeGrafico.GetGraphic(20)
                        ' Scaling a small target may merge modules; ResizeBitmap stretches to the
                        ' exact size given.
                        Using qrCodeImage As Bitmap = ResizeBitmap(qrCodeOriginal, size, size)

                            Using imgStream As MemoryStream = New MemoryStream()
                                qrCodeImage.Save(imgStream, Imaging.ImageFormat.Png)
                                qrCodeImageBytes = imgStream.ToArray()
                            End Using
                        End Using
                    End Using
                End Using
            End Using
        End Using

        Return qrCodeImageBytes
    End Function
    ''' <summary>
    ''' Returns a new bitmap of the given size with bmp drawn stretched to fill it; the caller owns
    ''' the result and bmp is left untouched.
    ''' </summary>
    Shared Function ResizeBitmap(ByVal bmp As Bitmap, ByVal width As Integer, ByVal height As Integer) As Bitmap
        ' The new bitmap is created at the target size before anything is drawn on it.
        Dim result As Bitmap = New Bitmap(width, height)

        Using g As Graphics = Graphics.FromImage(result)
            g.DrawImage(bmp, 0, 0, width, height)
        End Using

        Return result
    End Function
#End Region

    ''' <summary>
    ''' Returns the smaller count of decimal places of two numbers, falling back to CasasDefault
    ''' when either has none or the count exceeds it.
    ''' </summary>
    Public Shared Function GetMenorCasasDecimais_Entre2Numero(N1 As Double, N2 As Double, CasasDefault As Integer) As Integer
        ' The current culture's separator is used because the numbers are turned into text in that
        ' same culture.
        Dim Sep As String = UtilService.DaCaracterSeparadorDecimal()


        ' Split converts the Double to text first, so 1.25 becomes "1,25" under a comma culture
        ' and splits into two parts.
        Dim Str = Split(N1, Sep)
        Dim Str2 = Split(N2, Sep)
        Dim Casas1 As Integer = 0
        Dim Casas2 As Integer = 0
        Dim Maior As Integer = 0

        If Str.Length > 1 Then Casas1 = Str(1).Length
        If Str2.Length > 1 Then Casas2 = Str2(1).Length

        ' Takes the smaller count; example 1.25 and 3.5 give 2 and 1, so 1.
        If Casas1 > Casas2 Then Maior = Casas2 Else Maior = Casas1

        ' A count of 0 (e.g. 1.25 and 3) or one above CasasDefault is replaced by CasasDefault.
        If Maior = 0 OrElse Maior > CasasDefault Then
            Maior = CasasDefault
        End If

        Return Maior

    End Function

#Region "Aluno Fornecedor ASE"
    ''' <summary>
    ''' Returns the student's tax number as the integer stored on the record.
    ''' </summary>
    Public Function GetNIFAluno(IdAluno As Integer) As Integer
        Dim rsIdent As New DALIDENT.IdentAluno(IdAluno)
        Return rsIdent.NFiscal
    End Function
    ''' <summary>
    ''' Builds a supplier DTO from a student's data, with key 0 and type "A", the type
    ''' CheckFornecedorAlunoASE tests for.
    ''' </summary>
    Public Function GetDtoAlunoFornecedor(IdAluno As Integer) As DTOFornecedor
        Dim rsAluno As New DALIDENT.IdentAluno(IdAluno)
        ' The arguments are positional; the blank strings fill the supplier fields that have no
        ' counterpart on the student record.
        Return New DTOFornecedor(0, "A", True, rsAluno.Nome, rsAluno.NFiscal.ToString, rsAluno.Residencia,
                               rsAluno.Id_Codigo_Postal, "", "", "", rsAluno.Nib, rsAluno.Telemovel, rsAluno.TELEFONE1, rsAluno.Fax,
                               rsAluno.Email, "", "", "", rsAluno.SubsidioNumero, rsAluno.Iban, rsAluno.Swift_Bic, rsAluno.Pk_IdentAluno, "")

    End Function
    ''' <summary>
    ''' True when any supplier is linked to the student or has the same tax number; either match is
    ''' enough.
    ''' </summary>
    Public Function CheckFornecedorAlunoExiste(FkAluno As Integer, NIF As String) As Boolean
        Dim ds As DataTable
        Dim consultaSql As SqlQuery

        ' "TOP 1" is put inside the select list text so at most one row is fetched.
        consultaSql = DALIDENT.DB.Select("TOP 1 " & DALIDENT.Fornecedor.Columns.Pk_Fornecedor).
                             From(DALIDENT.Fornecedor.Schema).
                             Where(DALIDENT.Fornecedor.Columns.Fk_Aluno).IsEqualTo(FkAluno).
                             Or(DALIDENT.Fornecedor.Columns.Nif).IsEqualTo(NIF)

        ds = consultaSql.ExecuteDataSet().Tables(0)

        Return ds.Rows.Count > 0

    End Function
    ''' <summary>
    ''' Returns the key of a supplier linked to the student or matching the tax number, or 0; with
    ''' no ORDER BY the choice between several matches is left to the database.
    ''' </summary>
    Public Function GetFkFornecedorAluno(FkAluno As Integer, NIF As String) As Integer
        Dim ds As DataTable
        Dim consultaSql As SqlQuery

        consultaSql = DALIDENT.DB.Select("TOP 1 " & DALIDENT.Fornecedor.Columns.Pk_Fornecedor).
                             From(DALIDENT.Fornecedor.Schema).
                             Where(DALIDENT.Fornecedor.Columns.Fk_Aluno).IsEqualTo(FkAluno).
                             Or(DALIDENT.Fornecedor.Columns.Nif).IsEqualTo(NIF)

        ds = consultaSql.ExecuteDataSet().Tables(0)

        ' 0 means no supplier matched.
        If ds.Rows.Count = 0 Then Return 0

        Return ds.Rows(0).Try(DALIDENT.Fornecedor.Columns.Pk_Fornecedor, 0)
    End Function
    ''' <summary>
    ''' A supplier counts as a student supplier when its type is "A".
    ''' </summary>
    Public Function CheckFornecedorAlunoASE(PkFornecedor As Integer) As Boolean
        Dim rsFornecedor As New DALIDENT.Fornecedor(PkFornecedor)
        Return (rsFornecedor.TipoFornecedor = "A")
    End Function
    ''' <summary>
    ''' True when the student has at least one claim record in the given school.
    ''' </summary>
    Public Function AlunoTemLigacaoAosSeguros(FkAluno As Integer, IdEscola As Integer) As Boolean
        Dim ds As DataTable
        Dim consultaSql As SqlQuery

        ' TOP 1 limits the fetch; only the existence of a row matters.
        consultaSql = DALSASE.DB.Select("TOP 1 " & DALSASE.Sinistro.Columns.Pk_Sinistro).
                             From(DALSASE.Sinistro.Schema).
                             Where(DALSASE.Sinistro.Columns.Fk_Escola).IsEqualTo(IdEscola).
                             And(DALSASE.Sinistro.Columns.Fk_Aluno).IsEqualTo(FkAluno)

        ds = consultaSql.ExecuteDataSet().Tables(0)

        Return ds.Rows.Count > 0

    End Function
#End Region

    ''' <summary>
    ''' Returns True for national holidays: fixed dates, Good Friday and Easter, and from the year
    ''' in the code on, Carnival, Corpus Christi and four more fixed dates.
    ''' </summary>
    Public Function DiaFeriado(data As Date) As Boolean
        Dim hoje As Integer = data.Day
        Dim mes As Integer = data.Month
        Dim ano As Integer = data.Year

        ' Select Case True takes the first true Case; the year Case is reached only when none of
        ' the earlier dates matched.
        Select Case True
                'Feriados fixos
            Case hoje = 1 AndAlso mes = 1 : Return True 'ano-novo
            Case hoje = 25 AndAlso mes = 4 : Return True 'revolução dos cravos
            Case hoje = 1 AndAlso mes = 5 : Return True 'dia do trabalhador
            Case hoje = 10 AndAlso mes = 6 : Return True 'dia de portugal
            Case hoje = 15 AndAlso mes = 8 : Return True 'assunção de nossa senhora
            Case hoje = 8 AndAlso mes = 12 : Return True 'nossa senhora da conceição
            Case hoje = 25 AndAlso mes = 12 : Return True 'natal
            ' Movable holidays are compared by day, computed from the Easter date of the same
            ' year.
            Case data.Date = SextaFeiraSanta(ano).Date : Return True 'sexta-feira santa
            Case data.Date = Pascoa(ano).Date : Return True 'pascoa
                'e a partir de 2015
            Case ano >= 2015
                ' Inside this branch each date is checked with its own If, so any of them returns
                ' True.
                If data.Date = Carnaval(ano).Date Then Return True 'carnaval (mt. tolerancia)
                If hoje = 5 AndAlso mes = 10 Then Return True 'implantação da republica
                If hoje = 1 AndAlso mes = 11 Then Return True 'dia de todos os santos
                If hoje = 1 AndAlso mes = 12 Then Return True 'restauração da independência
                If data.Date = CorpoDeDeus(ano).Date Then Return True 'corpo de deus (mt. tolerancia)
        End Select
        Return False
    End Function
    ''' <summary>
    ''' Returns the date 47 days before Easter; for one year in the code it returns a fixed sentinel
    ''' outside that year, so DiaFeriado finds no Carnival then.
    ''' </summary>
    Public Function Carnaval(ano As Integer) As Date
        ' The sentinel never equals a date in the year being checked.
        If ano = 2021 Then Return New Date(1900, 1, 1).Date
        Dim p As Date = Pascoa(ano)
        ' DateSerial accepts a negative day and moves back into earlier months, e.g. day 5 of
        ' month 4 minus 47 lands in February.
        Return DateSerial(ano, p.Month, p.Day - 47)
    End Function
    ''' <summary>
    ''' Returns the date two days before Easter.
    ''' </summary>
    Public Function SextaFeiraSanta(ano As Integer) As Date
        Dim p As Date = Pascoa(ano)
        ' A negative day rolls into the previous month, e.g. Easter on day 1 of month 4 gives a
        ' day in month 3.
        Return DateSerial(ano, p.Month, p.Day - 2)
    End Function
    ''' <summary>
    ''' Computes Gregorian Easter Sunday with integer arithmetic; Int() acts as floor division
    ''' throughout.
    ''' </summary>
    Public Function Pascoa(ano As Integer) As Date
        ' A is the year's position in the 19-year lunar cycle; B and C split the year into century
        ' and year-within-century.
        Dim A As Integer = ano Mod 19
        Dim B As Double = Int(ano / 100)
        Dim C As Integer = ano Mod 100
        Dim D As Double = Int(B / 4)
        Dim E As Double = B Mod 4
        Dim F As Double = Int((B + 8) / 25)
        Dim G As Double = Int((B - F + 1) / 3)
        ' H is the offset of the paschal full moon, corrected for the century by B, D and G.
        Dim H As Double = ((19 * A) + B - D - G + 15) Mod 30
        Dim I As Double = Int(C / 4)
        Dim K As Integer = C Mod 4
        ' L is the number of days from that full moon to the following Sunday.
        Dim L As Double = (32 + (2 * E) + (2 * I) - H - K) Mod 7
        Dim M As Double = Int((A + (11 * H) + (22 * L)) / 451)
        ' The month comes from integer division by 31; example: if H + L - 7M is 10, then 124 \ 31
        ' = 4, so month 4.
        Dim mes As Double = Int((H + L - (7 * M) + 114) / 31)
        ' The day is the remainder plus one; in the same example 124 Mod 31 = 0 gives day 1.
        Dim dia As Double = 1 + ((H + L - (7 * M) + 114) Mod 31)

        Return DateSerial(ano, CInt(mes), CInt(dia))
    End Function

    ''' <summary>
    ''' Returns the date 60 days after Easter; DateSerial carries the overflowing day count into
    ''' later months.
    ''' </summary>
    Public Function CorpoDeDeus(ano As Integer) As Date
        Dim p As Date = Pascoa(ano)
        ' Example: Easter on day 5 of month 4 gives day 65 of month 4, which DateSerial resolves
        ' into month 6.
        Return DateSerial(ano, p.Month, p.Day + 60)
    End Function
    ''' <summary>
    ''' Returns the highest version text for the school: "0.0" when the version table does not
    ''' exist, "0" when it has no rows for the school.
    ''' </summary>
    Public Shared Function DaVersaoBaseDados(pkEscola As Integer) As String
        Dim Tbls As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade,
        "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE (TABLE_TYPE = 'BASE TABLE') AND (TABLE_NAME = 'D_Versao')", SQL.EmptyParam)
        ' The table check comes first, since querying a missing table would throw.
        If Tbls.Rows.Count = 0 Then Return "0.0"
        ' Grouping by Versao removes duplicates, and ordering by the dotless numeric value puts
        ' the highest version first.
        Dim qVersao As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade,
            "SELECT Versao FROM D_Versao WHERE FK_Escola = @pkEscola GROUP BY Versao ORDER BY MAX(CAST(REPLACE(CASE WHEN (Versao IS NULL) THEN '0' ELSE Versao END, '.', '') AS INT)) DESC",
            SQL.Parameter("pkEscola", pkEscola))

        ' The distinct "0" and "0.0" results let callers tell no rows from no table.
        If qVersao.Rows.Count = 0 Then
            'Quando está a ZERO vai criar a tabela e consequentemente cria esta linha
            Return "0"
        Else
            Return qVersao.Rows(0).Try("Versao")
        End If
    End Function

    ''' <summary>
    ''' Returns the schema that owns the named table, or "dbo" when the table is not found.
    ''' </summary>
    Shared Function GetTableSchemaOwner(Tabela As String) As String
        Dim consultaSql As String

        consultaSql = "SELECT SCHEMA_NAME(schema_id) AS SchemaTable "
        consultaSql &= "FROM sys.tables "
        consultaSql &= "WHERE sys.tables.name = @Tabela "
        Dim qTables As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, consultaSql, SQL.Parameter("Tabela", Tabela))

        ' A missing table yields "dbo", the same value as a table in the default schema.
        If qTables.Rows.Count = 0 Then
            'ByDefault é dbo
            Return "dbo"
        End If

        Return qTables.Rows(0).Try(Of String)("SchemaTable", "dbo")

    End Function
#Region "Get IP"
    Shared Function GetServerNameAndIp() As String
        Dim name As String = System.Net.Dns.GetHostName()
        Dim ipEntry As System.Net.IPAddress() = System.Net.Dns.GetHostAddresses(name)

        ' LastOrDefault picks the last IPv4 entry in the resolver's order, which decides the
        ' address when the host has several.
        Dim pk_Ip As System.Net.IPAddress = ipEntry.LastOrDefault(Function(a) a.AddressFamily = Net.Sockets.AddressFamily.InterNetwork)

        If pk_Ip Is Nothing Then
            ' Without any IPv4 address an IPv6 one, if present, is used.
            pk_Ip = ipEntry.LastOrDefault()
        End If

        If pk_Ip Is Nothing Then
            ' The placeholder keeps the result well-formed when the host resolves to no addresses.
            pk_Ip = System.Net.IPAddress.Parse("0.0.0.0")
        End If
        Return name & " " & pk_Ip.ToString

    End Function

    ''' <summary>
    ''' Same address choice as GetServerNameAndIp, returning only the address text.
    ''' </summary>
    Shared Function GetServerIp() As String
        Dim name As String = System.Net.Dns.GetHostName()
        Dim ipEntry As System.Net.IPAddress() = System.Net.Dns.GetHostAddresses(name)

        Dim pk_Ip As System.Net.IPAddress = ipEntry.LastOrDefault(Function(a) a.AddressFamily = Net.Sockets.AddressFamily.InterNetwork)

        If pk_Ip Is Nothing Then
            pk_Ip = ipEntry.LastOrDefault()
        End If

        If pk_Ip Is Nothing Then
            pk_Ip = System.Net.IPAddress.Parse("0.0.0.0")
        End If
        Return pk_Ip.ToString
    End Function

#End Region

#Region "Word"
    ''' <summary>
    ''' Opens an embedded resource by name under the "ContabilidadeDAL." prefix; Nothing is returned
    ''' when no such resource exists.
    ''' </summary>
    Private Shared Function LoadEmbeddedFile(resourceName As String) As Stream
        Dim resourceNamespace As String = "ContabilidadeDAL."
        ' The calling assembly is the one searched, which is this library's assembly when called
        ' from GetDocumentoWordAlterado.
        Dim CallingAssembly As Assembly = Assembly.GetCallingAssembly()

        ' The full resource name is prefix plus file name, e.g. "ContabilidadeDAL." followed by
        ' the template's name.
        Return CallingAssembly.GetManifestResourceStream(resourceNamespace + resourceName)
    End Function
    ''' <summary>
    ''' Loads an embedded Word template, replaces each key's text with its value, and returns the
    ''' document bytes, or Nothing when the template is missing.
    ''' </summary>
    Public Shared Function GetDocumentoWordAlterado(DicCamposAlterarValores As Dictionary(Of String, String),
                                                   NomeFicheiroWord As String) As Byte()

        Dim Palavra As String
        Dim wordDocument As Byte() = Nothing

        Using docStream As Stream = LoadEmbeddedFile(NomeFicheiroWord)
            ' A missing resource returns Nothing before DocX tries to read it.
            If docStream Is Nothing Then Return Nothing
            Using doc = Xceed.Words.NET.DocX.Load(docStream)
                ' Replacements run in dictionary order, so a value containing a later key's text
                ' is itself replaced when that key is processed.
                For Each Palavra In DicCamposAlterarValores.Keys
                    doc.ReplaceText(Palavra, DicCamposAlterarValores(Palavra))
                Next

                Using Stream3 As New MemoryStream
                    ' Saving to a MemoryStream produces the bytes without writing a file.
                    doc.SaveAs(Stream3)
                    wordDocument = Stream3.ToArray
                End Using
            End Using
        End Using

        Return wordDocument

    End Function
    ''' <summary>
    ''' Passes the school key to the images service and returns its logo bytes DTO unchanged.
    ''' </summary>
    Public Shared Function DaLogotiposRelatoriosASE_Byte(ByVal Escola As Integer) As DTOLogotiposRelatoriosByte
        Dim Svc As New EnsinoBasico.ImagensService
        Return Svc.DaLogotiposRelatoriosByte(Escola)
    End Function
#End Region

#Region "Validar IBAN"
    ''' <summary>
    ''' Validates an IBAN with the mod-97 check: letters and digits only (spaces allowed), first
    ''' four characters moved to the end, letters turned into numbers, and the remainder must be 1.
    ''' </summary>
    Public Shared Function IsValidateIBAN(IBAN As String) As Boolean

        ' Upper case
        IBAN = If(IBAN, "").ToUpper()

        ' Check for null or empty IBAN
        If String.IsNullOrEmpty(IBAN) Then
            Return False
        End If

        ' Null or lower-case input is already upper-cased above, so this pattern rejects only
        ' other characters such as hyphens or accents.
        If Regex.IsMatch(IBAN, "^[A-Z0-9 ]+$") Then

            ' Remove all spaces
            IBAN = IBAN.Replace(" ", String.Empty)
            ' Fewer than four characters cannot hold country code and check digits.
            If IBAN.Length < 4 Then Return False

            ' Move the four initial characters to the end of the string
            Dim rearrangedIban As String = (IBAN.Substring(4, IBAN.Length - 4) + IBAN.Substring(0, 4))

            ' Replace each letter with two digits,
            ' A = 10, B = 11, …, Z = 35
            Dim deslocamentoLetra As Integer = AscW("A"c) - 10
            ' The numeric form can be far longer than any integer type holds, so it is kept as
            ' text and reduced digit by digit below.
            Dim ibanNumerico = New StringBuilder

            For Each c As Char In rearrangedIban
                ' Get the numeric value of c with special
                ' handling for digits and letters
                Dim valorDigito As Integer
                If Char.IsLetter(c) Then
                    ' A letter becomes its position plus 9, so A = 10 and Z = 35; example "PT50"
                    ' moved to the end becomes "2529" followed by "50".
                    valorDigito = Asc(c) - deslocamentoLetra
                Else
                    ' Only digits reach this branch, since the pattern above allowed nothing else.
                    valorDigito = Integer.Parse(c.ToString())
                End If

                ' Append value To string builder
                ibanNumerico.Append(valorDigito)
            Next
            Dim Str As String = ibanNumerico.ToString()

            ' Numeric value
            Dim res As Integer = Integer.Parse(Str.Substring(0, 1))

            ' Each step appends one digit and takes Mod 97, so res stays below 970 and never
            ' overflows.
            For k As Integer = 1 To Str.Length - 1
                Dim x As Integer = Integer.Parse(Str.Substring(k, 1))
                res *= 10
                res += x
                ' Reducing at each step gives the same remainder as the whole number mod 97.
                res = res Mod 97
            Next

            ' if remainder is 1 then this is a valid IBAN
            Return (res = 1)
        End If

        ' IBAN fails prefix match
        Return False
    End Function
#End Region
#Region "AuxFuntions SubSonic"

    ''' <summary>
    ''' Turns a compound year value into a calendar year by keeping its first four digits when it
    ''' has more than four; example: an eight-digit value made of two years keeps the first.
    ''' </summary>
    Public Shared Function GetAnoCivilCorreto(Ano As Integer) As Integer
        ' Values of four digits or fewer are returned unchanged.
        If CStr(Ano).Length > 4 Then 'Transformar em dois anos composto 
            Return CInt(Left(CStr(Ano), 4))
        Else
            Return Ano
        End If
    End Function

    ''' <summary>
    ''' Returns the ID of the first postal code with exactly this code and suffix, or 0 when none.
    ''' </summary>
    Public Shared Function GetIdCodPostal(cp4 As String, cp3 As String) As Integer
        Dim dt As DALMISI.T_CODIGOS_POSTAISCollection =
            DALMISI.DB.Select(DALMISI.T_CODIGOS_POSTAIS.Columns.ID).
                From(DALMISI.Tables.T_CODIGOS_POSTAIS).
                Where(DALMISI.T_CODIGOS_POSTAIS.Columns.Codigo).IsEqualTo(cp4).
                And(DALMISI.T_CODIGOS_POSTAIS.Columns.CP3).IsEqualTo(cp3).
                ExecuteAsCollection(Of DALMISI.T_CODIGOS_POSTAISCollection)
        ' 0 means not found, the same value CreateCodigoPostal uses for invalid input.
        If dt.Count = 0 Then Return 0
        Return dt(0).ID
    End Function

#End Region
#Region "Encripta decripta"
    ''' <summary>
    ''' String.GetHashCode of the 64-bit .NET Framework (without randomized hashing), worked out
    ''' here so the salt, and so the key, is the same on every runtime and platform.
    ''' </summary>
    Private Shared Function StringHashCode(ByVal Text As String) As Integer
        ' Two accumulators start from the same seed; characters at even indexes feed the first and
        ' those at odd indexes the second.
        Dim Hash1 As Long = 5381
        Dim Hash2 As Long = 5381
        ' The framework takes the characters in turns and stops at the first NUL.
        For i As Integer = 0 To Text.Length - 1
            ' A NUL character ends the hash, so text after it does not affect the result.
            If Text(i) = ChrW(0) Then Exit For
            If i Mod 2 = 0 Then
                ' Shift by 5 plus itself multiplies by 33; the XOR adds the character, and the
                ' mask keeps 32 bits as an unsigned wraparound would.
                Hash1 = (((Hash1 << 5) + Hash1) Xor AscW(Text(i))) And &HFFFFFFFFL
            Else
                Hash2 = (((Hash2 << 5) + Hash2) Xor AscW(Text(i))) And &HFFFFFFFFL
            End If
        Next
        ' The second accumulator is scaled by the constant multiplier and added, again limited to
        ' 32 bits.
        Dim Hash As Long = (Hash1 + Hash2 * 1566083941L) And &HFFFFFFFFL
        ' Values above Integer.MaxValue are moved into the negative range, reproducing the signed
        ' 32-bit result.
        Return CInt(If(Hash > Integer.MaxValue, Hash - &H100000000L, Hash))
    End Function

    ''' <summary>
    ''' Encrypts text with a key derived from the password and returns Base64; DecryptString must
    ''' use the same password to reverse it.
    ''' </summary>
    Public Shared Function EncryptString(ByVal InputText As String, ByVal Password As String) As String

        ' Create a new instance of the RijndaelManaged class
        Dim RijndaelCipher As New RijndaelManaged()
        ' Create a new instance of the Rfc2898DeriveBytes
        ' class to derive a 256-bit key from the encryption key. 
        ' This takes advantage of the hashing technique to provide an additional
        ' layer of protection
        ' Get the bytes of the string
        Dim ClearBytes As Byte() = Encoding.Unicode.GetBytes(InputText)
        ' The salt is the ASCII text of the password's hash code, including a minus sign when
        ' negative, so the same password always gives the same salt.
        Dim Salt As Byte() = Encoding.ASCII.GetBytes(StringHashCode(Password).ToString())
        ' Rfc2898DeriveBytes with its default iteration count derives the key material from
        ' password and salt.
        Dim SecretKey = New Rfc2898DeriveBytes(Password, Salt)
        Dim EncryptedData As Byte()

        ' Create an encryptor to perform the stream transform.
        Using Encryptor As ICryptoTransform = RijndaelCipher.CreateEncryptor(SecretKey.GetBytes(32), SecretKey.GetBytes(16))

            ' Create the streams used for encryption.
            Using msEncrypt As New MemoryStream()
                ' The first 32 derived bytes are the key and the next 16 the IV; successive
                ' GetBytes calls continue the same stream, so DecryptString must request them in
                ' this order.
                Using csEncrypt = New CryptoStream(msEncrypt, Encryptor, CryptoStreamMode.Write)
                    ' Write all data to the crypto stream 
                    'and flush it.
                    csEncrypt.Write(ClearBytes, 0, ClearBytes.Length)
                    ' FlushFinalBlock writes the padded last block; reading the MemoryStream
                    ' before it would lose the tail of the data.
                    csEncrypt.FlushFinalBlock()
                    ' Get the encrypted array of bytes.
                    EncryptedData = msEncrypt.ToArray()
                    msEncrypt.Close()
                    csEncrypt.Close()

                    Dim str As String
                    str = Convert.ToBase64String(EncryptedData)

                    Return str

                End Using
            End Using
        End Using

    End Function

    ''' <summary>
    ''' Reverses EncryptString: Base64 decode, same salt and key derivation, then UTF-16 decoding of
    ''' the plaintext.
    ''' </summary>
    Public Shared Function DecryptString(ByVal InputText As String, ByVal Password As String) As String

        ' Create a new instance of the RijndaelManaged class
        Dim RijndaelCipher = New RijndaelManaged()
        ' Get the bytes of the string
        Dim EncryptedData As Byte() = Convert.FromBase64String(InputText)
        ' The salt must be built exactly as in EncryptString, or the derived key and IV differ and
        ' decryption fails.
        Dim Salt As Byte() = Encoding.ASCII.GetBytes(StringHashCode(Password).ToString())
        ' Create a new instance of the Rfc2898DeriveBytes
        ' class to derive a 256-bit key from the encryption key. 
        ' This takes advantage of the hashing technique to provide an additional
        ' layer of protection
        Dim SecretKey = New Rfc2898DeriveBytes(Password, Salt)
        ' Create a decryptor to perform the stream transform.

        Using Decryptor As ICryptoTransform = RijndaelCipher.CreateDecryptor(SecretKey.GetBytes(32), SecretKey.GetBytes(16))

            ' Create the streams used for decryption.

            Using msDecrypt As New MemoryStream(EncryptedData)
                Using csDecrypt = New CryptoStream(msDecrypt, Decryptor, CryptoStreamMode.Read)
                    ' Read the decrypted bytes from the decrypting stream
                    ' and place them in a string.

                    Dim ByteArrayDecrypted As Byte() = New Byte(EncryptedData.Length) {}

                    ' The buffer is one byte longer than the ciphertext, and the plaintext is
                    ' never longer than the ciphertext, so one Read has room for all of it.
                    Dim decryptedByteCount As Integer = csDecrypt.Read(ByteArrayDecrypted, 0, ByteArrayDecrypted.Length)
                    msDecrypt.Close()
                    csDecrypt.Close()

                    Dim Str As String
                    ' Only the bytes actually read are decoded, as UTF-16 to match
                    ' Encoding.Unicode in EncryptString.
                    Str = Encoding.Unicode.GetString(ByteArrayDecrypted, 0, decryptedByteCount)

                    Return Str

                End Using
            End Using
        End Using

    End Function
#End Region
#Region "LogPermanente"


    ''' <summary>
    ''' Stores the change lines as one permanent log entry, joined by new lines, under the given log
    ''' type.
    ''' </summary>
    Public Sub SaveLogAlteracaoPerfisMenus(NomeUtilizador As String, lAlteracoes As List(Of String), LogType As String)
        LogPermanenteFactory.Save(NomeUtilizador, String.Join(Environment.NewLine, lAlteracoes), LogType)
    End Sub
#End Region
#Region "LogPermanente"

    ''' <summary>
    ''' Returns every permanent log entry of the type as readable text, newest first, or "" when
    ''' there are none.
    ''' </summary>
    Function GetLogAlteracaoPerfisMenus(LogType As String) As String
        Dim LogLista As List(Of LogPermanente) = LogPermanenteFactory.GetAll(LogType)

        ' Sorting by CreatedOn descending puts the latest change at the top.
        Dim Lsort As List(Of LogPermanente) = LogLista.OrderByDescending(Function(x) x.CreatedOn).ToList
        If Not Lsort.Any Then Return ""

        ' Each entry is a "timestamp - user" header, a new line, the logged text, then a blank
        ' line.
        Dim logRes As String = String.Join(Environment.NewLine,
                   Lsort.Select(Function(log) log.CreatedOn.To_ddmmyyyyhhmmss("") & " - " & log.CreatedBy & Environment.NewLine & log.LogValue & Environment.NewLine & Environment.NewLine))

        Return logRes

    End Function
#End Region


    ''' <summary>
    ''' True when fund requests for this month produce only a revenue note: every month from the
    ''' later threshold year on, and from month NumMes_ReqF_SoNotaReceita on in the earlier
    ''' threshold year.
    ''' </summary>
    Public Shared Function ReqF_SoNotaReceita(anoEconomico As Integer, mes As Integer) As Boolean
        ' From this year on, the month no longer matters.
        If anoEconomico >= 2025 Then Return True

        Dim mesNormal As Integer = mes
        ' Additional-month codes are first reduced to their calendar month, so they follow the
        ' same cut-off as the month they belong to.
        If mesNormal > 12 Then mesNormal = GetNumMesNormalDoMesAdicional(mes)

        ' Example with the field at 7: month 8 of the earlier threshold year gives True, month 6
        ' gives False, and any earlier year gives False.
        Return anoEconomico >= 2024 AndAlso mesNormal >= NumMes_ReqF_SoNotaReceita
    End Function

    ''' <summary>
    ''' True only for the cut-off month itself in the earlier threshold year, including its
    ''' additional-month codes.
    ''' </summary>
    Public Shared Function IsMesReqF_SoNotaReceita(anoEconomico As Integer, mes As Integer) As Boolean
        Dim mesNormal As Integer = mes
        If mesNormal > 12 Then mesNormal = GetNumMesNormalDoMesAdicional(mes)
        ' Equality on both parts, so later months of that year return False here while
        ' ReqF_SoNotaReceita returns True.
        Return anoEconomico = 2024 AndAlso mesNormal = NumMes_ReqF_SoNotaReceita
    End Function

    ''' <summary>
    ''' Returns the first day of the cut-off month in the earlier threshold year, using the current
    ''' value of NumMes_ReqF_SoNotaReceita.
    ''' </summary>
    Public Shared Function GetDataInicialMesReqF_SoNotaReceita() As DateTime
        Dim dt As New DateTime(2024, NumMes_ReqF_SoNotaReceita, 1)
        Return dt
    End Function
End Class

End Namespace
