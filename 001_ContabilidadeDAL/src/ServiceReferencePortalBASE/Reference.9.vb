' Holds the SOAP payload classes for create, update, read and delete calls on an XML web service,
' shaped for XmlSerializer and WCF message contracts. The create, update and delete payloads
' inherit request2018 and carry one record in an Object-typed Item. For create and update,
' XmlSerializer picks the element name from the runtime type of Item. For delete, the separate
' ItemElementName value picks the name. The createRequest, readRequest and updateRequest wrappers,
' and the *Response1 classes, place a payload or reply directly in the SOAP body. Every setter
' stores its value and then raises PropertyChanged, passing the property name as a literal string.
Imports System.ComponentModel
Imports System.ServiceModel
Imports System.Xml.Serialization

Namespace ServiceReferencePortalBASE
    
    ''' <summary>
    ''' Payload of a create call. Its XML type is anonymous, so the element is defined inline in the
    ''' schema and no named type is written for it. PropertyChanged support comes from request2018,
    ''' whose RaisePropertyChanged the setter below calls.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class create
        Inherits request2018
        
        ''' <summary>
        ''' Holds exactly one record. Its runtime type must be one of the fifteen types listed on
        ''' Item, or serialization fails.
        ''' </summary>
        Private itemField As Object
        
        ''' <summary>
        ''' Each record type appears in this list once, so XmlSerializer can map a runtime type to
        ''' one element name without a choice identifier. Reading works the other way: the element
        ''' name picks the type. For example, a relatoriocontrato2018Type instance is written as
        ''' relatorio-contrato. A value of any unlisted type, such as a Long, throws when
        ''' serialized.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("comunicacao-nao-celebracao-contrato", GetType(comunicacaonaocelebracaocontrato2018Type), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("modificacao-contratual", GetType(modificacaocontratual2018Type), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("ficha-impugnacao", GetType(fichaimpugnacao2018Type), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("procedimento", GetType(contractingProcedure2018Type), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("ficha-abertura-candidaturas", GetType(fichaaberturacandidaturas2018Type), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("relatorio-final-obra", GetType(relatoriofinalobra2018Type), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("ficha-habilitacao-adjudicatario", GetType(fichahabilitacaoadjudicatario2018Type), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("ficha-envio-convites", GetType(fichaenvioconvites2018Type), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("relatorio-execucao", GetType(relatorioexecucao2018Type), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("relatorio-contrato", GetType(relatoriocontrato2018Type), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("relatorio-execucao-contrato", GetType(relatorioexecucaocontrato2018Type), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("relatorio-sumario-anual", GetType(relatoriosumarioanual2018Type), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("ficha-abertura-solucoes", GetType(fichaaberturasolucoes2018Type), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("ficha-abertura-propostas", GetType(fichaaberturapropostas2018Type), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("bloco-tecnico-dados", GetType(blocotecnicodados2018Type), Order:=0)>  _
        Public Property Item() As Object
            Get
                Return Me.itemField
            End Get
            Set
                ' The value is stored before the notification is raised, so handlers that read
                ' Item see the new record.
                Me.itemField = value
                ' The literal must match the property name. Renaming the property without updating
                ' this string would break listeners that filter on the name.
                Me.RaisePropertyChanged("Item")
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Body of a create reply. Its only content is the result text.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class createResponse
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Null until a reply is deserialized or a caller assigns it. Nothing here parses or checks
        ''' the text.
        ''' </summary>
        Private resultField As String
        
        ''' <summary>
        ''' No element name is given, so the element takes the property name result, in the service
        ''' namespace because the type is anonymous.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property result() As String
            Get
                Return Me.resultField
            End Get
            Set
                Me.resultField = value
                Me.RaisePropertyChanged("result")
            End Set
        End Property
        
        ''' <summary>
        ''' Handlers attach per instance. A fresh object that XmlSerializer fills has none yet, so
        ''' the notifications raised while it is being read go nowhere.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' RaiseEvent with no handlers attached does nothing, so setters can call this
        ''' unconditionally. It fires on every assignment, even when the new value equals the old
        ''' one.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Message contract for the create operation. IsWrapped false means the SOAP body holds the
    ''' create element itself, with no extra wrapper element named after the operation.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class createRequest
        
        ''' <summary>
        ''' The only body member. Its namespace must match the service schema, or the service will
        ''' not recognise the element.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://base.gov.pt/base2ws2018/types", Order:=0)>  _
        Public create As Global.ContabilidadeDAL.ServiceReferencePortalBASE.create
        
        ''' <summary>
        ''' Parameterless constructor for the WCF runtime. It leaves create as Nothing.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the payload reference as given, without checking for Nothing.
        ''' </summary>
        Public Sub New(ByVal create As Global.ContabilidadeDAL.ServiceReferencePortalBASE.create)
            MyBase.New
            Me.create = create
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply contract for create. It is named createResponse1 because createResponse already names
    ''' the body type it wraps.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class createResponse1
        
        ''' <summary>
        ''' Filled from the unwrapped SOAP body. It stays Nothing if the body carries no
        ''' createResponse element.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://base.gov.pt/base2ws2018/types", Order:=0)>  _
        Public createResponse As Global.ContabilidadeDAL.ServiceReferencePortalBASE.createResponse
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal createResponse As Global.ContabilidadeDAL.ServiceReferencePortalBASE.createResponse)
            MyBase.New
            Me.createResponse = createResponse
        End Sub
    End Class
    
    ''' <summary>
    ''' Identifies an opening-of-proposals record by procedure id and an initial-version flag. It is
    ''' used as the ficha-abertura-propostas choice of delete. The hyphenated TypeName is the schema
    ''' name, which differs from the class name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="id-fap-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class idfap2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' A Long, so without the flag below it could not express absence. An unset value would
        ''' serialize as 0.
        ''' </summary>
        Private idprocedimentoField As Long
        
        ''' <summary>
        ''' XmlSerializer writes id-procedimento only when this is True, and sets it True when the
        ''' element is read. For example, idprocedimento = 42 with this flag still False produces no
        ''' id-procedimento element at all.
        ''' </summary>
        Private idprocedimentoFieldSpecified As Boolean
        
        ''' <summary>
        ''' Same pattern as the id: a bare Boolean cannot be absent, so the companion flag below
        ''' controls output.
        ''' </summary>
        Private versaoinicialField As Boolean
        
        Private versaoinicialFieldSpecified As Boolean
        
        ''' <summary>
        ''' Order 0 and then Order 1 on versao-inicial fix the element sequence the schema requires:
        ''' id-procedimento before versao-inicial.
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
        ''' XmlIgnore keeps the flag itself out of the XML. XmlSerializer still recognises the
        ''' *Specified name pattern and uses the flag to decide whether idprocedimento is written.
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
        
        ''' <summary>
        ''' Omitted unless versaoinicialSpecified is True, so a False value and an absent element
        ''' can be told apart.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("versao-inicial", Order:=1)>  _
        Public Property versaoinicial() As Boolean
            Get
                Return Me.versaoinicialField
            End Get
            Set
                Me.versaoinicialField = value
                Me.RaisePropertyChanged("versaoinicial")
            End Set
        End Property
        
        ''' <summary>
        ''' Must be set True by the caller for versaoinicial to be sent. Assigning versaoinicial
        ''' alone does not set it.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property versaoinicialSpecified() As Boolean
            Get
                Return Me.versaoinicialFieldSpecified
            End Get
            Set
                Me.versaoinicialFieldSpecified = value
                Me.RaisePropertyChanged("versaoinicialSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' Each class here declares its own event and raiser, except create, update and delete,
        ''' which take them from request2018.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Body of a read reply. It holds a sequence of mixed elements rather than one record.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class readResponse
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' An array, so a reply may carry several elements, repeated or in any order. It is Nothing
        ''' when the reply has none.
        ''' </summary>
        Private itemsField() As Object
        
        ''' <summary>
        ''' Each child element becomes one array entry of the mapped type, so callers must test each
        ''' entry's type. descricao-erro arrives as a plain String, so an error text and a record
        ''' can appear in the same Items array. Only these nine element names are accepted; the read
        ''' reply has no choice for types such as relatorio-execucao.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("ficha-envio-convites", GetType(fichaenvioconvites2018Type), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("ficha-abertura-solucoes", GetType(fichaaberturasolucoes2018Type), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("ficha-abertura-propostas", GetType(fichaaberturapropostas2018Type), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("ficha-abertura-candidaturas", GetType(fichaaberturacandidaturas2018Type), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("descricao-erro", GetType(String), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("relatorio-contrato", GetType(relatoriocontrato2018Type), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("parecer-previo", GetType(parecerprevioType), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("ficha-habilitacao-adjudicatario", GetType(fichahabilitacaoadjudicatario2018Type), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("procedimento", GetType(contractingProcedure2018Type), Order:=0)>  _
        Public Property Items() As Object()
            Get
                Return Me.itemsField
            End Get
            Set
                Me.itemsField = value
                Me.RaisePropertyChanged("Items")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Entry type for parecer-previo elements in a read reply. It pairs a contract id with a text
    ''' location for that contract.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="parecer-previo-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class parecerprevioType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' No Specified companion, so this is always written, as 0 if never set.
        ''' </summary>
        Private idcontratoField As Long
        
        ''' <summary>
        ''' A plain string. Nothing here checks it as a URL. A Nothing value leaves the element out
        ''' when written.
        ''' </summary>
        Private urlcontratoField As String
        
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
        ''' Order 1 places url-contrato after id-contrato, matching the schema sequence.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("url-contrato", Order:=1)>  _
        Public Property urlcontrato() As String
            Get
                Return Me.urlcontratoField
            End Get
            Set
                Me.urlcontratoField = value
                Me.RaisePropertyChanged("urlcontrato")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Message contract for the read operation. Like createRequest, it is unwrapped, so the read
    ''' element is the SOAP body itself.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class readRequest
        
        ''' <summary>
        ''' Carries the read payload into the body in the service namespace. It is Nothing when the
        ''' parameterless constructor is used.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://base.gov.pt/base2ws2018/types", Order:=0)>  _
        Public read As Global.ContabilidadeDAL.ServiceReferencePortalBASE.read
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal read As Global.ContabilidadeDAL.ServiceReferencePortalBASE.read)
            MyBase.New
            Me.read = read
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply contract for read. It exposes the deserialized readResponse whose Items the caller
    ''' then walks.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class readResponse1
        
        ''' <summary>
        ''' Nothing if the body lacks a readResponse element. Check it before reading Items.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://base.gov.pt/base2ws2018/types", Order:=0)>  _
        Public readResponse As Global.ContabilidadeDAL.ServiceReferencePortalBASE.readResponse
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal readResponse As Global.ContabilidadeDAL.ServiceReferencePortalBASE.readResponse)
            MyBase.New
            Me.readResponse = readResponse
        End Sub
    End Class
    
    ''' <summary>
    ''' Payload of an update call. It sends a replacement record plus the reason for the change.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class update
        Inherits request2018
        
        ''' <summary>
        ''' Exactly one record, whose runtime type chooses its element name, as in create.
        ''' </summary>
        Private itemField As Object
        
        ''' <summary>
        ''' Written after the record. A Nothing value omits the element.
        ''' </summary>
        Private motivoalteracaoField As String
        
        ''' <summary>
        ''' Unlike create, three names map to id-wrapper types: ficha-habilitacao-adjudicatario to
        ''' idfha2018Type, comunicacao-nao-celebracao-contrato to idcncc2018Type and
        ''' ficha-impugnacao to idfi2018Type. Each wrapper pairs an existing id with the new
        ''' content. Passing the bare fichahabilitacaoadjudicatario2018Type used by create would
        ''' fail here, because that type is not listed. The fifteen types are distinct, so no choice
        ''' identifier is needed.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("relatorio-final-obra", GetType(relatoriofinalobra2018Type), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("relatorio-execucao-contrato", GetType(relatorioexecucaocontrato2018Type), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("relatorio-execucao", GetType(relatorioexecucao2018Type), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("bloco-tecnico-dados", GetType(blocotecnicodados2018Type), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("relatorio-sumario-anual", GetType(relatoriosumarioanual2018Type), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("ficha-habilitacao-adjudicatario", GetType(idfha2018Type), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("comunicacao-nao-celebracao-contrato", GetType(idcncc2018Type), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("procedimento", GetType(contractingProcedure2018Type), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("modificacao-contratual", GetType(modificacaocontratual2018Type), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("ficha-impugnacao", GetType(idfi2018Type), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("relatorio-contrato", GetType(relatoriocontrato2018Type), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("ficha-envio-convites", GetType(fichaenvioconvites2018Type), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("ficha-abertura-solucoes", GetType(fichaaberturasolucoes2018Type), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("ficha-abertura-propostas", GetType(fichaaberturapropostas2018Type), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("ficha-abertura-candidaturas", GetType(fichaaberturacandidaturas2018Type), Order:=0)>  _
        Public Property Item() As Object
            Get
                Return Me.itemField
            End Get
            Set
                Me.itemField = value
                Me.RaisePropertyChanged("Item")
            End Set
        End Property
        
        ''' <summary>
        ''' Order 1 puts motivo-alteracao after the record element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("motivo-alteracao", Order:=1)>  _
        Public Property motivoalteracao() As String
            Get
                Return Me.motivoalteracaoField
            End Get
            Set
                Me.motivoalteracaoField = value
                Me.RaisePropertyChanged("motivoalteracao")
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Update wrapper that pairs a record id with the new content for
    ''' comunicacao-nao-celebracao-contrato.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="id-cncc-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class idcncc2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' No Specified flag, so id-cncc is always written, as 0 if the caller never sets it.
        ''' </summary>
        Private idcnccField As Long
        
        ''' <summary>
        ''' Nested record, written as the element named on the property below. It is omitted when
        ''' Nothing.
        ''' </summary>
        Private comunicacaonaocelebracaocontratoField As comunicacaonaocelebracaocontrato2018Type
        
        ''' <summary>
        ''' Order 0 keeps the id ahead of the nested content.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("id-cncc", Order:=0)>  _
        Public Property idcncc() As Long
            Get
                Return Me.idcnccField
            End Get
            Set
                Me.idcnccField = value
                Me.RaisePropertyChanged("idcncc")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("comunicacao-nao-celebracao-contrato", Order:=1)>  _
        Public Property comunicacaonaocelebracaocontrato() As comunicacaonaocelebracaocontrato2018Type
            Get
                Return Me.comunicacaonaocelebracaocontratoField
            End Get
            Set
                Me.comunicacaonaocelebracaocontratoField = value
                Me.RaisePropertyChanged("comunicacaonaocelebracaocontrato")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Update wrapper for ficha-habilitacao-adjudicatario. Its id is optional.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="id-fha-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class idfha2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Sent only when idfhaSpecified is True. Otherwise the element is omitted and only the
        ''' nested record goes out.
        ''' </summary>
        Private idfhaField As Long
        
        ''' <summary>
        ''' Set True automatically when id-fha is present in XML read back. A caller building a
        ''' request must set it themselves.
        ''' </summary>
        Private idfhaFieldSpecified As Boolean
        
        ''' <summary>
        ''' Nested record, written after the id (Order 1). It is omitted when Nothing.
        ''' </summary>
        Private fichahabilitacaoadjudicatarioField As fichahabilitacaoadjudicatario2018Type
        
        <System.Xml.Serialization.XmlElementAttribute("id-fha", Order:=0)>  _
        Public Property idfha() As Long
            Get
                Return Me.idfhaField
            End Get
            Set
                Me.idfhaField = value
                Me.RaisePropertyChanged("idfha")
            End Set
        End Property
        
        ''' <summary>
        ''' Hidden from XML by XmlIgnore. It acts only as the presence switch for idfha.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property idfhaSpecified() As Boolean
            Get
                Return Me.idfhaFieldSpecified
            End Get
            Set
                Me.idfhaFieldSpecified = value
                Me.RaisePropertyChanged("idfhaSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' The element name repeats the outer choice name, so the XML nests
        ''' ficha-habilitacao-adjudicatario inside ficha-habilitacao-adjudicatario.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("ficha-habilitacao-adjudicatario", Order:=1)>  _
        Public Property fichahabilitacaoadjudicatario() As fichahabilitacaoadjudicatario2018Type
            Get
                Return Me.fichahabilitacaoadjudicatarioField
            End Get
            Set
                Me.fichahabilitacaoadjudicatarioField = value
                Me.RaisePropertyChanged("fichahabilitacaoadjudicatario")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Update wrapper for ficha-impugnacao with an optional id, following the same pattern as
    ''' idfha2018Type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="id-fi-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class idfi2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Written only when idfiSpecified is True.
        ''' </summary>
        Private idfiField As Long
        
        ''' <summary>
        ''' Presence switch for idfi. False by default, so a new instance omits the id.
        ''' </summary>
        Private idfiFieldSpecified As Boolean
        
        ''' <summary>
        ''' Nested record. Like idfha2018Type, it is nested under an element with the same name as
        ''' the outer choice.
        ''' </summary>
        Private fichaimpugnacaoField As fichaimpugnacao2018Type
        
        <System.Xml.Serialization.XmlElementAttribute("id-fi", Order:=0)>  _
        Public Property idfi() As Long
            Get
                Return Me.idfiField
            End Get
            Set
                Me.idfiField = value
                Me.RaisePropertyChanged("idfi")
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps the flag out of the XML, while XmlSerializer still uses it to decide
        ''' whether id-fi is written.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property idfiSpecified() As Boolean
            Get
                Return Me.idfiFieldSpecified
            End Get
            Set
                Me.idfiFieldSpecified = value
                Me.RaisePropertyChanged("idfiSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' Order 1 places the record after id-fi.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("ficha-impugnacao", Order:=1)>  _
        Public Property fichaimpugnacao() As fichaimpugnacao2018Type
            Get
                Return Me.fichaimpugnacaoField
            End Get
            Set
                Me.fichaimpugnacaoField = value
                Me.RaisePropertyChanged("fichaimpugnacao")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Body of an update reply. It has the same shape as createResponse but is a separate type for
    ''' the update operation.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class updateResponse
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Reply text. It is Nothing when the element is absent.
        ''' </summary>
        Private resultField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property result() As String
            Get
                Return Me.resultField
            End Get
            Set
                Me.resultField = value
                Me.RaisePropertyChanged("result")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Message contract for update. It is unwrapped, so the update element is the whole SOAP body.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class updateRequest
        
        ''' <summary>
        ''' Nothing unless set through the second constructor or assigned directly.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://base.gov.pt/base2ws2018/types", Order:=0)>  _
        Public update As Global.ContabilidadeDAL.ServiceReferencePortalBASE.update
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal update As Global.ContabilidadeDAL.ServiceReferencePortalBASE.update)
            MyBase.New
            Me.update = update
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply contract for update. It is named with a 1 because updateResponse names the body type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class updateResponse1
        
        ''' <summary>
        ''' Holds the deserialized reply. Check it for Nothing before reading result.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://base.gov.pt/base2ws2018/types", Order:=0)>  _
        Public updateResponse As Global.ContabilidadeDAL.ServiceReferencePortalBASE.updateResponse
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal updateResponse As Global.ContabilidadeDAL.ServiceReferencePortalBASE.updateResponse)
            MyBase.New
            Me.updateResponse = updateResponse
        End Sub
    End Class
    
    ''' <summary>
    ''' Payload of a delete call. It names the record to cancel, gives an identifier, and states a
    ''' cancellation reason.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class delete
        Inherits request2018
        
        ''' <summary>
        ''' Usually a Long id. For ficha-abertura-propostas it must be an idfap2018Type instead.
        ''' </summary>
        Private itemField As Object
        
        ''' <summary>
        ''' Decides which element name Item is written under, because one runtime type alone cannot
        ''' pick among fifteen names. A new instance starts at the enum's zero value, so callers
        ''' must always set it alongside Item.
        ''' </summary>
        Private itemElementNameField As ItemChoiceType1
        
        ''' <summary>
        ''' Written last (Order 2). Nothing omits the element.
        ''' </summary>
        Private motivoanulacaoField As String
        
        ''' <summary>
        ''' Fifteen names share GetType(Long), so the runtime type cannot choose between them.
        ''' XmlChoiceIdentifier hands that choice to ItemElementName, whose enum member must name
        ''' the element, and the value's type must match the type listed for that name. For example,
        ''' Item = 123L with ItemElementName set to the procedimento member writes a procedimento
        ''' element containing 123. The same 123L with the ficha-abertura-propostas member does not
        ''' fit, because that name expects idfap2018Type.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("ficha-abertura-propostas", GetType(idfap2018Type), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("modificacao-contratual", GetType(Long), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("relatorio-contrato", GetType(Long), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("relatorio-sumario-anual", GetType(Long), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("procedimento", GetType(Long), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("relatorio-execucao-contrato", GetType(Long), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("relatorio-final-obra", GetType(Long), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("ficha-impugnacao", GetType(Long), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("ficha-habilitacao-adjudicatario", GetType(Long), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("relatorio-execucao", GetType(Long), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("ficha-envio-convites", GetType(Long), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("ficha-abertura-solucoes", GetType(Long), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("ficha-abertura-candidaturas", GetType(Long), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("comunicacao-nao-celebracao-contrato", GetType(Long), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("plataforma-electronica", GetType(Long), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("bloco-tecnico-dados", GetType(Long), Order:=0),  _
         System.Xml.Serialization.XmlChoiceIdentifierAttribute("ItemElementName")>  _
        Public Property Item() As Object
            Get
                Return Me.itemField
            End Get
            Set
                Me.itemField = value
                Me.RaisePropertyChanged("Item")
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps this out of the XML body. Its value shows only through the element name
        ''' chosen for Item. When reading, XmlSerializer sets it from the element name it found.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1), _
         System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ItemElementName() As ItemChoiceType1
            Get
                Return Me.itemElementNameField
            End Get
            Set
                Me.itemElementNameField = value
                Me.RaisePropertyChanged("ItemElementName")
            End Set
        End Property
        
        ''' <summary>
        ''' Follows the record element in the sequence. The text is sent as given, with no length or
        ''' null check here.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("motivo-anulacao", Order:=2)>  _
        Public Property motivoanulacao() As String
            Get
                Return Me.motivoanulacaoField
            End Get
            Set
                Me.motivoanulacaoField = value
                Me.RaisePropertyChanged("motivoanulacao")
            End Set
        End Property
    End Class
    
End Namespace
