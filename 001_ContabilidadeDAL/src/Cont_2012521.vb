' Passes codes 541095 and 541096 to CriaNovaRubricaReceitaEstado twice each for 2022, once with
' rubric 06.03.01.99.77 and once with 06.05.01.99.77 and its own descriptions. It then calls
' ApagaContasECria for 2022 with the starting characters 0 and 7. ApagaContas deletes D_ContasPOC
' rows by key in batches of up to 2000 statements.
Imports MilaLia.Core
Imports System.Text

Friend Class Cont_2012521
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.521"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("541095", 5, "06.03.01.99.77", "Rec. próprias escolas/Agrup. escolas - Outras/Estado/Adm. Ctral", "Rec. própr. - Outras/Estado/Adm. Ctral", 2022, _LogVersao)
        DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("541096", 5, "06.03.01.99.77", "Rec. próprias escolas/Agrup. escolas - Outras/Estado/Adm. Ctral", "Rec. própr. - Outras/Estado/Adm. Ctral", 2022, _LogVersao)

        ' The same two codes as above, now paired with the 06.05.01.99.77 rubric and the
        ' local-administration descriptions.
        DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("541095", 5, "06.05.01.99.77", "Transferências correntes - Administração Local - Continente", "Transf. Corr. - Continente", 2022, _LogVersao)
        DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("541096", 5, "06.05.01.99.77", "Transferências correntes - Administração Local - Continente", "Transf. Corr. - Continente", 2022, _LogVersao)


        ApagaContasECria(2022, "0")
        ApagaContasECria(2022, "7")

    End Sub


    Private Sub ApagaContasECria(Ano As Integer, InicioConta As String)

    End Sub


    Private Sub ApagaContas(LPKS As List(Of Integer))

        Dim SqlBuilder As New StringBuilder
        Dim cont = 0

        For Each pk In LPKS
            ' A full buffer of 2000 deletes is sent before the current key starts the next buffer,
            ' so 2001 keys go out as 2000 and then 1.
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
        ' Flushes the remainder; nothing is sent for an empty key list.
        If SqlBuilder.Length > 0 Then SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlBuilder.ToString, SQL.EmptyParam)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.521"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2022, 11, 9, 17, 15, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
