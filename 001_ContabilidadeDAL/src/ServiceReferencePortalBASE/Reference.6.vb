' Defines the data classes that XmlSerializer reads and writes for the web service's types
' namespace. Each class keeps private backing fields and exposes public properties whose
' XmlElement attributes fix each element's name and position. Every setter stores the value first
' and then raises PropertyChanged with the property's name. The classes nest: a proposta2018Type
' holds an idproposta2018Type and a concorrente2018Type, the concorrente holds
' membroagrupamentovalor2018Type items, and the two ficha classes gather these per procedure id.
' No setter validates or converts anything, so values reach the XML exactly as callers set them.
Option Strict On
Option Explicit On

Namespace ServiceReferencePortalBASE
    
    ''' <summary>
    ''' Maps to the XML type "ficha-impugnacao-2018-Type" and writes seventeen child elements in
    ''' Order 0 through 16. XmlSerializer emits them in that sequence and expects them in that
    ''' sequence when it reads.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="ficha-impugnacao-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class fichaimpugnacao2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' A Long defaults to 0, and this member has no Specified companion, so an id-procedimento
        ''' element is always written, even when no value was assigned.
        ''' </summary>
        Private idprocedimentoField As Long
        
        Private impugnadoField As entidade2018Type
        
        Private ididentificacaodestinatarioField As String
        
        ''' <summary>
        ''' Each string in this array becomes its own repeated "ids-tipo-objeto-impugnacao" element
        ''' with no wrapper element. If the array is Nothing, no element is written.
        ''' </summary>
        Private idstipoobjetoimpugnacaoField() As String
        
        Private descricaoadicionaltipoobjetoField As String
        
        Private fundamentacaoimpugnacaoField As String
        
        ''' <summary>
        ''' A Boolean with no Specified companion is always serialized, so an unset value goes out
        ''' as false rather than being left out.
        ''' </summary>
        Private audienciapreviaField As Boolean
        
        Private idfaseprocedimentoField As Long
        
        Private alteracoesprocedimentoantesentregaField As Boolean
        
        ''' <summary>
        ''' Both Date fields default to Date.MinValue when never assigned, and that value is still
        ''' written because Date is a value type.
        ''' </summary>
        Private datainterposicaoField As Date
        
        Private datadecisaoField As Date
        
        Private iddecisaoField As String
        
        Private identificacaodecisorField As String
        
        Private originioumodificacaoprocedimentoField As Boolean
        
        ''' <summary>
        ''' This array follows the same repeated-element rule as idstipoobjetoimpugnacaoField, under
        ''' the element name "ids-tipo-modificacao-impugnacao".
        ''' </summary>
        Private idstipomodificacaoimpugnacaoField() As String
        
        Private descricaoadicionaltipomodificacaoField As String
        
        Private observacoesField As String
        
        ''' <summary>
        ''' Once any member of a class sets Order, XmlSerializer requires Order on every serialized
        ''' member of that class. A new property added here therefore needs its own Order value, or
        ''' building the serializer fails.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("id-procedimento", Order:=0)>  _
        Public Property idprocedimento() As Long
            Get
                Return Me.idprocedimentoField
            End Get
            Set
                Me.idprocedimentoField = value
                ' The event fires after the field is updated, so a handler that reads
                ' idprocedimento sees the new value. It also fires when the new value equals the
                ' old one.
                Me.RaisePropertyChanged("idprocedimento")
            End Set
        End Property
        
        ''' <summary>
        ''' This attribute names no element, so XmlSerializer uses the property name "impugnado" as
        ''' the element name.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property impugnado() As entidade2018Type
            Get
                Return Me.impugnadoField
            End Get
            Set
                ' Only the reference is stored, so later changes made inside that object appear
                ' here without raising PropertyChanged on this class.
                Me.impugnadoField = value
                Me.RaisePropertyChanged("impugnado")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("id-identificacao-destinatario", Order:=2)>  _
        Public Property ididentificacaodestinatario() As String
            Get
                Return Me.ididentificacaodestinatarioField
            End Get
            Set
                Me.ididentificacaodestinatarioField = value
                Me.RaisePropertyChanged("ididentificacaodestinatario")
            End Set
        End Property
        
        ''' <summary>
        ''' An array with XmlElement is written as flat repeated elements. For example, {"a","b"}
        ''' produces two sibling "ids-tipo-objeto-impugnacao" elements between Order 2 and Order 4.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("ids-tipo-objeto-impugnacao", Order:=3)>  _
        Public Property idstipoobjetoimpugnacao() As String()
            Get
                ' The getter returns the stored array itself. Replacing an item in place changes
                ' this object's data but raises no event; only assigning a new array does.
                Return Me.idstipoobjetoimpugnacaoField
            End Get
            Set
                Me.idstipoobjetoimpugnacaoField = value
                Me.RaisePropertyChanged("idstipoobjetoimpugnacao")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("descricao-adicional-tipo-objeto", Order:=4)>  _
        Public Property descricaoadicionaltipoobjeto() As String
            Get
                Return Me.descricaoadicionaltipoobjetoField
            End Get
            Set
                Me.descricaoadicionaltipoobjetoField = value
                Me.RaisePropertyChanged("descricaoadicionaltipoobjeto")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("fundamentacao-impugnacao", Order:=5)>  _
        Public Property fundamentacaoimpugnacao() As String
            Get
                Return Me.fundamentacaoimpugnacaoField
            End Get
            Set
                Me.fundamentacaoimpugnacaoField = value
                Me.RaisePropertyChanged("fundamentacaoimpugnacao")
            End Set
        End Property
        
        ''' <summary>
        ''' Here "audiencia-previa" is a plain true/false element. In
        ''' fichahabilitacaoadjudicatario2018Type the same element name holds a nested
        ''' audienciaprevia2018Type, and each class is read against its own property type.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("audiencia-previa", Order:=6)>  _
        Public Property audienciaprevia() As Boolean
            Get
                Return Me.audienciapreviaField
            End Get
            Set
                Me.audienciapreviaField = value
                Me.RaisePropertyChanged("audienciaprevia")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("id-fase-procedimento", Order:=7)>  _
        Public Property idfaseprocedimento() As Long
            Get
                Return Me.idfaseprocedimentoField
            End Get
            Set
                Me.idfaseprocedimentoField = value
                Me.RaisePropertyChanged("idfaseprocedimento")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("alteracoes-procedimento-antes-entrega", Order:=8)>  _
        Public Property alteracoesprocedimentoantesentrega() As Boolean
            Get
                Return Me.alteracoesprocedimentoantesentregaField
            End Get
            Set
                Me.alteracoesprocedimentoantesentregaField = value
                Me.RaisePropertyChanged("alteracoesprocedimentoantesentrega")
            End Set
        End Property
        
        ''' <summary>
        ''' DataType "date" writes only the calendar day. A value of 2019-03-05 14:30 is written as
        ''' 2019-03-05, and reading it back gives midnight of that day.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("data-interposicao", DataType:="date", Order:=9)>  _
        Public Property datainterposicao() As Date
            Get
                Return Me.datainterposicaoField
            End Get
            Set
                ' The time part of the assigned value stays in memory and is lost only when the
                ' object goes through XML.
                Me.datainterposicaoField = value
                Me.RaisePropertyChanged("datainterposicao")
            End Set
        End Property
        
        ''' <summary>
        ''' If this is never assigned, Date.MinValue is serialized as 0001-01-01, because the member
        ''' has no Specified flag to leave it out.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("data-decisao", DataType:="date", Order:=10)>  _
        Public Property datadecisao() As Date
            Get
                Return Me.datadecisaoField
            End Get
            Set
                Me.datadecisaoField = value
                Me.RaisePropertyChanged("datadecisao")
            End Set
        End Property
        
        ''' <summary>
        ''' XmlSerializer matches elements by exact name and namespace. If a name string here
        ''' differs from the incoming XML, that element is skipped as unknown and the property keeps
        ''' its default.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("id-decisao", Order:=11)>  _
        Public Property iddecisao() As String
            Get
                Return Me.iddecisaoField
            End Get
            Set
                Me.iddecisaoField = value
                Me.RaisePropertyChanged("iddecisao")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("identificacao-decisor", Order:=12)>  _
        Public Property identificacaodecisor() As String
            Get
                Return Me.identificacaodecisorField
            End Get
            Set
                Me.identificacaodecisorField = value
                Me.RaisePropertyChanged("identificacaodecisor")
            End Set
        End Property
        
        ''' <summary>
        ''' The element name must stay exactly as written, since the serializer compares it
        ''' character by character against the XML.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("originiou-modificacao-procedimento", Order:=13)>  _
        Public Property originioumodificacaoprocedimento() As Boolean
            Get
                Return Me.originioumodificacaoprocedimentoField
            End Get
            Set
                Me.originioumodificacaoprocedimentoField = value
                Me.RaisePropertyChanged("originioumodificacaoprocedimento")
            End Set
        End Property
        
        ''' <summary>
        ''' This is another flat string array, written in Order 14 between the Boolean at 13 and the
        ''' description at 15.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("ids-tipo-modificacao-impugnacao", Order:=14)>  _
        Public Property idstipomodificacaoimpugnacao() As String()
            Get
                Return Me.idstipomodificacaoimpugnacaoField
            End Get
            Set
                Me.idstipomodificacaoimpugnacaoField = value
                Me.RaisePropertyChanged("idstipomodificacaoimpugnacao")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("descricao-adicional-tipo-modificacao", Order:=15)>  _
        Public Property descricaoadicionaltipomodificacao() As String
            Get
                Return Me.descricaoadicionaltipomodificacaoField
            End Get
            Set
                Me.descricaoadicionaltipomodificacaoField = value
                Me.RaisePropertyChanged("descricaoadicionaltipomodificacao")
            End Set
        End Property
        
        ''' <summary>
        ''' The element name comes from the property name, and Order 16 makes this the last child
        ''' element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=16)>  _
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
        ''' Handlers attached here are called from RaisePropertyChanged on every property
        ''' assignment.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Each class declares its own copy of this helper, since none of them share a base class
        ''' other than Object. Protected lets a derived class raise the event for its own
        ''' properties.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' RaiseEvent does nothing when no handler is attached. The property name is passed as
            ' a literal string, so renaming a property also requires updating the string in its
            ' setter, or bound listeners will not match it.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Maps to "audiencia-previa-2018-Type", which has four ordered elements.
    ''' fichahabilitacaoadjudicatario2018Type uses it as a nested object.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="audiencia-previa-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class audienciaprevia2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' The xs:integer value is held as text, so this class performs no numeric conversion or
        ''' range limit on it.
        ''' </summary>
        Private numeroaudienciaField As String
        
        ''' <summary>
        ''' This field defaults to Date.MinValue and is always written, because it has no Specified
        ''' flag.
        ''' </summary>
        Private dataaudienciaField As Date
        
        Private faseaudienciaField As String
        
        Private pronunciaaudienciaField As String
        
        ''' <summary>
        ''' DataType "integer" on a String property tells the serializer to treat the text as
        ''' xs:integer, not xs:string.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("numero-audiencia", DataType:="integer", Order:=0)>  _
        Public Property numeroaudiencia() As String
            Get
                Return Me.numeroaudienciaField
            End Get
            Set
                Me.numeroaudienciaField = value
                Me.RaisePropertyChanged("numeroaudiencia")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("data-audiencia", DataType:="date", Order:=1)>  _
        Public Property dataaudiencia() As Date
            Get
                Return Me.dataaudienciaField
            End Get
            Set
                Me.dataaudienciaField = value
                Me.RaisePropertyChanged("dataaudiencia")
            End Set
        End Property
        
        ''' <summary>
        ''' This field is plain text with no DataType, so any string is written as is.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("fase-audiencia", Order:=2)>  _
        Public Property faseaudiencia() As String
            Get
                Return Me.faseaudienciaField
            End Get
            Set
                Me.faseaudienciaField = value
                Me.RaisePropertyChanged("faseaudiencia")
            End Set
        End Property
        
        ''' <summary>
        ''' This value is also xs:integer kept as a String, following the same rule as
        ''' numeroaudiencia.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("pronuncia-audiencia", DataType:="integer", Order:=3)>  _
        Public Property pronunciaaudiencia() As String
            Get
                Return Me.pronunciaaudienciaField
            End Get
            Set
                Me.pronunciaaudienciaField = value
                Me.RaisePropertyChanged("pronunciaaudiencia")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Maps to "ficha-habilitacao-adjudicatario-2018-Type". It ties a procedure id to the proposal
    ''' ids awarded, the adjudicatario object, two dates and an optional nested audiencia record.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="ficha-habilitacao-adjudicatario-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class fichahabilitacaoadjudicatario2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private idprocedimentoField As Long
        
        ''' <summary>
        ''' Each item is an idproposta2018Type, and each one is written as its own
        ''' "ids-propostas-adjudicadas" element.
        ''' </summary>
        Private idspropostasadjudicadasField() As idproposta2018Type
        
        Private adjudicatarioField As adjudicatario2018Type
        
        Private dataapresentacaodocumentosField As Date
        
        Private datadecisaoadjudicacaoField As Date
        
        ''' <summary>
        ''' Because this is a reference type, leaving it Nothing makes the serializer omit the
        ''' "audiencia-previa" element completely.
        ''' </summary>
        Private audienciapreviaField As audienciaprevia2018Type
        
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
        ''' Each array item is written with idproposta2018Type's own element order inside the
        ''' repeated element. A Nothing item is skipped.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("ids-propostas-adjudicadas", Order:=1)>  _
        Public Property idspropostasadjudicadas() As idproposta2018Type()
            Get
                Return Me.idspropostasadjudicadasField
            End Get
            Set
                Me.idspropostasadjudicadasField = value
                Me.RaisePropertyChanged("idspropostasadjudicadas")
            End Set
        End Property
        
        ''' <summary>
        ''' With no name given, the element is named "adjudicatario" after the property.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
        Public Property adjudicatario() As adjudicatario2018Type
            Get
                Return Me.adjudicatarioField
            End Get
            Set
                Me.adjudicatarioField = value
                Me.RaisePropertyChanged("adjudicatario")
            End Set
        End Property
        
        ''' <summary>
        ''' Only the date part is serialized. An unset value is written as 0001-01-01.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("data-apresentacao-documentos", DataType:="date", Order:=3)>  _
        Public Property dataapresentacaodocumentos() As Date
            Get
                Return Me.dataapresentacaodocumentosField
            End Get
            Set
                Me.dataapresentacaodocumentosField = value
                Me.RaisePropertyChanged("dataapresentacaodocumentos")
            End Set
        End Property
        
        ''' <summary>
        ''' This follows the same date rules as dataapresentacaodocumentos: the time is dropped, and
        ''' Date.MinValue is written when the field is never set.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("data-decisao-adjudicacao", DataType:="date", Order:=4)>  _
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
        ''' The nested object's four elements appear inside this element in their own Order 0
        ''' through 3.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("audiencia-previa", Order:=5)>  _
        Public Property audienciaprevia() As audienciaprevia2018Type
            Get
                Return Me.audienciapreviaField
            End Get
            Set
                Me.audienciapreviaField = value
                Me.RaisePropertyChanged("audienciaprevia")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Maps to "id-proposta-2018-Type". Its three values appear both inside proposta2018Type and as
    ''' items of idspropostasadjudicadas.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="id-proposta-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class idproposta2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' The lot order is kept as text, so no numeric parsing happens on it.
        ''' </summary>
        Private ordemloteField As String
        
        ''' <summary>
        ''' A Short holds -32768 to 32767. Incoming XML outside that range makes XmlSerializer throw
        ''' an InvalidOperationException during reading.
        ''' </summary>
        Private ordemconcorrenteField As Short
        
        Private codigopropostaField As String
        
        <System.Xml.Serialization.XmlElementAttribute("ordem-lote", Order:=0)>  _
        Public Property ordemlote() As String
            Get
                Return Me.ordemloteField
            End Get
            Set
                Me.ordemloteField = value
                Me.RaisePropertyChanged("ordemlote")
            End Set
        End Property
        
        ''' <summary>
        ''' This value is always written, as 0 when unset, because Short is a value type.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("ordem-concorrente", Order:=1)>  _
        Public Property ordemconcorrente() As Short
            Get
                Return Me.ordemconcorrenteField
            End Get
            Set
                Me.ordemconcorrenteField = value
                Me.RaisePropertyChanged("ordemconcorrente")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("codigo-proposta", Order:=2)>  _
        Public Property codigoproposta() As String
            Get
                Return Me.codigopropostaField
            End Get
            Set
                Me.codigopropostaField = value
                Me.RaisePropertyChanged("codigoproposta")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Maps to "membro-agrupamento-valor-2018-Type". It pairs one membroagrupamento2018Type with
    ''' its proposal value.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="membro-agrupamento-valor-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class membroagrupamentovalor2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private membroagrupamentoField As membroagrupamento2018Type
        
        ''' <summary>
        ''' A Double stores binary floating point, so a decimal amount such as 0.1 is not held
        ''' exactly.
        ''' </summary>
        Private valorpropostaField As Double
        
        <System.Xml.Serialization.XmlElementAttribute("membro-agrupamento", Order:=0)>  _
        Public Property membroagrupamento() As membroagrupamento2018Type
            Get
                Return Me.membroagrupamentoField
            End Get
            Set
                Me.membroagrupamentoField = value
                Me.RaisePropertyChanged("membroagrupamento")
            End Set
        End Property
        
        ''' <summary>
        ''' This element has the same name as proposta2018Type.valorproposta. The two do not
        ''' conflict, because each sits under a different parent type.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("valor-proposta", Order:=1)>  _
        Public Property valorproposta() As Double
            Get
                Return Me.valorpropostaField
            End Get
            Set
                Me.valorpropostaField = value
                Me.RaisePropertyChanged("valorproposta")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Maps to "concorrente-2018-Type". It holds the grouping flag, the concorrente entity, the
    ''' type ids, and the per-member values.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="concorrente-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class concorrente2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' This flag is written in every case. Nothing in this class ties its value to whether
        ''' valoresmembroagrupamentoField is filled.
        ''' </summary>
        Private agrupamentoField As Boolean
        
        Private idtipoconcorrenteField As String
        
        Private concorrenteField As entidade2018Type
        
        Private idtipoagrupamentoField As String
        
        ''' <summary>
        ''' Each item becomes a repeated "valores-membro-agrupamento" element, and a Nothing array
        ''' produces no elements.
        ''' </summary>
        Private valoresmembroagrupamentoField() As membroagrupamentovalor2018Type
        
        ''' <summary>
        ''' With no name given, the element is named "agrupamento" after the property.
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
        
        <System.Xml.Serialization.XmlElementAttribute("id-tipo-concorrente", Order:=1)>  _
        Public Property idtipoconcorrente() As String
            Get
                Return Me.idtipoconcorrenteField
            End Get
            Set
                Me.idtipoconcorrenteField = value
                Me.RaisePropertyChanged("idtipoconcorrente")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
        Public Property concorrente() As entidade2018Type
            Get
                Return Me.concorrenteField
            End Get
            Set
                Me.concorrenteField = value
                Me.RaisePropertyChanged("concorrente")
            End Set
        End Property
        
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
        ''' Items are written in array order, and each item's membroagrupamento element comes before
        ''' its valor-proposta element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("valores-membro-agrupamento", Order:=4)>  _
        Public Property valoresmembroagrupamento() As membroagrupamentovalor2018Type()
            Get
                Return Me.valoresmembroagrupamentoField
            End Get
            Set
                Me.valoresmembroagrupamentoField = value
                Me.RaisePropertyChanged("valoresmembroagrupamento")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Maps to "proposta-2018-Type". It combines an idproposta2018Type, numeric results, exclusion
    ''' data and the nested concorrente2018Type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="proposta-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class proposta2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' This holds the same three-part id type that fichahabilitacaoadjudicatario2018Type lists
        ''' in its idspropostasadjudicadas array.
        ''' </summary>
        Private idpropostaField As idproposta2018Type
        
        Private valorpropostaField As Double
        
        ''' <summary>
        ''' An Integer with no Specified flag is always serialized, as 0 when unset.
        ''' </summary>
        Private prazoexecucaoField As Integer
        
        ''' <summary>
        ''' The score is a Double with a default of 0. It is written in every case.
        ''' </summary>
        Private pontuacaoField As Double
        
        Private exclusaoField As Boolean
        
        ''' <summary>
        ''' No check here ties this text to exclusao. It is written whenever it is not Nothing,
        ''' whatever the flag's value.
        ''' </summary>
        Private fundamentacaoexclusaoField As String
        
        Private criteriosambientaisField As Boolean
        
        Private concorrenteField As concorrente2018Type
        
        <System.Xml.Serialization.XmlElementAttribute("id-proposta", Order:=0)>  _
        Public Property idproposta() As idproposta2018Type
            Get
                Return Me.idpropostaField
            End Get
            Set
                Me.idpropostaField = value
                Me.RaisePropertyChanged("idproposta")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("valor-proposta", Order:=1)>  _
        Public Property valorproposta() As Double
            Get
                Return Me.valorpropostaField
            End Get
            Set
                Me.valorpropostaField = value
                Me.RaisePropertyChanged("valorproposta")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("prazo-execucao", Order:=2)>  _
        Public Property prazoexecucao() As Integer
            Get
                Return Me.prazoexecucaoField
            End Get
            Set
                Me.prazoexecucaoField = value
                Me.RaisePropertyChanged("prazoexecucao")
            End Set
        End Property
        
        ''' <summary>
        ''' With no name given, the element is named "pontuacao" after the property.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=3)>  _
        Public Property pontuacao() As Double
            Get
                Return Me.pontuacaoField
            End Get
            Set
                Me.pontuacaoField = value
                Me.RaisePropertyChanged("pontuacao")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=4)>  _
        Public Property exclusao() As Boolean
            Get
                Return Me.exclusaoField
            End Get
            Set
                Me.exclusaoField = value
                Me.RaisePropertyChanged("exclusao")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("fundamentacao-exclusao", Order:=5)>  _
        Public Property fundamentacaoexclusao() As String
            Get
                Return Me.fundamentacaoexclusaoField
            End Get
            Set
                Me.fundamentacaoexclusaoField = value
                Me.RaisePropertyChanged("fundamentacaoexclusao")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("criterios-ambientais", Order:=6)>  _
        Public Property criteriosambientais() As Boolean
            Get
                Return Me.criteriosambientaisField
            End Get
            Set
                Me.criteriosambientaisField = value
                Me.RaisePropertyChanged("criteriosambientais")
            End Set
        End Property
        
        ''' <summary>
        ''' The nested concorrente2018Type is written last, at Order 7, and is left out when
        ''' Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=7)>  _
        Public Property concorrente() As concorrente2018Type
            Get
                Return Me.concorrenteField
            End Get
            Set
                Me.concorrenteField = value
                Me.RaisePropertyChanged("concorrente")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Maps to "ficha-aberturas-propostas-2018-Type" with four possible elements. versaoinicial is
    ''' the only member in this file that can be left out by setting a flag.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="ficha-abertura-propostas-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class fichaaberturapropostas2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private idprocedimentoField As Long
        
        Private datatermopropostasField As Date
        
        ''' <summary>
        ''' Each proposta2018Type in this array is written as a repeated "propostas" element.
        ''' </summary>
        Private propostasField() As proposta2018Type
        
        Private versaoinicialField As Boolean
        
        ''' <summary>
        ''' XmlSerializer pairs this flag with versaoinicial by the "Specified" name suffix. While
        ''' it is False, the versao-inicial element is not written. On reading, it becomes True when
        ''' that element is present.
        ''' </summary>
        Private versaoinicialFieldSpecified As Boolean
        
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
        
        <System.Xml.Serialization.XmlElementAttribute("data-termo-propostas", DataType:="date", Order:=1)>  _
        Public Property datatermopropostas() As Date
            Get
                Return Me.datatermopropostasField
            End Get
            Set
                Me.datatermopropostasField = value
                Me.RaisePropertyChanged("datatermopropostas")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("propostas", Order:=2)>  _
        Public Property propostas() As proposta2018Type()
            Get
                Return Me.propostasField
            End Get
            Set
                Me.propostasField = value
                Me.RaisePropertyChanged("propostas")
            End Set
        End Property
        
        ''' <summary>
        ''' Setting this property alone does not put it into the XML. versaoinicialSpecified must
        ''' also be True, otherwise the value is dropped even when it is True.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("versao-inicial", Order:=3)>  _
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
        ''' XmlIgnore keeps the flag itself from becoming an element, while the serializer still
        ''' reads it to decide whether versao-inicial appears.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property versaoinicialSpecified() As Boolean
            Get
                Return Me.versaoinicialFieldSpecified
            End Get
            Set
                ' This setter raises its own change notification, separate from the one for
                ' versaoinicial. A listener that tracks both properties sees two events when a
                ' caller sets both.
                Me.versaoinicialFieldSpecified = value
                Me.RaisePropertyChanged("versaoinicialSpecified")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Namespace
