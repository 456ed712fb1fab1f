' Builds, for one year, a list of DtoFundoDisponivel rows in which every monthly value and every
' total is zero. Dummie first chooses two lists of financing-source codes by year, linhasFF and
' LinhasUsadas, mostly from FFService. It then adds rows in fixed blocks, one TipoDeFundo per
' block and one row per code of the matching list. FF turns each code into its label, and
' HashMeses gives each row its own twelve-month dictionary.
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core.Extensions

Namespace DALDTOs
Public Class DtoFundoDisponivel
    ''' <summary>
    ''' Dummie never assigns this, so every row it builds keeps the Integer default 0.
    ''' </summary>
    Public Property Pk_FundoDisponivel As Integer
    Public Property Tipo As TipoDeFundo
    Public Property FonteDeFinaciamento As String
    ''' <summary>
    ''' Keyed by month number 1 to 12; Dummie fills it from HashMeses, so no two rows share a
    ''' dictionary.
    ''' </summary>
    Public Property Meses As Dictionary(Of Integer, Double)
    ''' <summary>
    ''' Dummie always sets this to 0.0; nothing here sums it from Meses.
    ''' </summary>
    Public Property Total As Double
    Public Property Ano As Integer
    Public Property Descricao As String


    ''' <summary>
    ''' Returns every row for year ano, grouped in the block order below and, within a block, in
    ''' list order; every stored code except the one in the Duodecimo row goes through FF first.
    ''' </summary>
    Public Shared Function Dummie(ByVal ano As Integer) As List(Of DtoFundoDisponivel)

        ' These defaults survive only when no Case below matches, which is any ano below 2017;
        ' they mix FFService codes with the literals "242", "242019" and "280".
        Dim linhasFF As List(Of String) = {FFService.GetFF_111(ano, ""), ' FO
                                           FFService.GetFF_119(ano, ""), '  ADSE
                                           FFService.GetFF_121(ano, ""), ' subisidio de refeicao
                                           FFService.GetFF_123(ano, ""), ' subsidio de natal e ferias
                                           FFService.GetFF_123(ano, "019"), ' subsidio de natal e ferias
                                           FFService.GetFF_129(ano, ""), ' OUTROS
                                           FFService.GetFF_129(ano, "019"), 'OUTROS
                                           "242", ' PAGAM DUO
                                           "242019", ' PAGAMC SUB
                                           "280" ' PAGAM ANTECI.
                                           }.ToList

        ' The same codes as linhasFF minus its first entry, GetFF_111(ano, ""), which otherwise
        ' appears only in the Duodecimo row and the linhasFF blocks.
        Dim LinhasUsadas As List(Of String) = {FFService.GetFF_119(ano, ""), ' ADSE
                                               FFService.GetFF_121(ano, ""), ' REFEICAO
                                               FFService.GetFF_123(ano, ""), ' NATAL
                                               FFService.GetFF_123(ano, "019"),
                                               FFService.GetFF_129(ano, ""), ' OUTROS
                                               FFService.GetFF_129(ano, "019"),
                                               "242", ' PAGAM DUO
                                               "242019", ' PAGAMC SUB
                                               "280" ' PAGAM ANTECI.
                                              }.ToList

        ' Each branch replaces both lists outright, so no default entry carries into a later year.
        Select Case ano
            Case 2017, 2018, 2019
                ' Fourteen codes for 2017 to 2019; the string literals of the defaults give way to
                ' GetFF_243, GetFF_282 and GetFF_288 results.
                linhasFF = {FFService.GetFF_111(ano, ""),
                            FFService.GetFF_113(ano, ""),
                            FFService.GetFF_119(ano, ""),
                            FFService.GetFF_121(ano, ""),
                            FFService.GetFF_121(ano, "019"),
                            FFService.GetFF_123(ano, ""),
                            FFService.GetFF_123(ano, "019"),
                            FFService.GetFF_129(ano, ""),
                            FFService.GetFF_129(ano, "019"),
                            FFService.GetFF_243(ano, ""),
                            FFService.GetFF_243(ano, "019"),
                            FFService.GetFF_282(ano, ""),
                            FFService.GetFF_288(ano, ""),
                            FFService.GetFF_288(ano, "019")
                           }.ToList


                ' Thirteen codes: again linhasFF without GetFF_111(ano, "").
                LinhasUsadas = {FFService.GetFF_113(ano, ""),
                            FFService.GetFF_119(ano, ""),
                            FFService.GetFF_121(ano, ""),
                            FFService.GetFF_121(ano, "019"),
                            FFService.GetFF_123(ano, ""),
                            FFService.GetFF_123(ano, "019"),
                            FFService.GetFF_129(ano, ""),
                            FFService.GetFF_129(ano, "019"),
                            FFService.GetFF_243(ano, ""),
                            FFService.GetFF_243(ano, "019"),
                            FFService.GetFF_282(ano, ""),
                            FFService.GetFF_288(ano, ""),
                            FFService.GetFF_288(ano, "019")
                           }.ToList
            ' Covers every later year; the steps at 2021, 2022, 2023 and 2025 are If checks inside
            ' this branch and after the Select.
            Case Is >= 2020
                ' Twenty-three codes before the additions for 2022 and 2025.
                linhasFF = {FFService.GetFF_111(ano, ""),
                            FFService.GetFF_111(ano, "095"),
                            FFService.GetFF_111(ano, "096"),
                            FFService.GetFF_113(ano, ""),
                            FFService.GetFF_119(ano, ""),
                            FFService.GetFF_119(ano, "017"),
                            FFService.GetFF_121(ano, ""),
                            FFService.GetFF_121(ano, "019"),
                            FFService.GetFF_121(ano, "095"),
                            FFService.GetFF_121(ano, "096"),
                            FFService.GetFF_123(ano, ""),
                            FFService.GetFF_123(ano, "019"),
                            FFService.GetFF_123(ano, "095"),
                            FFService.GetFF_123(ano, "096"),
                            FFService.GetFF_129(ano, ""),
                            FFService.GetFF_129(ano, "019"),
                            FFService.GetFF_129(ano, "095"),
                            FFService.GetFF_129(ano, "096"),
                            FFService.GetFF_243(ano, ""),
                            FFService.GetFF_243(ano, "019"),
                            FFService.GetFF_282(ano, ""),
                            FFService.GetFF_288(ano, ""),
                            FFService.GetFF_288(ano, "019")
                           }.ToList

                ' From 2022 linhasFF has 25 codes; GetFF_48B reaches LinhasUsadas only from 2023.
                If ano >= 2022 Then
                    linhasFF.Add(FFService.GetFF_483(ano, ""))
                    linhasFF.Add(FFService.GetFF_48B(ano, ""))
                End If

                ' Twenty-two codes: linhasFF without GetFF_111(ano, ""), but keeping its "095" and
                ' "096" variants.
                LinhasUsadas = {FFService.GetFF_111(ano, "095"),
                            FFService.GetFF_111(ano, "096"),
                            FFService.GetFF_113(ano, ""),
                            FFService.GetFF_119(ano, ""),
                            FFService.GetFF_119(ano, "017"),
                            FFService.GetFF_121(ano, ""),
                            FFService.GetFF_121(ano, "019"),
                            FFService.GetFF_121(ano, "095"),
                            FFService.GetFF_121(ano, "096"),
                            FFService.GetFF_123(ano, ""),
                            FFService.GetFF_123(ano, "019"),
                            FFService.GetFF_123(ano, "095"),
                            FFService.GetFF_123(ano, "096"),
                            FFService.GetFF_129(ano, ""),
                            FFService.GetFF_129(ano, "019"),
                            FFService.GetFF_129(ano, "095"),
                            FFService.GetFF_129(ano, "096"),
                            FFService.GetFF_243(ano, ""),
                            FFService.GetFF_243(ano, "019"),
                            FFService.GetFF_282(ano, ""),
                            FFService.GetFF_288(ano, ""),
                            FFService.GetFF_288(ano, "019")
                           }.ToList


                ' The 2023 and 2025 checks are nested in the 2022 one; the GetFF_462 codes go into
                ' LinhasUsadas alone, so they get rows only in the LinhasUsadas blocks.
                If ano >= 2022 Then
                    LinhasUsadas.Add(FFService.GetFF_483(ano, ""))
                    If ano >= 2023 Then
                        LinhasUsadas.AddRange({FFService.GetFF_48B(ano, ""),
                                              FFService.GetFF_462(ano, ""),
                                              FFService.GetFF_462(ano, "019")
                                              })
                    End If
                    ' Adds the same GetFF_31H(ano, "102") code to both lists, so it appears in
                    ' every block.
                    If ano >= 2025 Then

                        linhasFF.Add(FFService.GetFF_31H(ano, "102"))
                        LinhasUsadas.Add(FFService.GetFF_31H(ano, "102"))
                    End If

                End If


        End Select

        ' This runs after the Select, but any ano of 2021 or more has gone through the >= 2020
        ' branch; inserting at index 2 puts GetFF_113(ano, "017") third, just before
        ' GetFF_113(ano, ""), so LinhasUsadas has 23 codes for 2021 and linhasFF stays at 23.
        If ano >= 2021 Then
            ' due ao covid 2021 tem "Reposição abatimentos RODAS", 
            LinhasUsadas.Insert(2, FFService.GetFF_113(ano, "017"))
        End If

        Dim toReturn As New List(Of DtoFundoDisponivel)
        ' Usar 111 para o monte da Sub
        ' Banco -> 096 - NLI
        Dim Total = 0.0

        ' The array holds one code, so this loop adds exactly one Duodecimo row; its source is
        ' stored as FFService returns it, without the FF prefix.
        For Each fff In {FFService.GetFF_111(ano, "")}.ToList

            ' HashMeses is called again for each row, so writing a month in one row leaves every
            ' other row unchanged.
            toReturn.Add(New DtoFundoDisponivel() With {
                                     .Meses = HashMeses,
                                     .Ano = ano,
                                     .FonteDeFinaciamento = fff,
                                     .Tipo = TipoDeFundo.Duodecimo,
                                     .Total = Total,
                                     .Descricao = TipoDeFundo.Duodecimo.GetDescription()
                                     })

        Next

        '' prevista ebastata imprimir LinhasUsadas
        ''nota : nao existe a FF 111096

        LinhasUsadas.ForEach(Sub(x)

                                 ' HACK coremos TRES com as mesmas FF

                                 toReturn.Add(New DtoFundoDisponivel() With {
                                              .Meses = HashMeses,
                                              .Ano = ano,
                                              .FonteDeFinaciamento = FF(x.ToString()),
                                              .Tipo = TipoDeFundo.PrevisaoDaReceita,
                                              .Total = Total,
                                              .Descricao = TipoDeFundo.PrevisaoDaReceita.GetDescription
                                              })

                             End Sub)


        ' This block and the PrevisaoDaReceita block above each add one row per LinhasUsadas code,
        ' passed through FF.
        LinhasUsadas.ForEach(Sub(x)

                                 ' HACK coremos TRES com as mesmas FF

                                 toReturn.Add(New DtoFundoDisponivel() With {
                                              .Meses = HashMeses,
                                              .Ano = ano,
                                              .FonteDeFinaciamento = FF(x.ToString()),
                                              .Tipo = TipoDeFundo.ReceitaRecebia,
                                              .Total = Total,
                                              .Descricao = TipoDeFundo.ReceitaRecebia.GetDescription
                                              })

                             End Sub)


        ' A single row whatever the list sizes: years up to 2016 use the literal "242", and later
        ' years use GetFF_243(ano, "").
        toReturn.Add(New DtoFundoDisponivel() With {
                 .Meses = HashMeses,
                 .Ano = ano,
                 .FonteDeFinaciamento = If(ano <= 2016,
                                           FF("242"),
                                           FF(FFService.GetFF_243(ano, ""))),
                 .Tipo = TipoDeFundo.TransferenciasQRENAindaNaoEfetuadas,
                 .Total = Total,
                 .Descricao = TipoDeFundo.TransferenciasQRENAindaNaoEfetuadas.GetDescription
                 })

        ' The third LinhasUsadas block; with the two below it, LinhasUsadas contributes five rows
        ' per code.
        LinhasUsadas.ForEach(Sub(x)

                                 ' HACK coremos TRES com as mesmas FF

                                 toReturn.Add(New DtoFundoDisponivel() With {
                                      .Meses = HashMeses,
                                      .Ano = ano,
                                      .FonteDeFinaciamento = FF(x.ToString()),
                                      .Tipo = TipoDeFundo.AutorizadoIGEFEReceitaEfetivaPropria,
                                      .Total = Total,
                                      .Descricao = TipoDeFundo.AutorizadoIGEFEReceitaEfetivaPropria.GetDescription
                                      })

                             End Sub)

        ' The fourth LinhasUsadas block, in the same list order as the others.
        LinhasUsadas.ForEach(Sub(x)

                                 ' HACK coremos TRES com as mesmas FF

                                 toReturn.Add(New DtoFundoDisponivel() With {
                                              .Meses = HashMeses,
                                              .Ano = ano,
                                              .FonteDeFinaciamento = FF(x.ToString()),
                                              .Tipo = TipoDeFundo.AutorizadoIGEFEAplicacaoDeSaldosDaGerencia,
                                              .Total = Total,
                                              .Descricao = TipoDeFundo.AutorizadoIGEFEAplicacaoDeSaldosDaGerencia.GetDescription
                                              })

                             End Sub)


        ' The last LinhasUsadas block; for 2021 the five blocks give 5 × 23 = 115 rows.
        LinhasUsadas.ForEach(Sub(x)

                                 ' HACK coremos TRES com as mesmas FF

                                 toReturn.Add(New DtoFundoDisponivel() With {
                                                   .Meses = HashMeses,
                                                   .Ano = ano,
                                                   .FonteDeFinaciamento = FF(x.ToString()),
                                                   .Tipo = TipoDeFundo.CorrecoesDeReceitas,
                                                   .Total = Total,
                                                   .Descricao = TipoDeFundo.CorrecoesDeReceitas.GetDescription
                                                   })

                             End Sub)


        'EXCETO Previsao da Receita
        linhasFF.ForEach(Sub(x)
                             ' The linhasFF blocks start here; they include GetFF_111(ano, "") and
                             ' leave out GetFF_113(ano, "017") and the GetFF_462 codes, which only
                             ' LinhasUsadas holds.
                             toReturn.Add(New DtoFundoDisponivel() With {
                          .Meses = HashMeses,
                          .Ano = ano,
                          .FonteDeFinaciamento = FF(x.ToString()),
                          .Tipo = TipoDeFundo.SubTotal,
                          .Total = Total,
                          .Descricao = TipoDeFundo.SubTotal.GetDescription
                          })
                         End Sub)

        ' The second of five linhasFF blocks, one row per code.
        linhasFF.ForEach(Sub(x)
                             toReturn.Add(New DtoFundoDisponivel() With {
                          .Meses = HashMeses,
                          .Ano = ano,
                          .FonteDeFinaciamento = FF(x.ToString()),
                          .Tipo = TipoDeFundo.CompromissosAssumidos,
                          .Total = Total,
                          .Descricao = TipoDeFundo.CompromissosAssumidos.GetDescription
                          })
                         End Sub)

        ' The third linhasFF block, in the same code order as SubTotal.
        linhasFF.ForEach(Sub(x)
                             toReturn.Add(New DtoFundoDisponivel() With {
                          .Meses = HashMeses,
                          .Ano = ano,
                          .FonteDeFinaciamento = FF(x.ToString()),
                          .Tipo = TipoDeFundo.CompromissosPorPagar,
                          .Total = Total,
                          .Descricao = TipoDeFundo.CompromissosPorPagar.GetDescription
                          })
                         End Sub)

        ' The fourth linhasFF block.
        linhasFF.ForEach(Sub(x)
                             toReturn.Add(New DtoFundoDisponivel() With {
                          .Meses = HashMeses,
                          .Ano = ano,
                          .FonteDeFinaciamento = FF(x.ToString()),
                          .Tipo = TipoDeFundo.Pagamentos,
                          .Total = Total,
                          .Descricao = TipoDeFundo.Pagamentos.GetDescription
                          })
                         End Sub)

        ' The last block; the row count is 2 + 5 × LinhasUsadas + 5 × linhasFF, for example 2 +
        ' 115 + 115 = 232 for 2021 and 2 + 65 + 70 = 137 for 2018.
        linhasFF.ForEach(Sub(x)
                             toReturn.Add(New DtoFundoDisponivel() With {
                          .Meses = HashMeses,
                          .Ano = ano,
                          .FonteDeFinaciamento = FF(x.ToString()),
                          .Tipo = TipoDeFundo.FundoDisponivel,
                          .Total = Total,
                          .Descricao = TipoDeFundo.FundoDisponivel.GetDescription
                          })
                         End Sub)

        'Exemplo
        Return toReturn
    End Function

    ''' <summary>
    ''' Turns a source code into its label; a code that is empty or only whitespace gives an empty
    ''' string instead of a bare prefix.
    ''' </summary>
    Public Shared Function FF(ByVal numeroDaFonte As String) As String
        ' Calling Trim on Nothing raises a NullReferenceException, so callers must pass a string.
        If numeroDaFonte.Trim = String.Empty Then
            Return String.Empty
        End If
        ' Trimming only decides emptiness; the untrimmed argument is what goes into FormatWith.
        Return "FF {0}".FormatWith(numeroDaFonte)
    End Function

    ''' <summary>
    ''' Returns a new dictionary on every call, so each caller owns the one it gets.
    ''' </summary>
    Public Shared Function HashMeses() As Dictionary(Of Integer, Double)
        Dim Meses As List(Of Integer) = Enumerable.Range(1, 12).ToList()
        ' Keys are the month numbers 1 to 12 from Enumerable.Range(1, 12), and every value starts
        ' at 0.0.
        Return Meses.ToDictionary(Function(k) k, Function(v) 0.0)
    End Function

End Class
End Namespace
