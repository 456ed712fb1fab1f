Imports MilaLia.Core.Extensions
Imports MilaLia.Core

''' <summary>
''' Update step 2012.552. It rewrites the 000319 revenue prefixes in the 2022 and 2023 ledger tables
''' and folds old result accounts into 6889 and 7889 in 2022.
''' </summary>
Friend Class Cont_2012552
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
    Private _LogVersao As String = "Atualizacao 2012.552"
    Public Overrides Sub ChildRun(pkEscola As Integer)

        AtualizaLancamentosReceita()

    End Sub

    ''' <summary>
    ''' The account merges run only on 2022; 2023 gets only the prefix rewrite.
    ''' </summary>
    Private Sub AtualizaLancamentosReceita()

        '05.08.11.02.01 - AC	Despesas com Pessoal	Despesas com Pessoal	319017	319019
        '05.08.11.02.01 - AC	Aquisição de Bens e Serviços	Aquisição de Bens e Serviços	319019
        'Reposições não abatidas nos pagamentos	6889224	03	000	319017_AAA_05.01.01.00.00	  	Elaboração de Projetos de Planificação, Orientação e Acompanhamento do Processo de Autonomia	Reposições não abatidas nos pagamentos
        'Reposições não abatidas nos pagamentos	6889245	03	000	319019_AAA_05.08.11.02.01_AAA	  	Elaboração de Projetos de Planificação, Orientação e Acompanhamento do Processo de Autonomia	Reposições não abatidas nos pagamentos

        'Devoluções de subsídios de doença (Old 00.02.03)	78892	02	000	319017_AAA_04.08.11.04.01_AAA  	Elaboração de Projetos de Planificação, Orientação e Acompanhamento do Processo de Autonomia	Devoluções de subsídios de doença
        'Devoluções de subsídios de doença (Old 00.02.03)	788911	02	011	319017_AAA_04.08.11.04.01_AAA  	Justiça, Defesa e Segurança	Devoluções de subsídios de doença
        'Devoluções de subsídios de doença (Old 00.02.03)	788919	02	019	319019_AAA_04.08.11.04.01_AAA  	Outras funções (Funções Relacionadas com as Atividades de Formação, Apoio e Complemento Educativo)	Devoluções de subsídios de doença

        'TCs
        'Reposições não abatidas nos pagamentos	68891	03	1	319017_AAA_05.01.01.00.00	  	Reposições	Reposições não abatidas nos pagamentos
        'Devoluções de subsídios de doença (Old 00.02.03)	68892	02	2	319019_AAA_05.08.11.02.01_AAA  	Devolução de Transferências	Devoluções de subsídios de doença

        ' Correção das classificações economicas
        ' TCs
        ' 68891 > 6889
        ' 68892 > 6889

        ' ETs
        ' 78892 > 7889
        ' 788911 > 7889
        ' 788919 > 7889

        If VerificaExisteTabela("M_LancamentoPoc_2022") Then
            ' The merges below stay inside this check because AtualizaLancamentos always writes to
            ' M_LancamentoPoc_2022.
            Dim strSQLupdate As String

            ' Example: "...000319#522017_..." becomes "...000522#522017_...". Only rows with
            ' FK_OrcamentoReceitaValor > 0 change, so NULL keys are skipped.
            strSQLupdate = "UPDATE M_LancamentoPoc_2022 SET ContaPoc=REPLACE(ContaPoc,'000319#522017_','000522#522017_'), ModifiedOn=GETDATE(), ModifiedBy='" & _LogVersao & "' WHERE ContaPoc LIKE '%000319#522017_%' AND FK_OrcamentoReceitaValor>0"
            SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQLupdate, SQL.EmptyParam)

            strSQLupdate = "UPDATE M_LancamentoPoc_2022 SET ContaPoc=REPLACE(contapoc,'000319#522019_','000522#522019_'), ModifiedOn=GETDATE(), ModifiedBy='" & _LogVersao & "' WHERE ContaPoc LIKE '%000319#522019_%' AND FK_OrcamentoReceitaValor>0"
            SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQLupdate, SQL.EmptyParam)

            'Apuramento de Resultados Encerramento
            AtualizaLancamentos("68891#", "6889#")

            'Apuramento de Resultados Encerramento
            AtualizaLancamentos("68892#", "6889#")

            'Apuramento de Resultados Encerramento
            AtualizaLancamentos("788911#", "7889#")

            'Apuramento de Resultados Encerramento
            AtualizaLancamentos("788919#", "7889#")

            'Apuramento de Resultados Encerramento
            AtualizaLancamentos("78892#", "7889#")

        End If

        ' Checked separately, so a missing 2022 table does not block the 2023 rewrite.
        If VerificaExisteTabela("M_LancamentoPoc_2023") Then
            Dim strSQLupdate As String

            strSQLupdate = "UPDATE M_LancamentoPoc_2023 SET ContaPoc=REPLACE(ContaPoc,'000319#522017_','000522#522017_'), ModifiedOn=GETDATE(), ModifiedBy='" & _LogVersao & "' WHERE ContaPoc LIKE '%000319#522017_%' AND FK_OrcamentoReceitaValor>0"
            SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQLupdate, SQL.EmptyParam)

            strSQLupdate = "UPDATE M_LancamentoPoc_2023 SET ContaPoc=REPLACE(contapoc,'000319#522019_','000522#522019_'), ModifiedOn=GETDATE(), ModifiedBy='" & _LogVersao & "' WHERE ContaPoc LIKE '%000319#522019_%' AND FK_OrcamentoReceitaValor>0"
            SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQLupdate, SQL.EmptyParam)
        End If

    End Sub

    ''' <summary>
    ''' Rewrites contaAntiga to contaNova in every ContaPoc starting with contaAntiga, e.g.
    ''' "68891#..." to "6889#...". It works only in M_LancamentoPoc_2022 and for all entry types;
    ''' 2012.553 limits the same change to APRESULTADOSENCERRAMENTO.
    ''' </summary>
    Private Sub AtualizaLancamentos(contaAntiga As String, contaNova As String)
        Dim sqlUpdate As String

        'ApuramentoResultados
        sqlUpdate = "UPDATE M_LancamentoPoc_2022 SET ContaPoc=REPLACE(ContaPoc,'{0}','{1}'), ModifiedOn=GETDATE(), ModifiedBy='" & _LogVersao & "' WHERE ContaPoc LIKE '{0}%'"
        ' Both {0} take contaAntiga. The trailing # in the callers' codes keeps 68891# from
        ' matching 688910#. Values go into SQL literals as they are, so they must hold no single
        ' quote, % or _.
        sqlUpdate = sqlUpdate.FormatWith(contaAntiga, contaNova)

        SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlUpdate, SQL.EmptyParam)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.552"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2023, 2, 20, 14, 15, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
