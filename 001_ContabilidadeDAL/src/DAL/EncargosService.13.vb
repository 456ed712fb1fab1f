' Reads the type-B IRS withholding rows of one fiscal year's charges into a dictionary keyed by
' charge. It also maps activity, funding-source and cash-column ids from an earlier year to the
' matching ids in a new year. Each mapping loads the old record, takes its number and asks
' TabelasService for the record with that number in the new year. A zero id or a missing number
' yields 0.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core.Extensions.Data

Namespace DAL
    Partial Public Class EncargosService

        Public Function GetDcEncargoIRSTipoB(AnoEconomico As Integer) As Dictionary(Of Integer, DTOEncargoIRSTipoB)
            Dim result As New Dictionary(Of Integer, DTOEncargoIRSTipoB)
            ' Joins M_Encargo only to filter by AnoEconomico; only M_EncargoIRSTipoB columns are
            ' selected.
            Dim dt = DB.Select(Tables.M_EncargoIRSTipoB & ".*").From(M_EncargoIRSTipoB.Schema).InnerJoin(M_Encargo.PK_EncargoColumn, M_EncargoIRSTipoB.FK_EncargoColumn).Where(M_Encargo.Columns.AnoEconomico).IsEqualTo(AnoEconomico).ExecuteDataSet.Tables(0)
            For Each dr As DataRow In dt.Rows
                ' Each field read gives dr.Try a fallback: 0, an empty string, "B" or 0.0.
                Dim FK_Encargo = dr.Try(M_EncargoIRSTipoB.Columns.FK_Encargo, 0)
                Dim PK_EncargoIRSTipoB = dr.Try(M_EncargoIRSTipoB.Columns.PK_EncargoIRSTipoB, 0)
                Dim NIF = dr.Try(M_EncargoIRSTipoB.Columns.NIF, "")
                Dim TipoRendimento = dr.Try(M_EncargoIRSTipoB.Columns.TipoRendimento, "B")
                Dim ValorTributavel = dr.Try(M_EncargoIRSTipoB.Columns.ValorTributavel, CDbl(0))
                Dim ValorRetencao = dr.Try(M_EncargoIRSTipoB.Columns.ValorRetencao, CDbl(0))
                Dim FK_EncargoASE = dr.Try(M_EncargoIRSTipoB.Columns.FK_EncargoASE, 0)
                Dim ValorRetencaoDiv = dr.Try(M_EncargoIRSTipoB.Columns.ValorRetencaoDiv, CDbl(0))
                Dim dt2 As New DTOEncargoIRSTipoB(PK_EncargoIRSTipoB, NIF, TipoRendimento, ValorTributavel, ValorRetencao, FK_Encargo, FK_EncargoASE, ValorRetencaoDiv)
                ' Keeps only the first row for each FK_Encargo, so a later row for the same charge
                ' is dropped. Rows whose FK_Encargo falls back to 0 all share key 0.
                If Not result.ContainsKey(FK_Encargo) Then
                    result.Add(FK_Encargo, dt2)
                End If
            Next

            Return result
        End Function

        Private Function GetPKAtividade(IDAtivAntiga As Integer, NovoAno As Integer) As Integer
            ' Zero means no link, so no lookup is made.
            If IDAtivAntiga = 0 Then Return 0
            Dim ts As New TabelasService
            Dim m_Ativ As New D_Atividade(IDAtivAntiga)
            ' An activity without a number cannot be matched in NovoAno, so 0 is returned, as if
            ' unlinked.
            If m_Ativ.NumAtividade IsNot Nothing Then Return ts.GetPKAtividadePeloNumero(NovoAno, m_Ativ.NumAtividade) Else Return 0
        End Function

        Private Function GetPKFonteFinanc(IDFFAntiga As Integer, NovoAno As Integer) As Integer
            If IDFFAntiga = 0 Then Return 0
            Dim ts As New TabelasService
            Dim m_FF As New D_FonteFinanciamento(IDFFAntiga)
            If Not String.IsNullOrEmpty(m_FF.NumFonteFinanciamento) Then
                Return ts.GetPKFonteFinanciamentoPeloNumero(NovoAno, m_FF.NumFonteFinanciamento)
            Else
                Return 0
            End If
        End Function

        Private Function GetPKColunaCaixa(IDCCAntiga As Integer, NovoAno As Integer) As Integer
            If IDCCAntiga = 0 Then Return 0
            Dim ts As New TabelasService
            Dim m_cc As New D_ColunaCaixa(IDCCAntiga)
            If m_cc.NumColunaCaixaHasValue Then
                Return ts.GetPKColunaCaixaPeloNumero(NovoAno, m_cc.NumColunaCaixa)
            Else
                Return 0
            End If
        End Function

    End Class
End Namespace
