Imports TribunalContasModels
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Imports SubSonic
Imports ContabilidadeDAL.SubSonicHelper
Imports ico = ContabilidadeDAL.SubSonicHelper.ConnString
Imports ContabilidadeDAL.DAL
Namespace DAL
Partial Public Class AnoEconomicoConfService

    ''' <summary>
    ''' Zeroes the nonzero column-5 budget lines of one school and year. Each line is reloaded by
    ''' key and saved one at a time, so every change goes through Save with the user IP. Lines
    ''' already at zero are not touched.
    ''' </summary>
    Public Sub DeleteSaldosIniciasColuna5(ByVal IDEscola As Integer, Ano As Integer, LogUtilizadorIP As String)

        Dim sql As String = "SELECT " & D_RubricasOrcamentais.PK_RubricaOrcamentalColumn.QualifiedName & " "
        sql &= "FROM " & Tables.D_RubricasOrcamentais & " "
        sql &= "WHERE (" & D_RubricasOrcamentais.AnoEconomicoColumn.QualifiedName & " = @Ano) AND (" & D_RubricasOrcamentais.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & D_RubricasOrcamentais.ValorColumn.QualifiedName & " <> 0) AND (" & D_RubricasOrcamentais.ColunaColumn.QualifiedName & " = 5) "

        Dim Tabela As Data.DataTable = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, sql, MilaLia.Core.SQL.Parameter("Ano", Ano), {MilaLia.Core.SQL.Parameter("IDEscola", IDEscola)})
        For Each rowRubrica As Data.DataRow In Tabela.Rows

            ' A missing key defaults to 0.
            Dim pkRubrica As Integer = MilaLia.Core.Extensions.Data.DataRows.Try(rowRubrica, "PK_RubricaOrcamental", 0)
            Dim RubricaSaldo As New D_RubricasOrcamentais(pkRubrica)

            ' A key that no longer loads gives a new, unsaved object. It is skipped so that no
            ' empty line gets inserted.
            If RubricaSaldo.IsNew Then
                Continue For
            End If


            RubricaSaldo.Valor = 0
            RubricaSaldo.Save(LogUtilizadorIP)

        Next


    End Sub

    Public Sub UpdateSaldosIniciais(ByVal PK As Integer, ByVal IDEscola As Integer, ByVal AnoAnterior As Integer, ByVal Ano As Integer, TipoGravacao As String, LogUtilizadorIP As String, UsaSase As Boolean, PediuRecalculoSaldos As Boolean)

        Dim ImpressoesServ As New ImpressoesService
        Dim FolhaCofreServ As New FolhaCofreService
        Dim UtilServ As New UtilService

        'saldos a transportar do mapa do ano anterior
        Dim EscolaDebito As Double = 0
        Dim EscolaCredito As Double = 0
        Dim CaixaDebito As Double = 0
        Dim CaixaCredito As Double = 0
        Dim Saldo As Double = 0
        Dim SaldoDeposito As Double = 0
        Dim SaldoNumerario As Double = 0

        ' The date string is day-month-year for the last day of the prior year.
        Dim CabAnoAnterior As List(Of DTOFolhaCofre) = FolhaCofreServ.GetFolhaCofre(IDEscola, AnoAnterior, "31-12-" & AnoAnterior, 0, 0)
        For Each item As DTOFolhaCofre In CabAnoAnterior
            ' Carried-over rows count on all four sides regardless of their column. Other rows
            ' count only on the side named by Coluna_Caixa.
            If item.Linha_SaldoAnterior Then
                EscolaDebito += item.Escola_Debito
                EscolaCredito += item.Escola_Credito
                CaixaDebito += item.Caixa_Debito
                CaixaCredito += item.Caixa_Credito
                Continue For
            End If


            ' D3–D7 and C3–C7 feed the school totals, and D8 and C8 feed the cash totals. Any
            ' other code is ignored.
            Select Case item.Coluna_Caixa
                Case "D3", "D4", "D5", "D6", "D7"
                    EscolaDebito += item.Escola_Debito
                Case "C3", "C4", "C5", "C6", "C7"
                    EscolaCredito += item.Escola_Credito

                Case "D8"
                    CaixaDebito += item.Caixa_Debito
                Case "C8"
                    CaixaCredito += item.Caixa_Credito

            End Select

        Next

        ' The deposit balance subtracts in the opposite order, credit minus debit.
        Saldo = EscolaDebito - EscolaCredito
        SaldoDeposito = CaixaCredito - CaixaDebito

        ' Cash in hand is the overall balance minus the deposit balance. For example, school
        ' 10,000 debit and 7,500 credit give Saldo 2,500. Cash 4,000 credit and 2,200 debit give
        ' SaldoDeposito 1,800, which leaves 700 in cash.
        SaldoNumerario = UtilServ.Arredonda(Saldo - SaldoDeposito, 2)

        'agora vamos ver as colunas 3,4 5,6 e 7 do ano anterior no mapa oficial
        Dim TabelaBalancete As DataTable = ImpressoesServ.ImprimirMapaC010(IDEscola, AnoAnterior)

        Dim Balancetecoluna3 As Double = 0
        Dim Balancetecoluna4 As Double = 0
        Dim Balancetecoluna5 As Double = 0
        Dim Balancetecoluna6 As Double = 0
        Dim Balancetecoluna7 As Double = 0

        ' Only rows of record type '3' are summed. Null column values are skipped rather than
        ' counted as zero.
        For Each rowDotacao As Data.DataRow In TabelaBalancete.Select("TipoRegisto = '3'")

            If rowDotacao("CreditoCol3") IsNot DBNull.Value Then
                Balancetecoluna3 += CDbl(rowDotacao("CreditoCol3"))
            End If

            If rowDotacao("CreditoCol4") IsNot DBNull.Value Then
                Balancetecoluna4 += CDbl(rowDotacao("CreditoCol4"))

            End If

            If rowDotacao("CreditoCol5") IsNot DBNull.Value Then
                Balancetecoluna5 += CDbl(rowDotacao("CreditoCol5"))
            End If

            If rowDotacao("CreditoCol6") IsNot DBNull.Value Then
                Balancetecoluna6 += CDbl(rowDotacao("CreditoCol6"))
            End If

            If rowDotacao("CreditoCol7") IsNot DBNull.Value Then
                Balancetecoluna7 += CDbl(rowDotacao("CreditoCol7"))
            End If

        Next

        ' If the year row does not exist, the method stops before saving anything or touching any
        ' budget line.
        Dim AnoEconomicoRow As New D_AnoEconomico(PK)

        If AnoEconomicoRow.IsNew = True Then
            Exit Sub
        End If

        AnoEconomicoRow.SaldoInicial = UtilServ.Arredonda(Saldo, 2)
        AnoEconomicoRow.SaldoInicialEmDeposito = UtilServ.Arredonda(SaldoDeposito, 2)
        AnoEconomicoRow.SaldoInicialEmNumerario = SaldoNumerario

        AnoEconomicoRow.Coluna3SaldoInicial = UtilServ.Arredonda(Balancetecoluna3, 2)
        AnoEconomicoRow.Coluna4SaldoInicial = UtilServ.Arredonda(Balancetecoluna4, 2)
        AnoEconomicoRow.Coluna5SaldoInicial = UtilServ.Arredonda(Balancetecoluna5, 2)
        AnoEconomicoRow.Coluna6SaldoInicial = UtilServ.Arredonda(Balancetecoluna6, 2)
        AnoEconomicoRow.Coluna7SaldoInicial = UtilServ.Arredonda(Balancetecoluna7, 2)

        ' The debit and credit opening fields take the same figures as the overall and deposit
        ' balances.
        AnoEconomicoRow.SaldoInicialDebito = UtilServ.Arredonda(Saldo, 2)
        AnoEconomicoRow.SaldoInicialCredito = UtilServ.Arredonda(SaldoDeposito, 2)
        ' The audit tag is cut to its first 50 characters.
        AnoEconomicoRow.Save(Mid("Novo Ano " & TipoGravacao & "", 1, 50))

        'CORRIGIDA 1 VEZ NO PRD
        'correção de uma chafarica no novo ano financeiro 2023 para criação do ano. no novo ano 2023 não existe RO 06.03.01.99.77 e fica com o saldo na linha errada
        'as contas de saldos:
        '-FF 123 EC:06.03.01.99.77  ( EM 2023 corrigido para 06.03.01.OD.00)  existe SE DIGLADG e DIGLSLADG
        '-FF 123.019 EC:06.03.01.99.77  (EM 2023 corrigido para 06.03.01.OD.00)  existe SE DIGLADG, DIGLSLADG e GIING

        '-FF 129 EC:06.05.01.99.77 (EM 2023 corrigido para 06.05.01.OD.00) existe SE DIGL e GIING
        '-FF 129.019 EC:06.05.01.99.77  (EM 2023 corrigido para 06.05.01.OD.00) existe SE DIGL e GIING

        Dim GuiasServ As New GuiasService
        Dim TabelasServ As New TabelasService

        ' Funding-source numbers and guides are resolved for the prior year and read as of 31
        ' December of that year. The save loop below matches rows against the new year's numbers,
        ' so each list carries a prior-year balance onto the new year's equivalent source.
        Dim PKFF_G16_119 As Integer = TabelasServ.GetPKFonteFinanciamentoPeloNumero(AnoAnterior, FFService.GetFF_119(AnoAnterior, ""))
        Dim ListaGuias_FF_G16_119 As List(Of DTOGuiasDescriminadas) = GuiasServ.GetListaGuiaDescriminada(0, AnoAnterior, IDEscola, PKFF_G16_119, New Date(AnoAnterior, 12, 31).Date, Nothing)

        Dim PKFF_G16_121_EC_06_03_01_OD_00 As Integer = TabelasServ.GetPKFonteFinanciamentoPeloNumero(AnoAnterior, FFService.GetFF_121(AnoAnterior, ""))
        Dim ListaGuias_FF_G16_121_EC_06_03_01_OD_00 As List(Of DTOGuiasDescriminadas) = GuiasServ.GetListaGuiaDescriminada(0, AnoAnterior, IDEscola, PKFF_G16_121_EC_06_03_01_OD_00, New Date(AnoAnterior, 12, 31).Date, Nothing)

        Dim PKFF_G16_121_019_EC_06_03_01_OD_00 As Integer = TabelasServ.GetPKFonteFinanciamentoPeloNumero(AnoAnterior, FFService.GetFF_121(AnoAnterior, "019"))
        Dim ListaGuias_FF_G16_121_019_EC_06_03_01_OD_00 As List(Of DTOGuiasDescriminadas) = GuiasServ.GetListaGuiaDescriminada(0, AnoAnterior, IDEscola, PKFF_G16_121_019_EC_06_03_01_OD_00, New Date(AnoAnterior, 12, 31).Date, Nothing)

        Dim PKFF_G16_123_EC_06_03_01_99_77 As Integer = TabelasServ.GetPKFonteFinanciamentoPeloNumero(AnoAnterior, FFService.GetFF_123(AnoAnterior, ""))

        Dim ListaGuias_FF_G16_123_EC_06_03_01_99_77 As List(Of DTOGuiasDescriminadas) = GuiasServ.GetListaGuiaDescriminada(0, AnoAnterior, IDEscola, PKFF_G16_123_EC_06_03_01_99_77, New Date(AnoAnterior, 12, 31).Date, Nothing)

        ' The repair must happen before the save loop, which posts each list entry by its ClassEc.
        If Ano = 2023 Then
            ReparaSaldoInicialRubricaErrada(ListaGuias_FF_G16_123_EC_06_03_01_99_77, "06.03.01.OD.00", "06.03.01.99.77")
        End If

        Dim PKFF_G16_123019_EC_06_03_01_99_77 As Integer = TabelasServ.GetPKFonteFinanciamentoPeloNumero(AnoAnterior, FFService.GetFF_123(AnoAnterior, "019"))

        Dim ListaGuias_FF_G16_123019_EC_06_03_01_99_77 As List(Of DTOGuiasDescriminadas) = GuiasServ.GetListaGuiaDescriminada(0, AnoAnterior, IDEscola, PKFF_G16_123019_EC_06_03_01_99_77, New Date(AnoAnterior, 12, 31).Date, Nothing)

        If Ano = 2023 Then
            ReparaSaldoInicialRubricaErrada(ListaGuias_FF_G16_123019_EC_06_03_01_99_77, "06.03.01.OD.00", "06.03.01.99.77")
        End If


        Dim PKFF_G16_129_EC_06_05_01_99_77 As Integer = TabelasServ.GetPKFonteFinanciamentoPeloNumero(AnoAnterior, FFService.GetFF_129(AnoAnterior, ""))

        Dim ListaGuias_FF_G16_129_EC_06_05_01_99_77 As List(Of DTOGuiasDescriminadas) = GuiasServ.GetListaGuiaDescriminada(0, AnoAnterior, IDEscola, PKFF_G16_129_EC_06_05_01_99_77, New Date(AnoAnterior, 12, 31).Date, Nothing)

        If Ano = 2023 Then
            ReparaSaldoInicialRubricaErrada(ListaGuias_FF_G16_129_EC_06_05_01_99_77, "06.05.01.OD.00", "06.05.01.99.77")
        End If


        Dim PKFF_G16_129019_EC_06_05_01_99_77 As Integer = TabelasServ.GetPKFonteFinanciamentoPeloNumero(AnoAnterior, FFService.GetFF_129(AnoAnterior, "019"))

        Dim ListaGuias_FF_G16_129019_EC_06_05_01_99_77 As List(Of DTOGuiasDescriminadas) = GuiasServ.GetListaGuiaDescriminada(0, AnoAnterior, IDEscola, PKFF_G16_129019_EC_06_05_01_99_77, New Date(AnoAnterior, 12, 31).Date, Nothing)

        If Ano = 2023 Then
            ReparaSaldoInicialRubricaErrada(ListaGuias_FF_G16_129019_EC_06_05_01_99_77, "06.05.01.OD.00", "06.05.01.99.77")

        End If


        Dim PKFF_G16_242 As Integer = TabelasServ.GetPKFonteFinanciamentoPeloNumero(AnoAnterior, "242")
        Dim ListaGuias_FF_G16_242 As List(Of DTOGuiasDescriminadas) = GuiasServ.GetListaGuiaDescriminada(0, AnoAnterior, IDEscola, PKFF_G16_242, New Date(AnoAnterior, 12, 31).Date, Nothing)

        Dim PKFF_G16_242019 As Integer = TabelasServ.GetPKFonteFinanciamentoPeloNumero(AnoAnterior, "242019")
        Dim ListaGuias_FF_G16_242019 As List(Of DTOGuiasDescriminadas) = GuiasServ.GetListaGuiaDescriminada(0, AnoAnterior, IDEscola, PKFF_G16_242019, New Date(AnoAnterior, 12, 31).Date, Nothing)

        Dim PKFF_G16_280 As Integer = TabelasServ.GetPKFonteFinanciamentoPeloNumero(AnoAnterior, "280")
        Dim ListaGuias_FF_G16_280 As List(Of DTOGuiasDescriminadas) = GuiasServ.GetListaGuiaDescriminada(0, AnoAnterior, IDEscola, PKFF_G16_280, New Date(AnoAnterior, 12, 31).Date, Nothing)


        Dim PKFF_G16_282 As Integer = TabelasServ.GetPKFonteFinanciamentoPeloNumero(AnoAnterior, FFService.GetFF_282(AnoAnterior, ""))
        Dim ListaGuias_FF_G16_282 As List(Of DTOGuiasDescriminadas) = GuiasServ.GetListaGuiaDescriminada(0, AnoAnterior, IDEscola, PKFF_G16_282, New Date(AnoAnterior, 12, 31).Date, Nothing)
        Dim PKFF_G16_280019 As Integer = TabelasServ.GetPKFonteFinanciamentoPeloNumero(AnoAnterior, "280019")
        Dim ListaGuias_FF_G16_280019 As List(Of DTOGuiasDescriminadas) = GuiasServ.GetListaGuiaDescriminada(0, AnoAnterior, IDEscola, PKFF_G16_280019, New Date(AnoAnterior, 12, 31).Date, Nothing)

        'novas
        Dim ListaGuias_FF_G16_483102 As New List(Of DTOGuiasDescriminadas)
        Dim ListaGuias_FF_G16_48B102 As New List(Of DTOGuiasDescriminadas)
        Dim ListaGuias_FF_G16_462017 As New List(Of DTOGuiasDescriminadas)
        Dim ListaGuias_FF_G16_462019 As New List(Of DTOGuiasDescriminadas)

        'em 2022 o foco da aplicação ainda era 483102
        If Ano = 2022 Then
            Dim PKFF_G16_4831002 As Integer = TabelasServ.GetPKFonteFinanciamentoPeloNumero(AnoAnterior, "483102")
            ListaGuias_FF_G16_483102 = GuiasServ.GetListaGuiaDescriminada(0, AnoAnterior, IDEscola, PKFF_G16_4831002, New Date(AnoAnterior, 12, 31).Date, Nothing)

        End If

        'em 2023 a transição da aplicação
        If Ano >= 2023 Then
            If Ano = 2023 Then
                'neste caso a ficha 483102 foi dada como FF com saldo antes de 2023. o FF finanicamento não podia ser alterado 
                'no varejo das contas com saldo. o FF "Inicialmente utilizado para não alterar dados de 2023
                'e FF a utilizar no ano atual." acabou por não ter saldo no valor antes de colocar no Mapa.

                'a opção que se tem pela resol 903/2023 entretanto revogada 
                'da
                'ANO 2022
                'RUBRICA "Fornecimento de bens e serviços Autonomia Orçamental: 06.07.01.01.77"
                'Coluna 1 (Transição Mapa 2022 ANO 2021)
                'Coluna 12 (Nova codificação mas (797-2021ANO 2021) créditos do ano actual por execução orçamental

                'FF "Inicialmente utilizado em mapas anteriores"
                'CODIGO: 48311002
                'DESIGNACAO: Ausência ficha 94 desorçamentada 2019 recebido dd/08/2020 e utilizado em 2020 e ano transitos

                'ano 2023
                'rubrica consistencia 790 : 06.07.01.00.00
                'ficha codigo 48B102


                'ha transferencias com o saldo para 2023 nessa FF 48B102,mas a ficha pedida para colocar no SE por gravação de codigo doc 18B102, não pode, pois foi dada como FF inicialmente,mas nao foi reportada nos SE antes de 2023. 
                'ao ficar com 48311002 ficaria com este saldo indevidamente.
                'e nao podia ficar com 48B102 pois iria ser reportado nos SE. 

                Dim PKFF_G16_4831002 As Integer = TabelasServ.GetPKFonteFinanciamentoPeloNumero(AnoAnterior, "483102")
                ' For 2023 the 48B102 list is filled from the prior year's 483102 source. Amounts
                ' under 06.07.01.01.77 are then folded into 06.07.01.00.00, so 48B102 lines open
                ' with 483102's balance.
                ListaGuias_FF_G16_48B102 = GuiasServ.GetListaGuiaDescriminada(0, AnoAnterior, IDEscola, PKFF_G16_4831002, New Date(AnoAnterior, 12, 31).Date, Nothing)
                ReparaSaldoInicialRubricaErrada(ListaGuias_FF_G16_48B102, "06.07.01.00.00", "06.07.01.01.77")




            Else

                Dim PKFF_G16_48B102 As Integer = TabelasServ.GetPKFonteFinanciamentoPeloNumero(AnoAnterior, "48B102")
                ListaGuias_FF_G16_48B102 = GuiasServ.GetListaGuiaDescriminada(0, AnoAnterior, IDEscola, PKFF_G16_48B102, New Date(AnoAnterior, 12, 31).Date, Nothing)

                Dim PKFF_G16_462017 As Integer = TabelasServ.GetPKFonteFinanciamentoPeloNumero(AnoAnterior, FFService.GetFF_462(AnoAnterior, "017"))
                ListaGuias_FF_G16_462017 = GuiasServ.GetListaGuiaDescriminada(0, AnoAnterior, IDEscola, PKFF_G16_462017, New Date(AnoAnterior, 12, 31).Date, Nothing)

                Dim PKFF_G16_462019 As Integer = TabelasServ.GetPKFonteFinanciamentoPeloNumero(AnoAnterior, FFService.GetFF_462(AnoAnterior, "019"))
                ListaGuias_FF_G16_462019 = GuiasServ.GetListaGuiaDescriminada(0, AnoAnterior, IDEscola, PKFF_G16_462019, New Date(AnoAnterior, 12, 31).Date, Nothing)

            End If

        End If

        ' Runs after the 2023 repairs would have run. The swap therefore sees the already-merged
        ' codes.
        If Ano = 2024 Then

            TrocaTerminacaoRubrica_77_78_SaldoInicial(ListaGuias_FF_G16_119)
            TrocaTerminacaoRubrica_77_78_SaldoInicial(ListaGuias_FF_G16_121_EC_06_03_01_OD_00)
            TrocaTerminacaoRubrica_77_78_SaldoInicial(ListaGuias_FF_G16_121_019_EC_06_03_01_OD_00)
            TrocaTerminacaoRubrica_77_78_SaldoInicial(ListaGuias_FF_G16_123_EC_06_03_01_99_77)
            TrocaTerminacaoRubrica_77_78_SaldoInicial(ListaGuias_FF_G16_123019_EC_06_03_01_99_77)
            TrocaTerminacaoRubrica_77_78_SaldoInicial(ListaGuias_FF_G16_129_EC_06_05_01_99_77)
            TrocaTerminacaoRubrica_77_78_SaldoInicial(ListaGuias_FF_G16_129019_EC_06_05_01_99_77)
            TrocaTerminacaoRubrica_77_78_SaldoInicial(ListaGuias_FF_G16_242)
            TrocaTerminacaoRubrica_77_78_SaldoInicial(ListaGuias_FF_G16_242019)
            TrocaTerminacaoRubrica_77_78_SaldoInicial(ListaGuias_FF_G16_280)
            TrocaTerminacaoRubrica_77_78_SaldoInicial(ListaGuias_FF_G16_282)
            TrocaTerminacaoRubrica_77_78_SaldoInicial(ListaGuias_FF_G16_280019)
            TrocaTerminacaoRubrica_77_78_SaldoInicial(ListaGuias_FF_G16_483102)
            TrocaTerminacaoRubrica_77_78_SaldoInicial(ListaGuias_FF_G16_48B102)
            TrocaTerminacaoRubrica_77_78_SaldoInicial(ListaGuias_FF_G16_462017)
            TrocaTerminacaoRubrica_77_78_SaldoInicial(ListaGuias_FF_G16_462019)

        End If


        ' Inner joins keep only column-5 lines of the new year that have both a state revenue and
        ' a funding source.
        Dim dsRubricas As DataSet = DALContab.DB.Select(DALContab.D_RubricasOrcamentais.Columns.PK_RubricaOrcamental, DALContab.D_ReceitasEstado.Columns.Rubrica, DALContab.D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName).From(DALContab.D_RubricasOrcamentais.Schema).InnerJoin(DALContab.D_ReceitasEstado.PK_ReceitaEstadoColumn, DALContab.D_RubricasOrcamentais.FK_ReceitaEstadoColumn).InnerJoin(DALContab.D_FonteFinanciamento.PK_FonteFinanciamentoColumn, DALContab.D_ReceitasEstado.FK_FonteFinanciamentoColumn).Where(DALContab.D_RubricasOrcamentais.FK_EscolaColumn.QualifiedName).IsEqualTo(IDEscola).And(DALContab.D_RubricasOrcamentais.Columns.AnoEconomico).IsEqualTo(Ano).And(DALContab.D_RubricasOrcamentais.Columns.Coluna).IsEqualTo(5).ExecuteDataSet()

        ' The checks are independent Ifs, not ElseIf. If two getters yield the same number for a
        ' year, the line is saved once for each match.
        For Each rowFF As Data.DataRow In dsRubricas.Tables(0).Rows

            Dim stRubrica As String = MilaLia.Core.Extensions.Data.DataRows.Try(rowFF, "Rubrica", "")
            Dim pkRubricaOrc As Integer = MilaLia.Core.Extensions.Data.DataRows.Try(rowFF, "PK_RubricaOrcamental", 0)
            ' A missing number defaults to "0" and so matches none of the checks below.
            Dim stFF As String = MilaLia.Core.Extensions.Data.DataRows.Try(rowFF, "NumFonteFinanciamento", "0")

            '20230502
            If stFF = FFService.GetFF_119(Ano, "") Then
                SaveSaldoInicialColuna5NovoAno(AnoAnterior, Ano, stFF, ListaGuias_FF_G16_119, pkRubricaOrc, stRubrica, LogUtilizadorIP)
            End If

            '20230502
            If stFF = FFService.GetFF_121(Ano, "") Then
                SaveSaldoInicialColuna5NovoAno(AnoAnterior, Ano, stFF, ListaGuias_FF_G16_121_EC_06_03_01_OD_00, pkRubricaOrc, stRubrica, LogUtilizadorIP)
            End If
            '20230502
            If stFF = FFService.GetFF_121(Ano, "019") Then
                SaveSaldoInicialColuna5NovoAno(AnoAnterior, Ano, stFF, ListaGuias_FF_G16_121_019_EC_06_03_01_OD_00, pkRubricaOrc, stRubrica, LogUtilizadorIP)
            End If


            '20230502
            If stFF = FFService.GetFF_123(Ano, "") Then

                SaveSaldoInicialColuna5NovoAno(AnoAnterior, Ano, stFF, ListaGuias_FF_G16_123_EC_06_03_01_99_77, pkRubricaOrc, stRubrica, LogUtilizadorIP)

            End If

            If stFF = FFService.GetFF_123(Ano, "019") Then

                SaveSaldoInicialColuna5NovoAno(AnoAnterior, Ano, stFF, ListaGuias_FF_G16_123019_EC_06_03_01_99_77, pkRubricaOrc, stRubrica, LogUtilizadorIP)

            End If

            'em 2023 alteravam se os saldos iniciais dessas FFs pois erradamente a descongelaram com a classE econ EC:06.03.01.99.77 que nao se usa mais em 20232
            If stFF = FFService.GetFF_129(Ano, "") Then
                SaveSaldoInicialColuna5NovoAno(AnoAnterior, Ano, stFF, ListaGuias_FF_G16_129_EC_06_05_01_99_77, pkRubricaOrc, stRubrica, LogUtilizadorIP)

            End If

            If stFF = FFService.GetFF_129(Ano, "019") Then
                SaveSaldoInicialColuna5NovoAno(AnoAnterior, Ano, stFF, ListaGuias_FF_G16_129019_EC_06_05_01_99_77, pkRubricaOrc, stRubrica, LogUtilizadorIP)
            End If


            If stFF = "242" Then
                SaveSaldoInicialColuna5NovoAno(AnoAnterior, Ano, stFF, ListaGuias_FF_G16_242, pkRubricaOrc, stRubrica, LogUtilizadorIP)
            End If

            If stFF = "242019" Then
                SaveSaldoInicialColuna5NovoAno(AnoAnterior, Ano, stFF, ListaGuias_FF_G16_242019, pkRubricaOrc, stRubrica, LogUtilizadorIP)
            End If


            If stFF = "280" Then
                SaveSaldoInicialColuna5NovoAno(AnoAnterior, Ano, stFF, ListaGuias_FF_G16_280, pkRubricaOrc, stRubrica, LogUtilizadorIP)
            End If

            'em 2019 tornou se dispnivel mais um FF nao dissoluvel para ativos fixos  282.019
            If stFF = FFService.GetFF_282(Ano, "") AndAlso Ano >= 2019 Then
                SaveSaldoInicialColuna5NovoAno(AnoAnterior, Ano, stFF, ListaGuias_FF_G16_282, pkRubricaOrc, stRubrica, LogUtilizadorIP)
            End If

            'em 2016 passa transferencias de somas fixas TF 280.019
            If stFF = FFService.GetFF_288(Ano, "019") Then
                SaveSaldoInicialColuna5NovoAno(AnoAnterior, Ano, stFF, ListaGuias_FF_G16_280019, pkRubricaOrc, stRubrica, LogUtilizadorIP)
            End If

            '20220222 usar ficha obs
            If stFF = "483102" Then
                SaveSaldoInicialColuna5NovoAno(AnoAnterior, Ano, stFF, ListaGuias_FF_G16_483102, pkRubricaOrc, stRubrica, LogUtilizadorIP)
            End If
            If stFF = "48B102" Then
                SaveSaldoInicialColuna5NovoAno(AnoAnterior, Ano, stFF, ListaGuias_FF_G16_48B102, pkRubricaOrc, stRubrica, LogUtilizadorIP)
            End If

            '20220421 sub fontes de reparação
            If stFF = "462017" Then
                SaveSaldoInicialColuna5NovoAno(AnoAnterior, Ano, stFF, ListaGuias_FF_G16_462017, pkRubricaOrc, stRubrica, LogUtilizadorIP)
            End If

            If stFF = "462019" Then
                SaveSaldoInicialColuna5NovoAno(AnoAnterior, Ano, stFF, ListaGuias_FF_G16_462019, pkRubricaOrc, stRubrica, LogUtilizadorIP)
            End If

        Next

        'actualiza na rubrica do ano a coluna 5
        If Ano >= 2017 Then
            'inserisrec em 2017, passam à forma unificada
            Dim sql As String = "SELECT SUM(" & D_RubricasOrcamentais.ValorColumn.QualifiedName & ") AS Total "
            sql &= "FROM " & Tables.D_RubricasOrcamentais & " "
            sql &= "WHERE (" & D_RubricasOrcamentais.AnoEconomicoColumn.QualifiedName & " = @Ano) AND (" & D_RubricasOrcamentais.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & D_RubricasOrcamentais.ValorColumn.QualifiedName & " <> 0) AND (" & D_RubricasOrcamentais.ColunaColumn.QualifiedName & " = 5) "
            Dim Tabela As Data.DataTable = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, sql, MilaLia.Core.SQL.Parameter("Ano", Ano), {MilaLia.Core.SQL.Parameter("IDEscola", IDEscola)})
            ' The value is rounded to 2 decimals before it is stored.
            If Tabela.Rows.Count > 0 Then
                Balancetecoluna5 = UtilServ.Arredonda(MilaLia.Core.Extensions.Data.DataRows.Try(Tabela.Rows(0), "Total", 0.0), 2)
            End If

            ' This second save is tagged with the user IP, unlike the first one.
            AnoEconomicoRow.Coluna5SaldoInicial = Balancetecoluna5
            AnoEconomicoRow.Save(LogUtilizadorIP)

        End If

        'Se existiam créditos do chefe na coluna 6 do ano anterior, então carrega-os no saldo da coluna 6 do ano novo:
        If Balancetecoluna6 <> 0 Then
            CheckSaldoInicialColuna6NovoAno(IDEscola, AnoAnterior, Ano, UsaSase, LogUtilizadorIP)

        End If

        Dim Operador As String = "Novo Ano " & TipoGravacao & ""

        ' A recalculation request replaces the "Novo Ano" tag with the user IP.
        If PediuRecalculoSaldos = True Then
            Operador = "Recalculo - " & LogUtilizadorIP
        End If

        ' When all five totals are zero, the balance-sheet update runs for any year and the method
        ' stops. Otherwise it runs only from 2017.
        If Balancetecoluna3 + Balancetecoluna4 + Balancetecoluna5 + Balancetecoluna6 + Balancetecoluna7 = 0 Then
            'não tinha nada no ano anterior, pelo que não substitui o que já estava
            '20220913 nestas versões em 2022 e em 2023 roda mas nao acerta o saldo inicial da coluna 4. 
            '20220919 para remediar temporariametne entra sempre no procedimento seguinte sim esta pode sobrepor o valor mas estão mais a favor de acertar, 
            '20220921 em 2023 fica mal colocado o saldo de SS+OC que em 2022 esta bem. 
            UpdateSaldosIniciaisPeloBalancete(PK, IDEscola, AnoAnterior, Ano, Operador, UsaSase)
            Exit Sub

        End If

        If Ano >= 2017 Then
            'inserisrec em 2017, passam à forma unificada
            'sempre que é possivel, os saldos iniciais são calculados pelos balancetes do ano anterior
            UpdateSaldosIniciaisPeloBalancete(PK, IDEscola, AnoAnterior, Ano, Operador, UsaSase)
        End If


    End Sub

    ''' <summary>
    ''' Mutates the entries in place, so the caller's lists change. This must run before the save
    ''' loop. Only the final ".77" of the code changes. For example, "06.03.01.99.77" becomes
    ''' "06.03.01.99.78".
    ''' </summary>
    Private Sub TrocaTerminacaoRubrica_77_78_SaldoInicial(ByRef lista As List(Of DTOGuiasDescriminadas))
        '20240410  a ficha 462017 manteve se  nÂ° 462, mas mudou de 77 para 78. e o PLANO, pecebeu a mudanca,mas ao permitir ficha nova,
        'nÃO trocou no novo ano. apenas trocou no ano do relatorio e nÃO tanto na linha de consistencia.
        For Each item As DTOGuiasDescriminadas In lista
            If item.ClassEc.EndsWith(".77") Then
                item.ClassEc = Left(item.ClassEc, item.ClassEc.Length - 3) & ".78"
            End If
        Next

    End Sub

    ''' <summary>
    ''' Merges every entry under rubErrada into the entry under rubCorreta, working in place on the
    ''' list. If no entry has rubCorreta, the first rubErrada entry is renamed and absorbs the rest.
    ''' With a single rubErrada entry, renaming is the whole repair. If neither code is present, the
    ''' list is left unchanged.
    ''' </summary>
    Private Sub ReparaSaldoInicialRubricaErrada(ByRef lista As List(Of DTOGuiasDescriminadas), rubCorreta As String, rubErrada As String)

        Dim item As DTOGuiasDescriminadas = lista.Find(Function(f) f.ClassEc = rubCorreta)

        If item Is Nothing Then
            'reparação colocar a rubrica correta
            Dim itemErr As DTOGuiasDescriminadas = lista.Find(Function(f) f.ClassEc = rubErrada)
            If itemErr Is Nothing Then Exit Sub
            itemErr.ClassEc = rubCorreta

            item = itemErr
            If item Is Nothing Then Exit Sub
        End If


        Dim encontrou As Boolean = False
        ' The renamed entry now carries rubCorreta, so this loop never adds it to itself. Only the
        ' remaining rubErrada entries are summed in.
        For Each itemErr As DTOGuiasDescriminadas In lista
            If itemErr.ClassEc = rubErrada Then
                encontrou = True
                item.Saldo += itemErr.Saldo
                item.Saldo_Anterior += itemErr.Saldo_Anterior
                item.Valor += itemErr.Valor
                item.Valor_Entradas += itemErr.Valor_Entradas
                item.Valor_Saidas += itemErr.Valor_Saidas

            End If

        Next

        ' Rounding happens after summing because Double addition can leave tails. For example,
        ' 100.10 + 50.05 is rounded back to 150.15.
        If encontrou = True Then

            item.Saldo = UtilService.Arredonda(item.Saldo, 2)
            item.Saldo_Anterior = UtilService.Arredonda(item.Saldo_Anterior, 2)
            item.Valor = UtilService.Arredonda(item.Valor, 2)
            item.Valor_Entradas = UtilService.Arredonda(item.Valor_Entradas, 2)
            item.Valor_Saidas = UtilService.Arredonda(item.Valor_Saidas, 2)

            ' Merged entries are dropped so their amounts are not carried a second time under the
            ' old code.
            lista.RemoveAll(Function(f) f.ClassEc = rubErrada)

        End If

    End Sub

End Class
End Namespace
