' Rearranges the accounting menu access configuration that is stored as JSON in the Ident database
' under the key 'ConfigMenuContabilidade'. ChildRun reads the Model value and deserializes it into
' a list of configuracaodeAcesso. It then reassigns parent menu and submenu names for six groups
' of entries, serializes the list and writes it back to the same row. When no row exists, nothing
' is read or written.
Imports ServiceStack.Text
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012173
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim Query As String = "SELECT Model FROM _ModelPressistence WHERE Pk_ModelPressistence='ConfigMenuContabilidade'"
        Dim DT = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Ident, Query, SQL.EmptyParam)
        Dim Ok As Boolean = DT.Rows.Count > 0
        Dim lanctosJson As String
        If Ok Then
            lanctosJson = DataRows.Try(Of String)(DT.Rows(0), "Model", "")
            Dim _item = JsonSerializer.DeserializeFromString(Of List(Of configuracaodeAcesso))(lanctosJson)

            ' All six groups are collected before any renaming, so which entries move depends only
            ' on the stored names, not on renames made by earlier loops. Entries matching none of
            ' the pairs are written back unchanged.
            Dim SubMenus = _item.FindAll(Function(x) x.DescMenuPai = "Movimentos" And x.DescSubMenu = "POC")
            Dim SubMenus2 = _item.FindAll(Function(x) x.DescMenuPai = "Mapas" And x.DescSubMenu = "Balancete Auxiliar")
            Dim SubMenus3 = _item.FindAll(Function(x) x.DescMenuPai = "Movimentos" And x.DescSubMenu = "Fundos disponiveis")
            Dim SubMenus4 = _item.FindAll(Function(x) x.DescMenuPai = "Tabelas" And x.DescSubMenu = "Contas")
            Dim SubMenus5 = _item.FindAll(Function(x) x.DescMenuPai = "Tabelas" And x.DescSubMenu = "POCE")
            Dim SubMenus6 = _item.FindAll(Function(x) x.DescMenuPai = "Movimentos" And x.DescSubMenu = "Recibos")

            ' Movimentos/POC moves to Mapas and gets the new submenu name Lançamentos. Of the
            ' other loops, only Contas and POCE also change the submenu name; the rest keep it and
            ' only change the parent menu.
            For Each nitem In SubMenus
                nitem.DescMenuPai = "Mapas"
                nitem.DescSubMenu = "Lançamentos"
            Next
            For Each nitem In SubMenus2
                nitem.DescMenuPai = "Tabelas"
                nitem.DescSubMenu = "Balancete Auxiliar"
            Next

            For Each nitem In SubMenus3
                nitem.DescMenuPai = "Mapas"
                nitem.DescSubMenu = "Fundos disponiveis"
            Next

            For Each nitem In SubMenus4
                nitem.DescMenuPai = "Movimentos"
                nitem.DescSubMenu = "Contabilidade Analitica"
            Next

            For Each nitem In SubMenus5
                nitem.DescMenuPai = "Tabelas"
                nitem.DescSubMenu = "Centro Custos (POCE)"
            Next
            For Each nitem In SubMenus6
                nitem.DescMenuPai = "Tabelas"
                nitem.DescSubMenu = "Recibos"
            Next

            Dim json2 = JsonSerializer.SerializeToString(Of List(Of configuracaodeAcesso))(_item)
            ' Single quotes in the JSON are doubled so the text stays inside the SQL string
            ' literal; for example, d'água is sent as d''água.
            Dim sql2 = "UPDATE _ModelPressistence SET Model='" & Replace(json2, "'", "''") & "' WHERE Pk_ModelPressistence='ConfigMenuContabilidade'"
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Ident, sql2, SQL.EmptyParam)

        End If

    End Sub

    Public Overrides Function Version() As String
        Return "2012.173"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2016, 11, 22, 15, 0, 0)
        End Get

    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
