' Builds and reads folha cofre (FC) data: payee rows for a bank transfer file, lists of FC keys
' tied to complementary encargos or to a folio, new SASE withdrawal and deposit FCs, and DTOs from
' M_FolhaCofreApagada rows. The read methods use SubSonic query builders or raw SQL text, and read
' columns through the Try extension with fallback values. Both save methods follow the same order.
' They pick a document number when none is given, save the FC, advance the stored document counter
' with the new FC key, and then link that FC to one SASE FC. A nonzero FK_FolhaCofreInicial marks
' a complementary FC and points to its initial FC.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports InovarDal
Imports IgefeLIB
Imports InovarServices
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports i9.Services
Imports TribunalContasModels

Namespace DAL
Partial Public Class FolhaCofreService

    ''' <summary>
    ''' Returns one DTO per FC in the encargos list, then one DTO per guia found for the
    ''' guias-de-pessoal list, in that order. Each encargos DTO names one payee with cleaned account
    ''' numbers and takes its amount from that FC's CaixaDebito. Each guia DTO takes its amount from
    ''' the owning FC's EscolaCredito. Util only turns null account strings into empty text before
    ''' cleaning.
    ''' </summary>
    Public Function GetRegistosFolhaCofreParaFicheiroTransf(LPksFolhaCofreEncargos As List(Of Integer), LPksFolhaCofreGuiasPessoal As List(Of Integer)) As List(Of DTOFornecedor)
        Dim Util As New UtilService
        Dim LRegistos As New List(Of DTOFornecedor)

        'Folhas Cofre Provenientes dos Encargos
        Dim i As Integer
        For i = 0 To LPksFolhaCofreEncargos.Count - 1
            Dim IDFolhaCofre As Integer = LPksFolhaCofreEncargos(i)
            ' The FC is loaded for two things: its initial FC, and the CaixaDebito amount placed
            ' in the DTO. That amount comes from this FC even when the rows read belong to other
            ' FCs of the same chain.
            Dim FolhaCofre As New M_FolhaCofre(IDFolhaCofre)

            'Se a FC for complementar, vamos buscar os registos da Incial
            Dim IDFinal As Integer = IDFolhaCofre
            ' Example: FC 12 with FK_FolhaCofreInicial 9 gives IDFinal 9, so the query below looks
            ' at the chain of FC 9 rather than at FC 12 alone.
            If FolhaCofre.FK_FolhaCofreInicial <> 0 Then IDFinal = FolhaCofre.FK_FolhaCofreInicial


            ' The left join keeps FCs that have no SASE movement link, so a row may carry no
            ' movement key. When Try yields 0 for it, the row takes the non-SASE branch below.
            Dim query As SubSonic.SqlQuery = DB.Select(M_FolhaCofre.Columns.PK_FolhaCofre, D_RegistoFolhaCofreMovimentoASE.FK_FolhaCofreMovimentoASEColumn.QualifiedName)
            query.From(M_FolhaCofre.Schema).LeftOuterJoin(D_RegistoFolhaCofreMovimentoASE.FK_FolhaCofreColumn, M_FolhaCofre.PK_FolhaCofreColumn)
            ' Matches FCs whose FK_FolhaCofreInicial equals IDFinal. An FC that no other FC points
            ' to holds its own encargos, so it is then matched by its own PK.
            If New M_FolhaCofre(M_FolhaCofre.Columns.FK_FolhaCofreInicial, IDFinal).IsNew Then
                query.Where(M_FolhaCofre.Columns.PK_FolhaCofre).IsEqualTo(IDFinal)
            Else
                query.Where(M_FolhaCofre.Columns.FK_FolhaCofreInicial).IsEqualTo(IDFinal)
            End If
            ' Ordering by NumeroDocumento decides which rows are read first, and so which payee is
            ' kept when the loop exits early.
            query.OrderAsc(M_FolhaCofre.Columns.NumeroDocumento)
            Dim dataset As DataSet = query.ExecuteDataSet()

            ' These payee fields are declared per FC, so each FC starts blank. Only NIB is cleared
            ' per row, so a row that sets none of the others keeps the previous row's values.
            Dim LUtentes As New List(Of String)
            Dim IDFornecedor As Integer = 0
            Dim NomeFornecedor As String = ""
            Dim NIBFornecedor As String = ""
            Dim IBANFornecedor As String = ""
            Dim BICFornecedor As String = ""
            Dim NFactura As String = ""
            Dim NIFFornecedor As String = ""
            Dim NumeroFornecedorSASE As Integer = 0


            For Each line As DataRow In dataset.Tables(0).Rows
                'Nota importante:
                'A FolhaCofre será associada a um Fornecedor. Para isso não contam apenas os Encargos com NumeroFornecedor.
                'Podem existir FCs que tenham apenas Receitas Escolas Credito, sem Encargos.
                '- É o caso das FC Mensais pois contém apenas a Receita AAAS associada à FC dos Pensões.
                'Para estas FC, o sistema vai buscar o primeiro encargo que encontrar para ver se existe um NumeroFornecedor válido.
                'Exceptuando os casos acima descritos, um FC apenas deverá conter Registos Encargos associados a um único Fornecedor, 
                'e no caso de existirem vários registos de Encargos com NumeroFornecedor diferente, o sistema deve avisar. Nestas circunstâncias -> ??

                NIBFornecedor = ""
                ' Despite its name, this holds the row's FC primary key; the non-SASE branch looks
                ' up the encargo by it.
                Dim IDFolhaCofreMovimentoASE As Integer = line.Try("PK_folhaCofre", 0)
                Dim IDFolhaCofreMovimento As Integer = line.Try("FK_FolhaCofreMovimentoASE", 0)
                ' A nonzero movement key means the row is linked to a SASE movement. The payee
                ' then comes from that movement's SASE encargo and its DALIDENT supplier;
                ' otherwise the contabilidade encargo and F_Fornecedor are used.
                If IDFolhaCofreMovimento <> 0 Then
                    Dim RegEncargo As New DALSASE.Encargo(DALSASE.Encargo.Columns.Fk_FolhaCofreMovimento, IDFolhaCofreMovimento)
                    Dim Fornecedor As New DALIDENT.Fornecedor(RegEncargo.Fk_Fornecedor)
                    IDFornecedor = Fornecedor.Pk_Fornecedor
                    NomeFornecedor = Fornecedor.Nome
                    NIBFornecedor = Fornecedor.Nib
                    ' Strips dots, hyphens, commas and spaces; for example "0001.2345-67 89"
                    ' becomes "000123456789".
                    NIBFornecedor = Replace(Replace(Replace(Replace(Util.TryGetValue(Of String)(NIBFornecedor, ""), ".", ""), "-", ""), ",", ""), " ", "")
                    IBANFornecedor = Fornecedor.Iban
                    IBANFornecedor = Replace(Replace(Replace(Replace(Util.TryGetValue(Of String)(IBANFornecedor, ""), ".", ""), "-", ""), ",", ""), " ", "")
                    BICFornecedor = Fornecedor.Swift_Bic
                    NFactura = RegEncargo.NumeroFatura
                    NIFFornecedor = Fornecedor.Nif
                Else

                    ' Loads a single encargo whose FK_FolhaCofre is this row's FC. This matches
                    ' the note above about taking one encargo to find a valid supplier.
                    Dim Encargo As New DALContab.M_Encargo(M_Encargo.Columns.FK_FolhaCofre, IDFolhaCofreMovimentoASE)

                    Dim Fornecedor As New F_Fornecedor(Encargo.FK_Fornecedor)
                    ' NumeroFornecedorSASE is only overwritten when the supplier has a value, so
                    ' otherwise it keeps the value from an earlier row of the same FC, or 0.
                    If Fornecedor.Fk_FornecedorSASEHasValue Then
                        NumeroFornecedorSASE = Fornecedor.Fk_FornecedorSASE
                    End If
                    IDFornecedor = Fornecedor.PK_Fornecedor
                    NFactura = Encargo.NumeroFatura

                    Dim Reiniciar As Boolean = False
                    ' A CodigoInterno of 0 or more takes the supplier's own name and bank data. A
                    ' negative code skips them and marks the row for the student or staff lookup
                    ' below.
                    Select Case Fornecedor.CodigoInterno
                        Case Is >= 0

                            NomeFornecedor = Fornecedor.Nome
                            NIBFornecedor = Fornecedor.NIB
                            IBANFornecedor = Fornecedor.IBAN
                            IBANFornecedor = Replace(Replace(Replace(Replace(Util.TryGetValue(Of String)(IBANFornecedor, ""), ".", ""), "-", ""), ",", ""), " ", "")
                            BICFornecedor = Fornecedor.BICSWIFT

                            'Pode acontecer que o Nome do Fornecedor seja o do Escola, quando isso acontece o PK é atribuido como 0 e não deverá ser usado
                            If IDFornecedor = 0 Then
                                Reiniciar = True
                            End If
                            NIFFornecedor = Fornecedor.NIF
                        Case Is < 0
                            Reiniciar = True
                    End Select

                    ' When Reiniciar is set, the encargo's student takes precedence over its staff
                    ' member. If the encargo has neither, name, NIB, IBAN, BIC and NIF keep what
                    ' they held. IDFornecedor stays the supplier key in every case.
                    If Reiniciar Then 'Caso FC Mensal, entra sempre nesta condição
                        If Encargo.FK_AlunoHasValue AndAlso Encargo.FK_Aluno <> 0 Then
                            Dim Aluno As New DALIDENT.IdentAluno(Encargo.FK_Aluno)
                            NomeFornecedor = Aluno.Nome
                            NIBFornecedor = Aluno.Nib
                            IBANFornecedor = Replace(Replace(Replace(Replace(Util.TryGetValue(Of String)(Aluno.Iban, ""), ".", ""), "-", ""), ",", ""), " ", "")
                            BICFornecedor = Aluno.Swift_Bic
                            NIFFornecedor = Aluno.NFiscal
                        ElseIf Encargo.FK_PessoalHasValue AndAlso Encargo.FK_Pessoal <> 0 Then
                            Dim Pessoal As New DALPESSOAL.Pessoal(Encargo.FK_Pessoal)
                            NomeFornecedor = Pessoal.Nome
                            NIBFornecedor = Pessoal.Nib
                            IBANFornecedor = Replace(Replace(Replace(Replace(Util.TryGetValue(Of String)(Pessoal.Iban, ""), ".", ""), "-", ""), ",", ""), " ", "")
                            BICFornecedor = Pessoal.Swift_Bic
                            NIFFornecedor = Pessoal.Cf
                        End If
                    End If
                End If

                ' Cleans the NIB for every branch, because the student, staff and F_Fornecedor
                ' NIBs were stored uncleaned above; cleaning an already clean NIB changes nothing.
                NIBFornecedor = Replace(Replace(Replace(Replace(Util.TryGetValue(Of String)(NIBFornecedor, ""), ".", ""), "-", ""), ",", ""), " ", "")

                ' The payee key joins name and IBAN, falling back to NIB when IBAN is blank. For
                ' example, name "ABC" with IBAN "PT50X" gives "ABC#PT50X", and with no IBAN but
                ' NIB "123" gives "ABC#123". The same name with different accounts counts as two
                ' payees.
                Dim keyReport = NomeFornecedor & "#"
                If Not Trim(IBANFornecedor) = "" Then
                    keyReport = keyReport + IBANFornecedor
                Else
                    keyReport = keyReport + NIBFornecedor
                End If


                ' Duplicate keys are ignored, so many rows for the same payee leave a single
                ' entry.
                If Not LUtentes.Contains(keyReport) Then
                    LUtentes.Add(keyReport)
                End If

                ' Stops at the second distinct payee key, so later rows are never read. The fields
                ' left over come from the row that added that key; the block below resets the ID,
                ' name, NIB, NIF, IBAN and BIC, so only the invoice number still belongs to that
                ' second payee.
                If LUtentes.Count > 1 Then
                    ' Get out
                    Exit For
                End If

            Next

            ' More than one payee: the DTO gets ID 0, the label "Vários Fornecedores" and a blank
            ' NIB, IBAN, BIC and NIF, so no single account is used for the transfer.
            If LUtentes.Count > 1 Then
                IDFornecedor = 0
                NomeFornecedor = "Vários Fornecedores"
                NIBFornecedor = ""
                IBANFornecedor = ""
                BICFornecedor = ""
                NIFFornecedor = ""
            End If

            ' A DTO is added even when the query returned no rows; it then has ID 0, blank name,
            ' account and invoice, and the FC's CaixaDebito. Only ID, name, NIF, invoice, NIB,
            ' amount, IBAN, BIC and SASE supplier number vary; the other positional arguments are
            ' fixed blanks or zeros.
            LRegistos.Add(New DTOFornecedor(IDFornecedor, "", True, NomeFornecedor, NIFFornecedor, NFactura,
                                            "", 0, "", "", "", NIBFornecedor,
                                            "", "", "", "", "", "",
                                            FolhaCofre.CaixaDebito, 0, "", IBANFornecedor, BICFornecedor, NumeroFornecedorSASE))

        Next


        'Folhas Cofre Provenientes das Guias de Pessoal
        For Each IDFolhaCofre As Integer In LPksFolhaCofreGuiasPessoal

            ' The list of FCs to read guias from starts with the given FC itself.
            Dim LPKsFolhaCofreCorrelacao As List(Of Integer) = {IDFolhaCofre}.ToList

            'Vamos incluir possíveis FC Complementares caso existam
            Dim FCFinal As New M_FolhaCofre(M_FolhaCofre.Columns.FK_FolhaCofreInicial, IDFolhaCofre)
            ' Adds the complementary FC whose FK_FolhaCofreInicial is this FC, when one exists.
            ' The constructor loads a single record, so at most one complementary FC is added.
            If Not FCFinal.IsNew Then
                LPKsFolhaCofreCorrelacao.Add(FCFinal.PK_FolhaCofre)
            End If

            ' Reads each guia linked to these FCs with a nonzero GuiaPessoal flag, together with
            ' the owning FC's EscolaCredito as its amount.
            Dim query As SubSonic.SqlQuery = DB.Select(M_FolhaCofreGuia.FK_GuiaColumn.QualifiedName, M_FolhaCofre.EscolaCreditoColumn.QualifiedName)
            query.From(M_FolhaCofreGuia.Schema).InnerJoin(M_FolhaCofre.PK_FolhaCofreColumn, M_FolhaCofreGuia.FK_FolhaCofreColumn)
            query.Where(M_FolhaCofreGuia.Columns.FK_FolhaCofre).In(LPKsFolhaCofreCorrelacao).And(M_FolhaCofreGuia.Columns.GuiaPessoal).IsNotEqualTo(0)
            Dim dataset As DataSet = query.ExecuteDataSet()

            Dim LUtentes As New List(Of String)
            Dim NumeroFornecedor As Integer = 0
            Dim NomeFornecedor As String = ""
            Dim NIBFornecedor As String = ""
            Dim BICFornecedor As String = ""
            Dim NFactura As String = ""
            Dim IBANFornecedor As String = ""
            Dim NIFFornecedor As String = ""

            For Each line As DataRow In dataset.Tables(0).Rows

                'Nota importante:
                'A FolhaCofre será associada a um Fornecedor. Para isso não contam apenas os Encargos com NumeroFornecedor.
                'Podem existir FCs que tenham apenas Receitas Escolas Credito, sem Encargos.
                '- É o caso das FC Mensais pois contém apenas a Receita AAAS associada à FC dos Pensões.
                'Para estas FC, o sistema vai buscar o primeiro encargo que encontrar para ver se existe um NumeroFornecedor válido.
                'Exceptuando os casos acima descritos, um FC apenas deverá conter Registos Encargos associados a um único Fornecedor, 
                'e no caso de existirem vários registos de Encargos com NumeroFornecedor diferente, o sistema deve avisar. Nestas circunstâncias

                Dim IDGuia As Integer = line.Try("FK_Guia", 0)

                ' The guia's description, number, NC, account and BIC come from the staff
                ' database, looked up by guia key through a bound parameter.
                Dim sql As String = "SELECT GuiasVencimentos.Descricao, GuiasVencimentos.NumeroGuia, Descontos.NC, Descontos.NConta, descontos.bic_swift "
                sql += "FROM GuiasVencimentos INNER JOIN "
                sql += "Descontos ON GuiasVencimentos.FK_Desconto = Descontos.PK_Desconto "
                sql += "WHERE (GuiasVencimentos.PK_GuiaVencimento = @IDGuia) "
                Dim GuiazeradaLinha As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, sql, MilaLia.Core.SQL.Parameter("IDGuia", IDGuia))
                ' A guia key with no match in the staff database is skipped and yields no DTO.
                If GuiazeradaLinha.Rows.Count = 0 Then
                    Continue For
                Else
                    NFactura = GuiazeradaLinha.Rows(0).Try("NumeroGuia", "0")
                    ' NConta is cleaned like the IBANs above and sent as the IBAN. NIBFornecedor
                    ' is never set in this loop and stays blank.
                    IBANFornecedor = Replace(Replace(Replace(Replace(GuiazeradaLinha.Rows(0).Try("NConta", ""), ".", ""), "-", ""), ",", ""), " ", "")
                    BICFornecedor = GuiazeradaLinha.Rows(0).Try("bic_swift", "")
                    NIFFornecedor = GuiazeradaLinha.Rows(0).Try("NC", "")

                    NomeFornecedor = GuiazeradaLinha.Rows(0).Try("Descricao", "")
                    ' Unlike the encargos part, this adds one DTO per guia row rather than one per
                    ' FC, with supplier ID and SASE number both 0.
                    LRegistos.Add(New DTOFornecedor(NumeroFornecedor, "", True, NomeFornecedor, NIFFornecedor, NFactura, "", 0, "",
                                                    "", "", NIBFornecedor, "", "", "", "", "", "", line.Try("EscolaCredito", 0R), 0,
                                                    "", IBANFornecedor, BICFornecedor, 0))
                End If
            Next

        Next


        Return LRegistos
    End Function

    ''' <summary>
    ''' Returns the distinct FC keys used by the complementary encargos that BalanceteService lists
    ''' for the school and year. This only happens for dates from 1 to 7 January in 2015 or later;
    ''' any other date returns an empty list. For example, 5 January 2016 queries year 2016, while 8
    ''' January 2016 returns empty.
    ''' </summary>
    Public Function GetListaPKFolhaCofre_FolhaCofreComplementar(IdEscola As Integer, Dia As Date) As List(Of Integer)
        Dim LPKFolhaCofre As New List(Of Integer)
        If Dia.Year >= 2015 AndAlso Dia.Month = 1 AndAlso ({1, 2, 3, 4, 5, 6, 7}.Contains(Dia.Day)) Then

            Dim Service As New BalanceteService

            ' Encargos with FK_FolhaCofre 0 or less are excluded, so only positive FC keys are
            ' returned.
            Dim dt As DataSet = DB.Select(M_Encargo.Columns.FK_FolhaCofre).From(M_Encargo.Schema).
            Where(M_Encargo.Columns.FK_FolhaCofre).IsGreaterThan(0).
            And(M_Encargo.Columns.PK_Encargo).In(Service.GetListaPKEncargosFolhaCofreComplementar(IdEscola, Dia.Year)).ExecuteDataSet

            LPKFolhaCofre = DataTables.Distinct(dt.Tables(0), "FK_FolhaCofre").ToList

        End If
        Return LPKFolhaCofre
    End Function

    ''' <summary>
    ''' Creates a withdrawal FC in column D8, with the amount as CaixaDebito, and links it to one
    ''' SASE FC. Returns the document number used: the one passed in or, when 0, the next one for
    ''' the year of Dia.
    ''' </summary>
    Public Function SaveFolhaCofreLevantamentoSASE(IDEscola As Integer, AnoEconomico As Integer, Dia As Date,
                                                   IDTipoMovimento As Integer, NumeroDocumento As Integer, NumeroCheque As String, CaixaDebito As Double,
                                                   FK_FolhaCofreSASE As Integer, LogUtilizadorIP As String, DescricaoExtra As String) As Integer
        Dim service As New SaseService

        Dim NumeroDocumentoRetorno As Integer = NumeroDocumento
        Dim ColunaCaixaRegisto As String = "D8"
        Dim DescricaoRegisto As String = ""

        ' Type 20 is the cheque withdrawal and adds the cheque number; cheque "123" with extra
        ' text "Jan" gives "Levantamento Cheque Nº123 Jan".
        If IDTipoMovimento = 20 Then 'Levanamento Cheque ASE
            DescricaoRegisto = "Levantamento Cheque Nº" & NumeroCheque
        Else  'Levanamento ASE
            DescricaoRegisto = "Levantamento"
        End If

        If Not Trim(DescricaoExtra) = "" Then DescricaoRegisto = DescricaoRegisto & " " & DescricaoExtra

        'Vamos ver o último numero de registo e incremento
        If NumeroDocumentoRetorno = 0 Then
            NumeroDocumentoRetorno = GetUltimoNumeroFolhaCofre(Dia.Year, Dia, True) + 1
        End If

        ' The FC is saved first because the counter update and the SASE link both need its new
        ' key. NumeroCheque goes in the slot where the deposit method passes its movement number.
        Dim FK_FolhaCofreNovo As Integer = SaveRegistoFolhaCofre(IDEscola, AnoEconomico, IDTipoMovimento, Dia, NumeroDocumentoRetorno,
                                                                 DescricaoRegisto, ColunaCaixaRegisto, 0, 0,
                                                                 CaixaDebito, 0, 0, NumeroCheque, LogUtilizadorIP, Nothing)

        'Atualizar o valor de UltimoRegistoFolhaCofre no nivel Utilitários
        IncreaseNumeroDocumentoFolhaCofre(IDEscola, AnoEconomico, NumeroDocumentoRetorno, FK_FolhaCofreNovo)
        ' Links the new FC to the single SASE FC that was given.
        service.SaveRegistosFolhaCofreASE(FK_FolhaCofreNovo, New List(Of Integer)({FK_FolhaCofreSASE}), LogUtilizadorIP)

        Return NumeroDocumentoRetorno
    End Function

    ''' <summary>
    ''' Mirrors the withdrawal method for deposits and transfers: it uses column C8, the amount as
    ''' CaixaCredito, and NumMovimento where the withdrawal passes the cheque number. Returns the
    ''' document number used.
    ''' </summary>
    Public Function SaveFolhaCofreDepositoSASE(IDEscola As Integer, AnoEconomico As Integer, Dia As Date,
                                               IDTipoMovimento As Integer, NumeroDocumento As Integer, CaixaCredito As Double,
                                               FK_FolhaCofreSASE As Integer, NumMovimento As String, LogUtilizadorIP As String, DescricaoExtra As String) As Integer
        Dim service As New SaseService

        Dim NumeroDocumentoRetorno As Integer = NumeroDocumento
        Dim ColunaCaixaRegisto As String = "C8"
        Dim DescricaoRegisto As String = ""

        ' Type 6 gives the bank deposit description and any other type the bank transfer one;
        ' DescricaoExtra is appended after a space when not blank.
        If IDTipoMovimento = 6 Then 'Deposito Bancario ASE
            DescricaoRegisto = "Depósito Bancário"
        Else 'Transferência Bancária ASE
            DescricaoRegisto = "Transferência Bancária"
        End If

        If Not Trim(DescricaoExtra) = "" Then DescricaoRegisto = DescricaoRegisto & " " & DescricaoExtra

        'Vamos ver o último numero de registo e incremento
        If NumeroDocumentoRetorno = 0 Then
            ' Same numbering as the withdrawal: when 0 is passed, one above the last number for
            ' the year of Dia.
            NumeroDocumentoRetorno = GetUltimoNumeroFolhaCofre(Dia.Year, Dia, True) + 1
        End If

        Dim FK_FolhaCofreNovo As Integer = SaveRegistoFolhaCofre(IDEscola, AnoEconomico, IDTipoMovimento, Dia, NumeroDocumentoRetorno,
                                                                 DescricaoRegisto, ColunaCaixaRegisto, 0, 0,
                                                                 0, CaixaCredito, 0, NumMovimento,
                                                                 LogUtilizadorIP, Nothing)

        ' Runs only after the save, since it records the new FC key with the document number; the
        ' SASE link follows for the same reason.
        IncreaseNumeroDocumentoFolhaCofre(IDEscola, AnoEconomico, NumeroDocumentoRetorno, FK_FolhaCofreNovo)
        service.SaveRegistosFolhaCofreASE(FK_FolhaCofreNovo, New List(Of Integer)({FK_FolhaCofreSASE}), LogUtilizadorIP)

        Return NumeroDocumentoRetorno
    End Function

    ''' <summary>
    ''' Builds DTOs from M_FolhaCofreApagada rows for the given FC keys plus FCs linked to the given
    ''' SASE movement keys. The passed LPKsFolhaCofre list is extended in place, so the caller sees
    ''' the added keys. It may end up with duplicates, which the IN filter tolerates.
    ''' </summary>
    Public Function GetDadosFolhaCofreApagada(LPKsFolhaCofre As List(Of Integer), LPKsFolhaCofreSase As List(Of Integer)) As List(Of DTOFolhaCofreApagada)

        Dim LRegistosFolhaCofreApagada As New List(Of DTOFolhaCofreApagada)

        ' SASE keys are resolved two ways: FCs registered against those movements in
        ' D_RegistoFolhaCofreMovimentoASE, and M_FolhaCofreApagada rows that record the movement.
        If LPKsFolhaCofreSase.Count <> 0 Then
            Dim SqlGET As String = DB.Select(D_RegistoFolhaCofreMovimentoASE.Columns.FK_FolhaCofre).From(D_RegistoFolhaCofreMovimentoASE.Schema).BuildSqlStatement
            ' The WHERE clause is appended to the SELECT text built by SubSonic, with the key list
            ' formatted by UtilService.BuildIN.
            SqlGET += "WHERE (" & D_RegistoFolhaCofreMovimentoASE.Columns.FK_FolhaCofreMovimentoASE & " IN " & UtilService.BuildIN(LPKsFolhaCofreSase, "") & ") "
            Dim DataGet = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlGET, SQL.EmptyParam)
            If DataGet.Rows.Count > 0 Then
                LPKsFolhaCofre.AddRange(DataTables.Distinct(DataGet, "FK_FolhaCofre").ToList)
            End If

            SqlGET = DB.Select(M_FolhaCofreApagada.Columns.FK_FolhaCofre).From(M_FolhaCofreApagada.Schema).BuildSqlStatement
            SqlGET += "WHERE (" & M_FolhaCofreApagada.Columns.FK_FolhaCofreMovimentoASE & " IN " & UtilService.BuildIN(LPKsFolhaCofreSase, "") & ") "
            DataGet = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlGET, SQL.EmptyParam)
            If DataGet.Rows.Count > 0 Then
                LPKsFolhaCofre.AddRange(DataTables.Distinct(DataGet, "FK_FolhaCofre").ToList)
            End If
        End If

        ' With no FC keys at all, the method returns an empty list before running the final query.
        If LPKsFolhaCofre.Count = 0 Then Return LRegistosFolhaCofreApagada

        ' Selects every column, because the DTO and its optional parts read many columns by name.
        Dim SqlGet2 As String = DB.Select().From(M_FolhaCofreApagada.Schema).BuildSqlStatement
        SqlGet2 += "WHERE (" & M_FolhaCofreApagada.Columns.FK_FolhaCofre & " IN " & UtilService.BuildIN(LPKsFolhaCofre, "") & ") "
        Dim DataGet2 = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlGet2, SQL.EmptyParam)

        For Each LineFCA As DataRow In DataGet2.Rows

            Dim DataLevantamento As String = ""
            ' A null DataLevantamento gives an empty string; any other value is formatted through
            ' To_ddmmyyyy_ZeroPadded.
            If Not LineFCA("DataLevantamento") Is System.DBNull.Value Then
                DataLevantamento = LineFCA.Try("DataLevantamento", New Date(1900, 1, 1)).To_ddmmyyyy_ZeroPadded
            End If

            ' Each optional part (encargo, material request, staff request, uncollected revenue)
            ' is built only when its key column is nonzero and is Nothing otherwise, so a row may
            ' carry any mix of them.
            Dim RegEncargo As DTOFolhaCofreApagada.FCA_Encargo = Nothing
            Dim FkEncargo = LineFCA.Try("FK_Encargo", 0)
            If FkEncargo <> 0 Then
                Dim DataAutorizacao As String = ""
                ' Same null guard as DataLevantamento: a null authorisation date becomes an empty
                ' string.
                If Not LineFCA("DataAutorizacaoPagamento") Is System.DBNull.Value Then
                    DataAutorizacao = LineFCA.Try("DataAutorizacaoPagamento", New Date(1900, 1, 1)).To_ddmmyyyy_ZeroPadded
                End If
                RegEncargo = New DTOFolhaCofreApagada.FCA_Encargo(LineFCA.Try("FK_RelNec", 0), LineFCA.Try("NumeroRelNec", 0), FkEncargo,
                                                      LineFCA.Try("NumeroCompromisso", 0), LineFCA.Try("NumeroRDF", 0), DataAutorizacao, LineFCA.Try("NumeroAutorizacaoPag", 0))
            End If

            Dim RegEncargoMaterial As DTOFolhaCofreApagada.FCA_ReqMaterial = Nothing
            Dim FkEncargoMaterial = LineFCA.Try("FK_RequisicaoMaterial", 0)
            If FkEncargoMaterial <> 0 Then
                RegEncargoMaterial = New DTOFolhaCofreApagada.FCA_ReqMaterial(FkEncargoMaterial, LineFCA.Try("NumeroRequisicaoMaterial", 0),
                                                                          LineFCA.Try("ValorRequisicaoMaterial", 0R),
                                                                          LineFCA.Try("DataRequisicaoMaterial", New Date(1900, 1, 1)).To_ddmmyyyy_ZeroPadded)
            End If

            Dim RegEncargoPessoal As DTOFolhaCofreApagada.FCA_ReqPessoal = Nothing
            Dim FkEncargoPessoal = LineFCA.Try("FK_RequisicaoPessoal", 0)
            If FkEncargoPessoal <> 0 Then
                RegEncargoPessoal = New DTOFolhaCofreApagada.FCA_ReqPessoal(FkEncargoPessoal, LineFCA.Try("NumeroRequisicaoPessoal", 0),
                                                                          LineFCA.Try("ValorRequisicaoPessoal", 0R),
                                                                          LineFCA.Try("DataRequisicaoPessoal", New Date(1900, 1, 1)).To_ddmmyyyy_ZeroPadded)
            End If

            Dim RegReceitaNC As DTOFolhaCofreApagada.FCA_ReceitasNC = Nothing
            Dim FkReceitaNaoCobrada = LineFCA.Try("FK_ReceitaNaoCobrada", 0)
            If FkReceitaNaoCobrada <> 0 Then
                RegReceitaNC = New DTOFolhaCofreApagada.FCA_ReceitasNC(FkReceitaNaoCobrada, LineFCA.Try("FK_TipoMovimentoFolhaCofreASE", 0),
                                                                          LineFCA.Try("NumeroReceitaNaoCobrada", 0),
                                                                          LineFCA.Try("DataReceitaNaoCobrada", New Date(1900, 1, 1)).To_ddmmyyyy_ZeroPadded,
                                                                          LineFCA.Try("NIFReceitaNaoCobrada", ""), LineFCA.Try("FFReceitaNaoCobrada", "0"),
                                                                          LineFCA.Try("ClassificacaoReceitaNaoCobrada", ""))
            End If

            ' Data keeps only its date part; FK_FolhaCofreMovimentoASE is passed last so the DTO
            ' keeps the SASE link of the row.
            LRegistosFolhaCofreApagada.Add(New DTOFolhaCofreApagada(LineFCA.Try("FK_FolhaCofre", 0),
                                                      LineFCA.Try("FK_TipoMovimentoFolhaCofre", 0),
                                                      LineFCA.Try("Data", New Date(1900, 1, 1)).Date,
                                                      LineFCA.Try("Descricao", ""),
                                                      LineFCA.Try("NumeroDocumento", 0),
                                                      LineFCA.Try("ColunaCaixa", ""),
                                                      LineFCA.Try("EscolaDebito", 0R),
                                                      LineFCA.Try("EscolaCredito", 0R),
                                                      LineFCA.Try("CaixaDebito", 0R),
                                                      LineFCA.Try("CaixaCredito", 0R),
                                                      LineFCA.Try("FK_FolhaCofreInicial", 0),
                                                      DataLevantamento,
                                                      LineFCA.Try("NumeroMovimentoBancario", ""),
                                                      LineFCA.Try("NumeroFolhaVencimentos", 0),
                                                      LineFCA.Try("FK_Guia", 0),
                                                      RegEncargo, RegEncargoMaterial, RegEncargoPessoal, RegReceitaNC, LineFCA.Try("FK_FolhaCofreMovimentoASE", 0)))
        Next

        Return LRegistosFolhaCofreApagada
    End Function

    ''' <summary>
    ''' Returns the FC keys for one folio's encargos, plus the initial FCs of any complementary ones
    ''' among them. The list always begins with -1, so it is never empty; a folio with no encargos
    ''' returns just {-1}.
    ''' </summary>
    Public Function GetFolhaCofreDoFolio(IDFolio As Integer) As List(Of Integer)
        Dim LPksFolhaCofre As List(Of Integer) = {-1}.ToList
        Dim dataset As DataSet = DB.Select(M_FolhaCofre.Columns.PK_FolhaCofre, M_FolhaCofre.Columns.FK_FolhaCofreInicial).From(M_Encargo.Schema).InnerJoin(M_FolhaCofre.PK_FolhaCofreColumn, M_Encargo.FK_FolhaCofreColumn).
            Where(M_Encargo.Columns.FK_Folio).IsEqualTo(IDFolio).ExecuteDataSet
        ' Distinct works within each group only. Encargos on FC 10 (initial 7) and on FC 7 give
        ' -1, 10, and 7 twice.
        LPksFolhaCofre.AddRange(DataTables.Distinct(dataset.Tables(0), "PK_FolhaCofre").ToList)
        ' The second group is added only when at least one row has a positive
        ' FK_FolhaCofreInicial.
        If dataset.Tables(0).Select("FK_FolhaCofreInicial > 0").Count > 0 Then
            LPksFolhaCofre.AddRange(DataTables.Distinct(dataset.Tables(0).Select("FK_FolhaCofreInicial > 0"), "FK_FolhaCofreInicial").ToList)
        End If
        Return LPksFolhaCofre
    End Function

End Class
End Namespace
