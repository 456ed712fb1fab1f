' Defines classes that XmlSerializer maps to and from XML elements, with each class standing for
' one named XML type in a single namespace. Three of them (fichaaberturacandidaturas2018Type,
' fichaaberturasolucoes2018Type and fichaenvioconvites2018Type) pair a procedure id and a date
' with a repeated list of entries built from the per-entry classes declared here, which in turn
' refer to entidade2018Type and other types. Every property setter stores the value in its backing
' field and then calls the class's own RaisePropertyChanged, so listeners observe each assignment;
' no setter validates or compares values. The Order arguments fix the element sequence on the
' wire. Optional value-typed elements are written only when their paired ...Specified flag is set
' by the caller.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace ServiceReferencePortalBASE
    
    ''' <summary>
    ''' XmlTypeAttribute gives the schema type name, which contains hyphens that a VB identifier
    ''' cannot hold, and that is why the class name differs from it. The namespace given here is
    ''' also the namespace of the child elements. If TypeName or Namespace changes, incoming XML no
    ''' longer matches: XmlSerializer skips unknown elements by default, so the properties would
    ''' stay at their defaults without an error. DebuggerStepThrough makes the debugger step over
    ''' these accessors.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="candidato-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class candidato2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' A Short holds -32768 to 32767, and a larger number in incoming XML makes deserialization
        ''' fail. Because there is no ordemSpecified flag, an instance whose ordem was never set
        ''' still writes &lt;ordem&gt;0&lt;/ordem&gt;.
        ''' </summary>
        Private ordemField As Short
        
        Private agrupamentoField As Boolean
        
        Private idtipocandidatoField As String
        
        ''' <summary>
        ''' This is a reference field. While it is Nothing, no candidato element is written at all.
        ''' </summary>
        Private candidatoField As entidade2018Type
        
        Private excluidoField As Boolean
        
        Private fundamentacaoexclusaoField As String
        
        Private pontuacaoField As Double
        
        Private idtipoagrupamentoField As String
        
        ''' <summary>
        ''' The setter stores the caller's array reference itself. Later changes to its elements
        ''' alter this object's content but raise no PropertyChanged.
        ''' </summary>
        Private membrosagrupamentoField() As membroagrupamento2018Type
        
        ''' <summary>
        ''' The element name comes from the property name here ("ordem"), so renaming the property
        ''' changes the XML. Once any member carries Order, XmlSerializer requires it on every
        ''' serialized member, so a new property needs its own Order or the serializer throws
        ''' InvalidOperationException.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property ordem() As Short
            Get
                Return Me.ordemField
            End Get
            Set
                Me.ordemField = value
                ' The event is raised after the field is assigned, so handlers that read the
                ' property see the new value. It is raised even when the new value equals the old
                ' one. The string must be changed by hand if the property is renamed.
                Me.RaisePropertyChanged("ordem")
            End Set
        End Property
        
        ''' <summary>
        ''' A Boolean with no Specified flag is always written, as "true" or "false". False is
        ''' written for an instance that was never set.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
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
        ''' The explicit element name "id-tipo-candidato" separates the XML name from the property
        ''' name. This property can therefore be renamed without touching the wire format, provided
        ''' the RaisePropertyChanged string is updated as well.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("id-tipo-candidato", Order:=2)>  _
        Public Property idtipocandidato() As String
            Get
                Return Me.idtipocandidatoField
            End Get
            Set
                Me.idtipocandidatoField = value
                Me.RaisePropertyChanged("idtipocandidato")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=3)>  _
        Public Property candidato() As entidade2018Type
            Get
                Return Me.candidatoField
            End Get
            Set
                Me.candidatoField = value
                Me.RaisePropertyChanged("candidato")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=4)>  _
        Public Property excluido() As Boolean
            Get
                Return Me.excluidoField
            End Get
            Set
                Me.excluidoField = value
                Me.RaisePropertyChanged("excluido")
            End Set
        End Property
        
        ''' <summary>
        ''' A string left as Nothing produces no fundamentacao-exclusao element, while an empty
        ''' string produces an empty element.
        ''' </summary>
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
        
        ''' <summary>
        ''' XmlSerializer writes Doubles in invariant culture whatever the thread culture is. For
        ''' example, 7.25 becomes "7.25", never "7,25". NaN is written as "NaN".
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=6)>  _
        Public Property pontuacao() As Double
            Get
                Return Me.pontuacaoField
            End Get
            Set
                Me.pontuacaoField = value
                Me.RaisePropertyChanged("pontuacao")
            End Set
        End Property
        
        ''' <summary>
        ''' Like id-tipo-candidato, this element has an explicit name, and the element is left out
        ''' when the value is Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("id-tipo-agrupamento", Order:=7)>  _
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
        ''' An array marked with XmlElementAttribute gets no wrapper element. An array of two items
        ''' is written as two sibling &lt;membros-agrupamento&gt; elements straight after
        ''' id-tipo-agrupamento, and an array that is Nothing writes none.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("membros-agrupamento", Order:=8)>  _
        Public Property membrosagrupamento() As membroagrupamento2018Type()
            Get
                Return Me.membrosagrupamentoField
            End Get
            Set
                Me.membrosagrupamentoField = value
                Me.RaisePropertyChanged("membrosagrupamento")
            End Set
        End Property
        
        ''' <summary>
        ''' VB backs this event with a hidden field named PropertyChangedEvent, and
        ''' RaisePropertyChanged reads that field directly.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Every setter in the class calls this with its own property name. It is Protected, so a
        ''' derived class can raise the event for its own members as well.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' The handler list is copied into a local first. If a handler is removed between the
            ' check and the call, the local still holds the earlier delegate, so no
            ' NullReferenceException can occur.
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            ' When nobody has subscribed, the assignment simply completes with no notification.
            If (Not (propertyChanged) Is Nothing) Then
                ' A new PropertyChangedEventArgs is built on each call, with this instance as the
                ' sender.
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' Holds one procedure id, a date and the list of candidato2018Type entries, which are written
    ''' in that order.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="ficha-abertura-candidaturas-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class fichaaberturacandidaturas2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' A Long with no Specified flag, so 0 is written if it was never assigned.
        ''' </summary>
        Private idprocedimentoField As Long
        
        ''' <summary>
        ''' An unset Date holds DateTime.MinValue and is written as 0001-01-01.
        ''' </summary>
        Private datatermocandidaturasField As Date
        
        Private candidatosField() As candidato2018Type
        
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
        ''' DataType "date" writes only the calendar date. For example, 2018-03-05 14:30 is written
        ''' as 2018-03-05 and read back as midnight of that day, so any time of day is lost on the
        ''' round trip.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("data-termo-candidaturas", DataType:="date", Order:=1)>  _
        Public Property datatermocandidaturas() As Date
            Get
                Return Me.datatermocandidaturasField
            End Get
            Set
                Me.datatermocandidaturasField = value
                Me.RaisePropertyChanged("datatermocandidaturas")
            End Set
        End Property
        
        ''' <summary>
        ''' Each entry becomes its own element named "candidatos", even though the name is plural.
        ''' The entries follow data-termo-candidaturas with no enclosing list element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("candidatos", Order:=2)>  _
        Public Property candidatos() As candidato2018Type()
            Get
                Return Me.candidatosField
            End Get
            Set
                Me.candidatosField = value
                Me.RaisePropertyChanged("candidatos")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' This is the same snapshot-then-invoke pattern as in candidato2018Type, and it guards
            ' against a handler being removed concurrently.
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' Shares most members with candidato2018Type but is not derived from it, so a change in one
    ''' class does not reach the other. It has no id-tipo-candidato, so every later Order is one
    ''' lower than in candidato2018Type, and it adds trabalho-concessao at Order 8.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="qualified-candidate-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class qualifiedcandidate2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Same range and always-written behaviour as ordem in candidato2018Type.
        ''' </summary>
        Private ordemField As Short
        
        Private agrupamentoField As Boolean
        
        ''' <summary>
        ''' Here candidato sits at Order 2 because there is no id-tipo-candidato element before it.
        ''' </summary>
        Private candidatoField As entidade2018Type
        
        Private excluidoField As Boolean
        
        Private fundamentacaoexclusaoField As String
        
        ''' <summary>
        ''' Always written, in invariant culture, with 0 written when unset.
        ''' </summary>
        Private pontuacaoField As Double
        
        Private idtipoagrupamentoField As String
        
        Private membrosagrupamentoField() As membroagrupamento2018Type
        
        ''' <summary>
        ''' Holds the caller's array reference. Items added to it later do not raise
        ''' PropertyChanged.
        ''' </summary>
        Private trabalhoconcessaoField() As conceptionwork2018Type
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property ordem() As Short
            Get
                Return Me.ordemField
            End Get
            Set
                Me.ordemField = value
                Me.RaisePropertyChanged("ordem")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property agrupamento() As Boolean
            Get
                Return Me.agrupamentoField
            End Get
            Set
                Me.agrupamentoField = value
                Me.RaisePropertyChanged("agrupamento")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
        Public Property candidato() As entidade2018Type
            Get
                Return Me.candidatoField
            End Get
            Set
                Me.candidatoField = value
                Me.RaisePropertyChanged("candidato")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=3)>  _
        Public Property excluido() As Boolean
            Get
                Return Me.excluidoField
            End Get
            Set
                Me.excluidoField = value
                Me.RaisePropertyChanged("excluido")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("fundamentacao-exclusao", Order:=4)>  _
        Public Property fundamentacaoexclusao() As String
            Get
                Return Me.fundamentacaoexclusaoField
            End Get
            Set
                Me.fundamentacaoexclusaoField = value
                Me.RaisePropertyChanged("fundamentacaoexclusao")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=5)>  _
        Public Property pontuacao() As Double
            Get
                Return Me.pontuacaoField
            End Get
            Set
                Me.pontuacaoField = value
                Me.RaisePropertyChanged("pontuacao")
            End Set
        End Property
        
        ''' <summary>
        ''' This element is left out when the value is Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("id-tipo-agrupamento", Order:=6)>  _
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
        ''' Written as repeated &lt;membros-agrupamento&gt; siblings with no wrapper element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("membros-agrupamento", Order:=7)>  _
        Public Property membrosagrupamento() As membroagrupamento2018Type()
            Get
                Return Me.membrosagrupamentoField
            End Get
            Set
                Me.membrosagrupamentoField = value
                Me.RaisePropertyChanged("membrosagrupamento")
            End Set
        End Property
        
        ''' <summary>
        ''' Each item is written as a separate &lt;trabalho-concessao&gt; element after the last
        ''' membros-agrupamento. When the array is Nothing, none are written.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("trabalho-concessao", Order:=8)>  _
        Public Property trabalhoconcessao() As conceptionwork2018Type()
            Get
                Return Me.trabalhoconcessaoField
            End Get
            Set
                Me.trabalhoconcessaoField = value
                Me.RaisePropertyChanged("trabalhoconcessao")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Taking the local copy keeps a handler removed on another thread from causing a null
            ' invoke.
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' Mirrors fichaaberturacandidaturas2018Type: a procedure id, a date and then a list, with the
    ''' list entries here being qualifiedcandidate2018Type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="ficha-abertura-solucoes-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class fichaaberturasolucoes2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private idprocedimentoField As Long
        
        ''' <summary>
        ''' Serialized with DataType "date" below, so only the date part of this field reaches the
        ''' XML.
        ''' </summary>
        Private datatermosolucoesField As Date
        
        Private candidatosqualificadosField() As qualifiedcandidate2018Type
        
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
        ''' The time of day is dropped when written. A value read back always has a time of 00:00.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("data-termo-solucoes", DataType:="date", Order:=1)>  _
        Public Property datatermosolucoes() As Date
            Get
                Return Me.datatermosolucoesField
            End Get
            Set
                Me.datatermosolucoesField = value
                Me.RaisePropertyChanged("datatermosolucoes")
            End Set
        End Property
        
        ''' <summary>
        ''' Each qualified candidate becomes its own &lt;candidatos-qualificados&gt; element, with
        ''' no wrapper element around them.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("candidatos-qualificados", Order:=2)>  _
        Public Property candidatosqualificados() As qualifiedcandidate2018Type()
            Get
                Return Me.candidatosqualificadosField
            End Get
            Set
                Me.candidatosqualificadosField = value
                Me.RaisePropertyChanged("candidatosqualificados")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Reading the event field once means the null check and the call both use the same
            ' delegate.
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' Same layout as the other forms: id-procedimento, then data-envio-convites, then the repeated
    ''' convidados entries.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="ficha-envio-convites-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class fichaenvioconvites2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private idprocedimentoField As Long
        
        ''' <summary>
        ''' MinValue when unset, and written as 0001-01-01 in that case.
        ''' </summary>
        Private dataenvioconvitesField As Date
        
        Private convidadosField() As convidado2018Type
        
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
        
        <System.Xml.Serialization.XmlElementAttribute("data-envio-convites", DataType:="date", Order:=1)>  _
        Public Property dataenvioconvites() As Date
            Get
                Return Me.dataenvioconvitesField
            End Get
            Set
                Me.dataenvioconvitesField = value
                Me.RaisePropertyChanged("dataenvioconvites")
            End Set
        End Property
        
        ''' <summary>
        ''' An array of three invitees is written as three consecutive &lt;convidados&gt; elements,
        ''' each holding one convidado2018Type.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("convidados", Order:=2)>  _
        Public Property convidados() As convidado2018Type()
            Get
                Return Me.convidadosField
            End Get
            Set
                Me.convidadosField = value
                Me.RaisePropertyChanged("convidados")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' This is the same local snapshot used by every class here, for the same reason.
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' One invitee entry, holding its position and a reference to an entidade2018Type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="convidado-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class convidado2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Always written, so an unset position appears as 0.
        ''' </summary>
        Private ordemField As Short
        
        Private convidadoField As entidade2018Type
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property ordem() As Short
            Get
                Return Me.ordemField
            End Get
            Set
                Me.ordemField = value
                Me.RaisePropertyChanged("ordem")
            End Set
        End Property
        
        ''' <summary>
        ''' The element is omitted when the property is Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property convidado() As entidade2018Type
            Get
                Return Me.convidadoField
            End Get
            Set
                Me.convidadoField = value
                Me.RaisePropertyChanged("convidado")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' A description paired with an optional numeric weight. The weight is the only member whose
    ''' presence depends on a flag.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="criterio-peso-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class criteriopeso2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private descricaoField As String
        
        Private pesoField As Double
        
        ''' <summary>
        ''' Starts False, so the peso element is absent until the caller sets this flag to True.
        ''' </summary>
        Private pesoFieldSpecified As Boolean
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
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
        ''' Assigning peso does not set pesoSpecified. For example, peso = 40 with pesoSpecified
        ''' still False writes no peso element, and the value is silently lost on serialization.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property peso() As Double
            Get
                Return Me.pesoField
            End Get
            Set
                Me.pesoField = value
                Me.RaisePropertyChanged("peso")
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML. XmlSerializer links it to peso by the
        ''' "Specified" suffix, and when reading it sets the flag to True if a peso element is
        ''' present.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property pesoSpecified() As Boolean
            Get
                Return Me.pesoFieldSpecified
            End Get
            Set
                Me.pesoFieldSpecified = value
                Me.RaisePropertyChanged("pesoSpecified")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' Four Boolean elements here are optional and each has its own ...Specified flag. The two Long
    ''' arrays and the criteriopeso array are written as repeated elements, and the two strings are
    ''' omitted when Nothing. Order runs from 0 to 9 across the serialized members, with the flag
    ''' properties excluded.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="ambient-Criteria-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ambientCriteria2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private incluicriteriosambientaisField As Boolean
        
        ''' <summary>
        ''' While False, inclui-criterios-ambientais is not written, even if
        ''' incluicriteriosambientais is True.
        ''' </summary>
        Private incluicriteriosambientaisFieldSpecified As Boolean
        
        Private fundamentacaonaoincluicriteriosambientaisField As String
        
        Private especificacoestecnicasField As Boolean
        
        Private especificacoestecnicasFieldSpecified As Boolean
        
        Private requisitosfornecedoresField As Boolean
        
        Private requisitosfornecedoresFieldSpecified As Boolean
        
        ''' <summary>
        ''' Each Long in this array becomes its own element.
        ''' </summary>
        Private idtipohabilitacaoField() As Long
        
        Private economicamentevantajosaField As Boolean
        
        Private economicamentevantajosaFieldSpecified As Boolean
        
        Private criteriopesoField() As criteriopeso2018Type
        
        Private listaprioridadesField As Boolean
        
        Private listaprioridadesFieldSpecified As Boolean
        
        Private idtipoprioridadesField() As Long
        
        Private outraprioridadeField As String
        
        ''' <summary>
        ''' XmlSerializer writes this only when incluicriteriosambientaisSpecified is True.
        ''' Deserialization sets that flag whenever the element appears.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("inclui-criterios-ambientais", Order:=0)>  _
        Public Property incluicriteriosambientais() As Boolean
            Get
                Return Me.incluicriteriosambientaisField
            End Get
            Set
                Me.incluicriteriosambientaisField = value
                Me.RaisePropertyChanged("incluicriteriosambientais")
            End Set
        End Property
        
        ''' <summary>
        ''' Setting this to True without assigning incluicriteriosambientais writes
        ''' &lt;inclui-criterios-ambientais&gt;false&lt;/inclui-criterios-ambientais&gt;.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property incluicriteriosambientaisSpecified() As Boolean
            Get
                Return Me.incluicriteriosambientaisFieldSpecified
            End Get
            Set
                Me.incluicriteriosambientaisFieldSpecified = value
                Me.RaisePropertyChanged("incluicriteriosambientaisSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' The string is omitted when it is Nothing. Nothing here ties it to the value of
        ''' incluicriteriosambientais.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("fundamentacao-nao-inclui-criterios-ambientais", Order:=1)>  _
        Public Property fundamentacaonaoincluicriteriosambientais() As String
            Get
                Return Me.fundamentacaonaoincluicriteriosambientaisField
            End Get
            Set
                Me.fundamentacaonaoincluicriteriosambientaisField = value
                Me.RaisePropertyChanged("fundamentacaonaoincluicriteriosambientais")
            End Set
        End Property
        
        ''' <summary>
        ''' Written only while especificacoestecnicasSpecified is True.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("especificacoes-tecnicas", Order:=2)>  _
        Public Property especificacoestecnicas() As Boolean
            Get
                Return Me.especificacoestecnicasField
            End Get
            Set
                Me.especificacoestecnicasField = value
                Me.RaisePropertyChanged("especificacoestecnicas")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property especificacoestecnicasSpecified() As Boolean
            Get
                Return Me.especificacoestecnicasFieldSpecified
            End Get
            Set
                Me.especificacoestecnicasFieldSpecified = value
                Me.RaisePropertyChanged("especificacoestecnicasSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' Written only while requisitosfornecedoresSpecified is True, which follows the same
        ''' pattern as the other optional Booleans.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("requisitos-fornecedores", Order:=3)>  _
        Public Property requisitosfornecedores() As Boolean
            Get
                Return Me.requisitosfornecedoresField
            End Get
            Set
                Me.requisitosfornecedoresField = value
                Me.RaisePropertyChanged("requisitosfornecedores")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property requisitosfornecedoresSpecified() As Boolean
            Get
                Return Me.requisitosfornecedoresFieldSpecified
            End Get
            Set
                Me.requisitosfornecedoresFieldSpecified = value
                Me.RaisePropertyChanged("requisitosfornecedoresSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' A Long array with XmlElementAttribute becomes repeated elements. For example, {3, 7} is
        ''' written as
        ''' &lt;id-tipo-habilitacao&gt;3&lt;/id-tipo-habilitacao&gt;&lt;id-tipo-habilitacao&gt;7&lt;/id-tipo-habilitacao&gt;.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("id-tipo-habilitacao", Order:=4)>  _
        Public Property idtipohabilitacao() As Long()
            Get
                Return Me.idtipohabilitacaoField
            End Get
            Set
                Me.idtipohabilitacaoField = value
                Me.RaisePropertyChanged("idtipohabilitacao")
            End Set
        End Property
        
        ''' <summary>
        ''' Written only while economicamentevantajosaSpecified is True. A caller that sets only the
        ''' value emits nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("economicamente-vantajosa", Order:=5)>  _
        Public Property economicamentevantajosa() As Boolean
            Get
                Return Me.economicamentevantajosaField
            End Get
            Set
                Me.economicamentevantajosaField = value
                Me.RaisePropertyChanged("economicamentevantajosa")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property economicamentevantajosaSpecified() As Boolean
            Get
                Return Me.economicamentevantajosaFieldSpecified
            End Get
            Set
                Me.economicamentevantajosaFieldSpecified = value
                Me.RaisePropertyChanged("economicamentevantajosaSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' Each criteriopeso2018Type item is written as a separate &lt;criterio-peso&gt; element.
        ''' Within each item, peso appears only if that item's pesoSpecified is True.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("criterio-peso", Order:=6)>  _
        Public Property criteriopeso() As criteriopeso2018Type()
            Get
                Return Me.criteriopesoField
            End Get
            Set
                Me.criteriopesoField = value
                Me.RaisePropertyChanged("criteriopeso")
            End Set
        End Property
        
        ''' <summary>
        ''' Written only while listaprioridadesSpecified is True.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("lista-prioridades", Order:=7)>  _
        Public Property listaprioridades() As Boolean
            Get
                Return Me.listaprioridadesField
            End Get
            Set
                Me.listaprioridadesField = value
                Me.RaisePropertyChanged("listaprioridades")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property listaprioridadesSpecified() As Boolean
            Get
                Return Me.listaprioridadesFieldSpecified
            End Get
            Set
                Me.listaprioridadesFieldSpecified = value
                Me.RaisePropertyChanged("listaprioridadesSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' Repeated &lt;id-tipo-prioridades&gt; elements, one per Long. Nothing or an empty array
        ''' writes none.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("id-tipo-prioridades", Order:=8)>  _
        Public Property idtipoprioridades() As Long()
            Get
                Return Me.idtipoprioridadesField
            End Get
            Set
                Me.idtipoprioridadesField = value
                Me.RaisePropertyChanged("idtipoprioridades")
            End Set
        End Property
        
        ''' <summary>
        ''' The last element in the sequence, and it is omitted when Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("outra-prioridade", Order:=9)>  _
        Public Property outraprioridade() As String
            Get
                Return Me.outraprioridadeField
            End Get
            Set
                Me.outraprioridadeField = value
                Me.RaisePropertyChanged("outraprioridade")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' The handler list is copied before the null check, as in the other classes.
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' A name and a percentage. Neither member has a Specified flag.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="procurement-criterion-weightType", [Namespace]:="http://base.gov.pt/base2ws2018/types"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class procurementcriterionweightType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private nomeField As String
        
        ''' <summary>
        ''' A Double that is always written, in invariant culture. For example, 12.5 becomes "12.5",
        ''' and 0 is written when unset.
        ''' </summary>
        Private percentagemField As Double
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property nome() As String
            Get
                Return Me.nomeField
            End Get
            Set
                Me.nomeField = value
                Me.RaisePropertyChanged("nome")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property percentagem() As Double
            Get
                Return Me.percentagemField
            End Get
            Set
                Me.percentagemField = value
                Me.RaisePropertyChanged("percentagem")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' One Boolean and two strings. The Boolean is always written, and each string is written only
    ''' when it is not Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="cpv-lot-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class cpvlot2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' With no Specified flag, false is written even for an instance that was never set.
        ''' </summary>
        Private objectoprincipalField As Boolean
        
        Private vocabularioprincipalField As String
        
        Private vocabulariosuplementarField As String
        
        <System.Xml.Serialization.XmlElementAttribute("objecto-principal", Order:=0)>  _
        Public Property objectoprincipal() As Boolean
            Get
                Return Me.objectoprincipalField
            End Get
            Set
                Me.objectoprincipalField = value
                Me.RaisePropertyChanged("objectoprincipal")
            End Set
        End Property
        
        ''' <summary>
        ''' Omitted when Nothing. An empty string still produces an empty vocabulario-principal
        ''' element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("vocabulario-principal", Order:=1)>  _
        Public Property vocabularioprincipal() As String
            Get
                Return Me.vocabularioprincipalField
            End Get
            Set
                Me.vocabularioprincipalField = value
                Me.RaisePropertyChanged("vocabularioprincipal")
            End Set
        End Property
        
        ''' <summary>
        ''' Follows vocabulario-principal at Order 2 and is omitted when Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("vocabulario-suplementar", Order:=2)>  _
        Public Property vocabulariosuplementar() As String
            Get
                Return Me.vocabulariosuplementarField
            End Get
            Set
                Me.vocabulariosuplementarField = value
                Me.RaisePropertyChanged("vocabulariosuplementar")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Copying to a local means a handler removed after the check is still invoked once,
            ' and no null call can happen.
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
End Namespace
