Imports MilaLia.Core.Extensions
Imports MilaLia.Core

''' <summary>
''' Update step 2012.548. It sends both 06.03.01.00.00 and 06.03.01.99.77 to 06.03.01.OD.00 for
''' funding sources 541017 and 541019, in 2023 guias and cofre entry sheets.
''' </summary>
Friend Class Cont_2012548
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
    Private _LogVersao As String = "Atualizacao 2012.548"
    ''' <summary>
    ''' Guias are corrected before cofre entry sheets, the same order as 2012.547. Ledger entries
    ''' are not touched here.
    ''' </summary>
    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' =========================================================================================
        ' 10/02/2023
        ' Transição ano 2022 para 2023
        ' Corrigir Rubricas de Receita Invalidas em G_GuiaCompReceita e Log de Folhas (cofre entrada)
        '        
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CorrigeGuiasCompReceitaRubricasInvalidasAgrupa(2023, 541017, "06.03.01.OD.00", {"06.03.01.00.00", "06.03.01.99.77"}.ToList, _LogVersao)
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CorrigeGuiasCompReceitaRubricasInvalidasAgrupa(2023, 541019, "06.03.01.OD.00", {"06.03.01.00.00", "06.03.01.99.77"}.ToList, _LogVersao)
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CorrigePkRubricaOrcamentalFolheCofreEntrada(2023, 541017, "06.03.01.OD.00", {"06.03.01.00.00", "06.03.01.99.77"}.ToList, _LogVersao)
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CorrigePkRubricaOrcamentalFolheCofreEntrada(2023, 541019, "06.03.01.OD.00", {"06.03.01.00.00", "06.03.01.99.77"}.ToList, _LogVersao)


    End Sub

    ''' <summary>
    ''' Must match the number in _LogVersao.
    ''' </summary>
    Public Overrides Function Version() As String
        Return "2012.548"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2023, 2, 10, 17, 20, 00)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MyBase.MotherRun(pkEscola)
    End Sub
End Class
