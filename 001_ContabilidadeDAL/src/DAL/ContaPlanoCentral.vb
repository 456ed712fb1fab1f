' Holds one account from the central chart (code, description, type) and offers stateless shared
' helpers. These helpers map a locally chosen account code onto the central dotted structure and
' index lists of accounts by code.
Namespace DAL
    Public Class ContaPlanoCentral
        Public Const TipoContaA As String = "A"
        Public Const TipoContaM As String = "M"

        Public Property ContaCentral As String
        Public Property Descricao As String
        Public Property TipoConta As String

        Public Sub New(ContaCentral As String, Descricao As String, TipoConta As String)
            Me.ContaCentral = ContaCentral
            Me.Descricao = Descricao
            Me.TipoConta = TipoConta
        End Sub

        ''' <summary>
        ''' Strips the dots from ContaCentral and uses the result as a prefix of ContaLocal. For
        ''' example, central "1.1" with local "11203" loses the prefix "11" and returns "1.1.203",
        ''' and local "11" returns "1.1". If central has no dot or the prefix does not match, a dot
        ''' is inserted after the first two characters, so "1234" becomes "12.34".
        ''' </summary>
        Public Shared Function ContaLocalToEstruturaCentral(ContaCentral As String, ContaLocal As String) As String

            If Not (ContaCentral.Contains(".")) Then

                If ContaLocal.Length > 2 Then Return ContaLocal.Insert(2, ".")
                Return ContaLocal
            End If

            Dim ContaSemPontos As String = ContaCentral.Replace(".", "")

            'a conta escolhida localmente não pertence à conta selecionada no plano central. Assumir que é pelo menos 1.1
            If Not ContaLocal.StartsWith(ContaSemPontos) Then
                If ContaLocal.Length > 2 Then Return ContaLocal.Insert(2, ".")
                Return ContaLocal
            End If

            Dim subConta As String = ContaLocal.Remove(0, ContaSemPontos.Length)

            If subConta.Length > 0 Then Return ContaCentral & "." & subConta
            Return ContaCentral

        End Function

        Public Shared Function ToDicionaryConta(Lista As List(Of ContaPlanoCentral)) As Dictionary(Of String, ContaPlanoCentral)
            Dim res As New Dictionary(Of String, ContaPlanoCentral)

            For Each c As ContaPlanoCentral In Lista

                ' On duplicate codes the first account seen is kept and later ones are skipped,
                ' not overwritten.
                If Not res.ContainsKey(c.ContaCentral) Then res.Add(c.ContaCentral, c)

            Next

            Return res
        End Function

        Public Shared Function ToDicionaryContaSemPontos(Lista As List(Of ContaPlanoCentral)) As Dictionary(Of String, ContaPlanoCentral)
            Dim res As New Dictionary(Of String, ContaPlanoCentral)

            For Each c As ContaPlanoCentral In Lista

                ' The keys drop the dots, so "1.1" and "11" share a key and only the first of them
                ' is kept.
                Dim ctaSemPontos As String = c.ContaCentral.Replace(".", "")
                If Not res.ContainsKey(ctaSemPontos) Then res.Add(ctaSemPontos, c)

            Next

            Return res
        End Function

    End Class
End Namespace
