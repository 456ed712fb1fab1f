' Stands in for the missing DTOLancamentoContaPOCExtra: the extra data (commitment, authorisation, invoice) of one accounting entry.
Namespace DALDTOs
''' <summary>
''' The row of the entries' extra-data table (M_LancamentoPOCDadosExtra) for one entry number.
''' Dates are kept as dd-mm-yyyy text; an empty text means no date.
''' </summary>
<Serializable()>
Public Class DTOLancamentoContaPOCExtra

    ''' <summary>
    ''' The key column; _PKLancamentoContaExtra below reads this same value, so setting it changes
    ''' what both names return.
    ''' </summary>
    Public Property _PKLancamentoExtra As Int32
    ''' <summary>
    ''' The entry number the row belongs to, also read as _NumLanc.
    ''' </summary>
    Public Property _NumeroLancamentoPOC As Int32
    ''' <summary>
    ''' No member ties a number to its date: a zero number with a date text, or a number with an
    ''' empty date, is kept exactly as given.
    ''' </summary>
    Public Property _NumeroCabimento As Int32
    Public Property _DataCabimento As String
    Public Property _NumeroAutorizacao As Int32
    Public Property _DataAutorizacao As String
    Public Property _NumeroCompromisso As Int32
    Public Property _DataCompromisso As String
    Public Property _NumeroAlteracaoOrcamental As Int32
    Public Property _NExp As String
    Public Property _NCab As String
    Public Property _NComp As String
    Public Property _NProc As String
    Public Property _MntDoc As Double
    Public Property _NFat As String
    Public Property _DataFatura As String
    Public Property _NIFFornecedor As String
    Public Property _NacionalidadeFornecedor As String
    Public Property _ValorRDF As Double

    ''' <summary>
    ''' The row's key, under the name the exports match it by.
    ''' </summary>
    Public ReadOnly Property _PKLancamentoContaExtra As Int32
        Get
            ' It has no storage of its own, so the two key names can never disagree.
            Return _PKLancamentoExtra
        End Get
    End Property

    Public ReadOnly Property _NumLanc As Int32
        Get
            Return _NumeroLancamentoPOC
        End Get
    End Property

    ''' <summary>
    ''' Takes all 19 columns by position, in the order of the properties. Many neighbours share a
    ''' type, such as the Int32 number and String date pairs, so swapped arguments still compile and
    ''' land in the wrong fields. There is no parameterless constructor, so every instance is built
    ''' through this one.
    ''' </summary>
    Public Sub New(ByVal PK_LancamentoPOCDadosExtra As Int32, _
                   ByVal NumeroLancamentoPOC As Int32, _
                   ByVal NumeroCabimento As Int32, _
                   ByVal DataCabimento As String, _
                   ByVal NumeroAutorizacao As Int32, _
                   ByVal DataAutorizacao As String, _
                   ByVal NumeroCompromisso As Int32, _
                   ByVal DataCompromisso As String, _
                   ByVal NumAlteracaoOrcamental As Int32, _
                   ByVal NExp As String, _
                   ByVal NCab As String, _
                   ByVal NComp As String, _
                   ByVal NProc As String, _
                   ByVal MntDoc As Double, _
                   ByVal NFat As String, _
                   ByVal DataFatura As String, _
                   ByVal NIFFornecedor As String, _
                   ByVal NacionalidadeFornecedor As String, _
                   ByVal ValorRDF As Double)
        ' Each argument is copied as is, with no checks: Nothing strings, zero numbers and dates
        ' in another format are all stored unchanged.
        _PKLancamentoExtra = PK_LancamentoPOCDadosExtra
        _NumeroLancamentoPOC = NumeroLancamentoPOC
        _NumeroCabimento = NumeroCabimento
        _DataCabimento = DataCabimento
        _NumeroAutorizacao = NumeroAutorizacao
        _DataAutorizacao = DataAutorizacao
        _NumeroCompromisso = NumeroCompromisso
        _DataCompromisso = DataCompromisso
        _NumeroAlteracaoOrcamental = NumAlteracaoOrcamental
        _NExp = NExp
        _NCab = NCab
        _NComp = NComp
        _NProc = NProc
        _MntDoc = MntDoc
        _NFat = NFat
        _DataFatura = DataFatura
        _NIFFornecedor = NIFFornecedor
        _NacionalidadeFornecedor = NacionalidadeFornecedor
        _ValorRDF = ValorRDF
    End Sub
End Class
End Namespace
