' Reads and deletes funds requisitions for one school and fiscal year, together with their rubrics
' and guides, and builds the DTORequisicaoFundos objects callers work with. Each requisition is
' keyed by school, year and a Mes value: 1 to 12 is a regular month, and larger values are
' additional months whose leading digits form a prefix in front of the month number.
' GetPosicaoNormalNumDigitosRetirarMesAdicional is the single place that splits such a value into
' prefix and month, and the additional-month queries depend on it. Requisition numbering also
' draws on VencimentosService, so new numbers and duplicate checks cover both sources.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Partial Public Class RequisicaoFundosService

#Region "Constantes"
    Public Const MAX_MESES_ADICIONAIS As Integer = 19
#End Region

#Region "Delete's"


    ''' <summary>
    ''' The log entry is written before the rubric row is deleted. Ano picks the log year, and the
    ''' PK, number and month are recorded only in the message text.
    ''' </summary>
    Public Sub DeleteRequisicaoFundosRubrica(IDReqFundosRubrica As Integer, PKRequisicao As Integer,
                                             Numero As Integer, Mes As Integer, Ano As Integer, LogUtilizadorIP As String)
        Dim utilDAL As New UtilService
        Dim registo As String = "Apagou Rubrica da Requisicao PK:" & PKRequisicao & " Numero:" & Numero & " Mes:" & Mes & ""
        utilDAL.SaveRegistoLOG(Ano, "APAGOU RUBRICA DA REQUISIÇÃO FUNDOS", registo, Nothing, LogUtilizadorIP)
        M_RequisicaoFundosRubricas.Delete(IDReqFundosRubrica)
    End Sub

    ''' <summary>
    ''' Writes the log entry first, then calls DeleteGuiaRequisicaoFundos with the same id, and only
    ''' after that removes the M_RequisicaoFundosGuias link row.
    ''' </summary>
    Public Sub DeleteRequisicaoFundosGuia(IDRequisicaoGuia As Integer, PKRequisicao As Integer,
                                          Numero As Integer, Mes As Integer, Ano As Integer, LogUtilizadorIP As String)
        Dim utilDAL As New UtilService
        Dim registo As String = "Removeu Guia da Requisicao PK:" & PKRequisicao & " Numero:" & Numero & " Mes:" & Mes & ""
        utilDAL.SaveRegistoLOG(Ano, "REMOVEU GUIA DA REQUISIÇÃO FUNDOS", registo, Nothing, LogUtilizadorIP)
        DeleteGuiaRequisicaoFundos(IDRequisicaoGuia, LogUtilizadorIP)
        M_RequisicaoFundosGuias.Delete(IDRequisicaoGuia)
    End Sub

#End Region

#Region "Gets"


    ''' <summary>
    ''' Returns the PK of the requisition for the school, year and exact Mes, or 0 when no row
    ''' matches. If several rows match, the first returned row wins, and the query sets no order.
    ''' </summary>
    Public Function GetPKRequisicaoFundos(IDEscola As Integer, AnoEconomico As Integer, Mes As Integer) As Integer
        Dim res As Integer = 0

        Dim ds As DataSet = DB.Select(M_RequisicaoFundos.Columns.PK_RequisicaoFundos).From(M_RequisicaoFundos.Schema) _
            .Where(M_RequisicaoFundos.Columns.FK_Escola).IsEqualTo(IDEscola) _
            .And(M_RequisicaoFundos.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
            .And(M_RequisicaoFundos.Columns.Mes).IsEqualTo(Mes) _
            .ExecuteDataSet

        If ds.Tables(0).Rows.Count <> 0 Then
            If ds.Tables(0).Rows(0).Item(0) IsNot DBNull.Value Then
                res = ds.Tables(0).Rows(0).Item(0)
            End If
        End If

        Return res
    End Function

    ''' <summary>
    ''' Same lookup as GetPKRequisicaoFundos, but keyed by requisition number instead of month. It
    ''' returns 0 when nothing is found.
    ''' </summary>
    Public Function GetPKRequisicaoFundosPeloNumero(IDEscola As Integer, AnoEconomico As Integer, Numero As Integer) As Integer
        Dim res As Integer = 0

        Dim ds As DataSet = DB.Select(M_RequisicaoFundos.Columns.PK_RequisicaoFundos).From(M_RequisicaoFundos.Schema) _
                        .Where(M_RequisicaoFundos.Columns.FK_Escola).IsEqualTo(IDEscola) _
                        .And(M_RequisicaoFundos.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                        .And(M_RequisicaoFundos.Columns.NumeroRequisicao).IsEqualTo(Numero) _
                        .ExecuteDataSet

        If ds.Tables(0).Rows.Count <> 0 Then
            If ds.Tables(0).Rows(0).Item(0) IsNot DBNull.Value Then
                res = ds.Tables(0).Rows(0).Item(0)
            End If
        End If

        Return res
    End Function

    ''' <summary>
    ''' A requisition that does not load, for example id 0, is treated as new and gets today's date.
    ''' Otherwise the date part of its last modification is returned.
    ''' </summary>
    Public Function GetUltimaDataRequisicaoFundos(idRequisicao As Integer) As Date
        Dim op As New M_RequisicaoFundos(idRequisicao)

        If op.IsNew Then
            Return Now.Date
        Else
            Return op.ModifiedOn.Date
        End If

    End Function

    ''' <summary>
    ''' Collects every requisition PK for a month. For an additional Mes, the value itself and the
    ''' values with prefixes 2, 3 and 4 are all searched. The list is never empty: 0 stands in when
    ''' nothing matches.
    ''' </summary>
    Public Function GetListaPKRequisicaoFundos(IDEscola As Integer, AnoEconomico As Integer, Mes As Integer) As List(Of Integer)
        Dim result As New List(Of Integer)

        Dim mesesIn As New List(Of Integer)

        If Mes > 12 Then
            mesesIn.Add(Mes)
            ' The string concatenation is converted back to an integer when added, so Mes 15
            ' yields the set 15, 215, 315, 415.
            mesesIn.Add("2" & Mes)
            mesesIn.Add("3" & Mes)
            mesesIn.Add("4" & Mes)
        Else
            mesesIn.Add(Mes)
        End If

        Dim ds As DataSet = DB.Select(M_RequisicaoFundos.Columns.PK_RequisicaoFundos).From(M_RequisicaoFundos.Schema) _
                        .Where(M_RequisicaoFundos.Columns.FK_Escola).IsEqualTo(IDEscola) _
                        .And(M_RequisicaoFundos.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                        .And(M_RequisicaoFundos.Columns.Mes).In(mesesIn) _
                            .ExecuteDataSet

        For Each op As DataRow In ds.Tables(0).Rows
            If op("PK_RequisicaoFundos") IsNot DBNull.Value Then
                result.Add(op("PK_RequisicaoFundos"))
            End If
        Next

        ' Callers can read result(0) without checking the count, because 0 is returned as the PK
        ' when there is no match.
        If result.Count = 0 Then result.Add(0)
        Return result
    End Function

    ''' <summary>
    ''' The last number is the larger of this table's highest NumeroRequisicao and the highest
    ''' number reported by VencimentosService. For example, 7 here and 9 there returns 9, so the
    ''' next number computed elsewhere is 10 and clashes with neither source.
    ''' </summary>
    Public Function GetUltimoNumeroRequisicaoFundos(IDEscola As Integer, AnoEconomico As Integer) As Integer
        Dim numeroRF As Integer = 0
        Dim numeroVenc As Integer = 0

        Dim ds As DataSet = DB.Select(M_RequisicaoFundos.Columns.NumeroRequisicao).From(M_RequisicaoFundos.Schema) _
            .Where(M_RequisicaoFundos.Columns.FK_Escola).IsEqualTo(IDEscola) _
            .And(M_RequisicaoFundos.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
            .OrderDesc(M_RequisicaoFundos.Columns.NumeroRequisicao) _
            .ExecuteDataSet

        If ds.Tables(0).Rows.Count <> 0 Then
            If ds.Tables(0).Rows(0).Item(0) IsNot DBNull.Value Then
                numeroRF = ds.Tables(0).Rows(0).Item(0)
            End If
        End If

        Dim tmpS As New VencimentosService
        numeroVenc = tmpS.GetUltimoNumeroRequisicao(IDEscola, AnoEconomico)

        If numeroRF > numeroVenc Then
            Return numeroRF
        Else
            Return numeroVenc
        End If
    End Function

    ''' <summary>
    ''' Only regular months (Mes ≤ 12) are considered, so additional months never count as the
    ''' latest month. The result is 0 when the year has no regular requisition.
    ''' </summary>
    Public Function GetUltimoMesRequisicaoFundos(IDEscola As Integer, AnoEconomico As Integer) As Integer
        Dim maxmes As Integer = 0
        Dim ds As DataSet = DB.Select(M_RequisicaoFundos.Columns.Mes).From(M_RequisicaoFundos.Schema) _
            .Where(M_RequisicaoFundos.Columns.FK_Escola).IsEqualTo(IDEscola) _
            .And(M_RequisicaoFundos.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
            .And(M_RequisicaoFundos.Columns.Mes).IsLessThanOrEqualTo(12) _
            .OrderDesc(M_RequisicaoFundos.Columns.Mes) _
            .ExecuteDataSet

        If ds.Tables(0).Rows.Count <> 0 Then
            If ds.Tables(0).Rows(0).Item(0) IsNot DBNull.Value Then
                maxmes = ds.Tables(0).Rows(0).Item(0)
            End If
        End If

        Return maxmes
    End Function

    ''' <summary>
    ''' True when another requisition of the same school and year already uses NumeroReq. The
    ''' IsNotEqualTo clause excludes the requisition being edited, so re-saving it with its own
    ''' number does not report a duplicate.
    ''' </summary>
    Public Function CheckNumeroRequisicaoFundosJaExiste(IDEscola As Integer, AnoEconomico As Integer, IDRequisicao As Integer, NumeroReq As Integer) As Boolean
        Dim result As Boolean = False

        Dim ds As DataSet = DB.Select(M_RequisicaoFundos.Columns.PK_RequisicaoFundos).From(M_RequisicaoFundos.Schema) _
                .Where(M_RequisicaoFundos.Columns.FK_Escola).IsEqualTo(IDEscola) _
                .And(M_RequisicaoFundos.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                .And(M_RequisicaoFundos.Columns.NumeroRequisicao).IsEqualTo(NumeroReq) _
                .And(M_RequisicaoFundos.Columns.PK_RequisicaoFundos).IsNotEqualTo(IDRequisicao) _
                .ExecuteDataSet

        If ds.Tables(0).Rows.Count <> 0 Then
            If ds.Tables(0).Rows(0).Item(0) IsNot DBNull.Value Then
                result = True
            End If
        End If

        ' The VencimentosService numbers are checked only for a new requisition (IDRequisicao 0).
        ' An existing requisition is compared against this table alone.
        If IDRequisicao = 0 Then
            Dim tmpS As New VencimentosService

            result = result OrElse tmpS.CheckNumeroRequisicaoJaExiste(IDEscola, AnoEconomico, NumeroReq)
        End If

        Return result
    End Function

#Region "Meses Adicionais"

    ''' <summary>
    ''' Returns one tuple per additional-month requisition: the stored Mes, a display name and a
    ''' sort key. Rows arrive in ascending Mes order.
    ''' </summary>
    Public Function GetMesesAdicionaisRequisicaoFundos(IDEscola As Integer, AnoEconomico As Integer) _
        As List(Of Tuple(Of Integer, String, Double))

        Dim result As New List(Of Tuple(Of Integer, String, Double))

        ' Query de forma a obter os dados ordenados
        Dim ds As DataSet = DB.Select(M_RequisicaoFundos.Columns.Mes,
                                      M_RequisicaoFundos.Columns.Estorno,
                                      M_RequisicaoFundos.Columns.NumeroRequisicao,
                                      M_RequisicaoFundos.Columns.NaoExportarRequisicao) _
            .From(M_RequisicaoFundos.Schema) _
            .Where(M_RequisicaoFundos.Columns.FK_Escola).IsEqualTo(IDEscola) _
            .And(M_RequisicaoFundos.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
            .And(M_RequisicaoFundos.Columns.Mes).IsGreaterThan(12) _
            .OrderAsc(M_RequisicaoFundos.Columns.Mes) _
            .ExecuteDataSet

        For Each op As DataRow In ds.Tables(0).Rows
            Dim idMes As Integer = op.Try("Mes", 0)
            Dim estorno As Boolean = op.Try(Of Boolean)("Estorno", False)
            Dim naoExportar As Boolean = op.Try(Of Boolean)("NaoExportarRequisicao", False)
            Dim numPrima As Integer = op.Try("NumeroRequisicao", 0)

            Dim nome As String = ""
            ' Estorno takes priority over NaoExportarRequisicao. For a reversal, the requisition
            ' number is passed negated to build the name.
            If estorno Then
                nome = UtilService.NomeDoMesEstornoReqFundos(idMes, (-1) * numPrima)
            ElseIf naoExportar Then
                nome = UtilService.NomeDoMesRegularizacaoReqFundos(idMes, numPrima)
            Else
                nome = UtilService.NomeDoMesAdicional(idMes)
            End If

            ' Only the start position is needed here. It marks where the month digits begin after
            ' the prefix.
            Dim digitos As Tuple(Of Integer, Integer) = GetPosicaoNormalNumDigitosRetirarMesAdicional(idMes)
            Dim posicaoInicial As Integer = digitos.Item1
            ' The month digits plus 0.1 give the sort key, computed numerically because one
            ' operand is a Double. For example, Mes 25 gives "5" + 0.1 = 5.1, and Mes 1012 gives
            ' "12" + 0.1 = 12.1, so each additional month falls just after its regular month in a
            ' numeric sort.
            Dim sorter As Double = Mid(idMes, posicaoInicial, Len(idMes)) + 0.1

            result.Add(Tuple.Create(idMes, nome, sorter))

        Next

        Return result
    End Function

    ''' <summary>
    ''' Splits an additional-month value into prefix and month. It returns (start position of the
    ''' month digits, number of prefix digits). The default (2, 1) means a one-digit prefix, so 25
    ''' is prefix 2 and month 5.
    ''' </summary>
    Public Function GetPosicaoNormalNumDigitosRetirarMesAdicional(mesBD As Integer) As Tuple(Of Integer, Integer)
        Dim digitos As Integer = 1
        Dim posicaoInicial As Integer = 2

        ' Every listed value has a two-digit prefix from 10 to 19, so the month starts at position
        ' 3. For example, 131 is prefix 13 and month 1, and 1912 is prefix 19 and month 12. A
        ' value such as 111 is therefore read as prefix 11 and month 1, not prefix 1 and month 11.
        Select Case mesBD
            Case 101, 111, 121, 131, 141, 151, 161, 171, 181, 191
                digitos = 2
                posicaoInicial = 3

            ' 2 para posterior ordenação nomes
            Case 102, 112, 122, 132, 142, 152, 162, 172, 182, 192
                digitos = 2
                posicaoInicial = 3

            ' 3 para posterior ordenação nomes
            Case 103, 113, 123, 133, 143, 153, 163, 173, 183, 193
                digitos = 2
                posicaoInicial = 3

            ' 4 para posterior ordenação nomes
            Case 104, 114, 124, 134, 144, 154, 164, 174, 184, 194
                digitos = 2
                posicaoInicial = 3

            ' 5 para posterior ordenação nomes
            Case 105, 115, 125, 135, 145, 155, 165, 175, 185, 195
                digitos = 2
                posicaoInicial = 3

            Case 106, 116, 126, 136, 146, 156, 166, 176, 186, 196
                digitos = 2
                posicaoInicial = 3

            ' 7 para posterior ordenação nomes
            Case 107, 117, 127, 137, 147, 157, 167, 177, 187, 197
                digitos = 2
                posicaoInicial = 3

            ' 8 para posterior ordenação nomes
            Case 108, 118, 128, 138, 148, 158, 168, 178, 188, 198
                digitos = 2
                posicaoInicial = 3

            ' 9 para posterior ordenação nomes
            Case 109, 119, 129, 139, 149, 159, 169, 179, 189, 199
                digitos = 2
                posicaoInicial = 3

            ' 10 para posterior ordenação nomes
            Case 1010, 1110, 1210, 1310, 1410, 1510, 1610, 1710, 1810, 1910
                digitos = 2
                posicaoInicial = 3

            ' 11 para posterior ordenação nomes
            Case 1011, 1111, 1211, 1311, 1411, 1511, 1611, 1711, 1811, 1911
                digitos = 2
                posicaoInicial = 3

            ' 12 para posterior ordenação nomes
            Case 1012, 1112, 1212, 1312, 1412, 1512, 1612, 1712, 1812, 1912
                digitos = 2
                posicaoInicial = 3

        End Select

        Return Tuple.Create(posicaoInicial, digitos)
    End Function

    ''' <summary>
    ''' Finds the highest prefix already used for month Mes among the additional months of the year,
    ''' and returns 1 when none exists. Because rows are in ascending Mes order, each later match
    ''' overwrites the earlier one. For example, with rows 25 and 35 and Mes 5, the result is 3.
    ''' </summary>
    Public Function GetUltimoNumeroMesAdicionalRequisicaoFundos(IDEscola As Integer, AnoEconomico As Integer, Mes As Integer) As Integer

        Dim numeroDeJuros As Integer = 1
        ' Query de forma a obter os dados ordenados
        Dim ds As DataSet = DB.Select(M_RequisicaoFundos.Columns.Mes) _
            .From(M_RequisicaoFundos.Schema) _
            .Where(M_RequisicaoFundos.Columns.FK_Escola).IsEqualTo(IDEscola) _
            .And(M_RequisicaoFundos.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
            .And(M_RequisicaoFundos.Columns.Mes).IsGreaterThan(12) _
            .OrderAsc(M_RequisicaoFundos.Columns.Mes) _
            .ExecuteDataSet

        For Each op As DataRow In ds.Tables(0).Rows
            Dim mesBD As Integer = op.Try("Mes", 0)
            Dim digitosR As Tuple(Of Integer, Integer) = GetPosicaoNormalNumDigitosRetirarMesAdicional(mesBD)
            Dim numeroDigitos As Integer = digitosR.Item2
            Dim posicaoInicial As Integer = digitosR.Item1
            ' The month part is taken as a string and compared to Mes numerically below. With rows
            ' 21, 31 and 101 and Mes 1, the last match is 101, which gives prefix 10.
            Dim numero As Integer = Mid(CStr(mesBD), posicaoInicial, Len(CStr(mesBD)))

            If numero = Mes Then
                numeroDeJuros = Mid(CStr(mesBD), 1, numeroDigitos)
            End If

        Next

        Return numeroDeJuros
    End Function

#End Region

    ''' <summary>
    ''' Builds the DTO for a school, year and month, whether or not a row exists. When none exists
    ''' (pk 0), only the number is filled in and every other field keeps its default.
    ''' </summary>
    Public Function GetRequisicaoFundos(IDEscola As Integer, AnoEconomico As Integer, Mes As Integer,
                                        NumeroRequisicaoJaGravado As Integer, fkFonteFCalcular As Integer?) As DTORequisicaoFundos

        Dim numero As Integer = 0
        Dim observacoes As String = ""
        Dim requisicaoExportadaIGEFENoMes As Integer = 0
        Dim estorno As Boolean = False
        Dim naoExportar As Boolean = False
        Dim fkGerarRequisicaoFundos As Integer = 0
        Dim medidaRequisicao As Integer = 0

        Dim pk As Integer = GetPKRequisicaoFundos(IDEscola, AnoEconomico, Mes)
        Dim fkFonteFinanciamento As Integer = 0
        If pk = 0 Then
            ' Significa que o ano economico é novo e não existem registos
            ' criados da Requisição de Fundos para aquele ano economico

            If NumeroRequisicaoJaGravado > 0 Then
                numero = NumeroRequisicaoJaGravado
            Else
                numero = GetUltimoNumeroRequisicaoFundos(IDEscola, AnoEconomico) + 1
            End If

        Else
            ' Obter dados da Requisicao de Fundos
            Dim rf As New M_RequisicaoFundos(pk)
            numero = rf.NumeroRequisicao
            observacoes = rf.Observacoes

            ' Obter dados IGeFE
            If rf.RequisicaoExportadaIGEFENoMesHasValue Then requisicaoExportadaIGEFENoMes = rf.RequisicaoExportadaIGEFENoMes
            If rf.EstornoHasValue Then estorno = rf.Estorno
            If rf.NaoExportarRequisicaoHasValue Then naoExportar = rf.NaoExportarRequisicao

            If rf.FK_ReqOrigemRegularizacaoHasValue Then fkGerarRequisicaoFundos = rf.FK_ReqOrigemRegularizacao
            If rf.MedidaRequisicaoHasValue Then medidaRequisicao = rf.MedidaRequisicao

            fkFonteFinanciamento = rf.Fk_FonteFinanciamento
        End If

        ' Obter as rubricas associadas à Requisicao de Fundos
        Dim rubricas As List(Of DTORequisicaoFundosRubrica) = GetRequisicaoFundosRubricas(pk, IDEscola, AnoEconomico, Mes,
                                                                                          fkFonteFCalcular)

        ' Obter as guias associadas à requisicao de fundos
        Dim guias As List(Of DTORequisicaoFundosGuia) = GetRequisicaoFundosGuias(pk)

        ' Constroi Dto Object
        Dim dtoObj As New DTORequisicaoFundos(pk, IDEscola, AnoEconomico, Mes, (Mes > 12), numero, observacoes,
                                              requisicaoExportadaIGEFENoMes,
                                              rubricas, guias, estorno, naoExportar, fkGerarRequisicaoFundos,
                                              medidaRequisicao, False, fkFonteFinanciamento)

        ' Resultado
        Return dtoObj
    End Function


    ''' <summary>
    ''' Loads the requisition directly by id and takes school, year and month from the loaded row.
    ''' No existence check is made, and the rubric query receives Nothing for the funding source to
    ''' calculate.
    ''' </summary>
    Public Function GetRequisicaoFundos(IDRequisicao As Integer) As DTORequisicaoFundos

        Dim numero As Integer = 0
        Dim observacoes As String = ""
        Dim requisicaoExportadaIGEFENoMes As Integer = 0
        Dim estorno As Boolean = False
        Dim naoExportar As Boolean = False
        Dim fkGerarRequisicaoFundos As Integer = 0
        Dim medidaRequisicao As Integer = 0


        ' Obter dados da Requisicao de Fundos
        Dim rf As New M_RequisicaoFundos(IDRequisicao)
        numero = rf.NumeroRequisicao
        observacoes = rf.Observacoes

        ' Obter dados IGeFE
        If rf.RequisicaoExportadaIGEFENoMesHasValue Then requisicaoExportadaIGEFENoMes = rf.RequisicaoExportadaIGEFENoMes
        If rf.EstornoHasValue Then estorno = rf.Estorno
        If rf.NaoExportarRequisicaoHasValue Then naoExportar = rf.NaoExportarRequisicao

        If rf.FK_ReqOrigemRegularizacaoHasValue Then fkGerarRequisicaoFundos = rf.FK_ReqOrigemRegularizacao
        If rf.MedidaRequisicaoHasValue Then medidaRequisicao = rf.MedidaRequisicao

        ' Obter as rubricas associadas à Requisicao de Fundos
        Dim rubricas As List(Of DTORequisicaoFundosRubrica) = GetRequisicaoFundosRubricas(IDRequisicao, rf.FK_Escola,
                                                                                          rf.AnoEconomico, rf.Mes, Nothing)

        ' Obter as guias associadas à requisicao de fundos
        Dim guias As List(Of DTORequisicaoFundosGuia) = GetRequisicaoFundosGuias(IDRequisicao)

        ' Constroi Dto Object
        Dim dtoObj As New DTORequisicaoFundos(IDRequisicao, rf.FK_Escola, rf.AnoEconomico, rf.Mes, (rf.Mes > 12), numero,
                                              observacoes, requisicaoExportadaIGEFENoMes,
                                              rubricas, guias, estorno, naoExportar, fkGerarRequisicaoFundos, medidaRequisicao,
                                              False, rf.Fk_FonteFinanciamento)

        ' Resultado
        Return dtoObj
    End Function


    ''' <summary>
    ''' Maps each Mes to its requisition number for the school and year. When a month has several
    ''' rows, only the first one read is kept, and the query sets no order.
    ''' </summary>
    Public Function GetRequisicaoFundosNumeros(IDEscola As Integer, AnoEconomico As Integer) As Dictionary(Of Integer, Integer)
        Dim res As New Dictionary(Of Integer, Integer)

        Dim ds As DataSet = DB.Select(M_RequisicaoFundos.MesColumn.QualifiedName,
                                      M_RequisicaoFundos.NumeroRequisicaoColumn.QualifiedName) _
            .From(M_RequisicaoFundos.Schema) _
            .Where(M_RequisicaoFundos.Columns.FK_Escola).IsEqualTo(IDEscola) _
            .And(M_RequisicaoFundos.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
            .ExecuteDataSet

        For Each op As DataRow In ds.Tables(0).Rows

            ' Encontrado a requisicaoFundos
            Dim idMes As Integer = op.Try("Mes", 0)
            Dim numeroReqF As Integer = op.Try("NumeroRequisicao", 0)

            If Not res.ContainsKey(idMes) Then
                res.Add(idMes, numeroReqF)
            End If

        Next

        Return res
    End Function

    ''' <summary>
    ''' Joins the requisition's rubrics and looks only at the most recent non-null DataPagamento,
    ''' because the results are sorted in descending date order. It returns True when that payment
    ''' falls on or before Dia, with times ignored. A requisition with no paid rubric returns False.
    ''' </summary>
    Public Function CheckPagamentoRequisicaoFundosMenorIgualDia(IDEscola As Integer,
                                                                AnoEconomico As Integer, NumeroRequisicao As Integer, Dia As Date) As Boolean

        Dim ds As DataSet = DB.Select(M_RequisicaoFundosRubricas.DataPagamentoColumn.QualifiedName) _
            .From(M_RequisicaoFundos.Schema) _
            .InnerJoin(M_RequisicaoFundosRubricas.FK_RequisicaoFundosColumn, M_RequisicaoFundos.PK_RequisicaoFundosColumn
                       ) _
            .Where(M_RequisicaoFundos.Columns.FK_Escola).IsEqualTo(IDEscola) _
            .And(M_RequisicaoFundos.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
            .And(M_RequisicaoFundos.Columns.NumeroRequisicao).IsEqualTo(NumeroRequisicao) _
            .And(M_RequisicaoFundosRubricas.Columns.DataPagamento).IsNotNull() _
            .OrderDesc(M_RequisicaoFundosRubricas.DataPagamentoColumn.QualifiedName) _
            .ExecuteDataSet

        If ds.Tables(0).Rows.Count > 0 Then
            ' Obter a data de pagamento
            Dim dataPagamento As Date = ds.Tables(0).Rows(0).Try("DataPagamento", New Date(1900, 1, 1)).Date

            If dataPagamento <= Dia.Date Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

#End Region

End Class
End Namespace
