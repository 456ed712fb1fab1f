' Creates the table M_DescrCorrespSNC with one Descricao column, fills it with eight fixed
' descriptions, and adds an INT column Fk_DescrCorrespSNC to M_ContaPOCSaldoFinal. The table must
' exist before the CriaDescricao calls, since each call first queries it through ExisteDescricao.
' A description is inserted only when no row with the same text exists, so running this again adds
' no duplicates.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions

Class Cont_2012291
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.291"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        CriaTabela("M_DescrCorrespSNC", New Dictionary(Of String, String) From {
            {"Descricao", "VARCHAR(255)"}
        }, "")

        CriaDescricao("Valores conforme normativo anterior, POC-Educação (31/12/2017)")
        CriaDescricao("Reconhecimento")
        CriaDescricao("Desreconhecimento")
        CriaDescricao("Critério de mensuração")
        CriaDescricao("Imparidades / reversões")
        CriaDescricao("Outros")
        CriaDescricao("Retificações")
        CriaDescricao("Reclassificações")

        CriaCampo("Fk_DescrCorrespSNC", "M_ContaPOCSaldoFinal", "INT", Nothing)

    End Sub

    Private Function ExisteDescricao(Desc As String) As Boolean
        ' Single quotes are doubled before FormatWith places the text in the literal, so a
        ' description containing an apostrophe still matches its stored row.
        Dim strSQL = "SELECT TOP 1 * FROM M_DescrCorrespSNC WHERE Descricao='{0}'".FormatWith(Desc.Replace("'", "''"))
        Dim dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
        Return dt.Rows.Count > 0
    End Function

    Private Sub CriaDescricao(Desc As String)
        If ExisteDescricao(Desc) Then Exit Sub
        Dim strSQL = "INSERT INTO M_DescrCorrespSNC (Descricao) VALUES('{0}')".FormatWith(Desc.Replace("'", "''"))
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.291"
    End Function

    ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2017, 12, 19, 9, 30, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Call MotherRun(pkEscola)
    End Sub

End Class
