' Stands in for RecBancService, the bank-reconciliation service its callers use.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
    Public Class RecBancService

        ''' <summary>
        ''' PK do registo de reconciliação bancária (R_RecMes) da escola, ano e mês; 0 quando o mês ainda não tem registo.
        ''' </summary>
        Public Function GetPKReconciliacaoBancaria(IDEscola As Integer, AnoEconomico As Integer, Mes As Integer) As Integer
            Dim sSQL As String = "SELECT TOP 1 PK_RecMes FROM R_RecMes WHERE FK_Escola = @IDEscola AND AnoEconomico = @Ano AND Mes = @Mes ORDER BY PK_RecMes"
            Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Ano", AnoEconomico), SQL.Parameter("Mes", Mes))
            If dt.Rows.Count = 0 Then Return 0
            Return dt.Rows(0).Try("PK_RecMes", 0)
        End Function

        ''' <summary>
        ''' O registo de reconciliação bancária (R_RecMes) do mês, ano e escola, ou Nothing quando não existe.
        ''' </summary>
        Public Function JaExisteMesAno(Mes As Integer, AnoEconomico As Integer, IDEscola As Integer) As R_RecMes
            Dim PK As Integer = GetPKReconciliacaoBancaria(IDEscola, AnoEconomico, Mes)
            If PK = 0 Then Return Nothing
            Return New R_RecMes(PK)
        End Function

        ''' <summary>
        ''' Depósitos por identificar (R_Deposito) do registo de reconciliação bancária indicado.
        ''' </summary>
        Public Function GetListaDepositos(PKRecMes As Integer, AnoEconomico As Integer, Mes As Integer) As List(Of DTODeposito)
            Dim lista As New List(Of DTODeposito)
            If PKRecMes = 0 Then Return lista
            Dim sSQL As String = "SELECT PK_Deposito, Descricao, Valor, FK_RecMes, ContaPOCBanco, DescricaoBanco, ComissoesBanco FROM R_Deposito WHERE FK_RecMes = @PKRecMes ORDER BY PK_Deposito"
            Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("PKRecMes", PKRecMes))
            For Each dr As DataRow In dt.Rows
                lista.Add(New DTODeposito(dr.Try("PK_Deposito", 0), dr.Try("Descricao", ""), dr.Try("Valor", 0.0), dr.Try("FK_RecMes", 0),
                                          dr.Try("ContaPOCBanco", ""), False, dr.Try("DescricaoBanco", ""), dr.Try("ComissoesBanco", 0.0)))
            Next
            Return lista
        End Function

        ''' <summary>
        ''' Diferenças (R_Diferenca) das reconciliações bancárias da escola até ao mês e ano indicados (uma diferença
        ''' mantém-se até ser anulada). Com IncluirAnuladas = False ficam de fora as anuladas antes do primeiro dia do
        ''' mês seguinte.
        ''' </summary>
        Public Function GetListaDiferencas(Mes As Integer, AnoEconomico As Integer, IDEscola As Integer, IncluirAnuladas As Boolean) As List(Of DTODiferenca)
            Dim lista As New List(Of DTODiferenca)
            Dim sSQL As String = "SELECT D.PK_Diferenca, D.DataDiferenca, D.Diferenca, D.Tipo, D.Valor, D.DataAnulacaoDiferenca, D.FK_RecMes, D.ContaPOCDoBanco "
            sSQL &= "FROM R_Diferenca AS D INNER JOIN R_RecMes AS M ON M.PK_RecMes = D.FK_RecMes "
            sSQL &= "WHERE M.FK_Escola = @IDEscola AND (M.AnoEconomico < @Ano OR (M.AnoEconomico = @Ano AND M.Mes <= @Mes))"
            If Not IncluirAnuladas Then sSQL &= " AND (D.DataAnulacaoDiferenca IS NULL OR D.DataAnulacaoDiferenca >= @DataLimite)"
            sSQL &= " ORDER BY D.PK_Diferenca"
            Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Ano", AnoEconomico), SQL.Parameter("Mes", Mes),
                                        SQL.Parameter("DataLimite", New Date(AnoEconomico, Mes, 1).AddMonths(1)))
            For Each dr As DataRow In dt.Rows
                Dim DataDif As String = If(IsDBNull(dr("DataDiferenca")), "", CDate(dr("DataDiferenca")).ToString("dd-MM-yyyy"))
                Dim DataAnul As String = If(IsDBNull(dr("DataAnulacaoDiferenca")), "", CDate(dr("DataAnulacaoDiferenca")).ToString("dd-MM-yyyy"))
                lista.Add(New DTODiferenca(dr.Try("PK_Diferenca", 0), DataDif, dr.Try("Diferenca", ""), dr.Try("Tipo", ""), dr.Try("Valor", 0.0), DataAnul,
                                           dr.Try("FK_RecMes", 0), dr.Try("ContaPOCDoBanco", ""), False))
            Next
            Return lista
        End Function

        ''' <summary>
        ''' Movimentos bancários da folha de cofre (M_FolhaCofre com EscolaDebito ou EscolaCredito) da escola e ano até ao
        ''' fim do mês, para a reconciliação: DataMov é a data de levantamento (DataLevantamento), vazia enquanto não houver;
        ''' a conta é a conta SNC registada do movimento (R_ContasSNCAnosAntigos) ou a conta bancária 12111. Com
        ''' IncluirLevantados = False ficam só os que ainda não estavam levantados no fim do mês.
        ''' </summary>
        Public Function GetListaMovimentosFolhaCofre(Mes As Integer, AnoEconomico As Integer, IDEscola As Integer, IncluirLevantados As Boolean) As List(Of DTOMovRecBank)
            Dim lista As New List(Of DTOMovRecBank)
            Dim DataLimite As Date = New Date(AnoEconomico, Mes, 1).AddMonths(1)
            Dim sSQL As String = "SELECT F.PK_FolhaCofre, F.Descricao, F.Data, F.EscolaDebito, F.EscolaCredito, F.DataLevantamento, C.PK_ContasSNCAnosAntigos, C.ContaSNC "
            sSQL &= "FROM M_FolhaCofre AS F LEFT JOIN R_ContasSNCAnosAntigos AS C ON C.FK_FolhaCofre = F.PK_FolhaCofre AND C.DeletedOn IS NULL "
            sSQL &= "WHERE F.FK_Escola = @IDEscola AND F.AnoEconomico = @Ano AND F.Data < @DataLimite AND (ISNULL(F.EscolaDebito, 0) <> 0 OR ISNULL(F.EscolaCredito, 0) <> 0)"
            If Not IncluirLevantados Then sSQL &= " AND (F.DataLevantamento IS NULL OR F.DataLevantamento >= @DataLimite)"
            sSQL &= " ORDER BY F.Data, F.PK_FolhaCofre"
            Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Ano", AnoEconomico), SQL.Parameter("DataLimite", DataLimite))
            For Each dr As DataRow In dt.Rows
                Dim Data As String = If(IsDBNull(dr("Data")), "", CDate(dr("Data")).ToString("dd-MM-yyyy"))
                Dim DataMov As String = If(IsDBNull(dr("DataLevantamento")), "", CDate(dr("DataLevantamento")).ToString("dd-MM-yyyy"))
                Dim ContaSNC As String = dr.Try("ContaSNC", "")
                lista.Add(New DTOMovRecBank(dr.Try("PK_FolhaCofre", 0), dr.Try("Descricao", ""), Data, dr.Try("EscolaDebito", 0.0), dr.Try("EscolaCredito", 0.0), DataMov,
                                            If(ContaSNC = "", "12111", ContaSNC), False, New List(Of String), dr.Try("PK_ContasSNCAnosAntigos", 0)))
            Next
            Return lista
        End Function

    End Class
End Namespace
