' Holds a series of numbered database update steps for the accounting database, one class per
' step. Each step inherits AtualizacaoHelper and implements IUpdateBD. Run hands control to the
' inherited MotherRun, ChildRun holds the step's own schema or data changes, Version returns the
' step number, and CreatedOn returns a fixed timestamp. Most steps build raw SQL text and pass it
' to SQL.X or SQL.Q on the Contabilidade connection with no parameters, while others call shared
' helpers such as CriaCampo, CriaTabela or ActualizacoesFuncoes. Each class keeps a _LogVersao
' label that its SQL writes into ModifiedBy (and CreatedBy for inserts), and most data updates
' filter on the very values they overwrite, so a repeated run finds nothing left to match.
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core
Imports MilaLia.Core.Extensions

''' <summary>
''' Rewrites the leading label of payroll entry descriptions on two accounts for one economic year,
''' limited to the two payroll launch type codes named in each WHERE.
''' </summary>
Friend Class Cont_2012260
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Written into ModifiedBy by this step's updates to mark the rows it changed; every class
    ''' below keeps the same kind of label with its own number.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.260"

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Two UPDATE statements go out as one batch separated by a semicolon. Each is keyed on the
    ''' last 12 characters of ContaPOC, so a code that contains the suffix elsewhere is not matched.
    ''' For example, a row on an account ending '01.03.05A0AA' described as 'Segurança Social -
    ''' Janeiro' becomes 'CGA - Entidade Patronal - Janeiro'. The LIKE filter no longer matches it
    ''' afterwards, so a second run changes nothing.
    ''' </summary>
    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim sqlStr As String = ""
        sqlStr = "UPDATE M_LancamentoPOC SET DescricaoLancamento = REPLACE(DescricaoLancamento,'Segurança Social -','CGA - Entidade Patronal -'), ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (right(ContaPOC,12)='01.03.05A0AA') and (AnoEconomico= 2017) and (DescricaoLancamento like 'Segurança Social -%') and (CodigoTipoLancamento in ('FOLHASVAUTPAG', 'FCPAGFOLHASV')); "
        ' The new text here starts with 'Segurança Social -', the same prefix the first statement
        ' looks for. The account suffix filter ('...05A0BA' versus '...05A0AA') keeps these rows
        ' out of the first statement, even when the batch runs again.
        sqlStr &= "UPDATE M_LancamentoPOC SET DescricaoLancamento = REPLACE(DescricaoLancamento,'Outras Prestações Familiares -','Segurança Social - Ent. Patronal -'), ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (right(ContaPOC,12)='01.03.05A0BA') and (AnoEconomico= 2017) and (DescricaoLancamento like 'Outras Prestações Familiares -%') and (CodigoTipoLancamento in ('FOLHASVAUTPAG', 'FCPAGFOLHASV')) "
        ' The batch goes to SQL.X with the empty parameter set, because every value is already
        ' written into the SQL text.
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlStr, SQL.EmptyParam)
    End Sub

    ''' <summary>
    ''' Returns the same number embedded in _LogVersao. The two are separate literals, so
    ''' renumbering a step means changing both.
    ''' </summary>
    Public Overrides Function Version() As String
        Return "2012.260"
    End Function

    ''' <summary>
    ''' Fixed timestamp for this step, exposed through IUpdateBD. It is a constant, not the time the
    ''' step ran.
    ''' </summary>
    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 07, 13, 19, 30, 0)
        End Get
    End Property

    ''' <summary>
    ''' IUpdateBD entry point. It does no work itself and passes pkEscola on to the inherited
    ''' MotherRun; ChildRun in this class does not use pkEscola.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub

End Class

''' <summary>
''' Adds two nonclustered indexes, one on M_Encargo and one on M_EncargoProduto.
''' </summary>
Friend Class Cont_2012261
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.261"

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Each CREATE is guarded by IF NOT EXISTS on sysindexes, so a rerun skips an index whose name
    ''' already exists. The check looks at the name only, not at which table owns it. Both
    ''' statements sit inside one Try: if the first throws, the second is not sent, and the
    ''' exception does not propagate out of ChildRun.
    ''' </summary>
    Public Overrides Sub ChildRun(pkEscola As Integer)
        Try
            Dim sqlStr As String = ""
            sqlStr = "IF NOT EXISTS (SELECT name FROM sysindexes "
            sqlStr &= "WHERE name = 'Index_EncargoAnoEconDataRDF') "
            sqlStr &= "CREATE NONCLUSTERED INDEX [Index_EncargoAnoEconDataRDF] "
            sqlStr &= "ON [dbo].[M_Encargo] ([AnoEconomico],[DataRDF]) "
            ' INCLUDE stores PK_Encargo, NumeroRDF and FK_Fornecedor at the index leaf. A query
            ' that filters on AnoEconomico and DataRDF and reads only those columns can therefore
            ' be answered from the index alone.
            sqlStr &= "INCLUDE ([PK_Encargo],[NumeroRDF],[FK_Fornecedor])"
            SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlStr, SQL.EmptyParam)

            sqlStr = "IF NOT EXISTS (SELECT name FROM sysindexes "
            sqlStr &= "WHERE name = 'Index_EncargoProdQTReq') "
            sqlStr &= "CREATE NONCLUSTERED INDEX [Index_EncargoProdQTReq] "
            sqlStr &= "ON [dbo].[M_EncargoProduto] ([FK_Produto],[QuantidadeRequisitada])"
            SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlStr, SQL.EmptyParam)
        Catch ex As Exception

        End Try
    End Sub

    Public Overrides Function Version() As String
        Return "2012.261"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 07, 17, 16, 0, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub

End Class

''' <summary>
''' Moves one payroll entry from a bare account code to its detailed form, then calls a shared
''' helper for two account codes.
''' </summary>
Friend Class Cont_2012262
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.262"

    Public Sub New()

    End Sub

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim sqlStr As String = ""
        ' The new ContaPOC begins with the old code followed by '#' and extra detail. Because the
        ' WHERE requires the bare code exactly, a row that has already moved no longer matches,
        ' and a rerun changes nothing.
        sqlStr = "UPDATE M_LancamentoPOC SET ContaPOC = '252111802231#111_192_04.08.02B0B0', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico=2017) and (DescricaoLancamento='Abonos (Portaria 128/2009) - N Doc - Ativ. 192 - FF111') and (ContaPOC = '252111802231') and (CodigoTipoLancamento in ('FOLHASVAUTPAG', 'FCPAGFOLHASV')) "
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlStr, SQL.EmptyParam)

        ' Both calls pass the same flags (1 and 0) and _LogVersao; only the account code differs.
        ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("02211212116", 1, _LogVersao, 0)
        ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("02212212116", 1, _LogVersao, 0)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.262"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 07, 19, 15, 20, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub

End Class

''' <summary>
''' Five independent account moves for payroll entries, each one identified by an exact description
''' plus the exact old account.
''' </summary>
Friend Class Cont_2012263
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.263"

    Public Sub New()

    End Sub

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim sqlStr As String = ""
        ' Every statement in this batch follows the same pattern. The WHERE requires both the
        ' exact description and the exact old ContaPOC, so a row whose account already changed, or
        ' whose description differs by even one character, is left alone. Here
        ' '...#111_192_01.01.05A0A0' becomes '...#111_192_01.03.05A0BA'.
        sqlStr = "UPDATE M_LancamentoPOC SET ContaPOC = '252111305131#111_192_01.03.05A0BA', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico=2017) and (DescricaoLancamento='Segurança Social - Ent. Patronal - Doc - Ativ. 192 - FF111') and (ContaPOC = '252111105131#111_192_01.01.05A0A0') and (CodigoTipoLancamento in ('FOLHASVAUTPAG', 'FCPAGFOLHASV')); "
        sqlStr &= "UPDATE M_LancamentoPOC SET ContaPOC = '252111305171#111_199_01.03.05A0BA', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico=2017) and (DescricaoLancamento='Segurança Social - Ent. Patronal - Doc - Ativ. 199 - FF111') and (ContaPOC = '252111105171#111_199_01.01.05A0A0') and (CodigoTipoLancamento in ('FOLHASVAUTPAG', 'FCPAGFOLHASV')); "
        sqlStr &= "UPDATE M_LancamentoPOC SET ContaPOC = '252111308131#111_192_01.03.08A000', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico=2017) and (DescricaoLancamento='Outras Pensões - Docentes - Ativ. 192 - FF111') and (ContaPOC = '252111108131#111_192_01.01.08A0A0') and (CodigoTipoLancamento in ('FOLHASVAUTPAG', 'FCPAGFOLHASV')); "
        ' Unlike the other statements, this one also changes the leading digits of the code, from
        ' 252111 to 252211, not only the detail after '#'.
        sqlStr &= "UPDATE M_LancamentoPOC SET ContaPOC = '252211210221#111_192_01.02.10B000', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico=2017) and (DescricaoLancamento='Subsídio Trabalho Nocturno - N Doc - Ativ. 192 - FF111') and (ContaPOC = '252111310231#111_192_01.03.10SDB0') and (CodigoTipoLancamento in ('FOLHASVAUTPAG', 'FCPAGFOLHASV')); "
        ' Same shape as the move in step 2012262, but for the bare code 252911802231.
        sqlStr &= "UPDATE M_LancamentoPOC SET ContaPOC = '252911802231#111_192_04.08.02B0B0', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico=2017) and (DescricaoLancamento='Abonos (Portaria 128/2009) - N Doc - Ativ. 192 - FF111') and (ContaPOC = '252911802231') and (CodigoTipoLancamento in ('FOLHASVAUTPAG', 'FCPAGFOLHASV')) "
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlStr, SQL.EmptyParam)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.263"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 07, 24, 16, 20, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub

End Class

''' <summary>
''' Same pattern as step 2012263, applied to activities 190 and 191. The exact description and the
''' old account are both required, so a rerun matches nothing.
''' </summary>
Friend Class Cont_2012264
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.264"

    Public Sub New()

    End Sub

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim sqlStr As String = ""
        sqlStr = "UPDATE M_LancamentoPOC SET ContaPOC = '252111305111#111_190_01.03.05A0BA', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico=2017) and (DescricaoLancamento='Segurança Social - Ent. Patronal - Doc - Ativ. 190 - FF111') and (ContaPOC = '252111105111#111_190_01.01.05A0A0') and (CodigoTipoLancamento in ('FOLHASVAUTPAG', 'FCPAGFOLHASV')); "
        sqlStr &= "UPDATE M_LancamentoPOC SET ContaPOC = '252111305121#111_191_01.03.05A0BA', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico=2017) and (DescricaoLancamento='Segurança Social - Ent. Patronal - Doc - Ativ. 191 - FF111') and (ContaPOC = '252111105121#111_191_01.01.05A0A0') and (CodigoTipoLancamento in ('FOLHASVAUTPAG', 'FCPAGFOLHASV')) "
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlStr, SQL.EmptyParam)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.264"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 07, 27, 10, 20, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub

End Class

''' <summary>
''' Adds a closing-year column to entries and fills it for two economic years. It then creates an
''' access type table seeded with two codes, plus a user link table, and negates encargo keys on
''' analytic rows tied to annulment pairs.
''' </summary>
Friend Class Cont_2012265
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.265"

    Public Sub New()

    End Sub

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' The column must exist before the UPDATEs below refer to it; those statements would fail
        ' on a database that lacks it.
        CriaCampo("AnoEncerrAnalitica", "M_LancamentoPOC", "INT", Nothing)

        Dim sqlstr As String = "UPDATE M_LancamentoPOC SET AnoEncerrAnalitica = 2016 , ModifiedOn = GETDATE(), ModifiedBy = '{0}' "
        ' ISNULL(...,0)=0 treats NULL and 0 alike as "not yet set", so rows that already hold a
        ' year are skipped. FormatWith fills the placeholders in order: {0} with _LogVersao, and
        ' {1} and {2} with the NomeReduzido of the two closing OrigemLancamento values.
        sqlstr &= "WHERE AnoEconomico=2016 AND ISNULL(AnoEncerrAnalitica,0)=0 AND  CodigoTipoLancamento IN ('{1}', '{2}') "
        sqlstr = sqlstr.FormatWith(_LogVersao, OrigemLancamento.ANALITICAENCERRAMENTO.NomeReduzido,
                                   OrigemLancamento.ANALITICAENCERRAMENTOCINDIRETO.NomeReduzido)
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstr, SQL.EmptyParam)

        ' Same statement for the next economic year. Each year's rows receive their own
        ' AnoEconomico as a literal, so a closing entry of that year with AnoEncerrAnalitica NULL
        ' or 0 ends up with the same year value, while a row already holding a nonzero value keeps
        ' it.
        sqlstr = "UPDATE M_LancamentoPOC SET AnoEncerrAnalitica = 2017 , ModifiedOn = GETDATE(), ModifiedBy = '{0}' "
        sqlstr &= "WHERE AnoEconomico=2017 AND ISNULL(AnoEncerrAnalitica,0)=0 AND  CodigoTipoLancamento IN ('{1}', '{2}') "
        sqlstr = sqlstr.FormatWith(_LogVersao, OrigemLancamento.ANALITICAENCERRAMENTO.NomeReduzido,
                                   OrigemLancamento.ANALITICAENCERRAMENTOCINDIRETO.NomeReduzido)
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstr, SQL.EmptyParam)

        CriarTipoAcessosParaUtilizador()

        CorrigeRegistosAnalitica()
    End Sub

    ''' <summary>
    ''' Builds D_TipoAcesso and seeds it with the AUTOCAB and AUTOPAGTO codes when they are absent,
    ''' then builds the D_TipoAcessoUtilizador link table. With no access modifier, this Sub is
    ''' Public by default.
    ''' </summary>
    Sub CriarTipoAcessosParaUtilizador()
        Dim columns As New Dictionary(Of String, String)
        columns.Add("Codigo", "VARCHAR(150)")
        columns.Add("Descricao", "VARCHAR(255)")
        ' The INSERTs below also write CreatedOn, CreatedBy, ModifiedOn and ModifiedBy. The
        ' dictionary does not list those columns, so the inserts depend on D_TipoAcesso having
        ' them as well.
        CriaTabela("D_TipoAcesso", columns, "")

        Dim sqlstr As String = "SELECT Codigo FROM D_TipoAcesso WHERE Codigo='{0}'".FormatWith(TipoAcesso.AUTOCAB.Codigo)
        ' Each code is checked before it is inserted: if the query returns any row for the code,
        ' no insert is made, so reruns add no duplicates. The check uses Codigo only, so an
        ' existing row with a different Descricao is left as it is.
        Dim dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstr, SQL.EmptyParam)
        If dt.Rows.Count = 0 Then
            sqlstr = "INSERT INTO D_TipoAcesso (Codigo,Descricao,CreatedOn,CreatedBy,ModifiedOn,ModifiedBy) VALUES('{0}','{1}',GETDATE(),'{2}',GETDATE(),'{3}')"
            sqlstr = sqlstr.FormatWith(TipoAcesso.AUTOCAB.Codigo, TipoAcesso.AUTOCAB.Descricao, _LogVersao, _LogVersao)
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstr, SQL.EmptyParam)
        End If

        sqlstr = "SELECT Codigo FROM D_TipoAcesso WHERE Codigo='{0}'".FormatWith(TipoAcesso.AUTOPAGTO.Codigo)
        dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstr, SQL.EmptyParam)
        If dt.Rows.Count = 0 Then
            sqlstr = "INSERT INTO D_TipoAcesso (Codigo,Descricao,CreatedOn,CreatedBy,ModifiedOn,ModifiedBy) VALUES('{0}','{1}',GETDATE(),'{2}',GETDATE(),'{3}')"
            sqlstr = sqlstr.FormatWith(TipoAcesso.AUTOPAGTO.Codigo, TipoAcesso.AUTOPAGTO.Descricao, _LogVersao, _LogVersao)
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstr, SQL.EmptyParam)
        End If

        ' The same dictionary is reused, so it must be cleared first; without Clear, the link
        ' table's definition would also carry Codigo and Descricao.
        columns.Clear()
        columns.Add("Fk_TipoAcesso", "INT")
        columns.Add("Fk_Utilizador", "INT")
        CriaTabela("D_TipoAcessoUtilizador", columns, "")
    End Sub

    ''' <summary>
    ''' Turns positive Fk_Encargo values negative on analytic rows linked to annulled entries and to
    ''' the entries that annul them, when both SASE keys are 0. Taking -ABS of a positive value
    ''' gives its negative (57 becomes -57), and the Fk_Encargo &gt; 0 filter then excludes that
    ''' row, so a rerun changes nothing.
    ''' </summary>
    Private Sub CorrigeRegistosAnalitica()
        Dim sqlstr As String

        sqlstr = "UPDATE D_Analitica SET D_Analitica.Fk_Encargo=-ABS(D_Analitica.Fk_Encargo),D_Analitica.ModifiedOn=GETDATE(),D_Analitica.ModifiedBy='{0}' "
        ' Joining on AnulacaoDePK_LancamentoPOC picks analytic rows whose entry is the one being
        ' annulled by some other entry.
        sqlstr &= "FROM D_Analitica inner join M_LancamentoPOC on M_LancamentoPOC.AnulacaoDePK_LancamentoPOC=D_Analitica.FK_LancamentoPOC "
        sqlstr &= "WHERE D_Analitica.Fk_Encargo > 0 And D_Analitica.Fk_EncargoSASE = 0 And D_Analitica.Fk_BalancoSASE = 0"
        sqlstr = sqlstr.FormatWith(_LogVersao)
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstr, SQL.EmptyParam)

        sqlstr = "UPDATE D_Analitica SET D_Analitica.Fk_Encargo=-ABS(D_Analitica.Fk_Encargo),D_Analitica.ModifiedOn=GETDATE(),D_Analitica.ModifiedBy='{0}' "
        ' Joining on the entry's own key, plus a nonzero AnulacaoDePK_LancamentoPOC, picks
        ' analytic rows whose entry is itself an annulment. NULL and 0 both count as "no
        ' annulment".
        sqlstr &= "FROM D_Analitica inner join M_LancamentoPOC on M_LancamentoPOC.PK_LancamentoPOC=D_Analitica.FK_LancamentoPOC "
        sqlstr &= "AND ISNULL(M_LancamentoPOC.AnulacaoDePK_LancamentoPOC,0)<>0 "
        ' The conditions Fk_EncargoSASE = 0 and Fk_BalancoSASE = 0 are false when either column is
        ' NULL, so rows with NULL there are not changed.
        sqlstr &= "WHERE D_Analitica.Fk_Encargo > 0 And D_Analitica.Fk_EncargoSASE = 0 And D_Analitica.Fk_BalancoSASE = 0"
        sqlstr = sqlstr.FormatWith(_LogVersao)
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstr, SQL.EmptyParam)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.265"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 07, 28, 09, 50, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub

End Class

''' <summary>
''' Registers one economic classification code through a shared helper.
''' </summary>
Friend Class Cont_2012266
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.266"

    Public Sub New()

    End Sub

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' The fourth argument is the first three codes joined with dots, so changing any part
        ' means changing the combined code too. The year and _LogVersao are passed alongside.
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("01", "02", "04", "01.02.04", "Ajudas de Custo", "00", "00", 2017, _LogVersao, "A")
    End Sub

    Public Overrides Function Version() As String
        Return "2012.266"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 08, 03, 15, 30, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub

End Class

''' <summary>
''' Adds a FLOAT NULL column to M_EncargoProdutoRelNecessidadesValor.
''' </summary>
Friend Class Cont_2012267
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.267"

    Public Sub New()

    End Sub

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' Same CriaCampo call shape as step 2012265, except the fourth argument here is "0" where
        ' that step passes Nothing.
        CriaCampo("ValorAcertoIvaEncargo", "M_EncargoProdutoRelNecessidadesValor",
                  "FLOAT NULL", "0")
    End Sub

    Public Overrides Function Version() As String
        Return "2012.267"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 08, 04, 09, 30, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub

End Class

''' <summary>
''' Renames account codes on entries of one economic year by exact match, all in a single batch.
''' </summary>
Friend Class Cont_2012268
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.268"

    Public Sub New()

    End Sub

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim sqlStr As String = ""
        ' Every statement here has the same form: rows whose ContaPOC equals the old code and
        ' whose AnoEconomico matches get the new code and the audit stamp. For example,
        ' '012070107' in that year becomes '012071071', while the same code in any other year is
        ' untouched. The statements run in written order within the batch.
        sqlStr = "update M_LancamentoPOC set ContaPOC = '25111065014', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' where (ContaPOC = '2511106501') and (AnoEconomico = 2017); "
        sqlStr &= "update M_LancamentoPOC set ContaPOC = '0121510121', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' where (ContaPOC = '012151011') and (AnoEconomico = 2017); "
        sqlStr &= "update M_LancamentoPOC set ContaPOC = '0311510121', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' where (ContaPOC = '031151011') and (AnoEconomico = 2017); "
        sqlStr &= "update M_LancamentoPOC set ContaPOC = '0341510121', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' where (ContaPOC = '034151011') and (AnoEconomico = 2017); "
        sqlStr &= "update M_LancamentoPOC set ContaPOC = '03211510121', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' where (ContaPOC = '0321151011') and (AnoEconomico = 2017); "
        sqlStr &= "update M_LancamentoPOC set ContaPOC = '03221510121', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' where (ContaPOC = '0322151011') and (AnoEconomico = 2017); "
        sqlStr &= "update M_LancamentoPOC set ContaPOC = '012071071', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' where (ContaPOC = '012070107') and (AnoEconomico = 2017); "
        sqlStr &= "update M_LancamentoPOC set ContaPOC = '031071071', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' where (ContaPOC = '031070107') and (AnoEconomico = 2017); "
        sqlStr &= "update M_LancamentoPOC set ContaPOC = '034071071', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' where (ContaPOC = '034070107') and (AnoEconomico = 2017); "
        sqlStr &= "update M_LancamentoPOC set ContaPOC = '0321071071', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' where (ContaPOC = '0321070107') and (AnoEconomico = 2017); "
        sqlStr &= "update M_LancamentoPOC set ContaPOC = '0322071071', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' where (ContaPOC = '0322070107') and (AnoEconomico = 2017); "
        sqlStr &= "update M_LancamentoPOC set ContaPOC = '033071071', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' where (ContaPOC = '033070107') and (AnoEconomico = 2017); "
        sqlStr &= "update M_LancamentoPOC set ContaPOC = '25111071071', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' where (ContaPOC = '25111070107') and (AnoEconomico = 2017); "
        sqlStr &= "update M_LancamentoPOC set ContaPOC = '012072991', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' where (ContaPOC = '01207299') and (AnoEconomico = 2017); "
        sqlStr &= "update M_LancamentoPOC set ContaPOC = '031072991', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' where (ContaPOC = '03107299') and (AnoEconomico = 2017); "
        sqlStr &= "update M_LancamentoPOC set ContaPOC = '034072991', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' where (ContaPOC = '03407299') and (AnoEconomico = 2017); "
        sqlStr &= "update M_LancamentoPOC set ContaPOC = '0321072991', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' where (ContaPOC = '032107299') and (AnoEconomico = 2017); "
        sqlStr &= "update M_LancamentoPOC set ContaPOC = '0322072991', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' where (ContaPOC = '032207299') and (AnoEconomico = 2017); "
        sqlStr &= "update M_LancamentoPOC set ContaPOC = '033072991', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' where (ContaPOC = '03307299') and (AnoEconomico = 2017); "
        sqlStr &= "update M_LancamentoPOC set ContaPOC = '25111072991', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' where (ContaPOC = '2511107299') and (AnoEconomico = 2017); "
        sqlStr &= "update M_LancamentoPOC set ContaPOC = '0121510121', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' where (ContaPOC = '012151011') and (AnoEconomico = 2017); "
        sqlStr &= "update M_LancamentoPOC set ContaPOC = '0311510121', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' where (ContaPOC = '031151011') and (AnoEconomico = 2017); "
        sqlStr &= "update M_LancamentoPOC set ContaPOC = '0341510121', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' where (ContaPOC = '034151011') and (AnoEconomico = 2017); "
        sqlStr &= "update M_LancamentoPOC set ContaPOC = '03211510121', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' where (ContaPOC = '0321151011') and (AnoEconomico = 2017); "
        sqlStr &= "update M_LancamentoPOC set ContaPOC = '03221510121', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' where (ContaPOC = '0322151011') and (AnoEconomico = 2017); "
        sqlStr &= "update M_LancamentoPOC set ContaPOC = '0331510121', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' where (ContaPOC = '033151011') and (AnoEconomico = 2017); "
        sqlStr &= "update M_LancamentoPOC set ContaPOC = '251111510121', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' where (ContaPOC = '25111151011') and (AnoEconomico = 2017); "
        sqlStr &= "update M_LancamentoPOC set ContaPOC = '25111065012', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' where (ContaPOC = '2511065012') and (AnoEconomico = 2017); "
        sqlStr &= "update M_LancamentoPOC set ContaPOC = '01206802', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' where (ContaPOC = '012068012') and (AnoEconomico = 2017); "
        sqlStr &= "update M_LancamentoPOC set ContaPOC = '03106802', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' where (ContaPOC = '031068012') and (AnoEconomico = 2017); "
        sqlStr &= "update M_LancamentoPOC set ContaPOC = '03406802', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' where (ContaPOC = '034068012') and (AnoEconomico = 2017); "
        sqlStr &= "update M_LancamentoPOC set ContaPOC = '032106802', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' where (ContaPOC = '0321068012') and (AnoEconomico = 2017); "
        sqlStr &= "update M_LancamentoPOC set ContaPOC = '032206802', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' where (ContaPOC = '0322068012') and (AnoEconomico = 2017); "
        sqlStr &= "update M_LancamentoPOC set ContaPOC = '03306802', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' where (ContaPOC = '033068012') and (AnoEconomico = 2017); "
        sqlStr &= "update M_LancamentoPOC set ContaPOC = '2511106802', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' where (ContaPOC = '25111068012') and (AnoEconomico = 2017); "

        ' The whole batch of renames goes to SQL.X in one call.
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlStr, SQL.EmptyParam)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.268"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 08, 10, 17, 45, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub

End Class

''' <summary>
''' Moves the posting date of unpaired entries on accounts whose code starts with '9', then renames
''' one account's description.
''' </summary>
Friend Class Cont_2012269
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.269"

    Public Sub New()

    End Sub

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim sqlStr As String
        sqlStr = "UPDATE M_LancamentoPOC SET DataLancamento='20170831', ModifiedOn=GETDATE(), ModifiedBy='" & _LogVersao & "' "
        ' The self-join with LEFT OUTER JOIN and La IS NULL keeps only entries that no other entry
        ' annuls, and the second IS NULL drops entries that are themselves annulments. As a
        ' result, an annulled entry keeps its date, and so does the entry that annuls it.
        sqlStr &= "FROM M_LancamentoPOC LEFT OUTER JOIN M_LancamentoPOC La "
        sqlStr &= "ON La.AnulacaoDePK_LancamentoPOC=M_LancamentoPOC.PK_LancamentoPOC "
        sqlStr &= "WHERE La.AnulacaoDePK_LancamentoPOC Is NULL And M_LancamentoPOC.AnulacaoDePK_LancamentoPOC Is NULL "
        ' Only rows still holding the WHERE date literal are moved, so rows moved on the first run
        ' do not match again. LEFT(...,1)='9' limits the update to account codes whose first
        ' character is 9.
        sqlStr &= "AND M_LancamentoPOC.DataLancamento='20171231' AND M_LancamentoPOC.AnoEconomico=2017 "
        sqlStr &= "AND LEFT(M_LancamentoPOC.ContaPOC,1)='9'"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlStr, SQL.EmptyParam)

        ' Replaces the description of account '622152'; apart from the account code, the new text
        ' and _LogVersao are the only inputs.
        ActualizacoesFuncoes.UpdateContasPOC_DescricaoConta("622152", "Material de educação, cultura e recreio - Outros", _LogVersao)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.269"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 08, 28, 15, 30, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub

End Class

''' <summary>
''' Three account code rewrites on entries of one economic year.
''' </summary>
Friend Class Cont_2012270
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.270"

    Public Sub New()

    End Sub

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim sqlStr As String = ""
        sqlStr = "update M_LancamentoPOC set ContaPOC = '252111212231', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' where (ContaPOC = '2521112231') and (AnoEconomico = 2017); "
        ' REPLACE rewrites the '251.721#' prefix and keeps whatever follows, so '251.721#X'
        ' becomes '251.7211#X'. In SQL Server LIKE, '#' is an ordinary character. A rewritten code
        ' has '1' where the pattern needs '#', so it no longer matches on a rerun.
        sqlStr &= "update M_LancamentoPOC set ContaPOC = REPLACE(ContaPOC, '251.721#', '251.7211#'), ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' where (ContaPOC LIKE '251.721#%') and (AnoEconomico = 2017); "
        ' This target code is also the new code of one statement in step 2012268, so rows from
        ' either old code end up on the same account.
        sqlStr &= "update M_LancamentoPOC set ContaPOC = '251111510121', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' where (ContaPOC = '25111510114') and (AnoEconomico = 2017); "
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlStr, SQL.EmptyParam)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.270"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 08, 30, 15, 50, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub

End Class
