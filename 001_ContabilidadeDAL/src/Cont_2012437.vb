' Creates financing source 113017 for a fixed year and then five revenue items under that same
' code. It uses the inherited CriaNovaFonteFinanciamento and CriaNovaRubricaReceitaEstado and tags
' each row with this step's log text.
Imports ContabilidadeDAL.DAL

Friend Class Cont_2012437
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.437"

    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        ' Comes first, since the five later calls pass the same code 113017 and the same year.
        CriaNovaFonteFinanciamento("113017", 2020, _LogVersao, 0)

        CriaNovaRubricaReceitaEstado("113017", 5, "15.01.01.CS.00", "Reposições Não Abatidas nos Pagamentos - Receitas Consignadas - Saldos das Escolas - RNAP", "Saldo P. Serviço", 2020, _LogVersao)

        ' The four balance items pair current (CS) and capital (CT) codes for service-held
        ' (16.01.03) and treasury-held (16.01.05) balances, each with 5 as the second argument.
        CriaNovaRubricaReceitaEstado("113017", 5, "16.01.03.CS.00", "Saldo - Na posse do serviço - Correntes", "Saldo P/ Serviço", 2020, _LogVersao)
        CriaNovaRubricaReceitaEstado("113017", 5, "16.01.03.CT.00", "Saldo - Na posse do serviço - Capital", "Saldo P/ Serviço", 2020, _LogVersao)
        CriaNovaRubricaReceitaEstado("113017", 5, "16.01.05.CS.00", "Saldo - Na posse do tesouro - Correntes", "Saldo P/ Tesouro", 2020, _LogVersao)
        CriaNovaRubricaReceitaEstado("113017", 5, "16.01.05.CT.00", "Saldo - Na posse do tesouro - Capital", "Saldo P/ Tesouro", 2020, _LogVersao)

    End Sub

#Region "Metodos de Update"
    Public Overrides Function Version() As String
        Return "2012.437"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2019, 12, 30, 14, 30, 0)
        End Get
    End Property

    Public Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
#End Region
End Class
