' Corrects one account code in the year-suffixed M_LancamentoPOC_2019 table and makes sure the
' corrected account exists in D_ContasPOC. In each matching entry, '02020158' is replaced by
' '02029958' in ContaPOC. Then, if no active undeleted account with the new code exists, the rows
' carrying the old code are copied under the new code. The whole step is skipped when the table is
' absent.
Imports System.Data
Imports System.Data.SqlClient
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012429
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.429"

    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        Dim strSQL As String
        Dim dt As DataTable
        Dim dr As DataRow
        Dim pkLancamento As Integer

        If Not VerificaExisteTabela("M_LancamentoPOC_2019") Then
            Exit Sub
        End If

        'OBTER AS CONTAS ERRADAS DE LANCAMENTO POC
        strSQL = "SELECT PK_LancamentoPOC, ContaPOC "
        strSQL &= "FROM M_LancamentoPOC_2019 "
        ' In LIKE the underscores match any single character and the leading % allows any prefix,
        ' so only the tail of ContaPOC is fixed.
        strSQL &= "WHERE (ContaPOC LIKE '%0202015800000123#123_000_02.02.99.DE.10') "
        dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)

        For Each dr In dt.Rows
            pkLancamento = dr.Try("PK_LancamentoPOC", 0)
            Dim strContaErrada = dr.Try("ContaPOC", "")
            ' Replace changes every occurrence. For example,
            ' '...0202015800000123#123_000_02.02.99.DE.10' becomes
            ' '...0202995800000123#123_000_02.02.99.DE.10'.
            Dim strContaCorrecta = Replace(strContaErrada, "02020158", "02029958")

            strSQL = "UPDATE M_LancamentoPOC_2019 SET ContaPOC = '" & Replace(strContaCorrecta, "'", "''") & "', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (PK_LancamentoPOC = " & pkLancamento & ")"
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
        Next

        'CRIAR A CONTA CORRECTA SE NAO EXISTIR
        strSQL = "SELECT PK_ContaPOC,CodigoConta "
        strSQL &= "FROM D_ContasPOC "
        strSQL &= "WHERE (AnoCivil = 2019) AND (Ativa = 1) and (Deleted = 0) AND (CodigoConta = '0110202995800000123') "

        dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)

        ' Runs only when no active, undeleted row with the new code exists. If no source row
        ' matches the old code, the INSERT ... SELECT adds nothing, and each matching source row
        ' yields one copy.
        If dt.Rows.Count = 0 Then
            strSQL = "INSERT INTO D_ContasPOC (FK_Escola, CodigoConta, Descricao, Ativa, Deleted, Classificacao, ClassificacaoAA, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy, "
            strSQL &= "AnoCivil, PCC, PCL, AlteracaoEscola, ContaIGEFEOficial, VidaUtilInventario, TipoContaReceitaDespesa, BLC_DR1, BLC_DR2, SinalNegativo) "
            ' Changing '0110202015800000123' to '0110202995800000123' is the same
            ' 02020158-to-02029958 substitution. It is applied to CodigoConta and
            ' ContaIGEFEOficial, while the other columns are copied unchanged.
            strSQL &= "SELECT FK_Escola, replace(CodigoConta, '0110202015800000123','0110202995800000123') AS CodigoConta, Descricao, Ativa, Deleted, Classificacao, ClassificacaoAA, GETDATE() AS CreatedOn, '" & _LogVersao & "' AS CreatedBy, GETDATE() AS ModifiedOn, '" & _LogVersao & "' AS ModifiedBy, "
            strSQL &= "AnoCivil, PCC, PCL, AlteracaoEscola, replace(ContaIGEFEOficial,'0110202015800000123','0110202995800000123') AS ContaIGEFEOficial, VidaUtilInventario, TipoContaReceitaDespesa, BLC_DR1, BLC_DR2, SinalNegativo "
            strSQL &= "FROM D_ContasPOC "
            strSQL &= "WHERE (AnoCivil = 2019) AND (Ativa = 1) and (Deleted = 0) AND (CodigoConta LIKE '0110202015800000123')"

            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
        End If
    End Sub

#Region "Metodos de Update"
    Public Overrides Function Version() As String
        Return "2012.429"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2019, 10, 11, 15, 0, 0)
        End Get
    End Property

    Public Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
#End Region
End Class
