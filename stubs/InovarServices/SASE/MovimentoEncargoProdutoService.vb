' Stands in for the other product's service that sends the stock movements of a commitment's products to the school's SIGE program; only the members its callers here use.
Imports InovarServices.DALDTOsSASE
Imports InovarServices.Sige3ws36

Namespace InovarServices.SASE

    Public Class MovimentoEncargoProdutoService

        Private ReadOnly _usaSige3 As Boolean

        Public Sub New(UsaSige3 As Boolean, EnderecoIP As String, NomeTipoUtilizador As String)
            _usaSige3 = UsaSige3
        End Sub

        ''' <summary>
        ''' Would send to SIGE the stock movements of the commitment's product lines. The remote
        ''' operation that takes them is not called anywhere in this repository, so it is not known
        ''' here: the call fails rather than pretend the movements were sent.
        ''' </summary>
        Public Sub GereMovimentosEncargosProdutos(Encargo As DTOEncargo, Produtos As List(Of DTOEncargoProduto), DicIvaAlteradoAno As Dictionary(Of Integer, List(Of Tuple(Of Integer, Double))), UtilizadorLOG As String, Cliente As SIGE3WebServiceSoapClient)
            If Not _usaSige3 OrElse Produtos Is Nothing OrElse Produtos.Count = 0 Then Return
            Throw New NotSupportedException("Sending product stock movements to SIGE is not available in this stand-in.")
        End Sub

    End Class

End Namespace
