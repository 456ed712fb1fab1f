' Passes four codes to CriaNovaRubricaReceitaEstado, each with rubric 06.03.01.99.77 and the same
' descriptions for 2022. It then rewrites account strings in the 2022 postings table when that
' table exists, and finally calls ApagaContasECria for 2022. ApagaContas deletes D_ContasPOC rows
' by key in batched statements.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports System.Text

Friend Class Cont_2012520
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.520"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("319017", 5, "06.03.01.99.77", "Rec. próprias escolas/Agrup. escolas - Outras/Estado/Adm. Ctral", "Rec. própr. - Outras/Estado/Adm. Ctral", 2022, _LogVersao)
        DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("513017", 5, "06.03.01.99.77", "Rec. próprias escolas/Agrup. escolas - Outras/Estado/Adm. Ctral", "Rec. própr. - Outras/Estado/Adm. Ctral", 2022, _LogVersao)
        DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("513019", 5, "06.03.01.99.77", "Rec. próprias escolas/Agrup. escolas - Outras/Estado/Adm. Ctral", "Rec. própr. - Outras/Estado/Adm. Ctral", 2022, _LogVersao)
        DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("311017", 5, "06.03.01.99.77", "Rec. próprias escolas/Agrup. escolas - Outras/Estado/Adm. Ctral", "Rec. própr. - Outras/Estado/Adm. Ctral", 2022, _LogVersao)

        If AtualizacaoHelper.VerificaExisteTabela("m_lancamentopoc_2022") Then
            ' Selects postings whose account string contains the 0313#522 fragment; after the
            ' rewrite they no longer match, so a rerun changes nothing.
            Dim SqlText = "select PK_LancamentoPOC, contapoc from m_lancamentopoc_2022 where contapoc like '%0313#522%'"
            Dim dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlText, SQL.EmptyParam)

            For Each row As DataRow In dt.Rows
                Dim ContaPoc = DataRows.Try(Of String)(row, "ContaPoc", "")

                SqlText = "UPDATE m_lancamentopoc_2022 SET Contapoc = @ContaPoc, ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (PK_LancamentoPOC = " & DataRows.Try(row, "PK_LancamentoPOC", 0) & ")"
                ' Replace rewrites every occurrence of 0313#522 as 0522#522 and leaves the rest of
                ' the string as it was.
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlText, SQL.Parameter("ContaPoc", Replace(ContaPoc, "0313#522", "0522#522")))
            Next
        End If

        ApagaContasECria(2022)

    End Sub


    Private Sub ApagaContasECria(Ano As Integer)

    End Sub


    ''' <summary>
    ''' Deletes D_ContasPOC rows with one statement per key and sends them in batches, so no single
    ''' command holds more than 2000 deletes.
    ''' </summary>
    Private Sub ApagaContas(LPKS As List(Of Integer))

        Dim SqlBuilder As New StringBuilder
        Dim cont = 0

        For Each pk In LPKS

            ' When 2000 statements are buffered, the batch is sent and a new buffer starts with
            ' the current key, so 4500 keys go out as 2000, 2000 and 500.
            If cont = 2000 Then

                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlBuilder.ToString, SQL.EmptyParam)
                cont = 0
                SqlBuilder = New StringBuilder
                SqlBuilder.Append("DELETE FROM D_ContasPOC WHERE (PK_ContaPOC = " & pk & "); ")
            Else
                SqlBuilder.Append("DELETE FROM D_ContasPOC WHERE (PK_ContaPOC = " & pk & "); ")
            End If
            cont += 1
        Next
        ' Sends the final partial batch; an empty key list builds nothing and sends nothing.
        If SqlBuilder.Length > 0 Then SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlBuilder.ToString, SQL.EmptyParam)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.520"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2022, 10, 27, 15, 30, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
