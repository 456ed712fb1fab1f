' Declares classes that XmlSerializer maps to and from XML elements in one fixed target namespace,
' for exchanging contract reports with a remote web service. relatoriocontrato2018Type is the root
' of the group: it holds one contrato2018Type and one optional object for each procedure phase or
' kind. Each class follows the same pattern. Every property setter stores the value in its private
' field and then raises PropertyChanged with the property's name, so UI bindings or other
' listeners see each assignment, including those XmlSerializer makes while reading a document.
' Value-type elements that may be absent are paired with a matching Specified flag.
Namespace ServiceReferencePortalBASE
    
    ''' <summary>
    ''' fasequalificacao2018Type, leilaoelectronico2018Type and fasenegociacao2018Type have the same
    ''' shape, with a single text element named informacao. Only the XML type name they map to tells
    ''' them apart, and that name must match the remote schema exactly or deserialization will not
    ''' bind the element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="fase-qualificacao-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class fasequalificacao2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds the text behind informacao. It stays Nothing until it is set. XmlSerializer writes
        ''' no element while the value is Nothing, so an unset phase is still written as an empty
        ''' wrapper element with no child element.
        ''' </summary>
        Private informacaoField As String
        
        ''' <summary>
        ''' Order:=0 fixes this element's position in the sequence. When any member of a class uses
        ''' Order, XmlSerializer requires every serialized member of that class to use it too.
        ''' Adding an element without an Order therefore makes building the serializer throw.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property informacao() As String
            Get
                Return Me.informacaoField
            End Get
            Set
                Me.informacaoField = value
                ' Fires on every assignment, even when the new value equals the old one, because
                ' the setter never compares the two. Listeners that react to changes should expect
                ' repeat notifications.
                Me.RaisePropertyChanged("informacao")
            End Set
        End Property
        
        ''' <summary>
        ''' Implements INotifyPropertyChanged. XmlSerializer does not serialize events, so
        ''' subscribers never reach the XML output.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Every setter in the class routes through this method, with Me as the sender. RaiseEvent
        ''' does nothing when there are no subscribers, so objects built only for serialization
        ''' carry no extra cost. The name passed in must match the property name exactly, or bound
        ''' listeners will ignore the notification.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Has the same structure and rules as fasequalificacao2018Type, under its own XML type name.
    ''' relatoriocontrato2018Type.leilaoelectronico uses it, and the outer element name comes from
    ''' that property's attribute, not from this class.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="leilao-electronico-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class leilaoelectronico2018Type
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
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Has the same single-element shape as the two classes above.
    ''' relatoriocontrato2018Type.fasenegociacao refers to it at sequence position 4.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="fase-negociacao-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class fasenegociacao2018Type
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
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Describes one contract as an ordered sequence of 27 elements, Order 0 through 26. Value-type
    ''' members that can be absent (Long, Double and Date) each come with a Boolean Specified
    ''' companion that XmlSerializer reads to decide whether to write the element. Reference-type
    ''' and array members are left out of the XML simply by being Nothing. usafornecedores has no
    ''' companion, so it is always written.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="contrato-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class contrato2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds the value behind idprocedimento. Because Long cannot be Nothing, an unset value of
        ''' 0 cannot be told apart from a real 0 without idprocedimentoFieldSpecified.
        ''' </summary>
        Private idprocedimentoField As Long
        
        ''' <summary>
        ''' The presence flag for idprocedimento. It starts False, so a new object omits the element
        ''' until a caller sets idprocedimentoSpecified to True.
        ''' </summary>
        Private idprocedimentoFieldSpecified As Boolean
        
        ''' <summary>
        ''' A Nothing array produces no elements. An empty array also produces none, so both read
        ''' back the same way. On deserialization the property stays Nothing when no matching
        ''' element appears.
        ''' </summary>
        Private idstipocontratoField() As Long
        
        Private referenciainternaField() As String
        
        Private ordemlotesField() As String
        
        Private designacaocontratoField As String
        
        Private descricaoobjectoField As String
        
        Private contractManagerField As String
        
        Private idtipodirectivacomunitariaField As Long
        
        Private idtipodirectivacomunitariaFieldSpecified As Boolean
        
        ''' <summary>
        ''' Each entry is written as its own adjudicatarios element, with no wrapping list element
        ''' around them.
        ''' </summary>
        Private adjudicatariosField() As adjudicatario2018Type
        
        Private fundamentacaofornecedorField As String
        
        Private percentualfornecedorField As Double
        
        Private percentualfornecedorFieldSpecified As Boolean
        
        Private valorestimadoField As Double
        
        Private valorestimadoFieldSpecified As Boolean
        
        Private valorestimadominField As Double
        
        Private valorestimadominFieldSpecified As Boolean
        
        Private valorestimadomaxField As Double
        
        Private valorestimadomaxFieldSpecified As Boolean
        
        Private precocontratualField As Double
        
        Private precocontratualFieldSpecified As Boolean
        
        Private unityPriceField As Double
        
        Private unityPriceFieldSpecified As Boolean
        
        Private prazoexecucaoField As Double
        
        Private prazoexecucaoFieldSpecified As Boolean
        
        Private cpvscontratoField() As cpvcontrato2018Type
        
        Private locaisexecucaoField() As localexecucao2018Type
        
        Private idtipofundamentacaocontratacaoField As String
        
        ''' <summary>
        ''' With DataType date, only the calendar date part of this value is written. Any time of
        ''' day is lost on a round trip.
        ''' </summary>
        Private datadecisaoadjudicacaoField As Date
        
        Private datadecisaoadjudicacaoFieldSpecified As Boolean
        
        Private datacelebracaocontratoField As Date
        
        Private datacelebracaocontratoFieldSpecified As Boolean
        
        Private contractEffectDateField As Date
        
        Private contractEffectDateFieldSpecified As Boolean
        
        Private contractEffectFundamentationField As String
        
        Private documentoField As document2018Type
        
        Private observacoesField As String
        
        ''' <summary>
        ''' Has no Specified flag, so False is written whenever the caller never set it. A missing
        ''' element reads back as False as well.
        ''' </summary>
        Private usafornecedoresField As Boolean
        
        ''' <summary>
        ''' Maps to the hyphenated element name given here rather than to the property name.
        ''' Renaming the property in code does not change the XML, but editing this string does.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("id-procedimento", Order:=0)>  _
        Public Property idprocedimento() As Long
            Get
                Return Me.idprocedimentoField
            End Get
            Set
                Me.idprocedimentoField = value
                Me.RaisePropertyChanged("idprocedimento")
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps this flag out of the XML itself. XmlSerializer still recognizes the
        ''' propertyNameSpecified naming pattern: it checks the flag before writing idprocedimento,
        ''' and sets it to True when it reads that element. For example, setting idprocedimento = 42
        ''' while leaving this flag False writes no id-procedimento element at all.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property idprocedimentoSpecified() As Boolean
            Get
                Return Me.idprocedimentoFieldSpecified
            End Get
            Set
                ' Raises its own notification, separate from the one raised by the value property.
                ' Setting both the value and its flag produces two events.
                Me.idprocedimentoFieldSpecified = value
                Me.RaisePropertyChanged("idprocedimentoSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' An array with XmlElement is written flat. For example, {3, 7} becomes two consecutive
        ''' ids-tipo-contrato elements holding 3 and 7, and reading them back rebuilds a two-entry
        ''' array in the same order.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("ids-tipo-contrato", Order:=1)>  _
        Public Property idstipocontrato() As Long()
            Get
                Return Me.idstipocontratoField
            End Get
            Set
                Me.idstipocontratoField = value
                Me.RaisePropertyChanged("idstipocontrato")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("referencia-interna", Order:=2)>  _
        Public Property referenciainterna() As String()
            Get
                Return Me.referenciainternaField
            End Get
            Set
                Me.referenciainternaField = value
                Me.RaisePropertyChanged("referenciainterna")
            End Set
        End Property
        
        ''' <summary>
        ''' Also a flat repeated element. Entry order in the array is the order in the XML, so any
        ''' pairing with referenciainterna by position depends on callers filling both arrays
        ''' consistently.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("ordem-lotes", Order:=3)>  _
        Public Property ordemlotes() As String()
            Get
                Return Me.ordemlotesField
            End Get
            Set
                Me.ordemlotesField = value
                Me.RaisePropertyChanged("ordemlotes")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("designacao-contrato", Order:=4)>  _
        Public Property designacaocontrato() As String
            Get
                Return Me.designacaocontratoField
            End Get
            Set
                Me.designacaocontratoField = value
                Me.RaisePropertyChanged("designacaocontrato")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("descricao-objecto", Order:=5)>  _
        Public Property descricaoobjecto() As String
            Get
                Return Me.descricaoobjectoField
            End Get
            Set
                Me.descricaoobjectoField = value
                Me.RaisePropertyChanged("descricaoobjecto")
            End Set
        End Property
        
        ''' <summary>
        ''' This attribute gives no element name, so the property name itself, contractManager, is
        ''' used as the XML element name. Renaming this property changes the XML.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=6)>  _
        Public Property contractManager() As String
            Get
                Return Me.contractManagerField
            End Get
            Set
                Me.contractManagerField = value
                Me.RaisePropertyChanged("contractManager")
            End Set
        End Property
        
        ''' <summary>
        ''' Follows the same value-plus-flag rule as idprocedimento. The element is written only
        ''' when idtipodirectivacomunitariaSpecified is True, whatever the stored number is.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("id-tipo-directiva-comunitaria", Order:=7)>  _
        Public Property idtipodirectivacomunitaria() As Long
            Get
                Return Me.idtipodirectivacomunitariaField
            End Get
            Set
                Me.idtipodirectivacomunitariaField = value
                Me.RaisePropertyChanged("idtipodirectivacomunitaria")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property idtipodirectivacomunitariaSpecified() As Boolean
            Get
                Return Me.idtipodirectivacomunitariaFieldSpecified
            End Get
            Set
                Me.idtipodirectivacomunitariaFieldSpecified = value
                Me.RaisePropertyChanged("idtipodirectivacomunitariaSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' Sits at sequence position 8, between the directive id and fundamentacao-fornecedor.
        ''' Reordering Order values here changes the element sequence that the receiving side
        ''' expects.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("adjudicatarios", Order:=8)>  _
        Public Property adjudicatarios() As adjudicatario2018Type()
            Get
                Return Me.adjudicatariosField
            End Get
            Set
                Me.adjudicatariosField = value
                Me.RaisePropertyChanged("adjudicatarios")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("fundamentacao-fornecedor", Order:=9)>  _
        Public Property fundamentacaofornecedor() As String
            Get
                Return Me.fundamentacaofornecedorField
            End Get
            Set
                Me.fundamentacaofornecedorField = value
                Me.RaisePropertyChanged("fundamentacaofornecedor")
            End Set
        End Property
        
        ''' <summary>
        ''' A Double with a presence flag. XmlSerializer writes doubles in invariant format, so 12.5
        ''' appears as 12.5 whatever the machine's culture is.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("percentual-fornecedor", Order:=10)>  _
        Public Property percentualfornecedor() As Double
            Get
                Return Me.percentualfornecedorField
            End Get
            Set
                Me.percentualfornecedorField = value
                Me.RaisePropertyChanged("percentualfornecedor")
            End Set
        End Property
        
        ''' <summary>
        ''' Must be set to True along with percentualfornecedor, or the percentage is dropped
        ''' silently. After reading XML, it is True only if the element was present.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property percentualfornecedorSpecified() As Boolean
            Get
                Return Me.percentualfornecedorFieldSpecified
            End Get
            Set
                Me.percentualfornecedorFieldSpecified = value
                Me.RaisePropertyChanged("percentualfornecedorSpecified")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("valor-estimado", Order:=11)>  _
        Public Property valorestimado() As Double
            Get
                Return Me.valorestimadoField
            End Get
            Set
                Me.valorestimadoField = value
                Me.RaisePropertyChanged("valorestimado")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property valorestimadoSpecified() As Boolean
            Get
                Return Me.valorestimadoFieldSpecified
            End Get
            Set
                Me.valorestimadoFieldSpecified = value
                Me.RaisePropertyChanged("valorestimadoSpecified")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("valor-estimado-min", Order:=12)>  _
        Public Property valorestimadomin() As Double
            Get
                Return Me.valorestimadominField
            End Get
            Set
                Me.valorestimadominField = value
                Me.RaisePropertyChanged("valorestimadomin")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property valorestimadominSpecified() As Boolean
            Get
                Return Me.valorestimadominFieldSpecified
            End Get
            Set
                Me.valorestimadominFieldSpecified = value
                Me.RaisePropertyChanged("valorestimadominSpecified")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("valor-estimado-max", Order:=13)>  _
        Public Property valorestimadomax() As Double
            Get
                Return Me.valorestimadomaxField
            End Get
            Set
                Me.valorestimadomaxField = value
                Me.RaisePropertyChanged("valorestimadomax")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property valorestimadomaxSpecified() As Boolean
            Get
                Return Me.valorestimadomaxFieldSpecified
            End Get
            Set
                Me.valorestimadomaxFieldSpecified = value
                Me.RaisePropertyChanged("valorestimadomaxSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' For example, precocontratual = 1500.75 with precocontratualSpecified = True writes a
        ''' preco-contratual element containing 1500.75. With the flag False, no element is written
        ''' and reading the XML back gives 0.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("preco-contratual", Order:=14)>  _
        Public Property precocontratual() As Double
            Get
                Return Me.precocontratualField
            End Get
            Set
                Me.precocontratualField = value
                Me.RaisePropertyChanged("precocontratual")
            End Set
        End Property
        
        ''' <summary>
        ''' This is the presence flag for preco-contratual. The value and the flag must be kept in
        ''' step when copying or clearing the price.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property precocontratualSpecified() As Boolean
            Get
                Return Me.precocontratualFieldSpecified
            End Get
            Set
                Me.precocontratualFieldSpecified = value
                Me.RaisePropertyChanged("precocontratualSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' Like contractManager, this has no explicit name, so the element is called unityPrice
        ''' exactly as the property is. Its unityPriceSpecified companion follows the same presence
        ''' rule.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=15)>  _
        Public Property unityPrice() As Double
            Get
                Return Me.unityPriceField
            End Get
            Set
                Me.unityPriceField = value
                Me.RaisePropertyChanged("unityPrice")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property unityPriceSpecified() As Boolean
            Get
                Return Me.unityPriceFieldSpecified
            End Get
            Set
                Me.unityPriceFieldSpecified = value
                Me.RaisePropertyChanged("unityPriceSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' The value is a Double, so fractional values are allowed. It is written only when
        ''' prazoexecucaoSpecified is True.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("prazo-execucao", Order:=16)>  _
        Public Property prazoexecucao() As Double
            Get
                Return Me.prazoexecucaoField
            End Get
            Set
                Me.prazoexecucaoField = value
                Me.RaisePropertyChanged("prazoexecucao")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property prazoexecucaoSpecified() As Boolean
            Get
                Return Me.prazoexecucaoFieldSpecified
            End Get
            Set
                Me.prazoexecucaoFieldSpecified = value
                Me.RaisePropertyChanged("prazoexecucaoSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' Each array entry becomes a separate cpvs-contrato element in array order. A Nothing
        ''' entry inside the array is skipped, because elements are not nullable by default.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("cpvs-contrato", Order:=17)>  _
        Public Property cpvscontrato() As cpvcontrato2018Type()
            Get
                Return Me.cpvscontratoField
            End Get
            Set
                Me.cpvscontratoField = value
                Me.RaisePropertyChanged("cpvscontrato")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("locais-execucao", Order:=18)>  _
        Public Property locaisexecucao() As localexecucao2018Type()
            Get
                Return Me.locaisexecucaoField
            End Get
            Set
                Me.locaisexecucaoField = value
                Me.RaisePropertyChanged("locaisexecucao")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("id-tipo-fundamentacao-contratacao", Order:=19)>  _
        Public Property idtipofundamentacaocontratacao() As String
            Get
                Return Me.idtipofundamentacaocontratacaoField
            End Get
            Set
                Me.idtipofundamentacaocontratacaoField = value
                Me.RaisePropertyChanged("idtipofundamentacaocontratacao")
            End Set
        End Property
        
        ''' <summary>
        ''' Written as a date-only value, for example 2 March as yyyy-MM-dd with no time or offset.
        ''' It is omitted unless datadecisaoadjudicacaoSpecified is True.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("data-decisao-adjudicacao", DataType:="date", Order:=20)>  _
        Public Property datadecisaoadjudicacao() As Date
            Get
                Return Me.datadecisaoadjudicacaoField
            End Get
            Set
                Me.datadecisaoadjudicacaoField = value
                Me.RaisePropertyChanged("datadecisaoadjudicacao")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property datadecisaoadjudicacaoSpecified() As Boolean
            Get
                Return Me.datadecisaoadjudicacaoFieldSpecified
            End Get
            Set
                Me.datadecisaoadjudicacaoFieldSpecified = value
                Me.RaisePropertyChanged("datadecisaoadjudicacaoSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' Uses the same date-only form and presence flag rule as the award decision date. The two
        ''' dates are stored independently, and no ordering between them is checked here.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("data-celebracao-contrato", DataType:="date", Order:=21)>  _
        Public Property datacelebracaocontrato() As Date
            Get
                Return Me.datacelebracaocontratoField
            End Get
            Set
                Me.datacelebracaocontratoField = value
                Me.RaisePropertyChanged("datacelebracaocontrato")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property datacelebracaocontratoSpecified() As Boolean
            Get
                Return Me.datacelebracaocontratoFieldSpecified
            End Get
            Set
                Me.datacelebracaocontratoFieldSpecified = value
                Me.RaisePropertyChanged("datacelebracaocontratoSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' Has no explicit element name, so the element is contractEffectDate. DataType date still
        ''' drops the time part on output.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="date", Order:=22)>  _
        Public Property contractEffectDate() As Date
            Get
                Return Me.contractEffectDateField
            End Get
            Set
                Me.contractEffectDateField = value
                Me.RaisePropertyChanged("contractEffectDate")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property contractEffectDateSpecified() As Boolean
            Get
                Return Me.contractEffectDateFieldSpecified
            End Get
            Set
                Me.contractEffectDateFieldSpecified = value
                Me.RaisePropertyChanged("contractEffectDateSpecified")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=23)>  _
        Public Property contractEffectFundamentation() As String
            Get
                Return Me.contractEffectFundamentationField
            End Get
            Set
                Me.contractEffectFundamentationField = value
                Me.RaisePropertyChanged("contractEffectFundamentation")
            End Set
        End Property
        
        ''' <summary>
        ''' A nested object element. When it is Nothing, the whole documento element is omitted, and
        ''' deserialization leaves it Nothing if the element is absent.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=24)>  _
        Public Property documento() As document2018Type
            Get
                Return Me.documentoField
            End Get
            Set
                Me.documentoField = value
                Me.RaisePropertyChanged("documento")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=25)>  _
        Public Property observacoes() As String
            Get
                Return Me.observacoesField
            End Get
            Set
                Me.observacoesField = value
                Me.RaisePropertyChanged("observacoes")
            End Set
        End Property
        
        ''' <summary>
        ''' The last element in the sequence, at Order 26. A new element added after it needs Order
        ''' 27 or higher to keep the existing sequence intact.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("usa-fornecedores", Order:=26)>  _
        Public Property usafornecedores() As Boolean
            Get
                Return Me.usafornecedoresField
            End Get
            Set
                Me.usafornecedoresField = value
                Me.RaisePropertyChanged("usafornecedores")
            End Set
        End Property
        
        ''' <summary>
        ''' The event a binding layer subscribes to. It is raised by every setter in this class,
        ''' including the Specified flag setters.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' This is the single path through which all of contrato2018Type's setters notify
        ''' listeners. It passes the property name, not the XML element name.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' The root report object. It combines a contract identifier and the initial contract with one
    ''' optional child object per phase or procedure type. Every child is a reference type, so any
    ''' subset can be present, and each absent one is simply Nothing and produces no element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="relatorio-contrato-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class relatoriocontrato2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' A Long id, only written when idcontratoFieldSpecified is True. A report for a contract
        ''' without a known id omits the id-contrato element entirely.
        ''' </summary>
        Private idcontratoField As Long
        
        Private idcontratoFieldSpecified As Boolean
        
        ''' <summary>
        ''' Holds the full contrato2018Type, serialized inline under contrato-inicial with all of
        ''' that class's presence rules applied to its members.
        ''' </summary>
        Private contratoinicialField As contrato2018Type
        
        Private informacaosobrecontratacaoField As String
        
        Private informacaosobrefinanciamentoField As String
        
        ''' <summary>
        ''' A phase object. Assigning an instance with informacao left Nothing still writes an empty
        ''' fase-negociacao element, while leaving this field Nothing writes nothing.
        ''' </summary>
        Private fasenegociacaoField As fasenegociacao2018Type
        
        Private leilaoelectronicoField As leilaoelectronico2018Type
        
        Private fasequalificacaoField As fasequalificacao2018Type
        
        Private dialogoconcorrencialField As dialogoconcorrencial2018Type
        
        Private concursoconcepcaoField As concursoconcepcao2018Type
        
        Private sistemaaquisicaodinamicoField As sistemaaquisicaodinamico2018Type
        
        Private sistemaqualificacaoField As sistemaqualificacao2018Type
        
        Private empreitadasobraspublicasField As publicwork2018Type
        
        Private autorizacaodespesasField As expensesauthorization2018Type
        
        Private acordoquadroField As frameworkAgreement2018Type
        
        ''' <summary>
        ''' Sequence position 0, so id-contrato must come first in the report element when present.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("id-contrato", Order:=0)>  _
        Public Property idcontrato() As Long
            Get
                Return Me.idcontratoField
            End Get
            Set
                Me.idcontratoField = value
                Me.RaisePropertyChanged("idcontrato")
            End Set
        End Property
        
        ''' <summary>
        ''' This flag has to be set to True explicitly before the report will carry id-contrato.
        ''' Reading XML sets it automatically when the element is found.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property idcontratoSpecified() As Boolean
            Get
                Return Me.idcontratoFieldSpecified
            End Get
            Set
                Me.idcontratoFieldSpecified = value
                Me.RaisePropertyChanged("idcontratoSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' Replacing this object raises only contratoinicial on the report. Changes made later
        ''' inside the nested contract raise events on that contract object, not on the report.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("contrato-inicial", Order:=1)>  _
        Public Property contratoinicial() As contrato2018Type
            Get
                Return Me.contratoinicialField
            End Get
            Set
                Me.contratoinicialField = value
                Me.RaisePropertyChanged("contratoinicial")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("informacao-sobre-contratacao", Order:=2)>  _
        Public Property informacaosobrecontratacao() As String
            Get
                Return Me.informacaosobrecontratacaoField
            End Get
            Set
                Me.informacaosobrecontratacaoField = value
                Me.RaisePropertyChanged("informacaosobrecontratacao")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("informacao-sobre-financiamento", Order:=3)>  _
        Public Property informacaosobrefinanciamento() As String
            Get
                Return Me.informacaosobrefinanciamentoField
            End Get
            Set
                Me.informacaosobrefinanciamentoField = value
                Me.RaisePropertyChanged("informacaosobrefinanciamento")
            End Set
        End Property
        
        ''' <summary>
        ''' Positions 4 to 6 hold the three single-text phase objects, in the order negotiation,
        ''' auction, qualification. That order is fixed by the Order values, not by property
        ''' declaration order.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("fase-negociacao", Order:=4)>  _
        Public Property fasenegociacao() As fasenegociacao2018Type
            Get
                Return Me.fasenegociacaoField
            End Get
            Set
                Me.fasenegociacaoField = value
                Me.RaisePropertyChanged("fasenegociacao")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("leilao-electronico", Order:=5)>  _
        Public Property leilaoelectronico() As leilaoelectronico2018Type
            Get
                Return Me.leilaoelectronicoField
            End Get
            Set
                Me.leilaoelectronicoField = value
                Me.RaisePropertyChanged("leilaoelectronico")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("fase-qualificacao", Order:=6)>  _
        Public Property fasequalificacao() As fasequalificacao2018Type
            Get
                Return Me.fasequalificacaoField
            End Get
            Set
                Me.fasequalificacaoField = value
                Me.RaisePropertyChanged("fasequalificacao")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("dialogo-concorrencial", Order:=7)>  _
        Public Property dialogoconcorrencial() As dialogoconcorrencial2018Type
            Get
                Return Me.dialogoconcorrencialField
            End Get
            Set
                Me.dialogoconcorrencialField = value
                Me.RaisePropertyChanged("dialogoconcorrencial")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("concurso-concepcao", Order:=8)>  _
        Public Property concursoconcepcao() As concursoconcepcao2018Type
            Get
                Return Me.concursoconcepcaoField
            End Get
            Set
                Me.concursoconcepcaoField = value
                Me.RaisePropertyChanged("concursoconcepcao")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("sistema-aquisicao-dinamico", Order:=9)>  _
        Public Property sistemaaquisicaodinamico() As sistemaaquisicaodinamico2018Type
            Get
                Return Me.sistemaaquisicaodinamicoField
            End Get
            Set
                Me.sistemaaquisicaodinamicoField = value
                Me.RaisePropertyChanged("sistemaaquisicaodinamico")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("sistema-qualificacao", Order:=10)>  _
        Public Property sistemaqualificacao() As sistemaqualificacao2018Type
            Get
                Return Me.sistemaqualificacaoField
            End Get
            Set
                Me.sistemaqualificacaoField = value
                Me.RaisePropertyChanged("sistemaqualificacao")
            End Set
        End Property
        
        ''' <summary>
        ''' Maps the empreitadas-obras-publicas element to publicwork2018Type. The element name here
        ''' and the class name differ, and only this attribute string has to match the XML.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("empreitadas-obras-publicas", Order:=11)>  _
        Public Property empreitadasobraspublicas() As publicwork2018Type
            Get
                Return Me.empreitadasobraspublicasField
            End Get
            Set
                Me.empreitadasobraspublicasField = value
                Me.RaisePropertyChanged("empreitadasobraspublicas")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("autorizacao-despesas", Order:=12)>  _
        Public Property autorizacaodespesas() As expensesauthorization2018Type
            Get
                Return Me.autorizacaodespesasField
            End Get
            Set
                Me.autorizacaodespesasField = value
                Me.RaisePropertyChanged("autorizacaodespesas")
            End Set
        End Property
        
        ''' <summary>
        ''' The last element of the report, at Order 13. Any new child of the report must take a
        ''' higher Order to avoid clashing with this one.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("acordo-quadro", Order:=13)>  _
        Public Property acordoquadro() As frameworkAgreement2018Type
            Get
                Return Me.acordoquadroField
            End Get
            Set
                Me.acordoquadroField = value
                Me.RaisePropertyChanged("acordoquadro")
            End Set
        End Property
        
        ''' <summary>
        ''' Raised by the report's own setters only. Listeners wanting nested changes must also
        ''' subscribe to the child objects' PropertyChanged events.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Shared by all setters of the report. It raises the event synchronously on the calling
        ''' thread, so a handler that throws will abort the setter after the field has already been
        ''' updated.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
End Namespace
