' Realigns the FF of live module rows with the fonteFinanciamento of their parent receipt guide.
' One SELECT joins each module to its guide and keeps the rows whose FF differs. Each of those
' rows is then updated by primary key, with ModifiedBy set to _LogVersao.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Class Cont_2012605
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.605"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        AtualizaFFGuiaReceitaModulo()

    End Sub

    Sub AtualizaFFGuiaReceitaModulo()
        '1- Select dos módulos cujo FF é diferente da GR
        Dim strSql As String = "SELECT PK_GuiaReceitaModulo, G_GuiaReceita.fonteFinanciamento FROM G_GuiaReceitaModulo INNER JOIN G_GuiaReceita ON PK_GuiaReceita=FK_GuiaReceita WHERE ISNULL(Modulo,0) <> 0 AND G_GuiaReceitaModulo.DeletedOn IS NULL AND ISNULL(ff,'')<>fonteFinanciamento"
        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
        ' Rows that already agree are never selected, so a rerun updates nothing.
        For Each dr As DataRow In dt.Rows
            Dim pk As Integer = DataRows.Try(dr, "PK_GuiaReceitaModulo", 0)
            Dim ff As String = DataRows.Try(dr, "fonteFinanciamento", "")

            '2- Atualizar o módulo através do seu PK
            Dim sqlUpd As String = "UPDATE G_GuiaReceitaModulo SET FF=@FF, ModifiedOn=GETDATE(), ModifiedBy=@ut WHERE PK_GuiaReceitaModulo=@pk"
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlUpd, SQL.Parameter("FF", ff), SQL.Parameter("ut", _LogVersao), SQL.Parameter("pk", pk))
        Next
    End Sub

    Public Overrides Function Version() As String
        Return "2012.605"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2024, 4, 9, 10, 27, 0)
        End Get
    End Property
    Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub
End Class
