' Builds cash-flow data for a school and economic year: the year 2017 comes from the cash-flow map
' service, and later years come from commitment ledger entries. The 2017 receipts and payments
' functions store the full map result in class fields and return flattened lines keyed by a
' three-character funding source and a 12-digit classification. AtualizaColunaFF_ClassifAno2017
' then merges those lines into the sub-lines of the matching top-level item.
' CarregaInfoContasCompromissos only applies to years after 2017 and joins local commitment
' entries with RDF ledger entries from the ASE database.
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.ModelViews
Imports ContabilidadeDAL.SubSonicHelper
Imports MilaLia.Core

Namespace DAL
    Partial Public Class FluxosCaixa2018Service

#Region "FluxosCaixa Ano 2017"

        Private Function CarregaInfoContasCompromissos(IdEscola As Integer, AnoEconomico As Integer, Mes As Integer, TemASE As Boolean, DcContaDados As Dictionary(Of String, List(Of DTOContas)), LstValoresLanc As List(Of ValoresConta), DataInicio As Date, DataFim As Date) As List(Of ValoresConta)

            Dim lst As New List(Of ValoresConta)
            ' Years up to and including 2017 return an empty list, so commitment data only exists
            ' for later years.
            If AnoEconomico <= 2017 Then Return lst

            Dim CtService As New ContasService
            Dim LancRDF = CtService.GetLancamentoContaPOC(IdEscola, AnoEconomico, {OrigemLancamento.RDF.NomeReduzido}.ToList)
            LancRDF = ContasService.GetLancamentosSemAnulacoes(LancRDF)
            ' Keeps only RDF entries dated within the period, bounds inclusive, after cancelled
            ' entries have been removed.
            LancRDF = LancRDF.FindAll(Function(x) x._Data >= DataInicio AndAlso x._Data <= DataFim)

            'compromissos
            Dim LstASECompr = LstValoresLanc.FindAll(Function(x) x.FkFolhaCofreASE > 0).Select(Function(x) x.FkFolhaCofreASE).ToList 'somente ASE
            ' Commitments are entries whose account code starts with 24, 27, 43 or 44.
            Dim LstCompr = LstValoresLanc.FindAll(Function(x) Left(x.DadosConta._CodigoConta, 2).IsIn({"24", "27", "43", "44"})) 'Fornecedores, Outros, Contratos, ASE Ministerio

            ' Only entries that carry both a charge key and a commitment key drive the loop below.
            Dim LstComprSemPag = LstCompr.FindAll(Function(x) x.FkEncargo > 0 And x.FkFolhaCofre > 0)
            For Each lanc In LstComprSemPag
                Dim _encID = lanc.FkEncargo
                Dim _ID As Integer = lanc.FkFolhaCofre 'id do compromisso
                ' Every commitment entry up to DataFim with the same charge key yields one row.
                ' The row carries the outer entry's debit and credit but the inner entry's account
                ' data, so N matching entries produce N rows per outer entry.
                Dim LstMovDC = LstCompr.FindAll(Function(x) x.Data <= DataFim AndAlso x.FkEncargo = _encID)
                For Each mov In LstMovDC
                    'adicionar
                    lst.Add(New ValoresConta(lanc.ValorDebito, lanc.ValorCredito, _ID, 0, _encID, mov.DadosConta, AnoEconomico, 0))
                Next
            Next


            'ase
            If TemASE Then
                If LstASECompr.Count > 0 Then
                    ' Selects charge keys and commitment-movement keys from the ASE charge table.
                    ' The IN clause restricts them to the ASE commitment ids collected above, and
                    ' the query runs on the ASE connection.
                    Dim sqlpay = InovarDal.DALSASE.DB.Select(InovarDal.DALSASE.Encargo.Columns.Fk_FolhaCofreMovimento, InovarDal.DALSASE.Encargo.Columns.Pk_Encargo).From(InovarDal.DALSASE.Encargo.Schema).BuildSqlStatement
                    sqlpay &= "WHERE " & InovarDal.DALSASE.Encargo.Columns.Fk_FolhaCofreMovimento & " IN " & UtilService.BuildIN(LstASECompr) & " "
                    Dim dt = SQL.Q(ConnString.SubsonicProviderHelpers.InovarAse, sqlpay)
                    For Each dr As DataRow In dt.Rows()
                        ' A missing column value falls back to 0 through Try.
                        Dim _encID As Integer = dr.Try(InovarDal.DALSASE.Encargo.Columns.Fk_FolhaCofreMovimento, 0)
                        Dim _ID As Integer = dr.Try(InovarDal.DALSASE.Encargo.Columns.Pk_Encargo, 0)
                        ' Links each ASE charge to the RDF entries that reference its primary key.
                        Dim LstMovDC = LancRDF.FindAll(Function(x) x._FKLancASEID = _ID)
                        For Each mov In LstMovDC
                            'adicionar
                            Dim dc As DTOContas
                            Dim parts = mov._ContaPOC.Split("#"c)
                            ' Uses only the account part before '#' with dots removed, e.g.
                            ' "62.1.2#x" gives "6212", so it matches the dictionary keys.
                            Dim cta = parts(0).Replace(".", "")
                            If DcContaDados.ContainsKey(cta) Then
                                dc = DcContaDados(cta)(0).DeepClone
                                ' The funding source is cut to three characters, e.g. "1234"
                                ' becomes "123", to match the three-character keys used elsewhere.
                                If dc._FonteFinanc.Length > 3 Then dc._FonteFinanc = Left(dc._FonteFinanc, 3)
                            Else
                                ' An unknown account still produces a row, with only its code
                                ' filled in.
                                dc = New DTOContas(0, cta, "", True, False, "", "", "", "", 0, "", "", "", False, "", False)
                            End If
                            ' The ASE charge keys go in the fourth and last arguments, not the
                            ' positions used in the commitment loop above.
                            lst.Add(New ValoresConta(mov._ValorDebito, mov._ValorCredito, 0, _encID, 0, dc, AnoEconomico, _ID))
                        Next
                    Next
                End If
            End If

            Return lst

        End Function

        Private Function GetValoresRecebimentosAno2017(AnoEconomico As Integer, IdEscola As Integer, Mes As Integer, UsaASE As Boolean) As List(Of Dados.DadosLinha)

            Dim Lst As New List(Of Dados.DadosLinha)
            ' Only the year 2017 is served here; other years give an empty list.
            If AnoEconomico <> 2017 Then Return Lst 'nao é 2017 return sem nada

            'ano 2017
            Dim MapasService As New MapasFluxoService
            Dim ancos As New AnoEconomicoConfService
            Dim anoconfig = ancos.GetPKAnoEconomico(IdEscola, AnoEconomico)
            ' The full map result is kept in a class field, so other members can read it after
            ' this call.
            _RecFluxosCaixa2017 = MapasService.GetListaFluxosCaixaRecebimentos(AnoEconomico, IdEscola, Mes, UsaASE, anoconfig)
            ' Lines without a funding source or classification are headers or totals and are
            ' skipped. This also guarantees that every returned line has a non-empty
            ' classification.
            Dim LinhasRec = _RecFluxosCaixa2017.Linhas.FindAll(Function(x) x.FF <> "" And x.ClEconomica <> "")

            For Each linha In LinhasRec
                ' Pads the classification to 12 characters, e.g. "0102" becomes "010200000000".
                Dim cc = linha.ClEconomica.PadRight(12, "0"c)
                Dim ff = Left(linha.FF, 3)
                Dim _desc = cc & "    " & linha.Descricao.Trim
                Dim ldr = New Dados.DadosLinha(_desc, TipoItem.SemTipo, New Formatacao(), "", ff, cc, 0, linha.Val1, , linha.Valor1)
                Lst.Add(ldr)
            Next

            Return Lst

        End Function
        Private Function GetValoresPagamentosAno2017(AnoEconomico As Integer, IdEscola As Integer, Mes As Integer, UsaASE As Boolean) As List(Of Dados.DadosLinha)

            Dim Lst As New List(Of Dados.DadosLinha)
            If AnoEconomico <> 2017 Then Return Lst 'nao é 2017 return sem nada

            'ano 2017
            Dim MapasService As New MapasFluxoService
            Dim ancos As New AnoEconomicoConfService
            Dim anoconfig = ancos.GetPKAnoEconomico(IdEscola, AnoEconomico)

            _PagFluxosCaixa2017 = MapasService.GetListaFluxosCaixaPagamentos(AnoEconomico, IdEscola, Mes, Nothing, UsaASE, anoconfig)
            Dim LinhasPag = _PagFluxosCaixa2017.Linhas.FindAll(Function(x) x.FF <> "" And x.ClEconomica <> "")

            For Each linha In LinhasPag
                Dim cc = linha.ClEconomica.PadRight(12, "0"c)
                Dim ff = Left(linha.FF, 3)
                Dim _desc = cc & "    " & linha.Descricao.Trim
                ' Payments are negated and their text is rebuilt with two decimals, e.g. Val1 =
                ' 150.5 gives -150.5 and "-150.50".
                Dim ldr = New Dados.DadosLinha(_desc, TipoItem.SemTipo, New Formatacao(), "", ff, cc, 0, -linha.Val1, , (-linha.Val1).ToString("0.00"))
                Lst.Add(ldr)
            Next

            Return Lst

        End Function

        Private Sub AtualizaColunaFF_ClassifAno2017(ByRef LstDados As List(Of Dados), LstDadosAno2017 As List(Of Dados.DadosLinha), Tipo As TipoItem, Recebimentos As Boolean)

            ' Only the first item of the given type is updated; if none exists, nothing changes.
            Dim itm = LstDados.Find(Function(x) x.Linha.Tipo = Tipo) 'recebimentos operacionais 
            If itm Is Nothing Then Exit Sub

            'fontes financiamento
            Dim LstFF = LstDadosAno2017.Select(Function(x) x.FF).Distinct.ToList
            For Each ff In LstFF
                'VAR: nome, ff, cc, val1

                Dim LstDadFF = LstDadosAno2017.FindAll(Function(x) x.FF = ff)

                'header ff ...
                Dim _ffdta = itm.SubLinhas.Find(Function(x) x.FF = ff)
                ' Stays -1 when the funding-source header is new, so the classification lines are
                ' appended after the header just added.
                Dim _iff As Integer = -1

                'criar lin FF no sublinhas
                If _ffdta Is Nothing Then
                    ' A new header has an empty classification, so the lookups below never match
                    ' it.
                    itm.SubLinhas.Add(New Dados.DadosLinha("FF - " & ff & "    " & _DcFFDescricao.Try(ff), TipoItem.SemTipo, Formatacao.GetDefault, , ff, "", 0, 0, , ""))
                Else
                    ' With an existing header, new lines are inserted directly below it. Each
                    ' insert at _iff + 1 pushes earlier inserts down, so they end up in reverse
                    ' order.
                    _iff = itm.SubLinhas.IndexOf(_ffdta)
                End If

                For Each ccitmf In LstDadFF
                    Dim CCitm As Dados.DadosLinha = Nothing
                    If Recebimentos Then
                        ' Matching is by funding source and classification. Only an existing row
                        ' under the same funding source with the same classification receives the amount.
                        CCitm = itm.SubLinhas.Find(Function(x) x.FF = ff AndAlso x.ClEconomica = ccitmf.ClEconomica)
                    Else
                        CCitm = itm.SubLinhas.Find(Function(x) x.FF = ff AndAlso x.ClEconomica = ccitmf.ClEconomica)
                    End If


                    ' Matching rows accumulate the value rounded to two decimals and refresh its
                    ' text, e.g. 100.10 + 20.25 gives 120.35 and "120.35".
                    If CCitm IsNot Nothing Then
                        CCitm.ValorN1 += ccitmf.ValorN1
                        CCitm.ValorN1 = UtilService.Arredonda(CCitm.ValorN1, 2)
                        CCitm.ValorN1str = CCitm.ValorN1.ToString("0.00")
                    Else
                        'ff adicionar esta linha
                        If _iff >= 0 Then
                            ' The 2017 line object itself becomes the sub-line; no new row is
                            ' created.
                            itm.SubLinhas.Insert(_iff + 1, ccitmf)
                        Else
                            itm.SubLinhas.Add(ccitmf)
                        End If
                    End If
                Next

            Next

        End Sub

#End Region

    End Class


End Namespace
