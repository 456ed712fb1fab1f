' Adds two email setting columns to D_Configuracao, widens a text column in M_RelacaoNecessidades,
' and seeds the new settings from the first row of D_Escola. The columns are created before the
' final UPDATE that writes to them.
Imports ContabilidadeDAL.SubSonicHelper
Imports MilaLia.Core

Class Cont_2012639
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    Private _LogVersao As String = "Atualizacao 2012.639"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' Both columns are nullable with an empty-string default. The seeding filter below treats
        ' that default the same as null.
        Me.CriaCampo("EmailResponderPara", "D_Configuracao", "VARCHAR(200) NULL", "''")
        Me.CriaCampo("EmailRemetente", "D_Configuracao", "VARCHAR(250) NULL", "''")
        AlterarTamanhoCampoNaTabela("M_RelacaoNecessidades", "DescricaoTipoRelacaoNecessidades", "VARCHAR(300)")

        Dim nomeEscola As String = ""
        Dim emailEscola As String = ""
        Dim strSql As String = "SELECT NomeEscola, NomeImpressao, Email FROM D_Escola"
        Dim dt = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
        If dt.Rows.Count > 0 Then
            Dim r = dt.Rows(0)
            nomeEscola = Extensions.Data.DataRows.Try(Of String)(r, "NomeImpressao", "")
            ' The print name is preferred. A blank or whitespace-only print name falls back to
            ' NomeEscola.
            If Trim(nomeEscola) = "" Then nomeEscola = Extensions.Data.DataRows.Try(Of String)(r, "NomeEscola", "")
            emailEscola = Extensions.Data.DataRows.Try(Of String)(r, "Email", "")
        End If

        ' Seeds only rows where both fields are still empty, so settings already filled in survive
        ' reruns. The school email goes to EmailResponderPara and the school name to
        ' EmailRemetente. With no D_Escola row, both are written as empty strings.
        strSql = "UPDATE D_Configuracao SET EmailResponderPara = @Remetente, EmailRemetente = @Escola WHERE ISNULL(EmailResponderPara,'') = '' AND ISNULL(EmailRemetente,'')='' "
        MilaLia.Core.SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("Remetente", emailEscola), SQL.Parameter("Escola", nomeEscola))
    End Sub

    Public Overrides Function Version() As String
        Return "2012.639"
    End Function

    Public ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2025, 6, 30, 12, 0, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub

End Class
