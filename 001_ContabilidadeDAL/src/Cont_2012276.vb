' Links D_Analitica rows to the Fk_BalancoExistencias of their M_LancamentoPOC entry, then rounds
' the debit and credit values of those entries to two decimals for one AnoEconomico.
' AtualizaTabelaAnalitica runs first because it creates the column it fills. Run hands off to the
' inherited MotherRun.
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Class Cont_2012276 : Inherits AtualizacaoHelper : Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.276"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        AtualizaTabelaAnalitica()
        Dim strSQL As String

        ' ROUND(x,2) keeps two decimal places, e.g. 10.456 becomes 10.46; only entries with a
        ' positive Fk_BalancoExistencias are rounded.
        strSQL = "UPDATE M_LancamentoPOC SET ValorDebito=ROUND(ValorDebito,2),ValorCredito=ROUND(ValorCredito,2),ModifiedOn=GETDATE(),ModifiedBy='" & _LogVersao & "' "
        strSQL &= "WHERE Fk_BalancoExistencias>0 and AnoEconomico=2017"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
    End Sub

    Public Sub AtualizaTabelaAnalitica()
        ' The new column has to be in place before the per-row UPDATE below writes to it.
        CriaCampo("Fk_BalancoExistencias", "D_Analitica", "INT", "0")
        Dim strSQL As String = "SELECT D_Analitica.PK_Analitica,M_LancamentoPOC.PK_LancamentoPOC,M_LancamentoPOC.Fk_BalancoExistencias "
        strSQL &= "FROM M_LancamentoPOC INNER JOIN D_Analitica ON "
        strSQL &= "D_Analitica.FK_LancamentoPOC = M_LancamentoPOC.PK_LancamentoPOC "
        ' Only analytic rows with zero Fk_BalancoSASE, Fk_Encargo and Fk_EncargoSASE are picked,
        ' so rows already tied to one of those are not linked.
        strSQL &= "WHERE M_LancamentoPOC.Fk_BalancoExistencias>0 "
        strSQL &= "AND D_Analitica.Fk_BalancoSASE=0 AND D_Analitica.Fk_Encargo=0 AND D_Analitica.Fk_EncargoSASE=0"
        Dim DT As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
        For Each R As DataRow In DT.Rows
            Dim PK_Analitica As Integer = DataRows.Try(R, "PK_Analitica", 0)
            Dim Fk_BalancoExistencias As Integer = DataRows.Try(R, "Fk_BalancoExistencias", 0)
            ' A row whose value reads back as 0 is skipped; each remaining row gets its own UPDATE
            ' keyed by PK_Analitica.
            If Fk_BalancoExistencias > 0 Then
                strSQL = "UPDATE D_Analitica SET Fk_BalancoExistencias=" & Fk_BalancoExistencias & ", ModifiedOn=GETDATE(),ModifiedBy='" & _LogVersao & "' WHERE PK_Analitica=" & PK_Analitica
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
            End If
        Next
    End Sub


    Public Overrides Function Version() As String
        Return "2012.276"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 9, 12, 17, 15, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
