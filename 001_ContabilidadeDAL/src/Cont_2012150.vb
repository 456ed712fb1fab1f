Imports MilaLia.Core
Imports ContabilidadeDAL.DAL

Friend Class Cont_2012150
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Public Overrides Function Version() As String
        Return "2012.150"
    End Function

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim sql As String
        ' Only accounts starting with '252.91#' and of type GUIASPAUTPAG or FCGUIASPES are
        ' touched, across all years. For example, '252.91#A' becomes '252.72199#A', and the row is
        ' stamped with this update's name.
        sql = "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '252.91','252.72199'), ModifiedON = GETDATE(), ModifiedBY = 'Atualizacao 2012.150'" _
              & " WHERE (ContaPOC LIKE '252.91#%') AND (CodigoTipoLancamento  IN ('GUIASPAUTPAG', 'FCGUIASPES')) "
        MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, MilaLia.Core.SQL.EmptyParam)


        ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("622982", 0, "2012.150", 0)
        ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("6229819", 0, "2012.150", 0)
        ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("631", 0, "2012.150", 0)
        ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("6331901", 0, "2012.150", 0)


        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("04", "08", "02", "04.08.02", "Famílias - Outros", "C0", "00", "")
    End Sub

    Public ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2016, 7, 18, 14, 0, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
