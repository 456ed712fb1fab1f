' Seeds the accounting database with reference data and extends one table's schema, sending every
' statement through ExecuteSQL or GetDataSet on the Contabilidade connection.
' CheckVersaoBDJaExiste reads D_Versao to report whether a version string is already recorded. The
' economic classifications come from an embedded SQL script that is run in batches, after which
' audit columns are added to that table and filled in. The other methods insert fixed rows:
' activities, funding sources, fiscal years, cash columns and budget headings per year, plus VAT
' rates and payment methods once. None of the insert methods checks for rows that already exist,
' so each call adds its full set again.
Namespace DAL
Partial Public Class ActualizacoesFuncoes

    ''' <summary>
    ''' Returns True only when D_Versao has a row whose Versao equals the argument exactly and the
    ''' first returned PK_Versao is not null. Single quotes are doubled before the value goes into
    ''' the literal, so an input of 1.0'a becomes '1.0''a'.
    ''' </summary>
    Public Shared Function CheckVersaoBDJaExiste(ByVal Versao As String) As Boolean

        Dim LstrSQL As String = ""

        ' GROUP BY PK_Versao returns one row per distinct key, and only the first row is inspected
        ' below.
        LstrSQL = "SELECT PK_Versao FROM D_Versao WHERE (Versao = '" & Replace(Versao, "'", "''") & "') GROUP BY PK_Versao"

        Dim Ds As DataSet = GetDataSet(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, LstrSQL)

        ' No matching version yields zero rows, which means the version is absent.
        If Ds.Tables(0).Rows.Count = 0 Then
            Return False
        Else
            ' A null key in the first row is treated as absent too.
            If Ds.Tables(0).Rows(0)(0) Is DBNull.Value Then
                Return False
            Else
                Return True
            End If
        End If

    End Function

    ''' <summary>
    ''' Loads the classification inserts from the embedded resource Classificacoes.sql, executes
    ''' them in batches, then adds nullable FK_Escola and audit columns to D_ClassificacaoEconomica
    ''' and stamps every row in it.
    ''' </summary>
    Public Shared Sub ColocaRegistosTabelaClassifEconomicas()

        Dim lStrSQL As String = ""
        Dim contador As Integer = 1

        ' The text is split on CRLF only. The loop stops at UBound - 1, so the last element, which
        ' is the text after the final CRLF, is never read. That element is empty when the resource
        ' ends with a line break.
        Dim Linha As String() = Split(EmbededResourceLoader.LoadEmbeddedText("Classificacoes.sql", System.Text.Encoding.UTF7), vbCrLf)

        For i As Integer = 0 To UBound(Linha) - 1

            ' Trace: contador starts at 1 and each non-blank appended line adds 1. After 19 lines
            ' it reaches 20, and the next line sends those 19. That line then seeds the new batch
            ' without being counted, so later batches carry 20 lines.
            If contador = 20 Then
                ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, lStrSQL)
                contador = 1
                ' The seed line is taken as is, without the blank check applied to the other
                ' lines.
                lStrSQL = Linha(i)
            Else
                If Trim(Linha(i)) <> "" Then
                    If lStrSQL = "" Then
                        lStrSQL = Linha(i)
                    Else
                        ' Statements are joined with ";" so that one ExecuteSQL call runs the
                        ' whole batch.
                        lStrSQL &= ";" & Linha(i)
                    End If
                    contador += 1
                End If
            End If

        Next

        ' Sends whatever is left after the loop, which is fewer than a full batch.
        If Trim(lStrSQL) <> "" Then
            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, lStrSQL)
        End If

        ' These ALTERs add the columns unconditionally. A second run would ask the database to add
        ' columns that already exist, which it rejects.
        lStrSQL = "ALTER TABLE D_ClassificacaoEconomica ADD FK_Escola INT NULL"
        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, lStrSQL)

        lStrSQL = "ALTER TABLE D_ClassificacaoEconomica ADD CreatedOn DATETIME NULL"
        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, lStrSQL)

        lStrSQL = "ALTER TABLE D_ClassificacaoEconomica ADD  CreatedBy VARCHAR(50) NULL"
        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, lStrSQL)

        lStrSQL = "ALTER TABLE D_ClassificacaoEconomica ADD ModifiedOn DATETIME NULL"
        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, lStrSQL)

        lStrSQL = "ALTER TABLE D_ClassificacaoEconomica ADD ModifiedBy VARCHAR(50) NULL"
        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, lStrSQL)

        ' This must follow the ALTERs because it writes the columns they add. With no WHERE
        ' clause, every row in the table gets FK_Escola = 1 and the current date.
        lStrSQL = "UPDATE D_ClassificacaoEconomica SET FK_Escola = 1, CreatedOn = GETDATE(), CreatedBy = 'Inovar', ModifiedOn = GETDATE(), ModifiedBy = 'Inovar'"
        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, lStrSQL)

    End Sub

    ''' <summary>
    ''' Inserts the same six activities (190, 191, 192, 197, 198, 199) for each year from 2011
    ''' through the current year.
    ''' </summary>
    Public Shared Sub CriaRegistosTabelaAtividade()

        Dim lStrSQL As String = ""

        ' The upper bound follows the clock. A run in 2013 covers 2011, 2012 and 2013, giving 18
        ' rows in three ExecuteSQL calls.
        For i As Integer = 2011 To Date.Now.Year
            lStrSQL = "INSERT INTO D_Atividade (AnoEconomico, NumAtividade, Descricao, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (" & i & ", 190, 'Educação Pré-Escolar', GETDATE(), 'INOVAR', GETDATE(), 'INOVAR') ;"
            lStrSQL &= "INSERT INTO D_Atividade (AnoEconomico, NumAtividade, Descricao, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (" & i & ", 191, '1º Ciclo do Ensino Básico', GETDATE(), 'INOVAR', GETDATE(), 'INOVAR') ;"
            lStrSQL &= "INSERT INTO D_Atividade (AnoEconomico, NumAtividade, Descricao, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (" & i & ", 192, '2º e 3º Ciclos Ens. Básico e Ens. Secundário', GETDATE(), 'INOVAR', GETDATE(), 'INOVAR') ;"
            lStrSQL &= "INSERT INTO D_Atividade (AnoEconomico, NumAtividade, Descricao, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (" & i & ", 197, 'Funções Não Letivas', GETDATE(), 'INOVAR', GETDATE(), 'INOVAR') ;"
            lStrSQL &= "INSERT INTO D_Atividade (AnoEconomico, NumAtividade, Descricao, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (" & i & ", 198, 'Ensino do Português no Estrangeiro', GETDATE(), 'INOVAR', GETDATE(), 'INOVAR') ;"
            lStrSQL &= "INSERT INTO D_Atividade (AnoEconomico, NumAtividade, Descricao, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (" & i & ", 199, 'Educação Especial', GETDATE(), 'INOVAR', GETDATE(), 'INOVAR') "
            ' There is one round trip per year, carrying that year's six inserts.
            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, lStrSQL)
        Next

    End Sub

    ''' <summary>
    ''' Inserts funding sources for the fixed years 2011 to 2018, independent of the current date.
    ''' </summary>
    Public Shared Sub CriaRegistosTabelaFonteFinanciamento()

        Dim lStrSQL As String = ""

        For i As Integer = 2011 To 2018
            ' The value from FFService.GetFF_111 for the year is placed unquoted in
            ' NumFonteFinanciamento and quoted in Descricao. Whatever it returns must therefore
            ' also read as a numeric literal.
            lStrSQL = "INSERT INTO D_FonteFinanciamento (AnoEconomico, NumFonteFinanciamento, Descricao, FFConjunta, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (" & i & ", " & FFService.GetFF_111(i, "") & ", '" & FFService.GetFF_111(i, "") & "', 0, GETDATE(), 'INOVAR-CriaRegistosTabelaFonteFinanciamento', GETDATE(), 'INOVAR-CriaRegistosTabelaFonteFinanciamento') ;"
            lStrSQL &= "INSERT INTO D_FonteFinanciamento (AnoEconomico, NumFonteFinanciamento, Descricao, FFConjunta, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (" & i & ", 123, '123', 0, GETDATE(), 'INOVAR-CriaRegistosTabelaFonteFinanciamento', GETDATE(), 'INOVAR-CriaRegistosTabelaFonteFinanciamento') ;"
            ' Within this loop the condition holds only for 2018. Years 2011 to 2017 get four rows
            ' each and 2018 gets five, including 129.
            If i >= 2018 Then
                lStrSQL &= "INSERT INTO D_FonteFinanciamento (AnoEconomico, NumFonteFinanciamento, Descricao, FFConjunta, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (" & i & ", 129, '129', 0, GETDATE(), 'INOVAR-CriaRegistosTabelaFonteFinanciamento', GETDATE(), 'INOVAR-CriaRegistosTabelaFonteFinanciamento') ;"
            End If
            lStrSQL &= "INSERT INTO D_FonteFinanciamento (AnoEconomico, NumFonteFinanciamento, Descricao, FFConjunta, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (" & i & ", 242, '242', 0, GETDATE(), 'INOVAR-CriaRegistosTabelaFonteFinanciamento', GETDATE(), 'INOVAR-CriaRegistosTabelaFonteFinanciamento') ;"
            lStrSQL &= "INSERT INTO D_FonteFinanciamento (AnoEconomico, NumFonteFinanciamento, Descricao, FFConjunta, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (" & i & ", 280, '280', 0, GETDATE(), 'INOVAR-CriaRegistosTabelaFonteFinanciamento', GETDATE(), 'INOVAR-CriaRegistosTabelaFonteFinanciamento') "
            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, lStrSQL)
        Next

    End Sub

    ''' <summary>
    ''' Creates one D_AnoEconomico row per year from 2011 to 2017 for FK_Escola 1, with every
    ''' opening balance column set to 0.
    ''' </summary>
    Public Shared Sub CriaRegistosTabelaAnoEconomico()

        Dim lStrSQL As String = ""

        For i As Integer = 2011 To 2017
            ' Ativo is 1 only for the year equal to the current one. A run in 2016 activates the
            ' 2016 row. A run after 2017 leaves all seven rows with Ativo 0, because the loop
            ' never reaches the current year.
            lStrSQL = "INSERT INTO D_AnoEconomico (FK_Escola, Ano, Ativo, SaldoInicial, SaldoInicialEmDeposito, SaldoInicialEmNumerario, Coluna3SaldoInicial, Coluna4SaldoInicial, Coluna5SaldoInicial, Coluna6SaldoInicial, Coluna7SaldoInicial, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (1, " & i & ", " & If(i = Date.Now.Year, 1, 0) & ", 0, 0, 0, 0, 0, 0, 0, 0, GETDATE(), 'Actualizacao_2012_001', GETDATE(), 'Actualizacao_2012_001') "
            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, lStrSQL)
        Next

    End Sub

    ''' <summary>
    ''' Inserts cash columns 3 to 7 for each year from 2011 through the current year, using the
    ''' column number as the description.
    ''' </summary>
    Public Shared Sub CriaRegistosTabelaColunaCaixa()

        Dim lStrSQL As String = ""

        For i As Integer = 2011 To Date.Now.Year
            lStrSQL = "INSERT INTO D_ColunaCaixa (AnoEconomico, NumColunaCaixa, Descricao, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (" & i & ", 3, '3', GETDATE(), 'INOVAR', GETDATE(), 'INOVAR') ;"
            lStrSQL &= "INSERT INTO D_ColunaCaixa (AnoEconomico, NumColunaCaixa, Descricao, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (" & i & ", 4, '4', GETDATE(), 'INOVAR', GETDATE(), 'INOVAR') ;"
            lStrSQL &= "INSERT INTO D_ColunaCaixa (AnoEconomico, NumColunaCaixa, Descricao, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (" & i & ", 5, '5', GETDATE(), 'INOVAR', GETDATE(), 'INOVAR') ;"
            lStrSQL &= "INSERT INTO D_ColunaCaixa (AnoEconomico, NumColunaCaixa, Descricao, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (" & i & ", 6, '6', GETDATE(), 'INOVAR', GETDATE(), 'INOVAR') ;"
            lStrSQL &= "INSERT INTO D_ColunaCaixa (AnoEconomico, NumColunaCaixa, Descricao, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (" & i & ", 7, '7', GETDATE(), 'INOVAR', GETDATE(), 'INOVAR') "
            ' Each year's five inserts go to the database in a single call.
            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, lStrSQL)
        Next

    End Sub

    ''' <summary>
    ''' Inserts 15 VAT rates in one batch. The rates are stored as fractions with a percentage
    ''' label, so 0.23 is paired with '23 %'.
    ''' </summary>
    Public Shared Sub CriaRegistosTabelaIva()

        Dim lStrSQL As String = ""

        ' Rate 0 carries the label 'NA' rather than a percentage.
        lStrSQL = "INSERT INTO D_Iva (Iva, DescricaoIVA, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (0, 'NA', GETDATE(), 'INOVAR', GETDATE(), 'INOVAR') ;"
        lStrSQL &= "INSERT INTO D_Iva (Iva, DescricaoIVA, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (0.05,'5 %', GETDATE(), 'INOVAR', GETDATE(), 'INOVAR') ;"
        lStrSQL &= "INSERT INTO D_Iva (Iva, DescricaoIVA, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (0.06, '6 %', GETDATE(), 'INOVAR', GETDATE(), 'INOVAR') ;"
        lStrSQL &= "INSERT INTO D_Iva (Iva, DescricaoIVA, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (0.07, '7 %', GETDATE(), 'INOVAR', GETDATE(), 'INOVAR') ;"
        lStrSQL &= "INSERT INTO D_Iva (Iva, DescricaoIVA, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (0.12, '12 %', GETDATE(), 'INOVAR', GETDATE(), 'INOVAR'); "
        lStrSQL &= "INSERT INTO D_Iva (Iva, DescricaoIVA, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (0.13, '13 %', GETDATE(), 'INOVAR', GETDATE(), 'INOVAR'); "
        lStrSQL &= "INSERT INTO D_Iva (Iva, DescricaoIVA, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (0.15, '15 %', GETDATE(), 'INOVAR', GETDATE(), 'INOVAR'); "
        lStrSQL &= "INSERT INTO D_Iva (Iva, DescricaoIVA, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (0.16, '16 %', GETDATE(), 'INOVAR', GETDATE(), 'INOVAR'); "
        lStrSQL &= "INSERT INTO D_Iva (Iva, DescricaoIVA, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (0.17, '17 %', GETDATE(), 'INOVAR', GETDATE(), 'INOVAR'); "
        lStrSQL &= "INSERT INTO D_Iva (Iva, DescricaoIVA, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (0.18, '18 %', GETDATE(), 'INOVAR', GETDATE(), 'INOVAR'); "
        lStrSQL &= "INSERT INTO D_Iva (Iva, DescricaoIVA, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (0.19, '19 %', GETDATE(), 'INOVAR', GETDATE(), 'INOVAR'); "
        lStrSQL &= "INSERT INTO D_Iva (Iva, DescricaoIVA, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (0.20, '20 %', GETDATE(), 'INOVAR', GETDATE(), 'INOVAR'); "
        lStrSQL &= "INSERT INTO D_Iva (Iva, DescricaoIVA, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (0.21, '21 %', GETDATE(), 'INOVAR', GETDATE(), 'INOVAR'); "
        lStrSQL &= "INSERT INTO D_Iva (Iva, DescricaoIVA, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (0.22, '22 %', GETDATE(), 'INOVAR', GETDATE(), 'INOVAR'); "
        lStrSQL &= "INSERT INTO D_Iva (Iva, DescricaoIVA, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (0.23, '23 %', GETDATE(), 'INOVAR', GETDATE(), 'INOVAR') "
        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, lStrSQL)

    End Sub

    ''' <summary>
    ''' Inserts three payment methods. Tipo takes the values 1 to 3 and Sigla a one-letter code (N,
    ''' T, C), all sent in one call.
    ''' </summary>
    Public Shared Sub CriaRegistosTabelaFormaPagamento()

        Dim lStrSQL As String = ""

        lStrSQL = "INSERT INTO D_FormaPagamento (Tipo, Sigla, Descricao, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (1, 'N', 'Numerário', GETDATE(), 'INOVAR', GETDATE(), 'INOVAR') ;"
        lStrSQL &= "INSERT INTO D_FormaPagamento (Tipo, Sigla, Descricao, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (2, 'T', 'Transferência Bancária', GETDATE(), 'INOVAR', GETDATE(), 'INOVAR') ;"
        lStrSQL &= "INSERT INTO D_FormaPagamento (Tipo, Sigla, Descricao, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (3, 'C', 'Cheque', GETDATE(), 'INOVAR', GETDATE(), 'INOVAR') "
        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, lStrSQL)

    End Sub

    ''' <summary>
    ''' Inserts 15 budget headings per year from 2011 through the current year, all for FK_Escola 1
    ''' in Coluna 5 with Valor and FK_ReceitaEstado set to 0.
    ''' </summary>
    Public Shared Sub CriaRegistosTabelaRubricasOrcamentais()

        For ano As Integer = 2011 To Date.Now.Year

            Dim lstrSql As String = ""

            ' The statement string is rebuilt from scratch each year, so a batch never carries
            ' another year's rows.
            lstrSql = "INSERT INTO D_RubricasOrcamentais (FK_Escola, AnoEconomico, Coluna, Descricao, Valor, FK_ReceitaEstado, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (1, " & ano & ", 5, 'Administração Central', 0, 0, GETDATE(), 'INOVAR', GETDATE(), 'INOVAR') ;"
            lstrSql &= "INSERT INTO D_RubricasOrcamentais (FK_Escola, AnoEconomico, Coluna, Descricao, Valor, FK_ReceitaEstado, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (1, " & ano & ", 5, 'Administração Local', 0, 0, GETDATE(), 'INOVAR', GETDATE(), 'INOVAR') ;"
            lstrSql &= "INSERT INTO D_RubricasOrcamentais (FK_Escola, AnoEconomico, Coluna, Descricao, Valor, FK_ReceitaEstado, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (1, " & ano & ", 5, 'Famílias', 0, 0, GETDATE(), 'INOVAR', GETDATE(), 'INOVAR'); "
            lstrSql &= "INSERT INTO D_RubricasOrcamentais (FK_Escola, AnoEconomico, Coluna, Descricao, Valor, FK_ReceitaEstado, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (1, " & ano & ", 5, 'FSE', 0, 0, GETDATE(), 'INOVAR', GETDATE(), 'INOVAR'); "
            lstrSql &= "INSERT INTO D_RubricasOrcamentais (FK_Escola, AnoEconomico, Coluna, Descricao, Valor, FK_ReceitaEstado, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (1, " & ano & ", 5, 'IEFP', 0, 0, GETDATE(), 'INOVAR', GETDATE(), 'INOVAR'); "
            lstrSql &= "INSERT INTO D_RubricasOrcamentais (FK_Escola, AnoEconomico, Coluna, Descricao, Valor, FK_ReceitaEstado, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (1, " & ano & ", 5, 'Juros', 0, 0, GETDATE(), 'INOVAR', GETDATE(), 'INOVAR'); "
            lstrSql &= "INSERT INTO D_RubricasOrcamentais (FK_Escola, AnoEconomico, Coluna, Descricao, Valor, FK_ReceitaEstado, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (1, " & ano & ", 5, 'Lotarias', 0, 0, GETDATE(), 'INOVAR', GETDATE(), 'INOVAR'); "
            lstrSql &= "INSERT INTO D_RubricasOrcamentais (FK_Escola, AnoEconomico, Coluna, Descricao, Valor, FK_ReceitaEstado, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (1, " & ano & ", 5, 'Multas', 0, 0, GETDATE(), 'INOVAR', GETDATE(), 'INOVAR'); "
            lstrSql &= "INSERT INTO D_RubricasOrcamentais (FK_Escola, AnoEconomico, Coluna, Descricao, Valor, FK_ReceitaEstado, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (1, " & ano & ", 5, 'Outras ME', 0, 0, GETDATE(), 'INOVAR', GETDATE(), 'INOVAR'); "
            lstrSql &= "INSERT INTO D_RubricasOrcamentais (FK_Escola, AnoEconomico, Coluna, Descricao, Valor, FK_ReceitaEstado, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (1, " & ano & ", 5, 'PROALV', 0, 0, GETDATE(), 'INOVAR', GETDATE(), 'INOVAR'); "
            lstrSql &= "INSERT INTO D_RubricasOrcamentais (FK_Escola, AnoEconomico, Coluna, Descricao, Valor, FK_ReceitaEstado, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (1, " & ano & ", 5, 'Serviços', 0, 0, GETDATE(), 'INOVAR', GETDATE(), 'INOVAR'); "
            lstrSql &= "INSERT INTO D_RubricasOrcamentais (FK_Escola, AnoEconomico, Coluna, Descricao, Valor, FK_ReceitaEstado, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (1, " & ano & ", 5, 'Soc. Não Financeiras', 0, 0, GETDATE(), 'INOVAR', GETDATE(), 'INOVAR'); "
            lstrSql &= "INSERT INTO D_RubricasOrcamentais (FK_Escola, AnoEconomico, Coluna, Descricao, Valor, FK_ReceitaEstado, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (1, " & ano & ", 5, 'Soc.Financeiras', 0, 0, GETDATE(), 'INOVAR', GETDATE(), 'INOVAR'); "
            lstrSql &= "INSERT INTO D_RubricasOrcamentais (FK_Escola, AnoEconomico, Coluna, Descricao, Valor, FK_ReceitaEstado, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (1, " & ano & ", 5, 'Taxas', 0, 0, GETDATE(), 'INOVAR', GETDATE(), 'INOVAR'); "
            lstrSql &= "INSERT INTO D_RubricasOrcamentais (FK_Escola, AnoEconomico, Coluna, Descricao, Valor, FK_ReceitaEstado, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (1, " & ano & ", 5, 'Venda de Bens', 0, 0, GETDATE(), 'INOVAR', GETDATE(), 'INOVAR') "
            ' There is one ExecuteSQL per year. A run in 2012 therefore makes two calls and
            ' inserts 30 rows.
            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, lstrSql)
        Next

    End Sub

End Class
End Namespace
