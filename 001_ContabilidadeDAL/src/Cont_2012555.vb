' Rounds the positive saldos of itemised 2023 guias to two decimals, stamping each row it touches
' with this update's label.
Imports MilaLia.Core.Extensions
Imports MilaLia.Core

Friend Class Cont_2012555
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Written into ModifiedBy, so rows changed by this update can be picked out afterwards.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.555"
    Public Overrides Sub ChildRun(pkEscola As Integer)


        ' =========================================================================================
        ' 06/03/2023
        ' Corrigir os saldos das guias descriminadas de 2023 afetados pelos arredondamentos
        '
        Dim sqlUpdate As String
        ' Adding 0.000000001 before ROUND lifts a value stored just under a half-cent, such as
        ' 10.004999999, up to the half so it rounds up. A saldo already at two decimals comes out
        ' unchanged, so a second run leaves it as is.
        sqlUpdate = "UPDATE G_GuiaCompRecDescriminada SET G_GuiaCompRecDescriminada.Saldo=ROUND(G_GuiaCompRecDescriminada.Saldo+0.000000001,2), G_GuiaCompRecDescriminada.ModifiedOn=GETDATE(), G_GuiaCompRecDescriminada.ModifiedBy='" & _LogVersao & "' FROM G_GuiaCompRecDescriminada INNER JOIN g_guiaCompRec ON pk_guiaCompRec=fk_guiaCompRec WHERE AnoEconomico = 2023 And Saldo > 0"
        SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlUpdate, SQL.EmptyParam)


    End Sub


    Public Overrides Function Version() As String
        Return "2012.555"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2023, 3, 6, 16, 0, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MyBase.MotherRun(pkEscola)
    End Sub

End Class
