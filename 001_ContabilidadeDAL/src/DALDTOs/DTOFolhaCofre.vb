' Models one line of a "folha de cofre" ledger and derives the balances to carry forward from a
' list of such lines. Each DTOFolhaCofre holds a row's movement type, day, document number,
' description, the Coluna_Caixa code and four amounts: school debit/credit and cash debit/credit.
' CalculaSaldoTransitar walks the list, summing all four amounts for opening-balance rows and only
' the one amount named by Coluna_Caixa for other rows. It returns the three results in a nested
' SaldoTransitar.
Imports ContabilidadeDAL.DAL

Namespace DALDTOs

    ''' <summary>
    ''' Holds plain data with no validation, so every string may be Nothing and every amount may be
    ''' negative.
    ''' </summary>
    Public Class DTOFolhaCofre

        Private _PK_FolhaCofre As Integer
        Public Property PK_FolhaCofre() As Integer
            Get
                Return _PK_FolhaCofre
            End Get

            Set(value As Integer)
                _PK_FolhaCofre = value
            End Set
        End Property

        Private _FK_TipoMovimento As Integer
        Public Property FK_TipoMovimento() As Integer
            Get
                Return _FK_TipoMovimento
            End Get

            Set(value As Integer)
                _FK_TipoMovimento = value
            End Set
        End Property

        Private _Codigo_TipoMovimento As String
        Public Property Codigo_TipoMovimento() As String
            Get
                Return _Codigo_TipoMovimento
            End Get

            Set(value As String)
                _Codigo_TipoMovimento = value
            End Set
        End Property

        ''' <summary>
        ''' Kept as text; nothing in this class parses or checks it as a date.
        ''' </summary>
        Private _Dia_FolhaCofre As String
        Public Property Dia_FolhaCofre() As String
            Get
                Return _Dia_FolhaCofre
            End Get

            Set(value As String)
                _Dia_FolhaCofre = value
            End Set
        End Property

        Private _Numero_Documento As Integer
        Public Property Numero_Documento() As Integer
            Get
                Return _Numero_Documento
            End Get

            Set(value As Integer)
                _Numero_Documento = value
            End Set
        End Property

        Private _Descricao_FolhaCofre As String
        Public Property Descricao_FolhaCofre() As String
            Get
                Return _Descricao_FolhaCofre
            End Get

            Set(value As String)
                _Descricao_FolhaCofre = value
            End Set
        End Property

        ''' <summary>
        ''' Selects which single amount CalculaSaldoTransitar counts for an ordinary row, so a wrong
        ''' code silently drops that row from the totals.
        ''' </summary>
        Private _Coluna_Caixa As String
        Public Property Coluna_Caixa() As String
            Get
                Return _Coluna_Caixa
            End Get

            Set(value As String)
                _Coluna_Caixa = value
            End Set
        End Property

        ''' <summary>
        ''' Each row carries all four amounts, but outside opening-balance rows only the one
        ''' matching Coluna_Caixa is summed.
        ''' </summary>
        Private _Escola_Debito As Double
        Public Property Escola_Debito() As Double
            Get
                Return _Escola_Debito
            End Get

            Set(value As Double)
                _Escola_Debito = value
            End Set
        End Property

        Private _Escola_Credito As Double
        Public Property Escola_Credito() As Double
            Get
                Return _Escola_Credito
            End Get

            Set(value As Double)
                _Escola_Credito = value
            End Set
        End Property

        Private _Caixa_Debito As Double
        Public Property Caixa_Debito() As Double
            Get
                Return _Caixa_Debito
            End Get

            Set(value As Double)
                _Caixa_Debito = value
            End Set
        End Property

        Private _Caixa_Credito As Double
        Public Property Caixa_Credito() As Double
            Get
                Return _Caixa_Credito
            End Get

            Set(value As Double)
                _Caixa_Credito = value
            End Set
        End Property

        Private _FK_FolhaCofreInicial As Integer
        Public Property FK_FolhaCofreInicial() As Integer
            Get
                Return _FK_FolhaCofreInicial
            End Get

            Set(value As Integer)
                _FK_FolhaCofreInicial = value
            End Set
        End Property

        Private _Data_Levantamento As String
        Public Property Data_Levantamento() As String
            Get
                Return _Data_Levantamento
            End Get

            Set(value As String)
                _Data_Levantamento = value
            End Set
        End Property

        ''' <summary>
        ''' When True, CalculaSaldoTransitar adds all four amounts of the row and ignores
        ''' Coluna_Caixa.
        ''' </summary>
        Private _Linha_SaldoAnterior As Boolean
        Public Property Linha_SaldoAnterior() As Boolean
            Get
                Return _Linha_SaldoAnterior
            End Get

            Set(value As Boolean)
                _Linha_SaldoAnterior = value
            End Set
        End Property

        Private _Coluna5_Rubrica As String
        Public Property Coluna5_Rubrica() As String
            Get
                Return _Coluna5_Rubrica
            End Get

            Set(value As String)
                _Coluna5_Rubrica = value
            End Set
        End Property

        Private _Coluna5_Abreviatura As String
        Public Property Coluna5_Abreviatura() As String
            Get
                Return _Coluna5_Abreviatura
            End Get

            Set(value As String)
                _Coluna5_Abreviatura = value
            End Set
        End Property

        ''' <summary>
        ''' These three are set only through the constructor here and play no part in the balance
        ''' calculation.
        ''' </summary>
        Public Property _MovimentoGalmelioASE As Boolean
        Public Property _NumeroMovimentoBancario As String
        Public Property GrupoKey As String

        ''' <summary>
        ''' Constructor com todos os parâmetros da folha de cofre
        ''' </summary>
        Public Sub New(ByVal PKFolhaCofre As Integer,
                       ByVal FKTipoMovimento As Integer,
                       ByVal CodigoTipoMovimento As String,
                       ByVal DiaFolhaCofre As String,
                       ByVal NumeroDocumento As Integer,
                       ByVal DescricaoFolhaCofre As String,
                       ByVal ColunaCaixa As String,
                       ByVal EscolaDebito As Double,
                       ByVal EscolaCredito As Double,
                       ByVal CaixaDebito As Double,
                       ByVal CaixaCredito As Double,
                       ByVal FKFolhaCofreInicial As Integer,
                       ByVal DataLevantamento As String,
                       ByVal LinhaSaldoAnterior As Boolean,
                       ByVal Coluna5Rubrica As String,
                       ByVal Coluna5Abreviatura As String,
                       ByVal MovimentoGalmelioASE As Boolean,
                       ByVal NumeroMovimentoBancario As String,
                       ByVal grupoKey As String)
            ' This is the only constructor, so Visual Basic provides no parameterless one and
            ' callers must supply all nineteen values.
            _PK_FolhaCofre = PKFolhaCofre
            _FK_TipoMovimento = FKTipoMovimento
            _Codigo_TipoMovimento = CodigoTipoMovimento
            _Dia_FolhaCofre = DiaFolhaCofre
            _Numero_Documento = NumeroDocumento
            _Descricao_FolhaCofre = DescricaoFolhaCofre
            _Coluna_Caixa = ColunaCaixa
            _Escola_Debito = EscolaDebito
            _Escola_Credito = EscolaCredito
            _Caixa_Debito = CaixaDebito
            _Caixa_Credito = CaixaCredito
            _FK_FolhaCofreInicial = FKFolhaCofreInicial
            _Data_Levantamento = DataLevantamento
            _Linha_SaldoAnterior = LinhaSaldoAnterior
            _Coluna5_Rubrica = Coluna5Rubrica
            _Coluna5_Abreviatura = Coluna5Abreviatura
            _MovimentoGalmelioASE = MovimentoGalmelioASE
            _NumeroMovimentoBancario = NumeroMovimentoBancario
            ' Me is required because the parameter grupoKey hides the property GrupoKey; Visual
            ' Basic names are case-insensitive, so without it the parameter would be assigned to
            ' itself.
            Me.GrupoKey = grupoKey
        End Sub

        ''' <summary>
        ''' Sums the list into running totals, then derives the school balance, the cash balance and
        ''' their difference. An empty list yields three zeros, and a Nothing list makes the For
        ''' Each throw.
        ''' </summary>
        Public Shared Function CalculaSaldoTransitar(ByVal fc As List(Of DTOFolhaCofre)) As SaldoTransitar

            Dim escolaDebito As Double = 0
            Dim escolaCredito As Double = 0
            Dim caixaDebito As Double = 0
            Dim caixaCredito As Double = 0

            For Each item In fc

                ' Opening-balance rows bring forward every column at once, so all four totals take
                ' their amounts.
                If item.Linha_SaldoAnterior Then

                    escolaDebito += item.Escola_Debito
                    escolaCredito += item.Escola_Credito
                    caixaDebito += item.Caixa_Debito
                    caixaCredito += item.Caixa_Credito

                Else
                    ' Only the listed codes contribute: D3 to D7 add school debit, C3 to C7 and a
                    ' bare C add school credit, D8 adds cash debit, and C8 adds cash credit. Any
                    ' other code, Nothing included, matches no case and adds nothing, even if the
                    ' row's amounts are non-zero.
                    Select Case item.Coluna_Caixa
                        Case "D3", "D4", "D5", "D6", "D7"
                            escolaDebito += item.Escola_Debito
                        Case "C3", "C4", "C5", "C6", "C7", "C"
                            escolaCredito += item.Escola_Credito
                        Case "D8"
                            caixaDebito += item.Caixa_Debito
                        Case "C8"
                            caixaCredito += item.Caixa_Credito
                    End Select
                End If
            Next

            ' The signs are opposite: school is debit minus credit, but cash is credit minus
            ' debit.
            Dim saldoEscola = escolaDebito - escolaCredito
            Dim saldoCaixa = caixaCredito - caixaDebito

            ' Example: an opening row (school 100/20, cash 10/50), a D3 row with school debit 30,
            ' and a C8 row with cash credit 15. This gives school 130 − 20 = 110, cash 65 − 10 =
            ' 55, total 110, bank 55, cash-in-hand 110 − 55 = 55.
            Dim totaSaldoCaixa = UtilService.Arredonda(saldoEscola, 2)
            Dim saldoBanco = UtilService.Arredonda(saldoCaixa, 2)
            ' This is the difference of the two balances before either goes through
            ' UtilService.Arredonda, so it is computed from the unprocessed values.
            Dim saldoNumerario = UtilService.Arredonda(saldoEscola - saldoCaixa, 2)

            Return New SaldoTransitar(totaSaldoCaixa, saldoBanco, saldoNumerario)

        End Function
        ''' <summary>
        ''' Immutable-by-convention result holder for CalculaSaldoTransitar: total (the school
        ''' balance), bank (the cash-column balance) and numerário (their difference), in that
        ''' constructor order.
        ''' </summary>
        Public Class SaldoTransitar
            Public Property SaldoFCTotal As Double
            Public Property SaldoFCBanco As Double
            Public Property SaldoFCNumerario As Double

            Public Sub New(saldoFCTotal As Double, saldoFCBanco As Double, saldoFCNumerario As Double)
                Me.SaldoFCTotal = saldoFCTotal
                Me.SaldoFCBanco = saldoFCBanco
                Me.SaldoFCNumerario = saldoFCNumerario
            End Sub
        End Class
    End Class

End Namespace
