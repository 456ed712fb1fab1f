' Runs three independent fixes. It marks a batch of duplicated D_LOG rows so they no longer match
' their log type, clears a persisted validation model on the Ident connection, and brings in a new
' economic classification that replaces the old one in current budgets.
' CriaNovaClassificacaoEconomica works in stages: find or create the new classification, collect
' the old classification keys, retire their year links, then swap each budget value line for a
' zero-valued line on the new key. Each stage returns early when the one before it produced
' nothing.
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core
Imports ContabilidadeDAL.PlanoContabilidade
Imports ContabilidadeDAL.Models
Imports ContabilidadeDAL.LancamentosContabilidade
Imports ContabilidadeDAL.SaftPt.Models
Imports ContabilidadeDAL.SaftPt
Imports ContabilidadeDAL.Orcamento
Imports ContabilidadeDAL.FluxoEconomico
Imports ContabilidadeDAL.DAL.AtualizacaoSNC
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.Aquisicoes
Imports ContabilidadeDAL.Utils
Imports ContabilidadeDAL.Models.LigacoesFornecedores
Imports ContabilidadeDAL.Models.GuiasCompRec

Friend Class Cont_2012303
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.303"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        'Anula os registos de LOG duplicados entre 14 e 17 de Janeiro de 2018

        Dim sqlSelect = "SELECT PK_LOG FROM D_LOG WHERE (TipoLOG = '655E1FD3-268B-4F4E-BB7E-2097BA59E22F') and (Createdon between '20180114' and '20180117') "
        Dim dtLogs = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlSelect, SQL.EmptyParam)
        For Each rowLog As DataRow In dtLogs.Rows
            Dim pkLog = rowLog.Try(Of Integer)("PK_LOG", 0)
            ' Rows are retired rather than deleted. The '--' prefix on TipoLOG and RegistoLOG and
            ' the sign flip on AnoEconomico keep the original values recoverable, and because the
            ' SELECT matches TipoLOG exactly, a re-run does not pick these rows up again.
            sqlSelect = "UPDATE D_LOG SET TipoLOG = '--655E1FD3-268B-4F4E-BB7E-2097BA59E22F', AnoEconomico = -1 * AnoEconomico, RegistoLOG = '--' + RegistoLOG, ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (PK_LOG = " & pkLog & ") "
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlSelect, SQL.EmptyParam)
        Next

        'Limpa a validação dos envios automáticos de ficheiros ao IGEFE

        Dim sqlUpdate = "UPDATE _NewModelPersistence SET Model = '' WHERE ( Pk_NewModelPersistence = 'ValidaEnvioFicheirosIGEFEPelaTaskUpdater') "
        ' Runs on the Ident connection, not Contabilidade. Setting Model to '' on the one keyed
        ' row empties the stored validation but keeps the row itself.
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Ident, sqlUpdate, SQL.EmptyParam)

        'Cria nova classificação económica de Ajudas de Custo

        CriaNovaClassificacaoEconomica("01", "02", "04", "01.02.04", "A0", "A1", "Ajudas de Custo", "P")

    End Sub

    ''' <summary>
    ''' Creates the classification named by the six key arguments if it is missing, then moves
    ''' matching budget data onto it. If the classification already exists, the whole method does
    ''' nothing, so repeated runs do not add duplicate lines.
    ''' </summary>
    Private Sub CriaNovaClassificacaoEconomica(Classif1 As String, Classif2 As String, Classif3 As String, ClassifNova As String, Alinea As String, SubAlinea As String, Descricao As String, Bloco As String)

        Dim idCENova As Integer = 0

        Dim sqlCE = "SELECT PK_ClassificacaoEconomica FROM D_ClassificacaoEconomica WHERE (Classif1 = '" & Classif1 & "') AND (Classif2 = '" & Classif2 & "') AND (Classif3 = '" & Classif3 & "') "
        sqlCE += "AND (Classificacao = '" & ClassifNova & "') AND (Alinea = '" & Alinea & "') AND (SubAlinea = '" & SubAlinea & "') "
        sqlCE += "GROUP BY PK_ClassificacaoEconomica "
        Dim dtCEs = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlCE, SQL.EmptyParam)
        If dtCEs.Rows.Count > 0 Then
            idCENova = dtCEs.Rows(0).Try(Of Integer)("PK_ClassificacaoEconomica", 0)
        End If

        If idCENova <> 0 Then
            'Já existe a CE Nova, aborta o método 
            Return
        End If

        'Cria a CE nova

        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica(Classif1, Classif2, Classif3, ClassifNova, Descricao, Alinea, SubAlinea, 2018, _LogVersao, Bloco)

        ' The same lookup query is run again to read the key of the new row. If creation produced
        ' no row, idCENova stays 0 and the migration stops.
        dtCEs = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlCE, SQL.EmptyParam)
        If dtCEs.Rows.Count > 0 Then
            idCENova = dtCEs.Rows(0).Try(Of Integer)("PK_ClassificacaoEconomica", 0)
        End If

        If idCENova = 0 Then
            Return
        End If

        Dim listCEs = New List(Of Integer)

        'Obtem CEs que vão ser substituidas pela nova

        sqlCE = "SELECT PK_ClassificacaoEconomica FROM D_ClassificacaoEconomica WHERE (Classificacao = '01.02.04') AND (Alinea IN ('','00')) AND (SubAlinea IN ('','00')) "
        sqlCE += "GROUP BY PK_ClassificacaoEconomica "
        dtCEs = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlCE, SQL.EmptyParam)
        For Each rowCE As DataRow In dtCEs.Rows
            listCEs.Add(rowCE.Try(Of Integer)("PK_ClassificacaoEconomica", 0))
        Next

        If listCEs.Count = 0 Then
            Return
        End If

        'Atualiza PK_clasificacaoEcAnoEc

        sqlCE = "SELECT PK_ClassificacaoEcAnoEc "
        sqlCE += "FROM D_ClassificacaoEcAnoEc "
        ' Only year links still in use from the threshold year onward are retired. Negating both
        ' the classification key and the year moves them out of this filter, so a later run does
        ' not select them again.
        sqlCE += "WHERE (AnoEconomico >= 2018) AND (EmUso <> 0) AND (FK_Classificacao_Economica IN " & DAL.UtilService.BuildIN(listCEs, "") & ") "
        dtCEs = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlCE, SQL.EmptyParam)

        For Each rowCECE As DataRow In dtCEs.Rows
            Dim pkCECE = rowCECE.Try(Of Integer)("PK_ClassificacaoEcAnoEc", 0)
            Dim updateCECE = "UPDATE D_ClassificacaoEcAnoEc SET FK_Classificacao_Economica = -1 * FK_Classificacao_Economica, AnoEconomico = -1 * AnoEconomico, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_ClassificacaoEcAnoEc = " & pkCECE & ") "
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, updateCECE, SQL.EmptyParam)
        Next

        'Adiciona nova linha a E_OrcamentoValores

        sqlCE = "SELECT E_OrcamentoValores.PK_OrcamentoValor, E_OrcamentoValores.FK_Orcamento "
        sqlCE += "FROM E_OrcamentoValores INNER JOIN "
        sqlCE += "E_Orcamento ON E_OrcamentoValores.FK_Orcamento = E_Orcamento.PK_Orcamento "
        sqlCE += "WHERE (E_Orcamento.AnoEconomico >= 2018) AND (E_OrcamentoValores.FK_ClassificacaoEconomica IN " & DAL.UtilService.BuildIN(listCEs, "") & ") "
        dtCEs = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlCE, SQL.EmptyParam)

        For Each rowCversao As DataRow In dtCEs.Rows
            Dim pkOCV = rowCversao.Try(Of Integer)("PK_OrcamentoValor", 0)
            Dim fkOrc = rowCversao.Try(Of Integer)("FK_Orcamento", 0)
            ' For example, value line PK 10 with FK_Orcamento 40 and FK_ClassificacaoEconomica 7
            ' becomes -40 and -7, which detaches it from budget 40. A new line is then inserted
            ' for budget 40 on idCENova with Valor 0, so the old amount is not carried over.
            Dim sqlUpdOcv = "UPDATE E_OrcamentoValores SET FK_Orcamento = -1 * FK_Orcamento, FK_ClassificacaoEconomica = -1 * FK_ClassificacaoEconomica, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_OrcamentoValor = " & pkOCV & ") "
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlUpdOcv, SQL.EmptyParam)
            sqlUpdOcv = "INSERT INTO E_OrcamentoValores (FK_Orcamento, FK_ClassificacaoEconomica, Bloco, ClassificacaoEconomica, Descricao, Valor, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
            sqlUpdOcv += "VALUES (" & fkOrc & ", " & idCENova & ", '" & Bloco & "', '" & ClassifNova & "', '" & Descricao & "', 0, GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "')"
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlUpdOcv, SQL.EmptyParam)
        Next

    End Sub
    Public Overrides Function Version() As String
        Return "2012.303" '<-Colocar a versao a atualizar
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2018, 1, 16, 15, 25, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
