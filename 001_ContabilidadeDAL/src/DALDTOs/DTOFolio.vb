' Describes one folio row together with the descriptions of its linked activity, funding source
' and cash column, so callers can show names without a second lookup. Twelve values sit in private
' fields behind pass-through properties, and three more are auto-properties; the constructor fills
' all fifteen at once. No Option statements appear in this file, so project-level settings govern
' type checking here.
Namespace DALDTOs
Public Class DTOFolio

    ''' <summary>
    ''' Backing fields for the explicit properties below; the constructor writes them directly
    ''' rather than through the setters.
    ''' </summary>
    Private _PK_Folio As Integer
    Private _Tipo_Folio As Integer
    Private _Descricao_Folio As String
    Private _Classificacao_Folio As String
    Private _ClassifAlinea_Folio As String
    Private _ClassifSubAlinea_Folio As String
    Private _FK_Atividade As Integer
    Private _Descricao_Atividade As String
    Private _FK_FonteFinanciamento As Integer
    Private _Descricao_FonteFinanciamento As String
    Private _FK_ColunaCaixa As Integer
    Private _Descricao_ColunaCaixa As String

    ''' <summary>
    ''' These three are auto-properties with no explicit backing field, set by the constructor
    ''' through the property itself.
    ''' </summary>
    Public Property Ativo As Boolean
    ''' <summary>
    ''' Public despite the leading underscore, unlike the private underscore fields above, and
    ''' read-write like every other property here.
    ''' </summary>
    Public Property _FkRubricaContabilidade As Integer
    Public Property ProgramaAproximar As Boolean

    ''' <summary>
    ''' Each explicit property only returns or stores its field, with no validation or change
    ''' notification, so for now it behaves the same as an auto-property.
    ''' </summary>
    Public Property PK_Folio() As Integer
        Get
            Return _PK_Folio
        End Get
        Set(ByVal value As Integer)
            _PK_Folio = value
        End Set
    End Property
    Public Property Tipo_Folio() As Integer
        Get
            Return _Tipo_Folio
        End Get
        Set(ByVal value As Integer)
            _Tipo_Folio = value
        End Set
    End Property
    Public Property Descricao_Folio() As String
        Get
            Return _Descricao_Folio
        End Get
        Set(ByVal value As String)
            _Descricao_Folio = value
        End Set
    End Property
    Public Property Classificacao_Folio() As String
        Get
            Return _Classificacao_Folio
        End Get
        Set(ByVal value As String)
            _Classificacao_Folio = value
        End Set
    End Property
    Public Property ClassifAlinea_Folio() As String
        Get
            Return _ClassifAlinea_Folio
        End Get
        Set(ByVal value As String)
            _ClassifAlinea_Folio = value
        End Set
    End Property
    Public Property ClassifSubAlinea_Folio() As String
        Get
            Return _ClassifSubAlinea_Folio
        End Get
        Set(ByVal value As String)
            _ClassifSubAlinea_Folio = value
        End Set
    End Property
    Public Property FK_Atividade() As Integer
        Get
            Return _FK_Atividade
        End Get
        Set(ByVal value As Integer)
            _FK_Atividade = value
        End Set
    End Property
    Public Property Descricao_Atividade() As String
        Get
            Return _Descricao_Atividade
        End Get
        Set(ByVal value As String)
            _Descricao_Atividade = value
        End Set
    End Property
    Public Property FK_FonteFinanciamento() As Integer
        Get
            Return _FK_FonteFinanciamento
        End Get
        Set(ByVal value As Integer)
            _FK_FonteFinanciamento = value
        End Set
    End Property
    Public Property Descricao_FonteFinanciamento() As String
        Get
            Return _Descricao_FonteFinanciamento
        End Get
        Set(ByVal value As String)
            _Descricao_FonteFinanciamento = value
        End Set
    End Property
    Public Property FK_ColunaCaixa() As Integer
        Get
            Return _FK_ColunaCaixa
        End Get
        Set(ByVal value As Integer)
            _FK_ColunaCaixa = value
        End Set
    End Property
    Public Property Descricao_ColunaCaixa() As String
        Get
            Return _Descricao_ColunaCaixa
        End Get
        Set(ByVal value As String)
            _Descricao_ColunaCaixa = value
        End Set
    End Property


    ''' <summary>
    ''' Because the constructor assigns the private fields directly, any check later added to a
    ''' property setter would not run for values supplied here.
    ''' </summary>
    Public Sub New(PKFolio As Integer, TipoFolio As Integer, DescricaoFolio As String, ClassificacaoFolio As String,
                       ClassifAlineaFolio As String, ClassifSubAlineaFolio As String, FKAtividade As Integer, DescricaoAtividade As String,
                       FKFonteFinanciamento As Integer, DescricaoFonteFinanciamento As String, FKColunaCaixa As Integer,
                       DescricaoColunaCaixa As String, Ativo As Boolean, FkRubricaContabilidade As Integer, ProgrAproximar As Boolean)

        Me._PK_Folio = PKFolio
        Me._Tipo_Folio = TipoFolio
        Me._Descricao_Folio = DescricaoFolio
        Me._Classificacao_Folio = ClassificacaoFolio
        Me._ClassifAlinea_Folio = ClassifAlineaFolio
        Me._ClassifSubAlinea_Folio = ClassifSubAlineaFolio
        Me._FK_Atividade = FKAtividade
        Me._Descricao_Atividade = DescricaoAtividade
        Me._FK_FonteFinanciamento = FKFonteFinanciamento
        Me._Descricao_FonteFinanciamento = DescricaoFonteFinanciamento
        Me._FK_ColunaCaixa = FKColunaCaixa
        Me._Descricao_ColunaCaixa = DescricaoColunaCaixa
        ' The parameter has the same name as the property, so Me is needed to reach the property;
        ' without it, the parameter would just be assigned to itself and Ativo would stay False.
        Me.Ativo = Ativo
        Me._FkRubricaContabilidade = FkRubricaContabilidade
        ' The parameter name differs from the property name, ProgrAproximar versus
        ' ProgramaAproximar, so call sites using named arguments must use the shorter one.
        Me.ProgramaAproximar = ProgrAproximar
    End Sub
End Class
End Namespace
