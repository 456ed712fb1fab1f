' Moves State revenue records from 2022 onward off rubric 06.07.01.01.77 onto 06.07.01.00.00, and
' carries the change into the data that points at them. The revenue keys gathered in the first
' pass drive the updates of budget rubrics and budget revenue values. The 2022 postings table,
' when it exists, is rewritten separately by substring replacement. Each pass selects only rows
' that still hold the old code or description, so a second run finds nothing to change. The step
' ends by passing code 319019 and rubric 06.03.01.99.77 for 2022 to CriaNovaRubricaReceitaEstado.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012517
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.517"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        Dim SqlText As String
        SqlText = "select * from d_receitasestado where anoeconomico>=2022 and rubrica='06.07.01.01.77'"
        Dim dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlText, SQL.EmptyParam)

        ' Keys of the revenue rows being moved; they are reused as the IN list for both dependent
        ' tables.
        Dim LPKS As New List(Of Integer)

        Dim pk As Integer

        For Each row As DataRow In dt.Rows
            pk = DataRows.Try(row, "PK_ReceitaEstado", 0)
            LPKS.Add(pk)

            SqlText = "UPDATE d_receitasestado SET Rubrica = '06.07.01.00.00', Abreviatura = 'Transf. Inst. S/ Fins Lucr.', ModifiedON = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_ReceitaEstado = " & pk & ")"
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlText, SQL.EmptyParam)
        Next


        ' When no revenue rows matched there is nothing dependent to update, so both IN-list
        ' statements are skipped.
        If LPKS.Count > 0 Then

            SqlText = "SELECT * FROM d_rubricasorcamentais WHERE (FK_ReceitaEstado IN " & BuildIN(LPKS, "") & ") AND (Descricao = 'Trf. Corr. - Inst s/ fim lucr.')"
            dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlText, SQL.EmptyParam)

            For Each row As DataRow In dt.Rows
                SqlText = "UPDATE d_rubricasorcamentais SET Descricao = 'Transf. Inst. S/ Fins Lucr.', ModifiedON = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_RubricaOrcamental = " & DataRows.Try(row, "PK_RubricaOrcamental", 0) & ")"
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlText, SQL.EmptyParam)
            Next

            SqlText = "UPDATE e_orcamentoreceitavalores SET Rubrica = '06.07.01.00.00' WHERE (FK_ReceitaEstado IN " & BuildIN(LPKS, "") & ")"
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlText, SQL.EmptyParam)

        End If

        If AtualizacaoHelper.VerificaExisteTabela("m_lancamentopoc_2022") Then
            ' Only postings whose account string holds both the old rubric and the #483102
            ' fragment are touched.
            SqlText = "select PK_LancamentoPOC, contapoc from m_lancamentopoc_2022 where contapoc like '%06.07.01.01.77%' and contapoc like '%#483102%'"
            dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlText, SQL.EmptyParam)

            For Each row As DataRow In dt.Rows
                Dim ContaPoc = DataRows.Try(Of String)(row, "ContaPoc", "")

                SqlText = "UPDATE m_lancamentopoc_2022 SET Contapoc = @ContaPoc, ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (PK_LancamentoPOC = " & DataRows.Try(row, "PK_LancamentoPOC", 0) & ")"
                ' Replace swaps every occurrence, so an account containing 06.07.01.01.77 keeps
                ' its other segments and has 06.07.01.00.00 in that place.
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlText, SQL.Parameter("ContaPoc", Replace(ContaPoc, "06.07.01.01.77", "06.07.01.00.00")))
            Next
        End If


        DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("319019", 5, "06.03.01.99.77", "Rec. próprias escolas/Agrup. escolas - Outras/Estado/Adm. Ctral", "Rec. própr. - Outras/Estado/Adm. Ctral", 2022, _LogVersao)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.517"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2022, 10, 19, 12, 35, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
