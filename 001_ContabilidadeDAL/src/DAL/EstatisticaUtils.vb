' Builds code-to-caption lookups for statistics charts, and reads and writes one free-text
' observation per chart type, school and economic year. The two lookup methods only build
' in-memory dictionaries. The funding-source one asks FFService for each code for the given year.
' The three observation methods filter E_GrafEstatObservacoes on the same three columns.
' SaveGraficoObservacoes first calls GetPkObservacoesGrafico and passes the key it finds to the
' entity constructor before saving.
Imports ContabilidadeDAL.DALContab
Imports System.Data.SqlClient
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Public Class EstatisticaUtils

    ''' <summary>
    ''' Keys come from FFService for the given year, so the same caption can map to different codes
    ''' in different years. Dictionary.Add throws ArgumentException if two calls return the same
    ''' code, so every code returned for one year must be distinct.
    ''' </summary>
    Function GetLegendaFF(Ano As Integer) As Dictionary(Of String, String)
        Dim dic As New Dictionary(Of String, String)
        dic.Add(FFService.GetFF_111(Ano), "Receitas gerais não afetas a projetos cofinanciados")
        dic.Add(FFService.GetFF_113(Ano), "Saldos de receitas gerais não afetas a projetos cofinanciados")
        dic.Add(FFService.GetFF_119(Ano), "Transferências de receitas gerais entre organismos")
        dic.Add(FFService.GetFF_121(Ano), "Saldos de receitas próprias transitadas")
        ' The "019" overloads give a second code per source. It carries the same caption with the
        ' "(ASE)" suffix, so both codes resolve to readable text.
        dic.Add(FFService.GetFF_121(Ano, "019"), "Saldos de receitas próprias transitadas (ASE)")
        dic.Add(FFService.GetFF_123(Ano), "Receitas próprias do ano com possibilidade de transição")
        dic.Add(FFService.GetFF_123(Ano, "019"), "Receitas próprias do ano com possibilidade de transição (ASE)")
        dic.Add(FFService.GetFF_129(Ano), "Transferências de receitas próprias entre organismos")
        dic.Add(FFService.GetFF_129(Ano, "019"), "Transferências de receitas próprias entre organismos (ASE)")
        dic.Add(FFService.GetFF_243(Ano), "Fundo Social Europeu - PO fatores de competitividade")
        dic.Add(FFService.GetFF_243(Ano, "019"), "Fundo Social Europeu - PO fatores de competitividade (ASE)")
        dic.Add(FFService.GetFF_282(Ano), "Outros com possibilidade de transição")
        dic.Add(FFService.GetFF_288(Ano), "Outros saldos de receita afetas a projetos cofinanciados")
        dic.Add(FFService.GetFF_288(Ano, "019"), "Outros saldos de receita afetas a projetos cofinanciados (ASE)")


        Return dic
    End Function
    ''' <summary>
    ''' Keys are full dotted revenue item codes in five groups, for example "06.02.03.C0.00". A
    ''' lookup needs the exact string, including every segment.
    ''' </summary>
    Function GetLegendaRubricasReceita(Ano As Integer) As Dictionary(Of String, String)
        Dim dic As New Dictionary(Of String, String)
        dic.Add("04.03.01.42.39", "Transferências DGEstE")
        dic.Add("04.05.01.B1.00", "Descentralização Norte")
        dic.Add("04.05.01.B2.00", "Descentralização Centro")
        dic.Add("04.05.01.B3.00", "Descentralização Lisboa")
        dic.Add("04.05.01.B4.00", "Descentralização Algarve")
        dic.Add("04.05.01.B5.00", "Descentralização Alentejo")

        'TRANSFERENCIA DO ONYX
        dic.Add("06.02.03.C0.00", "Correntes")
        ' Pairs that differ only in a final ".09" segment carry the same caption with "Ano
        ' Anterior" appended.
        dic.Add("06.02.03.C0.09", "Correntes Ano Anterior")
        dic.Add("06.02.03.D0.00", "Parque Escolar")
        dic.Add("06.02.03.D0.09", "Parque Escolar Ano Anterior")
        dic.Add("06.02.03.M1.00", "Manuais 1º Ciclo")
        dic.Add("06.02.03.M2.00", "Manuais 2º Ciclo")
        dic.Add("06.02.03.M3.00", "Manuais 3º Ciclo")

        'TRANSFERENCIA DAS FUNCIONAIS
        dic.Add("11.02.00.C0.00", "Capital")
        dic.Add("11.02.00.C0.09", "Capital Ano Anterior")
        dic.Add("11.02.00.D0.00", "Capital Parque Escolar")
        dic.Add("11.02.00.D0.09", "Capital Parque Escolar Ano Anterior")

        Return dic
    End Function
    ''' <summary>
    ''' Returns the saved observation text for the chart type, school and economic year. TipoGraf is
    ''' stored as its integer value in CodInternoGraf.
    ''' </summary>
    Function GetObservacoesGrafico(IdEscola As Integer, AnoEconomico As Integer, TipoGraf As DALDTOs.DTODadosGraficos.TiposGrafEstatistica) As String
        Dim tb_Config As DataTable = DB.Select(E_GrafEstatObservacoes.Columns.Obs).From(E_GrafEstatObservacoes.Schema) _
                        .Where(E_GrafEstatObservacoes.Columns.CodInternoGraf).IsEqualTo(CInt(TipoGraf)) _
                        .And(E_GrafEstatObservacoes.Columns.Fk_Escola).IsEqualTo(IdEscola) _
                        .And(E_GrafEstatObservacoes.Columns.AnoEconomico).IsEqualTo(AnoEconomico).ExecuteDataSet.Tables(0)

        ' With no matching row the result is an empty string, not Nothing, so callers can show it
        ' directly.
        If tb_Config.Rows.Count = 0 Then Return ""
        ' Only the first row is read if several match. Try falls back to "" when the column cannot
        ' be read as a string.
        Return tb_Config.Rows(0).Try(Of String)(E_GrafEstatObservacoes.Columns.Obs, "")
    End Function
    Function GetPkObservacoesGrafico(IdEscola As Integer, AnoEconomico As Integer, TipoGraf As DALDTOs.DTODadosGraficos.TiposGrafEstatistica) As Integer
        Dim tb_Config As DataTable = DB.Select(E_GrafEstatObservacoes.Columns.PK_GrafEstatObservacoes) _
            .From(E_GrafEstatObservacoes.Schema) _
                        .Where(E_GrafEstatObservacoes.Columns.CodInternoGraf).IsEqualTo(CInt(TipoGraf)) _
                        .And(E_GrafEstatObservacoes.Columns.Fk_Escola).IsEqualTo(IdEscola) _
                        .And(E_GrafEstatObservacoes.Columns.AnoEconomico).IsEqualTo(AnoEconomico).ExecuteDataSet.Tables(0)

        ' A result of 0 means no observation exists yet for this combination.
        If tb_Config.Rows.Count = 0 Then Return 0
        Return tb_Config.Rows(0).Try(E_GrafEstatObservacoes.Columns.PK_GrafEstatObservacoes, 0)
    End Function

    Function SaveGraficoObservacoes(IdEscola As Integer, AnoEconomico As Integer, TipoGraf As DALDTOs.DTODadosGraficos.TiposGrafEstatistica, Obs As String, UtilizadorLOG As String) As Integer
        ' Looking up the key first ties the save to the row that GetObservacoesGrafico would read
        ' for the same three values.
        Dim IdObsGraf As Integer = GetPkObservacoesGrafico(IdEscola, AnoEconomico, TipoGraf)
        ' When no row matched, IdObsGraf is 0 and the entity is built from that value.
        Dim regGrafEstat As New ContabilidadeDAL.DALContab.E_GrafEstatObservacoes(IdObsGraf)
        regGrafEstat.AnoEconomico = AnoEconomico
        regGrafEstat.Fk_Escola = IdEscola
        regGrafEstat.Obs = Obs
        regGrafEstat.CodInternoGraf = CInt(TipoGraf)
        ' UtilizadorLOG is passed through to Save with the record.
        regGrafEstat.Save(UtilizadorLOG)
        ' The key is read after Save, so the caller gets the record's key once saved.
        Return regGrafEstat.PK_GrafEstatObservacoes
    End Function

End Class
End Namespace
