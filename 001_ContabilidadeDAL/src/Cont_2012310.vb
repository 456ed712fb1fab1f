' Makes two corrections to 2018 accounting data. First it moves RDF postings whose account starts
' with 6223# and ends with _02.02.25B000 to the matching account that starts with 63129#. Then
' CORRECAO_DESCR_FC_COL6 copies DescCliente from column-6 rows of M_ReceitasNaoCobradas onto their
' linked M_FolhaCofre rows of school 1. Before each change it writes a log entry holding the old
' and the new text.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.SubSonicHelper
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.DAL
Imports MSQL = MilaLia.Core.SQL

Class Cont_2012310
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.310"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        Dim Sql As String

        ' Corrige conta valores penalizacao
        Sql = "SELECT PK_LancamentoPOC, ContaPOC "
        Sql &= "FROM M_LancamentoPOC "
        ' In this LIKE pattern # is a plain character, so the filter selects accounts that begin
        ' with 6223#. The suffix is tested in code below.
        Sql &= "WHERE (AnoEconomico = 2018) AND (ContaPOC LIKE '6223#%') AND (CodigoTipoLancamento = 'RDF')"

        Dim dt As DataTable = MSQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, Sql, MSQL.EmptyParam)

        For Each dr As DataRow In dt.Rows
            Dim pk As Integer = DataRows.Try(dr, "PK_LancamentoPOC", 0)
            Dim Conta As String = DataRows.Try(dr, "ContaPOC", "")
            If Not Conta.EndsWith("_02.02.25B000") Then Continue For

            ' Replace changes every occurrence, so 6223#7_02.02.25B000 becomes
            ' 63129#7_02.02.25B000.
            Dim NewConta As String = Replace(Conta, "6223#", "63129#")
            Sql = "UPDATE M_LancamentoPOC SET ContaPOC = '" & NewConta.EscapeToSql & "', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_LancamentoPOC = " & pk & ")"
            MSQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, Sql, MSQL.EmptyParam)
        Next

        ' Corrigir descricao cliente colunas 6
        CORRECAO_DESCR_FC_COL6()

    End Sub

    Private Sub CORRECAO_DESCR_FC_COL6()

        Dim Sql As String

        Sql = "SELECT DescCliente,M_FolhaCofre.Descricao,M_FolhaCofre.PK_FolhaCofre "
        Sql &= "FROM M_ReceitasNaoCobradas INNER JOIN M_FolhaCofre "
        Sql &= "ON PK_FolhaCofre=FK_FolhaCofre "
        Sql &= "WHERE M_ReceitasNaoCobradas.AnoEconomico=2018 "
        Sql &= "AND NumeroColunaFolhaCofre=6 AND M_FolhaCofre.FK_Escola=1 "
        Sql &= "AND M_FolhaCofre.Descricao<>DescCliente AND FK_FolhaCofre>0 "
        ' The <> test leaves out rows that already match, so a rerun changes nothing. Null or
        ' empty DescCliente is excluded here and checked again in the loop.
        Sql &= "AND ISNULL(DescCliente,'')<>''"

        Dim dt As DataTable = MSQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, Sql, MSQL.EmptyParam)
        If dt.Rows.Count = 0 Then Exit Sub
        Dim SvcU As New UtilService
        For Each dr As DataRow In dt.Rows
            Dim DescCliente As String = DataRows.Try(dr, "DescCliente", "")
            If DescCliente = "" Then Continue For
            Dim DescrIni As String = DataRows.Try(dr, "Descricao", "")
            Dim PkFC As Integer = DataRows.Try(dr, "PK_FolhaCofre", 0)
            If PkFC = 0 Then Continue For

            ' The log text is a header followed by the key, the old description and the new one,
            ' separated by semicolons, e.g. 12;Old;New.
            Dim msgLog As String = "IdFC;DescrInicial;DescrModif={0};{1};{2}".FormatWith(PkFC, DescrIni, DescCliente)
            SvcU.SaveRegistoLOG(2018, "CORRECAO_DESCR_FC_COL6", msgLog, Nothing, _LogVersao)

            Sql = "UPDATE M_FolhaCofre SET Descricao='{0}',ModifiedOn=GETDATE(),ModifiedBy='{1}' WHERE PK_FolhaCofre={2} "
            ' DescCliente is escaped because it goes inside a quoted SQL literal.
            Sql = Sql.FormatWith(DescCliente.EscapeToSql, _LogVersao, PkFC)
            MSQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, Sql, MSQL.EmptyParam)
        Next

    End Sub

    Public Overrides Function Version() As String
        Return "2012.310"
    End Function

    Public ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2018, 2, 5, 17, 30, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
