' Stands in for the ReceitaNaoCobradaService members its callers use that the first commit does not hold.
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
    Partial Public Class ReceitaNaoCobradaService

        ''' <summary>
        ''' Transferências e subsídios recebidos: as receitas da escola no ano (GetReceitasNaoCobradas) com data entre as datas nas classificações
        ''' 06 (transferências correntes), 10/11 (transferências de capital) e 08 (subsídios), somadas por classificação e entidade (prevista,
        ''' recebida na folha de cofre no período, prevista não recebida), cada tipo com a sua linha "Total ..."; do lado da receita como
        ''' EncargosService.GetTransferenciasSubsidiosConcedidos. Só linhas com valores.
        ''' </summary>
        Public Function GetTransferenciasSubsidiosRecebidos(IdEscola As Integer, AnoEconomico As Integer, DataInicio As Date, DataFim As Date) As List(Of DTOTransfSubsidiosRecebidos)
            Dim Lista As New List(Of DTOTransfSubsidiosRecebidos)
            Dim Receitas = GetReceitasNaoCobradas(IdEscola, AnoEconomico).FindAll(Function(x) x._DataReceita.Date >= DataInicio.Date AndAlso x._DataReceita.Date <= DataFim.Date)

            For Each Tipo In {Tuple.Create("Transferências correntes", {"06"}), Tuple.Create("Transferências de capital", {"10", "11"}), Tuple.Create("Subsídios", {"08"})}
                Dim Prefixos = Tipo.Item2
                Dim LstTipo As New List(Of DTOTransfSubsidiosRecebidos)
                For Each g In From r In Receitas Where Prefixos.Contains(Left(Replace(r._ClassificacaoReceita, ".", ""), 2))
                              Group r By Rubrica = r._ClassificacaoReceita, NIF = r._NIFCliente, Nome = r._NomeCliente Into Linhas = Group
                    Dim Prevista As Double = UtilService.Arredonda(g.Linhas.Sum(Function(x) x._Valor), 2)
                    Dim Recebida As Double = UtilService.Arredonda(g.Linhas.Where(Function(x) x._FKFolhaCofre > 0 AndAlso IsDate(x._DataLiquidacao) AndAlso CDate(x._DataLiquidacao).Date >= DataInicio.Date AndAlso CDate(x._DataLiquidacao).Date <= DataFim.Date).Sum(Function(x) x._Valor), 2)
                    LstTipo.Add(New DTOTransfSubsidiosRecebidos(Tipo.Item1, "", "", g.Nome, Prevista, Recebida, UtilService.Arredonda(Prevista - Recebida, 2), 0, "", g.NIF, g.Rubrica, False, FormatacaoTexto.GetDefault))
                Next
                LstTipo = LstTipo.FindAll(Function(x) x.TemValores())
                If LstTipo.Count = 0 Then Continue For
                Lista.AddRange(LstTipo)
                Lista.Add(DTOTransfSubsidiosRecebidos.CalculaLinhaTotais("Total " & LCase(Left(Tipo.Item1, 1)) & Mid(Tipo.Item1, 2), "", "", "", "", "", "", False, FormatacaoTexto.GetNegrito, LstTipo))
            Next

            Return Lista
        End Function

    End Class
End Namespace
