' Renames account 7416 and its children 74161 and 74162, then passes 1 to
' UpdateContasPOC_Ativo_NAtivo for those two children and 0 for four longer codes beginning with
' 74161, each call carrying _LogVersao. Run hands off to the inherited MotherRun.
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core
Class Cont_2012279 : Inherits AtualizacaoHelper : Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.279"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        UpdateContasPOC_DescricaoConta("7416", "Transferências Tesouro - FF121", _LogVersao)

        UpdateContasPOC_DescricaoConta("74161", "Transferências Tesouro - FF121 - Correntes", _LogVersao)
        UpdateContasPOC_DescricaoConta("74162", "Transferências Tesouro - FF121 - Capital", _LogVersao)
        ' Descriptions are all updated before the flag calls; the two children get 1 while the
        ' longer codes below get 0.
        UpdateContasPOC_Ativo_NAtivo("74161", 1, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("74162", 1, _LogVersao, 0)

        UpdateContasPOC_Ativo_NAtivo("741611", 0, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("741612", 0, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("7416121", 0, _LogVersao, 0)
        UpdateContasPOC_Ativo_NAtivo("7416122", 0, _LogVersao, 0)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.279"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 10, 11, 16, 30, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
