' Creates the M_EncargoTransitar table and a D_RubricasOrcamentais.Ativo column defaulting to 1 in
' Contabilidade. It then works on the InovarAse database, adding CodigoInternoEscola and
' CodigoInterno columns and making sure a requisitante named Escola with internal code 999 exists.
' The column additions must come before the lookup, because the SELECT and the INSERT both use
' CodigoInterno.
Imports System.Data.SqlClient

Friend Class Cont_2012434
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.434"

    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        Dim strSQL As String

        Dim _ListColunas As New Dictionary(Of String, String)
        _ListColunas.Add("FkEncargo", "INT")
        _ListColunas.Add("RegistoASE", "BIT")
        CriaTabela("M_EncargoTransitar", _ListColunas, "")

        CriaCampo("Ativo", "D_RubricasOrcamentais", "BIT", "1")

        Try
            Dim Produto As String = "Escola"
            Dim CodigoInterno As String = "999"

            ' CriaCampoComConnection is the variant that takes the target connection, here
            ' InovarAse, with an empty-string default.
            CriaCampoComConnection("CodigoInternoEscola", "P_Produto", "VARCHAR(50) NULL", SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, "''")
            CriaCampoComConnection("CodigoInterno", "R_Requisitantes", "VARCHAR(50) NULL", SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, "''")

            strSQL = "SELECT PK_Requisitante FROM R_Requisitantes WHERE (Nome = '" & Produto & "') AND (CodigoInterno = '" & CodigoInterno & "') GROUP BY PK_Requisitante "
            Dim dtResult As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, strSQL, MilaLia.Core.SQL.EmptyParam)
            ' A row is inserted only when none has both this name and this code. The new row is
            ' stored with FK_Escola 1, type ND and Activo 0.
            If dtResult.Rows.Count = 0 Then
                strSQL = "INSERT INTO R_Requisitantes (FK_Escola, TipoRequisitante, Nome, Activo, FK_Utilizador, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy, CodigoInterno) "
                strSQL &= "VALUES (1, 'ND', '" & Produto & "', 0, 0, GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "', '" & CodigoInterno & "') "
                MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, strSQL, MilaLia.Core.SQL.EmptyParam)
            End If
        Catch ex As Exception

        End Try

    End Sub

#Region "Metodos de Update"
    Public Overrides Function Version() As String
        Return "2012.434"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2019, 12, 2, 16, 40, 0)
        End Get
    End Property

    Public Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
#End Region
End Class
