' Runs one-off checks and corrections on accounting entries, chart-of-accounts rows and
' trial-balance rows in the Contabilidade database, reading with SQL.Q and writing with SQL.X or
' SubSonic record saves. Each public routine stands alone and shares no state with the others. The
' 2020 check emails a list of opening-balance accounts starting with 22 whose undotted code has no
' matching active 2020 account. The RDF correction rebuilds blank descriptions from SASE charges
' and copies the supplier name onto blank account and trial-balance rows. The remaining routines
' rewrite, or archive then delete, 2020 entries, or fill blank 2023 supplier account names by NIF.
Imports System.Data.SqlClient
Imports System.Runtime.CompilerServices
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.res
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports GalmelioServices
Imports GalmelioServices.DALDTOsContab
Imports GalmelioServices.DALDTOsEnsinoBasico
Imports GalmelioServices.GestalTESAge
Imports InovarServices.GLOBAL_
Imports GalmelioServices.SASE
Imports SubSonic

Namespace DAL
    Partial Public Class AuxiliosContasService


        ''' <summary>
        ''' Exits quietly when the 2020 entries table is missing or holds no matching rows, and
        ''' sends the email only when at least one account fails the lookup.
        ''' </summary>
        Public Sub EnviaEmail_InfoContas22SaldosIniciais_2020_Invalidas(UtilizadorLOG As String)
            If Not UtilService.VerificaExisteTabela("M_LancamentoPOC_2020") Then Exit Sub

            Dim strSql As String = "SELECT DISTINCT ContaPOC FROM M_LancamentoPOC_2020 " &
                                "WHERE CodigoTipoLancamento = 'SALDOSINICIASV2' " &
                                "AND LEFT(ContaPOC,2)='22'"
            Dim dt = SQL.Q(SubsonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
            If dt.Rows.Count = 0 Then Exit Sub

            strSql = "SELECT CodigoConta FROM D_ContasPOC " &
                  "WHERE AnoCivil=2020 AND LEFT(codigoConta,2)='22' AND Ativa=1"
            Dim dtContas = SQL.Q(SubsonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)

            ' Stays empty when no active 2020 accounts exist, so every distinct entry account is
            ' then reported.
            Dim HashContas As New HashSet(Of String)() 'Para guardar os codigoConta, sem pontos e separadores, ex: ''220450790002'')
            If dtContas.Rows.Count > 0 Then
                HashContas = New HashSet(Of String)(dtContas.ColumnAsList(Of String)("CodigoConta"))
            End If

            Dim listaErros As New List(Of String)()
            For Each dr As DataRow In dt.Rows
                Dim _contaPoc As String = dr.Try("ContaPOC", "")
                ' Only the part before '#' is compared, after its dots are removed, so CodigoConta
                ' must hold codes in that undotted form to match.
                Dim CC = _contaPoc.Split("#"c)
                '220450790002
                Dim _codigoConta As String = CC(0).Replace(".", "")

                If HashContas.Contains(_codigoConta) Then
                    Continue For
                End If


                listaErros.Add("Conta: {0}".FormatWith(_contaPoc))
                ' Se acima de 50 tiver erro , interromper para nao preencher a DTobserv
                If listaErros.Count > 50 Then
                    Dim Across As Int32 = dt.Rows.Count
                    ' The check runs after each add, so the 51st error triggers it. Restam
                    ' recounts unmatched rows over the whole table and subtracts the 51 already
                    ' listed. For example, 80 unmatched rows give "Existem mais 29 contas com
                    ' erros".
                    Dim Restam As Int32 = dt.Rows.Cast(Of DataRow)().Count(Function(r) Not HashContas.Contains(r.Try("ContaPOC", "").Split("#"c)(0).Replace(".", ""))) - listaErros.Count
                    listaErros.Add("Existem mais " & Restam & " contas com erros")
                    Exit For
                End If
            Next

            Dim Erros As String = String.Join(vbNewLine, listaErros)

            ' Erros is empty only when no account was listed, because each listed item starts with
            ' "Conta:".
            If Erros.Trim.Length > 0 Then
                Dim escolaService As New EscolaService()
                ' School data and SMTP configuration are both loaded with key 1. The body carries
                ' the school name, its NIF, the error list and the application's revision number.
                Dim dadosEscola As DTODadosEscola = escolaService.GetValoresDTODadosEscola(1, UtilizadorLOG)

                Dim Service As New EmailService
                Dim config As New InovarDal.DALENSINOBASICO.Configuracao(1)

                Dim Subject As String = "Contabilidade: alerta de contas inativas de saldos iniciais em 2020"
                Dim Copia As String = Nothing
                Dim EMAIL_TO As String = "alertas.contabilidade@suporte.example"
                Dim Obs As String = "Na Escola " & dadosEscola.NomeEscola & ", NIF " & dadosEscola.NIF & "<br />" & Erros
                Dim Body As String = "<b>{0} ({1})</b> <br /><br /> {2} <br /><br /> r{3}".FormatWith(dadosEscola.NomeEscola, CStr(dadosEscola.NIF), Obs, My.Application.Info.Version.Revision)
                Service.Send(config.Smtp, config.LoginSMTP, config.PasswSMTP, config.PortaSMTP, config.SMTPEnableSSL, Subject, Body, New String() {EMAIL_TO}, New String() {Copia})
            End If
        End Sub


        ''' <summary>
        ''' Runs only for economic years from 2020 onwards and for schools with ASE. The entries
        ''' table name depends on the year, and that table must exist.
        ''' </summary>
        Public Sub CorrigeContas22112_SemDescricao(IdEscola As Int32, AnoEconomico As Int32, TemASE As Boolean, UtilizadorLOG As String)
            'Caso 138:
            If AnoEconomico < 2020 Then Exit Sub
            '---------------------------------
            If TemASE = False Then Exit Sub

            Dim tabelasLanc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
            If Not UtilService.VerificaExisteTabela(tabelasLanc._NomeTabela) Then Exit Sub

            '---------------------------------
            Dim strSql As String = "SELECT PK_LancamentoPOC,FK_EncargoSASE,DescricaoLancamento,ContaPOC " &
                                "FROM " & tabelasLanc._NomeTabela & " WHERE AnoEconomico=@AnoEconomico " &
                                "AND FK_Escola=@IdEscola AND contapoc like '22112._________#%' " &
                                "AND CodigoTipoLancamento = 'RDF' AND FK_EncargoSASE>0 " &
                                "AND DescricaoLancamento like 'RDF Nº % - '"
            ' The LIKE patterns select several things. They keep 22112 accounts with exactly nine
            ' characters between '22112.' and '#'. They keep RDF entries that are linked to a
            ' charge. They keep descriptions that end right after 'RDF Nº n - ', leaving nothing
            ' after the dash.
            Dim dtLanc = SQL.Q(SubsonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("IdEscola", IdEscola))
            If dtLanc.Rows.Count = 0 Then Exit Sub

            ' Charges are fetched in one call for all distinct charge keys. Entries whose charge
            ' is not returned are skipped in the loop below.
            Dim ListaFKEncargos = dtLanc.Distinct("FK_EncargoSASE").ToList()

            Dim Service As New InovarServices.SASE.EncargosService()
            Dim Encargos = Service.GetEncargo(IdEscola, ListaFKEncargos)

            ' ToDictionary throws if GetEncargo returns two charges with the same PK_Encargo.
            Dim EncargosDic = Encargos.ToDictionary(Function(x) x.PK_Encargo, Function(y) y)



            '---------------------------------
            'buscar todas as Contas sem descriçao na escola
            strSql = DALContab.DB.Select(DALContab.D_ContasPOC.Columns.CodigoConta, DALContab.D_ContasPOC.Columns.PK_ContaPOC).From(DALContab.D_ContasPOC.Schema).BuildSqlStatement()
            ' The WHERE clause is appended to the SubSonic-built SELECT. Blank means NULL or an
            ' empty string, through ISNULL.
            strSql &= "WHERE " & DALContab.D_ContasPOC.Columns.AnoCivil & "=@AnoEconomico AND ISNULL(" & DALContab.D_ContasPOC.Columns.Descricao & ",'')='' AND " & DALContab.D_ContasPOC.Columns.FK_Escola & "=@IdEscola AND " & DALContab.D_ContasPOC.Columns.CodigoConta & " LIKE '22112%'"

            Dim DtConta = SQL.Q(SubsonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("IdEscola", IdEscola))


            ' Keyed by account code as stored. If a code repeats, the PK read last wins.
            Dim ContasSemDescricao As New Dictionary(Of String, Int32)
            For Each _drc As DataRow In DtConta.Rows
                Dim codigoConta = _drc.Try(DALContab.D_ContasPOC.Columns.CodigoConta, "")
                Dim PkConta = _drc.Try(DALContab.D_ContasPOC.Columns.PK_ContaPOC, 0)
                ContasSemDescricao(codigoConta) = PkConta
            Next


            'buscar contas sem descriçao no balancete
            Dim ServiceAno As New AnoEconomicoConfService()
            ' Trial-balance rows are filtered through the school's economic-year key, obtained
            ' here, and not by year and school columns directly.
            Dim PkAnoEconomico = ServiceAno.GetPKAnoEconomico(IdEscola, AnoEconomico)

            strSql = DALContab.DB.Select(DALContab.M_BalancetePOCValores.ContaPOCColumn.QualifiedName, DALContab.M_BalancetePOCValores.PK_BalancetePOCValorColumn.QualifiedName).From(DALContab.M_BalancetePOCValores.Schema).InnerJoin(DALContab.M_BalancetePOC.PK_BalancetePOCColumn, DALContab.M_BalancetePOCValores.FK_BalancetePOCColumn).BuildSqlStatement()

            strSql &= "WHERE " & DALContab.M_BalancetePOCValores.ContaPOCColumn.QualifiedName & " LIKE '22112%' AND ISNULL(" & DALContab.M_BalancetePOCValores.DescricaoColumn.QualifiedName & ",'')='' AND " & DALContab.M_BalancetePOC.FK_AnoEconomicoColumn.QualifiedName & "=@FkAnoEconomico "

            Dim dtSnc = SQL.Q(SubsonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("FkAnoEconomico", PkAnoEconomico))
            ' Trial-balance rows follow the same rule: keyed by code, and a repeated code keeps
            ' the last PK.
            Dim SncSemDescricao As New Dictionary(Of String, Int32)

            For Each _drc As DataRow In dtSnc.Rows
                Dim codigoConta = _drc.Try(DALContab.M_BalancetePOCValores.Columns.ContaPOC, "")
                Dim PkConta = _drc.Try(DALContab.M_BalancetePOCValores.Columns.PK_BalancetePOCValor, 0)
                SncSemDescricao(codigoConta) = PkConta
            Next

            ' Each entry's description is rebuilt first, as "RDF Nº" plus the charge's RDF number
            ' and supplier name. The supplier name then goes to the matching blank account and
            ' trial-balance rows. The maps are not updated, so a later entry on the same account
            ' saves those rows again.
            For Each dr As DataRow In dtLanc.Rows
                Dim pk = dr.Try("PK_LancamentoPOC", 0)
                Dim FkEncargo = dr.Try("FK_EncargoSASE", 0)

                If Not EncargosDic.ContainsKey(FkEncargo) Then Continue For
                Dim DTOEncargo = EncargosDic(FkEncargo)


                Dim Descricao As String = "RDF Nº {0} - {1}".FormatWith(DTOEncargo.Numero_RDF, DTOEncargo.Nome_Fornecedor)
                Dim sqlUpdate As String = "UPDATE " & tabelasLanc._NomeTabela & " SET DescricaoLancamento=@Descricao, ModifiedOn=GETDATE(), ModifiedBy=@UtilizadorLOG WHERE PK_LancamentoPOC = @PkLanc"
                ' Each entry is updated on its own with its own statement, stamping ModifiedOn and
                ' ModifiedBy.
                SQL.X(SubsonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlUpdate, SQL.Parameter("Descricao", Descricao), SQL.Parameter("UtilizadorLOG", UtilizadorLOG), SQL.Parameter("PkLanc", pk))

                Dim CodigoConta = dr.Try("ContaPOC", "")  '21112.0264.1.0121.0009#631
                Dim CodCta = CodigoConta.Split("#"c)
                ' The undotted code before '#' is the key looked up in both blank-description
                ' maps.
                Dim Conta = CodCta(0).Replace(".", "")

                'atualizar tabela D_ContasPOC
                If ContasSemDescricao.ContainsKey(Conta) Then
                    Dim PkContaPOC = ContasSemDescricao(Conta)
                    Dim DALCont = New DALContab.D_ContasPOC(PkContaPOC)
                    ' IsNew means the stored key loaded no row, so nothing is created or saved in
                    ' that case.
                    If Not DALCont.IsNew Then
                        DALCont.Descricao = DTOEncargo.Nome_Fornecedor
                        DALCont.Save(UtilizadorLOG)
                    End If
                End If

                'atualizar tabela M_BalancetePOCValores
                If SncSemDescricao.ContainsKey(Conta) Then
                    Dim PkSncPOC = SncSemDescricao(Conta)
                    Dim DALSnc = New DALContab.M_BalancetePOCValores(PkSncPOC)
                    ' Uses the same guard as the account row, so only an existing trial-balance
                    ' row gets the supplier name.
                    If Not DALSnc.IsNew Then
                        DALSnc.Descricao = DTOEncargo.Nome_Fornecedor
                        DALSnc.Save(UtilizadorLOG)
                    End If
                End If

            Next
        End Sub


        Public Sub CorrigeLancamentos2020_FF121_TerminadasEm111(UtilizadorLOG As String)
            If Not UtilService.VerificaExisteTabela("M_LancamentoPOC_2020") Then Exit Sub

            ' In LIKE, '_' matches any one character, but in REPLACE it is a literal underscore.
            ' Matched rows whose code lacks a real underscore after '121' therefore keep ContaPOC
            ' unchanged. Their ModifiedOn and ModifiedBy are still rewritten.
            Dim strSql As String = "UPDATE M_LancamentoPOC_2020 SET ContaPOC=REPLACE(ContaPOC,'111#121_','121#121_'), ModifiedOn=GETDATE(), ModifiedBy=@UtilizadorLOG " &
                                "WHERE ContaPOC like '0%111#121_%'"
            SQL.X(SubsonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("UtilizadorLOG", UtilizadorLOG))
        End Sub


        ''' <summary>
        ''' Runs at most once. The archive table's existence marks it as done, and rows are copied
        ''' there before the same filter deletes them from the entries table.
        ''' </summary>
        Public Sub RemoveLancamentos2020_ReqFundosInvalidos(UtilizadorLOG As String)
            If Not UtilService.VerificaExisteTabela("M_LancamentoPOC_2020") Then Exit Sub
            If UtilService.VerificaExisteTabela("tmpLancReqFInvalidos2020") Then Exit Sub

            ' SELECT INTO creates the archive table and would fail if it already existed, which
            ' the earlier check rules out.
            Dim strSql As String = "SELECT * INTO dbo.tmpLancReqFInvalidos2020 FROM M_LancamentoPOC_2020 " &
                                "WHERE CodigoTipoLancamento='REQMATE' " &
                                "AND FK_ReqFundosMaterial>0 " &
                                "AND LEFT(contapoc,6) IN ('02521#','02421#')"
            SQL.X(SubsonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)

            ' This filter must match the SELECT INTO filter exactly so that only archived rows are
            ' removed.
            strSql = "DELETE FROM M_LancamentoPOC_2020 WHERE CodigoTipoLancamento='REQMATE' " &
                  "AND FK_ReqFundosMaterial>0 " &
                  "AND LEFT(contapoc,6) IN ('02521#','02421#')"
            SQL.X(SubsonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)

            Dim Service As New UtilService()
            ' One log record is written per run, whether or not any rows matched.
            Service.SaveRegistoLOG(2020, "REMOVEU-LANC-REQF2020_INV", "Removeu lançamamento Req. fundos inválidos", Nothing, UtilizadorLOG)
        End Sub


        ''' <summary>
        ''' Looks at 2023 accounts in groups 22112, 22111 and 27111 that have 14-character codes and
        ''' a blank description. It fills each one with the name of the supplier whose NIF equals
        ''' the code's last nine characters. IdEscola and TemASE only steer which suppliers are
        ''' loaded.
        ''' </summary>
        Public Sub CorrigeDescricaoContasFornecedoresCompromissos2023(IdEscola As Int32, TemASE As Boolean, UtilizadorLOG As String)
            Dim strSql As String = "SELECT " & D_ContasPOC.Columns.PK_ContaPOC & "," & D_ContasPOC.Columns.CodigoConta & " "
            strSql &= "FROM " & DALContab.Tables.D_ContasPOC & " "
            strSql &= "WHERE " & D_ContasPOC.Columns.AnoCivil & "=2023 "
            strSql &= "AND LEFT(" & D_ContasPOC.Columns.CodigoConta & ",5) in('22112','22111','27111') "
            strSql &= "AND LEN(" & D_ContasPOC.Columns.CodigoConta & ")=14 "
            strSql &= "AND ISNULL(" & D_ContasPOC.Columns.Descricao & ",'')=''"

            Dim DtContas = SQL.Q(SubsonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
            ' Nothing is loaded from suppliers when no account needs a name.
            If DtContas.Rows.Count = 0 Then Exit Sub

            Dim FornService As New ContasService()

            Dim ListaFornec = FornService.GetFornecedoresParaDescricaoContas(IdEscola, TemASE)
            If ListaFornec.Count = 0 Then Exit Sub

            Dim ServiceUtil As New UtilService()
            '_ _ _ _ _ _ _ _ _ _ _ _ _ _ _ _ _ 
            Dim DictFornec As New Dictionary(Of String, String)


            ' Only suppliers with a nine-character NIF are kept. For a repeated NIF, the first
            ' name read wins.
            For Each _fornec In ListaFornec
                If String.IsNullOrEmpty(_fornec.NIF_Fornecedor) Then Continue For
                If _fornec.NIF_Fornecedor.Length <> 9 Then
                    Continue For
                End If

                If Not DictFornec.ContainsKey(_fornec.NIF_Fornecedor) Then
                    DictFornec.Add(_fornec.NIF_Fornecedor, _fornec.Nome_Fornecedor)
                End If
            Next

            '- - - - - - - - - - - - - - - - - - - - - - - - - - - - - - -
            For Each _drCta As DataRow In DtContas.Rows
                Dim PK_ContaPOC = _drCta.Try(D_ContasPOC.Columns.PK_ContaPOC, 0)
                Dim CodCta = _drCta.Try(D_ContasPOC.Columns.CodigoConta, "")
                ' Repeats the SQL length filter. With 14 characters, Right(CodCta, 9) drops the
                ' five-character group prefix, e.g. '22112' followed by nine NIF characters.
                If CodCta.Length <> 14 Then Continue For

                Dim CodFornec = Right(CodCta, 9)
                If DictFornec.ContainsKey(CodFornec) = False Then Continue For
                Dim vDescr = DictFornec(CodFornec)

                ' A supplier with an empty name leaves the account untouched. In VB, a Nothing
                ' name also compares equal to "".
                If vDescr = "" Then Continue For

                Dim sqlUpdate As String = "UPDATE " & DALContab.Tables.D_ContasPOC & " SET " & D_ContasPOC.Columns.Descricao & " = @Nome, "
                sqlUpdate &= D_ContasPOC.Columns.ModifiedOn & " = GETDATE(), " & D_ContasPOC.Columns.ModifiedBy & " = @UtilizadorLOG "
                sqlUpdate &= "WHERE " & D_ContasPOC.Columns.PK_ContaPOC & " = @Pk "

                ' Updates by primary key, one statement per account. Each change is logged
                ' separately under year 2023 with the account key and the new name.
                SQL.X(SubsonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlUpdate, SQL.Parameter("Nome", vDescr), SQL.Parameter("UtilizadorLOG", UtilizadorLOG), SQL.Parameter("Pk", PK_ContaPOC))
                Dim msg = "Alterou conta sem descrição do Pk: {0} para a descrição: {1}".FormatWith(PK_ContaPOC, vDescr)
                ServiceUtil.SaveRegistoLOG(2023, "CORRE. DESCR. CONTA SNC FORNC.", msg, Nothing, UtilizadorLOG)
            Next
        End Sub


    End Class
End Namespace
