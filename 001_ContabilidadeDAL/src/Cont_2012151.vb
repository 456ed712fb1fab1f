' Rewrites part of the 2016 RDFAUT ledger accounts for six sector codes. For each sector it
' queries the matching entries and splits each account into its '#' and '_' parts. From the first
' two pieces it builds a code, asks MapeadorPOC_Oficial for the official account, and updates the
' entry by key. Entries whose account has the wrong shape or no official mapping are left
' unchanged. Run forwards to MotherRun.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.DAL

Friend Class Cont_2012151
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Public Overrides Function Version() As String
        Return "2012.151"
    End Function

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim listaSetores As List(Of String) = {"02.02.09C C000", "02.02.09F F000", "02.02.09D D000", "02.02.10A A000", "02.02.10B B000", "02.02.10C C000"}.ToList
        For Each setor As String In listaSetores
            Dim sql As String
            Dim dt As DataTable
            ' In LIKE the '_' matches any single character, so this finds accounts that end in the
            ' sector code and have at least one character before it.
            sql = "SELECT PK_LancamentoPOC, ContaPOC FROM M_LancamentoPOC WHERE (ContaPOC LIKE '%_" & setor & "') AND (AnoEconomico = 2016) AND (CodigoTipoLancamento = 'RDFAUT')"
            dt = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, MilaLia.Core.SQL.EmptyParam)
            For Each dr As DataRow In dt.Rows
                Dim pkPoc As Integer = DataRows.Try(dr, "PK_LancamentoPOC", 0)
                Dim contaPoc As String = DataRows.Try(dr, "ContaPOC", "")
                Dim partes() As String
                partes = Split(contaPoc, "#")
                ' Accounts without a '#' are skipped. The part after the first '#' must split into
                ' exactly three '_' pieces.
                If UBound(partes) < 1 Then Continue For
                Dim partes2() As String
                partes2 = Split(partes(1), "_")
                If UBound(partes2) <> 2 Then Continue For
                Dim aO As String = partes2(0) 'FF
                Dim aD As String = partes2(1) 'DGESTE
                Dim aP As String = partes2(2) 'SETOR
                Dim centroFinanceiro As String = ""
                Dim centroCusto As String = ""
                ' An unlisted code leaves centroCusto empty, and the same holds for
                ' centroFinanceiro below, which makes cc shorter.
                Select Case aD
                    Case "190" : centroCusto = "1"
                    Case "191" : centroCusto = "2"
                    Case "192" : centroCusto = "3"
                    Case "197" : centroCusto = "4"
                    Case "199" : centroCusto = "5"
                End Select
                Select Case aO
                    ' This first case is computed by FFService for 2016 rather than written as a
                    ' literal.
                    Case FFService.GetFF_111(2016, "")
                        centroFinanceiro = "1"
                    Case "123" : centroFinanceiro = "2"
                    Case "242" : centroFinanceiro = "3"
                    Case "280" : centroFinanceiro = "4"
                    Case "129" : centroFinanceiro = "5"
                    Case "121" : centroFinanceiro = "6"
                    Case "119" : centroFinanceiro = "7"
                End Select
                ' For example, a second piece of '191' and a first piece of '123' give '222522'.
                Dim cc As String = "2225" & centroCusto & centroFinanceiro
                Dim cp As String = MapeadorPOC_Oficial.GetContaPocOficial(2016, 0, setor, aO, aD, Nothing)._CodigoConta
                If cp = "" Then Continue For
                ' Every occurrence of cc is replaced, then all spaces are removed, so a matched
                ' sector such as '02.02.09C C000' ends up as '02.02.09CC000'.
                Dim novaContaPoc As String = Replace(Replace(contaPoc, cc, cp), " ", "")
                Dim sqlFinal As String
                sqlFinal = "UPDATE M_LancamentoPOC SET ContaPOC = '" & novaContaPoc & "', ModifiedON = GETDATE(), ModifiedBY = 'Atualizacao 2012.151'" _
                              & " WHERE (PK_LancamentoPOC = " & pkPoc & ") "
                MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlFinal, MilaLia.Core.SQL.EmptyParam)
            Next
        Next
    End Sub

    Public ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2016, 7, 21, 10, 0, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
