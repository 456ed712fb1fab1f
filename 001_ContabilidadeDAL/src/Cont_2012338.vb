' Passes the parent codes 0715 and 0725 to the inherited UpdateContasPOC_Ativo_NAtivo with flag 0.
' Their sub-codes ending in 119, 123, 129, 243 and 282 get flag 1. All calls use year 2018 and
' this step's log tag.
Imports MilaLia.Core
Imports MilaLia.Core.SubSonicHelper
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core.Extensions

Friend Class Cont_2012338
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.338"

    ''' <summary>
    '''  DEFINIMOS AS ATUALIZACOES QUE TRATAMOS NESTE PROGRAMA - APENAS PODE SER CHAMADO UM DESTES COMANDOS
    ''' </summary>
    ''' <param name="pkEscola"></param>
    ''' <remarks></remarks>
    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' Codes are passed as strings, so the leading zero is kept; each parent is passed before
        ' its own sub-codes.
        UpdateContasPOC_Ativo_NAtivo("0715", 0, _LogVersao, 2018)
        UpdateContasPOC_Ativo_NAtivo("0715119", 1, _LogVersao, 2018)
        UpdateContasPOC_Ativo_NAtivo("0715123", 1, _LogVersao, 2018)
        UpdateContasPOC_Ativo_NAtivo("0715129", 1, _LogVersao, 2018)
        UpdateContasPOC_Ativo_NAtivo("0715243", 1, _LogVersao, 2018)
        UpdateContasPOC_Ativo_NAtivo("0715282", 1, _LogVersao, 2018)

        UpdateContasPOC_Ativo_NAtivo("0725", 0, _LogVersao, 2018)
        UpdateContasPOC_Ativo_NAtivo("0725119", 1, _LogVersao, 2018)
        UpdateContasPOC_Ativo_NAtivo("0725123", 1, _LogVersao, 2018)
        UpdateContasPOC_Ativo_NAtivo("0725129", 1, _LogVersao, 2018)
        UpdateContasPOC_Ativo_NAtivo("0725243", 1, _LogVersao, 2018)
        UpdateContasPOC_Ativo_NAtivo("0725282", 1, _LogVersao, 2018)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.338"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2018, 5, 10, 12, 0, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        ' Run only forwards the school key to the inherited MotherRun.
        MotherRun(pkEscola)
    End Sub

End Class
