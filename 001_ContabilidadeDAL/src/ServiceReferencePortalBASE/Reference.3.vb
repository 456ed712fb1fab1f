' Five data classes map to XML types in one shared namespace through XmlSerializer, and
' frameworkAgreement2018Type holds fornecedoracordoquadro items in its fornecedores array. Each
' public property reads and writes a private backing field, and each setter then raises
' PropertyChanged through its class's own RaisePropertyChanged, so bound listeners see the stored
' value. XML element names and their order come from the XmlElementAttribute name and Order
' arguments, not from the VB property names. Optional value-type elements are paired with
' XmlIgnore'd Specified flags that the serializer reads. No setter changes its partner, so a
' caller must set the value and its flag together before serializing.
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace ServiceReferencePortalBASE
    
    ''' <summary>
    ''' Maps to the XML type named in XmlTypeAttribute, so renaming the VB class leaves the XML
    ''' unchanged. It has 21 serialized elements, numbered by Order from 0 to 20. Four of them, the
    ''' two dates and the two Booleans that have Specified partners, can be left out of the output.
    ''' DebuggerStepThrough makes the debugger step over these accessors instead of into them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="relatorio-execucao-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class relatorioexecucao2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Has no Specified partner, so id-procedimento is written on every serialization, and an
        ''' instance that was never set writes 0.
        ''' </summary>
        Private idprocedimentoField As Long
        
        ''' <summary>
        ''' An array property marked with XmlElementAttribute is written as repeated
        ''' entidades-adjudicantes elements directly under the parent, with no wrapper element. When
        ''' it is Nothing, no element is written. On read, the serializer builds the array from
        ''' however many repeated elements it finds.
        ''' </summary>
        Private entidadesadjudicantesField() As membroagrupamento2018Type
        
        Private idtipoprocedimentoField As String
        
        Private descricaoField As String
        
        ''' <summary>
        ''' Each string becomes its own ids-tipo-contrato element, in array order. A Nothing array
        ''' produces no elements at all.
        ''' </summary>
        Private idstipocontratoField() As String
        
        Private idtiponaturezacontratoField As String
        
        Private idtiporegimecontratacaoField As String
        
        ''' <summary>
        ''' Serialized the same way as the other arrays, as repeated cpvs-contrato elements. Each
        ''' item is written through its own type's mapping.
        ''' </summary>
        Private cpvscontratoField() As cpvcontrato2018Type
        
        ''' <summary>
        ''' Holds a single object, not an array. When it is Nothing, the adjudicatario element is
        ''' left out.
        ''' </summary>
        Private adjudicatarioField As adjudicatario2018Type
        
        Private idtipofundamentacaocontratacaoField As String
        
        ''' <summary>
        ''' Has no Specified partner, so the element is always written, as 0 when unset. Being a
        ''' binary Double, amounts such as 0.1 are not stored exactly, so totals summed from several
        ''' values can differ from decimal arithmetic in the last digits.
        ''' </summary>
        Private precototalefectivoField As Double
        
        ''' <summary>
        ''' Only the date part reaches the XML, because the property is marked DataType "date". A
        ''' value holding a time of 16:40 comes back from a round trip with the time set to
        ''' midnight.
        ''' </summary>
        Private datadecisaoadjudicacaoField As Date
        
        ''' <summary>
        ''' The serializer writes data-decisao-adjudicacao only while this is True. On read, it sets
        ''' this to True when the element is present, which lets "absent" be told apart from Date's
        ''' default value.
        ''' </summary>
        Private datadecisaoadjudicacaoFieldSpecified As Boolean
        
        ''' <summary>
        ''' Has no Specified partner, so data-fecho-contrato is always written. An unset field
        ''' writes Date.MinValue rather than leaving the element out.
        ''' </summary>
        Private datafechocontratoField As Date
        
        Private outrainformacaorelevanteField As String
        
        Private datadecisaocontratarField As Date
        
        ''' <summary>
        ''' Gates data-decisao-contratar in the same way datadecisaoadjudicacaoFieldSpecified gates
        ''' its date. The value is ignored on write while this is False.
        ''' </summary>
        Private datadecisaocontratarFieldSpecified As Boolean
        
        Private gestorprocedimentoField As String
        
        Private descricaoservicoField As String
        
        ''' <summary>
        ''' A Boolean can only be True or False, so whether the element appears at all is carried by
        ''' the separate flag below.
        ''' </summary>
        Private setorpublicoField As Boolean
        
        ''' <summary>
        ''' While this is False, setor-publico is omitted whatever setorpublicoField holds. A False
        ''' value is written only when this flag is True.
        ''' </summary>
        Private setorpublicoFieldSpecified As Boolean
        
        Private investigacaodesenvolvimentoField As String
        
        ''' <summary>
        ''' Optional in the same way as setorpublicoField. Without the flag below, a False value and
        ''' a missing element would be indistinguishable.
        ''' </summary>
        Private contratosreservadosField As Boolean
        
        ''' <summary>
        ''' Must be set to True alongside contratosreservados for the element to be written. Setting
        ''' the value alone does not change this flag.
        ''' </summary>
        Private contratosreservadosFieldSpecified As Boolean
        
        Private contratosreservadosinfoField As String
        
        ''' <summary>
        ''' Once any member of a class carries Order, XmlSerializer requires every serialized member
        ''' of that class to have one. Any new property therefore needs an Order, and renumbering
        ''' changes the sequence of elements written and expected.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("id-procedimento", Order:=0)>  _
        Public Property idprocedimento() As Long
            Get
                Return Me.idprocedimentoField
            End Get
            Set
                ' The field is assigned before the event is raised, so a handler that reads
                ' idprocedimento already sees the new value.
                Me.idprocedimentoField = value
                ' The setter has no equality check, so assigning the value it already holds still
                ' raises PropertyChanged.
                Me.RaisePropertyChanged("idprocedimento")
            End Set
        End Property
        
        ''' <summary>
        ''' The explicit element name "entidades-adjudicantes" decouples the XML from the VB
        ''' property name.
        ''' </summary>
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
        
        <System.Xml.Serialization.XmlElementAttribute("id-tipo-procedimento", Order:=2)>  _
        Public Property idtipoprocedimento() As String
            Get
                Return Me.idtipoprocedimentoField
            End Get
            Set
                Me.idtipoprocedimentoField = value
                Me.RaisePropertyChanged("idtipoprocedimento")
            End Set
        End Property
        
        ''' <summary>
        ''' No element name is given, so the element is named descricao after the property. Renaming
        ''' this property would therefore rename the XML element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=3)>  _
        Public Property descricao() As String
            Get
                Return Me.descricaoField
            End Get
            Set
                Me.descricaoField = value
                Me.RaisePropertyChanged("descricao")
            End Set
        End Property
        
        ''' <summary>
        ''' The hyphenated name keeps the XML element name independent of this VB name. Each array
        ''' entry becomes one ids-tipo-contrato element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("ids-tipo-contrato", Order:=4)>  _
        Public Property idstipocontrato() As String()
            Get
                Return Me.idstipocontratoField
            End Get
            Set
                Me.idstipocontratoField = value
                Me.RaisePropertyChanged("idstipocontrato")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("id-tipo-natureza-contrato", Order:=5)>  _
        Public Property idtiponaturezacontrato() As String
            Get
                Return Me.idtiponaturezacontratoField
            End Get
            Set
                Me.idtiponaturezacontratoField = value
                Me.RaisePropertyChanged("idtiponaturezacontrato")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("id-tipo-regime-contratacao", Order:=6)>  _
        Public Property idtiporegimecontratacao() As String
            Get
                Return Me.idtiporegimecontratacaoField
            End Get
            Set
                Me.idtiporegimecontratacaoField = value
                Me.RaisePropertyChanged("idtiporegimecontratacao")
            End Set
        End Property
        
        ''' <summary>
        ''' Each array entry becomes one cpvs-contrato element. Assigning a new array raises
        ''' PropertyChanged, but changing an item inside the existing array does not.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("cpvs-contrato", Order:=7)>  _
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
        ''' The element is named after the property because no name is given. A Nothing value omits
        ''' it entirely.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=8)>  _
        Public Property adjudicatario() As adjudicatario2018Type
            Get
                Return Me.adjudicatarioField
            End Get
            Set
                Me.adjudicatarioField = value
                Me.RaisePropertyChanged("adjudicatario")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("id-tipo-fundamentacao-contratacao", Order:=9)>  _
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
        ''' Always written; there is no Specified partner to suppress it.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("preco-total-efectivo", Order:=10)>  _
        Public Property precototalefectivo() As Double
            Get
                Return Me.precototalefectivoField
            End Get
            Set
                Me.precototalefectivoField = value
                Me.RaisePropertyChanged("precototalefectivo")
            End Set
        End Property
        
        ''' <summary>
        ''' With DataType "date", the serializer writes the value as an xsd:date, a date-only text
        ''' form. On read, the time of day is midnight.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("data-decisao-adjudicacao", DataType:="date", Order:=11)>  _
        Public Property datadecisaoadjudicacao() As Date
            Get
                Return Me.datadecisaoadjudicacaoField
            End Get
            Set
                Me.datadecisaoadjudicacaoField = value
                Me.RaisePropertyChanged("datadecisaoadjudicacao")
            End Set
        End Property
        
        ''' <summary>
        ''' XmlSerializer pairs this with datadecisaoadjudicacao purely by the name pattern
        ''' "&lt;property&gt;Specified". Renaming either side breaks the pairing, and the date would
        ''' then be written every time. XmlIgnore keeps the flag itself out of the XML.
        ''' </summary>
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
        ''' Unlike the two other dates in this class, this one has no Specified flag and cannot be
        ''' omitted.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("data-fecho-contrato", DataType:="date", Order:=12)>  _
        Public Property datafechocontrato() As Date
            Get
                Return Me.datafechocontratoField
            End Get
            Set
                Me.datafechocontratoField = value
                Me.RaisePropertyChanged("datafechocontrato")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("outra-informacao-relevante", Order:=13)>  _
        Public Property outrainformacaorelevante() As String
            Get
                Return Me.outrainformacaorelevanteField
            End Get
            Set
                Me.outrainformacaorelevanteField = value
                Me.RaisePropertyChanged("outrainformacaorelevante")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("data-decisao-contratar", DataType:="date", Order:=14)>  _
        Public Property datadecisaocontratar() As Date
            Get
                Return Me.datadecisaocontratarField
            End Get
            Set
                Me.datadecisaocontratarField = value
                Me.RaisePropertyChanged("datadecisaocontratar")
            End Set
        End Property
        
        ''' <summary>
        ''' Controls whether data-decisao-contratar is emitted. It is raised as its own property
        ''' change, separately from the date.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property datadecisaocontratarSpecified() As Boolean
            Get
                Return Me.datadecisaocontratarFieldSpecified
            End Get
            Set
                Me.datadecisaocontratarFieldSpecified = value
                Me.RaisePropertyChanged("datadecisaocontratarSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' A Nothing string makes the serializer leave this element out, so reference-type elements
        ''' need no Specified flag.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("gestor-procedimento", Order:=15)>  _
        Public Property gestorprocedimento() As String
            Get
                Return Me.gestorprocedimentoField
            End Get
            Set
                Me.gestorprocedimentoField = value
                Me.RaisePropertyChanged("gestorprocedimento")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("descricao-servico", Order:=16)>  _
        Public Property descricaoservico() As String
            Get
                Return Me.descricaoservicoField
            End Get
            Set
                Me.descricaoservicoField = value
                Me.RaisePropertyChanged("descricaoservico")
            End Set
        End Property
        
        ''' <summary>
        ''' Written only when setorpublicoSpecified is True.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("setor-publico", Order:=17)>  _
        Public Property setorpublico() As Boolean
            Get
                Return Me.setorpublicoField
            End Get
            Set
                Me.setorpublicoField = value
                Me.RaisePropertyChanged("setorpublico")
            End Set
        End Property
        
        ''' <summary>
        ''' The pairing is matched by name with setorpublico. Listeners receive a separate
        ''' notification for this flag.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property setorpublicoSpecified() As Boolean
            Get
                Return Me.setorpublicoFieldSpecified
            End Get
            Set
                Me.setorpublicoFieldSpecified = value
                Me.RaisePropertyChanged("setorpublicoSpecified")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("investigacao-desenvolvimento", Order:=18)>  _
        Public Property investigacaodesenvolvimento() As String
            Get
                Return Me.investigacaodesenvolvimentoField
            End Get
            Set
                Me.investigacaodesenvolvimentoField = value
                Me.RaisePropertyChanged("investigacaodesenvolvimento")
            End Set
        End Property
        
        ''' <summary>
        ''' Written only when contratosreservadosSpecified is True. A True value with the flag left
        ''' False is silently dropped from the output.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("contratos-reservados", Order:=19)>  _
        Public Property contratosreservados() As Boolean
            Get
                Return Me.contratosreservadosField
            End Get
            Set
                Me.contratosreservadosField = value
                Me.RaisePropertyChanged("contratosreservados")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property contratosreservadosSpecified() As Boolean
            Get
                Return Me.contratosreservadosFieldSpecified
            End Get
            Set
                Me.contratosreservadosFieldSpecified = value
                Me.RaisePropertyChanged("contratosreservadosSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' An ordinary optional string element: it is omitted when Nothing and written when it
        ''' holds any value, including an empty string.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("contratos-reservados-info", Order:=20)>  _
        Public Property contratosreservadosinfo() As String
            Get
                Return Me.contratosreservadosinfoField
            End Get
            Set
                Me.contratosreservadosinfoField = value
                Me.RaisePropertyChanged("contratosreservadosinfo")
            End Set
        End Property
        
        ''' <summary>
        ''' Implements INotifyPropertyChanged. The event carries only the property name, not the old
        ''' or new value.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected, so derived classes can raise notifications too. The name string must match
        ''' the property name exactly, or binding listeners will ignore the notification; renaming a
        ''' property therefore means updating its string.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' In VB, RaiseEvent does nothing when no handler is attached, so setters are safe to
            ' call before anyone subscribes.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Maps to its own XML type name in the same namespace. It has 16 serialized elements, numbered
    ''' 0 to 15. Only id-documento and id-contrato have Specified partners. Every other value-type
    ''' element, including all the Doubles and Booleans, is always written.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="relatorio-sumario-anual-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class relatoriosumarioanual2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Optional through iddocumentoFieldSpecified. When that flag is False, this value is
        ''' ignored on write, even if it is nonzero.
        ''' </summary>
        Private iddocumentoField As Long
        
        ''' <summary>
        ''' Set to True by the serializer when id-documento is read. A caller building a document
        ''' must set it to True, or the element is not written.
        ''' </summary>
        Private iddocumentoFieldSpecified As Boolean
        
        ''' <summary>
        ''' Follows the same optional pattern as iddocumentoField, with idcontratoFieldSpecified as
        ''' its flag.
        ''' </summary>
        Private idcontratoField As Long
        
        Private idcontratoFieldSpecified As Boolean
        
        ''' <summary>
        ''' Short holds -32768 to 32767. A year fits, but an incoming ano-reportado outside that
        ''' range makes deserialization fail.
        ''' </summary>
        Private anoreportadoField As Short
        
        Private gestorcontratoField As String
        
        ''' <summary>
        ''' This Double and the three that follow have no Specified partners, so each is written, as
        ''' 0 when unset. Binary rounding applies to every one of them.
        ''' </summary>
        Private totalidadetrabalhosexecutadosField As Double
        
        Private trabalhoscomplementaresimprevistosField As Double
        
        Private totalidadetrabalhosmenosField As Double
        
        Private trabalhoscomplementaresprevistosnaoaprovadosField As Double
        
        ''' <summary>
        ''' A Single keeps about 7 significant digits, so a value such as 1234.5678 is held
        ''' approximately, as 1234.568.
        ''' </summary>
        Private estimativadesviotemporalField As Single
        
        Private informacaosobredesenvolvimentoobraField As String
        
        Private consignacoestipoField As String
        
        ''' <summary>
        ''' Written as repeated consignacoes-obra elements with no wrapper, or not at all when
        ''' Nothing.
        ''' </summary>
        Private consignacoesobraField() As consignacaoobra2018Type
        
        ''' <summary>
        ''' Has no Specified partner, so subcontratacao is always present, as False by default. This
        ''' class cannot express this element as absent.
        ''' </summary>
        Private subcontratacaoField As Boolean
        
        ''' <summary>
        ''' Holds a single object rather than an array, and it is omitted when Nothing.
        ''' </summary>
        Private subcontratadosField As subcontratado2018Type
        
        ''' <summary>
        ''' Always written, like subcontratacaoField. The same applies to the Boolean field that
        ''' follows.
        ''' </summary>
        Private subcontratacaoobjetoField As Boolean
        
        Private subcontratacaoultrapassalimiteField As Boolean
        
        <System.Xml.Serialization.XmlElementAttribute("id-documento", Order:=0)>  _
        Public Property iddocumento() As Long
            Get
                Return Me.iddocumentoField
            End Get
            Set
                Me.iddocumentoField = value
                Me.RaisePropertyChanged("iddocumento")
            End Set
        End Property
        
        ''' <summary>
        ''' Pairs with iddocumento by name. Renaming either one would make id-documento be written
        ''' every time.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property iddocumentoSpecified() As Boolean
            Get
                Return Me.iddocumentoFieldSpecified
            End Get
            Set
                Me.iddocumentoFieldSpecified = value
                Me.RaisePropertyChanged("iddocumentoSpecified")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("id-contrato", Order:=1)>  _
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
        ''' Pairs with idcontrato by name. XmlIgnore keeps the flag out of the XML itself.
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
        ''' The element must appear as a whole number inside the Short range to be read back.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("ano-reportado", Order:=2)>  _
        Public Property anoreportado() As Short
            Get
                Return Me.anoreportadoField
            End Get
            Set
                Me.anoreportadoField = value
                Me.RaisePropertyChanged("anoreportado")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("gestor-contrato", Order:=3)>  _
        Public Property gestorcontrato() As String
            Get
                Return Me.gestorcontratoField
            End Get
            Set
                Me.gestorcontratoField = value
                Me.RaisePropertyChanged("gestorcontrato")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("totalidade-trabalhos-executados", Order:=4)>  _
        Public Property totalidadetrabalhosexecutados() As Double
            Get
                Return Me.totalidadetrabalhosexecutadosField
            End Get
            Set
                Me.totalidadetrabalhosexecutadosField = value
                Me.RaisePropertyChanged("totalidadetrabalhosexecutados")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("trabalhos-complementares-imprevistos", Order:=5)>  _
        Public Property trabalhoscomplementaresimprevistos() As Double
            Get
                Return Me.trabalhoscomplementaresimprevistosField
            End Get
            Set
                Me.trabalhoscomplementaresimprevistosField = value
                Me.RaisePropertyChanged("trabalhoscomplementaresimprevistos")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("totalidade-trabalhos-menos", Order:=6)>  _
        Public Property totalidadetrabalhosmenos() As Double
            Get
                Return Me.totalidadetrabalhosmenosField
            End Get
            Set
                Me.totalidadetrabalhosmenosField = value
                Me.RaisePropertyChanged("totalidadetrabalhosmenos")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("trabalhos-complementares-previstos-nao-aprovados", Order:=7)>  _
        Public Property trabalhoscomplementaresprevistosnaoaprovados() As Double
            Get
                Return Me.trabalhoscomplementaresprevistosnaoaprovadosField
            End Get
            Set
                Me.trabalhoscomplementaresprevistosnaoaprovadosField = value
                Me.RaisePropertyChanged("trabalhoscomplementaresprevistosnaoaprovados")
            End Set
        End Property
        
        ''' <summary>
        ''' The value is written and read as a Single, so decimal fractions may round on the way
        ''' through.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("estimativa-desvio-temporal", Order:=8)>  _
        Public Property estimativadesviotemporal() As Single
            Get
                Return Me.estimativadesviotemporalField
            End Get
            Set
                Me.estimativadesviotemporalField = value
                Me.RaisePropertyChanged("estimativadesviotemporal")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("informacao-sobre-desenvolvimento-obra", Order:=9)>  _
        Public Property informacaosobredesenvolvimentoobra() As String
            Get
                Return Me.informacaosobredesenvolvimentoobraField
            End Get
            Set
                Me.informacaosobredesenvolvimentoobraField = value
                Me.RaisePropertyChanged("informacaosobredesenvolvimentoobra")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("consignacoes-tipo", Order:=10)>  _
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
        ''' Each array entry becomes one consignacoes-obra element. Replacing items inside the array
        ''' raises no notification.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("consignacoes-obra", Order:=11)>  _
        Public Property consignacoesobra() As consignacaoobra2018Type()
            Get
                Return Me.consignacoesobraField
            End Get
            Set
                Me.consignacoesobraField = value
                Me.RaisePropertyChanged("consignacoesobra")
            End Set
        End Property
        
        ''' <summary>
        ''' No name is given, so the element is called subcontratacao after the property.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=12)>  _
        Public Property subcontratacao() As Boolean
            Get
                Return Me.subcontratacaoField
            End Get
            Set
                Me.subcontratacaoField = value
                Me.RaisePropertyChanged("subcontratacao")
            End Set
        End Property
        
        ''' <summary>
        ''' The element is named subcontratados after the property. A Nothing value leaves it out.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=13)>  _
        Public Property subcontratados() As subcontratado2018Type
            Get
                Return Me.subcontratadosField
            End Get
            Set
                Me.subcontratadosField = value
                Me.RaisePropertyChanged("subcontratados")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("subcontratacao-objeto", Order:=14)>  _
        Public Property subcontratacaoobjeto() As Boolean
            Get
                Return Me.subcontratacaoobjetoField
            End Get
            Set
                Me.subcontratacaoobjetoField = value
                Me.RaisePropertyChanged("subcontratacaoobjeto")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("subcontratacao-ultrapassa-limite", Order:=15)>  _
        Public Property subcontratacaoultrapassalimite() As Boolean
            Get
                Return Me.subcontratacaoultrapassalimiteField
            End Get
            Set
                Me.subcontratacaoultrapassalimiteField = value
                Me.RaisePropertyChanged("subcontratacaoultrapassalimite")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Same mechanism as the other classes' RaisePropertyChanged. The string passed in must
        ''' match the property name.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Maps to its own XML type name and has 8 serialized elements, numbered 0 to 7. It has no
    ''' Specified flags at all, so idprocedimento and datanaocelebracaocontrato are always written.
    ''' Reference-type elements drop out only when they are Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="comunicacao-nao-celebracao-contrato-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class comunicacaonaocelebracaocontrato2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Always written, as 0 if never set.
        ''' </summary>
        Private idprocedimentoField As Long
        
        ''' <summary>
        ''' Written as repeated adjudicante elements directly under the parent, one per array item.
        ''' </summary>
        Private adjudicanteField() As membroagrupamento2018Type
        
        ''' <summary>
        ''' Each string in the array becomes one ordem-lotes element, and the array order is
        ''' preserved in the XML.
        ''' </summary>
        Private ordemlotesField() As String
        
        Private idtipomotivonaocelebracaocontratoField As String
        
        ''' <summary>
        ''' The only array in this class holding strings for a tipo field. Each entry becomes its
        ''' own element.
        ''' </summary>
        Private idtipofundamentonaocelebracaocontratoField() As String
        
        Private fundamentonaocelebracaocontratoField As String
        
        ''' <summary>
        ''' Has no Specified partner. An unset value writes Date.MinValue, and only the date part is
        ''' serialized.
        ''' </summary>
        Private datanaocelebracaocontratoField As Date
        
        Private observacoesField As String
        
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
        ''' The explicit name matches the property name, but it still pins the element name if the
        ''' property is renamed.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("adjudicante", Order:=1)>  _
        Public Property adjudicante() As membroagrupamento2018Type()
            Get
                Return Me.adjudicanteField
            End Get
            Set
                Me.adjudicanteField = value
                Me.RaisePropertyChanged("adjudicante")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("ordem-lotes", Order:=2)>  _
        Public Property ordemlotes() As String()
            Get
                Return Me.ordemlotesField
            End Get
            Set
                Me.ordemlotesField = value
                Me.RaisePropertyChanged("ordemlotes")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("id-tipo-motivo-nao-celebracao-contrato", Order:=3)>  _
        Public Property idtipomotivonaocelebracaocontrato() As String
            Get
                Return Me.idtipomotivonaocelebracaocontratoField
            End Get
            Set
                Me.idtipomotivonaocelebracaocontratoField = value
                Me.RaisePropertyChanged("idtipomotivonaocelebracaocontrato")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("id-tipo-fundamento-nao-celebracao-contrato", Order:=4)>  _
        Public Property idtipofundamentonaocelebracaocontrato() As String()
            Get
                Return Me.idtipofundamentonaocelebracaocontratoField
            End Get
            Set
                Me.idtipofundamentonaocelebracaocontratoField = value
                Me.RaisePropertyChanged("idtipofundamentonaocelebracaocontrato")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("fundamento-nao-celebracao-contrato", Order:=5)>  _
        Public Property fundamentonaocelebracaocontrato() As String
            Get
                Return Me.fundamentonaocelebracaocontratoField
            End Get
            Set
                Me.fundamentonaocelebracaocontratoField = value
                Me.RaisePropertyChanged("fundamentonaocelebracaocontrato")
            End Set
        End Property
        
        ''' <summary>
        ''' Date-only serialization: any time component is dropped on write and comes back as
        ''' midnight.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("data-nao-celebracao-contrato", DataType:="date", Order:=6)>  _
        Public Property datanaocelebracaocontrato() As Date
            Get
                Return Me.datanaocelebracaocontratoField
            End Get
            Set
                Me.datanaocelebracaocontratoField = value
                Me.RaisePropertyChanged("datanaocelebracaocontrato")
            End Set
        End Property
        
        ''' <summary>
        ''' The element name comes from the property name because no name is given.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=7)>  _
        Public Property observacoes() As String
            Get
                Return Me.observacoesField
            End Get
            Set
                Me.observacoesField = value
                Me.RaisePropertyChanged("observacoes")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' The name string must match the property exactly for listeners that filter by name.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Maps to its own XML type name and has 7 serialized elements, numbered 0 to 6. Five of them
    ''' are optional value types, each controlled by its own Specified flag. The last element is an
    ''' array of fornecedoracordoquadro.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="frameworkAgreement-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class frameworkAgreement2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' A string element, left out when Nothing.
        ''' </summary>
        Private fundamentacaoposquartoanosField As String
        
        ''' <summary>
        ''' Optional: written only when datainicioFieldSpecified is True. Only the date part is
        ''' written.
        ''' </summary>
        Private datainicioField As Date
        
        Private datainicioFieldSpecified As Boolean
        
        ''' <summary>
        ''' The three duration fields are independent, and each has its own flag. Setting
        ''' duracaomeses to 6 and only its flag to True writes just duracao-meses. Nothing here
        ''' prevents all three from being written together.
        ''' </summary>
        Private duracaodiasField As Integer
        
        Private duracaodiasFieldSpecified As Boolean
        
        Private duracaomesesField As Integer
        
        Private duracaomesesFieldSpecified As Boolean
        
        Private duracaoanosField As Integer
        
        Private duracaoanosFieldSpecified As Boolean
        
        ''' <summary>
        ''' Optional like datainicioField, with its own flag. Nothing in the class checks it against
        ''' the start date or the durations.
        ''' </summary>
        Private datafimvigenciaField As Date
        
        Private datafimvigenciaFieldSpecified As Boolean
        
        ''' <summary>
        ''' Each supplier is serialized through fornecedoracordoquadro's own mapping as a repeated
        ''' fornecedores element.
        ''' </summary>
        Private fornecedoresField() As fornecedoracordoquadro
        
        <System.Xml.Serialization.XmlElementAttribute("fundamentacao-pos-quarto-anos", Order:=0)>  _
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
        ''' DataType "date" writes only the date part.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("data-inicio", DataType:="date", Order:=1)>  _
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
        ''' Must be True for data-inicio to be written. The serializer sets it to True on read when
        ''' the element is present.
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
        ''' Written only when duracaodiasSpecified is True. A 0 value with the flag set is written
        ''' as 0.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("duracao-dias", Order:=2)>  _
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
        
        ''' <summary>
        ''' Written only when duracaomesesSpecified is True.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("duracao-meses", Order:=3)>  _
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
        ''' Written only when duracaoanosSpecified is True. Setting the value alone does not set the
        ''' flag.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("duracao-anos", Order:=4)>  _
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
        
        <System.Xml.Serialization.XmlElementAttribute("data-fim-vigencia", DataType:="date", Order:=5)>  _
        Public Property datafimvigencia() As Date
            Get
                Return Me.datafimvigenciaField
            End Get
            Set
                Me.datafimvigenciaField = value
                Me.RaisePropertyChanged("datafimvigencia")
            End Set
        End Property
        
        ''' <summary>
        ''' Pairs with datafimvigencia by name. Renaming either would make data-fim-vigencia be
        ''' written every time.
        ''' </summary>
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
        ''' Replacing the array raises PropertyChanged, but edits to a supplier object inside the
        ''' array raise only that object's own event.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("fornecedores", Order:=6)>  _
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
        
        ''' <summary>
        ''' Raises the event to whatever handlers are attached. With none attached, it does nothing.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' The supplier entry used by frameworkAgreement2018Type.fornecedores. It has 5 serialized
    ''' elements, numbered 0 to 4. agrupamento and valor-proposta are optional through Specified
    ''' flags, and the remaining elements drop out when Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="fornecedor-acordo-quadro", [Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class fornecedoracordoquadro
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Optional Boolean. Without agrupamentoFieldSpecified set to True, a True value is not
        ''' written.
        ''' </summary>
        Private agrupamentoField As Boolean
        
        Private agrupamentoFieldSpecified As Boolean
        
        ''' <summary>
        ''' A single nested object, serialized through its own type and omitted when Nothing.
        ''' </summary>
        Private entidadeField As entidade2018Type
        
        Private idtipoagrupamentoField As String
        
        ''' <summary>
        ''' Optional through valorpropostaFieldSpecified. With the flag False and a value of 1500.0,
        ''' the valor-proposta element is left out entirely.
        ''' </summary>
        Private valorpropostaField As Double
        
        ''' <summary>
        ''' Set by the serializer on read when valor-proposta is present. A caller must set it when
        ''' writing.
        ''' </summary>
        Private valorpropostaFieldSpecified As Boolean
        
        ''' <summary>
        ''' Written as repeated membros-agrupamento elements. Nothing in the class ties its contents
        ''' to agrupamento being True.
        ''' </summary>
        Private membrosagrupamentoField() As membroagrupamento2018Type
        
        ''' <summary>
        ''' The element name comes from the property name because no name is given.
        ''' </summary>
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
        
        ''' <summary>
        ''' Pairs with agrupamento by name. XmlIgnore keeps the flag out of the XML.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property agrupamentoSpecified() As Boolean
            Get
                Return Me.agrupamentoFieldSpecified
            End Get
            Set
                Me.agrupamentoFieldSpecified = value
                Me.RaisePropertyChanged("agrupamentoSpecified")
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
        
        <System.Xml.Serialization.XmlElementAttribute("id-tipo-agrupamento", Order:=2)>  _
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
        ''' A Double, so binary rounding applies to amounts with decimal fractions.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("valor-proposta", Order:=3)>  _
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
        ''' Controls whether valor-proposta is written. Its changes are announced separately from
        ''' the value's.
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
        
        ''' <summary>
        ''' Each class has its own copy of this helper. The name string must match the property
        ''' exactly.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Namespace
