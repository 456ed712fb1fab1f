' Gives each nonzero receipt guide of the fixed year under source 48B102 one row in
' G_GuiaReceitaModulo, the table that Cont_2012570 creates. The row holds the guide's full value,
' a fixed code and description, and Modulo 2. The LEFT JOIN with IS NULL leaves out guides that
' already have a row, so a rerun inserts nothing twice.
Imports System.Data
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data

Class Cont_2012578
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.578"

    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        Dim strSQL As String = "SELECT pk_guiaReceita, g_guiaReceita.valor FROM g_guiaReceita" &
            " LEFT OUTER JOIN G_GuiaReceitaModulo ON fk_guiaReceita=pk_guiaReceita " &
            "WHERE anoEconomico=2023 AND FonteFinanciamento='48B102' " &
            "AND fk_guiaReceita IS NULL " &
            "AND g_guiaReceita.valor<>0"

        Dim dtResultado As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
        For Each drGuiaReceita As DataRow In dtResultado.Rows
            Dim pkGuiaReceita As Integer = drGuiaReceita.Try(Of Integer)("pk_guiaReceita", 0)
            Dim dblValor As Double = drGuiaReceita.Try(Of Double)("valor", 0)
            ' Double.ToString follows the current culture, so 1234,5 under a comma-decimal culture
            ' becomes 1234.5 for the SQL literal.
            Dim strValor As String = dblValor.ToString.Replace(",", ".")
            Dim strSQLINSERT As String = "INSERT INTO G_GuiaReceitaModulo (FK_GuiaReceita,Codigo,DescricaoProjeto,Valor,Modulo,CreatedOn,CreatedBy,ModifiedOn,ModifiedBy) " &
                "VALUES ({0},'751501','Ciência Viva',{1},2,GETDATE(),'{2}',GETDATE(),'{2}')"
            strSQLINSERT = strSQLINSERT.FormatWith(pkGuiaReceita, strValor, _LogVersao)
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQLINSERT, SQL.EmptyParam)
        Next

    End Sub

    Public Overrides Function Version() As String

        Return "2012.578"

    End Function

    Public Shadows ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2023, 6, 9, 10, 50, 0)
        End Get
    End Property

    Public Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
