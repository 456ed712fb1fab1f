' Creates the M_ContaGerenciaTipoResponsabilidade table with Descricao and Tipo columns and seeds
' five responsibility types split between the DF and DO groups. It then adds an integer
' Fk_ContaGerenciaTipoResponsabilidade column to M_ContaGerenciaResponsaveis. A seed row is
' inserted only when ExisteExisto finds no row with the same Descricao, so a rerun does not add
' duplicates.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions

Friend Class Cont_2012395 : Inherits AtualizacaoHelper : Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.395"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        Dim Campos As New Dictionary(Of String, String)

        Campos.Add("Descricao", "VARCHAR(150)")
        Campos.Add("Tipo", "VARCHAR(2)")

        ' An empty string is passed where the dummy-table update passes a key column name.
        CriaTabela("M_ContaGerenciaTipoResponsabilidade", Campos, "")

        If Not ExisteExisto("Elaboração DF") Then
            CriaRegisto("Elaboração DF", "DF")
        End If

        If Not ExisteExisto("Apresentação e divulgação DF") Then
            CriaRegisto("Apresentação e divulgação DF", "DF")
        End If

        If Not ExisteExisto("Aprovação DF") Then
            CriaRegisto("Aprovação DF", "DF")
        End If

        If Not ExisteExisto("Elaboração DO") Then
            CriaRegisto("Elaboração DO", "DO")
        End If

        If Not ExisteExisto("Apresentação / Aprovação DO") Then
            CriaRegisto("Apresentação / Aprovação DO", "DO")
        End If

        CriaCampo("Fk_ContaGerenciaTipoResponsabilidade", "M_ContaGerenciaResponsaveis", "INT", "0")


    End Sub

    Private Sub CriaRegisto(Descricao As String, Tipo As String)
        Dim strSql As String

        ' Placeholder {2} appears twice, so CreatedBy and ModifiedBy both receive _LogVersao. The
        ' fourth FormatWith argument is never referenced by the template.
        strSql = "INSERT INTO M_ContaGerenciaTipoResponsabilidade (Descricao,Tipo,CreatedOn,CreatedBy,ModifiedOn,ModifiedBy) Values ('{0}','{1}',GETDATE(),'{2}',GETDATE(),'{2}')"
        strSql = strSql.FormatWith(Descricao, Tipo, _LogVersao, _LogVersao)

        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
    End Sub

    Private Function ExisteExisto(Descricao As String) As Boolean
        Dim strSql As String

        ' TOP 1 is enough because only the existence of a match matters. The function returns true
        ' when the returned DataTable has at least one row.
        strSql = "SELECT TOP 1 Descricao FROM M_ContaGerenciaTipoResponsabilidade WHERE Descricao='" & Descricao & "'"
        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)

        Return dt.Rows.Count > 0
    End Function

    Public Overrides Function Version() As String
        Return "2012.395"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return #3/29/2019 15:45#
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
