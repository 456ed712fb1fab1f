' Merges one school's 2018 state-revenue rubrics 06.05.01.01.10.RF and .BM into .AE, which is
' renamed to 06.05.01.01.10. ChildRun first splits the rows it finds into the surviving key
' (_NovaPK) and the list to retire (dictR). It then renames or retires the revenue rows, sums the
' retired rows' budget amounts per column, adds those sums to the survivor's budget rows, and only
' then retires those budget rows. Retiring moves a row to FK_Escola -1, a negated year and a
' negated foreign key; it does not delete the row.
Imports MilaLia.Core.Extensions.Data

Class Cont_2012365
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.365"
    Public Overrides Sub ChildRun(pkEscola As Integer)

        'Cria nova receita Integracao MEGA
        Dim msqlRE As String = "SELECT * FROM "
        msqlRE &= "D_ReceitasEstado "
        msqlRE &= "WHERE (AnoEconomico = 2018) AND (FK_Escola = @FKEscola) AND (Rubrica IN ('06.05.01.01.10.AE', '06.05.01.01.10.RF', '06.05.01.01.10.BM')) "
        Dim dt As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, msqlRE, MilaLia.Core.SQL.Parameter("FKEscola", pkEscola))

        Dim dictR As New List(Of Integer)
        Dim _NovaPK As Integer = 0
        For Each dr As DataRow In dt.Rows
            Dim pk As Integer = dr.Try("PK_ReceitaEstado", 0)
            Dim codigo As String = dr.Try("Rubrica", "")
            If codigo = "06.05.01.01.10.AE" Then
                ' If more than one .AE row exists, the last one read wins.
                _NovaPK = pk
            Else
                dictR.Add(pk)
            End If
        Next
        ' Nothing changes unless both the .AE row and at least one RF or BM row are present.
        If dictR.Count > 0 AndAlso _NovaPK <> 0 Then
            Dim msql As String = "UPDATE D_ReceitasEstado SET Rubrica = '06.05.01.01.10', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_ReceitaEstado =  " & _NovaPK & ") "
            MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, msql, MilaLia.Core.SQL.EmptyParam)

            msql = "UPDATE D_ReceitasEstado SET FK_Escola = -1, AnoEconomico = -2018, FK_FonteFinanciamento = -1 * FK_FonteFinanciamento, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_ReceitaEstado IN  " & DAL.UtilService.BuildIN(dictR, "") & ") "
            MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, msql, MilaLia.Core.SQL.EmptyParam)

            'Retira o valor das RO antigas
            msql = "SELECT Coluna, SUM(Valor) AS Total FROM D_RubricasOrcamentais WHERE (AnoEconomico = 2018) AND (FK_ReceitaEstado IN  " & DAL.UtilService.BuildIN(dictR, "") & ") GROUP BY Coluna"
            ' These sums must be taken before the update below, which moves these budget rows to
            ' -2018 and would leave nothing to sum. Each column's total goes only to the .AE
            ' budget rows of the same column.
            dt = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, msql, MilaLia.Core.SQL.EmptyParam)
            For Each drTotal As DataRow In dt.Rows
                Dim TotalValor As Double = drTotal.Try("Total", 0R)

                ' The Double is formatted by the current culture, so any comma is turned into a
                ' point for SQL to read it as a number. Adding 1e-12 before rounding to 2 places
                ' pushes a sum lying a hair below a half cent upward. Example: a .AE row holding
                ' 50 in a column where the RF and BM amounts total 120.5 ends at 170.5.
                msql = "UPDATE D_RubricasOrcamentais SET Valor = ROUND(Valor + " & Replace(TotalValor, ",", ".") & " + 0.000000000001 ,2), ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2018) AND (FK_ReceitaEstado =  " & _NovaPK & ") AND (Coluna = @Coluna) "
                MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, msql, MilaLia.Core.SQL.Parameter("Coluna", drTotal.Try("Coluna", 0)))
            Next

            ' Negating FK_ReceitaEstado keeps these budget rows out of any later lookup by the old
            ' positive revenue keys.
            msql = "UPDATE D_RubricasOrcamentais SET FK_Escola = -1, AnoEconomico = -2018, FK_ReceitaEstado = -1 * FK_ReceitaEstado , ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (FK_ReceitaEstado IN  " & DAL.UtilService.BuildIN(dictR, "") & ") "
            MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, msql, MilaLia.Core.SQL.EmptyParam)
        End If
    End Sub


    Public Overrides Function Version() As String
        Return "2012.365"
    End Function
    ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2018, 12, 5, 18, 50, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
