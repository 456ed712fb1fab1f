' Builds two XML files from subsidy and transfer records and returns the outcome of validating
' each against an XSD. Each method takes a caller-supplied list, or fetches one from a service
' when the list is Nothing. It then maps every record onto a serializable row, picking the row's
' enum code by matching the record's rubric against a dictionary built from the enum's member
' names. The document is written with XmlSerializer and the file is closed before
' GetErrosValidacao reads it. Both methods first store the file path and a line count on the
' instance, shared state kept for later use.
Imports ContabilidadeDAL.DALDTOs
Imports TribunalContasModels
Imports System.IO
Imports System.Xml.Serialization
Imports System.Xml.Schema

Namespace DAL

    Partial Public Class TribunalContasService2018

        ''' <summary>
        ''' Returns a fixed message without writing any file when there are no records, otherwise
        ''' returns whatever GetErrosValidacao reports for the written file.
        ''' </summary>
        Public Function CreateXML_TransferenciasSubsidiosConcedidos(IdEscola As Integer, AnoEconomico As Integer, Lista As List(Of DTOTransfSubsidiosConcedidos), CaminhoFicheiro As String, CaminhoXSD As String, UsaAse As Boolean,
                                                        DataInicio As Date, DataFim As Date) As String

            Me.CaminhoFicheiroXML = CaminhoFicheiro
            Me.NumeroLinhasParaErrosXML = 10

            ' A caller-supplied list is used exactly as given; only a Nothing list triggers the
            ' query with the school, year, UsaAse flag and date range.
            If Lista Is Nothing Then

                Dim encargos = New EncargosService
                Lista = encargos.GetTransferenciasSubsidiosConcedidos(IdEscola, AnoEconomico, UsaAse, DataInicio, DataFim)

            End If

            If Lista.Count = 0 Then
                Return "Não há registos."
            End If

            Dim doc = New TribunalContasModels.Ano2018.m1000491
            ' The lookup key is the member name with "Item" removed, cut to six characters, so a
            ' member named Item060203 gets the key "060203". When two members share a key, the
            ' first one enumerated is kept.
            Dim enumValues = [Enum].GetValues(GetType(TribunalContasModels.Ano2018.c2002716))
            Dim enumAll = New Dictionary(Of String, TribunalContasModels.Ano2018.c2002716)
            For Each enumval In enumValues
                Dim enumItem As TribunalContasModels.Ano2018.c2002716 = CType(enumval, TribunalContasModels.Ano2018.c2002716)
                Dim desc As String = Left(enumItem.ToString.Replace("Item", ""), 6)
                If Not enumAll.ContainsKey(desc) Then
                    enumAll.Add(desc, enumItem)
                End If
            Next

            Dim registos As New List(Of TribunalContasModels.Ano2018.m1000491Registo)
            For Each reg In Lista

                Dim item = New TribunalContasModels.Ano2018.m1000491Registo
                ' Any rubric with no matching key keeps this Item4 default instead of raising an
                ' error.
                item.c2002716 = TribunalContasModels.Ano2018.c2002716.Item4 ' atenção que é um ENUM
                Dim rubrica = Left(reg.Rubrica.Replace(".", ""), 6)
                If enumAll.ContainsKey(rubrica) Then
                    item.c2002716 = enumAll.Item(rubrica)
                End If
                item.c1003156 = reg.DisposicoesLegais
                item.c1003157 = reg.Finalidade
                ' Combines the tax number and the beneficiary into one field, for example "NIF -
                ' Entity".
                item.c1003158 = reg.NIF & " - " & reg.EntidadeBenef
                item.c1003159 = UtilService.Arredonda(reg.DespesasOrcamentadas, 2)
                item.c1003160 = UtilService.Arredonda(reg.DespesasAutorizadas, 2)
                item.c1003161 = UtilService.Arredonda(reg.DespesasPagas, 2)
                item.c1003162 = UtilService.Arredonda(reg.DespesasAutorizadasNaoPagas, 2)
                item.c1003163 = UtilService.Arredonda(reg.DevolucaoSubsidiosExercicio, 2)
                item.c1003164 = reg.Observacoes

                registos.Add(item)

            Next

            ' These two collections are never filled here, so the second and third sections
            ' serialize as empty arrays.
            Dim registos1 As New List(Of TribunalContasModels.Ano2018.m1000491Registo1)
            Dim registos2 As New List(Of TribunalContasModels.Ano2018.m1000491Registo2)

            doc.s271000828 = registos.ToArray
            doc.s271000829 = registos1.ToArray
            doc.s271000830 = registos2.ToArray

            Dim serializer As XmlSerializer = New XmlSerializer(GetType(TribunalContasModels.Ano2018.m1000491))
            ' StreamWriter overwrites any existing file at the path. The Using block flushes and
            ' closes it, so validation on the next step sees the complete document.
            Using s As StreamWriter = New System.IO.StreamWriter(CaminhoFicheiro)
                serializer.Serialize(s, doc)
            End Using

            Return GetErrosValidacao(CaminhoFicheiro, CaminhoXSD, Nothing)

        End Function

        Public Function CreateXML_TransferenciasSubsidiosRecebidos(IdEscola As Integer, AnoEconomico As Integer, Lista As List(Of DTOTransfSubsidiosRecebidos), CaminhoFicheiro As String, CaminhoXSD As String,
                                                        DataInicio As Date, DataFim As Date) As String

            Me.CaminhoFicheiroXML = CaminhoFicheiro
            Me.NumeroLinhasParaErrosXML = 10

            If Lista Is Nothing Then

                Dim service = New ReceitaNaoCobradaService
                ' Records with an empty rubric are dropped only on this fetched path. A list
                ' passed in by the caller is not filtered.
                Lista = service.GetTransferenciasSubsidiosRecebidos(IdEscola, AnoEconomico, DataInicio, DataFim).FindAll(Function(x) x.Rubrica <> "")

            End If

            If Lista.Count = 0 Then
                Return "Não há registos."
            End If

            Dim doc = New TribunalContasModels.Ano2018.m1000492
            Dim registos As New List(Of TribunalContasModels.Ano2018.m1000492Registo)
            Dim registos1 As New List(Of TribunalContasModels.Ano2018.m1000492Registo1)
            Dim registos2 As New List(Of TribunalContasModels.Ano2018.m1000492Registo2)

            ' Builds three lookup dictionaries in the same way as the concedidos method, one for
            ' the enum of each section.
            Dim enumValues = [Enum].GetValues(GetType(TribunalContasModels.Ano2018.c2002719))
            Dim enumAll = New Dictionary(Of String, TribunalContasModels.Ano2018.c2002719)
            For Each enumval In enumValues
                Dim enumItem As TribunalContasModels.Ano2018.c2002719 = CType(enumval, TribunalContasModels.Ano2018.c2002719)
                Dim desc As String = Left(enumItem.ToString.Replace("Item", ""), 6)
                If Not enumAll.ContainsKey(desc) Then
                    enumAll.Add(desc, enumItem)
                End If
            Next

            Dim enumValues1 = [Enum].GetValues(GetType(TribunalContasModels.Ano2018.c2002720))
            Dim enumAll1 = New Dictionary(Of String, TribunalContasModels.Ano2018.c2002720)
            For Each enumval In enumValues1
                Dim enumItem As TribunalContasModels.Ano2018.c2002720 = CType(enumval, TribunalContasModels.Ano2018.c2002720)
                Dim desc As String = Left(enumItem.ToString.Replace("Item", ""), 6)
                If Not enumAll1.ContainsKey(desc) Then
                    enumAll1.Add(desc, enumItem)
                End If
            Next

            Dim enumValues2 = [Enum].GetValues(GetType(TribunalContasModels.Ano2018.c1003169))
            Dim enumAll2 = New Dictionary(Of String, TribunalContasModels.Ano2018.c1003169)
            For Each enumval In enumValues2
                Dim enumItem As TribunalContasModels.Ano2018.c1003169 = CType(enumval, TribunalContasModels.Ano2018.c1003169)
                Dim desc As String = Left(enumItem.ToString.Replace("Item", ""), 6)
                If Not enumAll2.ContainsKey(desc) Then
                    enumAll2.Add(desc, enumItem)
                End If
            Next

            ' Records are split by rubric prefix. "06" goes to the first section, "10" or "11" to
            ' the second, and "08" to the third. A record with any other prefix is not written to
            ' any section.
            For Each reg In Lista.FindAll(Function(x) x.Rubrica.StartsWith("06"))

                Dim item = New TribunalContasModels.Ano2018.m1000492Registo
                item.c2002719 = TribunalContasModels.Ano2018.c2002719.Item4 ' atenção que é um ENUM
                Dim rubrica = Left(reg.Rubrica.Replace(".", ""), 6)
                ' The remap happens after truncation and before the lookup, so a record whose
                ' rubric is 060203 gets the enum keyed "060301".
                If rubrica = "060203" Then rubrica = "060301" ' Fui informado que os alunos não pagam
                If enumAll.ContainsKey(rubrica) Then
                    item.c2002719 = enumAll.Item(rubrica)
                End If
                item.c1003170 = reg.DisposicoesLegais
                item.c1003171 = reg.Finalidade
                item.c1003172 = reg.NIF & " - " & reg.EntidadeFinanciadora
                item.c1003173 = UtilService.Arredonda(reg.ReceitaPrevista, 2)
                item.c1003174 = UtilService.Arredonda(reg.ReceitaRecebida, 2)
                item.c1003175 = UtilService.Arredonda(reg.ReceitaPrevistaNaoRecebida, 2)
                item.c1003176 = UtilService.Arredonda(reg.DevolucaoSubsidiosExercicio, 2)
                item.c1003177 = reg.Observacoes

                registos.Add(item)

            Next

            ' Same field mapping as the "06" block, but the code comes from the second enum
            ' dictionary and there is no rubric remapping.
            For Each reg In Lista.FindAll(Function(x) UiExtensions.StartsWithAny(x.Rubrica, {"10", "11"}.ToList))

                Dim item = New TribunalContasModels.Ano2018.m1000492Registo1
                item.c2002720 = TribunalContasModels.Ano2018.c2002720.Item4 ' atenção que é um ENUM
                Dim rubrica = Left(reg.Rubrica.Replace(".", ""), 6)
                If enumAll1.ContainsKey(rubrica) Then
                    item.c2002720 = enumAll1.Item(rubrica)
                End If

                item.c1003170 = reg.DisposicoesLegais
                item.c1003171 = reg.Finalidade
                item.c1003172 = reg.NIF & " - " & reg.EntidadeFinanciadora
                item.c1003173 = UtilService.Arredonda(reg.ReceitaPrevista, 2)
                item.c1003174 = UtilService.Arredonda(reg.ReceitaRecebida, 2)
                item.c1003175 = UtilService.Arredonda(reg.ReceitaPrevistaNaoRecebida, 2)
                item.c1003176 = UtilService.Arredonda(reg.DevolucaoSubsidiosExercicio, 2)
                item.c1003177 = reg.Observacoes

                registos1.Add(item)

            Next

            ' Rows for the third section take their code from the third dictionary. The amount and
            ' text fields are filled exactly as in the other two sections.
            For Each reg In Lista.FindAll(Function(x) x.Rubrica.StartsWith("08"))

                Dim item = New TribunalContasModels.Ano2018.m1000492Registo2
                item.c1003169 = TribunalContasModels.Ano2018.c1003169.Item4 ' atenção que é um ENUM
                Dim rubrica = Left(reg.Rubrica.Replace(".", ""), 6)
                If enumAll2.ContainsKey(rubrica) Then
                    item.c1003169 = enumAll2.Item(rubrica)
                End If

                item.c1003170 = reg.DisposicoesLegais
                item.c1003171 = reg.Finalidade
                item.c1003172 = reg.NIF & " - " & reg.EntidadeFinanciadora
                item.c1003173 = UtilService.Arredonda(reg.ReceitaPrevista, 2)
                item.c1003174 = UtilService.Arredonda(reg.ReceitaRecebida, 2)
                item.c1003175 = UtilService.Arredonda(reg.ReceitaPrevistaNaoRecebida, 2)
                item.c1003176 = UtilService.Arredonda(reg.DevolucaoSubsidiosExercicio, 2)
                item.c1003177 = reg.Observacoes

                registos2.Add(item)

            Next

            ' Each section array is assigned even when it is empty, so every section element is
            ' produced by the serializer and checked against the XSD.
            doc.s271000831 = registos.ToArray
            doc.s271000832 = registos1.ToArray
            doc.s271001472 = registos2.ToArray

            Dim serializer As XmlSerializer = New XmlSerializer(GetType(TribunalContasModels.Ano2018.m1000492))
            Using s As StreamWriter = New System.IO.StreamWriter(CaminhoFicheiro)
                serializer.Serialize(s, doc)
            End Using

            ' The third argument is passed as Nothing, the same as in the concedidos method.
            Return GetErrosValidacao(CaminhoFicheiro, CaminhoXSD, Nothing)

        End Function

    End Class

End Namespace
