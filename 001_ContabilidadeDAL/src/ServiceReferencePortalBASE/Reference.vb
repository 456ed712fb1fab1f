' Defines XML-serializable data classes for a web service's 2018 types namespace. A technical data
' block (blocotecnicodados2018Type) holds an array of infrastructure records, and each record
' nests arrays of entity percentages, execution-location percentages and measure values. Separate
' classes carry cost changes, cost decreases and cost increases, and a fault detail made of two
' Short codes. XmlSerializer reads and writes every class through the XmlElementAttribute names
' and Order values, so the element sequence on the wire follows Order. Each class implements
' INotifyPropertyChanged: every setter stores the value and then raises PropertyChanged with the
' property's name, and no setter validates its input.
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace ServiceReferencePortalBASE
    
    ''' <summary>
    ''' faultDetail is marked as an anonymous XML type, so the serializer maps it to an inline
    ''' element definition in the service namespace rather than to a named schema type. It carries
    ''' two Short codes, minor then major, in that element order. The Serializable attribute also
    ''' lets .NET serializers that honour it process the object, separately from the XML mapping.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class faultDetail
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Backing store for minor. As a Short it holds -32768 to 32767. There is no companion
        ''' Specified flag, so an absent minor element on read leaves it at 0, which cannot be told
        ''' apart from an explicit 0.
        ''' </summary>
        Private minorField As Short
        
        ''' <summary>
        ''' The same rule applies as for minorField: major is written on every serialization, as 0
        ''' when nothing was assigned.
        ''' </summary>
        Private majorField As Short
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property minor() As Short
            Get
                Return Me.minorField
            End Get
            Set
                ' The value is stored before the event is raised, so a handler that reads minor
                ' back inside PropertyChanged sees the new value. Swapping these two lines would
                ' hand listeners the stale value.
                Me.minorField = value
                ' The event fires on every assignment, including one that repeats the current
                ' value. It also fires while XmlSerializer fills an object through this setter,
                ' although a freshly constructed object has no handlers attached at that point.
                Me.RaisePropertyChanged("minor")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property major() As Short
            Get
                Return Me.majorField
            End Get
            Set
                Me.majorField = value
                ' The name passed here must match the property name exactly, because binding
                ' engines match PropertyChanged notifications by string. Renaming major without
                ' changing this literal silently stops updates for it.
                Me.RaisePropertyChanged("major")
            End Set
        End Property
        
        ''' <summary>
        ''' When nobody has subscribed, the VB RaiseEvent inside RaisePropertyChanged does nothing
        ''' instead of throwing, so setters work on objects that have no listeners.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Every setter in this class funnels through this helper. It is Protected, so a derived
        ''' class can raise notifications for its own members through the same event. It passes Me
        ''' as the sender, so one handler can serve many instances.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="medida-infra-estrutura-valor-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class medidainfraestruturavalor2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Pairs a measure-type code with its numeric value; instances fill the
        ''' valoresmedidainfraestrutura array of infraestrutura2018Type. A Nothing code leaves the
        ''' id-tipo-medida-infra-estrutura element out entirely, because the attribute does not mark
        ''' it nullable.
        ''' </summary>
        Private idtipomedidainfraestruturaField As String
        
        ''' <summary>
        ''' The Double has no Specified flag, so valor-medida is written every time, as 0 when
        ''' unset. To the receiver, a measured value of exactly zero and a value never assigned look
        ''' the same.
        ''' </summary>
        Private valormedidaField As Double
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("id-tipo-medida-infra-estrutura", Order:=0)>  _
        Public Property idtipomedidainfraestrutura() As String
            Get
                Return Me.idtipomedidainfraestruturaField
            End Get
            Set
                Me.idtipomedidainfraestruturaField = value
                ' The notification uses the .NET property name, not the hyphenated XML element
                ' name, so listeners must filter on idtipomedidainfraestrutura.
                Me.RaisePropertyChanged("idtipomedidainfraestrutura")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("valor-medida", Order:=1)>  _
        Public Property valormedida() As Double
            Get
                Return Me.valormedidaField
            End Get
            Set
                Me.valormedidaField = value
                Me.RaisePropertyChanged("valormedida")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="local-execucao-percentagem-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class localexecucaopercentagem2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Links one execution location to a share of the work: a nested localexecucao2018Type
        ''' object, an optional description and a percentage. If localexecucao is Nothing the whole
        ''' local-execucao element is skipped, while the description and percentage are still sent.
        ''' </summary>
        Private localexecucaoField As localexecucao2018Type
        
        Private descricaolocalexecucaoField As String
        
        ''' <summary>
        ''' The percentage is held as a Single, with about seven significant digits. A value such as
        ''' 12.5 round-trips exactly, but 33.33 is stored as the nearest binary value. Summing three
        ''' such shares can therefore differ slightly from 100, so compare with a tolerance. No
        ''' setter limits the value to 0 through 100.
        ''' </summary>
        Private percentagemvalorField As Single
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("local-execucao", Order:=0)>  _
        Public Property localexecucao() As localexecucao2018Type
            Get
                Return Me.localexecucaoField
            End Get
            Set
                ' Assignment shares the reference. Later edits to the same localexecucao2018Type
                ' object change what this record serializes, and they raise the inner object's
                ' PropertyChanged, not this one's.
                Me.localexecucaoField = value
                Me.RaisePropertyChanged("localexecucao")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("descricao-local-execucao", Order:=1)>  _
        Public Property descricaolocalexecucao() As String
            Get
                ' Free-text description of the location. A Nothing value drops
                ' descricao-local-execucao from the XML, while percentagem-valor is still written.
                Return Me.descricaolocalexecucaoField
            End Get
            Set
                Me.descricaolocalexecucaoField = value
                Me.RaisePropertyChanged("descricaolocalexecucao")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("percentagem-valor", Order:=2)>  _
        Public Property percentagemvalor() As Single
            Get
                Return Me.percentagemvalorField
            End Get
            Set
                Me.percentagemvalorField = value
                Me.RaisePropertyChanged("percentagemvalor")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="local-execucao-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class localexecucao2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds four geographic codes, written in the fixed sequence id-pais, id-distrito,
        ''' id-concelho, id-freguesia set by the Order values. Each code is independent, so any
        ''' subset may be Nothing; only the others appear in the XML, still in that sequence.
        ''' </summary>
        Private idpaisField As String
        
        Private iddistritoField As String
        
        Private idconcelhoField As String
        
        Private idfreguesiaField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("id-pais", Order:=0)>  _
        Public Property idpais() As String
            Get
                Return Me.idpaisField
            End Get
            Set
                Me.idpaisField = value
                Me.RaisePropertyChanged("idpais")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("id-distrito", Order:=1)>  _
        Public Property iddistrito() As String
            Get
                Return Me.iddistritoField
            End Get
            Set
                Me.iddistritoField = value
                Me.RaisePropertyChanged("iddistrito")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("id-concelho", Order:=2)>  _
        Public Property idconcelho() As String
            Get
                Return Me.idconcelhoField
            End Get
            Set
                Me.idconcelhoField = value
                Me.RaisePropertyChanged("idconcelho")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("id-freguesia", Order:=3)>  _
        Public Property idfreguesia() As String
            Get
                ' id-freguesia comes last in the sequence. It can be set while the broader codes
                ' are Nothing, because no setter here checks the other fields.
                Return Me.idfreguesiaField
            End Get
            Set
                Me.idfreguesiaField = value
                Me.RaisePropertyChanged("idfreguesia")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="entidade-percentagem-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class entidadepercentagem2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Assigns a percentage share to one entidade2018Type; instances fill the
        ''' percentagensentidade array of an infrastructure record. The attribute sets only Order,
        ''' so the XML element name comes from the property name, entidade.
        ''' </summary>
        Private entidadeField As entidade2018Type
        
        ''' <summary>
        ''' The same Single precision caveat applies as for percentagemvalor in
        ''' localexecucaopercentagem2018Type. This value is written even when unset, as 0.
        ''' </summary>
        Private percentagemvalorField As Single
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property entidade() As entidade2018Type
            Get
                Return Me.entidadeField
            End Get
            Set
                Me.entidadeField = value
                Me.RaisePropertyChanged("entidade")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("percentagem-valor", Order:=1)>  _
        Public Property percentagemvalor() As Single
            Get
                Return Me.percentagemvalorField
            End Get
            Set
                Me.percentagemvalorField = value
                Me.RaisePropertyChanged("percentagemvalor")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="entidade-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class entidade2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Identifies an entity by nif, description and country code. The nif and descricao
        ''' elements take their XML names straight from the property names, while idpais is renamed
        ''' to id-pais. Renaming either of the first two properties would therefore change the wire
        ''' format.
        ''' </summary>
        Private nifField As String
        
        Private descricaoField As String
        
        Private idpaisField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property nif() As String
            Get
                ' nif is a String, so the serializer passes leading zeros or spacing through
                ' unchanged. Nothing in this class checks its length or digits.
                Return Me.nifField
            End Get
            Set
                Me.nifField = value
                Me.RaisePropertyChanged("nif")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property descricao() As String
            Get
                Return Me.descricaoField
            End Get
            Set
                Me.descricaoField = value
                Me.RaisePropertyChanged("descricao")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("id-pais", Order:=2)>  _
        Public Property idpais() As String
            Get
                Return Me.idpaisField
            End Get
            Set
                Me.idpaisField = value
                Me.RaisePropertyChanged("idpais")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="infra-estrutura-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class infraestrutura2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Describes one infrastructure item with 15 ordered elements: five strings, three repeated
        ''' child collections and seven Single percentages. The serializer writes them strictly by
        ''' Order 0 to 14. A new property needs its own Order value, because XmlSerializer rejects a
        ''' class that mixes ordered and unordered elements.
        ''' </summary>
        Private ordemloteField As String
        
        Private idtipoinfraestruturaField As String
        
        Private designacaoField As String
        
        Private infraestruturaespecificaField As String
        
        ''' <summary>
        ''' XmlElementAttribute on an array flattens it: each item becomes its own
        ''' percentagens-entidade element directly inside the infrastructure element, with no
        ''' wrapping list element. A Nothing or empty array writes no elements. Reading a document
        ''' with none of them leaves the property Nothing, so code that loops over it should check
        ''' for Nothing first.
        ''' </summary>
        Private percentagensentidadeField() As entidadepercentagem2018Type
        
        ''' <summary>
        ''' percentagem-obra-nova, percentagem-remodelacao and percentagem-conservacao are separate
        ''' Singles with no rule in this class tying them together. Each is written even when left
        ''' at 0, so a split such as 60, 30 and 10 must be assigned to all three.
        ''' </summary>
        Private percentagemobranovaField As Single
        
        Private percentagemremodelacaoField As Single
        
        Private percentagemconservacaoField As Single
        
        ''' <summary>
        ''' Uses the same flattened array mapping as percentagensentidadeField, written as repeated
        ''' percentagens-local-execucao elements in array order.
        ''' </summary>
        Private percentagenslocalexecucaoField() As localexecucaopercentagem2018Type
        
        ''' <summary>
        ''' percentagemobra, percentagemprojecto, percentagemfaseexploracao and
        ''' percentagemfacevalorcontrato are also plain Singles with no Specified flags. All four
        ''' appear in every serialized record.
        ''' </summary>
        Private percentagemobraField As Single
        
        Private percentagemprojectoField As Single
        
        Private percentagemfaseexploracaoField As Single
        
        Private percentagemfacevalorcontratoField As Single
        
        ''' <summary>
        ''' Flattened into repeated valores-medida-infra-estrutura elements. The order of items in
        ''' the array is the order in which they are written.
        ''' </summary>
        Private valoresmedidainfraestruturaField() As medidainfraestruturavalor2018Type
        
        Private informacaorelevanteField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("ordem-lote", Order:=0)>  _
        Public Property ordemlote() As String
            Get
                Return Me.ordemloteField
            End Get
            Set
                ' ordemlote is kept as text, so any numeric ordering of lots has to parse it
                ' first. Compared as text, "10" sorts before "2".
                Me.ordemloteField = value
                Me.RaisePropertyChanged("ordemlote")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("id-tipo-infra-estrutura", Order:=1)>  _
        Public Property idtipoinfraestrutura() As String
            Get
                Return Me.idtipoinfraestruturaField
            End Get
            Set
                Me.idtipoinfraestruturaField = value
                Me.RaisePropertyChanged("idtipoinfraestrutura")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
        Public Property designacao() As String
            Get
                ' The designacao element takes its XML name from the property, because only Order
                ' is given.
                Return Me.designacaoField
            End Get
            Set
                Me.designacaoField = value
                Me.RaisePropertyChanged("designacao")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("infra-estrutura-especifica", Order:=3)>  _
        Public Property infraestruturaespecifica() As String
            Get
                Return Me.infraestruturaespecificaField
            End Get
            Set
                Me.infraestruturaespecificaField = value
                Me.RaisePropertyChanged("infraestruturaespecifica")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("percentagens-entidade", Order:=4)>  _
        Public Property percentagensentidade() As entidadepercentagem2018Type()
            Get
                Return Me.percentagensentidadeField
            End Get
            Set
                ' The setter stores the caller's array itself. Editing the array's elements
                ' afterwards changes the serialized content without raising PropertyChanged here,
                ' because only replacing the whole array goes through this setter.
                Me.percentagensentidadeField = value
                Me.RaisePropertyChanged("percentagensentidade")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("percentagem-obra-nova", Order:=5)>  _
        Public Property percentagemobranova() As Single
            Get
                Return Me.percentagemobranovaField
            End Get
            Set
                Me.percentagemobranovaField = value
                Me.RaisePropertyChanged("percentagemobranova")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("percentagem-remodelacao", Order:=6)>  _
        Public Property percentagemremodelacao() As Single
            Get
                Return Me.percentagemremodelacaoField
            End Get
            Set
                Me.percentagemremodelacaoField = value
                Me.RaisePropertyChanged("percentagemremodelacao")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("percentagem-conservacao", Order:=7)>  _
        Public Property percentagemconservacao() As Single
            Get
                Return Me.percentagemconservacaoField
            End Get
            Set
                Me.percentagemconservacaoField = value
                Me.RaisePropertyChanged("percentagemconservacao")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("percentagens-local-execucao", Order:=8)>  _
        Public Property percentagenslocalexecucao() As localexecucaopercentagem2018Type()
            Get
                Return Me.percentagenslocalexecucaoField
            End Get
            Set
                Me.percentagenslocalexecucaoField = value
                Me.RaisePropertyChanged("percentagenslocalexecucao")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("percentagem-obra", Order:=9)>  _
        Public Property percentagemobra() As Single
            Get
                Return Me.percentagemobraField
            End Get
            Set
                Me.percentagemobraField = value
                Me.RaisePropertyChanged("percentagemobra")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("percentagem-projecto", Order:=10)>  _
        Public Property percentagemprojecto() As Single
            Get
                Return Me.percentagemprojectoField
            End Get
            Set
                Me.percentagemprojectoField = value
                Me.RaisePropertyChanged("percentagemprojecto")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("percentagem-fase-exploracao", Order:=11)>  _
        Public Property percentagemfaseexploracao() As Single
            Get
                Return Me.percentagemfaseexploracaoField
            End Get
            Set
                Me.percentagemfaseexploracaoField = value
                Me.RaisePropertyChanged("percentagemfaseexploracao")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("percentagem-face-valor-contrato", Order:=12)>  _
        Public Property percentagemfacevalorcontrato() As Single
            Get
                Return Me.percentagemfacevalorcontratoField
            End Get
            Set
                Me.percentagemfacevalorcontratoField = value
                Me.RaisePropertyChanged("percentagemfacevalorcontrato")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("valores-medida-infra-estrutura", Order:=13)>  _
        Public Property valoresmedidainfraestrutura() As medidainfraestruturavalor2018Type()
            Get
                Return Me.valoresmedidainfraestruturaField
            End Get
            Set
                Me.valoresmedidainfraestruturaField = value
                Me.RaisePropertyChanged("valoresmedidainfraestrutura")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("informacao-relevante", Order:=14)>  _
        Public Property informacaorelevante() As String
            Get
                Return Me.informacaorelevanteField
            End Get
            Set
                Me.informacaorelevanteField = value
                ' informacaorelevante sits at Order 14, the end of the sequence. A Nothing value
                ' omits the element.
                Me.RaisePropertyChanged("informacaorelevante")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="bloco-tecnico-dados-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class blocotecnicodados2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds the top-level technical data block: a document type code, optional numeric
        ''' procedure and contract ids, and the list of infrastructures. The two Long ids follow the
        ''' serializer's Specified convention, so they can be truly absent from the XML instead of
        ''' being sent as 0.
        ''' </summary>
        Private idtipodocumentoField As String
        
        Private idprocedimentoField As Long
        
        ''' <summary>
        ''' Companion flag for idprocedimentoField. XmlSerializer writes id-procedimento only when
        ''' this flag is True, and sets it to True when it reads that element. For example,
        ''' assigning idprocedimento = 123 alone leaves the flag False, and the output has no
        ''' id-procedimento element at all.
        ''' </summary>
        Private idprocedimentoFieldSpecified As Boolean
        
        Private idcontratoField As Long
        
        ''' <summary>
        ''' The same convention applies to id-contrato. Both flags start False, so a new object
        ''' sends neither id until the caller sets each flag.
        ''' </summary>
        Private idcontratoFieldSpecified As Boolean
        
        ''' <summary>
        ''' Flattened into repeated infra-estruturas elements, each serialized with the full
        ''' infraestrutura2018Type layout.
        ''' </summary>
        Private infraestruturasField() As infraestrutura2018Type
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("id-tipo-documento", Order:=0)>  _
        Public Property idtipodocumento() As String
            Get
                Return Me.idtipodocumentoField
            End Get
            Set
                Me.idtipodocumentoField = value
                Me.RaisePropertyChanged("idtipodocumento")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("id-procedimento", Order:=1)>  _
        Public Property idprocedimento() As Long
            Get
                Return Me.idprocedimentoField
            End Get
            Set
                ' Setting the value does not touch idprocedimentoSpecified, and the two setters
                ' raise separate notifications. Callers have to set both properties to get the id
                ' into the XML.
                Me.idprocedimentoField = value
                Me.RaisePropertyChanged("idprocedimento")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property idprocedimentoSpecified() As Boolean
            Get
                ' XmlIgnore keeps the flag itself out of the XML. The serializer pairs it with
                ' idprocedimento by the name pattern of the property name plus Specified, so
                ' renaming either property breaks the link.
                Return Me.idprocedimentoFieldSpecified
            End Get
            Set
                Me.idprocedimentoFieldSpecified = value
                Me.RaisePropertyChanged("idprocedimentoSpecified")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("id-contrato", Order:=2)>  _
        Public Property idcontrato() As Long
            Get
                Return Me.idcontratoField
            End Get
            Set
                Me.idcontratoField = value
                Me.RaisePropertyChanged("idcontrato")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property idcontratoSpecified() As Boolean
            Get
                Return Me.idcontratoFieldSpecified
            End Get
            Set
                ' As with idprocedimentoSpecified, this flag alone decides whether id-contrato is
                ' emitted, whatever value idcontrato holds.
                Me.idcontratoFieldSpecified = value
                Me.RaisePropertyChanged("idcontratoSpecified")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("infra-estruturas", Order:=3)>  _
        Public Property infraestruturas() As infraestrutura2018Type()
            Get
                Return Me.infraestruturasField
            End Get
            Set
                Me.infraestruturasField = value
                Me.RaisePropertyChanged("infraestruturas")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="alteracao-custo-obra-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class alteracaocustoobra2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Records a generic cost change: a type code, a Double amount and free text. Its shape
        ''' matches the decrescimo and acrescimo classes, but the element names differ, so XML for
        ''' one class does not deserialize into another.
        ''' </summary>
        Private idtipoalteracaocustoobraField As String
        
        Private valoralteracaocustoField As Double
        
        Private informacaosobrealteracaocustoField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("id-tipo-alteracao-custo-obra", Order:=0)>  _
        Public Property idtipoalteracaocustoobra() As String
            Get
                Return Me.idtipoalteracaocustoobraField
            End Get
            Set
                Me.idtipoalteracaocustoobraField = value
                Me.RaisePropertyChanged("idtipoalteracaocustoobra")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("valor-alteracao-custo", Order:=1)>  _
        Public Property valoralteracaocusto() As Double
            Get
                ' The Double amount has no Specified flag, so 0 is sent when it is unset. Nothing
                ' here constrains the sign, so the property accepts a negative amount.
                Return Me.valoralteracaocustoField
            End Get
            Set
                Me.valoralteracaocustoField = value
                Me.RaisePropertyChanged("valoralteracaocusto")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("informacao-sobre-alteracao-custo", Order:=2)>  _
        Public Property informacaosobrealteracaocusto() As String
            Get
                Return Me.informacaosobrealteracaocustoField
            End Get
            Set
                Me.informacaosobrealteracaocustoField = value
                Me.RaisePropertyChanged("informacaosobrealteracaocusto")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="decrescimo-custo-obra-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class decrescimocustoobra2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Records a cost decrease with the same three-part shape. valordecrescimocusto is a plain
        ''' Double, so whether it is stored as positive or negative is left to the caller.
        ''' </summary>
        Private idtipodecrescimocustoobraField As String
        
        Private valordecrescimocustoField As Double
        
        Private informacaosobredecrescimocustoField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("id-tipo-decrescimo-custo-obra", Order:=0)>  _
        Public Property idtipodecrescimocustoobra() As String
            Get
                Return Me.idtipodecrescimocustoobraField
            End Get
            Set
                Me.idtipodecrescimocustoobraField = value
                Me.RaisePropertyChanged("idtipodecrescimocustoobra")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("valor-decrescimo-custo", Order:=1)>  _
        Public Property valordecrescimocusto() As Double
            Get
                Return Me.valordecrescimocustoField
            End Get
            Set
                Me.valordecrescimocustoField = value
                Me.RaisePropertyChanged("valordecrescimocusto")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("informacao-sobre-decrescimo-custo", Order:=2)>  _
        Public Property informacaosobredecrescimocusto() As String
            Get
                Return Me.informacaosobredecrescimocustoField
            End Get
            Set
                Me.informacaosobredecrescimocustoField = value
                Me.RaisePropertyChanged("informacaosobredecrescimocusto")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="acrescimo-custo-obra-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class acrescimocustoobra2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Records a cost increase, the counterpart of the decrease class, mapped to the acrescimo
        ''' element names in the same order: type code, amount, then information text.
        ''' </summary>
        Private idtipoacrescimocustoobraField As String
        
        Private valoracrescimocustoField As Double
        
        Private informacaosobreacrescimocustoField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("id-tipo-acrescimo-custo-obra", Order:=0)>  _
        Public Property idtipoacrescimocustoobra() As String
            Get
                Return Me.idtipoacrescimocustoobraField
            End Get
            Set
                Me.idtipoacrescimocustoobraField = value
                Me.RaisePropertyChanged("idtipoacrescimocustoobra")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("valor-acrescimo-custo", Order:=1)>  _
        Public Property valoracrescimocusto() As Double
            Get
                Return Me.valoracrescimocustoField
            End Get
            Set
                Me.valoracrescimocustoField = value
                Me.RaisePropertyChanged("valoracrescimocusto")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("informacao-sobre-acrescimo-custo", Order:=2)>  _
        Public Property informacaosobreacrescimocusto() As String
            Get
                Return Me.informacaosobreacrescimocustoField
            End Get
            Set
                Me.informacaosobreacrescimocustoField = value
                Me.RaisePropertyChanged("informacaosobreacrescimocusto")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Each class here declares its own event and helper instead of sharing a base class. A
            ' change to notification behaviour therefore has to be repeated in every class in this
            ' file.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
End Namespace
