' Adds TipoDeGuia to G_GuiaRepSaldos, passing 'RNAP' as the last argument. It then re-codes three
' ContaPOC prefixes in M_LancamentoPOC by inserting a 0 after 6322. The change is limited to
' fiscal year 2018, FK_Escola 1 and two entry types, and the three statements go in one batch.
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core

Friend Class Cont_2012402 : Inherits AtualizacaoHelper : Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.402"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        CriaCampo("TipoDeGuia", "G_GuiaRepSaldos", "VARCHAR(100) NULL", "'RNAP'")

        ' Each statement matches one eight-digit prefix and replaces it with the nine-digit form;
        ' for example, 631229111 followed by 5 becomes 6322091115. The new codes begin 63220, so
        ' they no longer match LIKE '63229111%' and a rerun leaves them unchanged.
        Dim strQuery As String = "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '63229111', '632209111'), ModifiedON = GETDATE(), ModifiedBy = '" & _LogVersao & "' " &
                       "WHERE (AnoEconomico = 2018) AND (FK_Escola = 1) AND (CodigoTipoLancamento IN ('FOLHASV', 'APRESULTADOSENCERRAMENTO')) AND (ContaPOC LIKE '63229111%'); "
        strQuery &= "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '63229112', '632209112'), ModifiedON = GETDATE(), ModifiedBy = '" & _LogVersao & "' " &
                       "WHERE (AnoEconomico = 2018) AND (FK_Escola = 1) AND (CodigoTipoLancamento IN ('FOLHASV', 'APRESULTADOSENCERRAMENTO')) AND (ContaPOC LIKE '63229112%'); "
        strQuery &= "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '63229113', '632209113'), ModifiedON = GETDATE(), ModifiedBy = '" & _LogVersao & "' " &
                       "WHERE (AnoEconomico = 2018) AND (FK_Escola = 1) AND (CodigoTipoLancamento IN ('FOLHASV', 'APRESULTADOSENCERRAMENTO')) AND (ContaPOC LIKE '63229113%'); "

        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strQuery, SQL.EmptyParam)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.402"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return #5/2/2019 10:45 AM#
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
