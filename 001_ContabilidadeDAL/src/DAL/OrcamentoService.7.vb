' Keeps the budget proposal value rows for a fiscal year and an orcamento, and answers whether
' such rows or imports exist. Rows are soft-deleted through DeletedOn/DeletedBy. Saving marks
' every live row of the year and orcamento as deleted, then saves each list item with the delete
' marks cleared, so afterwards the live set is exactly the list. The readers return only rows with
' a null DeletedOn and rebuild OLINHA objects from them. A null registered value is written and
' read back as GetValorParaNulosPropostaOrcamento(), so a missing value keeps the same placeholder
' on both sides.
Imports System.Data.SqlClient
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.SubSonicHelper
Imports JS_ControloOrcamental
Imports InovarDAL
Imports SubSonic
Imports System.Web
Imports System.Web.Configuration
Imports System.ServiceModel

Namespace DAL
    Partial Public Class OrcamentoService

#Region "PROPOSTA ORÇAMENTO"

        ''' <summary>
        ''' Replaces the live proposal rows for one year and orcamento with LstDados, then writes a
        ''' log entry with the item count.
        ''' </summary>
        Public Sub SavePropostaOrcamentoValores(ByVal AnoEconomico As Integer,
                                                ByVal Fk_Orcamento As Integer,
                                                ByVal LstDados As List(Of DTOPropostaOrcamento),
                                                ByVal UtilizadorLOG As String)
            ' Taken once and embedded as a literal in the UPDATE, so every row deleted by one call
            ' shares the same DeletedOn.
            Dim DataAtual As String = DateTime.Now.ToSqlDateTime

            'ELIMINAR OS PREVIOS QUE EXISTAM
            Dim Query As String = "UPDATE " & Tables.E_PropOrcamentoValores & " SET " & E_PropOrcamentoValores.Columns.DeletedOn & "= '" & DataAtual & "', " & E_PropOrcamentoValores.Columns.DeletedBy & "=@UtilizadorLOG "
            Query &= "WHERE " & E_PropOrcamentoValores.Columns.Ano & "=@AnoEconomico AND " & E_PropOrcamentoValores.Columns.FK_Orcamento & "=@Fk_Orcamento "
            ' Rows that were already deleted are left out, so they keep their original DeletedOn
            ' and DeletedBy.
            Query &= "AND " & E_PropOrcamentoValores.Columns.DeletedOn & " IS NULL"
            ' The soft delete runs before the loop, and no transaction here spans it and the
            ' saves. If a Save throws, the earlier rows stay deleted and only the items saved so
            ' far are live.
            SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, Query, SQL.Parameter("AnoEconomico", AnoEconomico),
                                                                           SQL.Parameter("Fk_Orcamento", Fk_Orcamento),
                                                                           SQL.Parameter("UtilizadorLOG", UtilizadorLOG))

            ' With an empty list, the call only soft-deletes the current rows and logs Num
            ' Registos: 0.
            For Each Linha In LstDados
                ' The entity is built from the item's key. A key that names a row just marked
                ' deleted by the UPDATE reaches that same row, and Ano and FK_Orcamento are
                ' overwritten with the call's values.
                Dim Dados As New E_PropOrcamentoValores(Linha.Pk_PropostaOrcamValor)
                Dados.Ano = AnoEconomico
                Dados.Atividade = Linha.Proposta.ACT
                Dados.Bloco = Linha.Proposta.[BLC]
                Dados.ClEconomica1 = Linha.Proposta.CE1
                Dados.ClEconomica2 = Linha.Proposta.CE2
                Dados.ContaPOC = Linha.Proposta.CT
                Dados.DescClEconomica = Linha.Proposta.DCE
                Dados.DescricaoPOCE = Linha.Proposta.DCT
                Dados.FF = Linha.Proposta.FOFI
                Dados.FK_Orcamento = Fk_Orcamento
                Dados.Justificacao = Linha.Proposta.JST
                Dados.NumElementos = Linha.Proposta.NEL
                Dados.PropostaAno = Linha.Proposta.PRP
                Dados.ValCorrigidoAnoAnterior = Linha.Proposta.DSP_COR
                ' A missing DSP_REG is stored as the value from
                ' GetValorParaNulosPropostaOrcamento(). The readers use the same value as their
                ' default when the column is null.
                Dados.ValRegistadoAnoAnterior = If(Linha.Proposta.DSP_REG.HasValue, Linha.Proposta.DSP_REG.Value, GetValorParaNulosPropostaOrcamento())

                ' Clearing both marks is required: without it, a row reached by the key would keep
                ' the deletion stamped on it by the UPDATE and disappear from every reader.
                Dados.DeletedOnHasValue = False
                Dados.DeletedBy = Nothing
                Dados.Save(UtilizadorLOG)
            Next

            Dim UtilService = New UtilService()
            UtilService.SaveRegistoLOG(AnoEconomico, "GRAVOU PROPOSTA ORÇAMENTO", "FK_Ocamento: " & Fk_Orcamento & ", Num Registos: " & LstDados.Count, Nothing, UtilizadorLOG)
        End Sub

        ''' <summary>
        ''' Returns True when at least one live proposal row exists for the orcamento, in any year;
        ''' TOP 1 stops the query at the first match.
        ''' </summary>
        Public Function TemPropostaOrcamentoAssociada(ByVal Fk_Orcamento As Integer) As Boolean
            Dim Query As String = DB.Select("TOP 1 " & E_PropOrcamentoValores.Columns.PK_PropOrcamentoValores).From(E_PropOrcamentoValores.Schema).BuildSqlStatement
            Query &= "WHERE " & E_PropOrcamentoValores.Columns.FK_Orcamento & "=@Fk_Orcamento "
            Query &= "AND " & E_PropOrcamentoValores.Columns.DeletedOn & " IS NULL "
            Dim Dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, Query, SQL.Parameter("Fk_Orcamento", Fk_Orcamento))
            Return Dt.Rows.Count > 0
        End Function

        ''' <summary>
        ''' Returns True when that orcamento has a non-zero FK_LogImpIGEFE. ISNULL makes a null
        ''' count as 0, so null and 0 both give False.
        ''' </summary>
        Public Function TemImportacaoPropostaOrcamentoAssociada(ByVal Fk_Orcamento As Integer) As Boolean
            Dim Query As String = DB.Select("TOP 1 " & E_Orcamento.Columns.PK_Orcamento).From(E_Orcamento.Schema).BuildSqlStatement
            Query &= "WHERE " & E_Orcamento.Columns.PK_Orcamento & "=@Fk_Orcamento "
            Query &= "AND ISNULL(" & E_Orcamento.Columns.FK_LogImpIGEFE & ",0)<>0 "
            Dim Dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, Query, SQL.Parameter("Fk_Orcamento", Fk_Orcamento))
            Return Dt.Rows.Count > 0
        End Function

        ''' <summary>
        ''' Same test as above, but over every orcamento of the given AnoEconomico rather than a
        ''' single key.
        ''' </summary>
        Public Function TemImportacaoPropostaOrcamentoAssociadaNoAno(ByVal Ano As Integer) As Boolean
            Dim Query As String = DB.Select("TOP 1 " & E_Orcamento.Columns.PK_Orcamento).From(E_Orcamento.Schema).BuildSqlStatement
            Query &= "WHERE " & E_Orcamento.Columns.AnoEconomico & "=@Ano "
            Query &= "AND ISNULL(" & E_Orcamento.Columns.FK_LogImpIGEFE & ",0)<>0 "
            Dim Dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, Query, SQL.Parameter("Ano", Ano))
            Return Dt.Rows.Count > 0
        End Function

        ''' <summary>
        ''' Same yearly test, applied to the E_OrcamentoReceita table.
        ''' </summary>
        Public Function TemImportacaoPropostaOrcamentoReceitaAssociadaNoAno(ByVal Ano As Integer) As Boolean
            Dim Query As String = DB.Select("TOP 1 " & E_OrcamentoReceita.Columns.PK_OrcamentoReceita).From(E_OrcamentoReceita.Schema).BuildSqlStatement
            Query &= "WHERE " & E_OrcamentoReceita.Columns.AnoEconomico & "=@Ano "
            Query &= "AND ISNULL(" & E_OrcamentoReceita.Columns.FK_LogImpIGEFE & ",0)<>0 "
            Dim Dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, Query, SQL.Parameter("Ano", Ano))
            Return Dt.Rows.Count > 0
        End Function

        ''' <summary>
        ''' Returns the live proposal rows of every orcamento in the year, each wrapped with its own
        ''' key and FK_Orcamento.
        ''' </summary>
        Public Function GetValoresPropostaOrcamento(AnoEconomico As Integer) As List(Of DTOPropostaOrcamento)
            Dim Lista As New List(Of DTOPropostaOrcamento)
            Dim Dt As DataTable = DB.Select.From(E_PropOrcamentoValores.Schema).
                                            Where(E_PropOrcamentoValores.Columns.Ano).IsEqualTo(AnoEconomico).
                                            And(E_PropOrcamentoValores.Columns.DeletedOn).IsNull.
                                            ExecuteDataSet.Tables(0)
            For Each Row As DataRow In Dt.Rows
                ' DataRows.Try supplies the given default when the column is missing or null: 0
                ' for keys and counts, "" for text.
                Dim Pk_PropostaOrcamValor As Integer = DataRows.Try(Row, E_PropOrcamentoValores.Columns.PK_PropOrcamentoValores, 0)
                Dim Fk_Orcamento As Integer = DataRows.Try(Row, E_PropOrcamentoValores.Columns.FK_Orcamento, 0)
                Dim Proposta As New JS_ControloOrcamental.OLINHA
                Proposta.ACT = DataRows.Try(Row, E_PropOrcamentoValores.Columns.Atividade, "")
                Proposta.BLC = DataRows.Try(Row, E_PropOrcamentoValores.Columns.Bloco, "")
                Proposta.CE1 = DataRows.Try(Row, E_PropOrcamentoValores.Columns.ClEconomica1, "")
                Proposta.CE2 = DataRows.Try(Row, E_PropOrcamentoValores.Columns.ClEconomica2, "")
                Proposta.CT = DataRows.Try(Row, E_PropOrcamentoValores.Columns.ContaPOC, "")
                Proposta.DCE = DataRows.Try(Row, E_PropOrcamentoValores.Columns.DescClEconomica, "")
                Proposta.DCT = DataRows.Try(Row, E_PropOrcamentoValores.Columns.DescricaoPOCE, "")
                Proposta.FOFI = DataRows.Try(Row, E_PropOrcamentoValores.Columns.FF, "")
                Proposta.JST = DataRows.Try(Row, E_PropOrcamentoValores.Columns.Justificacao, "")
                Proposta.NEL = DataRows.Try(Row, E_PropOrcamentoValores.Columns.NumElementos, 0)
                ' Numeric amounts fall back to 0.0. DSP_REG instead falls back to the placeholder,
                ' which the next save turns back into the same stored value.
                Proposta.PRP = DataRows.Try(Of Double)(Row, E_PropOrcamentoValores.Columns.PropostaAno, 0.0)
                Proposta.DSP_COR = DataRows.Try(Of Double)(Row, E_PropOrcamentoValores.Columns.ValCorrigidoAnoAnterior, 0.0)
                Proposta.DSP_REG = DataRows.Try(Of Double)(Row, E_PropOrcamentoValores.Columns.ValRegistadoAnoAnterior, CDbl(GetValorParaNulosPropostaOrcamento()))

                ' The year comes from the argument rather than the row, which is safe because the
                ' query filters on it.
                Dim Item As New DTOPropostaOrcamento(Pk_PropostaOrcamValor, Fk_Orcamento, AnoEconomico, Proposta)
                Lista.Add(Item)
            Next
            Return Lista
        End Function

        ''' <summary>
        ''' Overload that also filters on Fk_Orcamento, so every returned item carries that same
        ''' orcamento key.
        ''' </summary>
        Public Function GetValoresPropostaOrcamento(AnoEconomico As Integer, Fk_Orcamento As Integer) As List(Of DTOPropostaOrcamento)
            Dim Lista As New List(Of DTOPropostaOrcamento)
            Dim Dt As DataTable = DB.Select.From(E_PropOrcamentoValores.Schema).
                                             Where(E_PropOrcamentoValores.Columns.Ano).IsEqualTo(AnoEconomico).
                                             And(E_PropOrcamentoValores.Columns.FK_Orcamento).IsEqualTo(Fk_Orcamento).
                                             And(E_PropOrcamentoValores.Columns.DeletedOn).IsNull.
                                             ExecuteDataSet.Tables(0)
            For Each Row As DataRow In Dt.Rows
                Dim Pk_PropostaOrcamValor As Integer = DataRows.Try(Row, E_PropOrcamentoValores.Columns.PK_PropOrcamentoValores, 0)
                Dim FIPk_Orcamento As Integer = DataRows.Try(Row, E_PropOrcamentoValores.Columns.FK_Orcamento, 0)
                Dim Proposta As New JS_ControloOrcamental.OLINHA
                Proposta.ACT = DataRows.Try(Row, E_PropOrcamentoValores.Columns.Atividade, "")
                Proposta.BLC = DataRows.Try(Row, E_PropOrcamentoValores.Columns.Bloco, "")
                Proposta.CE1 = DataRows.Try(Row, E_PropOrcamentoValores.Columns.ClEconomica1, "")
                Proposta.CE2 = DataRows.Try(Row, E_PropOrcamentoValores.Columns.ClEconomica2, "")
                Proposta.CT = DataRows.Try(Row, E_PropOrcamentoValores.Columns.ContaPOC, "")
                Proposta.DCE = DataRows.Try(Row, E_PropOrcamentoValores.Columns.DescClEconomica, "")
                Proposta.DCT = DataRows.Try(Row, E_PropOrcamentoValores.Columns.DescricaoPOCE, "")
                Proposta.FOFI = DataRows.Try(Row, E_PropOrcamentoValores.Columns.FF, "")
                Proposta.JST = DataRows.Try(Row, E_PropOrcamentoValores.Columns.Justificacao, "")
                Proposta.NEL = DataRows.Try(Row, E_PropOrcamentoValores.Columns.NumElementos, 0)
                Proposta.PRP = DataRows.Try(Of Double)(Row, E_PropOrcamentoValores.Columns.PropostaAno, 0.0)
                Proposta.DSP_COR = DataRows.Try(Of Double)(Row, E_PropOrcamentoValores.Columns.ValCorrigidoAnoAnterior, 0.0)
                ' As in the yearly reader, a null ValRegistadoAnoAnterior becomes the placeholder
                ' converted to Double.
                Proposta.DSP_REG = DataRows.Try(Of Double)(Row, E_PropOrcamentoValores.Columns.ValRegistadoAnoAnterior, CDbl(GetValorParaNulosPropostaOrcamento()))

                Dim Item As New DTOPropostaOrcamento(Pk_PropostaOrcamValor, FIPk_Orcamento, AnoEconomico, Proposta)
                Lista.Add(Item)
            Next
            Return Lista
        End Function

        ''' <summary>
        ''' Returns the latest ModifiedOn of the orcamento's proposal rows as text, or "" when there
        ''' is none. There is no DeletedOn filter, so rows soft-deleted by a later save still count
        ''' toward the maximum.
        ''' </summary>
        Public Function GetDataGravacaoPropostaOrcamento(FkOrcamento As Integer) As String
            Dim Dt As DataTable = DB.Select("MAX(" & E_PropOrcamentoValores.Columns.ModifiedOn & ") AS Data").
                From(E_PropOrcamentoValores.Schema).
                Where(E_PropOrcamentoValores.Columns.FK_Orcamento).IsEqualTo(FkOrcamento).
                ExecuteDataSet.Tables(0)

            ' An aggregate without GROUP BY returns one row even when nothing matches, so the
            ' empty case usually arrives as a null Data value instead.
            If Dt.Rows.Count = 0 Then Return ""
            ' A null MAX falls back to the fixed default date. For example, an orcamento with no
            ' rows gives null, then the default, then "" on the next line.
            Dim Data As Date = DataRows.Try(Of Date)(Dt.Rows(0), "Data", New DateTime(1900, 1, 1))
            If Data = New DateTime(1900, 1, 1) Then Return ""
            ' Any real date is returned formatted by To_ddmmyyyyhhmmss.
            Return Data.To_ddmmyyyyhhmmss
        End Function

#End Region

    End Class
End Namespace
