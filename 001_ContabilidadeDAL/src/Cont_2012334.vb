Imports MilaLia.Core
Imports MilaLia.Core.SubSonicHelper
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core.Extensions

''' <summary>
''' Step 2012.334 sets Ativa=0 on four 7511 revenue accounts, limited to civil year 2018 and
''' FK_Escola 1.
''' </summary>
Friend Class Cont_2012334
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.334"

    ''' <summary>
    '''  DEFINIMOS AS ATUALIZACOES QUE TRATAMOS NESTE PROGRAMA - APENAS PODE SER CHAMADO UM DESTES COMANDOS
    ''' </summary>
    ''' <param name="pkEscola"></param>
    ''' <remarks></remarks>
    Public Overrides Sub ChildRun(pkEscola As Integer)

        'ACERTOS DE ALTERACAO CORRER PARA TODAS AS ESCOLAS
        
        Dim sSQLUpdate As String


        ' This is a direct UPDATE, so a rerun sets Ativa=0 again and only refreshes ModifiedOn and
        ' ModifiedBy on those rows.
        sSQLUpdate = "UPDATE D_ContasPOC SET Ativa=0 ,ModifiedOn=GETDATE(), ModifiedBy='" & _LogVersao & "' "
        sSQLUpdate += "WHERE CodigoConta IN('751123','751129','751243','751288') "
        sSQLUpdate += "AND AnoCivil=2018 and FK_Escola=1"

        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQLUpdate, SQL.EmptyParam)


    End Sub

    Public Overrides Function Version() As String
        Return "2012.334"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2018, 5, 2, 18, 0, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
