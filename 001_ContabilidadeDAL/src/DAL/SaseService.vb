' Stands in for SaseService, the school social action (SASE) service its callers use.
Namespace DAL
    Public Class SaseService

        ''' <summary>
        ''' Indica se a base de dados tem o programa de Ação Social Escolar (SubSistema.TemSase).
        ''' </summary>
        Public Function checkTemGalmelioASE() As Boolean
            Return InovarServices.SubSistema.TemSase()
        End Function

        ''' <summary>
        ''' Indica se a base de dados tem o programa de Ação Social Escolar (SubSistema.TemSase).
        ''' </summary>
        Public Function checkTemInovarASE() As Boolean
            Return InovarServices.SubSistema.TemSase()
        End Function

        ''' <summary>
        ''' Os encargos SASE da escola no ano (base de dados SASE), um registo por encargo, com a atividade,
        ''' a fonte de financiamento e a rubrica do fólio da contabilidade em que estão (LFolios): as colunas
        ''' IDAtividade, IDFF, IDRubrica, Rubrica, FolioAlinea, Atividade, FF, Total, DataPagamento,
        ''' ClassificacaoEcon, ClassificacaoEconAlinea, ClassificacaoEconSubAlinea e FK_Setor.
        ''' </summary>
        Public Function GetEncargosParaDiscriminacaoSaldos(IdEscola As Integer, AnoEconomico As Integer, LFolios As List(Of DALDTOs.DTOFolio)) As DataTable
            Dim dt As New DataTable
            dt.Columns.Add("IDAtividade", GetType(Integer))
            dt.Columns.Add("IDFF", GetType(Integer))
            dt.Columns.Add("IDRubrica", GetType(Integer))
            dt.Columns.Add("Rubrica", GetType(String))
            dt.Columns.Add("FolioAlinea", GetType(String))
            dt.Columns.Add("Atividade", GetType(String))
            dt.Columns.Add("FF", GetType(String))
            dt.Columns.Add("Total", GetType(Double))
            dt.Columns.Add("DataPagamento", GetType(Date))
            dt.Columns.Add("ClassificacaoEcon", GetType(String))
            dt.Columns.Add("ClassificacaoEconAlinea", GetType(String))
            dt.Columns.Add("ClassificacaoEconSubAlinea", GetType(String))
            dt.Columns.Add("FK_Setor", GetType(Integer))

            Dim consulta As String = "SELECT * FROM " & InovarDal.DALSASE.Tables.Encargo & " WHERE (" & InovarDal.DALSASE.Encargo.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & InovarDal.DALSASE.Encargo.Fk_EscolaColumn.QualifiedName & " = @IDEscola)"
            Dim dtSase As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.GalmelioAse, consulta, MilaLia.Core.SQL.Parameter("AnoEconomico", AnoEconomico), MilaLia.Core.SQL.Parameter("IDEscola", IdEscola))

            Dim DcFolios As Dictionary(Of Integer, DALDTOs.DTOFolio) = LFolios.GroupBy(Function(f) f.PK_Folio).ToDictionary(Function(g) g.Key, Function(g) g.First)
            For Each r As DataRow In dtSase.Rows
                Dim Folio As DALDTOs.DTOFolio = Nothing
                If Not DcFolios.TryGetValue(MilaLia.Core.Extensions.Data.DataRows.Try(r, InovarDal.DALSASE.Encargo.Fk_FolioColumn.ColumnName, 0), Folio) Then Continue For
                Dim DataPagamento As Object = DBNull.Value
                If r(InovarDal.DALSASE.Encargo.DataPagamentoColumn.ColumnName) IsNot DBNull.Value Then DataPagamento = CDate(r(InovarDal.DALSASE.Encargo.DataPagamentoColumn.ColumnName))
                dt.Rows.Add(Folio.FK_Atividade, Folio.FK_FonteFinanciamento, Folio._FkRubricaContabilidade, Folio.Classificacao_Folio, Folio.ClassifAlinea_Folio,
                            MilaLia.Core.Extensions.Data.DataRows.Try(Of String)(r, InovarDal.DALSASE.Encargo.AtividadeColumn.ColumnName, ""), MilaLia.Core.Extensions.Data.DataRows.Try(Of String)(r, InovarDal.DALSASE.Encargo.FfColumn.ColumnName, ""),
                            MilaLia.Core.Extensions.Data.DataRows.Try(Of Double)(r, InovarDal.DALSASE.Encargo.ValorTotalComIvaColumn.ColumnName, 0.0), DataPagamento,
                            MilaLia.Core.Extensions.Data.DataRows.Try(Of String)(r, InovarDal.DALSASE.Encargo.ClEconomicaColumn.ColumnName, ""), "", "",
                            MilaLia.Core.Extensions.Data.DataRows.Try(r, InovarDal.DALSASE.Encargo.Fk_SetorColumn.ColumnName, 0))
            Next
            Return dt
        End Function

        ''' <summary>
        ''' Conta e descrição abreviada de uma entrada SASE na folha de cofre.
        ''' </summary>
        Public Class ContaSaseEntradaFC
            Public Property _ContaPOC As String
            Public Property _DescricaoAbrev As String
        End Class

    End Class
End Namespace
