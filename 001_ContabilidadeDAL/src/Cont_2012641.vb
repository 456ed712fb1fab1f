' Changes Codigo from 752602 to 752603 in G_GuiaReceitaModulo for the Erasmus+ project in module
' 7, for FF values 482017 and 482019.
Imports ContabilidadeDAL.SubSonicHelper
Imports MilaLia.Core
Class Cont_2012641
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.641"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' All four conditions must hold. The old code is part of the filter, so a rerun updates
        ' nothing. The step label goes to ModifiedBy.
        Dim strSql = "UPDATE G_GuiaReceitaModulo SET Codigo='752603', ModifiedOn=GETDATE(), ModifiedBy=@ut " &
                  "WHERE Codigo ='752602' AND FF IN('482017','482019') AND Modulo=7 AND DescricaoProjeto='Erasmus+'"
        SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("ut", _LogVersao))
    End Sub

    Public Overrides Function Version() As String
        Return "2012.641"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2025, 9, 12, 21, 27, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub

End Class
