' Negates the school, year and source keys of 2023 state revenue rows with rubrica 06.05.01.OD.00,
' the given designation and one of four source numbers, together with the budget lines that point
' to them. One SQL.Q call selects the revenue keys. Each key then gets two SQL.X updates stamped
' with _LogVersao. Run defers to the inherited MotherRun.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012529
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.529"

#Region "Actualizações"
    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        Dim query As String = "SELECT re.PK_ReceitaEstado FROM D_ReceitasEstado re INNER JOIN d_fonteFinanciamento ON pk_fonteFinanciamento=re.fk_fonteFinanciamento WHERE re.AnoEconomico=2023 AND re.rubrica = '06.05.01.OD.00' AND re.designacao='Transferências Correntes - Administração Local - Continente' AND numFonteFinanciamento IN (541017,541019,541095,541096) "
        Dim dt As DataTable = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)

        For Each dr As DataRow In dt.Rows()
            Dim pk As Integer = dr.Try("PK_ReceitaEstado", 0)
            ' -ABS never yields a positive value, so a value that is already negative stays
            ' negative instead of flipping back: 2023 and -2023 both become -2023.
            query = "UPDATE D_rubricasorcamentais SET FK_ReceitaEstado = -ABS(FK_ReceitaEstado), FK_Escola = -ABS(FK_Escola), AnoEconomico = -ABS(AnoEconomico), ModifiedON = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (FK_ReceitaEstado = " & pk & ")"
            SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)
            ' PK_ReceitaEstado itself stays positive, so both updates, and any later lookup by pk,
            ' still find the row.
            query = "UPDATE D_ReceitasEstado SET FK_Escola = -ABS(FK_Escola), AnoEconomico = -ABS(AnoEconomico), FK_FonteFinanciamento = -ABS(FK_FonteFinanciamento), ModifiedON = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_ReceitaEstado = " & pk & ")"
            SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)
        Next dr

    End Sub

    Public Overrides Function Version() As String
        Return "2012.529"
    End Function
    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2023, 1, 11, 15, 0, 0)
        End Get
    End Property
    Public Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
#End Region

End Class
