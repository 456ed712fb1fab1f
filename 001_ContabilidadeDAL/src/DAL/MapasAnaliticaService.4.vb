' Checks analytic cost lines against a principal line summary and turns each mismatch into a
' DTOErrosAnalitica message. ComparaErros checks that the five Nivel1 totals of an
' InfoLinhaPrincipal equal the line costs, summed by the last digit of CodNivel5.
' VerificaContasQueNaoSeEnquadram flags in-scope lines whose CodNivel5 account is not among the
' summary's level-4 accounts. Both return an empty list when no principal line is given, and the
' second also depends on the class field _AnoLetivo.
Imports TribunalContasModels
Imports ContabilidadeDAL.DALDTOs
Imports Inovar.MOD.Util.Extencoes

Namespace DAL
Partial Public Class MapasAnaliticaService

    ''' <summary>
    ''' Returns one error per Nivel1 total that disagrees with the lines; an empty list means all
    ''' five agree or Nivel1 is missing.
    ''' </summary>
    Private Function ComparaErros(Codigo As String, Lista As List(Of DTOAnalitica.Linha), L As InfoLinhaPrincipal) As List(Of DTOErrosAnalitica)

        If L Is Nothing Then Return New List(Of DTOErrosAnalitica)
        If L.Nivel1 Is Nothing Then Return New List(Of DTOErrosAnalitica)

        ' Lines whose CodNivel5 is empty or Nothing are excluded, since VB compares Nothing as
        ' equal to "".
        Dim NumeroLinhasNivel5 = Lista.FindAll(Function(x) x.CodNivel5 <> "")
        ' The last character of CodNivel5 picks the bucket: 1 is PD, 2 PND, 3 Func, 4 A, 5 O, and
        ' any other ending counts toward no total. For example, costs 10 on "62121" and 5 on
        ' "62123" give TotalPD = 10 and TotalFunc = 5.
        Dim TotalPD = NumeroLinhasNivel5.FindAll(Function(x) Right(x.CodNivel5, 1) = "1").Sum(Function(x) CDec(x.Custo))
        Dim TotalPND = NumeroLinhasNivel5.FindAll(Function(x) Right(x.CodNivel5, 1) = "2").Sum(Function(x) CDec(x.Custo))
        Dim TotalFunc = NumeroLinhasNivel5.FindAll(Function(x) Right(x.CodNivel5, 1) = "3").Sum(Function(x) CDec(x.Custo))
        Dim TotalA = NumeroLinhasNivel5.FindAll(Function(x) Right(x.CodNivel5, 1) = "4").Sum(Function(x) CDec(x.Custo))
        Dim TotalO = NumeroLinhasNivel5.FindAll(Function(x) Right(x.CodNivel5, 1) = "5").Sum(Function(x) CDec(x.Custo))

        Dim R As New List(Of DTOErrosAnalitica)
        ' Both sides are passed through UtilService.Arredonda with 2 before comparing, while the
        ' message prints the unrounded values with three decimals.
        If UtilService.Arredonda(L.Nivel1.PD, 2) <> UtilService.Arredonda(TotalPD, 2) Then
            Dim Master As New DTOErrosAnalitica
            Master.Descricao = Codigo + ": O Total de PD = " + L.Nivel1.PD.ToString("0.000") + " é diferente do total PD = " + TotalPD.ToString("0.000") + " na analitica"
            R.Add(Master)
        End If

        If UtilService.Arredonda(L.Nivel1.PND, 2) <> UtilService.Arredonda(TotalPND, 2) Then
            Dim Master As New DTOErrosAnalitica
            Master.Descricao = Codigo + ": O Total de PND = " + L.Nivel1.PND.ToString("0.000") + " é diferente do total PND = " + TotalPND.ToString("0.000") + " na analitica"
            R.Add(Master)
        End If

        If UtilService.Arredonda(L.Nivel1.Func, 2) <> UtilService.Arredonda(TotalFunc, 2) Then
            Dim Master As New DTOErrosAnalitica
            Master.Descricao = Codigo + ": O Total de Func. = " + L.Nivel1.Func.ToString("0.000") + " é diferente do total Func. = " + TotalFunc.ToString("0.000") + " na analitica"
            R.Add(Master)
        End If

        If UtilService.Arredonda(L.Nivel1.A, 2) <> UtilService.Arredonda(TotalA, 2) Then
            Dim Master As New DTOErrosAnalitica
            Master.Descricao = Codigo + ": O Total de A. = " + L.Nivel1.A.ToString("0.000") + " é diferente do total A. = " + TotalA.ToString("0.000") + " na analitica" + vbCrLf
            R.Add(Master)
        End If

        If UtilService.Arredonda(L.Nivel1.O, 2) <> UtilService.Arredonda(TotalO, 2) Then
            Dim Master As New DTOErrosAnalitica
            Master.Descricao = Codigo + ": O Total de O. = " + L.Nivel1.O.ToString("0.000") + " é diferente do total O. = " + TotalO.ToString("0.000") + " na analitica" + vbCrLf
            R.Add(Master)
        End If


        Return R
    End Function
    ''' <summary>
    ''' Returns one error per in-scope line whose padded CodNivel5 is absent from the principal
    ''' line's level-4 ContaPOC set; L is not reassigned here.
    ''' </summary>
    Private Function VerificaContasQueNaoSeEnquadram(Codigo As String, Lista As List(Of DTOAnalitica.Linha), ByRef L As InfoLinhaPrincipal) As List(Of DTOErrosAnalitica)
        If L Is Nothing Then Return New List(Of DTOErrosAnalitica)


        ' Only summary entries with NivelParaDentro = 4 form the allowed set, and the HashSet
        ' merges duplicate ContaPOC values.
        Dim FiltoNivel4 = L.ToListaResumo.FindAll(Function(x) x.NivelParaDentro = 4).Select(Function(x) x.ContaPOC).ToList
        Dim HashCodigosNivel4 = New HashSet(Of String)(FiltoNivel4)


        Dim ListaLinhasQueNaoSePodemEnquadrar = New List(Of DTOAnalitica.Linha)
        ' For code "95" the scope is lines with a non-empty CodNivel4, and both _AnoLetivo
        ' branches apply that same test.
        If Codigo = "95" Then 'FAMILIA-95-SERVICOS APOIO GERAL E GESTAO

            If _AnoLetivo < 2018 Then
                ListaLinhasQueNaoSePodemEnquadrar = Lista.FindAll(Function(C) C.CodNivel4 <> "" _
                                                AndAlso Not HashCodigosNivel4.Contains(C.CodNivel5.ForcaStringComZeros(8)))
            Else

                ListaLinhasQueNaoSePodemEnquadrar = Lista.FindAll(Function(C) C.CodNivel4 <> "" _
                                                AndAlso Not HashCodigosNivel4.Contains(C.CodNivel5.ForcaStringComZeros(8)))

            End If

        ElseIf Codigo = "99" AndAlso _AnoLetivo >= 2019 Then
            ' From 2019 on, code "99" limits scope to lines with a non-empty CodNivel3; earlier
            ' years of "99" fall to the general CodNivel1 test.
            ListaLinhasQueNaoSePodemEnquadrar = Lista.FindAll(Function(C) C.CodNivel3 <> "" _
                                                 AndAlso Not HashCodigosNivel4.Contains(C.CodNivel5.ForcaStringComZeros(8)))


        Else

            ' Every other code checks each line with a non-empty CodNivel1, comparing CodNivel5 in
            ' its ForcaStringComZeros(8) form.
            ListaLinhasQueNaoSePodemEnquadrar = Lista.FindAll(Function(C) C.CodNivel1 <> "" _
                                            AndAlso Not HashCodigosNivel4.Contains(C.CodNivel5.ForcaStringComZeros(8)))

        End If


        Dim R As New List(Of DTOErrosAnalitica)
        Dim LinhasComErroVAlidas As New List(Of DTOAnalitica.Linha)
        For Each LinhasComErroVAlida As DTOAnalitica.Linha In ListaLinhasQueNaoSePodemEnquadrar

            ' Each error keeps the offending line and uses TipoErroAnalitica.Desconhecido, with
            ' the entry number, account and cost in the text.
            Dim Master As New DTOErrosAnalitica("Conta da Analitica que não se enquadra. NºLanc " & LinhasComErroVAlida.NumeroLancamento & ", Conta: " & LinhasComErroVAlida.CodNivel5 & ", Custo: " & LinhasComErroVAlida.Custo.ToString("0.000"), TipoErroAnalitica.Desconhecido, LinhasComErroVAlida)
            R.Add(Master)
            LinhasComErroVAlidas.Add(LinhasComErroVAlida)
        Next

        Return R
    End Function
End Class
End Namespace
