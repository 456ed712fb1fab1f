' Runs a fixed series of calls to the inherited UpdateContasPOC_Ativo_NAtivo, each passing an
' account code, flag 1, this step's log tag and year 2018. The calls run one after another and no
' result is checked. The school key given to ChildRun is not passed on to them. Run forwards to
' the inherited MotherRun, while Version and CreatedOn identify the step.
Imports MilaLia.Core
Imports MilaLia.Core.SubSonicHelper
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core.Extensions

Friend Class Cont_2012331
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Log tag passed to every call so the changes can be traced to this step; its number matches
    ''' Version.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.331"

    ''' <summary>
    '''  DEFINIMOS AS ATUALIZACOES QUE TRATAMOS NESTE PROGRAMA - APENAS PODE SER CHAMADO UM DESTES COMANDOS
    ''' </summary>
    ''' <param name="pkEscola"></param>
    ''' <remarks></remarks>
    Public Overrides Sub ChildRun(pkEscola As Integer)

        'ACERTOS DE ALTERACAO CORRER PARA TODAS AS ESCOLAS

        UpdateContasPOC_Ativo_NAtivo("7129911", 1, _LogVersao, 2018)
        UpdateContasPOC_Ativo_NAtivo("712023", 1, _LogVersao, 2018)
        UpdateContasPOC_Ativo_NAtivo("712024", 1, _LogVersao, 2018)
        UpdateContasPOC_Ativo_NAtivo("712042", 1, _LogVersao, 2018)
        UpdateContasPOC_Ativo_NAtivo("7511121", 1, _LogVersao, 2018)
        UpdateContasPOC_Ativo_NAtivo("7511122", 1, _LogVersao, 2018)
        UpdateContasPOC_Ativo_NAtivo("75212", 1, _LogVersao, 2018)
        UpdateContasPOC_Ativo_NAtivo("63219111", 1, _LogVersao, 2018)
        UpdateContasPOC_Ativo_NAtivo("63219112", 1, _LogVersao, 2018)
        UpdateContasPOC_Ativo_NAtivo("63219113", 1, _LogVersao, 2018)
        UpdateContasPOC_Ativo_NAtivo("6322991", 1, _LogVersao, 2018)
        UpdateContasPOC_Ativo_NAtivo("6322992", 1, _LogVersao, 2018)
        ' 75211 is passed here and again at the start and end of the next group, always with the
        ' same arguments, so repeating it leaves the same end state as the last of those calls.
        UpdateContasPOC_Ativo_NAtivo("75211", 1, _LogVersao, 2018)

        'TRANSICAO 1 -> 0
        UpdateContasPOC_Ativo_NAtivo("75211", 1, _LogVersao, 2018)
        ' Every call in this group also passes flag 1. 712024, 712042, 7511121, 7511122, 63219112,
        ' 63219113 and 6322992 repeat calls from the first group with identical arguments.
        UpdateContasPOC_Ativo_NAtivo("712024", 1, _LogVersao, 2018)
        UpdateContasPOC_Ativo_NAtivo("712042", 1, _LogVersao, 2018)
        UpdateContasPOC_Ativo_NAtivo("7511121", 1, _LogVersao, 2018)
        UpdateContasPOC_Ativo_NAtivo("7511122", 1, _LogVersao, 2018)
        UpdateContasPOC_Ativo_NAtivo("63219112", 1, _LogVersao, 2018)
        UpdateContasPOC_Ativo_NAtivo("63219113", 1, _LogVersao, 2018)
        UpdateContasPOC_Ativo_NAtivo("6322992", 1, _LogVersao, 2018)
        UpdateContasPOC_Ativo_NAtivo("75211", 1, _LogVersao, 2018)

        ' This group adds codes not seen above, apart from 6322991 and 6322992, which are passed
        ' again with the same flag.
        UpdateContasPOC_Ativo_NAtivo("6261", 1, _LogVersao, 2018)
        UpdateContasPOC_Ativo_NAtivo("632191", 1, _LogVersao, 2018)
        UpdateContasPOC_Ativo_NAtivo("6321911", 1, _LogVersao, 2018)
        UpdateContasPOC_Ativo_NAtivo("6322991", 1, _LogVersao, 2018)
        UpdateContasPOC_Ativo_NAtivo("6322992", 1, _LogVersao, 2018)
        UpdateContasPOC_Ativo_NAtivo("6322994", 1, _LogVersao, 2018)
        UpdateContasPOC_Ativo_NAtivo("6384", 1, _LogVersao, 2018)
        UpdateContasPOC_Ativo_NAtivo("6420", 1, _LogVersao, 2018)
        UpdateContasPOC_Ativo_NAtivo("642343", 1, _LogVersao, 2018)
        UpdateContasPOC_Ativo_NAtivo("642346", 1, _LogVersao, 2018)
        UpdateContasPOC_Ativo_NAtivo("64243", 1, _LogVersao, 2018)
        UpdateContasPOC_Ativo_NAtivo("6432", 1, _LogVersao, 2018)
        UpdateContasPOC_Ativo_NAtivo("6841", 1, _LogVersao, 2018)

        ' 6842 is the final call and takes the same flag, tag and year as the rest.
        UpdateContasPOC_Ativo_NAtivo("6842", 1, _LogVersao, 2018)

    End Sub


    Public Overrides Function Version() As String
        Return "2012.331"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2018, 4, 17, 17, 50, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        ' Run only forwards the school key to the inherited MotherRun; the account work lives in
        ' ChildRun.
        MotherRun(pkEscola)
    End Sub

End Class
