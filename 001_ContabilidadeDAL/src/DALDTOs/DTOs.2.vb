' Plain data holders that carry records between the data layer and its callers. Each constructor
' copies its arguments straight into auto-implemented properties, with no checks and no defaults
' beyond its optional parameters. DTOGuiasDescriminadas rows point back to a DTOGuias row through
' FK_Guia, and DTOGuiasValoresReceitasAnos links to two other records by key only.
' DTOIntegracaoMEGA is the only class with logic: a derived school-year label and three small
' checks built on its encargo key, its obligation number and its linked request line.
Imports IgefeLIB
Imports IgefeLIB.Models.PedidosCompromissos
Imports MilaLia.Core.Extensions

Namespace DALDTOs
    Public Class DTOGuias
        Public Property PK_NGuia As Integer
        ''' <summary>
        ''' The date is held as text and is never parsed here, so its format is whatever the caller
        ''' supplies.
        ''' </summary>
        Public Property Data_Guia As String
        Public Property NGuia As Integer
        Public Property FK_FF As Integer
        Public Property FF As String
        Public Property Valor As Double
        Public Property Pagamento As String
        Public Property NReqFundos As Integer
        Public Property _GuiaExportadaNoMes As Integer
        Public Property _GuiaEstorno As Boolean
        Public Property _TipoDeGuiaRepSaldos As String
        Public Property _CRreembolsoRestituicao As Boolean
        Public Property _NumDUC As String
        Public Property _GuiaParaPessoal As Boolean
        Public Property _NumAutorizacaoGuia As String
        Public Property _NomeEntidade As String
        Public Property _NIFEntidade As String
        Public Property _MoradaEntidade As String
        Public Property _MotivoEntidade As String
        ''' <summary>
        ''' Plain names such as _PK_NGuia are the compiler-generated backing fields of the
        ''' auto-properties. For properties whose own names start with an underscore, such as
        ''' _GuiaEstorno, the assignment targets the property itself, because its backing field is
        ''' __GuiaEstorno. Both routes store the same value while the properties stay
        ''' auto-implemented.
        ''' </summary>
        Public Sub New(PKGuia As Integer, DataGuia As String, NGuia As Integer, FKFF As Integer, FF As String, Valor As Double, Pagamento As String, NReqFundos As Integer, GuiaExportadaNoMes As Integer, GuiaEstorno As Boolean, TipoDeGuiaRepSaldos As String, CRreembolsoRestituicao As Boolean, NumDUC As String, GuiaParaPessoal As Boolean, NumAutorizacaoGuia As String, NomeEntidade As String, NIFEntidade As String, MoradaEntidade As String, MotivoEntidade As String)

            _PK_NGuia = PKGuia
            _Data_Guia = DataGuia
            _NGuia = NGuia
            _FK_FF = FKFF
            _FF = FF
            _Valor = Valor
            _Pagamento = Pagamento
            _NReqFundos = NReqFundos
            _GuiaExportadaNoMes = GuiaExportadaNoMes
            _GuiaEstorno = GuiaEstorno
            _TipoDeGuiaRepSaldos = TipoDeGuiaRepSaldos
            _CRreembolsoRestituicao = CRreembolsoRestituicao
            _NumDUC = NumDUC
            _GuiaParaPessoal = GuiaParaPessoal
            _NumAutorizacaoGuia = NumAutorizacaoGuia
            _NomeEntidade = NomeEntidade
            _NIFEntidade = NIFEntidade
            _MoradaEntidade = MoradaEntidade
            _MotivoEntidade = MotivoEntidade

        End Sub
        ''' <summary>
        ''' Groups a fund code, a rubrica and a Tipo. Tipo can be named without qualification
        ''' because it is declared inside the same outer class.
        ''' </summary>
        Public Class RubRPExportacao

            Public Property FF As String
            Public Property Rubrica As String
            Public Property TipoGuia As Tipo

            Public Sub New(ff As String, rubrica As String, tipoGuia As Tipo)
                Me.FF = ff
                Me.Rubrica = rubrica
                Me.TipoGuia = tipoGuia
            End Sub

        End Class

        ''' <summary>
        ''' With no explicit values, RAP is 0, RNAP is 1 and RNAPNC is 2 by declaration order.
        ''' Inserting or reordering members shifts these numbers wherever the numeric value is
        ''' stored or compared.
        ''' </summary>
        Public Enum Tipo
            RAP
            RNAP
            RNAPNC
        End Enum
    End Class

    Public Class DTOGuiasDescriminadas
        Public Property PK_NGuiaDescriminiada As Integer
        Public Property FK_Guia As Integer
        Public Property FK_ReceitaEstado As Integer
        Public Property ClassEc As String
        Public Property Descricao As String
        Public Property Valor As Double
        Public Property Saldo_Anterior As Double
        Public Property Valor_Entradas As Double
        Public Property Valor_Saidas As Double
        Public Property Saldo As Double
        Public Property _ListaDocs As List(Of DTOGuiaCompRecDocs)
        Public Property Tag As Object
        ''' <summary>
        ''' Every amount defaults to 0 and ListaDocs defaults to Nothing. A row built without
        ''' documents therefore has a null list rather than an empty one, and readers must test it
        ''' before iterating.
        ''' </summary>
        Public Sub New(PKGuiaDescriminada As Integer, FKGuia As Integer, FKReceitaEstado As Integer, ClassEc As String, Descricao As String, Optional Valor As Double = 0, Optional SaldoAnterior As Double = 0, Optional ValorEntradas As Double = 0, Optional ValorSaidas As Double = 0, Optional Saldo As Double = 0, Optional ListaDocs As List(Of DTOGuiaCompRecDocs) = Nothing)

            _PK_NGuiaDescriminiada = PKGuiaDescriminada
            _FK_Guia = FKGuia
            _FK_ReceitaEstado = FKReceitaEstado
            _ClassEc = ClassEc
            _Descricao = Descricao
            _Valor = Valor
            _Saldo_Anterior = SaldoAnterior
            _Valor_Entradas = ValorEntradas
            _Valor_Saidas = ValorSaidas
            _Saldo = Saldo
            _ListaDocs = ListaDocs
        End Sub

        ''' <summary>
        ''' Pairs one detail row with four amounts. GuiaReceita defaults to 0 and Aplicavel defaults
        ''' to True, so callers that omit them get an applicable row with no guide amount.
        ''' </summary>
        Public Class Receitas
            Public Property InfoRubrica As DTOGuiasDescriminadas
            Public Property PosseTesouroSI As Double
            Public Property PosseTesouroSF As Double
            Public Property NotaReceita As Double
            Public Property GuiaReceita As Double
            Public Property Aplicavel As Boolean
            Public Sub New(infoRub As DTOGuiasDescriminadas, posseTesouroSI As Double, posseTesouroSF As Double,
                       notaReceita As Double, Optional guiaReceita As Double = 0, Optional aplicavel As Boolean = True)
                InfoRubrica = infoRub
                Me.PosseTesouroSI = posseTesouroSI
                Me.PosseTesouroSF = posseTesouroSF
                Me.NotaReceita = notaReceita
                Me.GuiaReceita = guiaReceita
                Me.Aplicavel = aplicavel
            End Sub

        End Class

    End Class

    ''' <summary>
    ''' Holds a previous-year and a current-year value for one revenue line. It is tied to its two
    ''' parent records only by integer keys, with no object references.
    ''' </summary>
    Public Class DTOGuiasValoresReceitasAnos
        Public Property Pk_ValoresReceitasAnos As Integer
        Public Property ValorAnoAnterior As Double
        Public Property ValorAno As Double
        Public Property Fk_GuiaCompReceita As Integer
        Public Property Fk_GuiaNotaReceita As Integer

        Public Sub New(pk_ValoresReceitasAnos As Integer, valorAnoAnterior As Double, valorAno As Double, fk_GuiaCompReceita As Integer, fk_GuiaNotaReceita As Integer)
            Me.Pk_ValoresReceitasAnos = pk_ValoresReceitasAnos
            Me.ValorAnoAnterior = valorAnoAnterior
            Me.ValorAno = valorAno
            Me.Fk_GuiaCompReceita = fk_GuiaCompReceita
            Me.Fk_GuiaNotaReceita = fk_GuiaNotaReceita
        End Sub
    End Class


    Public Class DTOInfoEscola
        Public Property _NifEscola As String
        Public Property _NomeEscolaImp As String
        Public Sub New(NifEscola As String, NomeEscolaImp As String)
            _NifEscola = NifEscola
            _NomeEscolaImp = NomeEscolaImp
        End Sub
    End Class

    ''' <summary>
    ''' Flattens one request line (Pedido) together with the commitment, invoice, obligation and
    ''' payment details recorded against it, plus activity and creation flags.
    ''' </summary>
    Public Class DTOIntegracaoMEGA

        Public Property PkIntegracaoMega As Integer
        Public Property AnoLetivoIgefe As Integer
        Public Property AnoLetivo As Integer
        Public Property Pedido As LinhaPedidos
        Public Property FkEncargo As Integer
        Public Property Compromisso As Integer
        Public Property DataComp As Date
        Public Property NumFatura As String
        Public Property Obrigacao As Integer
        Public Property DataObrig As Date
        Public Property Pagamento As String
        Public Property NumCompJaCriadoNoIgefe As Boolean
        Public Property Ativo As Boolean
        Public Property CridadoEm As Date

        ''' <summary>
        ''' The year code is left-padded to four digits, and each two-digit half gets a "20" prefix.
        ''' For example, 2324 becomes "2023/2024", and 910 pads to "0910" and becomes "2009/2010".
        ''' For codes longer than four digits only the first four are read, so 20232024 yields
        ''' "2020/2023".
        ''' </summary>
        Public ReadOnly Property AnoLetivoTexto As String
            Get
                Dim str As String = AnoLetivoIgefe.ToString.PadLeft(4, "0"c)
                Return "20{0}/20{1}".FormatWith(str.Substring(0, 2), str.Substring(2, 2))
            End Get
        End Property

        Public Sub New(PkIntegracaoMega As Integer, Pedido As LinhaPedidos, AnoLetivoIgefe As Integer, AnoLetivo As Integer, FkEncargo As Integer,
                       Compromisso As Integer, DataComp As Date, NumFatura As String, Obrigacao As Integer, DataObrig As Date, Pagamento As String,
                       NumCompJaCriadoNoIgefe As Boolean, Ativo As Boolean, CridadoEm As Date)

            Me.PkIntegracaoMega = PkIntegracaoMega
            Me.AnoLetivoIgefe = AnoLetivoIgefe
            Me.AnoLetivo = AnoLetivo
            Me.Pedido = Pedido
            Me.FkEncargo = FkEncargo
            Me.Compromisso = Compromisso
            Me.DataComp = DataComp
            Me.NumFatura = NumFatura
            Me.Obrigacao = Obrigacao
            Me.DataObrig = DataObrig
            Me.Pagamento = Pagamento
            Me.NumCompJaCriadoNoIgefe = NumCompJaCriadoNoIgefe
            Me.Ativo = Ativo
            Me.CridadoEm = CridadoEm

        End Sub

        ''' <summary>
        ''' A positive FkEncargo counts as associated, while zero or a negative key means none. The
        ''' Compromisso property is not consulted.
        ''' </summary>
        Public Function TemCompromissoAssociado() As Boolean

            Return FkEncargo > 0

        End Function

        ''' <summary>
        ''' Requires both a positive FkEncargo and a positive Obrigacao. And, unlike AndAlso,
        ''' evaluates both comparisons every time, which has no side effect here because both are
        ''' plain integer tests.
        ''' </summary>
        Public Function TemRDFAssociado() As Boolean

            Return FkEncargo > 0 And Obrigacao > 0

        End Function

        ''' <summary>
        ''' Builds a grouping key from four fields of the linked request line. Pedido must not be
        ''' Nothing, or the member access throws. For example, fofi "311", atividade "195",
        ''' rubrica_despesa "D02" and medida "M1" give "311 - 195 - D02 Medida:M1".
        ''' </summary>
        Public Function GetHashFFAtivRubrica() As String

            Return Pedido.fofi & " - " & Pedido.atividade & " - " & Pedido.rubrica_despesa & " Medida:" & Pedido.medida

        End Function

    End Class
End Namespace
