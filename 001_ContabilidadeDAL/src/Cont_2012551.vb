Imports MilaLia.Core.Extensions
Imports MilaLia.Core
''' <summary>
''' Update step 2012.551. It reroutes 2023 records from 02.02.09F to 02.02.09E and moves twelve 00
''' economic classifications onto their C variants.
''' </summary>
Friend Class Cont_2012551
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
    Private _LogVersao As String = "Atualizacao 2012.551"
    ''' <summary>
    ''' The 02.02.09F block runs first. Each later call maps yy.00.00 to yyC.C0.00, e.g.
    ''' 02.01.04.00.00 to 02.01.04C.C0.00, with no account pair. This list must stay in step with
    ''' the M_Encargo list in 2012.553, which renames the same twelve codes in the salaries
    ''' database.
    ''' </summary>
    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' =========================================================================================
        ' 16/02/2023
        ' Ativar classificação economica 02.02.09F - F0 00 00
        ' Corrigir Conta DePara para 0202095000 em alguns programas e atividades
        '
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.AtivaClassifEconomica("02", "02", "09F", "F0", "00", 2023, _LogVersao)
        ' The source is 02.02.09F F0 00 and the target is 02.02.09E E0 00. The pair carries
        ' account 0202096000 to 0202095000.
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2023, "02", "02", "09F", "F0", "00", "02", "02", "09E", "E0", "00", _LogVersao, Tuple.Create("0202096000", "0202095000"))
        ' This runs after the move, so 02.02.09F ends up active but flagged as not in use.
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.SetEmUsoClassifEconomica("02", "02", "09F", "F0", "00", 2023, _LogVersao, False)


        ' =========================================================================================
        ' 20/02/2023
        ' Corrigir Classificações economicas
        ' Corrigir Classificação economica
        ' 02.01.01.00.00 -> 02.01.01.C0.00
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2023, "02", "01", "01", "00", "00", "02", "01", "01C", "C0", "00", _LogVersao, Nothing)

        ' Corrigir Classificação economica
        ' 02.01.04.00.00 -> 02.01.04.C0.00
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2023, "02", "01", "04", "00", "00", "02", "01", "04C", "C0", "00", _LogVersao, Nothing)

        ' Corrigir Classificação economica
        ' 02.01.05.00.00 -> 02.01.05.C0.00
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2023, "02", "01", "05", "00", "00", "02", "01", "05C", "C0", "00", _LogVersao, Nothing)

        ' Corrigir Classificação economica
        ' 02.01.06.00.00 -> 02.01.06.C0.00
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2023, "02", "01", "06", "00", "00", "02", "01", "06C", "C0", "00", _LogVersao, Nothing)

        ' Corrigir Classificação economica
        ' 02.01.07.00.00 -> 02.01.07.C0.00
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2023, "02", "01", "07", "00", "00", "02", "01", "07C", "C0", "00", _LogVersao, Nothing)

        ' Corrigir Classificação economica
        ' 02.01.11.00.00 -> 02.01.11.C0.00
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2023, "02", "01", "11", "00", "00", "02", "01", "11C", "C0", "00", _LogVersao, Nothing)

        ' Corrigir Classificação economica
        ' 02.01.15.00.00 -> 02.01.15.C0.00
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2023, "02", "01", "15", "00", "00", "02", "01", "15C", "C0", "00", _LogVersao, Nothing)

        ' Corrigir Classificação economica
        ' 02.01.16.00.00 -> 02.01.16.C0.00
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2023, "02", "01", "16", "00", "00", "02", "01", "16C", "C0", "00", _LogVersao, Nothing)

        ' Corrigir Classificação economica
        ' 02.01.18.00.00 -> 02.01.18.C0.00
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2023, "02", "01", "18", "00", "00", "02", "01", "18C", "C0", "00", _LogVersao, Nothing)

        ' Corrigir Classificação economica
        ' 02.01.21.00.00 -> 02.01.21.C0.00
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2023, "02", "01", "21", "00", "00", "02", "01", "21C", "C0", "00", _LogVersao, Nothing)

        ' Corrigir Classificação economica
        ' 02.02.02.00.00 -> 02.02.02.C0.00
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2023, "02", "02", "02", "00", "00", "02", "02", "02C", "C0", "00", _LogVersao, Nothing)

        ' Corrigir Classificação economica
        ' 02.02.08.00.00 -> 02.02.08.C0.00
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2023, "02", "02", "08", "00", "00", "02", "02", "08C", "C0", "00", _LogVersao, Nothing)

    End Sub

    ''' <summary>
    ''' Rewrites the 000319 prefix to 000522 before #522017_ and #522019_ in the 2022 and 2023
    ''' ledger tables. 2012.552 carries the same statements.
    ''' </summary>
    Private Sub AtualizaLancamentosReceita()

        '05.08.11.02.01 - AC	Despesas com Pessoal	Despesas com Pessoal	319017	319019
        '05.08.11.02.01 - AC	Aquisição de Bens e Serviços	Aquisição de Bens e Serviços	319019
        'Reposições não abatidas nos pagamentos	6889224	03	000	319017_AAA_05.01.01.00.00	  	Elaboração de Projetos de Planificação, Orientação e Acompanhamento do Processo de Autonomia	Reposições não abatidas nos pagamentos
        'Reposições não abatidas nos pagamentos	6889245	03	000	319019_AAA_05.08.11.02.01_AAA	  	Elaboração de Projetos de Planificação, Orientação e Acompanhamento do Processo de Autonomia	Reposições não abatidas nos pagamentos

        'Devoluções de subsídios de doença (Old 00.02.03)	78892	02	000	319017_AAA_04.08.11.04.01_AAA  	Elaboração de Projetos de Planificação, Orientação e Acompanhamento do Processo de Autonomia	Devoluções de subsídios de doença
        'Devoluções de subsídios de doença (Old 00.02.03)	788911	02	011	319017_AAA_04.08.11.04.01_AAA  	Justiça, Defesa e Segurança	Devoluções de subsídios de doença
        'Devoluções de subsídios de doença (Old 00.02.03)	788919	02	019	319019_AAA_04.08.11.04.01_AAA  	Outras funções (Funções Relacionadas com as Atividades de Formação, Apoio e Complemento Educativo)	Devoluções de subsídios de doença

        If VerificaExisteTabela("M_LancamentoPoc_2022") Then
            Dim strSQLupdate As String

            ' Example: "...000319#522017_..." becomes "...000522#522017_...". Rows with a NULL
            ' FK_OrcamentoReceitaValor fail the > 0 test and are left alone. In LIKE the trailing
            ' underscore matches any single character.
            strSQLupdate = "UPDATE M_LancamentoPoc_2022 SET ContaPoc=REPLACE(ContaPoc,'000319#522017_','000522#522017_'), ModifiedOn=GETDATE(), ModifiedBy='" & _LogVersao & "' WHERE ContaPoc LIKE '%000319#522017_%' AND FK_OrcamentoReceitaValor>0"
            SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQLupdate, SQL.EmptyParam)

            strSQLupdate = "UPDATE M_LancamentoPoc_2022 SET ContaPoc=REPLACE(contapoc,'000319#522019_','000522#522019_'), ModifiedOn=GETDATE(), ModifiedBy='" & _LogVersao & "' WHERE ContaPoc LIKE '%000319#522019_%' AND FK_OrcamentoReceitaValor>0"
            SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQLupdate, SQL.EmptyParam)

        End If

        ' Each year table is checked on its own, so a school without 2022 still gets the 2023
        ' change.
        If VerificaExisteTabela("M_LancamentoPoc_2023") Then
            Dim strSQLupdate As String

            strSQLupdate = "UPDATE M_LancamentoPoc_2023 SET ContaPoc=REPLACE(ContaPoc,'000319#522017_','000522#522017_'), ModifiedOn=GETDATE(), ModifiedBy='" & _LogVersao & "' WHERE ContaPoc LIKE '%000319#522017_%' AND FK_OrcamentoReceitaValor>0"
            SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQLupdate, SQL.EmptyParam)

            strSQLupdate = "UPDATE M_LancamentoPoc_2023 SET ContaPoc=REPLACE(contapoc,'000319#522019_','000522#522019_'), ModifiedOn=GETDATE(), ModifiedBy='" & _LogVersao & "' WHERE ContaPoc LIKE '%000319#522019_%' AND FK_OrcamentoReceitaValor>0"
            SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQLupdate, SQL.EmptyParam)
        End If

    End Sub


    ''' <summary>
    ''' Must match the number in _LogVersao.
    ''' </summary>
    Public Overrides Function Version() As String
        Return "2012.551"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2023, 2, 16, 16, 30, 0)
        End Get
    End Property

    ''' <summary>
    ''' Same base method that the other steps call as MyBase.MotherRun.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
