' Represents one record with a requester, a date, a number, two flags and detail lines held in the
' nested Detalhes class. Total is derived from the lines' Valor by AtualizaTotal. After
' construction, Total is refreshed only when AtualizaTotal is called again.
Imports System
Imports System.Collections.Generic
Imports System.Linq

Namespace DALDTOs
    Public Class DTOCabimentosAutorizar
        Public Property PkRelacaoNec() As Integer

        Public Property Requisitante() As String

        Public Property Total() As Double

        Public Property DataRN() As DateTime

        Public Property NumRelacao() As Integer

        Public Property Linhas() As List(Of Detalhes)

        Public Property RegistoASE() As Boolean

        Public Property Aprovar() As Boolean

        Public Sub New()

            ' Starting with an empty list lets AtualizaTotal and Linhas.Add work without a null
            ' check. Total keeps its default of 0, which matches the sum of no lines.
            Me.Linhas = New List(Of Detalhes)()
        End Sub
        Public Sub New(PkRelacaoNec As Integer, Requisitante As String, DataRN As DateTime, NumRelacao As Integer, Linhas As List(Of Detalhes), RegistoASE As Boolean, Aprovar As Boolean)
            Me.PkRelacaoNec = PkRelacaoNec
            Me.Requisitante = Requisitante
            Me.DataRN = DataRN
            Me.NumRelacao = NumRelacao
            Me.Linhas = Linhas
            Me.RegistoASE = RegistoASE
            Me.Aprovar = Aprovar
            ' AtualizaTotal runs last because it reads Linhas, and a Nothing list passed in makes
            ' Sum throw ArgumentNullException here.
            AtualizaTotal()
        End Sub
        Public Sub AtualizaTotal()
            ' Each Valor is converted to Decimal before summing, so the addition is done in
            ' decimal. For example, lines of 0.1 and 0.2 give a Total of 0.3, whereas adding the
            ' Doubles directly gives 0.30000000000000004. An empty list sums to 0.
            Total = CDbl(Linhas.Sum(Function(x) CDec(x.Valor)))
        End Sub

        Public Class Detalhes
            Public Property PkRelValor() As Integer

            Public Property NomeProduto() As String

            Public Property Quant() As Double

            Public Property Classificacao() As String

            Public Property NomeFF() As String

            Public Property NumAtiv() As String

            Public Property Cabimento() As Boolean

            Public Property Autorizacao() As Boolean

            Public Property Valor() As Double

            Public Sub New()
            End Sub

            Public Sub New(PkRelValor As Integer, NomeProduto As String, Quant As Double, Classificacao As String, NomeFF As String, NumAtiv As String, Cabimento As Boolean, Autorizacao As Boolean, Valor As Double)
                Me.PkRelValor = PkRelValor
                Me.NomeProduto = NomeProduto
                Me.Quant = Quant
                Me.Classificacao = Classificacao
                Me.NomeFF = NomeFF
                Me.NumAtiv = NumAtiv
                Me.Cabimento = Cabimento
                Me.Autorizacao = Autorizacao
                Me.Valor = Valor
            End Sub
        End Class
    End Class
End Namespace
