' Restores the revenue rows and budget lines that Cont_2012529's updates leave negated. It selects
' rows with AnoEconomico -2023, the given rubrica and designation and one of four source numbers,
' joining on the negated source key, then flips each value back with -1*. Each key gets two SQL.X
' updates stamped with _LogVersao. Run defers to the inherited MotherRun.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012532
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.532"

#Region "Actualizações"
    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        ' The join negates re.fk_fonteFinanciamento because the stored key is negative: a stored
        ' -88 is matched against source 88.
        Dim query As String = "SELECT re.PK_ReceitaEstado FROM D_ReceitasEstado re INNER JOIN d_fonteFinanciamento ON pk_fonteFinanciamento=-1*re.fk_fonteFinanciamento WHERE re.AnoEconomico=-2023 AND re.rubrica = '06.05.01.OD.00' AND re.designacao = 'Transferências Correntes - Administração Local - Continente'  AND numFonteFinanciamento IN (541017,541019,541095,541096) "
        Dim dt As DataTable = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)

        For Each dr As DataRow In dt.Rows()
            Dim pk As Integer = dr.Try("PK_ReceitaEstado", 0)
            ' Budget lines hold the negated revenue key, so the filter uses -1*pk. Revenue key 500
            ' finds lines with FK_ReceitaEstado -500 and sets them back to 500.
            query = "UPDATE D_rubricasorcamentais SET FK_ReceitaEstado = -1*FK_ReceitaEstado, FK_Escola = -1*FK_Escola, AnoEconomico = -1*AnoEconomico, ModifiedON = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (FK_ReceitaEstado = " & -1 * pk & ")"
            SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)
            query = "UPDATE D_ReceitasEstado SET FK_Escola = -1*FK_Escola, AnoEconomico = -1*AnoEconomico, FK_FonteFinanciamento = -1*FK_FonteFinanciamento, ModifiedON = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_ReceitaEstado = " & pk & ")"
            SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)
        Next dr

    End Sub

    Public Overrides Function Version() As String
        Return "2012.532"
    End Function
    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2023, 1, 17, 21, 40, 0)
        End Get
    End Property
    Public Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
#End Region

End Class
