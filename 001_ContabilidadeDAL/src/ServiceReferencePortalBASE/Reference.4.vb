' Defines data classes that XmlSerializer maps to elements of the service's 2018 types namespace.
' Each class keeps its values in private backing fields and exposes them through properties whose
' attributes fix the XML element names and their sequence, and each setter raises PropertyChanged
' with that property's name. When writing, the serializer reads the properties in ascending Order.
' When reading, it creates the object and assigns through the same setters, before any handler can
' be attached. Value-type elements that may be absent are paired with an ignored Boolean Specified
' property, which decides whether the element is written and records whether it was present on
' read. Classes nest: the design contest type holds entity and conception-work objects, and
' several types hold arrays written as repeated elements.
Option Strict Off
Option Explicit On

Imports System
Imports System.Diagnostics
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace ServiceReferencePortalBASE
    
    ''' <summary>
    ''' Carries six free-text elements, all String, so absence is represented by Nothing and no
    ''' Specified flags are needed. XmlSerializer omits an element whose property is Nothing and
    ''' leaves the property Nothing when the element is missing on read.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="expenses-authorization-2018-Type", Namespace:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class expensesauthorization2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Only the property setter raises PropertyChanged. Code inside the class that assigns this
        ''' field directly would change the value without any notification.
        ''' </summary>
        Private taxautilizacaoField As String
        
        Private analiserentabilidadeField As String
        
        Private custosmanutencaoField As String
        
        Private avaliacaoriscosField As String
        
        Private impactomelhoriaField As String
        
        Private impactodesenvolvimentoField As String
        
        ''' <summary>
        ''' Order values must stay unique and follow the intended XML sequence. Once any member
        ''' carries an Order, XmlSerializer requires every serialized member of the class to carry
        ''' one, so a new property added without Order makes the serializer fail when it builds the
        ''' type mapping.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("taxa-utilizacao", Order:=0)>  _
        Public Property taxautilizacao() As String
            Get
                Return Me.taxautilizacaoField
            End Get
            Set
                ' The field is written before the event is raised, so a handler that reads
                ' taxautilizacao sees the new value. The event fires even when the new value
                ' equals the old one.
                Me.taxautilizacaoField = value
                Me.RaisePropertyChanged("taxautilizacao")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("analise-rentabilidade", Order:=1)>  _
        Public Property analiserentabilidade() As String
            Get
                Return Me.analiserentabilidadeField
            End Get
            Set
                Me.analiserentabilidadeField = value
                Me.RaisePropertyChanged("analiserentabilidade")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("custos-manutencao", Order:=2)>  _
        Public Property custosmanutencao() As String
            Get
                Return Me.custosmanutencaoField
            End Get
            Set
                Me.custosmanutencaoField = value
                Me.RaisePropertyChanged("custosmanutencao")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("avaliacao-riscos", Order:=3)>  _
        Public Property avaliacaoriscos() As String
            Get
                Return Me.avaliacaoriscosField
            End Get
            Set
                Me.avaliacaoriscosField = value
                Me.RaisePropertyChanged("avaliacaoriscos")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("impacto-melhoria", Order:=4)>  _
        Public Property impactomelhoria() As String
            Get
                Return Me.impactomelhoriaField
            End Get
            Set
                Me.impactomelhoriaField = value
                Me.RaisePropertyChanged("impactomelhoria")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("impacto-desenvolvimento", Order:=5)>  _
        Public Property impactodesenvolvimento() As String
            Get
                Return Me.impactodesenvolvimentoField
            End Get
            Set
                Me.impactodesenvolvimentoField = value
                Me.RaisePropertyChanged("impactodesenvolvimento")
            End Set
        End Property
        
        ''' <summary>
        ''' Satisfies INotifyPropertyChanged. Attached handlers are referenced by this object, so
        ''' subscribers stay reachable for as long as the instance lives unless they detach.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' RaiseEvent does nothing when no handler is attached, so unobserved objects pay almost
        ''' nothing here. The name passed must match the property name exactly, because listeners
        ''' such as data binding compare it with the member they watch.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Mixes optional reference members (strings and an array) with value types that need companion
    ''' Specified flags. fundamentacao and percent take their element names straight from the
    ''' property names because their attributes give none.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="public-work-2018-Type", Namespace:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class publicwork2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private consignacoestipoField As String
        
        ''' <summary>
        ''' Stays Nothing until it is assigned or read from XML; nothing defaults it to an empty
        ''' array, so callers must check for Nothing before indexing.
        ''' </summary>
        Private consignacoesobraField() As consignacaoobra2018Type
        
        ''' <summary>
        ''' A Boolean cannot be Nothing, so False alone cannot tell "not sent" from "sent as false".
        ''' usamateriaisrecicladosFieldSpecified carries that distinction.
        ''' </summary>
        Private usamateriaisrecicladosField As Boolean
        
        ''' <summary>
        ''' This is the backing store for usamateriaisrecicladosSpecified. The serializer works
        ''' through the public property, and it is that property's name, not this field's, that must
        ''' equal the member name plus Specified.
        ''' </summary>
        Private usamateriaisrecicladosFieldSpecified As Boolean
        
        Private fundamentacaoField As String
        
        ''' <summary>
        ''' No range is enforced, so values below 0 or above 100 are stored and serialized exactly
        ''' as given.
        ''' </summary>
        Private percentField As Double
        
        Private percentFieldSpecified As Boolean
        
        <System.Xml.Serialization.XmlElementAttribute("consignacoes-tipo", Order:=0)>  _
        Public Property consignacoestipo() As String
            Get
                Return Me.consignacoestipoField
            End Get
            Set
                Me.consignacoestipoField = value
                Me.RaisePropertyChanged("consignacoestipo")
            End Set
        End Property
        
        ''' <summary>
        ''' XmlElementAttribute on an array property writes one consignacoes-obra element per item
        ''' directly inside the parent, with no wrapper element. An array of three items writes
        ''' three sibling elements, and a Nothing or empty array writes none.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("consignacoes-obra", Order:=1)>  _
        Public Property consignacoesobra() As consignacaoobra2018Type()
            Get
                Return Me.consignacoesobraField
            End Get
            Set
                Me.consignacoesobraField = value
                Me.RaisePropertyChanged("consignacoesobra")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("usa-materiais-reciclados", Order:=2)>  _
        Public Property usamateriaisreciclados() As Boolean
            Get
                Return Me.usamateriaisrecicladosField
            End Get
            Set
                Me.usamateriaisrecicladosField = value
                Me.RaisePropertyChanged("usamateriaisreciclados")
            End Set
        End Property
        
        ''' <summary>
        ''' XmlSerializer recognizes the member-plus-Specified pattern. When writing,
        ''' usa-materiais-reciclados is emitted only if this flag is True; when reading, the
        ''' serializer sets it True if the element appeared. Setting usamateriaisreciclados alone
        ''' does not set this flag, so a caller must set both to send the value.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property usamateriaisrecicladosSpecified() As Boolean
            Get
                Return Me.usamateriaisrecicladosFieldSpecified
            End Get
            Set
                Me.usamateriaisrecicladosFieldSpecified = value
                Me.RaisePropertyChanged("usamateriaisrecicladosSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' Because the attribute gives no name, the element is named fundamentacao, exactly like
        ''' the property. Renaming the property therefore renames the XML element unless a name is
        ''' added to the attribute.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=3)>  _
        Public Property fundamentacao() As String
            Get
                Return Me.fundamentacaoField
            End Get
            Set
                Me.fundamentacaoField = value
                Me.RaisePropertyChanged("fundamentacao")
            End Set
        End Property
        
        ''' <summary>
        ''' The serializer writes the value in XML number format regardless of the thread culture,
        ''' so 12.5 appears with a dot rather than a comma. It is sent only when percentSpecified is
        ''' True.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=4)>  _
        Public Property percent() As Double
            Get
                Return Me.percentField
            End Get
            Set
                Me.percentField = value
                Me.RaisePropertyChanged("percent")
            End Set
        End Property
        
        ''' <summary>
        ''' Example: percent = 12.5 with percentSpecified False produces no percent element at all.
        ''' Reading XML that contains a percent element of 12.5 yields percent 12.5 and
        ''' percentSpecified True, while XML without it leaves percent at 0 and the flag False.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property percentSpecified() As Boolean
            Get
                Return Me.percentFieldSpecified
            End Get
            Set
                Me.percentFieldSpecified = value
                Me.RaisePropertyChanged("percentSpecified")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Holds a start date, lengths in days, months and years, an end date, each optional through
    ''' its own Specified flag, and then a fornecedores list. Its members match
    ''' sistemaaquisicaodinamico2018Type one for one, but the XML type names differ, so an instance
    ''' of one cannot stand in for the other.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="sistema-qualificacao-2018-Type", Namespace:="http://base.gov.pt/base2ws2018/types"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0")>  _
    Public Class sistemaqualificacao2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private informacaoField As String
        
        Private fundamentacaoposquartoanosField As String
        
        ''' <summary>
        ''' Date has no Nothing, so an unset datainicio is Date.MinValue. Only
        ''' datainicioFieldSpecified tells whether the field carries real data.
        ''' </summary>
        Private datainicioField As Date
        
        Private datainicioFieldSpecified As Boolean
        
        ''' <summary>
        ''' The three duration fields are independent. Nothing here keeps them consistent or
        ''' requires exactly one, so the class serializes any combination whose Specified flags are
        ''' True.
        ''' </summary>
        Private duracaodiasField As Integer
        
        Private duracaodiasFieldSpecified As Boolean
        
        Private duracaomesesField As Integer
        
        Private duracaomesesFieldSpecified As Boolean
        
        Private duracaoanosField As Integer
        
        Private duracaoanosFieldSpecified As Boolean
        
        Private datafimvigenciaField As Date
        
        Private datafimvigenciaFieldSpecified As Boolean
        
        Private fornecedoresField() As fornecedoracordoquadro
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property informacao() As String
            Get
                Return Me.informacaoField
            End Get
            Set
                Me.informacaoField = value
                Me.RaisePropertyChanged("informacao")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("fundamentacao-pos-quarto-anos", Order:=1)>  _
        Public Property fundamentacaoposquartoanos() As String
            Get
                Return Me.fundamentacaoposquartoanosField
            End Get
            Set
                Me.fundamentacaoposquartoanosField = value
                Me.RaisePropertyChanged("fundamentacaoposquartoanos")
            End Set
        End Property
        
        ''' <summary>
        ''' DataType date maps to the XML date type, so only the calendar date is written and any
        ''' time of day in the value is dropped. A value read back has its time at midnight.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("data-inicio", DataType:="date", Order:=2)>  _
        Public Property datainicio() As Date
            Get
                Return Me.datainicioField
            End Get
            Set
                Me.datainicioField = value
                Me.RaisePropertyChanged("datainicio")
            End Set
        End Property
        
        ''' <summary>
        ''' Must be set True alongside datainicio for the start date to leave the object. Otherwise
        ''' the serializer skips data-inicio even when datainicio holds a date.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property datainicioSpecified() As Boolean
            Get
                Return Me.datainicioFieldSpecified
            End Get
            Set
                Me.datainicioFieldSpecified = value
                Me.RaisePropertyChanged("datainicioSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' Sent only when duracaodiasSpecified is True. Zero is a legitimate value to send, which
        ''' is why the flag, not the number, decides whether the element is present.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("duracao-dias", Order:=3)>  _
        Public Property duracaodias() As Integer
            Get
                Return Me.duracaodiasField
            End Get
            Set
                Me.duracaodiasField = value
                Me.RaisePropertyChanged("duracaodias")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property duracaodiasSpecified() As Boolean
            Get
                Return Me.duracaodiasFieldSpecified
            End Get
            Set
                Me.duracaodiasFieldSpecified = value
                Me.RaisePropertyChanged("duracaodiasSpecified")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("duracao-meses", Order:=4)>  _
        Public Property duracaomeses() As Integer
            Get
                Return Me.duracaomesesField
            End Get
            Set
                Me.duracaomesesField = value
                Me.RaisePropertyChanged("duracaomeses")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property duracaomesesSpecified() As Boolean
            Get
                Return Me.duracaomesesFieldSpecified
            End Get
            Set
                Me.duracaomesesFieldSpecified = value
                Me.RaisePropertyChanged("duracaomesesSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' Following Order values 3, 4 and 5, the durations are written as days, then months, then
        ''' years, all after data-inicio and before data-fim-vigencia.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("duracao-anos", Order:=5)>  _
        Public Property duracaoanos() As Integer
            Get
                Return Me.duracaoanosField
            End Get
            Set
                Me.duracaoanosField = value
                Me.RaisePropertyChanged("duracaoanos")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property duracaoanosSpecified() As Boolean
            Get
                Return Me.duracaoanosFieldSpecified
            End Get
            Set
                Me.duracaoanosFieldSpecified = value
                Me.RaisePropertyChanged("duracaoanosSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' Like data-inicio, this is written as a date without a time and only when
        ''' datafimvigenciaSpecified is True. The class does not check that it falls after
        ''' datainicio.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("data-fim-vigencia", DataType:="date", Order:=6)>  _
        Public Property datafimvigencia() As Date
            Get
                Return Me.datafimvigenciaField
            End Get
            Set
                Me.datafimvigenciaField = value
                Me.RaisePropertyChanged("datafimvigencia")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property datafimvigenciaSpecified() As Boolean
            Get
                Return Me.datafimvigenciaFieldSpecified
            End Get
            Set
                Me.datafimvigenciaFieldSpecified = value
                Me.RaisePropertyChanged("datafimvigenciaSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' Each fornecedoracordoquadro item becomes its own fornecedores element, written last. Any
        ''' member added after it needs Order 8 or higher.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("fornecedores", Order:=7)>  _
        Public Property fornecedores() As fornecedoracordoquadro()
            Get
                Return Me.fornecedoresField
            End Get
            Set
                Me.fornecedoresField = value
                Me.RaisePropertyChanged("fornecedores")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Has the same layout and element names as sistemaqualificacao2018Type but its own XML type
    ''' name, so the serializer emits and expects this type name wherever this class is used. A
    ''' change to either class is not reflected in the other.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="sistema-aquisicao-dinamico-2018-Type", Namespace:="http://base.gov.pt/base2ws2018/types"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0")>  _
    Public Class sistemaaquisicaodinamico2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private informacaoField As String
        
        Private fundamentacaoposquartoanosField As String
        
        ''' <summary>
        ''' As in the qualification system class, this defaults to Date.MinValue and means nothing
        ''' unless datainicioSpecified is True.
        ''' </summary>
        Private datainicioField As Date
        
        Private datainicioFieldSpecified As Boolean
        
        Private duracaodiasField As Integer
        
        Private duracaodiasFieldSpecified As Boolean
        
        Private duracaomesesField As Integer
        
        Private duracaomesesFieldSpecified As Boolean
        
        Private duracaoanosField As Integer
        
        Private duracaoanosFieldSpecified As Boolean
        
        Private datafimvigenciaField As Date
        
        Private datafimvigenciaFieldSpecified As Boolean
        
        ''' <summary>
        ''' Uses fornecedoracordoquadro, the same item type as the qualification system class, so
        ''' any change to that type affects both lists.
        ''' </summary>
        Private fornecedoresField() As fornecedoracordoquadro
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property informacao() As String
            Get
                Return Me.informacaoField
            End Get
            Set
                Me.informacaoField = value
                Me.RaisePropertyChanged("informacao")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("fundamentacao-pos-quarto-anos", Order:=1)>  _
        Public Property fundamentacaoposquartoanos() As String
            Get
                Return Me.fundamentacaoposquartoanosField
            End Get
            Set
                Me.fundamentacaoposquartoanosField = value
                Me.RaisePropertyChanged("fundamentacaoposquartoanos")
            End Set
        End Property
        
        ''' <summary>
        ''' Values that carry a time of day, such as midday, are written as the date alone, so any
        ''' time portion is lost on a round trip.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("data-inicio", DataType:="date", Order:=2)>  _
        Public Property datainicio() As Date
            Get
                Return Me.datainicioField
            End Get
            Set
                Me.datainicioField = value
                Me.RaisePropertyChanged("datainicio")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property datainicioSpecified() As Boolean
            Get
                Return Me.datainicioFieldSpecified
            End Get
            Set
                Me.datainicioFieldSpecified = value
                Me.RaisePropertyChanged("datainicioSpecified")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("duracao-dias", Order:=3)>  _
        Public Property duracaodias() As Integer
            Get
                Return Me.duracaodiasField
            End Get
            Set
                Me.duracaodiasField = value
                Me.RaisePropertyChanged("duracaodias")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property duracaodiasSpecified() As Boolean
            Get
                Return Me.duracaodiasFieldSpecified
            End Get
            Set
                Me.duracaodiasFieldSpecified = value
                Me.RaisePropertyChanged("duracaodiasSpecified")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("duracao-meses", Order:=4)>  _
        Public Property duracaomeses() As Integer
            Get
                Return Me.duracaomesesField
            End Get
            Set
                Me.duracaomesesField = value
                Me.RaisePropertyChanged("duracaomeses")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property duracaomesesSpecified() As Boolean
            Get
                Return Me.duracaomesesFieldSpecified
            End Get
            Set
                Me.duracaomesesFieldSpecified = value
                Me.RaisePropertyChanged("duracaomesesSpecified")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("duracao-anos", Order:=5)>  _
        Public Property duracaoanos() As Integer
            Get
                Return Me.duracaoanosField
            End Get
            Set
                Me.duracaoanosField = value
                Me.RaisePropertyChanged("duracaoanos")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property duracaoanosSpecified() As Boolean
            Get
                Return Me.duracaoanosFieldSpecified
            End Get
            Set
                Me.duracaoanosFieldSpecified = value
                Me.RaisePropertyChanged("duracaoanosSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' May be sent together with the duration elements. No rule here prevents both, so keeping
        ''' the end date consistent with start plus duration is left to the caller.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("data-fim-vigencia", DataType:="date", Order:=6)>  _
        Public Property datafimvigencia() As Date
            Get
                Return Me.datafimvigenciaField
            End Get
            Set
                Me.datafimvigenciaField = value
                Me.RaisePropertyChanged("datafimvigencia")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property datafimvigenciaSpecified() As Boolean
            Get
                Return Me.datafimvigenciaFieldSpecified
            End Get
            Set
                Me.datafimvigenciaFieldSpecified = value
                Me.RaisePropertyChanged("datafimvigenciaSpecified")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("fornecedores", Order:=7)>  _
        Public Property fornecedores() As fornecedoracordoquadro()
            Get
                Return Me.fornecedoresField
            End Get
            Set
                Me.fornecedoresField = value
                Me.RaisePropertyChanged("fornecedores")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Holds one contest participant: a grouping flag, a nested entity, an optional proposal value,
    ''' a grouping type code and a member array. Nothing links agrupamento to membros-agrupamento; a
    ''' caller can set either without the other.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="concurso-concepcao-entidadeType-2018", Namespace:="http://base.gov.pt/base2ws2018/types"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0")>  _
    Public Class concursoconcepcaoentidadeType2018
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Has no Specified companion, so it is always written, as false when never set.
        ''' </summary>
        Private agrupamentoField As Boolean
        
        ''' <summary>
        ''' A single nested entidade2018Type object. When it is Nothing, the entidade element is
        ''' omitted.
        ''' </summary>
        Private entidadeField As entidade2018Type
        
        ''' <summary>
        ''' The Double default of 0 cannot be told apart from a proposal of zero, which is why
        ''' valorpropostaFieldSpecified exists.
        ''' </summary>
        Private valorpropostaField As Double
        
        Private valorpropostaFieldSpecified As Boolean
        
        Private idtipoagrupamentoField As String
        
        Private membrosagrupamentoField() As membroagrupamento2018Type
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property agrupamento() As Boolean
            Get
                Return Me.agrupamentoField
            End Get
            Set
                Me.agrupamentoField = value
                Me.RaisePropertyChanged("agrupamento")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property entidade() As entidade2018Type
            Get
                Return Me.entidadeField
            End Get
            Set
                Me.entidadeField = value
                Me.RaisePropertyChanged("entidade")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("valor-proposta", Order:=2)>  _
        Public Property valorproposta() As Double
            Get
                Return Me.valorpropostaField
            End Get
            Set
                Me.valorpropostaField = value
                Me.RaisePropertyChanged("valorproposta")
            End Set
        End Property
        
        ''' <summary>
        ''' Example: valorproposta = 1500 with valorpropostaSpecified True writes a valor-proposta
        ''' element of 1500. Leaving the flag False drops the element, and the 1500 never leaves the
        ''' object.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property valorpropostaSpecified() As Boolean
            Get
                Return Me.valorpropostaFieldSpecified
            End Get
            Set
                Me.valorpropostaFieldSpecified = value
                Me.RaisePropertyChanged("valorpropostaSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' A plain string that is accepted without any check against a list of codes.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("id-tipo-agrupamento", Order:=3)>  _
        Public Property idtipoagrupamento() As String
            Get
                Return Me.idtipoagrupamentoField
            End Get
            Set
                Me.idtipoagrupamentoField = value
                Me.RaisePropertyChanged("idtipoagrupamento")
            End Set
        End Property
        
        ''' <summary>
        ''' Writes one membros-agrupamento element per membroagrupamento2018Type item, with no
        ''' wrapper. When the array is Nothing, no member elements appear.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("membros-agrupamento", Order:=4)>  _
        Public Property membrosagrupamento() As membroagrupamento2018Type()
            Get
                Return Me.membrosagrupamentoField
            End Get
            Set
                Me.membrosagrupamentoField = value
                Me.RaisePropertyChanged("membrosagrupamento")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Holds design contest data. Counts and prize totals are typed String under the XML integer
    ''' type, the prize entities are single objects, one date is gated by a Specified flag, and
    ''' supplementary per-work data is an array.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="concurso-concepcao-2018-Type", Namespace:="http://base.gov.pt/base2ws2018/types"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0")>  _
    Public Class concursoconcepcao2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Kept as String although its XML type is integer. Code that needs a number must parse it
        ''' and handle Nothing when the element was absent.
        ''' </summary>
        Private numeroparticipantesField As String
        
        Private tempremioField As Boolean
        
        Private tempremioFieldSpecified As Boolean
        
        Private premiototalconsagracaoField As String
        
        ''' <summary>
        ''' Holds one concursoconcepcaoentidadeType2018, not an array, so
        ''' entidades-premio-consagracao appears at most once.
        ''' </summary>
        Private entidadespremioconsagracaoField As concursoconcepcaoentidadeType2018
        
        Private numeropremiosparticipacaoField As String
        
        Private entidadespremioparticipacaoField As concursoconcepcaoentidadeType2018
        
        Private informacaoField As String
        
        Private dataapresentacaotrabalhosField As Date
        
        Private dataapresentacaotrabalhosFieldSpecified As Boolean
        
        Private dadoscomplementarestrabalhosconcepcaoField() As conceptionwork2018Type
        
        <System.Xml.Serialization.XmlElementAttribute("numero-participantes", DataType:="integer", Order:=0)>  _
        Public Property numeroparticipantes() As String
            Get
                Return Me.numeroparticipantesField
            End Get
            Set
                Me.numeroparticipantesField = value
                Me.RaisePropertyChanged("numeroparticipantes")
            End Set
        End Property
        
        ''' <summary>
        ''' Optional through tempremioSpecified. A prize flag left unset writes nothing rather than
        ''' false.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("tem-premio", Order:=1)>  _
        Public Property tempremio() As Boolean
            Get
                Return Me.tempremioField
            End Get
            Set
                Me.tempremioField = value
                Me.RaisePropertyChanged("tempremio")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property tempremioSpecified() As Boolean
            Get
                Return Me.tempremioFieldSpecified
            End Get
            Set
                Me.tempremioFieldSpecified = value
                Me.RaisePropertyChanged("tempremioSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' Like numero-participantes, this is a string under the integer XML type and is written
        ''' only when it is not Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("premio-total-consagracao", DataType:="integer", Order:=2)>  _
        Public Property premiototalconsagracao() As String
            Get
                Return Me.premiototalconsagracaoField
            End Get
            Set
                Me.premiototalconsagracaoField = value
                Me.RaisePropertyChanged("premiototalconsagracao")
            End Set
        End Property
        
        ''' <summary>
        ''' Written as an entidades-premio-consagracao element whose content is the nested entity's
        ''' own members, in their Order sequence.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("entidades-premio-consagracao", Order:=3)>  _
        Public Property entidadespremioconsagracao() As concursoconcepcaoentidadeType2018
            Get
                Return Me.entidadespremioconsagracaoField
            End Get
            Set
                Me.entidadespremioconsagracaoField = value
                Me.RaisePropertyChanged("entidadespremioconsagracao")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("numero-premios-participacao", DataType:="integer", Order:=4)>  _
        Public Property numeropremiosparticipacao() As String
            Get
                Return Me.numeropremiosparticipacaoField
            End Get
            Set
                Me.numeropremiosparticipacaoField = value
                Me.RaisePropertyChanged("numeropremiosparticipacao")
            End Set
        End Property
        
        ''' <summary>
        ''' Shares its type with entidadespremioconsagracao but has a different element name, so the
        ''' two prize entities are distinguished only by their element names.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("entidades-premio-participacao", Order:=5)>  _
        Public Property entidadespremioparticipacao() As concursoconcepcaoentidadeType2018
            Get
                Return Me.entidadespremioparticipacaoField
            End Get
            Set
                Me.entidadespremioparticipacaoField = value
                Me.RaisePropertyChanged("entidadespremioparticipacao")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=6)>  _
        Public Property informacao() As String
            Get
                Return Me.informacaoField
            End Get
            Set
                Me.informacaoField = value
                Me.RaisePropertyChanged("informacao")
            End Set
        End Property
        
        ''' <summary>
        ''' Sent as a date without a time, and only when dataapresentacaotrabalhosSpecified is True.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("data-apresentacao-trabalhos", DataType:="date", Order:=7)>  _
        Public Property dataapresentacaotrabalhos() As Date
            Get
                Return Me.dataapresentacaotrabalhosField
            End Get
            Set
                Me.dataapresentacaotrabalhosField = value
                Me.RaisePropertyChanged("dataapresentacaotrabalhos")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property dataapresentacaotrabalhosSpecified() As Boolean
            Get
                Return Me.dataapresentacaotrabalhosFieldSpecified
            End Get
            Set
                Me.dataapresentacaotrabalhosFieldSpecified = value
                Me.RaisePropertyChanged("dataapresentacaotrabalhosSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' Writes one dados-complementares-trabalhos-concepcao element per conceptionwork2018Type
        ''' item, as the last children of the contest element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("dados-complementares-trabalhos-concepcao", Order:=8)>  _
        Public Property dadoscomplementarestrabalhosconcepcao() As conceptionwork2018Type()
            Get
                Return Me.dadoscomplementarestrabalhosconcepcaoField
            End Get
            Set
                Me.dadoscomplementarestrabalhosconcepcaoField = value
                Me.RaisePropertyChanged("dadoscomplementarestrabalhosconcepcao")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Holds a score, an exclusion flag and an exclusion reason. Because none of its members has a
    ''' Specified flag, pontuacao and excluido are always written, as 0 and false when unset, while
    ''' fundamentacao-exclusao appears only when it is not Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="conception-work-2018-Type", Namespace:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class conceptionwork2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private pontuacaoField As Double
        
        ''' <summary>
        ''' excluido and fundamentacaoexclusao are not tied together. A work can be marked excluded
        ''' with no reason string, or carry a reason while excluido is False.
        ''' </summary>
        Private excluidoField As Boolean
        
        Private fundamentacaoexclusaoField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property pontuacao() As Double
            Get
                Return Me.pontuacaoField
            End Get
            Set
                Me.pontuacaoField = value
                Me.RaisePropertyChanged("pontuacao")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property excluido() As Boolean
            Get
                Return Me.excluidoField
            End Get
            Set
                Me.excluidoField = value
                Me.RaisePropertyChanged("excluido")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("fundamentacao-exclusao", Order:=2)>  _
        Public Property fundamentacaoexclusao() As String
            Get
                Return Me.fundamentacaoexclusaoField
            End Get
            Set
                Me.fundamentacaoexclusaoField = value
                Me.RaisePropertyChanged("fundamentacaoexclusao")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Holds only a free-text informacao element. An instance whose informacao is Nothing
    ''' serializes as an empty element of this type.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="dialogo-concorrencial-2018-Type", Namespace:="http://base.gov.pt/base2ws2018/types"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0")>  _
    Public Class dialogoconcorrencial2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private informacaoField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property informacao() As String
            Get
                Return Me.informacaoField
            End Get
            Set
                Me.informacaoField = value
                Me.RaisePropertyChanged("informacao")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' The event argument carries only the property name, so handlers must read the new value
        ''' from the property themselves.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
End Namespace
