' Reads and maintains relação de necessidades value lines kept in two stores: the Contabilidade
' database and the InovarAse database, with most operations offered once per store. The balance
' methods map a set of value-line IDs to their parent relações, load every line of each parent,
' and then either filter back to the requested IDs or test for any nonzero final balance. Other
' methods look up a line's VAT adjustment and its highest linked charge product, pair each line
' with a contract from the Contabilidade cabimento table, delete an ASE relação with its contract
' links and a log entry, and read cabimento records by year and number.
Imports ContabilidadeDAL.SubSonicHelper
Imports ContabilidadeDAL.DALDTOs
Imports System.Xml.XPath
Imports ContabilidadeDAL.DALDTOs.DTOContratacaoPublica
Imports InovarServices.DALDTOsSASE

Namespace DAL
    Partial Public Class RelacaoNecessidadesService


        ''' <summary>
        ''' Returns the current balance lines for the given Contabilidade value-line IDs. Balances
        ''' are loaded per parent relação, so the method first finds which parents own the requested
        ''' lines.
        ''' </summary>
        Public Function GetListaSaldoAtualRelacaoNecessidades(LstIDRelacaoNecessValor As List(Of Integer)) As List(Of DTORelacaoNecessidadesValor)
            Dim Saldos = New List(Of DTORelacaoNecessidadesValor) ' Lista de saldo do valores da relação de necessidades
            ' An empty ID list returns an empty list without touching the database, so BuildIN is
            ' never called with no values.
            If LstIDRelacaoNecessValor.Count = 0 Then Return Saldos
            Dim sqlQuery As String = DALContab.DB.Select(DALContab.M_RelacaoNecessidadesValores.Columns.PK_RelacaoNecessidadesValor, DALContab.M_RelacaoNecessidadesValores.Columns.FK_RelacaoNecessidades).From(DALContab.M_RelacaoNecessidadesValores.Schema).BuildSqlStatement
            sqlQuery += "WHERE " & DALContab.M_RelacaoNecessidadesValores.Columns.PK_RelacaoNecessidadesValor & " IN " + BuildIN(LstIDRelacaoNecessValor)
            ' Only the line PK and its parent FK are read here. The balances come from the loader
            ' called in the loop.
            Dim ValoresRelNec As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlQuery)
            If ValoresRelNec.Rows.Count = 0 Then Return Saldos
            ' Each parent appears once even when several requested lines share it, so every
            ' parent's lines are loaded only one time.
            Dim LstRelNec = ValoresRelNec.Distinct(DALContab.M_RelacaoNecessidadesValores.Columns.FK_RelacaoNecessidades).ToList()
            For Each RelNec In LstRelNec
                ' The loader returns every value line of the parent, including lines that were not
                ' requested.
                Dim Listagem = GetListaRelacaoNecessidadesValores(RelNec)
                Saldos.AddRange(Listagem)

            Next
            ' Example: requested IDs 5 and 7 both belong to parent 3, whose lines are 5, 6 and 7.
            ' The loop adds 5, 6 and 7, and this filter drops 6, leaving 5 and 7. Requested IDs
            ' with no row in the table simply produce no entry.
            Saldos.RemoveAll(Function(x) LstIDRelacaoNecessValor.Contains(x.PK_RelacaoNecessidadesValor) = False) ' Para o caso de já existirem valores repetidos na lista passada por parâmetro
            Return Saldos
        End Function
        ''' <summary>
        ''' Returns True when at least one relação owning the given Contabilidade lines still has a
        ''' nonzero final balance. It returns False for an empty list or when no line matches.
        ''' </summary>
        Public Function CheckRelNecComSaldoParaEncerrarEncargo(LstIDRelacaoNecessValor As List(Of Integer)) As Boolean
            Dim Devolve As Boolean = False
            If LstIDRelacaoNecessValor.Count = 0 Then Return Devolve
            Dim sqlQuery As String = DALContab.DB.Select(DALContab.M_RelacaoNecessidadesValores.Columns.PK_RelacaoNecessidadesValor, DALContab.M_RelacaoNecessidadesValores.Columns.FK_RelacaoNecessidades).From(DALContab.M_RelacaoNecessidadesValores.Schema).BuildSqlStatement
            sqlQuery += "WHERE " & DALContab.M_RelacaoNecessidadesValores.Columns.PK_RelacaoNecessidadesValor & " IN " + BuildIN(LstIDRelacaoNecessValor)
            Dim ValoresRelNec As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlQuery)
            If ValoresRelNec.Rows.Count = 0 Then Return Devolve
            Dim LstRelNec = ValoresRelNec.Distinct(DALContab.M_RelacaoNecessidadesValores.Columns.FK_RelacaoNecessidades).ToList()
            For Each RelNec In LstRelNec
                Dim Listagem = GetListaRelacaoNecessidadesValores(RelNec)
                ' The test runs over every line of the parent, not only the requested IDs, and the
                ' loop stops at the first parent that has a nonzero _SaldoFinal.
                If Listagem.Exists(Function(x) x._SaldoFinal <> 0) = True Then
                    Devolve = True
                    Exit For
                End If
            Next
            Return Devolve
        End Function
        ''' <summary>
        ''' This is the InovarAse counterpart of GetListaSaldoAtualRelacaoNecessidades. The IDs are
        ''' RelacaoNecessidadesProduto PKs, queried on the InovarAse connection, and the product
        ''' lines are loaded through the SASE service.
        ''' </summary>
        Public Function GetListaSaldoAtualRelacaoNecessidadesASE(LstIDRelacaoNecessValor As List(Of Integer)) As List(Of DTORelacaoNecessidadesProdutos)
            Dim Saldos = New List(Of DTORelacaoNecessidadesProdutos) ' Lista de saldo do valores da relação de necessidades
            If LstIDRelacaoNecessValor.Count = 0 Then Return Saldos
            Dim sqlQuery As String = InovarDal.DALSASE.DB.Select(InovarDal.DALSASE.RelacaoNecessidadesProduto.Columns.Pk_RelacaoNecessidadeProduto, InovarDal.DALSASE.RelacaoNecessidadesProduto.Columns.Fk_RelacaoNecessidade).From(InovarDal.DALSASE.RelacaoNecessidadesProduto.Schema).BuildSqlStatement
            sqlQuery += "WHERE " & InovarDal.DALSASE.RelacaoNecessidadesProduto.Columns.Pk_RelacaoNecessidadeProduto & " IN " + BuildIN(LstIDRelacaoNecessValor)
            Dim ValoresRelNec As DataTable = SQL.Q(SubsonicProviderHelpers.InovarAse, sqlQuery)
            If ValoresRelNec.Rows.Count = 0 Then Return Saldos
            Dim LstRelNec = ValoresRelNec.Distinct(InovarDal.DALSASE.RelacaoNecessidadesProduto.Columns.Fk_RelacaoNecessidade).ToList()
            ' One service instance is created before the loop and reused for every parent relação.
            Dim serv As New InovarServices.SASE.RelacaoNecessidadesService
            For Each RelNec In LstRelNec
                Dim Listagem = serv.GetRelacoesNecessidadesProdutosByIDRelacaoNecessidade(RelNec, True)
                Saldos.AddRange(Listagem)
            Next
            ' As in the Contabilidade version, sibling product lines of each parent are dropped,
            ' so only the requested Pk_RelacaoNecessidadeProduto values remain.
            Saldos.RemoveAll(Function(x) LstIDRelacaoNecessValor.Contains(x.Pk_RelacaoNecessidadeProduto) = False) ' Para o caso de já existirem valores repetidos na lista passada por parâmetro
            Return Saldos
        End Function
        ''' <summary>
        ''' This is the InovarAse counterpart of CheckRelNecComSaldoParaEncerrarEncargo. It has the
        ''' same early returns and the same stop at the first parent with a nonzero balance.
        ''' </summary>
        Public Function CheckRelNecComSaldoParaEncerrarEncargoASE(LstIDRelacaoNecessValor As List(Of Integer)) As Boolean
            Dim Devolve As Boolean = False
            If LstIDRelacaoNecessValor.Count = 0 Then Return Devolve
            Dim sqlQuery As String = InovarDal.DALSASE.DB.Select(InovarDal.DALSASE.RelacaoNecessidadesProduto.Columns.Pk_RelacaoNecessidadeProduto, InovarDal.DALSASE.RelacaoNecessidadesProduto.Columns.Fk_RelacaoNecessidade).From(InovarDal.DALSASE.RelacaoNecessidadesProduto.Schema).BuildSqlStatement
            sqlQuery += "WHERE " & InovarDal.DALSASE.RelacaoNecessidadesProduto.Columns.Pk_RelacaoNecessidadeProduto & " IN " + BuildIN(LstIDRelacaoNecessValor)
            Dim ValoresRelNec As DataTable = SQL.Q(SubsonicProviderHelpers.InovarAse, sqlQuery)
            If ValoresRelNec.Rows.Count = 0 Then Return Devolve
            Dim LstRelNec = ValoresRelNec.Distinct(InovarDal.DALSASE.RelacaoNecessidadesProduto.Columns.Fk_RelacaoNecessidade).ToList()
            Dim serv As New InovarServices.SASE.RelacaoNecessidadesService
            For Each RelNec In LstRelNec
                Dim Listagem = serv.GetRelacoesNecessidadesProdutosByIDRelacaoNecessidade(RelNec, True)
                ' Here the balance property is SaldoFinal, not the _SaldoFinal used by the
                ' Contabilidade DTO.
                If Listagem.Exists(Function(x) x.SaldoFinal <> 0) = True Then
                    Devolve = True
                    Exit For
                End If
            Next
            Return Devolve
        End Function
        ''' <summary>
        ''' Returns the VAT adjustment stored on the link between one charge product and one relação
        ''' line. RegistoAse selects which database's link table is read. The result is 0 when no
        ''' link row exists or the column has no value.
        ''' </summary>
        Public Function GetValorAcertoIvaRelNecEncargo(FKEncargoProduto As Integer, FKRelNecProduto As Integer, RegistoAse As Boolean) As Double
            Dim Devolve As Double = 0
            ' The early return happens only when both keys are 0. If just one is 0, the query
            ' still runs with that 0 as a filter value.
            If FKEncargoProduto = 0 AndAlso FKRelNecProduto = 0 Then Return Devolve
            If RegistoAse Then
                Dim SQLStr As String = "SELECT " & InovarDal.DALSASE.EncargoProdutoRelNecessidadesProduto.ValorAcertoIvaEncargoColumn.QualifiedName & " "
                SQLStr += "FROM " & InovarDal.DALSASE.Tables.EncargoProdutoRelNecessidadesProduto & " "
                SQLStr += "WHERE (" & InovarDal.DALSASE.EncargoProdutoRelNecessidadesProduto.Fk_EncargoProdutoColumn.QualifiedName & " = @FKEncargoProduto) AND (" & InovarDal.DALSASE.EncargoProdutoRelNecessidadesProduto.Fk_RelacaoNecessidadesValorColumn.QualifiedName & " = @FKRelNecProduto) "
                Dim Dados As DataTable = SQL.Q(SubsonicProviderHelpers.InovarAse, SQLStr, SQL.Parameter(Of Integer)("FKEncargoProduto", FKEncargoProduto), SQL.Parameter(Of Integer)("FKRelNecProduto", FKRelNecProduto))
                If Dados.Rows.Count = 0 Then Return Devolve
                ' If several link rows match, only the first row returned is used.
                Devolve = Dados.Rows(0).Try(Of Double)("ValorAcertoIvaEncargo", 0)
            Else
                ' This is the Contabilidade path: the same lookup built with the SubSonic query
                ' API against M_EncargoProdutoRelNecessidadesValor.
                Dim Dados As DataTable = DALContab.DB.Select(DALContab.M_EncargoProdutoRelNecessidadesValor.ValorAcertoIvaEncargoColumn.QualifiedName).From(DALContab.M_EncargoProdutoRelNecessidadesValor.Schema).Where(DALContab.M_EncargoProdutoRelNecessidadesValor.Columns.FK_EncargoProduto).IsEqualTo(FKEncargoProduto).And(DALContab.M_EncargoProdutoRelNecessidadesValor.Columns.FK_RelacaoNecessidadesValor).IsEqualTo(FKRelNecProduto).ExecuteDataSet().Tables(0)
                If Dados.Rows.Count = 0 Then Return Devolve
                Devolve = Dados.Rows(0).Try(Of Double)("ValorAcertoIvaEncargo", 0)
            End If
            Return Devolve
        End Function

        ''' <summary>
        ''' Returns the largest charge-product FK linked to the given relação line, or 0 when there
        ''' is no link. RegistoAse chooses the InovarAse or the Contabilidade link table.
        ''' </summary>
        Public Function GetFKEncargoProdutoPelaRelNec_Last(PKRelNecProduto As Integer, RegistoAse As Boolean) As Integer
            If RegistoAse Then
                Dim SQLStr As String = "SELECT " & InovarDal.DALSASE.EncargoProdutoRelNecessidadesProduto.Fk_EncargoProdutoColumn.QualifiedName & " "
                SQLStr += "FROM " & InovarDal.DALSASE.Tables.EncargoProdutoRelNecessidadesProduto & " "
                SQLStr += "WHERE (" & InovarDal.DALSASE.EncargoProdutoRelNecessidadesProduto.Fk_RelacaoNecessidadesValorColumn.QualifiedName & " = @PKRelNecProduto) "
                ' Sorting by the charge-product FK in descending order puts the highest ID in row
                ' 0. Example: links to 12, 40 and 31 give 40.
                SQLStr += "ORDER BY " & InovarDal.DALSASE.EncargoProdutoRelNecessidadesProduto.Fk_EncargoProdutoColumn.QualifiedName & " DESC "
                Dim Dados As DataTable = SQL.Q(SubsonicProviderHelpers.InovarAse, SQLStr, SQL.Parameter(Of Integer)("PKRelNecProduto", PKRelNecProduto))
                If Dados.Rows.Count = 0 Then Return 0
                Return Dados.Rows(0).Try(Of Integer)("Fk_EncargoProduto", 0)
            Else
                ' The Contabilidade branch applies the same descending order through OrderDesc, so
                ' row 0 again holds the highest FK.
                Dim Dados As DataTable = DALContab.DB.Select(DALContab.M_EncargoProdutoRelNecessidadesValor.FK_EncargoProdutoColumn.QualifiedName).From(DALContab.M_EncargoProdutoRelNecessidadesValor.Schema).Where(DALContab.M_EncargoProdutoRelNecessidadesValor.Columns.FK_RelacaoNecessidadesValor).IsEqualTo(PKRelNecProduto).OrderDesc(DALContab.M_EncargoProdutoRelNecessidadesValor.Columns.FK_EncargoProduto).ExecuteDataSet().Tables(0)
                If Dados.Rows.Count = 0 Then Return 0
                Return Dados.Rows(0).Try(Of Integer)("FK_EncargoProduto", 0)
            End If
        End Function
        ''' <summary>
        ''' Builds one contract line per value of the relação, carrying the linked contract ID or 0.
        ''' For ASE records it hands the SASE DTO held in _dtoRelNecessidadesSase to the private ASE
        ''' variant and returns its result unchanged.
        ''' </summary>
        Public Function GetListaRelacaoNecessidadesValoresContrato(RN As ContabilidadeDAL.DALDTOs.DTORelacaoNecessidades, RegistoASE As Boolean) As List(Of LinhasContratoValoresRN)
            If RegistoASE Then
                Return GetListaRelacaoNecessidadesASE_ValoresContrato(RN._dtoRelNecessidadesSase)
            End If
            '---------------------------------------------
            ' NOVA LISTA DE VALORES RECEBIDA POR PARÂMETRO DO OBJECTO - OBJ DTORelacaoNecessidades
            '---------------------------------------------
            Dim Lst As New List(Of LinhasContratoValoresRN)
            '---------------------------------------------
            ' IR BUSCAR TODOS OS VALORES DA RN
            '---------------------------------------------
            Dim LstValoresRN As List(Of DTORelacaoNecessidadesValor) = GetListaRelacaoNecessidadesValores(RN.PK_RelacaoNecessidades)
            '-----------------------------------------------
            ' DEVOLVER SÓ OS RN FK PARA FAZER A CONTINUAÇÃO
            '-----------------------------------------------
            Dim LstRNFK As List(Of Integer) = LstValoresRN.Select(Function(x) x.PK_RelacaoNecessidadesValor).Distinct.ToList
            '-----------------------------------------------
            ' IR BUSCAR OS CABIMENTOS RN SEM ASE 
            '-----------------------------------------------
            Dim SqlQuery As String = DALContab.DB.Select.From(DALContab.M_RelacaoContratoCabimento.Schema).BuildSqlStatement
            SqlQuery += "WHERE " & DALContab.M_RelacaoContratoCabimento.Columns.Fk_RelacaoNecessidadeValor & " IN " + BuildIN(LstRNFK) & " "
            ' ISNULL makes rows with a null RegistoASE count as non-ASE. The ASE variant filters
            ' on 1, so each cabimento row is used by only one of the two paths.
            SqlQuery += "AND  ISNULL(" & DALContab.M_RelacaoContratoCabimento.Columns.RegistoASE & ",0)=0"
            Dim DadosCab As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, SqlQuery)
            ' Keyed by value-line PK, with the contract FK as the value, so each line can be
            ' looked up in constant time in the loop below.
            Dim Dic As New Dictionary(Of Integer, Integer) ' NOVO DICIONARIO, PK DA RN, ID DO CONTRATO FK
            For Each Row As DataRow In DadosCab.Rows
                Dim IDContrato As Integer = Row.Try(DALContab.M_RelacaoContratoCabimento.Columns.FK_ContratoValores, 0)
                Dim PKRNValor As Integer = Row.Try(DALContab.M_RelacaoContratoCabimento.Columns.Fk_RelacaoNecessidadeValor, 0)
                ' When one value line has several cabimento rows, the first row read keeps its
                ' contract and later ones are ignored.
                If Dic.ContainsKey(PKRNValor) = False Then Dic.Add(PKRNValor, IDContrato)
            Next
            '-----------------------
            ' ADICIONAR OBJ
            '----------------------
            For Each key In LstValoresRN
                ' A line with no cabimento row keeps contract ID 0 and is still added, so the
                ' result has one entry per value line.
                Dim IDContrato As Integer = 0
                ' Verificar se existe, para poder adicionar, se não, mete 0.
                If Dic.ContainsKey(key.PK_RelacaoNecessidadesValor) Then IDContrato = Dic(key.PK_RelacaoNecessidadesValor)
                ' The False argument marks the line as non-ASE, matching the RegistoASE filter
                ' used above.
                Dim NewObj As New LinhasContratoValoresRN(IDContrato, False, key)
                Lst.Add(NewObj)
            Next
            '-----------------------
            ' RETURN
            '------------------------
            Return Lst
        End Function

        ''' <summary>
        ''' This is the ASE variant. The values come from GetListaRelacaoNecessidadesValores_SASE as
        ''' Contabilidade-shaped DTOs, and the contract links are still read from the Contabilidade
        ''' table M_RelacaoContratoCabimento, filtered to ASE rows.
        ''' </summary>
        Private Function GetListaRelacaoNecessidadesASE_ValoresContrato(RN As InovarServices.DALDTOsSASE.DTORelacaoNecessidades) As List(Of LinhasContratoValoresRN)
            '---------------------------------------------
            ' NOVA LISTA DE VALORES RECEBIDA POR PARÂMETRO DO OBJECTO - OBJ DTORelacaoNecessidades
            '---------------------------------------------
            Dim Lst As New List(Of LinhasContratoValoresRN)
            '---------------------------------------------
            ' IR BUSCAR TODOS OS VALORES DA RN
            '---------------------------------------------
            Dim LstValoresRN As List(Of DTORelacaoNecessidadesValor) = GetListaRelacaoNecessidadesValores_SASE(RN)
            '-----------------------------------------------
            ' DEVOLVER SÓ OS RN FK PARA FAZER A CONTINUAÇÃO
            '-----------------------------------------------
            Dim LstRNFK As List(Of Integer) = LstValoresRN.Select(Function(x) x.PK_RelacaoNecessidadesValor).Distinct.ToList
            '-----------------------------------------------
            ' IR BUSCAR OS CABIMENTOS RN COM ASE 
            '-----------------------------------------------
            Dim SqlQuery As String = DALContab.DB.Select.From(DALContab.M_RelacaoContratoCabimento.Schema).BuildSqlStatement
            SqlQuery += "WHERE " & DALContab.M_RelacaoContratoCabimento.Columns.Fk_RelacaoNecessidadeValor & " IN " + BuildIN(LstRNFK) & " "
            ' RegistoASE = 1 keeps only ASE links, because ASE and Contabilidade value lines share
            ' this table and their PKs are told apart by this flag.
            SqlQuery += "AND  ISNULL(" & DALContab.M_RelacaoContratoCabimento.Columns.RegistoASE & ",0)=1"
            Dim DadosCab As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, SqlQuery)
            Dim Dic As New Dictionary(Of Integer, Integer) ' NOVO DICIONARIO, PK DA RN, ID DO CONTRATO FK
            For Each Row As DataRow In DadosCab.Rows
                Dim IDContrato As Integer = Row.Try(DALContab.M_RelacaoContratoCabimento.Columns.FK_ContratoValores, 0)
                Dim PKRNValor As Integer = Row.Try(DALContab.M_RelacaoContratoCabimento.Columns.Fk_RelacaoNecessidadeValor, 0)
                If Dic.ContainsKey(PKRNValor) = False Then Dic.Add(PKRNValor, IDContrato)
            Next
            '-----------------------
            ' ADICIONAR OBJ
            '----------------------
            For Each key In LstValoresRN
                Dim IDContrato As Integer = 0
                ' Verificar se existe, para poder adicionar, se não, mete 0.
                If Dic.ContainsKey(key.PK_RelacaoNecessidadesValor) Then IDContrato = Dic(key.PK_RelacaoNecessidadesValor)
                ' True marks the resulting lines as ASE records.
                Dim NewObj As New LinhasContratoValoresRN(IDContrato, True, key)
                Lst.Add(NewObj)
            Next
            '-----------------------
            ' RETURN
            '------------------------
            Return Lst
        End Function


        ''' <summary>
        ''' Deletes an ASE relação through the SASE service, removes the Contabilidade contract
        ''' links of its product lines, and writes an audit log. The steps run in that order.
        ''' </summary>
        Public Sub DeleteRelacaoNecessidadesASE(IdEscola As Integer, AnoEconomico As Integer, Dto As InovarServices.DALDTOsSASE.DTORelacaoNecessidades, DataPOC As Date, UtilizadorLOG As String, NomeUtilizadorParaLOGS As String)
            Dim Serv As New InovarServices.SASE.RelacaoNecessidadesService
            Serv.DeleteRelacaoNecessidades(Dto.PK_RelacaoNecessidade, IdEscola, True, UtilizadorLOG, DataPOC)
            ' The product-line IDs are read by the relação FK after the delete call, and they are
            ' used only to find contract links to remove.
            Dim Dados As DataTable = InovarDal.DALSASE.DB.Select(InovarDal.DALSASE.RelacaoNecessidadesProduto.Columns.Pk_RelacaoNecessidadeProduto).From(InovarDal.DALSASE.RelacaoNecessidadesProduto.Schema).Where(InovarDal.DALSASE.RelacaoNecessidadesProduto.Columns.Fk_RelacaoNecessidade).IsEqualTo(Dto.PK_RelacaoNecessidade).ExecuteDataSet().Tables(0)
            ' When no product rows are found, the contract-link removal is skipped and only the
            ' log is written.
            If Dados.Rows.Count > 0 Then
                Dim LstIDs = Dados.Distinct(InovarDal.DALSASE.RelacaoNecessidadesProduto.Columns.Pk_RelacaoNecessidadeProduto).ToList()
                Dim SRelacaoContrato As New ContratacaoPublicaService
                ' True tells the contract service that these IDs are ASE product lines, matching
                ' the RegistoASE flag used in the cabimento table.
                SRelacaoContrato.RemoveRelacaoContratoRNValor(LstIDs, True)
            End If
            Dim LogsASE As New InovarServices.SASE.LogsService
            ' The log text is concatenated from the DTO fields, so the DTO must still hold the
            ' deleted relação's data when it is passed in.
            LogsASE.SaveLog("CONTABILIDADE APAGAR RELAÇÃO DE NECESSIDADES", Dto.PK_RelacaoNecessidade, "Relação de necessidades com ID " & Dto.PK_RelacaoNecessidade & ", Nº " & Dto.NumeroRelacaoNecessidade & ", data de " & Dto.DataRelacao & ", Requisitante " & Dto.NomeRequisitante & ", Setor " & Dto.NomeSector & ", Data de Economato " & Dto.DataEconomato & ", Data de Cabimento " & Dto.DataCabimentacao & ", Data de Autorização " & Dto.DataAutorizacao & ", Nº de Requisição " & Dto.NumeroRequisicao & ", Nº RDF " & Dto.NumeroRDF & ".", "Relação de Necessidades Apagada", AnoEconomico, CStr(AnoEconomico), NomeUtilizadorParaLOGS)
        End Sub
        ''' <summary>
        ''' Returns the cabimento-to-relação records for one economic year and a list of cabimento
        ''' numbers. An empty number list returns an empty list without running a query.
        ''' </summary>
        Public Function GetListaCabimentoRelacaoNec(AnoEconomico As Integer, LstNumCabimento As List(Of Integer)) As List(Of DTODadosCabimento)
            Dim LstDados As New List(Of DTODadosCabimento)
            If LstNumCabimento.Count = 0 Then Return LstDados
            Dim SqlQuery As String = DALContab.DB.Select.From(DALContab.M_CabimentosRelNecessidades.Schema).BuildSqlStatement
            ' The year is passed as a parameter, while the numbers are inlined by BuildIN.
            SqlQuery += "WHERE " & DALContab.M_CabimentosRelNecessidades.Columns.AnoEconomico & " = @AnoEconomico AND " & DALContab.M_CabimentosRelNecessidades.Columns.NumeroCabimento & " IN " + BuildIN(LstNumCabimento)
            Dim Dados As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, SqlQuery, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))
            For Each Row As DataRow In Dados.Rows
                Dim NumCabimento As Integer = Row.Try(DALContab.M_CabimentosRelNecessidades.Columns.NumeroCabimento, 0)
                ' Rows whose number reads as 0, including a null read through Try's default, are
                ' skipped.
                If NumCabimento = 0 Then
                    Continue For
                End If
                Dim PKCabimentoRelNec As Integer = Row.Try(DALContab.M_CabimentosRelNecessidades.Columns.PK_CabimentosRelNecessidades, 0)
                Dim PKRelNec As Integer = Row.Try(DALContab.M_CabimentosRelNecessidades.Columns.FK_RelacaoNecessidades, 0)
                Dim PKRelNecSase As Integer = Row.Try(DALContab.M_CabimentosRelNecessidades.Columns.FK_RelacaoNecessidadesSASE, 0)
                ' Each record carries both the Contabilidade and the SASE relação FK, each read
                ' with 0 as its default.
                Dim NewObj = New DTODadosCabimento(PKCabimentoRelNec, PKRelNec, PKRelNecSase, AnoEconomico, NumCabimento)
                LstDados.Add(NewObj)
            Next
            Return LstDados
        End Function
    End Class
End Namespace
