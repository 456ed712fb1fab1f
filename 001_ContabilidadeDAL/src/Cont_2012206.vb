' Runs two corrections in a fixed order. First it adds missing cash-sheet (FC) registration
' entries for material fund requests on rubric 04.03.01, then it copies charge data from Inovar
' ASE into the linked Contabilidade charges. RetificaEntradaReqFundosMaterialFC_040301 joins
' request lines to their FCREQMATE entries on accounts starting with 02. It skips entry numbers
' that have a cancelled entry or already carry the registration description, and otherwise inserts
' a debit/credit pair. AtualizaDadosEncargosContabilidade_Sase matches each 2017 Inovar ASE charge
' through FK_EncargoSASE and overwrites the supplier key and six dates. Both write to the
' Contabilidade connection through SQL.X.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Extensions.Dates
Imports ContabilidadeDAL.DAL

Friend Class Cont_2012206
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Stamped into CreatedBy and ModifiedBy of every row this class inserts or updates.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.206"

    ''' <summary>
    ''' The FC correction runs first. The two steps touch different tables, M_LancamentoPOC and
    ''' M_Encargo, so neither reads what the other writes.
    ''' </summary>
    Public Overrides Sub ChildRun(pkEscola As Integer)
        RetificaEntradaReqFundosMaterialFC_040301()
        AtualizaDadosEncargosContabilidade_Sase()
    End Sub

    Private Sub AtualizaDadosEncargosContabilidade_Sase()
        '------------------------------------------------------------------------------------
        '----- Sincroniza dados de encargos da Contab com Inovar Ase
        '------------------------------------------------------------------------------------
        '--- 1-Determina PK do encargo na Contabilidade para o encargo correcto do inovarAse
        '----   Apanha todos os em Contabilidade, que tem um correspondentes no Inovar Ase
        Dim StrSql As String = "SELECT PK_Encargo, FK_EncargoSASE FROM M_Encargo WHERE (AnoEconomico = 2017) AND (FK_EncargoSASE > 0) AND (CreatedON <= '20170220')"
        ' Only 2017 Contabilidade charges that are linked to an Inovar ASE charge and were created
        ' up to the cutoff in the query are eligible, so later charges are never updated here.
        Dim DTEncs As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.EmptyParam)
        If DTEncs.Rows.Count = 0 Then Exit Sub '---- Nada a fazerr

        StrSql = "SELECT PK_Encargo, DataRequisicao, DataRDF, DataFatura, DataPagamento, DataDeCompromisso, DataAutorizacaoPagam, FK_Fornecedor "
        StrSql += "FROM M_Encargo "
        StrSql += "WHERE (AnoEconomico = 2017) "
        ' All 2017 Inovar ASE charges are read, and those without a match in DTEncs are skipped
        ' inside the loop.
        Dim DTEncsASE As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, StrSql, SQL.EmptyParam)

        For Each RowEncSase As DataRow In DTEncsASE.Rows
            Dim PkEncSase As Integer = RowEncSase.Try("PK_Encargo", 0)
            '--- Pk Encargo Contab
            Dim PkEncCont As Integer = 0
            Const CPKEnc As String = "PK_Encargo"
            ' When several Contabilidade charges share one FK_EncargoSASE, only the first row
            ' returned by Select is updated.
            Dim RowsEncCont() As DataRow = DTEncs.Select("FK_EncargoSASE = " & PkEncSase & "")
            If RowsEncCont IsNot Nothing AndAlso RowsEncCont.Count > 0 Then
                PkEncCont = RowsEncCont(0).Try(CPKEnc, 0)
            End If
            If PkEncCont = 0 Then Continue For

            ' A missing date falls back to the default date, which the UPDATE below writes as
            ' NULL. The .Date call drops the time, so only the day is stored.
            Dim DtPedido As Date = RowEncSase.Try("DataRequisicao", New Date(1900, 1, 1)).Date
            Dim DtRDF As Date = RowEncSase.Try("DataRDF", New Date(1900, 1, 1)).Date
            Dim DtFatura As Date = RowEncSase.Try("DataFatura", New Date(1900, 1, 1)).Date
            Dim DtPagamento As Date = RowEncSase.Try("DataPagamento", New Date(1900, 1, 1)).Date
            Dim DtRegistoCompromisso As Date = RowEncSase.Try("DataDeCompromisso", New Date(1900, 1, 1)).Date
            Dim DtAccionamentoPagto As Date = RowEncSase.Try("DataAutorizacaoPagam", New Date(1900, 1, 1)).Date

            Dim PkFornecedorSase As Integer = RowEncSase.Try("FK_Fornecedor", 0)
            ' Supplier keys are stored negated in Contabilidade. For example, 37 becomes -37, a
            ' key that is already negative is kept, and a missing key of 0 stays 0.
            If PkFornecedorSase >= 0 Then PkFornecedorSase = PkFornecedorSase * -1

            Dim dtDefault As Date = New Date(1900, 1, 1).Date

            ' Each date column is written either as NULL or as a quoted literal from ToSqlDate.
            ' Every branch ends with a comma because the ModifiedOn assignment follows.
            StrSql = "UPDATE M_Encargo SET FK_Fornecedor = " & PkFornecedorSase & ", DataRequisicao = "

            If DtPedido = dtDefault Then
                StrSql += " NULL, "
            Else
                StrSql += "'" & DtPedido.ToSqlDate & "', "
            End If

            StrSql += " DataRDF = "

            If DtRDF = dtDefault Then
                StrSql += " NULL, "
            Else
                StrSql += "'" & DtRDF.ToSqlDate & "', "
            End If

            StrSql += " DataFatura = "

            If DtFatura = dtDefault Then
                StrSql += " NULL, "
            Else
                StrSql += "'" & DtFatura.ToSqlDate & "', "
            End If

            StrSql += "DataPagamento = "

            If DtPagamento = dtDefault Then
                StrSql += " NULL, "
            Else
                StrSql += "'" & DtPagamento.ToSqlDate & "', "
            End If

            ' The source column DataDeCompromisso is written into DataCompromisso.
            StrSql += "DataCompromisso = "

            If DtRegistoCompromisso = dtDefault Then
                StrSql += " NULL, "
            Else
                StrSql += "'" & DtRegistoCompromisso.ToSqlDate & "', "
            End If

            StrSql += "DataAutorizacaoPagam = "

            If DtAccionamentoPagto = dtDefault Then
                StrSql += " NULL, "
            Else
                StrSql += "'" & DtAccionamentoPagto.ToSqlDate & "', "
            End If

            StrSql += "ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' "
            StrSql += "WHERE (PK_Encargo = " & PkEncCont & ")"

            ' One UPDATE is sent per matched charge, each on its own.
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.EmptyParam)
        Next
    End Sub

    ''' <summary>
    ''' Inserts the registration FC debit/credit pair for material request lines on rubric 04.03.01
    ''' whose FCREQMATE entries do not have it yet.
    ''' </summary>
    Private Sub RetificaEntradaReqFundosMaterialFC_040301()
        '----- Registo de FC nas entradas de requisições de fundos do material
        Dim StrSql As String = "SELECT  M_RequisicaoFundosRubricas.Valor, D_FonteFinanciamento.NumFonteFinanciamento, M_RequisicaoFundos.PK_RequisicaoFundos, D_Atividade.NumAtividade "
        StrSql += "FROM M_RequisicaoFundos INNER JOIN "
        StrSql += "M_RequisicaoFundosRubricas ON M_RequisicaoFundos.PK_RequisicaoFundos = M_RequisicaoFundosRubricas.FK_RequisicaoFundos INNER JOIN "
        StrSql += "D_RubricasContabilidade ON M_RequisicaoFundosRubricas.FK_RubricaContabilidade = D_RubricasContabilidade.PK_RubricasContabilidade INNER JOIN "
        StrSql += "D_FonteFinanciamento ON M_RequisicaoFundosRubricas.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento INNER JOIN "
        StrSql += "D_Atividade ON M_RequisicaoFundosRubricas.FK_Atividade = D_Atividade.PK_Atividade "
        StrSql += "WHERE (M_RequisicaoFundos.AnoEconomico IN (2016, 2017)) AND (D_RubricasContabilidade.Rubrica = '04.03.01') AND (M_RequisicaoFundosRubricas.Valor <> 0)"
        ' Takes lines of 2016 and 2017 requests on rubric 04.03.01 with a non-zero value. Each row
        ' is one request line, so the same request can appear more than once.
        Dim dtRequisicoesMaterial As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.EmptyParam)
        Dim LstPkReqFundos As List(Of Integer) = dtRequisicoesMaterial.Distinct("PK_RequisicaoFundos").ToList
        If LstPkReqFundos.Count = 0 Then Exit Sub

        StrSql = "SELECT PK_LancamentoPOC, DataLancamento, CodigoTipoLancamento, NumeroLancamento, DescricaoLancamento, ContaPOC, ValorDebito, ValorCredito, FK_FolhaCofre, FK_ReqFundosMaterial, AnoEconomico "
        StrSql += "FROM M_LancamentoPOC "
        ' Candidate FC entries are FCREQMATE, not cancellations themselves, have an account
        ' starting with 02, and belong to the requests found above.
        StrSql += "WHERE (CodigoTipoLancamento = 'FCREQMATE') AND (AnoEconomico IN (2016, 2017)) AND (AnulacaoDePK_LancamentoPOC IS NULL) AND (LEFT(ContaPOC, 2) = '02') AND (FK_ReqFundosMaterial IN " & UtilService.BuildIN(LstPkReqFundos, "") & ")"
        Dim dtLancRequisicoes As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.EmptyParam)

        StrSql = "SELECT AnulacaoDePK_LancamentoPOC "
        StrSql += "FROM M_LancamentoPOC "
        StrSql += "WHERE (CodigoTipoLancamento = 'FCREQMATE') AND (AnoEconomico IN (2016, 2017)) AND (AnulacaoDePK_LancamentoPOC <> 0)"
        ' Keys of FCREQMATE entries that some entry cancels; a NULL key fails the <> 0 test and is
        ' not returned.
        Dim dtLancReqCancelados As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.EmptyParam)

        '----Constrou a tabela, vai para cada status ver se tem FC
        For Each RowReqFundosMaterial As DataRow In dtRequisicoesMaterial.Rows
            '----Determina PK do lanc de requisição de fundos
            Dim PkReqFundos As Integer = RowReqFundosMaterial.Try("PK_RequisicaoFundos", 0)
            Dim Valor As Double = RowReqFundosMaterial.Try("Valor", 0.0)
            Dim FF As Integer = RowReqFundosMaterial.Try("NumFonteFinanciamento", 0)
            Dim Atividade As Integer = RowReqFundosMaterial.Try("NumAtividade", 0)

            Dim LstNumLancRanc As New List(Of Integer)
            ' Distinct entry numbers among this request's FC entries; with none, the request line
            ' is skipped.
            If dtLancRequisicoes.Select("FK_ReqFundosMaterial = " & PkReqFundos & "").Length > 0 Then
                LstNumLancRanc = dtLancRequisicoes.Select("FK_ReqFundosMaterial = " & PkReqFundos & "").Distinct("NumeroLancamento").ToList
            End If

            If LstNumLancRanc.Count = 0 Then
                '---- Não há registos e FC, sai
                Continue For
            End If


            ' The debit account uses prefix 025 and the credit account prefix 024. Both are built
            ' from this line's FF and activity, rubric 04.03.01 and year 2017, with an underscore
            ' appended.
            Dim PrefixoDb As String = MapeadorLancamentosPoc.BuildConta_024_025("025", FF, Atividade, "04.03.01", 2017) & "_"
            Dim PrefixoCr As String = MapeadorLancamentosPoc.BuildConta_024_025("024", FF, Atividade, "04.03.01", 2017) & "_"

            For Each NumLancRanc As Integer In LstNumLancRanc
                '----- Tem FC de reg?
                Dim RowsReg As DataRow() = dtLancRequisicoes.Select("NumeroLancamento = " & NumLancRanc & " AND FK_ReqFundosMaterial = " & PkReqFundos & "")
                If RowsReg.Count = 0 Then Continue For
                Dim LstPKRows As List(Of Integer) = RowsReg.Distinct("PK_LancamentoPOC").ToList

                '----- Tem canc?
                Dim RowsAnuls As DataRow() = dtLancReqCancelados.Select("AnulacaoDePK_LancamentoPOC IN " & UtilService.BuildIN(LstPKRows, "") & "")
                ' If any entry under this number has been cancelled, the whole number is skipped.
                If RowsAnuls.Length > 0 Then '----> Já anul
                    Continue For 'Sai para validar o próximo registo de F.C
                End If


                '---- Tem FC de registo: Caso de instalação, no dia 1 de Janeiro, pode ter sido gerado depois da data do lancamento; Vai ber se tem 
                '----- Informations
                Dim jaTemFC As Boolean = False
                ' These keep the values of the last row scanned, and they become the date, cash
                ' sheet and year of the inserted pair.
                Dim dataLchOrigem As Date = Nothing
                Dim PkFolhaCofre As Integer = 0
                Dim AnoEconomicoFC As Integer = 0
                For Each RowReq As DataRow In RowsReg
                    dataLchOrigem = RowReq.Try("DataLancamento", New Date(1900, 1, 1)).Date
                    PkFolhaCofre = RowReq.Try("FK_FolhaCofre", 0)
                    AnoEconomicoFC = RowReq.Try("AnoEconomico", 0)
                    Dim DescFc As String = RowReq.Try("DescricaoLancamento", "")
                    ' The comparison ignores case and surrounding spaces, and the text is the same
                    ' description the inserts below write.
                    If UCase(Trim(DescFc)) = UCase("Folha Cofre Registo Requisição Material - 04.03.01") Then
                        jaTemFC = True
                        Exit For
                    End If
                Next

                If jaTemFC Then Continue For

                '------ Construir 2 lancamentos
                StrSql = "INSERT INTO M_LancamentoPOC (FK_Encargo, DataLancamento, CodigoTipoLancamento, NumeroLancamento, DescricaoLancamento, ContaPOC, ValorDebito, ValorCredito, CreatedOn, "
                StrSql += "CreatedBy, ModifiedOn, ModifiedBy, FK_Escola, AnoEconomico, FK_FolhaCofre, FK_ReqFundosMaterial) "
                ' The Replace turns a decimal comma from the culture's number format into a point,
                ' so 12,5 is written as 12.5.
                StrSql += "VALUES (0, '" & dataLchOrigem.ToSqlDate & "', 'FCREQMATE', " & NumLancRanc & ", 'Folha Cofre Registo Requisição Material - 04.03.01', '" & _
                       PrefixoDb & "', " & Replace(Valor, ",", ".") & ", 0, GETDATE(), '" & _LogVersao & "', "
                StrSql += "GETDATE(), '" & _LogVersao & "', 1, " & AnoEconomicoFC & ", " & PkFolhaCofre & ", " & PkReqFundos & "); "

                StrSql += "INSERT INTO M_LancamentoPOC (FK_Encargo, DataLancamento, CodigoTipoLancamento, NumeroLancamento, DescricaoLancamento, ContaPOC, ValorDebito, ValorCredito, CreatedOn, "
                StrSql += "CreatedBy, ModifiedOn, ModifiedBy, FK_Escola, AnoEconomico, FK_FolhaCofre, FK_ReqFundosMaterial) "
                StrSql += "VALUES (0, '" & dataLchOrigem.ToSqlDate & "', 'FCREQMATE', " & NumLancRanc & ", 'Folha Cofre Registo Requisição Material - 04.03.01', '" & _
                       PrefixoCr & "', 0, " & Replace(Valor, ",", ".") & ", GETDATE(), '" & _LogVersao & "', "
                StrSql += "GETDATE(), '" & _LogVersao & "', 1, " & AnoEconomicoFC & ", " & PkFolhaCofre & ", " & PkReqFundos & "); "

                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.EmptyParam)

            Next

        Next '----- Aprox. 1500 voltas pelo for (agosto de 2017)

    End Sub

    ''' <summary>
    ''' Version label of this update, the same number carried in _LogVersao.
    ''' </summary>
    Public Overrides Function Version() As String
        Return "2012.206"
    End Function

    ''' <summary>
    ''' Creation timestamp required by IUpdateBD.
    ''' </summary>
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 02, 9, 10, 30, 0)
        End Get
    End Property

    ''' <summary>
    ''' IUpdateBD entry point; the inherited MotherRun receives the school key unchanged.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
