Imports MilaLia.Core.Extensions
Imports MilaLia.Core

''' <summary>
''' Update step 2012.553. It renames twelve economic classifications in salary charges, merges old
''' result accounts in 2022 closing entries and refreshes the 2023 state revenue headings.
''' </summary>
Friend Class Cont_2012553
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ' ---------------------------------------------------------------------------------------------
    ' Classe de Actualizações
    ' Se houver actualizações a fazer à base de dados, efectuá-las nesta classe
    ' Este codigo será corrido em todas as escolas que não tenham corrido o codigo da versão
    ' atual ou posterior
    ' 
    ' Sempre que for colocado código novo, alterar a versão no ficheiro Atualizacao.vb
    ' PARA UMA VERSÃO NOVA QUE AINDA NÃO EXISTA !!!!
    Private _LogVersao As String = "Atualizacao 2012.553"
    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' An exception in any M_Encargo update skips the remaining renames but not the ledger and
        ' rubrica steps below.
        Try
            '15/02/2023
            ' Atualizar Classificações economicas abriviadas na tabela M_Encargo
            AtualizaClassificacoesEncargosASE("02.01.01", "02.01.01C")
            AtualizaClassificacoesEncargosASE("02.01.04", "02.01.04C")
            AtualizaClassificacoesEncargosASE("02.01.05", "02.01.05C")
            AtualizaClassificacoesEncargosASE("02.01.06", "02.01.06C")
            AtualizaClassificacoesEncargosASE("02.01.07", "02.01.07C")
            AtualizaClassificacoesEncargosASE("02.01.11", "02.01.11C")
            AtualizaClassificacoesEncargosASE("02.01.15", "02.01.15C")
            AtualizaClassificacoesEncargosASE("02.01.16", "02.01.16C")
            AtualizaClassificacoesEncargosASE("02.01.18", "02.01.18C")
            AtualizaClassificacoesEncargosASE("02.01.21", "02.01.21C")
            AtualizaClassificacoesEncargosASE("02.02.02", "02.02.02C")
            AtualizaClassificacoesEncargosASE("02.02.08", "02.02.08C")
            ' The match is by equality, so the form with a space and 0000 needs its own call.
            AtualizaClassificacoesEncargosASE("02.01.21 0000", "02.01.21C")
        Catch ex As Exception

        End Try


        '15/02/2023
        'Conversão de Classificação Econmica 
        If VerificaExisteTabela("M_LancamentoPoc_2022") Then
            ' As in 2012.552, the trailing # in LIKE '68891#%' keeps out longer codes that start
            ' with these digits, e.g. 688910.
            Dim clAntiga As String
            Dim clNova As String

            'TCs
            'Reposições não abatidas nos pagamentos	68891	03	1	319017_AAA_05.01.01.00.00	  	Reposições	Reposições não abatidas nos pagamentos
            'Devoluções de subsídios de doença (Old 00.02.03)	68892	02	2	319019_AAA_05.08.11.02.01_AAA  	Devolução de Transferências	Devoluções de subsídios de doença

            ' Correção das classificações economicas
            ' TCs
            ' 68891 > 6889
            ' 68892 > 6889
            clAntiga = "68891"
            clNova = "6889"
            AtualizaLancamentos(clAntiga, clNova)
            clAntiga = "68892"
            clNova = "6889"
            AtualizaLancamentos(clAntiga, clNova)

            ' ETs
            ' 78892 > 7889
            ' 788911 > 7889
            ' 788919 > 7889
            clAntiga = "788911"
            clNova = "7889"
            AtualizaLancamentos(clAntiga, clNova)
            clAntiga = "788919"
            clNova = "7889"
            AtualizaLancamentos(clAntiga, clNova)
            clAntiga = "78892"
            clNova = "7889"
            AtualizaLancamentos(clAntiga, clNova)
        End If

        ' =========================================================================================
        ' Atualizar as rubricas das receitas do estado de 2023
        '
        Dim anoEcService As New ContabilidadeDAL.DAL.AnoEconomicoConfService2
        Dim listaRubricas2019 = anoEcService.GetListaRubricasReceita2019(2023)

        ' Fontes de financiamento numericas das rubricas
        Dim listaFF_2019_2020 As List(Of String) = listaRubricas2019.FindAll(Function(x) IsNumeric(x._FF)).Select(Function(x) x._FF).Distinct.ToList
        ' Only numeric _FF values are kept, without duplicates: "311017", "311017", "X" gives
        ' {"311017"}.
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.AtualizaRubricasReceitasEstado(2023, _LogVersao, listaRubricas2019, listaFF_2019_2020, True, True)
        '
        ' =========================================================================================

    End Sub
    ''' <summary>
    ''' Runs on the InovarAse connection, not Contabilidade. Only 2023 rows whose ClEconomica equals
    ''' clAntiga exactly change.
    ''' </summary>
    Private Sub AtualizaClassificacoesEncargosASE(clAntiga As String, clNova As String)
        Dim sqlUpdate As String

        ' Atualizar clas economicas dos encargos em Modulos Salarios
        sqlUpdate = "UPDATE M_Encargo SET ClEconomica='{0}', ModifiedOn=GETDATE(), ModifiedBy='{1}' WHERE ClEconomica='{2}' AND AnoEconomico={3}"
        sqlUpdate = sqlUpdate.FormatWith(clNova, _LogVersao, clAntiga, 2023)
        SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, sqlUpdate, SQL.EmptyParam)

    End Sub

    ''' <summary>
    ''' Limited to APRESULTADOSENCERRAMENTO entries in M_LancamentoPoc_2022. REPLACE changes every
    ''' occurrence of contaAntiga followed by # in each matched ContaPoc.
    ''' </summary>
    Private Sub AtualizaLancamentos(contaAntiga As String, contaNova As String)
        Dim sqlUpdate As String

        sqlUpdate = "UPDATE M_LancamentoPoc_2022 SET ContaPoc=REPLACE(ContaPoc,'{0}#','{1}#'), ModifiedOn=GETDATE(), ModifiedBy='" & _LogVersao & "' WHERE ContaPoc LIKE '{0}#%' AND CodigoTipoLancamento ='APRESULTADOSENCERRAMENTO'"
        sqlUpdate = sqlUpdate.FormatWith(contaAntiga, contaNova)

        SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlUpdate, SQL.EmptyParam)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.553"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2023, 2, 22, 9, 5, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
