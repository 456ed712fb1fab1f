' Builds the DataTables behind three printed maps: the C012 reconciliation, the C013 supplier list
' and the C014 list of open commitments. Each function creates tables with fixed columns and
' fetches DTO lists from service classes. It then filters those lists in loops that jump to a
' label at the end of the loop body to skip an item, and returns the tables. The functions share
' no state and can be called in any order.
Imports MilaLia.Core.SQL
Imports MilaLia.Core.Extensions.Data

Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
Partial Public Class ImpressoesService


#Region "Impressos"


    ''' <summary>
    ''' Returns three tables in a fixed order: deposits at index 0, manual differences at 1 and
    ''' folha-cofre movements at 2. Callers read them by position. An empty ContaPOC includes every
    ''' account.
    ''' </summary>
    Public Function ImprimirMapaC012(IDEscola As Integer, Ano As Integer, Mes As Integer, ContaPOC As String) As List(Of DataTable)

        Dim sRecBanc As New RecBancService

        Dim DtsC012 As New List(Of DataTable)

        'CODIGO DO C012 ESTA NESTA PAGINA
        Dim dt As DataTable = New DataTable
        ' Rows.Add fills columns by position, so this column order must match the values passed in
        ' the loop below.
        dt.Columns.Add("NumConta", GetType(String))
        dt.Columns.Add("Valor", GetType(Double))
        dt.AcceptChanges()

        Dim dtDifsManuais As DataTable = New DataTable
        dtDifsManuais.Columns.Add("Descricao", GetType(String))
        dtDifsManuais.Columns.Add("Valor", GetType(Double))
        dtDifsManuais.AcceptChanges()

        'CONCILIACAO FOLHA - COFRE
        Dim dtCompFolha As DataTable = New DataTable
        dtCompFolha.Columns.Add("Data", GetType(String))
        dtCompFolha.Columns.Add("Descricao", GetType(String))
        dtCompFolha.Columns.Add("Debito", GetType(Double))
        dtCompFolha.Columns.Add("Credito", GetType(Double))
        dtCompFolha.AcceptChanges()

        ' The reconciliation key is used only to fetch deposits. The differences and movements
        ' below are fetched by month, year and school instead.
        Dim PKRecBanc As Integer = sRecBanc.GetPKReconciliacaoBancaria(IDEscola, Ano, Mes)

        '------------------------------------------------------------
        ' DEPOSITOS POR IDENTIFICAR
        '------------------------------------------------------------
        Dim LDtoDeps As List(Of DTODeposito) = sRecBanc.GetListaDepositos(PKRecBanc, Ano, Mes)
        For Each dto As DTODeposito In LDtoDeps
            'SE ESTA VEZ PEDE SO PARA UMA CONTA
            If Not ContaPOC = "" Then
                'SE NAO BATER A CONTA...SALTA!
                If Not dto._ContaPOC = ContaPOC Then
                    GoTo seguinte1
                End If
            End If
            dt.Rows.Add(dto.Deposito, dto.Valor)
seguinte1:
        Next
        dt.AcceptChanges()

        '------------------------------------------------------------
        ' DIFERENCAS ARQUIVO - CONTAS BANCO
        '------------------------------------------------------------
        Dim LDtoDifs As List(Of DTODiferenca) = sRecBanc.GetListaDiferencas(Mes, Ano, IDEscola, False)
        For Each dDifs As DTODiferenca In LDtoDifs
            'SE ESTA VEZ PEDE SO PARA UMA CONTA
            If Not ContaPOC = "" Then
                'SE NAO BATER A CONTA...SALTA!
                If Not dDifs._ContaPOC = ContaPOC Then
                    GoTo seguinte2
                End If
            End If

            Dim ValdifCalc As Double = dDifs.Valor
            ' Differences of type "-" are stored as negative amounts. For example, Valor 50 with
            ' Tipo "-" becomes -50, and any other Tipo keeps 50.
            If dDifs.Tipo = "-" Then ValdifCalc = -1 * ValdifCalc
            ' The description joins the difference date and its text, separated by three spaces.
            dtDifsManuais.Rows.Add(dDifs.DataDiferenca & "   " & dDifs.Diferenca, ValdifCalc)
seguinte2:
        Next
        dtDifsManuais.AcceptChanges()

        '------------------------------------------------------
        ' CONCILIACAO FOLHA COFRE
        '------------------------------------------------------
        Dim LstDtoMovFolha As List(Of DTOMovRecBank) = sRecBanc.GetListaMovimentosFolhaCofre(Mes, Ano, IDEscola, False)
        For Each dto As DTOMovRecBank In LstDtoMovFolha
            'SE ESTA VEZ PEDE SO PARA UMA CONTA
            If Not ContaPOC = "" Then
                'SE NAO BATER A CONTA...SALTA!
                If Not dto._ContaPOC = ContaPOC Then
                    GoTo seguinte3
                End If
            End If
            dtCompFolha.Rows.Add(dto.Data, dto.Descricao, dto.Debito, dto.Credito)
seguinte3:
        Next
        dtCompFolha.AcceptChanges()

        ' The order of these Add calls sets the indexes that callers of the returned list depend
        ' on.
        DtsC012.Add(dt)
        DtsC012.Add(dtDifsManuais)
        DtsC012.Add(dtCompFolha)

        Return DtsC012
    End Function

    ''' <summary>
    ''' Builds one row per supplier in the given list and skips suppliers whose Codigo_Interno is
    ''' negative. Morada2 is always blank, and the Tipo column receives the NISS value.
    ''' </summary>
    Public Function ImprimirMapaC013(LDtoFornecedor As List(Of DTOFornecedor)) As DataTable

        Dim SForn As New FornecedorService

        Dim dtC013 As New DataTable
        dtC013.Columns.Add("Nome", GetType(String))
        dtC013.Columns.Add("Morada", GetType(String))
        dtC013.Columns.Add("Morada2", GetType(String))
        dtC013.Columns.Add("Codigo3", GetType(String))
        dtC013.Columns.Add("Codigo4", GetType(String))
        dtC013.Columns.Add("Localidade", GetType(String))
        dtC013.Columns.Add("NContribuinte", GetType(String))
        dtC013.Columns.Add("Tipo", GetType(String))
        dtC013.Columns.Add("Telefone", GetType(String))
        dtC013.Columns.Add("Telefone2", GetType(String))
        dtC013.Columns.Add("Fax", GetType(String))
        dtC013.Columns.Add("Mail", GetType(String))
        dtC013.Columns.Add("NIB", GetType(String))
        dtC013.Columns.Add("IBAN", GetType(String))
        dtC013.Columns.Add("SWIFT", GetType(String))
        dtC013.Columns.Add("Observacoes", GetType(String))
        dtC013.Columns.Add("PKFornecedor", GetType(Integer))
        dtC013.AcceptChanges()


        Dim LResult As New List(Of DTOFornecedor)
        For Each drDto As DTOFornecedor In LDtoFornecedor

            If drDto.Codigo_Interno < 0 Then
                GoTo SegueFor
            End If

            ' Commas and periods are removed from the NIB, so "0012.3456,78" becomes "0012345678".
            ' All other values are copied unchanged, in column order.
            dtC013.Rows.Add(drDto.Nome_Fornecedor, drDto.Morada_Fornecedor, "", drDto.CodigoPostal_CP3, drDto.CodigoPostal_CP4, drDto.CodigoPostal_Localidade, drDto.NIF_Fornecedor, drDto.NISS_Fornecedor, drDto.Numero_Telefone, drDto.Numero_Telemovel, drDto.Numero_Fax, drDto.Email_Fornecedor, Replace(Replace(drDto.NIB_Fornecedor, ",", ""), ".", ""), drDto._IBAN, drDto._BICSWIFT, drDto.Observacoes_Fornecedor, drDto.PK_Fornecedor)
SegueFor:
        Next

        dtC013.AcceptChanges()


        Return dtC013

    End Function

    ''' <summary>
    ''' Lists unpaid, non-zero commitments. IDFornecedor selects the filter: 0 keeps every supplier.
    ''' A positive value keeps only that supplier's commitments. A negative value keeps ASE-linked
    ''' commitments whose ASE supplier key is its absolute value.
    ''' </summary>
    Public Function ImprimirMapaC014(IDEscola As Integer, AnoEconomico As Integer, IDFornecedor As Integer, TemProgramaASE As Boolean) As DataTable

        Dim SEnc As New EncargosService

        Dim numcontFornec As String = ""


        '--------------------------------------------------------------------------------------
        'ASE A SER PROCESSADO PELO FORNECEDOR DA ULTIMA PRESTACAO DE CONTAS ...
        '-------------------------------------------------------------------------------------
        Dim dicFornec As New Dictionary(Of Integer, String)
        ' The key-to-NIF lookup is filled only for a positive supplier with an ASE program.
        ' Otherwise it stays empty, so the NIF check below never rejects anything.
        If IDFornecedor > 0 AndAlso TemProgramaASE = True Then
            numcontFornec = New F_Fornecedor(IDFornecedor).NIF
            Dim sqlFornec As String = "SELECT PK_Fornecedor, NIF FROM F_Fornecedor"
            Dim dtFornec As DataTable = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Ident, sqlFornec, EmptyParam)
            dicFornec = dtFornec.ToDictionary(Of Integer, String)("PK_Fornecedor", "NIF")
        End If

        Dim dtC014 As New DataTable
        dtC014.Columns.Add("Data", GetType(String))
        dtC014.Columns.Add("NumComp", GetType(String))
        dtC014.Columns.Add("Fornecedor", GetType(String))
        dtC014.Columns.Add("Valor", GetType(Double))
        dtC014.Columns.Add("NumRDF", GetType(Integer))
        dtC014.Columns.Add("NumReq", GetType(Integer))
        dtC014.Columns.Add("Folio", GetType(String))
        dtC014.Columns.Add("ClassEcon", GetType(String))
        dtC014.AcceptChanges()

        For Each dto As DTOEncargo In SEnc.GetEncargo(IDEscola, AnoEconomico, TemProgramaASE)

            ' A payment date of five or more characters marks the commitment as paid, and such
            ' commitments are skipped along with zero-value ones. Because Or evaluates both sides,
            ' both properties are always read.
            If Len(dto.Data_Pagamento) >= 5 Or dto.Valor_TotalComIva = 0 Then
                GoTo SegueEnc
            End If

            'Compromissos de outro fornecedor que nao seja o pretendido
            If Not IDFornecedor = 0 Then

                'Se IDFornecedor > 0 Trata os ASE 
                If IDFornecedor > 0 Then
                    'Trata os ASE de outros fornecedores
                    If dto.FK_Fornecedor <> IDFornecedor Then
                        GoTo SegueEnc
                    ElseIf dto.FKEncargoSASE > 0 Then
                        If dicFornec.ContainsKey(dto._DTOEncargoSASE.FK_Fornecedor) Then
                            ' Suppliers are compared by NIF rather than by key. An ASE commitment
                            ' whose supplier record differs but has the same NIF as IDFornecedor
                            ' is therefore kept. One with a different NIF is dropped.
                            If dicFornec.Item(dto._DTOEncargoSASE.FK_Fornecedor) <> numcontFornec Then
                                GoTo SegueEnc
                            End If
                        End If
                    End If
                Else
                    'Despesas ASE associadas ao fornecedor (Dividas ORAA)
                    If dto.FKEncargoSASE = 0 Then
                        ' With a negative IDFornecedor, commitments without an ASE link are
                        ' dropped first, before _DTOEncargoSASE is read.
                        GoTo SegueEnc
                    ElseIf Not (IDFornecedor = -1 * dto._DTOEncargoSASE.FK_Fornecedor) Then
                        GoTo SegueEnc
                    End If
                End If
            End If


            ' Values are added positionally in the column order defined above. The compromise
            ' number comes from GetDescricaoNumCompromisso rather than from a raw field.
            dtC014.Rows.Add(dto.Data_Compromisso, dto.GetDescricaoNumCompromisso(), dto.Nome_Fornecedor, dto.Valor_TotalComIva, dto.Numero_RDF, dto.Numero_Requisicao, dto.Nome_Folio, dto.Classificacao_Economica)
SegueEnc:
        Next
        dtC014.AcceptChanges()

        Return dtC014

    End Function

#End Region

End Class
End Namespace
