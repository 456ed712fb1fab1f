Imports ContabilidadeDAL.DALDTOs
Imports InovarDal
Imports System.Data.SqlClient
Imports IgefeLIB
Imports TribunalContasModels

Namespace DAL
Partial Public Class ValidacaoService
    Private _LContas As New List(Of DTOContas)
    Private _DcContas As New Dictionary(Of String, String)
    Private _DcContasC As New Dictionary(Of String, DTOContas)

    Private _hashPkEncargosTransitados As New HashSet(Of Integer)
    Private _hashPkEncargosTransitadosASE As New HashSet(Of Integer)
    Private _CarregouEncargosTransitados As Boolean

#Region "Validação Contas POC"

    ''' <summary>
    ''' Returns the rejected entries in input order. Before 2016 nothing is checked and the list is
    ''' empty.
    ''' </summary>
    Public Function CheckContasPocValidas(Ano As Integer, ListaContas As List(Of String)) As List(Of String)
        Dim Resultado = New List(Of String)

        Dim ContasSer As New ContasService

        'Ano de 2016 em diante inclusive
        If Ano < 2016 Then Return Resultado

        For Each Conta In ListaContas
            ' Only the text before the first "#" is validated. A code without "#" is used whole.
            Dim vPosic = Split(Conta, "#")
            Dim Cont = vPosic(0)

            'Caso a conta seja terminada por "." por causa das "contas advogadas" 
            'Adiciona aos resultados para que possamos reconhecer o engodo no Front-end ao invés de estourar um erro.
            If Right(Cont, 1) = "." Then
                Resultado.Add(Conta)
                Continue For
            End If

            ' Dots are stripped only after the trailing-dot test, so "62.1.1" becomes "6211" for
            ' the numeric and active checks.
            Cont = Cont.Replace(".", "")

            'Verificação para Contas Antes de 2023 que Não Possuem Formato Numérico
            If Ano <= 2022 AndAlso Not IsNumeric(Cont) Then
                ' From 2023 on, non-numeric codes skip this test and go straight to the active
                ' check.
                Resultado.Add(Conta)
                Continue For
            End If

            If Not ContasSer.ContaPOCAtiva(Cont, Ano) Then
                Resultado.Add(Conta)
            End If

        Next

        Return Resultado
    End Function

    ''' <summary>
    ''' Applies the same rules to a single code. Before 2016 every code counts as valid.
    ''' </summary>
    Public Function CheckContasPocValidas(Ano As Integer, Conta As String) As Boolean

        'Ano de 2016 em diante inclusive
        If Ano < 2016 Then Return True

        Dim ContasSer As New ContasService

        Dim vPosic = Split(Conta, "#")
        Dim Cont = vPosic(0)

        'Caso a conta seja terminada por "." por causa das "contas advogadas" 
        'Retorna falso para que possamos reconhecer o engodo no Front-end ao invés de estourar um erro.
        If Right(Cont, 1) = "." Then Return False

        Cont = Cont.Replace(".", "")

        'Verificação para Contas Antes de 2023 que Não Possuem Formato Numérico
        If Ano <= 2022 AndAlso Not IsNumeric(Cont) Then Return False

        If Not ContasSer.ContaPOCAtiva(Cont, Ano) Then Return False

        Return True
    End Function

#End Region

End Class
End Namespace
