Imports MilaLia.Core
Imports MilaLia.Core.SubSonicHelper
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core.Extensions

''' <summary>
''' Step 2012.330 renames budget lines under 02.02.15B from 'Formaçao - Docente' to 'Formaçao - Não
''' Docente' for all schools and years.
''' </summary>
Friend Class Cont_2012330
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.330"

    ''' <summary>
    '''  DEFINIMOS AS ATUALIZACOES QUE TRATAMOS NESTE PROGRAMA - APENAS PODE SER CHAMADO UM DESTES COMANDOS
    ''' </summary>
    ''' <param name="pkEscola"></param>
    ''' <remarks></remarks>
    Public Overrides Sub ChildRun(pkEscola As Integer)

        'ACERTOS DE ALTERACAO CORRER PARA TODAS AS ESCOLAS

        Dim sSQLUpdate As String = "UPDATE E_OrcamentoValores SET Descricao = 'Formaçao - Não Docente', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ClassificacaoEconomica = '02.02.15B') AND (Descricao = 'Formaçao - Docente') "

        ' The WHERE needs the old description exactly, so a rerun finds nothing left to rename.
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQLUpdate, SQL.EmptyParam)

    End Sub


    Public Overrides Function Version() As String
        Return "2012.330"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2018, 4, 17, 12, 50, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
