Imports MilaLia.Core.Extensions
Imports MilaLia.Core

''' <summary>
''' Update step 2012.556: adds column 6 rubrica 13.01.01.99.99 Impostos/Indemnizações for 2023 under
''' 311017.
''' </summary>
Friend Class Cont_2012556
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
    Private _LogVersao As String = "Atualizacao 2012.556"
    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' =========================================================================================
        ' 13/03/2023
        ' Criar uma nova rubrica de Receita para 6 que e uma cópia das Imposto/Indemnizações
        ' para conseguirmos fazer o mapeamento no Form D_RubricasOrcamentais_Antigas
        ' Criar rubrica 13.01.01.99.99 (Coluna 6 - Imposto/Indemnizações)
        ' Com CodigoInternoCol6=3 e Ativo=1
        '

        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("311017", 6, "13.01.01.99.99", "Impostos/Indemnizações", "Impostos/Indemnizações", 2023, _LogVersao)

        Dim strSQL As String
        ' Matches by description, so the text must equal the one passed above exactly. Every 2023
        ' column 6 rubrica with that description gets CodigoInternoCol6 = 3 and Ativo = 1. This
        ' runs after the creation so the new row is included.
        strSQL = "UPDATE D_RubricasOrcamentais " &
            "SET CodigoInternoCol6 = 3, Ativo = 1 " &
            "WHERE (AnoEconomico = 2023) AND (Coluna = 6) AND (Descricao = 'Impostos/Indemnizações') "
        SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)


    End Sub

    Public Overrides Function Version() As String
        Return "2012.556"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2023, 3, 13, 12, 35, 00)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MyBase.MotherRun(pkEscola)
    End Sub
End Class
