' Four database update steps, each a class derived from AtualizacaoHelper that implements
' IUpdateBD and exposes a version string, a fixed timestamp and a Run entry point that hands
' pkEscola to the inherited MotherRun. Cont_2012241 declares only those members. Cont_2012242
' rewrites the ContaPOC of M_LancamentoPOC entries linked to nonzero 2017 revenue budget values of
' school 1. It picks the new account code from the budget line's state, Rubrica or funding source
' number, and writes a D_LOG row with the old value before each UPDATE. Cont_2012243 widens three
' text columns of M_RelacaoNecessidades, and it and Cont_2012244 pass fixed lists of account codes
' to the inherited UpdateContasPOC_Ativo_NAtivo, each tagging its work with its own _LogVersao
' string.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.DAL.ActualizacoesFuncoes

Partial Class Cont_2012241
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Overrides the base member with a fixed dotted string; the number part matches the text of
    ''' _LogVersao in the classes that declare one.
    ''' </summary>
    Public Overrides Function Version() As String
        Return "2012.241"
    End Function

    ''' <summary>
    ''' Constant value required by IUpdateBD; it is built fresh on each read and never depends on
    ''' the database or on pkEscola.
    ''' </summary>
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 5, 15, 12, 10, 0)
        End Get
    End Property

    ''' <summary>
    ''' Passes pkEscola straight to the inherited MotherRun; this class declares no ChildRun
    ''' override, unlike the three classes below.
    ''' </summary>
    Public Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class


Partial Class Cont_2012242
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Written as TipoLOG, CreatedBy and ModifiedBy in every D_LOG row and as ModifiedBy on each
    ''' changed entry, so the rows this step touched can be found by this text.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.242"

    ''' <summary>
    ''' The first call handles only funding source 111 and the second every other source. Each
    ''' ledger entry joins to one budget value, one budget and one source, so no entry is picked by
    ''' both queries and the order of the two calls does not change the result. pkEscola is not
    ''' passed on, because both queries fix FK_Escola = 1 and AnoEconomico = 2017.
    ''' </summary>
    Public Overrides Sub ChildRun(pkEscola As Integer)
        UpdateOrcamentoReceita_111()
        UpdateOrcamentoReceita()
    End Sub

    Private Sub UpdateOrcamentoReceita_111()
        ' Selects ledger entries whose budget value is nonzero and belongs to a 2017 revenue
        ' budget of school 1 funded by source number 111. The INNER JOIN to M_LancamentoPOC drops
        ' budget values that have no entry, so only existing entries are ever updated.
        Dim SQLUpdate As String = "SELECT E_OrcamentoReceitaValores.FK_ReceitaEstado, E_OrcamentoReceitaValores.Rubrica, E_OrcamentoReceitaValores.ValorOrcamentado, M_LancamentoPOC.ContaPOC, M_LancamentoPOC.PK_LancamentoPOC "
        SQLUpdate &= "FROM E_OrcamentoReceita INNER JOIN "
        SQLUpdate &= "E_OrcamentoReceitaValores ON E_OrcamentoReceita.PK_OrcamentoReceita = E_OrcamentoReceitaValores.FK_OrcamentoReceita INNER JOIN "
        SQLUpdate &= "D_FonteFinanciamento ON E_OrcamentoReceita.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento INNER JOIN "
        SQLUpdate &= "M_LancamentoPOC ON E_OrcamentoReceitaValores.PK_OrcamentoReceitaValor = M_LancamentoPOC.FK_OrcamentoReceitaValor "
        SQLUpdate &= "WHERE (E_OrcamentoReceita.FK_Escola = 1) AND (E_OrcamentoReceita.AnoEconomico = 2017) AND (E_OrcamentoReceitaValores.ValorOrcamentado <> 0) AND (D_FonteFinanciamento.NumFonteFinanciamento = 111) "

        ' The same SQL.Q call is used below for the INSERT and UPDATE statements, all built as
        ' plain text with no parameters.
        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQLUpdate, SQL.EmptyParam)

        For Each row As DataRow In dt.Rows
            Dim PK_LancamentoPOC As Integer = row.Try("PK_LancamentoPOC", 0)
            Dim FK_ReceitaEstado As Integer = row.Try("FK_ReceitaEstado", 0)
            Dim Rubrica As String = row.Try("Rubrica", "")
            Dim ContaPOC As String = row.Try("ContaPOC", "")

            ' ContaPOC is read as segments separated by '#', with the first segment itself dotted,
            ' and only that first segment is rebuilt. Entries whose first segment has no '.' are
            ' skipped, because the part before the first dot is kept as the prefix of the new
            ' value.
            Dim vA As String() = Split(ContaPOC, "#")
            If vA.Length = 0 Then
                Continue For
            End If
            Dim vB As String() = Split(vA(0), ".")
            If vB.Length <= 1 Then
                Continue For
            End If

            Dim NovaContaPOC As String = ""
            ' State -1007 takes priority over the Rubrica mapping. Such entries get one of two
            ' codes depending only on whether ContaPOC starts with '012', whatever their Rubrica
            ' is.
            If FK_ReceitaEstado = -1007 Then
                If ContaPOC.StartsWith("012") Then
                    NovaContaPOC = "06030111"
                Else
                    NovaContaPOC = "630111"
                End If
            Else
                ' Rubrica must equal one of these eight strings exactly, spaces and case included;
                ' any other value leaves NovaContaPOC empty and the entry untouched.
                Select Case Rubrica

                    Case "06.02.03 C000"
                        NovaContaPOC = "06301211"
                    Case "06.02.03 C009"
                        NovaContaPOC = "06301212"
                    Case "06.02.03 D000"
                        NovaContaPOC = "06301213"
                    Case "06.02.03 D009"
                        NovaContaPOC = "06301214"

                    Case "11.02.00 C000"
                        NovaContaPOC = "1030111"
                    Case "11.02.00 C009"
                        NovaContaPOC = "1030112"
                    Case "11.02.00 D000"
                        NovaContaPOC = "1030113"
                    Case "11.02.00 D009"
                        NovaContaPOC = "1030114"

                End Select
            End If

            ' Example: ContaPOC 'AB.12#X' gives vA(0) 'AB.12' and vB(0) 'AB', so with code
            ' 06301211 the new value is 'AB.06301211#X'. Everything after the first dot of the
            ' first segment is dropped. If ContaPOC holds no '#', the search text is not found and
            ' NewConta equals ContaPOC, yet the log row and the update still run.
            If NovaContaPOC <> "" Then
                Dim NewConta As String = Replace(ContaPOC, vA(0) & "#", vB(0) & "." & NovaContaPOC & "#")
                ' The log row is inserted before the UPDATE so that it keeps the old ContaPOC next
                ' to the entry key, letting the change be traced. FF is fixed at 111 here. Single
                ' quotes in values are doubled because they are concatenated into the SQL text.
                Dim SqlUpdateLOG As String = "INSERT INTO D_LOG (AnoEconomico, TipoLOG, RegistoLOG, AnexoLOG, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
                SqlUpdateLOG &= "VALUES (2017, '" & _LogVersao & "', 'PK:" & PK_LancamentoPOC & "; ContaPOC:" & Replace(ContaPOC, "'", "''") & ";FF:111', NULL, GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "') "
                SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlUpdateLOG, SQL.EmptyParam)
                ' Each entry is updated by its own primary key, one statement per row. Running the
                ' method again rebuilds the same ContaPOC, since the prefix before the first dot
                ' is unchanged, but it adds another log row for each entry.
                SqlUpdateLOG = "UPDATE M_LancamentoPOC SET ContaPOC = '" & Replace(NewConta, "'", "''") & "', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_LancamentoPOC = " & PK_LancamentoPOC & ")"
                SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlUpdateLOG, SQL.EmptyParam)
            End If
        Next

    End Sub

    Private Sub UpdateOrcamentoReceita()
        ' Same selection as the 111 method but for every other funding source. It also returns
        ' NumFonteFinanciamento, because the mapping below depends on it.
        Dim SQLUpdate As String = "SELECT E_OrcamentoReceitaValores.FK_ReceitaEstado, E_OrcamentoReceitaValores.Rubrica, E_OrcamentoReceitaValores.ValorOrcamentado, M_LancamentoPOC.ContaPOC, "
        SQLUpdate &= "M_LancamentoPOC.PK_LancamentoPOC, D_FonteFinanciamento.NumFonteFinanciamento "
        SQLUpdate &= "FROM E_OrcamentoReceita INNER JOIN "
        SQLUpdate &= "E_OrcamentoReceitaValores ON E_OrcamentoReceita.PK_OrcamentoReceita = E_OrcamentoReceitaValores.FK_OrcamentoReceita INNER JOIN "
        SQLUpdate &= "D_FonteFinanciamento ON E_OrcamentoReceita.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento INNER JOIN "
        SQLUpdate &= "M_LancamentoPOC ON E_OrcamentoReceitaValores.PK_OrcamentoReceitaValor = M_LancamentoPOC.FK_OrcamentoReceitaValor "
        SQLUpdate &= "WHERE (E_OrcamentoReceita.FK_Escola = 1) AND (E_OrcamentoReceita.AnoEconomico = 2017) AND (E_OrcamentoReceitaValores.ValorOrcamentado <> 0) AND (D_FonteFinanciamento.NumFonteFinanciamento <> 111)"

        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQLUpdate, SQL.EmptyParam)

        For Each row As DataRow In dt.Rows
            Dim PK_LancamentoPOC As Integer = row.Try("PK_LancamentoPOC", 0)
            Dim FonteFinanciamento As Integer = row.Try("NumFonteFinanciamento", 0)
            Dim Rubrica As String = row.Try("Rubrica", "")
            Dim ContaPOC As String = row.Try("ContaPOC", "")

            Dim vA As String() = Split(ContaPOC, "#")
            If vA.Length = 0 Then
                Continue For
            End If
            Dim vB As String() = Split(vA(0), ".")
            If vB.Length <= 1 Then
                Continue For
            End If

            Dim NovaContaPOC As String = ""

            ' A new code is chosen only when Rubrica and funding source number match one of the
            ' listed pairs. For example, Rubrica '06.08.01.99.10' with source 123 gives 06801,
            ' while the same Rubrica with any other source leaves the entry unchanged.
            Select Case Rubrica
                Case "08.02.09.01.10"
                    If {243, 243019}.Contains(FonteFinanciamento) Then
                        NovaContaPOC = "066031"
                    End If

                Case "06.08.01.99.10"
                    If FonteFinanciamento = 123 Then
                        NovaContaPOC = "06801"
                    End If

                ' Both Rubrica spellings share one mapping. The two source checks exclude each
                ' other, so source 129019 gives 065011 and source 129 gives 065014.
                Case "06.05.01.01.10", "06.05.01.01.10.AE"
                    If FonteFinanciamento = 129019 Then
                        NovaContaPOC = "065011"
                    End If
                    If FonteFinanciamento = 129 Then
                        NovaContaPOC = "065014"
                    End If

                Case "07.01.08.01.10"
                    If FonteFinanciamento = 123019 Then
                        NovaContaPOC = "071081"
                    End If

            End Select

            ' Rebuilds the first segment exactly as the 111 method does; here the FF part of the
            ' log records the entry's own funding source number instead of a fixed one.
            If NovaContaPOC <> "" Then
                Dim NewConta As String = Replace(ContaPOC, vA(0) & "#", vB(0) & "." & NovaContaPOC & "#")
                Dim SqlUpdateLOG As String = "INSERT INTO D_LOG (AnoEconomico, TipoLOG, RegistoLOG, AnexoLOG, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
                SqlUpdateLOG &= "VALUES (2017, '" & _LogVersao & "', 'PK:" & PK_LancamentoPOC & "; ContaPOC:" & Replace(ContaPOC, "'", "''") & ";FF:" & FonteFinanciamento & "', NULL, GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "') "
                SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlUpdateLOG, SQL.EmptyParam)
                SqlUpdateLOG = "UPDATE M_LancamentoPOC SET ContaPOC = '" & Replace(NewConta, "'", "''") & "', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_LancamentoPOC = " & PK_LancamentoPOC & ")"
                SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlUpdateLOG, SQL.EmptyParam)
            End If
        Next
    End Sub

    Public Overrides Function Version() As String
        Return "2012.242"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 5, 17, 15, 50, 0)
        End Get
    End Property

    Public Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class


Partial Class Cont_2012243
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Passed as the third argument on every call to UpdateContasPOC_Ativo_NAtivo below.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.243"

    ''' <summary>
    ''' Column widening runs before the account code calls. Every call passes the same trailing
    ''' arguments 1, _LogVersao and 0 and differs only in the account code. Within each commented
    ''' group the codes share their last four digits and vary in their leading part.
    ''' </summary>
    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' The new column definition is passed as raw SQL type text, so the same string sets both
        ' the length and the nullability of each of the three columns.
        AlterarTamanhoCampoNaTabela("M_RelacaoNecessidades", "ObservacoesAutorizacao", "VARCHAR(2000) NULL")
        AlterarTamanhoCampoNaTabela("M_RelacaoNecessidades", "ObservacoesCabimento", "VARCHAR(2000) NULL")
        AlterarTamanhoCampoNaTabela("M_RelacaoNecessidades", "Observacoes", "VARCHAR(2000) NULL")

        'Em Conta POC 0117110631, 0117110631 da 0,00 para 1
        'Em Conta POC 0217110631, 0217110631 da 0,00 para 1
        'Em Conta POC 022117110631, 022117110631 da 0,00 para 1
        'Em Conta POC 022317110631, 022317110631 da 0,00 para 1
        'Em Conta POC 022327110631, 022327110631 da 0,00 para 1
        'Em Conta POC 022127110631, 022127110631 da 0,00 para 1
        UpdateContasPOC_Ativo_NAtivo("0117110631", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("0217110631", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("022117110631", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("022317110631", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("022327110631", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("022127110631", 1, _LogVersao, 0)

        'Em Conta POC 0117110531, 0117110531 da 0,00 para 1
        'Em Conta POC 0217110531, 0217110531 da 0,00 para 1
        'Em Conta POC 022117110531, 022117110531 da 0,00 para 1
        'Em Conta POC 022317110531, 022317110531 da 0,00 para 1
        'Em Conta POC 022327110531, 022327110531 da 0,00 para 1
        'Em Conta POC 0237110531, 0237110531 da 0,00 para 1
        'Em Conta POC 0267110531, 0267110531 da 0,00 para 1
        'Em Conta POC 0277110531, 0277110531 da 0,00 para 1
        'Em Conta POC 022127110531, 022127110531 da 0,00 para 1
        UpdateContasPOC_Ativo_NAtivo("0117110531", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("0217110531", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("022117110531", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("022317110531", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("022327110531", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("0237110531", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("0267110531", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("0277110531", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("022127110531", 1, _LogVersao, 0)


        'Em Conta POC 0117110731, 0117110731 da 0,00 para 1
        'Em Conta POC 0217110731, 0217110731 da 0,00 para 1
        'Em Conta POC 022117110731, 022117110731 da 0,00 para 1
        'Em Conta POC 022317110731, 022317110731 da 0,00 para 1
        'Em Conta POC 022327110731, 022327110731 da 0,00 para 1
        'Em Conta POC 0237110731, 0237110731 da 0,00 para 1
        'Em Conta POC 0267110731, 0267110731 da 0,00 para 1
        'Em Conta POC 0277110731, 0277110731 da 0,00 para 1
        'Em Conta POC 022127110731, 022127110731 da 0,00 para 1
        UpdateContasPOC_Ativo_NAtivo("0117110731", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("0217110731", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("022117110731", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("022317110731", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("022327110731", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("0237110731", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("0267110731", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("0277110731", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("022127110731", 1, _LogVersao, 0)


        'Em Conta POC 0117110931, 0117110931 da 0,00 para 1
        'Em Conta POC 0217110931, 0217110931 da 0,00 para 1
        'Em Conta POC 022117110931, 022117110931 da 0,00 para 1
        'Em Conta POC 022317110931, 022317110931 da 0,00 para 1
        'Em Conta POC 022327110931, 022327110931 da 0,00 para 1
        'Em Conta POC 0237110931, 0237110931 da 0,00 para 1
        'Em Conta POC 0267110931, 0267110931 da 0,00 para 1
        'Em Conta POC 0277110931, 0277110931 da 0,00 para 1
        'Em Conta POC 022127110931, 022127110931 da 0,00 para 1

        UpdateContasPOC_Ativo_NAtivo("0117110931", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("0217110931", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("022117110931", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("022317110931", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("022327110931", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("0237110931", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("0267110931", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("0277110931", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("022127110931", 1, _LogVersao, 0)


        'Em Conta POC 0117110431, 0117110431 da 0,00 para 1
        'Em Conta POC 0217110431, 0217110431 da 0,00 para 1
        'Em Conta POC 022117110431, 022117110431 da 0,00 para 1
        'Em Conta POC 022317110431, 022317110431 da 0,00 para 1
        'Em Conta POC 022327110431, 022327110431 da 0,00 para 1
        'Em Conta POC 0237110431, 0237110431 da 0,00 para 1
        'Em Conta POC 0267110431, 0267110431 da 0,00 para 1
        'Em Conta POC 0277110431, 0277110431 da 0,00 para 1
        'Em Conta POC 022127110431, 022127110431 da 0,00 para 1
        UpdateContasPOC_Ativo_NAtivo("0117110431", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("0217110431", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("022117110431", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("022317110431", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("022327110431", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("0237110431", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("0267110431", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("0277110431", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("022127110431", 1, _LogVersao, 0)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.243"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 5, 19, 9, 10, 0)
        End Get
    End Property

    Public Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class

Partial Class Cont_2012244
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' This class keeps its own _LogVersao, matching its Version string, so its calls are tagged
    ''' apart from those of the previous step.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.244"

    ''' <summary>
    ''' Follows the same pattern as the previous step: six groups of eight codes, each group sharing
    ''' its last four digits, all with the arguments 1, _LogVersao and 0. Unlike the previous step,
    ''' no code starting with 022127 is passed.
    ''' </summary>
    Public Overrides Sub ChildRun(pkEscola As Integer)
        UpdateContasPOC_Ativo_NAtivo("0117110541", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("0217110541", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("022117110541", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("022317110541", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("022327110541", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("0237110541", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("0267110541", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("0277110541", 1, _LogVersao, 0)

        UpdateContasPOC_Ativo_NAtivo("0117110841", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("0217110841", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("022117110841", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("022317110841", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("022327110841", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("0237110841", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("0267110841", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("0277110841", 1, _LogVersao, 0)

        UpdateContasPOC_Ativo_NAtivo("0117110641", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("0217110641", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("022117110641", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("022317110641", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("022327110641", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("0237110641", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("0267110641", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("0277110641", 1, _LogVersao, 0)

        UpdateContasPOC_Ativo_NAtivo("0117110741", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("0217110741", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("022117110741", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("022317110741", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("022327110741", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("0237110741", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("0267110741", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("0277110741", 1, _LogVersao, 0)

        UpdateContasPOC_Ativo_NAtivo("0117110941", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("0217110941", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("022117110941", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("022317110941", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("022327110941", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("0237110941", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("0267110941", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("0277110941", 1, _LogVersao, 0)

        UpdateContasPOC_Ativo_NAtivo("0117110441", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("0217110441", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("022117110441", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("022317110441", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("022327110441", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("0237110441", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("0267110441", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("0277110441", 1, _LogVersao, 0)


    End Sub

    Public Overrides Function Version() As String
        Return "2012.244"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 5, 23, 18, 10, 0)
        End Get
    End Property

    ''' <summary>
    ''' As in the other steps, Run hands pkEscola to MotherRun unchanged; the ChildRun of this class
    ''' does not read it.
    ''' </summary>
    Public Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
