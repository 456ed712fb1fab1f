' Retires 2019 MEGA integration rows that have no encargo and are not registered with IGEFE, then
' checks the 2019 funding sources. If 2019 has funding sources but none numbered 129,
' CheckUpdatesNovoAno_2019 runs for 2019. If 2019 has no sources at all, it is not called.
Imports MilaLia.Core.Extensions.Data

Class Cont_2012370
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private Shared _semaforo As New Object
    Dim _LogVersao As String = "Atualizacao 2012.370"
    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim sql As String
        ' The filter has no school condition, so matching rows of every school are retired. A null
        ' CompRegistadoIgefe counts as not registered.
        sql = "SELECT * from D_IntegracaoMEGA where (anoeconomico = 2019) and (ISNULL(CompRegistadoIgefe,0) = 0) and (FK_Encargo = 0) "
        Dim dt As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, MilaLia.Core.SQL.EmptyParam)
        For Each dr As DataRow In dt.Rows
            Dim PK As Integer = dr.Try("pk_integracaomega", 0)

            ' Retiring negates the years and prefixes '-' to the text keys, so the row no longer
            ' matches normal lookups. A NULL text column stays NULL, since '-' + NULL yields NULL
            ' under default settings.
            sql = "UPDATE D_IntegracaoMEGA SET FK_Escola = -1, anoeconomico = -1 * anoeconomico, AnoLetivo = -1 * AnoLetivo, AnoLetivoIGEFE = -1 * AnoLetivoIGEFE, IdPedido = '-' + IdPedido, NIF = '-' + NIF, Atividade = '-' + Atividade, FF = '-' + FF, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_IntegracaoMEGA = " & PK & ")  "
            MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, MilaLia.Core.SQL.EmptyParam)
        Next

        'Se não existir NENHUMA fonte de financiamento 129 Para o anoseguinte... então chama o update
        Dim DictNumFF As New List(Of Integer)
        sql = "SELECT NumFonteFinanciamento "
        sql &= "FROM D_FonteFinanciamento "
        sql &= "WHERE  (AnoEconomico = 2019) "
        dt = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, MilaLia.Core.SQL.EmptyParam)
        If dt.Rows.Count > 0 Then
            DictNumFF = CType(dt.Distinct("NumFonteFinanciamento"), IEnumerable(Of Integer)).ToList
        End If
        If DictNumFF.Count > 0 Then
            If Not DictNumFF.Contains(129) Then
                Dim t As New DAL.AnoEconomicoConfService2()
                t.CheckUpdatesNovoAno_2019(2019, False, _LogVersao)
            End If

        End If
    End Sub


    Public Overrides Function Version() As String
        Return "2012.370"
    End Function
    ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2019, 1, 7, 17, 10, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
