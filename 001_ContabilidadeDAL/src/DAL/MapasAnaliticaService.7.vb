' Builds data for analytic cost maps. One routine splits level-5 lines into five cost groups by
' the last character of their level-5 code and totals each group. Two routines load the schools of
' a sector account for the school year held in _AnoLetivo, each school becoming a summary row with
' zero amounts and level 4; one reads saved sector-school records, the other reads the plan's
' school list and looks names up in the _DcIdsEscolas dictionary.
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALDTOs.MapasAnaliticaDTOs

Namespace DAL
    Partial Public Class MapasAnaliticaService

#Region "Variables"
#End Region

        ''' <summary>
        ''' Results come back only through the ByRef parameters, and any incoming values are
        ''' overwritten.
        ''' </summary>
        Private Sub CalculaTotaisCustosNivel5(ListaNivel As List(Of DTOAnalitica.Linha), ByRef Total As Decimal, ByRef TotalPD As Decimal, ByRef TotalPND As Decimal, ByRef TotalFuncionamento As Decimal, ByRef TotalAmortizacoes As Decimal, ByRef TotalOutros As Decimal)

            ' Only the final character of CodNivel5 decides the group, so a code ending in "1"
            ' lands in the first group whatever its other characters are; a code ending in any
            ' other character matches no group.
            Dim ListaPD = ListaNivel.FindAll(Function(x) Microsoft.VisualBasic.Right(x.CodNivel5, 1) = "1")
            Dim ListaPND = ListaNivel.FindAll(Function(x) Microsoft.VisualBasic.Right(x.CodNivel5, 1) = "2")
            Dim ListaOperacaoFuncionamento = ListaNivel.FindAll(Function(x) Microsoft.VisualBasic.Right(x.CodNivel5, 1) = "3")
            Dim ListaAmortizacoes = ListaNivel.FindAll(Function(x) Microsoft.VisualBasic.Right(x.CodNivel5, 1) = "4")
            Dim ListaOutros = ListaNivel.FindAll(Function(x) Microsoft.VisualBasic.Right(x.CodNivel5, 1) = "5")

            TotalPD = ListaPD.Sum(Function(x) CDec(x.Custo))
            TotalPND = ListaPND.Sum(Function(x) CDec(x.Custo))
            TotalFuncionamento = ListaOperacaoFuncionamento.Sum(Function(x) CDec(x.Custo))
            TotalAmortizacoes = ListaAmortizacoes.Sum(Function(x) CDec(x.Custo))
            TotalOutros = ListaOutros.Sum(Function(x) CDec(x.Custo))

            ' Lines that matched no group are left out of Total as well, and an empty list gives
            ' zero in every total.
            Total = TotalPD + TotalPND + TotalFuncionamento + TotalAmortizacoes + TotalOutros

        End Sub


        Private Function CarregaEscolas_ParaSASE(ContaPOCSetor As String) As List(Of DTOResumoAnalitica)

            Dim service As New AseService
            Dim List2 = service.GetSaseSetorEscolaGravadas(ContaPOCSetor, _AnoLetivo)
            Dim ListaEscolas As New List(Of DTOResumoAnalitica)

            For Each dto In List2
                ' Every amount starts at zero, while the name, account and grouping id come from
                ' the saved record.
                Dim LinhaEscola = New DTOResumoAnalitica(dto._NomeEscola, dto._CodigoConta, 0, 0, 0, 0, 0, 0, 0, 0, False, 0, dto._FKEscolaAgrupamento, 4, _AnoLetivo)
                ListaEscolas.Add(LinhaEscola)
            Next

            Return ListaEscolas

        End Function

        Private Function CarregaEscolas_ParaSASE_2019(ContaPOCSetor As String, DcIdEscola As Dictionary(Of Integer, DTOPOCEEscola)) As List(Of DTOResumoAnalitica)

            Dim service As New PlanoAnaliticoService
            Dim List2 = service.GetEscolasContaSetor(_AnoLetivo, ContaPOCSetor)
            Dim strNomeEscola As String = ""
            Dim ListaEscolas As New List(Of DTOResumoAnalitica)

            For Each dto In List2
                ' Resetting per school means a school missing from the dictionary gets an empty
                ' name instead of the previous school's name.
                strNomeEscola = ""
                If _DcIdsEscolas.ContainsKey(dto.IdEscolaAgrup) Then
                    strNomeEscola = _DcIdsEscolas(dto.IdEscolaAgrup)._NomeEscola
                End If
                Dim LinhaEscola = New DTOResumoAnalitica(strNomeEscola, dto.Conta, 0, 0, 0, 0, 0, 0, 0, 0, False, 0, dto.IdEscolaAgrup, 4, _AnoLetivo)
                ListaEscolas.Add(LinhaEscola)
            Next

            Return ListaEscolas

        End Function

    End Class


End Namespace
