' Holds a public procurement contract, its product lines and, under each line, the rows that link
' the line to necessity records, compromissos, RDFs and payments. It derives the contract's budget
' execution figures from those rows. Contract totals add up the matching getters in
' LinhasContrato, which in turn add up the CabimentoCompromisso rows, and each total is rounded to
' two decimals with Arredonda. Execution percentages divide by ValorContrato at contract level and
' by ValorProduto at line level, and they return 0 when that base is 0. The
' ValorCabExecutadoPeloCompromisso flag is pushed from the contract down to every line and decides
' whether executed cabimento comes from the rows or is replaced by executed compromisso. The
' constructor applies the flag once, and the Altera/Repoe pair switches it later.
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core.Extensions
Imports InovarServices.DALDTOsSASE
Imports Xceed.Document.NET

Namespace DALDTOs

    ''' <summary>
    ''' Every total, text and date method below reads LstValores without a null check, so the list
    ''' must be set, though it may be empty. On an empty list, sums give 0, texts give an empty
    ''' string and date lookups give Date.MinValue.
    ''' </summary>
    Public Class DTOContratacaoPublica

        Public Property FkEntidade As Integer
        Public Property Entidade As String
        Public Property TipoContrato As String
        Public Property Fk_TipoProcedimento As Integer
        Public Property NumProcedimento As String
        Public Property NomeObjecto As String
        Public Property VistoTribunalContas As Integer
        Public Property DataTribunalContas As Date
        Public Property DataInicio As Date
        Public Property DataFim As Date
        ''' <summary>
        ''' ValorContrato is the base for the contract-level execution percentages. PrecoContratual
        ''' is only used by GetTotalPrecoContratual when adding several contracts.
        ''' </summary>
        Public Property ValorContrato As Double
        Public Property PrecoContratual As Double
        Public Property Observacoes As String
        Public Property Estado As String
        ''' <summary>
        ''' All executed and free amounts come from these lines and their LstCabComp rows. The
        ''' contract stores no executed amounts of its own.
        ''' </summary>
        Public Property LstValores As List(Of LinhasContrato)
        Public Property FK_TipoContrato As Integer
        Public Property FK_ObjectoContrato As Integer
        Public Property Fk_EstadoContrato As Integer

        Public Property Pk_Contrato As Integer

        Public Property MedidaSetor As String

        Public Property TipoProcedimento As String

        Public Property NIFEntidade As String

        ''' <summary>
        ''' Setting this property directly does not reach the lines. Each line keeps its own copy,
        ''' and that copy is what LinhasContrato.GetTotalCabimentoExecutado reads. Only the
        ''' constructor, AlteraCabExecutadoPorCompromissoExecutado and
        ''' RepoeCabExecutadoPorValorInicial keep the two in step.
        ''' </summary>
        Public Property ValorCabExecutadoPeloCompromisso As Boolean

        Public Property FkIva As Integer

        Public Property CodigoCPV As String

        '-----------------------Totais-----------------------
        ' Entende-se que o grau execução só existe quando não se quer ver os Tipos de Compromissos.

        Public ReadOnly Property TotalQuantidadeProduto As Double
            Get
                ' Quantities of different products are added as plain numbers and rounded to two
                ' decimals, like the money totals.
                Return Arredonda(LstValores.Sum(Function(x) x.QuantidadeProduto), 2)
            End Get
        End Property
        'Valor Produtos
        Public ReadOnly Property TotalValorProduto As Double
            Get
                Return Arredonda(LstValores.Sum(Function(x) x.ValorProduto), 2)
            End Get
        End Property
        'Cabimento Executado
        Public ReadOnly Property TotalCabimentoExecutado As Double
            Get
                ' Each line's value depends on that line's flag. With the flag set, a line reports
                ' its executed compromisso instead of adding up its cabimento rows, so this total
                ' then matches TotalCompromissoExecutado.
                Return Arredonda(LstValores.Sum(Function(x) x.GetTotalCabimentoExecutado()), 2)
            End Get
        End Property
        'Cabimento Livre
        Public ReadOnly Property TotalCabimentoLivre As Double
            Get
                ' Each line's ValorProduto minus its executed cabimento, summed over the lines. It
                ' is negative when execution exceeds the line values, and it is not measured
                ' against ValorContrato.
                Return Arredonda(LstValores.Sum(Function(x) x.GetTotalCabimentoLivre()), 2)
            End Get
        End Property
        'Grau de execuçaoo do Cabimento
        Public ReadOnly Property TotalGrauExecucaoCabimento As Double
            Get
                ' A ValorContrato of 0 returns 0 rather than dividing a Double by zero, which
                ' would give infinity or NaN. Example: 2500 executed on a 10000 contract gives 25.
                ' The result can exceed 100.
                If ValorContrato = 0 Then Return 0
                ' Divides the already rounded total, then rounds the percentage again.
                Return Arredonda(TotalCabimentoExecutado / ValorContrato * 100, 2)
            End Get
        End Property
        'Compromisso Executado
        Public ReadOnly Property TotalCompromissoExecutado As Double
            Get
                ' Adds every row's CompromissoExecutado, so a compromisso number that appears on
                ' several rows contributes each row's own amount.
                Return Arredonda(LstValores.Sum(Function(x) x.GetTotalCompromissoExecutado()), 2)
            End Get
        End Property
        'Compromisso Livre
        Public ReadOnly Property TotalCompromissoLivre As Double
            Get
                ' Each line computes ValorProduto minus its unrounded row sum and rounds that; the
                ' line results are then summed and rounded again here.
                Return Arredonda(LstValores.Sum(Function(x) x.GetTotalCompromissoLivre()), 2)
            End Get
        End Property
        'Grau de execuçaoo do Compromisso
        Public ReadOnly Property TotalGrauExecucaoCompromisso As Double
            Get
                ' Same zero guard and formula as the cabimento degree. Example: 7500 committed on
                ' 10000 gives 75.
                If ValorContrato = 0 Then Return 0
                Return Arredonda(TotalCompromissoExecutado / ValorContrato * 100, 2)
            End Get
        End Property
        'Obrigação Executado
        Public ReadOnly Property TotalObrigacaoExecutado As Double
            Get
                ' Adds each row's ObrigacaoExecutado across all lines.
                Return Arredonda(LstValores.Sum(Function(x) x.GetTotalObrigacaoExecutado()), 2)
            End Get
        End Property
        'Obrigação Livre
        Public ReadOnly Property TotalObrigacaoLivre As Double
            Get
                ' Free obligation per line is ValorProduto minus the obligation executed on that
                ' line; it can be negative.
                Return Arredonda(LstValores.Sum(Function(x) x.GetTotalObrigacaoLivre()), 2)
            End Get
        End Property
        'Grau de execuçaoo do Obrigacao
        Public ReadOnly Property TotalGrauExecucaoObrigacao As Double
            Get
                ' Same zero guard on ValorContrato as the other degrees.
                If ValorContrato = 0 Then Return 0
                Return Arredonda(TotalObrigacaoExecutado / ValorContrato * 100, 2)
            End Get
        End Property
        'Pagamento Executado
        Public ReadOnly Property TotalPagamentoExecutado As Double
            Get
                ' Adds each row's PagamentoExecutado whether or not the row has a payment date,
                ' unlike the period methods below.
                Return Arredonda(LstValores.Sum(Function(x) x.GetTotalPagamentoExecutado()), 2)
            End Get
        End Property
        'Pagamento Livre
        Public ReadOnly Property TotalPagamentoLivre As Double
            Get
                ' Free payment per line is ValorProduto minus the amount paid on that line.
                Return Arredonda(LstValores.Sum(Function(x) x.GetTotalPagamentoLivre()), 2)
            End Get
        End Property
        'Grau de execuçaoo do Pagamento
        Public ReadOnly Property TotalGrauExecucaoPagamento As Double
            Get
                ' Same zero guard; 10000 paid on a 10000 contract gives 100.
                If ValorContrato = 0 Then Return 0
                Return Arredonda(TotalPagamentoExecutado / ValorContrato * 100, 2)
            End Get
        End Property

        ''' <summary>
        ''' Copies the arguments, then rewrites every row's CabimentoExecutado according to the
        ''' flag. The rewrite needs LstValores and the flag to be assigned first, so those
        ''' assignments must stay above the If. The flags inside the lines passed in are overwritten
        ''' by the contract's flag.
        ''' </summary>
        Public Sub New(Pk_Contrato As Integer, FkEntidade As Integer, Entidade As String, TipoContrato As String, FK_TipoProcedimento As Integer, NumProcedimento As String, NomeObjecto As String, VistoTribunalContas As Integer, DataTribunalContas As Date, DataInicio As Date, DataFim As Date, ValorContrato As Double, PrecoContratual As Double, Observacoes As String, Estado As String, FK_TipoContrato As Integer, FK_ObjectoContrato As Integer, Fk_EstadoContrato As Integer, LstValores As List(Of LinhasContrato), MedidaSetor As String, TipoProcedimento As String, NIFEntidade As String, ValorCabExecutadoPeloCompromisso As Boolean, FkIva As Integer, CodigoCPV As String)
            Me.Pk_Contrato = Pk_Contrato
            Me.FK_TipoContrato = FK_TipoContrato
            Me.FK_ObjectoContrato = FK_ObjectoContrato
            Me.Fk_EstadoContrato = Fk_EstadoContrato
            Me.FkEntidade = FkEntidade
            Me.Entidade = Entidade
            Me.TipoContrato = TipoContrato
            Me.Fk_TipoProcedimento = FK_TipoProcedimento
            Me.NumProcedimento = NumProcedimento
            Me.NomeObjecto = NomeObjecto
            Me.VistoTribunalContas = VistoTribunalContas
            Me.DataTribunalContas = DataTribunalContas
            Me.DataInicio = DataInicio
            Me.DataFim = DataFim
            Me.ValorContrato = ValorContrato
            Me.PrecoContratual = PrecoContratual
            Me.Observacoes = Observacoes
            Me.Estado = Estado
            Me.LstValores = LstValores
            Me.MedidaSetor = MedidaSetor
            Me.TipoProcedimento = TipoProcedimento
            Me.NIFEntidade = NIFEntidade
            Me.ValorCabExecutadoPeloCompromisso = ValorCabExecutadoPeloCompromisso
            Me.FkIva = FkIva
            ' True sets each row's executed cabimento to its compromisso's executed total. False
            ' restores the value each row was built with. Either way, every line of a newly built
            ' contract follows the contract's flag.
            If Me.ValorCabExecutadoPeloCompromisso = True Then
                Me.AlteraCabExecutadoPorCompromissoExecutado()
            Else
                Me.RepoeCabExecutadoPorValorInicial()
            End If
            Me.CodigoCPV = CodigoCPV
        End Sub

        ''' <summary>
        ''' True as soon as one line has a product id above 0; false for an empty list.
        ''' </summary>
        Public Function TemLinhasComProdutos() As Boolean
            Return LstValores.Exists(Function(x) x.IdProduto > 0)
        End Function
        ''' <summary>
        ''' All returns True for an empty list, so a contract without lines counts as having only
        ''' product lines. One line with IdProduto 0 makes it False.
        ''' </summary>
        Public Function TemLinhasSoComProdutos() As Boolean
            Return LstValores.All(Function(x) x.IdProduto > 0)
        End Function

        ''' <summary>
        ''' Date.MinValue means "no payment", both in the rows and in each line's answer, so it is
        ''' filtered out before Min. When no line has a dated payment, Date.MinValue is returned.
        ''' Example: lines answering 03/05, MinValue and 12/02 give 12/02.
        ''' </summary>
        Public Function GetDataPrimeiroPagamento() As Date
            Dim tempDate = (From t In LstValores Select d = t.GetDataPrimeiroPagamento()).Where(Function(x) x <> Date.MinValue)
            If tempDate.Count > 0 Then
                Return tempDate.Min
            End If
            Return Date.MinValue
        End Function
        ''' <summary>
        ''' Only counts payment dates that pass IsBetween with these bounds. The parameters hide the
        ''' contract's own DataInicio and DataFim properties, which play no part here.
        ''' </summary>
        Public Function GetDataPrimeiroPagamento(DataInicio As Date, DataFim As Date) As Date
            Dim tempDate = (From t In LstValores Select t.GetDataPrimeiroPagamento(DataInicio, DataFim)).Where(Function(x) x <> Date.MinValue)
            If tempDate.Count > 0 Then
                Return tempDate.Min
            End If
            Return Date.MinValue
        End Function
        ''' <summary>
        ''' The latest dated payment across all lines, or Date.MinValue when no line has one.
        ''' </summary>
        Public Function GetDataUltimoPagamento() As Date
            Dim tempDate = (From t In LstValores Select d = t.GetDataUltimoPagamento()).Where(Function(x) x <> Date.MinValue)
            If tempDate.Count > 0 Then
                Return tempDate.Max
            End If
            Return Date.MinValue
        End Function
        ''' <summary>
        ''' Rows without a payment date are left out of both this method and
        ''' GetTotalPagamentoForaDoPeriodo. In-period plus out-of-period can therefore be less than
        ''' TotalPagamentoExecutado when some paid amount has no date.
        ''' </summary>
        Public Function GetTotalPagamentoPeriodo(DataInicio As Date, DataFim As Date) As Double
            Return Arredonda(LstValores.Sum(Function(x) x.GetTotalPagamentoPeriodo(DataInicio, DataFim)), 2)
        End Function
        Public Function GetTotalPagamentoForaDoPeriodo(DataInicio As Date, DataFim As Date) As Double
            Return Arredonda(LstValores.Sum(Function(x) x.GetTotalPagamentoForaDoPeriodo(DataInicio, DataFim)), 2)
        End Function

        ''' <summary>
        ''' Distinct compares each line's whole joined text, not single numbers. Lines giving "1, 2"
        ''' and "2" produce "1, 2, 2", while two lines both giving "1, 2" produce "1, 2". A line
        ''' without RNs gives an empty text, which is kept as one entry.
        ''' </summary>
        Public Function GetCabimentosTexto() As String
            Dim separador = ", "
            Return String.Join(separador, LstValores.Select(Function(x) x.GetCabimentosTexto()).Distinct())
        End Function


        ''' <summary>
        ''' Same whole-text comparison as GetCabimentosTexto, applied to each line's RDF numbers.
        ''' </summary>
        Public Function GetRDFsTexto() As String
            Dim separador = ", "
            Return String.Join(separador, LstValores.Select(Function(x) x.GetRDFsTexto()).Distinct())
        End Function

        ''' <summary>
        ''' Unlike the text methods, this flattens the numbers before Distinct, so each compromisso
        ''' number appears once across all lines.
        ''' </summary>
        Public Function GetNumerosComp() As List(Of Integer)
            Return LstValores.SelectMany(Function(x) x.GetNumerosComp()).Distinct().ToList()
        End Function
        ''' <summary>
        ''' Keeps rows whose own RegistoASE is False; the line's RegistoASE is not consulted.
        ''' </summary>
        Public Function GetNumerosComp_Escola() As List(Of Integer)
            Return LstValores.SelectMany(Function(x) x.GetNumerosComp_Escola).Distinct().ToList()
        End Function

        ''' <summary>
        ''' Keeps rows whose own RegistoASE is True, deduplicated across lines.
        ''' </summary>
        Public Function GetNumerosComp_ASE() As List(Of Integer)
            Return LstValores.SelectMany(Function(x) x.GetNumerosComp_ASE).Distinct().ToList()
        End Function


        ''' <summary>
        ''' Whole-text comparison again: lines giving "4, 5" and "5" produce "4, 5, 5".
        ''' </summary>
        Public Function GetNumCompsTexto() As String
            Dim separador = ", "
            Return String.Join(separador, LstValores.Select(Function(x) x.GetNumCompsTexto()).Distinct())
        End Function


        ''' <summary>
        ''' Reads NomeProduto straight from each line, so lines sharing a product name show it once.
        ''' </summary>
        Public Function GetNomesProdutosTexto() As String
            Dim separador = ", "
            Return String.Join(separador, LstValores.Select(Function(x) x.NomeProduto).Distinct())
        End Function

        ''' <summary>
        ''' Each line has already formatted and deduplicated its own dates; repeats are only removed
        ''' here when two lines give exactly the same text.
        ''' </summary>
        Public Function GetDatasRelNecTexto() As String
            Dim separador = ", "
            Return String.Join(separador, LstValores.Select(Function(x) x.GetDatasRelNecTexto()).Distinct())
        End Function
        Public Function GetDatasCompTexto() As String
            Dim separador = ", "
            Return String.Join(separador, LstValores.Select(Function(x) x.GetDatasCompTexto()).Distinct())
        End Function
        Public Function GetDatasRDFTexto() As String
            Dim separador = ", "
            Return String.Join(separador, LstValores.Select(Function(x) x.GetDatasRDFTexto()).Distinct())
        End Function
        Public Function GetDatasPagamentoTexto() As String
            Dim separador = ", "
            Return String.Join(separador, LstValores.Select(Function(x) x.GetDatasPagamentoTexto()).Distinct())
        End Function

        ''' <summary>
        ''' Filters on each row's RegistoASE and a FkFolhaCofre above 0, then removes repeats across
        ''' lines.
        ''' </summary>
        Public Function GetLstFkFolhaCofre(RegistoASE As Boolean) As List(Of Integer)
            Return LstValores.SelectMany(Function(x) x.GetLstFkFolhaCofre(RegistoASE)).Distinct().ToList()
        End Function

        ''' <summary>
        ''' FindAll returns a new list that holds the same DTO instances, so changes made through it
        ''' are visible in the source list.
        ''' </summary>
        Public Shared Function GetContratosTipoContrato(Lista As List(Of DTOContratacaoPublica), FkTipoContrato As Integer) As List(Of DTOContratacaoPublica)
            Return Lista.FindAll(Function(x) x.FK_TipoContrato = FkTipoContrato)
        End Function
        ''' <summary>
        ''' Adds PrecoContratual, not ValorContrato, and rounds once after summing.
        ''' </summary>
        Public Shared Function GetTotalPrecoContratual(Lista As List(Of DTOContratacaoPublica)) As Double
            Return Arredonda(Lista.Sum(Function(x) x.PrecoContratual), 2)
        End Function

        ''' <summary>
        ''' On each line, every row's executed cabimento becomes the total executed compromisso of
        ''' all rows on that line with the same NumCompromisso. The totals are cached in a
        ''' dictionary that is rebuilt for each line, so the same number on another line is totalled
        ''' separately. Example: rows (comp 7, 100), (comp 7, 50) and (comp 9, 30) get 150, 150 and
        ''' 30. Rows with NumCompromisso 0 share key 0 and receive the sum of their own amounts.
        ''' </summary>
        Public Sub AlteraCabExecutadoPorCompromissoExecutado()
            Me.ValorCabExecutadoPeloCompromisso = True
            For Each Linha In Me.LstValores
                ' The line's flag must match, because the line's GetTotalCabimentoExecutado reads
                ' it to choose between the compromisso total and the row sum.
                Linha.ValorCabExecutadoPeloCompromisso = Me.ValorCabExecutadoPeloCompromisso
                Dim DiccTotaisCompromisso As New Dictionary(Of Integer, Double)
                For Each Rn In Linha.LstCabComp
                    ' No caso do coeficiente GIM, poderá haver repetição de Compromisso a dividir o cabimento, assim neste total o compromisso só é somado uma vez.
                    If DiccTotaisCompromisso.ContainsKey(Rn.NumCompromisso) = False Then
                        ' adiciona a Lista, senão pode haver repetições no caso athrás do coeficiente
                        DiccTotaisCompromisso.Add(Rn.NumCompromisso, Linha.GetTotalCompromissoExecutado(Rn.NumCompromisso))
                        Rn.CabimentoExecutado = DiccTotaisCompromisso(Rn.NumCompromisso)
                    Else
                        Rn.CabimentoExecutado = DiccTotaisCompromisso(Rn.NumCompromisso)
                    End If
                Next
            Next
        End Sub
        ''' <summary>
        ''' Each row gets back the CabimentoExecutadoPorDefeito snapshot taken when the row was
        ''' constructed, so calling Altera and then Repoe returns the rows to their starting values.
        ''' </summary>
        Public Sub RepoeCabExecutadoPorValorInicial()
            Me.ValorCabExecutadoPeloCompromisso = False
            For Each Linha In Me.LstValores
                Linha.ValorCabExecutadoPeloCompromisso = Me.ValorCabExecutadoPeloCompromisso
                Linha.RepoeCabExecutadoPorValorInicial()
            Next
        End Sub

#Region "LinhasContrato"
        ''' <summary>
        ''' A line whose IdProduto is above 0 is what TemLinhasComProdutos and
        ''' TemLinhasSoComProdutos count as a product line. Its rows in LstCabComp hold every
        ''' executed amount used below.
        ''' </summary>
        Public Class LinhasContrato
            Public Property IdProduto As Integer
            Public Property NomeProduto As String
            Public Property QuantidadeProduto As Double
            Public Property ValorProduto As Double
            Public Property FK_Contrato As Integer
            Public Property Pk_ContratoValor As Integer
            Public Property RegistoASE As Boolean
            Public Property LstCabComp As List(Of CabimentoCompromisso)
            Public Property Fk_PagamentoDescricao As Integer
            Public Property Pagamentodescricao As String
            ''' <summary>
            ''' The line's own copy of the contract flag; GetTotalCabimentoExecutado reads this one.
            ''' </summary>
            Public Property ValorCabExecutadoPeloCompromisso As Boolean


#Region "Propriedades"
            ''' <summary>
            ''' Line-level degrees use ValorProduto as the base, with the same zero guard. Example:
            ''' 300 executed on a 1200 line gives 25.
            ''' </summary>
            Public ReadOnly Property TotalGrauExecucaoCabimento As Double
                Get
                    If ValorProduto = 0 Then Return 0
                    Return Arredonda(Me.GetTotalCabimentoExecutado / ValorProduto * 100, 2)
                End Get
            End Property
            Public ReadOnly Property TotalGrauExecucaoCompromisso As Double
                Get
                    If ValorProduto = 0 Then Return 0
                    Return Arredonda(Me.GetTotalCompromissoExecutado / ValorProduto * 100, 2)
                End Get
            End Property
            Public ReadOnly Property TotalGrauExecucaoObrigacao As Double
                Get
                    If ValorProduto = 0 Then Return 0
                    Return Arredonda(Me.GetTotalObrigacaoExecutado / ValorProduto * 100, 2)
                End Get
            End Property
            Public ReadOnly Property TotalGrauExecucaoPagamento As Double
                Get
                    If ValorProduto = 0 Then Return 0
                    Return Arredonda(Me.GetTotalPagamentoExecutado / ValorProduto * 100, 2)
                End Get
            End Property

#End Region

            ''' <summary>
            ''' Stores LstCabComp as given. Every getter below reads it without a null check.
            ''' </summary>
            Public Sub New(Pk_ContratoValor As Integer, NomeProduto As String, QuantidadeProduto As Double, ValorProduto As Double, Pagamentodescricao As String, IdProduto As Integer, FkContrato As Integer, FkPagamentoDescricao As Integer, RegistoASE As Boolean, LstCabComp As List(Of CabimentoCompromisso), ValorCabExecutadoPeloCompromisso As Boolean)
                Me.Pk_ContratoValor = Pk_ContratoValor
                Me.IdProduto = IdProduto
                Me.NomeProduto = NomeProduto
                Me.QuantidadeProduto = QuantidadeProduto
                Me.ValorProduto = ValorProduto
                Me.FK_Contrato = FkContrato
                Me.RegistoASE = RegistoASE
                Me.Fk_PagamentoDescricao = FkPagamentoDescricao
                Me.Pagamentodescricao = Pagamentodescricao
                Me.LstCabComp = LstCabComp
                Me.ValorCabExecutadoPeloCompromisso = ValorCabExecutadoPeloCompromisso
            End Sub

#Region "TotaisTeoricos"
            Public Enum TipoLinha
                Todas
                ApenasContabilidade
                ApenasASE
                SemProduto
            End Enum

            Public Function GetTotalCabimentoExecutado() As Double
                ' A line without rows returns 0 straight away, whatever the flag says.
                If Me.LstCabComp.Count = 0 Then
                    Return 0
                End If
                Dim Total As Double = 0
                Dim ListaRNs As New HashSet(Of Integer)

                Total = 0
                ' With the flag set, the rows' cabimento values are ignored and the line's total
                ' executed compromisso is returned instead.
                If Me.ValorCabExecutadoPeloCompromisso = True Then
                    Total = Me.GetTotalCompromissoExecutado
                Else
                    ' Each PkRelacaoNecValor is counted once, using the first row seen. Example:
                    ' rows (12, 200), (12, 200) and (13, 80) give 280.
                    For Each Rn In Me.LstCabComp
                        If ListaRNs.Contains(Rn.PkRelacaoNecValor) = False Then
                            Total += Rn.CabimentoExecutado
                            ListaRNs.Add(Rn.PkRelacaoNecValor)
                        End If
                    Next
                End If
                Return Arredonda(Total, 2)
            End Function
            ''' <summary>
            ''' Can be negative when executed cabimento exceeds ValorProduto. It follows the flag
            ''' through GetTotalCabimentoExecutado.
            ''' </summary>
            Public Function GetTotalCabimentoLivre() As Double
                Return Arredonda(ValorProduto - Me.GetTotalCabimentoExecutado, 2)
            End Function
            Public Function GetTotalCompromissoExecutado() As Double
                Return Arredonda(Me.LstCabComp.Sum(Function(x) x.CompromissoExecutado), 2)
            End Function
            ''' <summary>
            ''' Used by the contract-level Altera method. NumComp 0 adds up the rows that have no
            ''' compromisso.
            ''' </summary>
            Public Function GetTotalCompromissoExecutado(NumComp As Integer) As Double
                Return Arredonda(Me.LstCabComp.Where(Function(y) y.NumCompromisso = NumComp).Sum(Function(x) x.CompromissoExecutado), 2)
            End Function
            ''' <summary>
            ''' Subtracts the raw row sum and rounds once, instead of subtracting the already
            ''' rounded GetTotalCompromissoExecutado.
            ''' </summary>
            Public Function GetTotalCompromissoLivre() As Double
                Return Arredonda(ValorProduto - Me.LstCabComp.Sum(Function(x) x.CompromissoExecutado), 2)
            End Function
            Public Function GetTotalObrigacaoExecutado() As Double
                Return Arredonda(Me.LstCabComp.Sum(Function(x) x.ObrigacaoExecutado), 2)
            End Function
            ''' <summary>
            ''' Same single-rounding pattern as the free compromisso, applied to obligations.
            ''' </summary>
            Public Function GetTotalObrigacaoLivre() As Double
                Return Arredonda(ValorProduto - Me.LstCabComp.Sum(Function(x) x.ObrigacaoExecutado), 2)
            End Function
            Public Function GetTotalPagamentoExecutado() As Double
                Return Arredonda(Me.LstCabComp.Sum(Function(x) x.PagamentoExecutado), 2)
            End Function
            ''' <summary>
            ''' Same single-rounding pattern, applied to payments.
            ''' </summary>
            Public Function GetTotalPagamentoLivre() As Double
                Return Arredonda(ValorProduto - Me.LstCabComp.Sum(Function(x) x.PagamentoExecutado), 2)
            End Function
#End Region

#Region "Textos"
            Public Function GetCabimentosTexto() As String
                Dim separador = ", "
                ' An RN of 0 marks a row without a necessity record, so it is skipped. Distinct
                ' removes RNs repeated across rows.
                Return String.Join(separador, Me.LstCabComp.Where(Function(x) x.RN > 0).Select(Function(x) x.RN).Distinct())
            End Function
            Public Function GetDatasRelNecTexto() As String
                ' Rows with Date.MinValue are skipped. Formatting happens before Distinct, so
                ' repeats of the same day collapse into one entry.
                Dim lista = Me.LstCabComp.FindAll(Function(x) x.DataRN <> Date.MinValue).Select(Function(x) x.DataRN.To_ddmmyyyy_ZeroPadded()).Distinct()
                Dim separador = ", "
                Return String.Join(separador, lista)
            End Function

            Public Function GetRDFsTexto() As String
                Dim separador = ", "
                ' RDF numbers of 0 are skipped and repeats are removed.
                Return String.Join(separador, Me.LstCabComp.Where(Function(x) x.NumRDF > 0).Select(Function(x) x.NumRDF).Distinct())
            End Function

            Public Function GetNumCompsTexto() As String
                Dim separador = ", "
                ' Compromisso numbers of 0 are skipped and repeats are removed.
                Return String.Join(separador, Me.LstCabComp.Where(Function(x) x.NumCompromisso > 0).Select(Function(x) x.NumCompromisso).Distinct())
            End Function

            Public Function GetNumerosComp() As List(Of Integer)
                ' Same filter as GetNumCompsTexto, but returns the numbers as a list instead of
                ' text.
                Return Me.LstCabComp.Where(Function(x) x.NumCompromisso > 0).Select(Function(x) x.NumCompromisso).Distinct().ToList()
            End Function
            Public Function GetNumerosComp_Escola() As List(Of Integer)
                ' Keeps rows not flagged as ASE.
                Return Me.LstCabComp.Where(Function(x) x.NumCompromisso > 0 AndAlso x.RegistoASE = False).Select(Function(x) x.NumCompromisso).Distinct().ToList()
            End Function

            Public Function GetNumerosComp_ASE() As List(Of Integer)
                Return Me.LstCabComp.Where(Function(x) x.NumCompromisso > 0 AndAlso x.RegistoASE = True).Select(Function(x) x.NumCompromisso).Distinct().ToList()
            End Function

            Public Function GetDatasCompTexto() As String
                ' Same skip-and-collapse rule as the necessity dates, applied to compromisso
                ' dates.
                Dim lista = Me.LstCabComp.FindAll(Function(x) x.DataComp <> Date.MinValue).Select(Function(x) x.DataComp.To_ddmmyyyy_ZeroPadded()).Distinct()
                Dim separador = ", "
                Return String.Join(separador, lista)
            End Function
            Public Function GetDatasRDFTexto() As String
                ' Same skip-and-collapse rule, applied to RDF dates.
                Dim lista = Me.LstCabComp.FindAll(Function(x) x.DataRDF <> Date.MinValue).Select(Function(x) x.DataRDF.To_ddmmyyyy_ZeroPadded()).Distinct()
                Dim separador = ", "
                Return String.Join(separador, lista)
            End Function
            Public Function GetDatasPagamentoTexto() As String
                ' Same skip-and-collapse rule, applied to payment dates.
                Dim lista = Me.LstCabComp.FindAll(Function(x) x.DataPagamento <> Date.MinValue).Select(Function(x) x.DataPagamento.To_ddmmyyyy_ZeroPadded()).Distinct()
                Dim separador = ", "
                Return String.Join(separador, lista)
            End Function

            Public Function GetLstFkFolhaCofre(RegistoASE As Boolean) As List(Of Integer)
                ' A FkFolhaCofre of 0 means no sheet is linked, so it is skipped. The caller
                ' chooses ASE or non-ASE rows through the parameter.
                Return Me.LstCabComp.FindAll(Function(x) x.RegistoASE = RegistoASE And x.FkFolhaCofre > 0).Select(Function(x) x.FkFolhaCofre).Distinct().ToList()
            End Function

            Public Function GetDataPrimeiroPagamento() As Date
                ' Earliest dated payment on this line, or Date.MinValue when none; the
                ' contract-level method relies on that sentinel.
                Dim tempDate = Me.LstCabComp.FindAll(Function(x) x.DataPagamento <> Date.MinValue).Select(Function(x) x.DataPagamento)
                If tempDate.Count > 0 Then
                    Return tempDate.Min
                End If
                Return Date.MinValue
            End Function
            Public Function GetDataPrimeiroPagamento(DataInicio As Date, DataFim As Date) As Date
                ' Requires a real date and IsBetween with the given bounds before taking the
                ' minimum.
                Dim tempDate = Me.LstCabComp.FindAll(Function(x) x.DataPagamento <> Date.MinValue AndAlso x.DataPagamento.IsBetween(DataInicio, DataFim)).Select(Function(x) x.DataPagamento)
                If tempDate.Count > 0 Then
                    Return tempDate.Min
                End If
                Return Date.MinValue
            End Function
            Public Function GetDataUltimoPagamento() As Date
                ' Latest dated payment on this line, or Date.MinValue when none.
                Dim tempDate = Me.LstCabComp.FindAll(Function(x) x.DataPagamento <> Date.MinValue).Select(Function(x) x.DataPagamento)
                If tempDate.Count > 0 Then
                    Return tempDate.Max
                End If
                Return Date.MinValue
            End Function


            Public Function GetTotalPagamentoPeriodo(DataInicio As Date, DataFim As Date) As Double
                ' Adds PagamentoExecutado of the dated rows that pass IsBetween.
                Dim total = Me.LstCabComp.FindAll(Function(x) x.DataPagamento <> Date.MinValue AndAlso x.DataPagamento.IsBetween(DataInicio, DataFim))
                Return Arredonda(total.Sum(Function(x) x.PagamentoExecutado), 2)
            End Function
            Public Function GetTotalPagamentoForaDoPeriodo(DataInicio As Date, DataFim As Date) As Double
                ' Adds dated rows outside the bounds. Undated rows fall in neither this set nor
                ' the in-period set.
                Dim total = Me.LstCabComp.FindAll(Function(x) x.DataPagamento <> Date.MinValue AndAlso x.DataPagamento.IsBetween(DataInicio, DataFim) = False)
                Return Arredonda(total.Sum(Function(x) x.PagamentoExecutado), 2)
            End Function

#End Region

            'Não se dá rateio no cabimento ou compromisso já que basta executar de momento como está. A descrição da linha no contrato é que pode ser alterada, sendo que neste caso deve ser dado rateio no compromisso necessáriamente (por iniciar).
            Public Sub AlteraCabExecutadoPorCompromissoExecutado()
                ' Row by row, each row's cabimento becomes that row's own CompromissoExecutado,
                ' not the per-number total that the contract-level method assigns. The line's flag
                ' is left unchanged.
                For Each Rn In LstCabComp
                    Rn.CabimentoExecutado = Rn.CompromissoExecutado
                Next

            End Sub
            ''' <summary>
            ''' Restores each row from its construction-time snapshot. The flag is left to the
            ''' caller, which the contract-level method sets.
            ''' </summary>
            Public Sub RepoeCabExecutadoPorValorInicial()
                For Each Rn In LstCabComp
                    Rn.CabimentoExecutado = Rn.CabimentoExecutadoPorDefeito
                Next

            End Sub

        End Class

        ''' <summary>
        ''' Pairs a necessity value with the contract line it belongs to and an ASE flag.
        ''' </summary>
        Public Class LinhasContratoValoresRN
            Public Property Fk_ContratoValor As Integer
            Public Property RegistoASE As Boolean
            Public Property RNValor As DTORelacaoNecessidadesValor

            Public Sub New(Fk_ContratoValor As Integer, RegistoASE As Boolean, RNValor As DTORelacaoNecessidadesValor)
                Me.Fk_ContratoValor = Fk_ContratoValor
                Me.RegistoASE = RegistoASE
                Me.RNValor = RNValor
            End Sub
            Public Shared Function ToDTORelacaoNecessidadesValor(Lista As List(Of LinhasContratoValoresRN)) As List(Of DTORelacaoNecessidadesValor)
                ' Unwraps the values, keeping their order.
                Return Lista.Select(Function(x) x.RNValor).ToList()
            End Function
            Public Shared Function ToDTORelacaoNecessidadesProdutoASE(IdRelacaoNecASE As Integer, Lista As List(Of LinhasContratoValoresRN)) As List(Of DTORelacaoNecessidadesProdutos)
                ' Converts each value through its ToDTOASE, using the same IdRelacaoNecASE for
                ' all.
                Return Lista.Select(Function(x) x.RNValor.ToDTOASE(IdRelacaoNecASE)).ToList()
            End Function
            ''' <summary>
            ''' Every wrapper receives the same line key and the flag passed in.
            ''' </summary>
            Public Shared Function CreateFromRNValores(FkContratoValor As Integer, RegistoDoASE As Boolean, LstRNValores As List(Of DTORelacaoNecessidadesValor)) As List(Of LinhasContratoValoresRN)
                Dim lista As New List(Of LinhasContratoValoresRN)
                For Each rn In LstRNValores
                    lista.Add(New LinhasContratoValoresRN(FkContratoValor, RegistoDoASE, rn))
                Next
                Return lista
            End Function
            ''' <summary>
            ''' Wrappers built here always get RegistoASE True, whatever the caller's context.
            ''' </summary>
            Public Shared Function CreateFromRNProdutosASE(DtoRel As InovarServices.DALDTOsSASE.DTORelacaoNecessidades, FkContratoValor As Integer, LstRNValores As List(Of DTORelacaoNecessidadesProdutos)) As List(Of LinhasContratoValoresRN)
                Dim lista As New List(Of LinhasContratoValoresRN)
                For Each rn In LstRNValores
                    ' Combines each product row's quantity, price, IVA, totals, stock, cabimento,
                    ' authorization and requisition/RDF data with the header's economic
                    ' classification, folio, FF and activity. The remaining arguments are empty
                    ' strings, False, Nothing and Date.MinValue.
                    Dim Valor As New DTORelacaoNecessidadesValor(rn.PK_RElacaoNecessidadeProduto, rn.FK_Produto, "", rn.Quantidade, rn.PrecoUnitario, rn.FK_Iva, rn.ValorIVA, rn.ValorTotal_ComIva, rn.Stock, DtoRel.Fk_ClEconomica, DtoRel.ClEconomica, DtoRel.FkFolio, "", "", DtoRel.FF, DtoRel.Atividade, rn.Cabimento, rn.Autorizacao, rn._NumeroRequisicao, rn._NumeroRDF, rn.FK_RDF, rn.FK_Requisicao, rn.SaldoFinal, "", "", False, Nothing, Date.MinValue, "")
                    lista.Add(New LinhasContratoValoresRN(FkContratoValor, True, Valor))
                Next
                Return lista
            End Function

        End Class

        ''' <summary>
        ''' Plain carrier of one necessity value's keys, executed cabimento, date and product.
        ''' </summary>
        Public Class DadosRNProdutos
            Public Property NumeroRelacao As Integer
            Public Property PkRelacaoNec As Integer
            Public Property CabimentoExec As Double
            Public Property PkRelNecValor As Integer
            Public Property RegistoASE As Boolean
            Public Property DataRN As Date
            Public Property FkProduto As Integer

            Public Sub New(PkRelNecValor As Integer, NumeroRelacao As Integer, PkRelacaoNec As Integer, RegistoASE As Boolean, CabimentoExec As Double, DataRN As Date, FkProduto As Integer)
                Me.PkRelNecValor = PkRelNecValor
                Me.NumeroRelacao = NumeroRelacao
                Me.PkRelacaoNec = PkRelacaoNec
                Me.RegistoASE = RegistoASE
                Me.CabimentoExec = CabimentoExec
                Me.DataRN = DataRN
                Me.FkProduto = FkProduto
            End Sub

        End Class
        ''' <summary>
        ''' Plain carrier pairing a code and description with its sector data.
        ''' </summary>
        Public Class MedidaSetores
            Public Property Codigo As String
            Public Property Descricao As String
            Public Property DadosSetor As DTOSectorComGrupo

            Public Sub New(Codigo As String, Descricao As String, DadosSetor As DTOSectorComGrupo)
                Me.Codigo = Codigo
                Me.Descricao = Descricao
                Me.DadosSetor = DadosSetor
            End Sub
        End Class


        ' Apenas listar Compromisso que não tenha associado Obrigação => Compromisso.NumRDF = 0. Associar RDF com compromisso no limite valor RDF igual à disponib. Com. e Linha Contrato
        Public Class CompromissoContrato
            Public Property NumCompromisso As Integer
            Public Property ValorTotalComIva As Double
            Public Property NumRDF As Integer
            Public Property FK_Contrato As Integer
            Public Property Pk_ContratoValor As Integer
            Public Property RegistoASE As Boolean
            Public Property PkRelacaoNecValor As Integer
            Public Property DataComp As Date
            Public Property DataRDF As Date
            Public Property FkEncargo As Integer

            ''' <summary>
            ''' Copies the arguments unchanged; no value is derived here.
            ''' </summary>
            Public Sub New(pk_ContratoValor As Integer, fkContrato As Integer, registoASE As Boolean, numCompromisso As Integer, numRDF As Integer, dataComp As Date, dataRDF As Date, valorTotalComIva As Double, pkRelacaoNecValor As Integer, fkEncargo As Integer)
                Me.Pk_ContratoValor = pk_ContratoValor
                Me.NumCompromisso = numCompromisso
                Me.ValorTotalComIva = valorTotalComIva
                Me.NumRDF = numRDF
                Me.FK_Contrato = fkContrato
                Me.RegistoASE = registoASE
                Me.PkRelacaoNecValor = pkRelacaoNecValor
                Me.FkEncargo = fkEncargo
                Me.DataRDF = dataRDF
                Me.DataComp = dataComp
            End Sub
        End Class

#End Region


        ''' <summary>
        ''' One row linking a contract line to a necessity value, a compromisso, an RDF and a
        ''' payment, with the amount executed at each stage. The filters in LinhasContrato treat a
        ''' number of 0 or a Date.MinValue date as "stage not reached".
        ''' </summary>
        Public Class CabimentoCompromisso
            Public Property IdProduto As Integer
            Public Property QuantidadeProduto As Double
            Public Property RN As Integer
            Public Property CabimentoExecutado As Double
            Public Property NumCompromisso As Integer
            Public Property CompromissoExecutado As Double
            Public Property NumRDF As Integer
            Public Property ObrigacaoExecutado As Double
            Public Property PagamentoExecutado As Double
            Public Property FK_Contrato As Integer
            Public Property Pk_ContratoValor As Integer
            Public Property RegistoASE As Boolean
            Public Property PkRelacaoNecValor As Integer
            Public Property PkRelacaoNec As Integer
            Public Property DataRN As Date
            Public Property DataComp As Date
            Public Property DataRDF As Date
            Public Property DataPagamento As Date
            Public Property FkFolhaCofre As Integer
            Public Property FF As String
            ''' <summary>
            ''' Holds the executed cabimento as it was when the row was constructed;
            ''' RepoeCabExecutadoPorValorInicial restores from it.
            ''' </summary>
            Public Property CabimentoExecutadoPorDefeito As Double
            Public Property Tag As Object
            Public Property FkEncargo As Integer
            Public Property TotalEncargo As Double

            Public Sub New(Pk_ContratoValor As Integer, QuantidadeProduto As Double, ValorProduto As Double, RN As Integer, CabimentoExecutado As Double, NumCompromisso As Integer, CompromissoExecutado As Double, NumRDF As Integer, ObrigacaoExecutado As Double, PagamentoExecutado As Double, IdProduto As Integer, FkContrato As Integer, RegistoASE As Boolean, PkRelacaoNecValor As Integer, PkRelacaoNec As Integer, DataRN As Date, DataComp As Date, DataRDF As Date, DataPagamento As Date, FkFolhaCofre As Integer, FF As String, fkEncargo As Integer, totalEncargo As Double)
                Me.Pk_ContratoValor = Pk_ContratoValor
                Me.IdProduto = IdProduto
                Me.QuantidadeProduto = QuantidadeProduto
                Me.RN = RN
                Me.CabimentoExecutado = CabimentoExecutado
                Me.NumCompromisso = NumCompromisso
                Me.CompromissoExecutado = CompromissoExecutado
                Me.NumRDF = NumRDF
                Me.ObrigacaoExecutado = ObrigacaoExecutado
                Me.PagamentoExecutado = PagamentoExecutado
                Me.FK_Contrato = FkContrato
                Me.RegistoASE = RegistoASE
                Me.PkRelacaoNecValor = PkRelacaoNecValor
                Me.PkRelacaoNec = PkRelacaoNec
                Me.DataPagamento = DataPagamento
                Me.DataRDF = DataRDF
                Me.DataComp = DataComp
                Me.DataRN = DataRN
                Me.FkFolhaCofre = FkFolhaCofre
                Me.FF = FF
                ' Taken after CabimentoExecutado is assigned, so it captures the incoming value
                ' before any later rewrite by the Altera methods.
                Me.CabimentoExecutadoPorDefeito = Me.CabimentoExecutado
                Me.FkEncargo = fkEncargo
                Me.TotalEncargo = totalEncargo
            End Sub

        End Class


    End Class

End Namespace
