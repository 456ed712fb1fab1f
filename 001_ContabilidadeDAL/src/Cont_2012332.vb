Imports MilaLia.Core
Imports MilaLia.Core.SubSonicHelper
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core.Extensions

''' <summary>
''' Step 2012.332 passes 0 for accounts 242211 and 242212 and 1 for 2422, year 2018.
''' </summary>
Friend Class Cont_2012332
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.332"

    ''' <summary>
    '''  DEFINIMOS AS ATUALIZACOES QUE TRATAMOS NESTE PROGRAMA - APENAS PODE SER CHAMADO UM DESTES COMANDOS
    ''' </summary>
    ''' <param name="pkEscola"></param>
    ''' <remarks></remarks>
    Public Overrides Sub ChildRun(pkEscola As Integer)

        'ACERTOS DE ALTERACAO CORRER PARA TODAS AS ESCOLAS

        UpdateContasPOC_Ativo_NAtivo("242211", 0, _LogVersao, 2018)
        UpdateContasPOC_Ativo_NAtivo("242212", 0, _LogVersao, 2018)
        ' By code prefix, 2422 is the parent of the two accounts above. It is the only one here
        ' that gets flag 1.
        UpdateContasPOC_Ativo_NAtivo("2422", 1, _LogVersao, 2018)

    End Sub


    Public Overrides Function Version() As String
        Return "2012.332"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2018, 4, 18, 17, 50, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
