' Loads and resolves POC chart-of-accounts data: it looks up accounts by code and year, works out
' account descriptions, and loads a school's accounts into a dictionary in blocks ordered by
' primary key. The supplier helpers return a tax number or a name for a supplier record, and
' switch to the staff or student record when the supplier's internal code is -2 or -1. One builder
' merges suppliers, staff and students into a single list. The second GetDescricaoContaPOCE
' overload uses only dictionaries and that list, so a caller can build the list once and then
' resolve many descriptions without more queries. GetContasEscola shapes its SQL by economic year:
' a legacy view up to 2016, a civil-year filter from 2017, and more columns from 2017 and 2018.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper
Imports InovarDal
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports InovarServices
Imports InovarServices.Pessoal
Imports InovarServices.GLOBAL_

Namespace DAL
    Partial Public Class ContasService
        ''' <summary>
        ''' Being Shared, this object is one per application domain, so any SyncLock on it
        ''' serializes callers across every ContasService instance.
        ''' </summary>
        Shared _semaforo As New Object

        ''' <summary>
        ''' A return of 0 means the code is not in the year's account dictionary, so callers must
        ''' treat 0 as "not found".
        ''' </summary>
        Public Function GetPKContaPOC(Conta As String, AnoEconomico As Int32) As Int32
            'DEP 171: DEVE FILTRAR PELO ANO, MAS TEM DE OBTER AS CONTAS DO ANO ANTIGO
            Dim dict = Me.GetContas(1, False, AnoEconomico)
            If dict.ContainsKey(Conta) = False Then Return 0
            Return dict(Conta)._PKConta
        End Function

        ''' <summary>
        ''' Takes the three characters after " - At. ", which is 7 characters long, so InStr's
        ''' 1-based position plus 7 lands on the code. "Obra - At. 123 x" gives "123". The default
        ''' "000" is kept when the marker is absent. Contains is case-sensitive, so the marker must
        ''' match exactly. Mid returns fewer characters, or an empty string, if the description ends
        ''' early.
        ''' </summary>
        Private Function TryGetAtividadeDaConta(Descricao As String) As String
            Dim Atividade As String = "000"
            If Descricao.Contains(" - At. ") = True Then
                Atividade = Mid(Descricao, InStr(Descricao, " - At. ", CompareMethod.Text) + 7, 3)
            End If
            Return Atividade
        End Function

        ''' <summary>
        ''' The same approach for the funding source: " - FF" is 5 characters, so "Material - FF242"
        ''' yields "242". Without the marker the result stays "000".
        ''' </summary>
        Private Function TryGetFonteFinancDaConta(Descricao As String) As String
            Dim Fonte As String = "000"
            If Descricao.Contains(" - FF") = True Then
                Fonte = Mid(Descricao, InStr(Descricao, " - FF", CompareMethod.Text) + 5, 3)
            End If
            Return Fonte
        End Function

        Public Function GetContasPocNaoContabilizar() As List(Of String)
            Return New String() {"251.1"}.ToList
        End Function

        ''' <summary>
        ''' Maps a funding-source code to a pair of account code and description. The plain and
        ''' "019"-suffixed forms of each FF code share one account, and both descriptions use the
        ''' plain code. Dictionary.Add throws if FFService returns the same key twice, or returns
        ''' "242" or "280".
        ''' </summary>
        Private Function GetDictPagamentoGuiasMaterialFF(Ano As Integer) As Dictionary(Of String, Tuple(Of String, String))
            Dim DictFF As New Dictionary(Of String, Tuple(Of String, String))
            DictFF.Add((FFService.GetFF_123(Ano, "")), Tuple.Create("1322", "Tesouro - receitas próprias - OCR - FF" & FFService.GetFF_123(Ano, "")))
            DictFF.Add((FFService.GetFF_123(Ano, "019")), Tuple.Create("1322", "Tesouro - receitas próprias - OCR - FF" & FFService.GetFF_123(Ano, "")))
            DictFF.Add("242", Tuple.Create("1323", "Tesouro - receitas próprias - OCR - FF242"))
            DictFF.Add("242019", Tuple.Create("1323", "Tesouro - receitas próprias - OCR - FF242"))
            DictFF.Add("280", Tuple.Create("1324", "Tesouro - receitas próprias - OCR - FF280"))
            DictFF.Add(FFService.GetFF_129(Ano, ""), Tuple.Create("1325", "Tesouro - receitas próprias - OCR - FF" & FFService.GetFF_129(Ano, "")))
            DictFF.Add(FFService.GetFF_129(Ano, "019"), Tuple.Create("1325", "Tesouro - receitas próprias - OCR - FF" & FFService.GetFF_129(Ano, "")))
            Return DictFF
        End Function

        ''' <summary>
        ''' From 2018 the lookup is delegated wholesale to ContasSNCService. Before that, internal
        ''' code -2 reads the staff member's Cf and -1 reads the student's NFiscal. In those two
        ''' cases a missing value returns "" without falling back to the supplier's own code.
        ''' </summary>
        Public Function GetCodigoPOCdoFornecedordoEncargo(fKFornecedor As Integer, fkPessoal As Integer, fkAluno As Integer, AnoEconomico As Integer) As String
            If AnoEconomico >= 2018 Then Return (New ContasSNCService).GetNIFdoFornecedordoEncargo(fKFornecedor, fkPessoal, fkAluno)

            Dim Fornecedor As New F_Fornecedor(fKFornecedor)
            If Fornecedor.CodigoInternoHasValue = True Then
                Select Case Fornecedor.CodigoInterno
                    Case -2
                        'PESSOAL
                        Dim Pessoal As New InovarDal.DALPESSOAL.Pessoal(fkPessoal)
                        If Pessoal.CfHasValue Then Return Pessoal.Cf
                        Return ""
                    Case -1
                        'Aluno
                        Dim Aluno As New InovarDal.DALIDENT.IdentAluno(fkAluno)
                        If Aluno.NFiscalHasValue Then Return Aluno.NFiscal
                        Return ""
                End Select
            End If
            ' Is compares references, so this only rejects the shared DBNull instance. Any other
            ' value is returned as the code.
            If Fornecedor.CodigoFornecedor Is System.DBNull.Value = False Then Return Fornecedor.CodigoFornecedor

            Return ""
        End Function

        ''' <summary>
        ''' Uses the same -2 and -1 routing as the code lookup, but returns names and has no year
        ''' switch.
        ''' </summary>
        Public Function GetNomedoFornecedordoEncargo(fKFornecedor As Integer, fkPessoal As Integer, fkAluno As Integer) As String
            Dim Fornecedor As New F_Fornecedor(fKFornecedor)
            If Fornecedor.CodigoInternoHasValue = True Then
                Select Case Fornecedor.CodigoInterno
                    Case -2
                        'PESSOAL
                        Dim Pessoal As New InovarDal.DALPESSOAL.Pessoal(fkPessoal)
                        If String.IsNullOrEmpty(Pessoal.Nome) = False Then Return Pessoal.Nome
                        Return ""
                    Case -1
                        'Aluno
                        Dim Aluno As New InovarDal.DALIDENT.IdentAluno(fkAluno)
                        If String.IsNullOrEmpty(Aluno.Nome) = False Then Return Aluno.Nome
                        Return ""
                End Select
            End If
            If Fornecedor.Nome Is System.DBNull.Value = False Then Return Fornecedor.Nome

            Return ""
        End Function

        ''' <summary>
        ''' Sources are added in a fixed order: ASE suppliers, accounting suppliers, staff, then
        ''' students. The first entry for a key wins, and the last constructor argument before the
        ''' trailing fields tags each entry's origin. Accounting entries are keyed by "NIF#code"
        ''' while the others use the bare tax number. Because of this, a tax number found both in
        ''' accounting and in another source appears twice.
        ''' </summary>
        Public Function GetFornecedoresParaDescricaoContas(IDEscola As Integer, TemProgramaASE As Boolean) As List(Of DTOFornecedor)
            Dim dFornecedores As New Dictionary(Of String, DTOFornecedor)
            If TemProgramaASE Then
                Dim svcFornecedoresASE As New FornecedoresService
                Dim Fornecedores As List(Of InovarServices.DALDTOs.DTOFornecedor) = svcFornecedoresASE.GetListaFornecedores(IDEscola, False, "")
                ' ToDictionary throws if two ASE suppliers share a PK_Fornecedor.
                Dim dFornecedoresASE As Dictionary(Of Int32, InovarServices.DALDTOs.DTOFornecedor) = Fornecedores.ToDictionary(Function(x) x.PK_Fornecedor, Function(y) y)
                For Each k As Integer In dFornecedoresASE.Keys
                    Dim Fornecedor = dFornecedoresASE.Item(k)
                    If dFornecedores.ContainsKey(Fornecedor.NIF_Fornecedor) = False Then
                        Dim Fornec As New DTOFornecedor(0, "", False, Fornecedor.Nome_Fornecedor, Fornecedor.NIF_Fornecedor, "", "", 0, "", "", "", "", "", "", "", "", "", "", "SASE", 0, "", "", "", 0)
                        dFornecedores.Add(Fornecedor.NIF_Fornecedor, Fornec)
                    End If
                Next
            End If

            Dim DT As DataTable
            ' Reads every accounting supplier row, with no filter.
            DT = DB.Select(F_Fornecedor.Columns.Nome, F_Fornecedor.Columns.NIF, F_Fornecedor.Columns.CodigoFornecedor).From(F_Fornecedor.Schema).ExecuteDataSet.Tables(0)
            For Each DR As DataRow In DT.Rows
                Dim Nome As String = DataRows.Try(Of String)(DR, F_Fornecedor.Columns.Nome, "")
                Dim NIF As String = DataRows.Try(Of String)(DR, F_Fornecedor.Columns.NIF, "")
                Dim CodigoFornec As String = DataRows.Try(Of String)(DR, F_Fornecedor.Columns.CodigoFornecedor, "")
                ' A NIF of "500100200" with code "22" gives the key "500100200#22". Missing
                ' columns default to "", so a row with neither value is keyed "#" and only the
                ' first such row is kept.
                Dim Key As String = NIF + "#" + CodigoFornec
                If dFornecedores.ContainsKey(Key) = False Then
                    Dim Fornec As New DTOFornecedor(0, "", False, Nome, NIF, "", "", 0, "", "", "", "", "", "", "", "", "", "", "CONTABILIDADE", 0, CodigoFornec, "", "", 0)
                    dFornecedores.Add(Key, Fornec)
                End If
            Next

            Dim svcPessoal As New PessoalService
            ' Staff whose tax number is the string "0" are left out.
            Dim Pessoas = svcPessoal.DaListaPessoal(0).FindAll(Function(x) x.NIF_Funcionario <> "0")
            For Each Fornecedor In Pessoas
                If dFornecedores.ContainsKey(Fornecedor.NIF_Funcionario) = False Then
                    Dim Fornec As New DTOFornecedor(0, "", False, Fornecedor.Nome, Fornecedor.NIF_Funcionario, "", "", 0, "", "", "", "", "", "", "", "", "", "", "PESSOAL", 0, "", "", "", 0)
                    dFornecedores.Add(Fornecedor.NIF_Funcionario, Fornec)
                End If
            Next

            ' The query already excludes NFiscal 0. The check below also skips rows whose value
            ' fails conversion and falls back to 0.
            DT = InovarDal.DALIDENT.DB.Select(InovarDal.DALIDENT.IdentAluno.Columns.NFiscal, InovarDal.DALIDENT.IdentAluno.Columns.Nome).From(InovarDal.DALIDENT.IdentAluno.Schema).Where(InovarDal.DALIDENT.IdentAluno.Columns.NFiscal).IsNotEqualTo(0).ExecuteDataSet.Tables(0)
            For Each DR As DataRow In DT.Rows
                Dim NFiscal As Integer = DataRows.Try(Of Integer)(DR, InovarDal.DALIDENT.IdentAluno.Columns.NFiscal, 0)
                If NFiscal = 0 Then Continue For
                Dim Nome As String = DataRows.Try(Of String)(DR, InovarDal.DALIDENT.IdentAluno.Columns.Nome, "")
                ' The integer NFiscal is implicitly converted to its string form to serve as the
                ' dictionary key.
                If dFornecedores.ContainsKey(NFiscal) = False Then
                    Dim Fornec As New DTOFornecedor(0, "", False, Nome, NFiscal, "", "", 0, "", "", "", "", "", "", "", "", "", "", "ALUNOS", 0, "", "", "", 0)
                    dFornecedores.Add(NFiscal, Fornec)
                End If
            Next

            Dim Forn_ContabilidadeRetorno As List(Of DTOFornecedor)
            Forn_ContabilidadeRetorno = dFornecedores.Values.ToList
            Return Forn_ContabilidadeRetorno
        End Function

        ''' <summary>
        ''' The supplier-name fallback only runs when the code exists in the year's dictionary with
        ''' an empty description. Unknown codes return "" at once. MyClass binds to this class's own
        ''' GetContas even if a derived class overrides it.
        ''' </summary>
        Public Function GetDescricaoContaPOCE(Conta As String, AnoEconomico As Integer) As String
            'DEP 171: DEVE FILTRAR PELO ANO, MAS TEM DE OBTER AS CONTAS DO ANO ANTIGO
            Dim dict = MyClass.GetContas(1, False, AnoEconomico)
            If dict.ContainsKey(Conta) = False Then Return ""
            Dim Ret = dict(Conta)._DescricaoConta
            If Ret = "" Then
                ' Supplier accounts carry the supplier identifier after their prefix.
                ' "2211500100200" gives "500100200" from position 5, and "26111500100200" gives
                ' the same from position 6.
                If Conta.StartsWith("2211") = True OrElse Conta.StartsWith("2212") = True OrElse Conta.StartsWith("26111") = True Then
                    Dim NIFFornecedor As String = ""
                    If Conta.StartsWith("26111") = True Then
                        NIFFornecedor = Mid(Conta, 6, Len(Conta))
                    Else
                        NIFFornecedor = Mid(Conta, 5, Len(Conta))
                    End If

                    Dim Query As String
                    Query = "SELECT " & F_Fornecedor.Columns.Nome & " FROM " & Tables.F_Fornecedor & " "
                    ' The single parameter @R is matched against both NIF and CodigoFornecedor,
                    ' and the first returned row's name is used.
                    Query += "where (" & F_Fornecedor.Columns.NIF & " = @R) or (" & F_Fornecedor.Columns.CodigoFornecedor & " = @R)"
                    Dim dt = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade,
                                  Query, SQL.Parameter("R", NIFFornecedor))
                    If dt.Rows.Count > 0 Then
                        Ret = DataRows.Try(dt.Rows(0), "Nome", "")
                    End If
                End If
            End If
            Return Ret
        End Function
        ''' <summary>
        ''' Resolution order: the account dictionary, then a supplier name found by NIF in the given
        ''' list for 2211, 2212 and 26111 codes, then the analytic dictionary for codes starting
        ''' with "9". Unlike the other overload, a code missing from DCContas still reaches both
        ''' fallbacks.
        ''' </summary>
        Public Function GetDescricaoContaPOCE(DCContas As Dictionary(Of String, String), Conta As String,
                                             DictDescricaoContasAnalitica As Dictionary(Of String, String),
                                            Fornecedores As List(Of DTOFornecedor)) As String
            Dim Ret = MilaLia.Core.Extensions.Collections.Dictionaries.Try(DCContas, Conta, "")
            If Ret = "" Then
                If Conta.StartsWith("2211") = True OrElse Conta.StartsWith("2212") = True OrElse Conta.StartsWith("26111") = True Then
                    Dim NIFFornecedor As String = ""
                    If Conta.StartsWith("26111") = True Then
                        NIFFornecedor = Mid(Conta, 6, Len(Conta))
                    Else
                        NIFFornecedor = Mid(Conta, 5, Len(Conta))
                    End If
                    ' Matches on the NIF_Fornecedor field, not on the list's original keys, so
                    ' accounting entries keyed "NIF#code" are still found by tax number.
                    Dim Fornecedor = Fornecedores.Find(Function(X) X.NIF_Fornecedor = NIFFornecedor)
                    If Fornecedor IsNot Nothing Then
                        Ret = Fornecedor.Nome_Fornecedor
                    End If
                End If
            End If
            If Ret = "" Then
                If Conta.StartsWith("9") = True Then
                    If DictDescricaoContasAnalitica.ContainsKey(Conta) = True Then
                        Ret = (DictDescricaoContasAnalitica(Conta))
                    End If
                End If
            End If
            Return Ret
        End Function

        ''' <summary>
        ''' UtilsSNCService supplies the year's table name and field prefix. The SQL returns
        ''' distinct entry numbers for that year in ascending order, and DataTables.Distinct then
        ''' reduces the NumeroLancamento column again before building the list.
        ''' </summary>
        Public Function GetNumerosLancamento(Ano As Integer) As List(Of Integer)
            Dim _NomeTabelaPCampos = UtilsSNCService.GetTableNameLancamentosPOC(Ano)

            Dim ds As DataSet = DB.Select("DISTINCT " & _NomeTabelaPCampos._NomeTabelaPCampos & "NumeroLancamento").
                From(_NomeTabelaPCampos._NomeTabela).Where(_NomeTabelaPCampos._NomeTabelaPCampos & "[AnoEconomico]").IsEqualTo(Ano).OrderAsc(_NomeTabelaPCampos._NomeTabelaPCampos & "[NumeroLancamento]").ExecuteDataSet

            Return MilaLia.Core.Extensions.Data.DataTables.Distinct(ds.Tables(0),
                                                  "NumeroLancamento").ToList()
        End Function

        Public Function GetConta(CodigoConta As String, Ano As Integer) As D_ContasPOC
            Dim dict As Dictionary(Of String, DTOContas) = Me.GetContas(1, False, Ano)

            ' Unknown codes return an object built from PK 0 rather than Nothing.
            If dict.ContainsKey(CodigoConta) = False Then Return New D_ContasPOC(0)

            Dim ctactb As DTOContas = dict.Item(CodigoConta)
            Return New D_ContasPOC(ctactb._PKConta)
        End Function

        ''' <summary>
        ''' First counts the matching accounts, then reads them in blocks of 20,000 using keyset
        ''' paging on PK_ContaPOC. The count query and the block queries share the same FROM/WHERE
        ''' fragment.
        ''' </summary>
        Public Function GetContasEscola(idEscola As Int32, anoEconomico As Integer) As Dictionary(Of String, DTOContas)
            ' Modo inteligente! PARA VELOCIDADE COM COMPATIBILIDADE

            Dim dict As New Dictionary(Of String, DTOContas)
            Dim QueryCriterio As String = "SELECT COUNT(" & D_ContasPOC.Columns.PK_ContaPOC & ") AS N "
            Dim QueryAux As String = ""
            ' The two ranges cover every integer year, so QueryAux always gets a FROM clause.
            Select Case anoEconomico
                Case Is <= 2016
                    ' Vista para o Ano Economico de 2016 ou Anterior
                    QueryAux += "FROM D_ContasPOC_Antiga_V4 "
                Case Is >= 2017
                    ' Vista para o Ano Economico de 2017 até Os dias de hoje
                    QueryAux += "FROM " & Tables.D_ContasPOC & " "
            End Select

            If anoEconomico <= 2016 Then
                '2016 - ACN00
                QueryAux += "WHERE (" & D_ContasPOC.Columns.FK_Escola & " = @idEscola) AND (" & D_ContasPOC.Columns.Deleted & " = 0) "
            Else
                '2017 + ACN01
                QueryAux += "WHERE (" & D_ContasPOC.Columns.FK_Escola & " = @idEscola) AND (" & D_ContasPOC.Columns.Deleted & " = 0) AND (" & D_ContasPOC.AnoCivilColumn.QualifiedName & " = " & anoEconomico & ") "
            End If

            If anoEconomico >= 2017 Then
                ' A NULL AlteracaoEscola counts as 0, so from 2017 only accounts changed by the
                ' school or marked PCL 'X' are loaded.
                QueryAux += "AND (ISNULL(" & D_ContasPOC.Columns.AlteracaoEscola & ",0) = 1 OR " & D_ContasPOC.Columns.PCL & "='X') "
            End If

            QueryCriterio += QueryAux
            Dim dt = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade,
                         QueryCriterio, SQL.Parameter("idEscola", idEscola))

            ' A COUNT query returns one row, and a missing or unreadable N becomes 0 below.
            If dt.Rows.Count = 0 Then
                Return New Dictionary(Of String, DTOContas)
            End If

            'quantas contas existem?

            Dim Contas As Integer = DataRows.Try(dt.Rows(0), "N", 0)
            Dim BlockSize As Integer = 20000 '20K
            Dim nBlocks As Integer = 0
            If Contas > 0 Then
                ' For example, 45,000 accounts / 20,000 = 2.25, which rounds up to 3 blocks. A
                ' count of 0 leaves nBlocks at 0, so the loop is skipped and an empty dictionary
                ' is returned.
                nBlocks = Convert.ToInt32(Math.Ceiling(Contas / BlockSize))
            End If

            ' A HashSet keeps each column once in the SELECT list built from it.
            Dim Campos As New HashSet(Of String)(
                        {D_ContasPOC.Columns.PK_ContaPOC,
                        D_ContasPOC.Columns.CodigoConta,
                        D_ContasPOC.Columns.Descricao,
                        D_ContasPOC.Columns.Ativa,
                        D_ContasPOC.Columns.Deleted,
                        D_ContasPOC.Columns.Classificacao,
                        D_ContasPOC.Columns.ClassificacaoAA})


            If anoEconomico >= 2017 Then
                Campos.Add(D_ContasPOC.Columns.VidaUtilInventario)
            End If

            If anoEconomico >= 2018 Then
                Campos.Add(D_ContasPOC.Columns.TipoContaReceitaDespesa)
                Campos.Add(D_ContasPOC.Columns.BLC_DR1)
                Campos.Add(D_ContasPOC.Columns.BLC_DR2)
                Campos.Add(D_ContasPOC.Columns.SinalNegativo)
                Campos.Add(D_ContasPOC.Columns.ContaIGEFEOficial)

            End If

            Dim CamposStr As String = String.Join(",", Campos)

            Dim MaxPK As Int32 = 0
            ' Each block takes the next 20,000 rows with a PK above the last one seen, in
            ' ascending order. For example, after PKs 1 to 20000 the next block starts at PK >
            ' 20000. Ordering and advancing MaxPK must stay in step, or rows will be skipped or
            ' repeated.
            For i As Integer = 1 To nBlocks
                'Agora processa bloco a bloco.
                QueryCriterio = "SELECT TOP " & BlockSize & " " & CamposStr & " "
                QueryCriterio += (QueryAux) & " "
                QueryCriterio += "AND (" & D_ContasPOC.Columns.PK_ContaPOC & "> @MaxPk) "
                QueryCriterio += "ORDER BY " & D_ContasPOC.Columns.PK_ContaPOC & " ASC"
                dt = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade,
                             QueryCriterio, SQL.Parameter("MaxPk", MaxPK), SQL.Parameter("idEscola", idEscola))
                If dt.Rows.Count = 0 Then
                    ' An empty block leaves MaxPK unchanged, so any later iteration repeats the
                    ' same query.
                    Continue For
                End If
                Dim LastPK As Int32 = 0
                For Each Row As DataRow In dt.Rows
                    ' Columns are read by literal name, and these names must match the columns
                    ' listed in Campos. A missing column falls back to the given default.
                    Dim PK As Int32 = DataRows.Try(Row, "PK_ContaPOC", 0)
                    Dim CodigoConta As String = DataRows.Try(Row, "CodigoConta", "")
                    Dim Conta As String = DataRows.Try(Row, "Descricao", "")
                    Dim Ativa As Boolean = DataRows.Try(Row, "Ativa", False)
                    Dim DeletedC As Boolean = DataRows.Try(Row, "Deleted", False)
                    Dim VidaUtilInventario As Double = 0
                    Dim TipoContaReceitaDespesa As String = ""
                    Dim BLC_DR1 As String = ""
                    Dim BLC_DR2 As String = ""
                    Dim SinalNegativo As Boolean = False
                    If anoEconomico >= 2017 Then
                        VidaUtilInventario = DataRows.Try(Row, D_ContasPOC.Columns.VidaUtilInventario, 0.0R)
                    End If
                    Dim ContaIGEFEOficial As String = ""

                    If anoEconomico >= 2018 Then
                        TipoContaReceitaDespesa = DataRows.Try(Row, "TipoContaReceitaDespesa", "")
                        BLC_DR1 = DataRows.Try(Row, "BLC_DR1", "")
                        BLC_DR2 = DataRows.Try(Row, "BLC_DR2", "")
                        SinalNegativo = DataRows.Try(Row, "SinalNegativo", False)
                        ' The IGEFE code is read only if its column was requested in Campos.
                        If Campos.Contains(D_ContasPOC.Columns.ContaIGEFEOficial) Then
                            ContaIGEFEOficial = DataRows.Try(Row, D_ContasPOC.Columns.ContaIGEFEOficial, "")
                        End If

                    End If
                    ' The funding source and activity come from the description text, not from
                    ' separate columns.
                    Dim FF As String = TryGetFonteFinancDaConta(Conta)
                    Dim Atividade As String = TryGetAtividadeDaConta(Conta)

                    Dim ctactb As New DTOContas(PK, CodigoConta, Conta,
                                           Ativa,
                                           DeletedC,
                                           DataRows.Try(Row, "Classificacao", ""),
                                           DataRows.Try(Row, "ClassificacaoAA", ""),
                                           FF, Atividade, VidaUtilInventario, TipoContaReceitaDespesa, BLC_DR1, BLC_DR2, SinalNegativo, ContaIGEFEOficial, False)
                    ' The indexer overwrites rather than throwing, so of two rows with the same
                    ' CodigoConta, the one with the higher PK wins.
                    dict(CodigoConta) = ctactb

                    LastPK = PK
                Next
                ' If the block did not move the key forward, for example when every PK reads as 0,
                ' further blocks would repeat the same rows, so loading stops here.
                If LastPK = MaxPK Then
                    'não pode processar mais. Falhou a magia do maxpk.
                    Exit For
                End If
                MaxPK = LastPK
            Next

            Return dict

        End Function

    End Class


End Namespace
