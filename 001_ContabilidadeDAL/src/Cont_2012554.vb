Imports MilaLia.Core.Extensions
Imports MilaLia.Core

''' <summary>
''' Update step 2012.554: creates G_GuiasValoresReceitasAnos for G_GuiaCompReceita balances carried
''' into 2023 and later.
''' </summary>
Friend Class Cont_2012554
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
    Private _LogVersao As String = "Atualizacao 2012.554"
    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' =========================================================================================
        ' 27/02/2023

        ' Criar tabela G_GuiasValoresReceitasAnos para guardar os saldos da G_GuiaCompReceita (valores em editores) que foram absorvidos pelo DRE 025/2022
        ' e foram transferidos para ano 2023+
        '       DRE 025/2022
        '       06.05.01.OD.00 Acréscimos e Estornos de Receita Exceto Quotizações e Despesas Orçamentais (Reposições Abatidas, Artigo 12º do DL_14312003, Programas Financiados pelo Banco de Portugal, Serviços UE - Gabinete de Segurança).
        '       Desdobramentos:
        '       0651013.01.01.OD.00 Acréscimos e Estornos de Receita Exceto Quotizações e Dotações Orcamentais  (Reposições Abatidas, Artigo 12º do DL_14312003, Programas Financiados pelo Banco de Portugal, Serviços UE - Gabinete de Segurança) - Geral.
        '       0651015.01.01.OD.00 Acréscimos e Estornos de Receita Exceto Quotizações e Dotações Orcamentais  (Reposições Abatidas, Artigo 12º do DL_14312003, Programas Financiados pelo Banco de Portugal, Serviços UE - Gabinete de Segurança) - LTD.
        '       0651019.01.01.OD.00 Acréscimos e Estornos de Receita Exceto Quotizações e Dotações Orcamentais  (Reposições Abatidas, Artigo 12º do DL_14312003, Programas Financiados pelo Banco de Portugal, Serviços UE - Gabinete de Segurança) - Outros.

        ' Criar tabela
        Dim lstColumns As New Dictionary(Of String, String)
        ' Dictionary.Add throws on a repeated column name, so each column is declared once.
        ' FK_GuiaCompReceita links a row to its guia; the other two columns hold the previous-year
        ' and current-year amounts.
        lstColumns.Add("FK_GuiaCompReceita", "INT")
        ' FLOAT stores binary approximations, so amounts such as 0.1 are not exact; compare them
        ' after rounding to cents.
        lstColumns.Add("ReceitaAnoAnterior", "FLOAT")
        lstColumns.Add("ReceitaAno", "FLOAT")
        AtualizacaoHelper.CriaTabela("G_GuiasValoresReceitasAnos", lstColumns, "")


    End Sub
    Public Overrides Function Version() As String
        Return "2012.554"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2023, 2, 27, 15, 40, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MyBase.MotherRun(pkEscola)
    End Sub
End Class
