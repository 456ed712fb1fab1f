' Defines the data objects that XmlSerializer converts to and from the XML of a procurement web
' service: a request holding an API key, a contracting procedure, and the lots a procedure may be
' split into. Attributes on each property set the element or attribute name, its position and its
' XML data type, and each class declares the same XML namespace. The procedure class holds its
' lots in its lotes array, so one procedure object serializes as a single nested tree. Each setter
' stores its value and then raises PropertyChanged. Optional value-type members are sent only when
' their paired Specified flag is True.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Xml.Serialization

Namespace ServiceReferencePortalBASE
    
    ''' <summary>
    ''' Models one lot of a procurement procedure; contractingProcedure2018Type holds these in its
    ''' lotes array, so each instance serializes as one lotes element there. TypeName supplies a
    ''' hyphenated schema type name that a VB identifier cannot spell, so the class name and the XML
    ''' type name differ. DebuggerStepThrough makes the debugger step over these accessors instead
    ''' of into them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="lot-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class lot2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Backing fields carry the values. Only the property setters raise PropertyChanged, so a
        ''' write made straight to a field inside the class notifies no subscriber.
        ''' </summary>
        Private ordemField As String
        
        Private designacaoField As String
        
        ''' <summary>
        ''' Null here means the lot serializes with no cpvs-lote children at all.
        ''' </summary>
        Private cpvsloteField() As cpvlot2018Type
        
        ''' <summary>
        ''' A Double starts at 0, which cannot be told apart from a genuine zero price, so the
        ''' paired Specified flag below records whether the value is present.
        ''' </summary>
        Private precobaseField As Double
        
        Private precobaseFieldSpecified As Boolean
        
        ''' <summary>
        ''' Serialized as an attribute rather than an element; see the temagregado property.
        ''' </summary>
        Private temagregadoField As Boolean
        
        Private temagregadoFieldSpecified As Boolean
        
        ''' <summary>
        ''' When any element of a type sets Order, XmlSerializer requires Order on all of that
        ''' type's elements and writes them in ascending Order. A member added later needs the next
        ''' number, 4 here, or the serializer rejects the type. Because no name is given, the
        ''' element takes the property name, ordem.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property ordem() As String
            Get
                Return Me.ordemField
            End Get
            Set
                Me.ordemField = value
                ' Each setter raises the event unconditionally, even when the new value equals the
                ' old one, so a handler may be notified repeatedly for the same value.
                ' XmlSerializer also fills properties through these setters while reading, on a
                ' fresh object that has no handlers yet.
                Me.RaisePropertyChanged("ordem")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property designacao() As String
            Get
                Return Me.designacaoField
            End Get
            Set
                Me.designacaoField = value
                Me.RaisePropertyChanged("designacao")
            End Set
        End Property
        
        ''' <summary>
        ''' There is no XmlArray wrapper, so each array item is written as its own cpvs-lote element
        ''' directly inside the lot, in array order; an array of two items produces two sibling
        ''' cpvs-lote elements.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("cpvs-lote", Order:=2)>  _
        Public Property cpvslote() As cpvlot2018Type()
            Get
                Return Me.cpvsloteField
            End Get
            Set
                ' The array reference is stored as passed. Editing its items afterwards raises no
                ' event, because only replacing the whole array goes through this setter.
                Me.cpvsloteField = value
                Me.RaisePropertyChanged("cpvslote")
            End Set
        End Property
        
        ''' <summary>
        ''' Written only while precobaseSpecified is True. Setting precobase to 1500 alone leaves
        ''' the flag False, and the preco-base element is silently dropped from the XML, so both
        ''' must be set.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("preco-base", Order:=3)>  _
        Public Property precobase() As Double
            Get
                Return Me.precobaseField
            End Get
            Set
                Me.precobaseField = value
                Me.RaisePropertyChanged("precobase")
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML. XmlSerializer pairs it with precobase
        ''' through the name pattern of member name plus Specified, and sets it True when reading a
        ''' document that contains preco-base. Renaming either property breaks that pairing.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property precobaseSpecified() As Boolean
            Get
                Return Me.precobaseFieldSpecified
            End Get
            Set
                Me.precobaseFieldSpecified = value
                Me.RaisePropertyChanged("precobaseSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' XmlAttribute puts tem-agregado on the lot element itself, as tem-agregado="true" or
        ''' "false", instead of writing a child element, which is why this property carries no
        ''' Order.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute("tem-agregado")>  _
        Public Property temagregado() As Boolean
            Get
                Return Me.temagregadoField
            End Get
            Set
                Me.temagregadoField = value
                Me.RaisePropertyChanged("temagregado")
            End Set
        End Property
        
        ''' <summary>
        ''' While this stays False the attribute is left out entirely, even when temagregado is
        ''' True.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property temagregadoSpecified() As Boolean
            Get
                Return Me.temagregadoFieldSpecified
            End Get
            Set
                Me.temagregadoFieldSpecified = value
                Me.RaisePropertyChanged("temagregadoSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' Part of INotifyPropertyChanged; it lets data binding or other listeners track edits to a
        ''' lot.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected, so derived classes can notify as well. RaiseEvent does nothing when no
        ''' handler is attached, so the setters also work on objects nobody listens to. The name
        ''' passed must match the property name exactly, because listeners match on that text;
        ''' renaming a property means renaming its literal too.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Models a whole contracting procedure sent to or read from the service; without TypeName, the
    ''' schema type name is the class name itself. It nests entities, lots, CPV entries, criterion
    ''' weights, execution places and environmental criteria, so serializing one instance writes the
    ''' complete tree in the element order set on its properties.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class contractingProcedure2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Long defaults to 0. The flag below decides whether id-procedimento is emitted, so a
        ''' procedure that has no id yet can leave the element out.
        ''' </summary>
        Private idprocedimentoField As Long
        
        Private idprocedimentoFieldSpecified As Boolean
        
        ''' <summary>
        ''' Each entry becomes one entidades-adjudicantes element; null writes none.
        ''' </summary>
        Private entidadesadjudicantesField() As membroagrupamento2018Type
        
        ''' <summary>
        ''' This Long has no Specified partner, so it is written on every serialization, as 0 when
        ''' never assigned. The same holds for the other value-type members below that lack a flag.
        ''' </summary>
        Private numeroprocedimentoplataformaeletronicaField As Long
        
        Private idtipoprocedimentoField As Long
        
        ''' <summary>
        ''' Paired with the flag below, so the XML can omit this Boolean instead of sending false.
        ''' </summary>
        Private ajustedirectosimplificadoField As Boolean
        
        Private ajustedirectosimplificadoFieldSpecified As Boolean
        
        Private idtiporegimecontratacaoField As Long
        
        ''' <summary>
        ''' A Boolean without a flag is always written, so an unset value goes out as false rather
        ''' than being absent.
        ''' </summary>
        Private centralField As Boolean
        
        Private referenciainternaField As String
        
        Private designacaoField As String
        
        Private descricaoField As String
        
        Private aoabrigoacordoquadroField As Boolean
        
        Private celebracaoacordoquadroField As Boolean
        
        Private idprocedimentoacordoquadroField As Long
        
        Private idprocedimentoacordoquadroFieldSpecified As Boolean
        
        ''' <summary>
        ''' Held as strings, with each entry written as a separate ids-tipo-contrato element.
        ''' </summary>
        Private idstipocontratoField() As String
        
        Private idtipofundamentacaocontratacaoField As Long
        
        ''' <summary>
        ''' Procedure-level base price, separate from each lot's own precobase. Each one needs its
        ''' own flag set before it is sent.
        ''' </summary>
        Private precobaseField As Double
        
        Private precobaseFieldSpecified As Boolean
        
        Private fundamentacaonaoprecobaseField As String
        
        ''' <summary>
        ''' A count stored as Long. With its flag False, the maximum is simply not stated in the
        ''' XML.
        ''' </summary>
        Private numeromaximolotesporadjudicatarioField As Long
        
        Private numeromaximolotesporadjudicatarioFieldSpecified As Boolean
        
        ''' <summary>
        ''' Links the two data classes: each lot2018Type here becomes one lotes element inside the
        ''' procedure.
        ''' </summary>
        Private lotesField() As lot2018Type
        
        Private fundamentacaonaoutilizacaolotesField As String
        
        ''' <summary>
        ''' Contract-level CPV entries use cpvcontrato2018Type, a different type from the
        ''' cpvlot2018Type entries held per lot.
        ''' </summary>
        Private cpvscontratoField() As cpvcontrato2018Type
        
        ''' <summary>
        ''' Stored as text but declared as xs:integer on its property. The setter does no numeric
        ''' check, so the caller must supply digits the receiver accepts.
        ''' </summary>
        Private numeroconvidadosField As String
        
        Private habilitacaoexercicioatividadeprofissionalField As Boolean
        
        Private informacaohabilitacaoexercicioatividadeprofissionalField As String
        
        Private contratosreservadosField As Boolean
        
        Private informacaocontratosreservadosField As String
        
        Private tipoprazoexecucaoField As String
        
        Private prazoexecucaoField As String
        
        Private renovacoesField As Boolean
        
        Private numerorenovacoesmaximaField As String
        
        Private idcriterioadjudicacaoField As String
        
        ''' <summary>
        ''' Quality and cost weights share procurementcriterionweightType and differ only in the
        ''' element name each array is written under.
        ''' </summary>
        Private fatorqualidadeField() As procurementcriterionweightType
        
        Private fatorcustoField() As procurementcriterionweightType
        
        Private dispensacaucaoField As Boolean
        
        ''' <summary>
        ''' A percentage held as Double. With its flag False, the element is omitted even if a value
        ''' was assigned.
        ''' </summary>
        Private prestacaocaucaopercentagemField As Double
        
        Private prestacaocaucaopercentagemFieldSpecified As Boolean
        
        ''' <summary>
        ''' One local-execucao element is written per entry.
        ''' </summary>
        Private localexecucaoField() As localexecucao2018Type
        
        ''' <summary>
        ''' Flag-paired, like leilaoeletronico below, so an absent element is distinct from false.
        ''' </summary>
        Private fasenegociacaoField As Boolean
        
        Private fasenegociacaoFieldSpecified As Boolean
        
        Private leilaoeletronicoField As Boolean
        
        Private leilaoeletronicoFieldSpecified As Boolean
        
        ''' <summary>
        ''' No flag, so the element always appears. An unassigned Date is Date.MinValue and goes out
        ''' as that year-one date.
        ''' </summary>
        Private datadecisaocontratarField As Date
        
        Private prazoapresentacaopropostasField As Date
        
        ''' <summary>
        ''' Written on every serialization, as 0 when unassigned.
        ''' </summary>
        Private duracaomanutencaopropostasField As Long
        
        Private parecerprevioField As Boolean
        
        Private parecerprevionumeroField As String
        
        ''' <summary>
        ''' Unlike the two dates above, this one has a Specified flag, so it can be left out of the
        ''' XML.
        ''' </summary>
        Private parecerpreviodataField As Date
        
        Private parecerpreviodataFieldSpecified As Boolean
        
        Private gestorprocedimentoField As String
        
        Private juriField As String
        
        Private gestorcontratoField As String
        
        Private orgaocompetentedecisaocontratarField As String
        
        Private precoanormalmentebaixoField As Boolean
        
        Private insrumentosmetodocalculoField As String
        
        Private consultapreliminarField As Boolean
        
        Private agregacaoprocedimentosField As Boolean
        
        ''' <summary>
        ''' Each Long becomes a separate id-agregacao-procedimentos element.
        ''' </summary>
        Private idagregacaoprocedimentosField() As Long
        
        Private parametroscadernoencargosField As String
        
        ''' <summary>
        ''' Sent only with its flag True. The free-text fundamentacaoajustedireto next to it is a
        ''' String and is omitted simply by leaving it null.
        ''' </summary>
        Private idfundamentacaoajustediretoField As Long
        
        Private idfundamentacaoajustediretoFieldSpecified As Boolean
        
        Private fundamentacaoajustediretoField As String
        
        Private aoabrigoinstrumentoprocedimentalespecialField As Boolean
        
        ''' <summary>
        ''' Paired with a flag. The aoabrigoinstrumentoprocedimentalespecial Boolean before it has
        ''' none and is always written.
        ''' </summary>
        Private idprocedimentoinstrumentoprocedimentalespecialField As Long
        
        Private idprocedimentoinstrumentoprocedimentalespecialFieldSpecified As Boolean
        
        ''' <summary>
        ''' A single nested object rather than an array; null leaves criterios-ambientais out.
        ''' </summary>
        Private criteriosambientaisField As ambientCriteria2018Type
        
        ''' <summary>
        ''' Order restarts at 0 for each type; in this class the numbers run from 0 to 58 across the
        ''' serialized properties.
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
        ''' Specified flags take no Order number, because XmlIgnore removes them from the element
        ''' sequence, so the numbering continues past them without a gap.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property idprocedimentoSpecified() As Boolean
            Get
                Return Me.idprocedimentoFieldSpecified
            End Get
            Set
                Me.idprocedimentoFieldSpecified = value
                Me.RaisePropertyChanged("idprocedimentoSpecified")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("entidades-adjudicantes", Order:=1)>  _
        Public Property entidadesadjudicantes() As membroagrupamento2018Type()
            Get
                Return Me.entidadesadjudicantesField
            End Get
            Set
                Me.entidadesadjudicantesField = value
                Me.RaisePropertyChanged("entidadesadjudicantes")
            End Set
        End Property
        
        ''' <summary>
        ''' The element name is given explicitly because the hyphenated XML name cannot be a VB
        ''' identifier.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("numero-procedimento-plataforma-eletronica", Order:=2)>  _
        Public Property numeroprocedimentoplataformaeletronica() As Long
            Get
                Return Me.numeroprocedimentoplataformaeletronicaField
            End Get
            Set
                Me.numeroprocedimentoplataformaeletronicaField = value
                Me.RaisePropertyChanged("numeroprocedimentoplataformaeletronica")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("id-tipo-procedimento", Order:=3)>  _
        Public Property idtipoprocedimento() As Long
            Get
                Return Me.idtipoprocedimentoField
            End Get
            Set
                Me.idtipoprocedimentoField = value
                Me.RaisePropertyChanged("idtipoprocedimento")
            End Set
        End Property
        
        ''' <summary>
        ''' Emitted only with ajustedirectosimplificadoSpecified True, so three states can reach the
        ''' XML: absent, true or false.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("ajuste-directo-simplificado", Order:=4)>  _
        Public Property ajustedirectosimplificado() As Boolean
            Get
                Return Me.ajustedirectosimplificadoField
            End Get
            Set
                Me.ajustedirectosimplificadoField = value
                Me.RaisePropertyChanged("ajustedirectosimplificado")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ajustedirectosimplificadoSpecified() As Boolean
            Get
                Return Me.ajustedirectosimplificadoFieldSpecified
            End Get
            Set
                Me.ajustedirectosimplificadoFieldSpecified = value
                Me.RaisePropertyChanged("ajustedirectosimplificadoSpecified")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("id-tipo-regime-contratacao", Order:=5)>  _
        Public Property idtiporegimecontratacao() As Long
            Get
                Return Me.idtiporegimecontratacaoField
            End Get
            Set
                Me.idtiporegimecontratacaoField = value
                Me.RaisePropertyChanged("idtiporegimecontratacao")
            End Set
        End Property
        
        ''' <summary>
        ''' No explicit name is given, so the element is named central after the property.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=6)>  _
        Public Property central() As Boolean
            Get
                Return Me.centralField
            End Get
            Set
                Me.centralField = value
                Me.RaisePropertyChanged("central")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("referencia-interna", Order:=7)>  _
        Public Property referenciainterna() As String
            Get
                Return Me.referenciainternaField
            End Get
            Set
                Me.referenciainternaField = value
                Me.RaisePropertyChanged("referenciainterna")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=8)>  _
        Public Property designacao() As String
            Get
                Return Me.designacaoField
            End Get
            Set
                Me.designacaoField = value
                Me.RaisePropertyChanged("designacao")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=9)>  _
        Public Property descricao() As String
            Get
                Return Me.descricaoField
            End Get
            Set
                Me.descricaoField = value
                Me.RaisePropertyChanged("descricao")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("ao-abrigo-acordo-quadro", Order:=10)>  _
        Public Property aoabrigoacordoquadro() As Boolean
            Get
                Return Me.aoabrigoacordoquadroField
            End Get
            Set
                Me.aoabrigoacordoquadroField = value
                Me.RaisePropertyChanged("aoabrigoacordoquadro")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("celebracao-acordo-quadro", Order:=11)>  _
        Public Property celebracaoacordoquadro() As Boolean
            Get
                Return Me.celebracaoacordoquadroField
            End Get
            Set
                Me.celebracaoacordoquadroField = value
                Me.RaisePropertyChanged("celebracaoacordoquadro")
            End Set
        End Property
        
        ''' <summary>
        ''' Sent only when its own flag is set, independently of aoabrigoacordoquadro; nothing in
        ''' this class keeps the two consistent.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("id-procedimento-acordo-quadro", Order:=12)>  _
        Public Property idprocedimentoacordoquadro() As Long
            Get
                Return Me.idprocedimentoacordoquadroField
            End Get
            Set
                Me.idprocedimentoacordoquadroField = value
                Me.RaisePropertyChanged("idprocedimentoacordoquadro")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property idprocedimentoacordoquadroSpecified() As Boolean
            Get
                Return Me.idprocedimentoacordoquadroFieldSpecified
            End Get
            Set
                Me.idprocedimentoacordoquadroFieldSpecified = value
                Me.RaisePropertyChanged("idprocedimentoacordoquadroSpecified")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("ids-tipo-contrato", Order:=13)>  _
        Public Property idstipocontrato() As String()
            Get
                Return Me.idstipocontratoField
            End Get
            Set
                Me.idstipocontratoField = value
                Me.RaisePropertyChanged("idstipocontrato")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("id-tipo-fundamentacao-contratacao", Order:=14)>  _
        Public Property idtipofundamentacaocontratacao() As Long
            Get
                Return Me.idtipofundamentacaocontratacaoField
            End Get
            Set
                Me.idtipofundamentacaocontratacaoField = value
                Me.RaisePropertyChanged("idtipofundamentacaocontratacao")
            End Set
        End Property
        
        ''' <summary>
        ''' Uses the same preco-base element name as lot2018Type. The two never clash, because one
        ''' sits under the procedure and the other under each lotes element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("preco-base", Order:=15)>  _
        Public Property precobase() As Double
            Get
                Return Me.precobaseField
            End Get
            Set
                Me.precobaseField = value
                Me.RaisePropertyChanged("precobase")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property precobaseSpecified() As Boolean
            Get
                Return Me.precobaseFieldSpecified
            End Get
            Set
                Me.precobaseFieldSpecified = value
                Me.RaisePropertyChanged("precobaseSpecified")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("fundamentacao-nao-preco-base", Order:=16)>  _
        Public Property fundamentacaonaoprecobase() As String
            Get
                Return Me.fundamentacaonaoprecobaseField
            End Get
            Set
                Me.fundamentacaonaoprecobaseField = value
                Me.RaisePropertyChanged("fundamentacaonaoprecobase")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("numero-maximo-lotes-por-adjudicatario", Order:=17)>  _
        Public Property numeromaximolotesporadjudicatario() As Long
            Get
                Return Me.numeromaximolotesporadjudicatarioField
            End Get
            Set
                Me.numeromaximolotesporadjudicatarioField = value
                Me.RaisePropertyChanged("numeromaximolotesporadjudicatario")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property numeromaximolotesporadjudicatarioSpecified() As Boolean
            Get
                Return Me.numeromaximolotesporadjudicatarioFieldSpecified
            End Get
            Set
                Me.numeromaximolotesporadjudicatarioFieldSpecified = value
                Me.RaisePropertyChanged("numeromaximolotesporadjudicatarioSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' Assigning a new array raises one lotes notification. The lots inside keep their own
        ''' PropertyChanged events, and this class does not forward them.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("lotes", Order:=18)>  _
        Public Property lotes() As lot2018Type()
            Get
                Return Me.lotesField
            End Get
            Set
                Me.lotesField = value
                Me.RaisePropertyChanged("lotes")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("fundamentacao-nao-utilizacao-lotes", Order:=19)>  _
        Public Property fundamentacaonaoutilizacaolotes() As String
            Get
                Return Me.fundamentacaonaoutilizacaolotesField
            End Get
            Set
                Me.fundamentacaonaoutilizacaolotesField = value
                Me.RaisePropertyChanged("fundamentacaonaoutilizacaolotes")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("cpvs-contrato", Order:=20)>  _
        Public Property cpvscontrato() As cpvcontrato2018Type()
            Get
                Return Me.cpvscontratoField
            End Get
            Set
                Me.cpvscontratoField = value
                Me.RaisePropertyChanged("cpvscontrato")
            End Set
        End Property
        
        ''' <summary>
        ''' DataType integer makes XmlSerializer write the string as an xs:integer value. Holding it
        ''' as a String keeps numbers of any size, since xs:integer has no upper bound.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("numero-convidados", DataType:="integer", Order:=21)>  _
        Public Property numeroconvidados() As String
            Get
                Return Me.numeroconvidadosField
            End Get
            Set
                Me.numeroconvidadosField = value
                Me.RaisePropertyChanged("numeroconvidados")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("habilitacao-exercicio-atividade-profissional", Order:=22)>  _
        Public Property habilitacaoexercicioatividadeprofissional() As Boolean
            Get
                Return Me.habilitacaoexercicioatividadeprofissionalField
            End Get
            Set
                Me.habilitacaoexercicioatividadeprofissionalField = value
                Me.RaisePropertyChanged("habilitacaoexercicioatividadeprofissional")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("informacao-habilitacao-exercicio-atividade-profissional", Order:=23)>  _
        Public Property informacaohabilitacaoexercicioatividadeprofissional() As String
            Get
                Return Me.informacaohabilitacaoexercicioatividadeprofissionalField
            End Get
            Set
                Me.informacaohabilitacaoexercicioatividadeprofissionalField = value
                Me.RaisePropertyChanged("informacaohabilitacaoexercicioatividadeprofissional")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("contratos-reservados", Order:=24)>  _
        Public Property contratosreservados() As Boolean
            Get
                Return Me.contratosreservadosField
            End Get
            Set
                Me.contratosreservadosField = value
                Me.RaisePropertyChanged("contratosreservados")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("informacao-contratos-reservados", Order:=25)>  _
        Public Property informacaocontratosreservados() As String
            Get
                Return Me.informacaocontratosreservadosField
            End Get
            Set
                Me.informacaocontratosreservadosField = value
                Me.RaisePropertyChanged("informacaocontratosreservados")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("tipo-prazo-execucao", Order:=26)>  _
        Public Property tipoprazoexecucao() As String
            Get
                Return Me.tipoprazoexecucaoField
            End Get
            Set
                Me.tipoprazoexecucaoField = value
                Me.RaisePropertyChanged("tipoprazoexecucao")
            End Set
        End Property
        
        ''' <summary>
        ''' Another xs:integer carried as a String, written straight after tipo-prazo-execucao.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("prazo-execucao", DataType:="integer", Order:=27)>  _
        Public Property prazoexecucao() As String
            Get
                Return Me.prazoexecucaoField
            End Get
            Set
                Me.prazoexecucaoField = value
                Me.RaisePropertyChanged("prazoexecucao")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=28)>  _
        Public Property renovacoes() As Boolean
            Get
                Return Me.renovacoesField
            End Get
            Set
                Me.renovacoesField = value
                Me.RaisePropertyChanged("renovacoes")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("numero-renovacoes-maxima", DataType:="integer", Order:=29)>  _
        Public Property numerorenovacoesmaxima() As String
            Get
                Return Me.numerorenovacoesmaximaField
            End Get
            Set
                Me.numerorenovacoesmaximaField = value
                Me.RaisePropertyChanged("numerorenovacoesmaxima")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("id-criterio-adjudicacao", Order:=30)>  _
        Public Property idcriterioadjudicacao() As String
            Get
                Return Me.idcriterioadjudicacaoField
            End Get
            Set
                Me.idcriterioadjudicacaoField = value
                Me.RaisePropertyChanged("idcriterioadjudicacao")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("fator-qualidade", Order:=31)>  _
        Public Property fatorqualidade() As procurementcriterionweightType()
            Get
                Return Me.fatorqualidadeField
            End Get
            Set
                Me.fatorqualidadeField = value
                Me.RaisePropertyChanged("fatorqualidade")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("fator-custo", Order:=32)>  _
        Public Property fatorcusto() As procurementcriterionweightType()
            Get
                Return Me.fatorcustoField
            End Get
            Set
                Me.fatorcustoField = value
                Me.RaisePropertyChanged("fatorcusto")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("dispensa-caucao", Order:=33)>  _
        Public Property dispensacaucao() As Boolean
            Get
                Return Me.dispensacaucaoField
            End Get
            Set
                Me.dispensacaucaoField = value
                Me.RaisePropertyChanged("dispensacaucao")
            End Set
        End Property
        
        ''' <summary>
        ''' Serialized only when prestacaocaucaopercentagemSpecified is True. The dispensa-caucao
        ''' element at Order 33 is written regardless, because it has no flag.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("prestacao-caucao-percentagem", Order:=34)>  _
        Public Property prestacaocaucaopercentagem() As Double
            Get
                Return Me.prestacaocaucaopercentagemField
            End Get
            Set
                Me.prestacaocaucaopercentagemField = value
                Me.RaisePropertyChanged("prestacaocaucaopercentagem")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property prestacaocaucaopercentagemSpecified() As Boolean
            Get
                Return Me.prestacaocaucaopercentagemFieldSpecified
            End Get
            Set
                Me.prestacaocaucaopercentagemFieldSpecified = value
                Me.RaisePropertyChanged("prestacaocaucaopercentagemSpecified")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("local-execucao", Order:=35)>  _
        Public Property localexecucao() As localexecucao2018Type()
            Get
                Return Me.localexecucaoField
            End Get
            Set
                Me.localexecucaoField = value
                Me.RaisePropertyChanged("localexecucao")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("fase-negociacao", Order:=36)>  _
        Public Property fasenegociacao() As Boolean
            Get
                Return Me.fasenegociacaoField
            End Get
            Set
                Me.fasenegociacaoField = value
                Me.RaisePropertyChanged("fasenegociacao")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property fasenegociacaoSpecified() As Boolean
            Get
                Return Me.fasenegociacaoFieldSpecified
            End Get
            Set
                Me.fasenegociacaoFieldSpecified = value
                Me.RaisePropertyChanged("fasenegociacaoSpecified")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("leilao-eletronico", Order:=37)>  _
        Public Property leilaoeletronico() As Boolean
            Get
                Return Me.leilaoeletronicoField
            End Get
            Set
                Me.leilaoeletronicoField = value
                Me.RaisePropertyChanged("leilaoeletronico")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property leilaoeletronicoSpecified() As Boolean
            Get
                Return Me.leilaoeletronicoFieldSpecified
            End Get
            Set
                Me.leilaoeletronicoFieldSpecified = value
                Me.RaisePropertyChanged("leilaoeletronicoSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' DataType date writes only the calendar day, so any time of day on the assigned value is
        ''' lost on output and comes back as midnight when read.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("data-decisao-contratar", DataType:="date", Order:=38)>  _
        Public Property datadecisaocontratar() As Date
            Get
                Return Me.datadecisaocontratarField
            End Get
            Set
                Me.datadecisaocontratarField = value
                Me.RaisePropertyChanged("datadecisaocontratar")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("prazo-apresentacao-propostas", DataType:="date", Order:=39)>  _
        Public Property prazoapresentacaopropostas() As Date
            Get
                Return Me.prazoapresentacaopropostasField
            End Get
            Set
                Me.prazoapresentacaopropostasField = value
                Me.RaisePropertyChanged("prazoapresentacaopropostas")
            End Set
        End Property
        
        ''' <summary>
        ''' A Long with no flag, so 0 is sent when unset.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("duracao-manutencao-propostas", Order:=40)>  _
        Public Property duracaomanutencaopropostas() As Long
            Get
                Return Me.duracaomanutencaopropostasField
            End Get
            Set
                Me.duracaomanutencaopropostasField = value
                Me.RaisePropertyChanged("duracaomanutencaopropostas")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("parecer-previo", Order:=41)>  _
        Public Property parecerprevio() As Boolean
            Get
                Return Me.parecerprevioField
            End Get
            Set
                Me.parecerprevioField = value
                Me.RaisePropertyChanged("parecerprevio")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("parecer-previo-numero", Order:=42)>  _
        Public Property parecerprevionumero() As String
            Get
                Return Me.parecerprevionumeroField
            End Get
            Set
                Me.parecerprevionumeroField = value
                Me.RaisePropertyChanged("parecerprevionumero")
            End Set
        End Property
        
        ''' <summary>
        ''' Serialized as a date like the others, but only when parecerpreviodataSpecified is True.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("parecer-previo-data", DataType:="date", Order:=43)>  _
        Public Property parecerpreviodata() As Date
            Get
                Return Me.parecerpreviodataField
            End Get
            Set
                Me.parecerpreviodataField = value
                Me.RaisePropertyChanged("parecerpreviodata")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property parecerpreviodataSpecified() As Boolean
            Get
                Return Me.parecerpreviodataFieldSpecified
            End Get
            Set
                Me.parecerpreviodataFieldSpecified = value
                Me.RaisePropertyChanged("parecerpreviodataSpecified")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("gestor-procedimento", Order:=44)>  _
        Public Property gestorprocedimento() As String
            Get
                Return Me.gestorprocedimentoField
            End Get
            Set
                Me.gestorprocedimentoField = value
                Me.RaisePropertyChanged("gestorprocedimento")
            End Set
        End Property
        
        ''' <summary>
        ''' The element is named juri after the property, since no name is given.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=45)>  _
        Public Property juri() As String
            Get
                Return Me.juriField
            End Get
            Set
                Me.juriField = value
                Me.RaisePropertyChanged("juri")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("gestor-contrato", Order:=46)>  _
        Public Property gestorcontrato() As String
            Get
                Return Me.gestorcontratoField
            End Get
            Set
                Me.gestorcontratoField = value
                Me.RaisePropertyChanged("gestorcontrato")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("orgao-competente-decisao-contratar", Order:=47)>  _
        Public Property orgaocompetentedecisaocontratar() As String
            Get
                Return Me.orgaocompetentedecisaocontratarField
            End Get
            Set
                Me.orgaocompetentedecisaocontratarField = value
                Me.RaisePropertyChanged("orgaocompetentedecisaocontratar")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("preco-anormalmente-baixo", Order:=48)>  _
        Public Property precoanormalmentebaixo() As Boolean
            Get
                Return Me.precoanormalmentebaixoField
            End Get
            Set
                Me.precoanormalmentebaixoField = value
                Me.RaisePropertyChanged("precoanormalmentebaixo")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("insrumentos-metodo-calculo", Order:=49)>  _
        Public Property insrumentosmetodocalculo() As String
            Get
                Return Me.insrumentosmetodocalculoField
            End Get
            Set
                Me.insrumentosmetodocalculoField = value
                Me.RaisePropertyChanged("insrumentosmetodocalculo")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("consulta-preliminar", Order:=50)>  _
        Public Property consultapreliminar() As Boolean
            Get
                Return Me.consultapreliminarField
            End Get
            Set
                Me.consultapreliminarField = value
                Me.RaisePropertyChanged("consultapreliminar")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("agregacao-procedimentos", Order:=51)>  _
        Public Property agregacaoprocedimentos() As Boolean
            Get
                Return Me.agregacaoprocedimentosField
            End Get
            Set
                Me.agregacaoprocedimentosField = value
                Me.RaisePropertyChanged("agregacaoprocedimentos")
            End Set
        End Property
        
        ''' <summary>
        ''' Array items repeat as sibling elements in array order; an empty or null array
        ''' contributes nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("id-agregacao-procedimentos", Order:=52)>  _
        Public Property idagregacaoprocedimentos() As Long()
            Get
                Return Me.idagregacaoprocedimentosField
            End Get
            Set
                Me.idagregacaoprocedimentosField = value
                Me.RaisePropertyChanged("idagregacaoprocedimentos")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("parametros-caderno-encargos", Order:=53)>  _
        Public Property parametroscadernoencargos() As String
            Get
                Return Me.parametroscadernoencargosField
            End Get
            Set
                Me.parametroscadernoencargosField = value
                Me.RaisePropertyChanged("parametroscadernoencargos")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("id-fundamentacao-ajuste-direto", Order:=54)>  _
        Public Property idfundamentacaoajustedireto() As Long
            Get
                Return Me.idfundamentacaoajustediretoField
            End Get
            Set
                Me.idfundamentacaoajustediretoField = value
                Me.RaisePropertyChanged("idfundamentacaoajustedireto")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property idfundamentacaoajustediretoSpecified() As Boolean
            Get
                Return Me.idfundamentacaoajustediretoFieldSpecified
            End Get
            Set
                Me.idfundamentacaoajustediretoFieldSpecified = value
                Me.RaisePropertyChanged("idfundamentacaoajustediretoSpecified")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("fundamentacao-ajuste-direto", Order:=55)>  _
        Public Property fundamentacaoajustedireto() As String
            Get
                Return Me.fundamentacaoajustediretoField
            End Get
            Set
                Me.fundamentacaoajustediretoField = value
                Me.RaisePropertyChanged("fundamentacaoajustedireto")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("ao-abrigo-instrumento-procedimental-especial", Order:=56)>  _
        Public Property aoabrigoinstrumentoprocedimentalespecial() As Boolean
            Get
                Return Me.aoabrigoinstrumentoprocedimentalespecialField
            End Get
            Set
                Me.aoabrigoinstrumentoprocedimentalespecialField = value
                Me.RaisePropertyChanged("aoabrigoinstrumentoprocedimentalespecial")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("id-procedimento-instrumento-procedimental-especial", Order:=57)>  _
        Public Property idprocedimentoinstrumentoprocedimentalespecial() As Long
            Get
                Return Me.idprocedimentoinstrumentoprocedimentalespecialField
            End Get
            Set
                Me.idprocedimentoinstrumentoprocedimentalespecialField = value
                Me.RaisePropertyChanged("idprocedimentoinstrumentoprocedimentalespecial")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property idprocedimentoinstrumentoprocedimentalespecialSpecified() As Boolean
            Get
                Return Me.idprocedimentoinstrumentoprocedimentalespecialFieldSpecified
            End Get
            Set
                Me.idprocedimentoinstrumentoprocedimentalespecialFieldSpecified = value
                Me.RaisePropertyChanged("idprocedimentoinstrumentoprocedimentalespecialSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' A null value writes no criterios-ambientais element. A set value is written as a nested
        ''' element holding that object's own members.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("criterios-ambientais", Order:=58)>  _
        Public Property criteriosambientais() As ambientCriteria2018Type
            Get
                Return Me.criteriosambientaisField
            End Get
            Set
                Me.criteriosambientaisField = value
                Me.RaisePropertyChanged("criteriosambientais")
            End Set
        End Property
        
        ''' <summary>
        ''' Lets listeners observe edits to any procedure property, including replacement of its
        ''' nested arrays.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Called by each setter in this class with that property's own name.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Wraps the credential sent with service requests as a single api-key element. Only the string
    ''' is carried; nothing here reads or checks it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class request2018
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds the key text exactly as set by the caller. Null leaves the api-key element out,
        ''' because XmlSerializer omits null strings for elements that are not marked nullable.
        ''' </summary>
        Private apikeyField As String
        
        <System.Xml.Serialization.XmlElementAttribute("api-key", Order:=0)>  _
        Public Property apikey() As String
            Get
                Return Me.apikeyField
            End Get
            Set
                Me.apikeyField = value
                ' Notifies under the name apikey on each assignment, matching the property name
                ' that listeners compare against.
                Me.RaisePropertyChanged("apikey")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
End Namespace
