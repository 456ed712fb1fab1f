' Stands in for the AnoEconomicoConfService members its callers use that the first commit does not hold.
Imports ContabilidadeDAL.DALContab
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.SubSonicHelper

Namespace DAL
Partial Public Class AnoEconomicoConfService

    ''' <summary>
    ''' Opening balances of the column-6 lines of the new year, the column-6 counterpart of
    ''' SaveSaldoInicialColuna5NovoAno: each column-6 line of the prior year leaves its balance at 31
    ''' December (initial amount + D6 entries - C6 compensations, as GetListaGuiaDescriminada works
    ''' out column 5) as the Valor of the new year's column-6 line with the same revenue rubric. A
    ''' rubric with no line in the new year is left out.
    ''' </summary>
    Private Sub CheckSaldoInicialColuna6NovoAno(IDEscola As Integer, AnoAnterior As Integer, Ano As Integer, UsaSase As Boolean, LogUtilizadorIP As String)
        Dim GuiasServ As New GuiasService
        Dim DataFim As Date = New Date(AnoAnterior, 12, 31).Date

        Dim sSQL As String = "SELECT " & D_RubricasOrcamentais.PK_RubricaOrcamentalColumn.QualifiedName & ", " & D_RubricasOrcamentais.FK_ReceitaEstadoColumn.QualifiedName & ", " & D_ReceitasEstado.RubricaColumn.QualifiedName & " "
        sSQL &= "FROM " & Tables.D_RubricasOrcamentais & " INNER JOIN " & Tables.D_ReceitasEstado & " ON " & D_ReceitasEstado.PK_ReceitaEstadoColumn.QualifiedName & " = " & D_RubricasOrcamentais.FK_ReceitaEstadoColumn.QualifiedName & " "
        sSQL &= "WHERE (" & D_RubricasOrcamentais.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & D_RubricasOrcamentais.AnoEconomicoColumn.QualifiedName & " = @Ano) AND (" & D_RubricasOrcamentais.ColunaColumn.QualifiedName & " = 6) "

        Dim LinhasNovoAno As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Ano", Ano))
        Dim LinhasAnoAnterior As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Ano", AnoAnterior))

        For Each Anterior As DataRow In LinhasAnoAnterior.Rows
            Dim Rubrica As String = Anterior.Try(D_ReceitasEstado.Columns.Rubrica, "")
            Dim Novas() As DataRow = LinhasNovoAno.Select().Where(Function(r) r.Try(D_ReceitasEstado.Columns.Rubrica, "") = Rubrica).ToArray()
            If Novas.Length = 0 Then Continue For

            Dim LReceitaEstado As New List(Of Integer) From {Anterior.Try(D_RubricasOrcamentais.Columns.FK_ReceitaEstado, 0)}
            Dim Saldo As Double = GuiasServ.GetValorInicialRubrica(AnoAnterior, IDEscola, LReceitaEstado) +
                                  GuiasServ.GetSomaValoresD5D6(AnoAnterior, IDEscola, LReceitaEstado, DataFim, Nothing, "D6") -
                                  GuiasServ.GetSomaValoresC5C6(AnoAnterior, IDEscola, LReceitaEstado, DataFim, "C6")

            Dim LinhaNova As New D_RubricasOrcamentais(Novas(0).Try(D_RubricasOrcamentais.Columns.PK_RubricaOrcamental, 0))
            If LinhaNova.IsNew Then Continue For
            LinhaNova.Valor = UtilService.Arredonda(Saldo, 2)
            LinhaNova.Save(LogUtilizadorIP)
        Next
    End Sub

End Class
End Namespace
