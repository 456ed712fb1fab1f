' Creates M_EncargoRubricasEO and seeds it with one row per extra-budget charge in M_Encargo. The
' table check runs first and ends the update when the table already exists, so the copy happens
' only on the run that creates it. Each charge's PK_Encargo, classification, activity number and
' ValorTotalComIva become one row.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Class Cont_2012620
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.620"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        Dim existeTabela As Boolean = AtualizacaoHelper.VerificaExisteTabela("M_EncargoRubricasEO")
        ' If the table exists, even empty, nothing is created or copied.
        If existeTabela = True Then Exit Sub
        ' Maps column names to SQL types for CriaTabela, and Dictionary.Add throws on a repeated
        ' key.
        Dim colunas As Dictionary(Of String, String) = New Dictionary(Of String, String)
        colunas.Add("Fk_Encargo", "INT")
        colunas.Add("Atividade", "VARCHAR(10)")
        colunas.Add("Classificacao", "VARCHAR(15)")
        colunas.Add("Valor", "FLOAT")
        AtualizacaoHelper.CriaTabela("M_EncargoRubricasEO", colunas, "")

        ' Copies only charges with ExtraOrcamental=1 and a non-empty NumeroGuiaExtraOrcamental.
        Dim strSql As String = "SELECT PK_Encargo, ClassifGuiaExtraOrcamental,FFEntidadeExtraOrcamental,NumAtivExtraOrcamental, FK_RubricaOrcamental, ValorTotalComIva FROM M_Encargo WHERE ExtraOrcamental=1 AND ISNULL(NumeroGuiaExtraOrcamental,'')<>''"
        Dim res As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
        For Each rd As DataRow In res.Rows
            Dim fkEncargo As Integer = DataRows.Try(rd, "PK_Encargo", 0)
            Dim rubrica As String = DataRows.Try(rd, "ClassifGuiaExtraOrcamental", "")
            ' A missing activity falls back to "0" and is stored as text in the VARCHAR(10)
            ' Atividade column.
            Dim ativ As String = DataRows.Try(rd, "NumAtivExtraOrcamental", "0")
            ' A missing total falls back to 0.0.
            Dim valor As Double = DataRows.Try(rd, "ValorTotalComIva", 0.0)

            ' CreatedBy and ModifiedBy both take _LogVersao, and both timestamps come from
            ' GETDATE().
            strSql = "INSERT INTO M_EncargoRubricasEO (Fk_Encargo, Atividade, Classificacao, Valor, CreatedBy, CreatedOn, ModifiedBy, ModifiedOn) VALUES (@Fk_Encargo, @Atividade, @Classificacao, @Valor, @ut, GETDATE(), @ut, GETDATE())"
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("Fk_Encargo", fkEncargo), SQL.Parameter("Atividade", ativ), SQL.Parameter("Classificacao", rubrica), SQL.Parameter("Valor", valor), SQL.Parameter("ut", _LogVersao))
        Next

    End Sub

    Public Overrides Function Version() As String
        Return "2012.620"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2024, 12, 5, 9, 50, 0)
        End Get
    End Property
    Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub

End Class
