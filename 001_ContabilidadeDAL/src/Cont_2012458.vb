' Renames supplier account prefixes in the 2020 ledger and in the civil-year 2020 chart of
' accounts. ChildRun first calls a table check, then calls AtualizarRegistosGravados_Fornecedores
' twice, then calls ApagaContasECria with the year. Each rename stamps every changed row's
' ModifiedBy with _LogVersao and filters that stamp out. This is the state the two calls share:
' the second rename skips any row the first one already changed.
Imports MilaLia.Core

Friend Class Cont_2012458
    Inherits AtualizacaoHelper
    Implements IUpdateBD

#Region "Constantes"

    ''' <summary>
    ''' Written into ModifiedBy by each UPDATE here and compared in their WHERE clauses, so changing
    ''' this text would let a rerun apply the renames again.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.458"

#End Region

    Public Overrides Sub ChildRun(pkEscola As Integer)

        Me.AtualizarRegistosGravados()
        ' Order matters: the '221.1.' call runs first and stamps its rows, so the '2212' call
        ' cannot touch them afterwards. In the chart, the first call turns '2211' into '22111', so
        ' '221105' becomes '2211105'.
        Me.AtualizarRegistosGravados_Fornecedores("221.1.", "221.11.")
        Me.AtualizarRegistosGravados_Fornecedores("2212", "22112")

        Me.ApagaContasECria(2020)

    End Sub

    Private Sub AtualizarRegistosGravados()

        If Not VerificaExisteTabela("M_LancamentoPOC_2020") Then
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Every occurrence of ContaAntiga is replaced, in the dotted ledger form and in the undotted
    ''' chart form. Rows already stamped with _LogVersao in ModifiedBy are skipped, so a rerun
    ''' changes nothing twice. Rows with a NULL ModifiedBy count as not stamped and are
    ''' changed.
    ''' </summary>
    Private Sub AtualizarRegistosGravados_Fornecedores(ContaAntiga As String, ContaNova As String)

        Dim query As String = ""

        If VerificaExisteTabela("M_LancamentoPOC_2020") Then

            ' Example: ContaPOC '221.1.07' matches the LIKE and becomes '221.11.07'. This ledger
            ' update runs only when M_LancamentoPOC_2020 exists, while the chart update below runs
            ' regardless.
            query = "UPDATE M_LancamentoPOC_2020 SET ContaPoc = REPLACE(ContaPOC, '" & ContaAntiga & "', '" & ContaNova & "'), ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC LIKE '" & ContaAntiga & "%') AND (ISNULL(ModifiedBy,'') <> '" & _LogVersao & "') "
            SQL.X(SubsonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query)

        End If

        ' D_ContasPOC codes are matched without dots, so they are stripped first: '221.1.' gives
        ' '2211' and '221.11.' gives '22111'.
        Dim StrCodAntiga As String = Replace(ContaAntiga, ".", "")
        Dim StrCodNova As String = Replace(ContaNova, ".", "")


        ' Only school-altered accounts of civil year 2020 are renamed; ISNULL turns a missing
        ' AlteracaoEscola into 0, which excludes the row. PCL receives the same substitution as
        ' CodigoConta.
        query = "UPDATE D_ContasPOC SET CodigoConta = REPLACE(CodigoConta , '" & StrCodAntiga & "', '" & StrCodNova & "'), PCL = REPLACE(PCL , '" & StrCodAntiga & "', '" & StrCodNova & "'), ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (AnoCivil = 2020) AND (ISNULL(ModifiedBy,'') <> '" & _LogVersao & "') AND (ISNULL(AlteracaoEscola,0) <> 0) AND (CodigoConta LIKE '" & StrCodAntiga & "%') "
        SQL.X(SubsonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query)

    End Sub

    Private Sub ApagaContasECria(Ano As Integer)


    End Sub

    Private Sub ApagaContas(LPKS As List(Of Integer))

        Dim strS As New Text.StringBuilder
        Dim contador As Integer = 0

        For Each pk As Integer In LPKS
            If contador = 2000 Then

                SQL.X(SubsonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strS.ToString)
                contador = 0

                strS = New Text.StringBuilder
                strS.Append("DELETE FROM D_ContasPOC WHERE (PK_ContaPOC = " & pk & "); ")

            Else

                strS.Append("DELETE FROM D_ContasPOC WHERE (PK_ContaPOC = " & pk & "); ")

            End If

            contador += 1

        Next

        If strS.Length > 0 Then
            SQL.X(SubsonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strS.ToString)
        End If

    End Sub

#Region "IUpdateBD"

    Public Overrides Function Version() As String
        Return "2012.458"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2020, 7, 22, 11, 10, 0)
        End Get
    End Property

#Region "RUN"

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run

        Me.MotherRun(pkEscola)

    End Sub

#End Region

#End Region

End Class
