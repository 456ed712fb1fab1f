' Runs two steps in order. ChildRun first rewrites the descriptions of eleven chart-of-accounts
' codes, stamping ModifiedOn and ModifiedBy with the step's log text. It then calls
' CorrigeEntradaReqMaterial_243, which moves requisition postings on account 25111066031 that are
' linked to funding source 243 onto account 251110660321. A posting moves only when one of its two
' sides equals the requisition line amount.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012259
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.259"

#Region "IUpdateBD"

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 6, 30, 12, 50, 0)
        End Get
    End Property

    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' The statements are joined with semicolons into one string and sent in a single X call.
        ' The last statement has no trailing separator.
        Dim Sql As String = ""

        ' Each statement matches on CodigoConta, so a rerun just writes the same text again.
        Sql = "UPDATE D_ContasPOC SET Descricao = 'Subsídios e transferências correntes - FF243', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (CodigoConta = '268313'); "

        Sql &= "UPDATE D_ContasPOC SET Descricao = 'Créditos Disponíveis - Correntes - FF243', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (CodigoConta = '02523'); "

        Sql &= "UPDATE D_ContasPOC SET Descricao = 'Duodécimos Vencidos - Correntes - FF243', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (CodigoConta = '02423'); "

        Sql &= "UPDATE D_ContasPOC SET Descricao = 'Duodécimos Vencidos - Correntes - FF282', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (CodigoConta = '02424'); "

        Sql &= "UPDATE D_ContasPOC SET Descricao = 'Duodécimos Vencidos - Capital - FF243', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (CodigoConta = '02473'); "

        Sql &= "UPDATE D_ContasPOC SET Descricao = 'Duodécimos Vencidos - Capital - FF282', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (CodigoConta = '02474'); "

        Sql &= "UPDATE D_ContasPOC SET Descricao = 'Duodécimos Vencidos - Capital - FF121', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (CodigoConta = '02476'); "

        Sql &= "UPDATE D_ContasPOC SET Descricao = 'Duodécimos Vencidos - Capital - FF119', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (CodigoConta = '02477'); "

        Sql &= "UPDATE D_ContasPOC SET Descricao = 'Créditos Disponíveis - Correntes - FF282', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (CodigoConta = '02524'); "

        Sql &= "UPDATE D_ContasPOC SET Descricao = 'Créditos Disponíveis - Capital - FF243', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (CodigoConta = '02573'); "

        Sql &= "UPDATE D_ContasPOC SET Descricao = 'Créditos Disponíveis - Capital - FF282', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (CodigoConta = '02574') "

        MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Sql, MilaLia.Core.SQL.EmptyParam)

        ' The posting correction runs only after the description batch call returns.
        CorrigeEntradaReqMaterial_243()

    End Sub

    ''' <summary>
    ''' The join is on the requisition only, without an amount match, so every posting is paired
    ''' with every line of its requisition. The amount test is done in code instead.
    ''' </summary>
    Private Sub CorrigeEntradaReqMaterial_243()
        Dim sql As String = "SELECT M_LancamentoPOC.PK_LancamentoPOC, M_LancamentoPOC.ValorDebito, M_LancamentoPOC.ValorCredito, M_RequisicaoFundosRubricas.Valor "
        sql &= "FROM M_LancamentoPOC INNER JOIN "
        sql &= "M_RequisicaoFundosRubricas ON M_LancamentoPOC.FK_ReqFundosMaterial = M_RequisicaoFundosRubricas.FK_RequisicaoFundos INNER JOIN "
        sql &= "D_FonteFinanciamento ON M_RequisicaoFundosRubricas.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento "
        sql &= "WHERE (M_LancamentoPOC.ContaPOC = '25111066031') AND (M_LancamentoPOC.CodigoTipoLancamento = 'FCREQMATE') AND "
        ' The filter uses funding source 243 from the requisition line, not from a guide as in
        ' step 2012.255.
        sql &= "(D_FonteFinanciamento.NumFonteFinanciamento = 243) AND (M_LancamentoPOC.AnoEconomico = 2017) "

        Dim dt As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, MilaLia.Core.SQL.EmptyParam)

        For Each r As DataRow In dt.Rows
            Dim PK As Integer = r.Try("PK_LancamentoPOC", 0)
            ' The amounts are read as Double, and missing values default to 0.
            Dim debito As Double = r.Try("ValorDebito", 0.00)
            Dim credito As Double = r.Try("ValorCredito", 0.00)
            Dim valor As Double = r.Try("Valor", 0.00)

            ' For example, debit 150.00, credit 0 and line amount 150.00 moves the posting, while
            ' a line amount of 100.00 skips that row. If any one of several lines matches, the
            ' posting moves.
            If credito = valor OrElse debito = valor Then ' –> Se o valor da requisição for igual ao valor de um dos movimentos, é possível identificar no imovilizado
                ' The update targets the posting's primary key, so repeated matches for the same
                ' posting only rewrite the same account.
                Dim sql2 As String = "UPDATE M_LancamentoPOC SET ContaPOC = '251110660321', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_LancamentoPOC = " & PK & ")"
                MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql2, MilaLia.Core.SQL.EmptyParam)

            End If

        Next

    End Sub

    Public Overrides Function Version() As String
        Return "2012.259"
    End Function


    ''' <summary>
    ''' The step runs through the inherited MotherRun.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

#End Region

End Class
