' Fills the new FF column of G_GuiaReceitaModulo for module rows that lack it. ChildRun asks
' CriaCampo for the FF column first and only then runs AtualizaFFGuiaReceitaModulo. That order is
' needed because its SELECT filters on FF. Each candidate row is matched by Codigo and Modulo to
' an initial module from GuiasService, and the matched FF is written back by primary key.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Class Cont_2012604
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Written into ModifiedBy of every row this update touches.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.604"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        Me.CriaCampo("FF", "G_GuiaReceitaModulo", "VARCHAR(10)", "''")
        AtualizaFFGuiaReceitaModulo()

    End Sub

    Sub AtualizaFFGuiaReceitaModulo()
        '1- Obter lista de todos os módulos iniciais com FF atualizado
        Dim guiasService As New ContabilidadeDAL.DAL.GuiasService()
        ' Loaded once before the loop, and each row below searches this list in memory.
        Dim modulosIniciais As List(Of ContabilidadeDAL.DALDTOs.DTOGuiaReceitaModulo) = guiasService.GetModulosIniciaisGuiaReceita()

        ' Picks only live rows that point to a guide, have a nonzero Modulo and have an empty or
        ' null FF, so a rerun skips rows already filled.
        Dim strSql As String = "SELECT PK_GuiaReceitaModulo, Codigo, Modulo FROM G_GuiaReceitaModulo WHERE ISNULL(FK_GuiaReceita,0) <> 0 AND ISNULL(Modulo,0) <> 0 AND DeletedOn IS NULL AND ISNULL(FF,'')='' "
        Dim dt As DataTable = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
        For Each dr As DataRow In dt.Rows
            Dim pk As Integer = DataRows.Try(dr, "PK_GuiaReceitaModulo", 0)
            Dim codigoProjetoModulo As String = DataRows.Try(dr, "Codigo", "")
            Dim moduloInt As Integer = DataRows.Try(dr, "Modulo", 0)
            Dim modulo As ContabilidadeDAL.DALDTOs.DTOGuiaReceitaModulo.ModuloTipoLogia = CType(moduloInt, ContabilidadeDAL.DALDTOs.DTOGuiaReceitaModulo.ModuloTipoLogia)
            ' A Modulo value that converts to Nenhum leaves the row untouched.
            If modulo = ContabilidadeDAL.DALDTOs.DTOGuiaReceitaModulo.ModuloTipoLogia.Nenhum Then Continue For

            ' Find returns the first match or Nothing. For example, a row with Codigo "X" and
            ' Modulo 1 takes the FF of the first initial module with that same pair.
            Dim dtoModuloInicial As ContabilidadeDAL.DALDTOs.DTOGuiaReceitaModulo = modulosIniciais.Find(Function(x) x.Codigo = codigoProjetoModulo AndAlso x.Modulo = modulo)
            If dtoModuloInicial Is Nothing Then Continue For
            ' With no match, or an empty FF on the match, the row keeps its empty FF.
            If String.IsNullOrEmpty(dtoModuloInicial.FF) Then Continue For

            '2- Atualizar o módulo através do seu PK
            Dim sqlUpd As String = "UPDATE G_GuiaReceitaModulo SET FF=@FF, ModifiedOn=GETDATE(), ModifiedBy=@ut WHERE PK_GuiaReceitaModulo=@pk"
            SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlUpd, SQL.Parameter("FF", dtoModuloInicial.FF), SQL.Parameter("ut", _LogVersao), SQL.Parameter("pk", pk))
        Next
    End Sub

    Public Overrides Function Version() As String
        Return "2012.604"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2024, 4, 5, 11, 15, 0)
        End Get
    End Property
    Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub
End Class
