Imports MilaLia.Core.Extensions
Imports MilaLia.Core

''' <summary>
''' Update step 2012.549: replaces economic classification 02.02.18 with 02.02.18C (C0) for 2023.
''' </summary>
Friend Class Cont_2012549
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
    Private _LogVersao As String = "Atualizacao 2012.549"
    ''' <summary>
    ''' Order matters: 02.02.18C is created before records are moved to it, and 02.02.18 is marked
    ''' not in use only after the move. No account pair is passed, unlike the 02.02.09F conversion
    ''' in 2012.551.
    ''' </summary>
    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' =========================================================================================
        ' 08/02/2023
        'Conversão da classificação 02.02.18 em 02.02.18C
        ' Aplicar script para inserir as novas classificações na Classificação Economica
        ' 1_EF0713  - 02.02.18C  - C0
        '

        ' Inserir classificação economica nova
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "18C", "02.02.18C", "Vigilância e segurança", "C0", "00", 2023, _LogVersao, "G")
        ' Corrigir CE nos registos de PocLanc Pagamentos/Recebimentos
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2023, "02", "02", "18", "00", "00", "02", "02", "18C", "C0", "00", _LogVersao, Nothing)
        ' Marcar a classificação antiga como não estando em uso
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.SetEmUsoClassifEconomica("02", "02", "18", "00", "00", 2023, _LogVersao, False)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.549"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2023, 2, 10, 19, 20, 00)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MyBase.MotherRun(pkEscola)
    End Sub
End Class
