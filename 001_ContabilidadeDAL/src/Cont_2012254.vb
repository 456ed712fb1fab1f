' Moves requisition postings off account 25111103011 onto one of four sub-accounts, picking the
' sub-account from the budget classification on the matching requisition line. ChildRun first
' reads the candidates in a single query, which joins each requisition line to the posting whose
' debit equals the line amount. It then sends one UPDATE per classified row. Version and CreatedOn
' identify the step, and Run passes control to the inherited MotherRun rather than calling
' ChildRun directly.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012254
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.254"

#Region "IUpdateBD"

    ''' <summary>
    ''' Fixed timestamp reported through IUpdateBD, not derived from any data.
    ''' </summary>
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 6, 26, 10, 10, 0)
        End Get
    End Property

    Public Overrides Sub ChildRun(pkEscola As Integer)

        Dim sql As String = "SELECT D_RubricasContabilidade.Rubrica, D_RubricasContabilidade.SubAlinea, D_RubricasContabilidade.RubricaAlinea, M_LancamentoPOC.NumeroLancamento, M_LancamentoPOC.ValorDebito "
        sql &= "FROM M_RequisicaoFundosRubricas INNER JOIN "
        sql &= "M_LancamentoPOC ON M_RequisicaoFundosRubricas.FK_RequisicaoFundos = M_LancamentoPOC.FK_ReqFundosMaterial AND "
        sql &= "M_RequisicaoFundosRubricas.Valor = M_LancamentoPOC.ValorDebito INNER JOIN "
        sql &= "D_RubricasContabilidade ON M_RequisicaoFundosRubricas.FK_RubricaContabilidade = D_RubricasContabilidade.PK_RubricasContabilidade "
        sql &= "WHERE (M_LancamentoPOC.ContaPOC = '25111103011') AND (M_LancamentoPOC.AnoEconomico = 2017) AND (M_RequisicaoFundosRubricas.Valor <> 0) AND "
        sql &= "(M_LancamentoPOC.DescricaoLancamento LIKE 'Folha Cofre Registo Requisição Material - 11.02.00%') AND "
        sql &= "(M_LancamentoPOC.CodigoTipoLancamento = 'FCREQMATE') "

        ' Rows come back once per requisition line whose amount equals a posting's debit, so one
        ' posting can appear more than once.
        Dim dt As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, MilaLia.Core.SQL.EmptyParam)

        For Each r As DataRow In dt.Rows
            Dim ContaNovaPOC As String = ""
            ' A missing value falls back to the Try default, so NumeroLancamento becomes 0 and
            ' ValorDebito becomes 0.
            Dim PK As Integer = r.Try("NumeroLancamento", 0)
            Dim ValorDebito As Decimal = r.Try("ValorDebito", 0D)
            Dim Rubrica As String = r.Try("Rubrica", "")
            Dim Alinea As String = r.Try("RubricaAlinea", "")
            Dim SubAlinea As String = r.Try("SubAlinea", "")

            ' For example, Rubrica "11.02.00", RubricaAlinea "C0" and SubAlinea "09" give
            ' "11.02.00.C0.09", which selects 251111030112.
            Dim clas As String = Rubrica & "." & Alinea & "." & SubAlinea

            Select Case clas
                Case "11.02.00.C0.00"
                    ContaNovaPOC = "251111030111"
                Case "11.02.00.C0.09"
                    ContaNovaPOC = "251111030112"
                Case "11.02.00.D0.00"
                    ContaNovaPOC = "251111030113"
                Case "11.02.00.D0.09"
                    ContaNovaPOC = "251111030114"
                ' Any other classification leaves ContaNovaPOC empty, so the row is skipped below.
                Case Else
                    'Do Nothing
            End Select

            ' Once a posting has moved, it no longer has ContaPOC 25111103011, so a repeated row
            ' for the same number and amount updates nothing.
            If ContaNovaPOC <> "" Then
                Dim sql2 As String = "UPDATE M_LancamentoPOC SET ContaPOC = '" & ContaNovaPOC & "', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '25111103011') AND (AnoEconomico = 2017) "
                ' NumeroLancamento is not the primary key. The amount keeps the update to the debit
                ' and the credit posted for this requisition line.
                sql2 &= "AND (DescricaoLancamento LIKE 'Folha Cofre Registo Requisição Material - 11.02.00%') AND (CodigoTipoLancamento = 'FCREQMATE') AND (NumeroLancamento = " & PK & ") "
                ' The amount is bound as the @Valor parameter, and either side of the posting may
                ' equal it.
                sql2 &= "AND ((ValorDebito = @Valor) OR (ValorCredito = @Valor)) "

                MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql2, MilaLia.Core.SQL.Parameter("Valor", ValorDebito))
            End If

        Next

    End Sub

    Public Overrides Function Version() As String
        Return "2012.254"
    End Function

    ''' <summary>
    ''' The step runs through the inherited MotherRun.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

#End Region


End Class
