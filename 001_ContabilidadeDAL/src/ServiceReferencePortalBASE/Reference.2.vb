' Holds XML-serializable data classes for one web-service schema namespace: three small records
' with a type code, a value and a free-text note; a large report record that aggregates arrays of
' those records alongside dates, amounts, flags and nested objects; and a subcontracting record
' with its list of grouping members. XmlSerializer maps each public property to an element whose
' name and position come from its XmlElementAttribute. Value-type elements that may be absent are
' paired with an XmlIgnore'd ...Specified flag that decides whether they are written. Every setter
' stores the value and then calls the class's own RaisePropertyChanged, so any PropertyChanged
' subscriber sees each assignment. No type holds shared or static state; instances are built
' either by callers or by deserialization, and they link to one another only through property
' references.
Namespace ServiceReferencePortalBASE

    ''' <summary>
    ''' XmlTypeAttribute fixes the schema type name and namespace that XmlSerializer uses for this
    ''' class, so the serialized XML only matches the service's schema while both strings stay
    ''' exactly as written. DesignerCategory("code") makes Visual Studio open the file as code
    ''' rather than a designer surface. DebuggerStepThrough makes the debugger step over these
    ''' members.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([TypeName]:="tempo-suspensao-obra-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class temposuspensaoobra2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' A Nothing string is not written at all, because XmlElementAttribute here does not set
        ''' IsNullable; an empty string is written as an empty element.
        ''' </summary>
        Private idtipotemposuspensaoobraField As String

        ''' <summary>
        ''' Integer has no matching ...Specified flag, so this element is always written; an
        ''' instance whose value was never set sends "0".
        ''' </summary>
        Private temposuspensaoField As Integer

        Private informacaosobretemposuspensaoField As String

        ''' <summary>
        ''' Once any member uses Order, XmlSerializer requires every serialized member of the class
        ''' to set it. Elements are written in ascending Order and are expected in that sequence
        ''' when read, so renumbering changes the wire format.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("id-tipo-tempo-suspensao-obra", Order:=0)>  _
        Public Property idtipotemposuspensaoobra() As String
            Get
                Return Me.idtipotemposuspensaoobraField
            End Get
            Set
                ' The value is stored first so that a handler reading the property inside the
                ' event already sees the new value.
                Me.idtipotemposuspensaoobraField = value
                ' There is no equality check, so assigning the same value again still raises
                ' PropertyChanged; deserialization also raises it once for each element it reads.
                Me.RaisePropertyChanged("idtipotemposuspensaoobra")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("tempo-suspensao", Order:=1)>  _
        Public Property temposuspensao() As Integer
            Get
                Return Me.temposuspensaoField
            End Get
            Set
                ' A negative or zero value is stored as given; the setter does no range checking.
                Me.temposuspensaoField = value
                Me.RaisePropertyChanged("temposuspensao")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("informacao-sobre-tempo-suspensao", Order:=2)>  _
        Public Property informacaosobretemposuspensao() As String
            Get
                Return Me.informacaosobretemposuspensaoField
            End Get
            Set
                Me.informacaosobretemposuspensaoField = value
                Me.RaisePropertyChanged("informacaosobretemposuspensao")
            End Set
        End Property

        ''' <summary>
        ''' VB backs this event with a hidden field named PropertyChangedEvent, which
        ''' RaisePropertyChanged reads directly.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' The delegate is copied to a local before it is tested, so a handler that
            ' unsubscribes on another thread between the test and the call cannot leave a Nothing
            ' to be invoked.
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            ' The delegate is Nothing while no handler is attached, and in that case raising the
            ' event does nothing.
            If (Not (propertyChanged) Is Nothing) Then
                ' The sender is this instance and the argument carries the property name string,
                ' which must match the property's own name for data binding to react to the
                ' change.
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Has the same shape as the previous class: a type code, an integer amount and a note,
    ''' serialized in that order.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([TypeName]:="alteracao-prazo-obra-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class alteracaoprazoobra2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        Private idtipoalteracaoprazoobraField As String

        ''' <summary>
        ''' Like the Integer above, this value is always written because it has no ...Specified
        ''' companion, so an unset instance sends "0".
        ''' </summary>
        Private duracaoalteracaoprazoField As Integer

        Private informacaosobrealteracaoprazoField As String

        <System.Xml.Serialization.XmlElementAttribute("id-tipo-alteracao-prazo-obra", Order:=0)>  _
        Public Property idtipoalteracaoprazoobra() As String
            Get
                Return Me.idtipoalteracaoprazoobraField
            End Get
            Set
                Me.idtipoalteracaoprazoobraField = value
                Me.RaisePropertyChanged("idtipoalteracaoprazoobra")
            End Set
        End Property

        ''' <summary>
        ''' Order 1 places this element between the type code and the note; a schema that expects a
        ''' different sequence would reject the document or skip the element when reading it.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("duracao-alteracao-prazo", Order:=1)>  _
        Public Property duracaoalteracaoprazo() As Integer
            Get
                Return Me.duracaoalteracaoprazoField
            End Get
            Set
                Me.duracaoalteracaoprazoField = value
                Me.RaisePropertyChanged("duracaoalteracaoprazo")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("informacao-sobre-alteracao-prazo", Order:=2)>  _
        Public Property informacaosobrealteracaoprazo() As String
            Get
                Return Me.informacaosobrealteracaoprazoField
            End Get
            Set
                ' Each class carries its own copy of RaisePropertyChanged and of the event,
                ' because the only base class is Object, so a change to one copy leaves the others
                ' untouched.
                Me.informacaosobrealteracaoprazoField = value
                Me.RaisePropertyChanged("informacaosobrealteracaoprazo")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            ' The Not ... Is Nothing form is VB's null test on the delegate copy, equivalent to
            ' IsNot Nothing.
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Records one interval with a start date and an end date, between a leading type code and a
    ''' trailing note.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([TypeName]:="suspensao-obra-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class suspensaoobra2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        Private idtiposuspensaoobraField As String

        ''' <summary>
        ''' A Date cannot be Nothing, so if the start date is never set it holds Date.MinValue and,
        ''' without a ...Specified flag, is written as 0001-01-01.
        ''' </summary>
        Private datainiciosuspensaoField As Date

        Private datafimsuspensaoField As Date

        Private informacaosobresuspensaoField As String

        <System.Xml.Serialization.XmlElementAttribute("id-tipo-suspensao-obra", Order:=0)>  _
        Public Property idtiposuspensaoobra() As String
            Get
                Return Me.idtiposuspensaoobraField
            End Get
            Set
                Me.idtiposuspensaoobraField = value
                Me.RaisePropertyChanged("idtiposuspensaoobra")
            End Set
        End Property

        ''' <summary>
        ''' DataType "date" writes only the calendar part as xs:date, so a value of 5 March 2018 at
        ''' 14:30 goes out as 2018-03-05 and the time is lost on a round trip.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("data-inicio-suspensao", DataType:="date", Order:=1)>  _
        Public Property datainiciosuspensao() As Date
            Get
                Return Me.datainiciosuspensaoField
            End Get
            Set
                Me.datainiciosuspensaoField = value
                Me.RaisePropertyChanged("datainiciosuspensao")
            End Set
        End Property

        ''' <summary>
        ''' The setter does not compare this with the start date, so an end earlier than the start
        ''' is stored and serialized as given.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("data-fim-suspensao", DataType:="date", Order:=2)>  _
        Public Property datafimsuspensao() As Date
            Get
                Return Me.datafimsuspensaoField
            End Get
            Set
                Me.datafimsuspensaoField = value
                Me.RaisePropertyChanged("datafimsuspensao")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("informacao-sobre-suspensao", Order:=3)>  _
        Public Property informacaosobresuspensao() As String
            Get
                Return Me.informacaosobresuspensaoField
            End Get
            Set
                ' Like every setter here, it raises the event even while deserialization is
                ' filling the object, before any caller has attached a handler.
                Me.informacaosobresuspensaoField = value
                Me.RaisePropertyChanged("informacaosobresuspensao")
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
    ''' The largest type here: a report record with 33 serialized elements (Order 0 to 32) plus five
    ''' XmlIgnore'd ...Specified flags that control whether the optional Long, Date and Boolean
    ''' elements are written.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([TypeName]:="relatorio-final-obra-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class relatoriofinalobra2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Paired with idcontratoFieldSpecified; the element is written only while that flag is
        ''' True.
        ''' </summary>
        Private idcontratoField As Long

        ''' <summary>
        ''' Defaults to False, so a new instance omits id-contrato even after idcontrato is set,
        ''' unless the flag is also set.
        ''' </summary>
        Private idcontratoFieldSpecified As Boolean

        Private gestorcontratoField As String

        ''' <summary>
        ''' An array of strings, each written as its own ordem-lotes element.
        ''' </summary>
        Private ordemlotesField() As String

        ''' <summary>
        ''' A Double has no ...Specified flag, so it is always written, as 0 when unset.
        ''' </summary>
        Private precototalefectivoField As Double

        ''' <summary>
        ''' Always written as true or false; an unset instance reports false.
        ''' </summary>
        Private subcontratacaoField As Boolean

        ''' <summary>
        ''' Holds a single nested object even though its element name is plural; Nothing omits the
        ''' element.
        ''' </summary>
        Private subcontratadosField As subcontratado2018Type

        Private subcontratacaoobjetoField As Boolean

        Private subcontratacaoultrapassalimiteField As Boolean

        ''' <summary>
        ''' Value-type date that depends on its ...Specified flag below to be left out of the XML.
        ''' </summary>
        Private dataaprovacaoplanosegurancasaudeField As Date

        Private dataaprovacaoplanosegurancasaudeFieldSpecified As Boolean

        Private idtipofundamentacaoausenciaplanosegurancasaudeField As String

        ''' <summary>
        ''' A Nothing array produces no consignacoes-obra elements at all.
        ''' </summary>
        Private consignacoesobraField() As consignacaoobra2018Type

        Private consignacoestipoField As String

        ''' <summary>
        ''' Unlike the other report dates, this one has no ...Specified flag, so it is always
        ''' written, as 0001-01-01 if never assigned.
        ''' </summary>
        Private datainicialcomunicacaoestaleiroField As Date

        Private datarecepcaoprovisoriaField As Date

        Private datarecepcaoprovisoriaFieldSpecified As Boolean

        Private datacontafinalempreitadaField As Date

        Private datacontafinalempreitadaFieldSpecified As Boolean

        Private idtipofundamentacaoeficaciaretroactivacontratoField As String

        Private fundamentacaoeficaciaretroactivacontratoField As String

        Private apreciacaosobredesenvolvimentoobraField As String

        ''' <summary>
        ''' The next three arrays hold the interval, term-change and amount records defined at the
        ''' top of this namespace, one array element per XML element.
        ''' </summary>
        Private datassuspensaoobraField() As suspensaoobra2018Type

        Private alteracoesprazoobraField() As alteracaoprazoobra2018Type

        Private tempossuspensaoobraField() As temposuspensaoobra2018Type

        Private acrescimoscustoobraField() As acrescimocustoobra2018Type

        Private decrescimoscustoobraField() As decrescimocustoobra2018Type

        Private alteracoescustoobraField() As alteracaocustoobra2018Type

        Private causasalteracoesprazoField As String

        Private causasalteracoesvalorField As String

        Private infomacaosobretrabalhoscomplementaresField As String

        Private infomacaosobrecondicionantesobraField As String

        Private infomacaosobredesenvolvimentoobraField As String

        Private fimcontratoField As fimcontrato2018Type

        ''' <summary>
        ''' A Boolean with a ...Specified companion, so this element can be left out entirely rather
        ''' than being sent as false.
        ''' </summary>
        Private fundamentacaonaousoreciclaveisperguntaField As Boolean

        Private fundamentacaonaousoreciclaveisperguntaFieldSpecified As Boolean

        Private fundamentacaonaousoreciclaveisField As String

        Private blocotecnicodadosField As blocotecnicodados2018Type

        <System.Xml.Serialization.XmlElementAttribute("id-contrato", Order:=0)>  _
        Public Property idcontrato() As Long
            Get
                ' The Long range is enough for large identifiers; the value is written in plain
                ' decimal digits.
                Return Me.idcontratoField
            End Get
            Set
                Me.idcontratoField = value
                Me.RaisePropertyChanged("idcontrato")
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML. XmlSerializer reads the flag by its name
        ''' pattern, idcontrato plus Specified, to decide whether to write id-contrato, and sets it
        ''' to True when that element is read.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property idcontratoSpecified() As Boolean
            Get
                Return Me.idcontratoFieldSpecified
            End Get
            Set
                ' Setting the flag does not touch idcontrato, and setting idcontrato does not set
                ' the flag. To send id-contrato 1234, assign 1234 and then set this to True; with
                ' only the value assigned, nothing is written.
                Me.idcontratoFieldSpecified = value
                Me.RaisePropertyChanged("idcontratoSpecified")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("gestor-contrato", Order:=1)>  _
        Public Property gestorcontrato() As String
            Get
                Return Me.gestorcontratoField
            End Get
            Set
                Me.gestorcontratoField = value
                Me.RaisePropertyChanged("gestorcontrato")
            End Set
        End Property

        ''' <summary>
        ''' With XmlElementAttribute on an array, the items are written as repeated sibling elements
        ''' with no wrapper element. Two strings give two ordem-lotes elements in a row, and both a
        ''' Nothing array and an empty array give none.
        ''' </summary>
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

        ''' <summary>
        ''' XmlSerializer formats a Double with invariant culture, so 1234.5 is written as 1234.5
        ''' whatever the machine locale.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("preco-total-efectivo", Order:=3)>  _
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
        ''' No element name is given, so the property name is used as written, subcontratacao, and
        ''' it is case-sensitive.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=4)>  _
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
        ''' This also takes its element name from the property name, subcontratados, and the element
        ''' holds the nested record's own elements.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=5)>  _
        Public Property subcontratados() As subcontratado2018Type
            Get
                Return Me.subcontratadosField
            End Get
            Set
                Me.subcontratadosField = value
                Me.RaisePropertyChanged("subcontratados")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("subcontratacao-objeto", Order:=6)>  _
        Public Property subcontratacaoobjeto() As Boolean
            Get
                Return Me.subcontratacaoobjetoField
            End Get
            Set
                Me.subcontratacaoobjetoField = value
                Me.RaisePropertyChanged("subcontratacaoobjeto")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("subcontratacao-ultrapassa-limite", Order:=7)>  _
        Public Property subcontratacaoultrapassalimite() As Boolean
            Get
                Return Me.subcontratacaoultrapassalimiteField
            End Get
            Set
                Me.subcontratacaoultrapassalimiteField = value
                Me.RaisePropertyChanged("subcontratacaoultrapassalimite")
            End Set
        End Property

        ''' <summary>
        ''' Only the date part is sent; the element is left out unless
        ''' dataaprovacaoplanosegurancasaudeSpecified is True.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("data-aprovacao-plano-seguranca-saude", DataType:="date", Order:=8)>  _
        Public Property dataaprovacaoplanosegurancasaude() As Date
            Get
                Return Me.dataaprovacaoplanosegurancasaudeField
            End Get
            Set
                Me.dataaprovacaoplanosegurancasaudeField = value
                Me.RaisePropertyChanged("dataaprovacaoplanosegurancasaude")
            End Set
        End Property

        ''' <summary>
        ''' This flag toggles only the date above, and it is False by default, so a newly built
        ''' report omits the date.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property dataaprovacaoplanosegurancasaudeSpecified() As Boolean
            Get
                Return Me.dataaprovacaoplanosegurancasaudeFieldSpecified
            End Get
            Set
                Me.dataaprovacaoplanosegurancasaudeFieldSpecified = value
                Me.RaisePropertyChanged("dataaprovacaoplanosegurancasaudeSpecified")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("id-tipo-fundamentacao-ausencia-plano-seguranca-saude", Order:=9)>  _
        Public Property idtipofundamentacaoausenciaplanosegurancasaude() As String
            Get
                Return Me.idtipofundamentacaoausenciaplanosegurancasaudeField
            End Get
            Set
                Me.idtipofundamentacaoausenciaplanosegurancasaudeField = value
                Me.RaisePropertyChanged("idtipofundamentacaoausenciaplanosegurancasaude")
            End Set
        End Property

        ''' <summary>
        ''' Each consignacaoobra2018Type in the array becomes one consignacoes-obra element, in
        ''' array order.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("consignacoes-obra", Order:=10)>  _
        Public Property consignacoesobra() As consignacaoobra2018Type()
            Get
                Return Me.consignacoesobraField
            End Get
            Set
                Me.consignacoesobraField = value
                Me.RaisePropertyChanged("consignacoesobra")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("consignacoes-tipo", Order:=11)>  _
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
        ''' Always written, because no ...Specified flag exists for it.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("data-inicial-comunicacao-estaleiro", DataType:="date", Order:=12)>  _
        Public Property datainicialcomunicacaoestaleiro() As Date
            Get
                Return Me.datainicialcomunicacaoestaleiroField
            End Get
            Set
                Me.datainicialcomunicacaoestaleiroField = value
                Me.RaisePropertyChanged("datainicialcomunicacaoestaleiro")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("data-recepcao-provisoria", DataType:="date", Order:=13)>  _
        Public Property datarecepcaoprovisoria() As Date
            Get
                Return Me.datarecepcaoprovisoriaField
            End Get
            Set
                Me.datarecepcaoprovisoriaField = value
                Me.RaisePropertyChanged("datarecepcaoprovisoria")
            End Set
        End Property

        ''' <summary>
        ''' Must be True for data-recepcao-provisoria to appear; when reading, the serializer sets
        ''' it to True whenever the element is present.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property datarecepcaoprovisoriaSpecified() As Boolean
            Get
                Return Me.datarecepcaoprovisoriaFieldSpecified
            End Get
            Set
                Me.datarecepcaoprovisoriaFieldSpecified = value
                Me.RaisePropertyChanged("datarecepcaoprovisoriaSpecified")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("data-conta-final-empreitada", DataType:="date", Order:=14)>  _
        Public Property datacontafinalempreitada() As Date
            Get
                Return Me.datacontafinalempreitadaField
            End Get
            Set
                Me.datacontafinalempreitadaField = value
                Me.RaisePropertyChanged("datacontafinalempreitada")
            End Set
        End Property

        ''' <summary>
        ''' Governs only data-conta-final-empreitada, in the same way as the other ...Specified
        ''' flags.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property datacontafinalempreitadaSpecified() As Boolean
            Get
                Return Me.datacontafinalempreitadaFieldSpecified
            End Get
            Set
                Me.datacontafinalempreitadaFieldSpecified = value
                Me.RaisePropertyChanged("datacontafinalempreitadaSpecified")
            End Set
        End Property

        ''' <summary>
        ''' This element and the next both stay out of the XML when left as Nothing, so either can
        ''' be sent on its own.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("id-tipo-fundamentacao-eficacia-retroactiva-contrato", Order:=15)>  _
        Public Property idtipofundamentacaoeficaciaretroactivacontrato() As String
            Get
                Return Me.idtipofundamentacaoeficaciaretroactivacontratoField
            End Get
            Set
                Me.idtipofundamentacaoeficaciaretroactivacontratoField = value
                Me.RaisePropertyChanged("idtipofundamentacaoeficaciaretroactivacontrato")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("fundamentacao-eficacia-retroactiva-contrato", Order:=16)>  _
        Public Property fundamentacaoeficaciaretroactivacontrato() As String
            Get
                Return Me.fundamentacaoeficaciaretroactivacontratoField
            End Get
            Set
                Me.fundamentacaoeficaciaretroactivacontratoField = value
                Me.RaisePropertyChanged("fundamentacaoeficaciaretroactivacontrato")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("apreciacao-sobre-desenvolvimento-obra", Order:=17)>  _
        Public Property apreciacaosobredesenvolvimentoobra() As String
            Get
                Return Me.apreciacaosobredesenvolvimentoobraField
            End Get
            Set
                Me.apreciacaosobredesenvolvimentoobraField = value
                Me.RaisePropertyChanged("apreciacaosobredesenvolvimentoobra")
            End Set
        End Property

        ''' <summary>
        ''' The element name is plural but the items are repeated without a wrapper: three records
        ''' give three datas-suspensao-obra elements, read back into a three-item array.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("datas-suspensao-obra", Order:=18)>  _
        Public Property datassuspensaoobra() As suspensaoobra2018Type()
            Get
                Return Me.datassuspensaoobraField
            End Get
            Set
                Me.datassuspensaoobraField = value
                Me.RaisePropertyChanged("datassuspensaoobra")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("alteracoes-prazo-obra", Order:=19)>  _
        Public Property alteracoesprazoobra() As alteracaoprazoobra2018Type()
            Get
                Return Me.alteracoesprazoobraField
            End Get
            Set
                Me.alteracoesprazoobraField = value
                Me.RaisePropertyChanged("alteracoesprazoobra")
            End Set
        End Property

        ''' <summary>
        ''' Holds the integer-valued records from the first class; each one is written with its own
        ''' three child elements.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("tempos-suspensao-obra", Order:=20)>  _
        Public Property tempossuspensaoobra() As temposuspensaoobra2018Type()
            Get
                Return Me.tempossuspensaoobraField
            End Get
            Set
                Me.tempossuspensaoobraField = value
                Me.RaisePropertyChanged("tempossuspensaoobra")
            End Set
        End Property

        ''' <summary>
        ''' The next three arrays are serialized one after another at Order 21, 22 and 23, so every
        ''' acrescimos-custo-obra element comes before any decrescimos-custo-obra element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("acrescimos-custo-obra", Order:=21)>  _
        Public Property acrescimoscustoobra() As acrescimocustoobra2018Type()
            Get
                Return Me.acrescimoscustoobraField
            End Get
            Set
                Me.acrescimoscustoobraField = value
                Me.RaisePropertyChanged("acrescimoscustoobra")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("decrescimos-custo-obra", Order:=22)>  _
        Public Property decrescimoscustoobra() As decrescimocustoobra2018Type()
            Get
                Return Me.decrescimoscustoobraField
            End Get
            Set
                Me.decrescimoscustoobraField = value
                Me.RaisePropertyChanged("decrescimoscustoobra")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("alteracoes-custo-obra", Order:=23)>  _
        Public Property alteracoescustoobra() As alteracaocustoobra2018Type()
            Get
                Return Me.alteracoescustoobraField
            End Get
            Set
                Me.alteracoescustoobraField = value
                Me.RaisePropertyChanged("alteracoescustoobra")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("causas-alteracoes-prazo", Order:=24)>  _
        Public Property causasalteracoesprazo() As String
            Get
                Return Me.causasalteracoesprazoField
            End Get
            Set
                Me.causasalteracoesprazoField = value
                Me.RaisePropertyChanged("causasalteracoesprazo")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("causas-alteracoes-valor", Order:=25)>  _
        Public Property causasalteracoesvalor() As String
            Get
                Return Me.causasalteracoesvalorField
            End Get
            Set
                Me.causasalteracoesvalorField = value
                Me.RaisePropertyChanged("causasalteracoesvalor")
            End Set
        End Property

        ''' <summary>
        ''' The element name text must match the schema character for character, so it has to stay
        ''' exactly as spelled even though it differs from the property and field naming elsewhere.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("infomacao-sobre-trabalhos-complementares", Order:=26)>  _
        Public Property infomacaosobretrabalhoscomplementares() As String
            Get
                Return Me.infomacaosobretrabalhoscomplementaresField
            End Get
            Set
                Me.infomacaosobretrabalhoscomplementaresField = value
                Me.RaisePropertyChanged("infomacaosobretrabalhoscomplementares")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("infomacao-sobre-condicionantes-obra", Order:=27)>  _
        Public Property infomacaosobrecondicionantesobra() As String
            Get
                Return Me.infomacaosobrecondicionantesobraField
            End Get
            Set
                Me.infomacaosobrecondicionantesobraField = value
                Me.RaisePropertyChanged("infomacaosobrecondicionantesobra")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("infomacao-sobre-desenvolvimento-obra", Order:=28)>  _
        Public Property infomacaosobredesenvolvimentoobra() As String
            Get
                Return Me.infomacaosobredesenvolvimentoobraField
            End Get
            Set
                Me.infomacaosobredesenvolvimentoobraField = value
                Me.RaisePropertyChanged("infomacaosobredesenvolvimentoobra")
            End Set
        End Property

        ''' <summary>
        ''' A single nested record; when it is Nothing, no fim-contrato element is written.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("fim-contrato", Order:=29)>  _
        Public Property fimcontrato() As fimcontrato2018Type
            Get
                Return Me.fimcontratoField
            End Get
            Set
                Me.fimcontratoField = value
                Me.RaisePropertyChanged("fimcontrato")
            End Set
        End Property

        ''' <summary>
        ''' Written only while the Specified flag below is True, so leaving the flag False sends
        ''' neither true nor false.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("fundamentacao-nao-uso-reciclaveis-pergunta", Order:=30)>  _
        Public Property fundamentacaonaousoreciclaveispergunta() As Boolean
            Get
                Return Me.fundamentacaonaousoreciclaveisperguntaField
            End Get
            Set
                Me.fundamentacaonaousoreciclaveisperguntaField = value
                Me.RaisePropertyChanged("fundamentacaonaousoreciclaveispergunta")
            End Set
        End Property

        ''' <summary>
        ''' Setting this to True without assigning the Boolean sends false, since that is the
        ''' Boolean's default.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property fundamentacaonaousoreciclaveisperguntaSpecified() As Boolean
            Get
                Return Me.fundamentacaonaousoreciclaveisperguntaFieldSpecified
            End Get
            Set
                Me.fundamentacaonaousoreciclaveisperguntaFieldSpecified = value
                Me.RaisePropertyChanged("fundamentacaonaousoreciclaveisperguntaSpecified")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("fundamentacao-nao-uso-reciclaveis", Order:=31)>  _
        Public Property fundamentacaonaousoreciclaveis() As String
            Get
                Return Me.fundamentacaonaousoreciclaveisField
            End Get
            Set
                Me.fundamentacaonaousoreciclaveisField = value
                Me.RaisePropertyChanged("fundamentacaonaousoreciclaveis")
            End Set
        End Property

        ''' <summary>
        ''' This is the last element at Order 32, so it is written after every other report element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("bloco-tecnico-dados", Order:=32)>  _
        Public Property blocotecnicodados() As blocotecnicodados2018Type
            Get
                Return Me.blocotecnicodadosField
            End Get
            Set
                Me.blocotecnicodadosField = value
                Me.RaisePropertyChanged("blocotecnicodados")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Same null-safe raise as in the other classes; the property name string must be updated
        ''' if a property is renamed, because nothing checks it.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Describes one subcontractor entry: an agreement flag, one entity, a grouping type code, the
    ''' grouping members and an amount, serialized in that order.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([TypeName]:="subcontratado-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class subcontratado2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Always written as true or false; the setter does not require membrosagrupamento to be
        ''' filled when it is True.
        ''' </summary>
        Private agrupamentoField As Boolean

        ''' <summary>
        ''' Takes its element name from the property name, adjudicatario; Nothing omits it.
        ''' </summary>
        Private adjudicatarioField As entidade2018Type

        Private idtipoagrupamentoField As String

        ''' <summary>
        ''' Each member becomes its own membros-agrupamento element, repeated with no wrapper.
        ''' </summary>
        Private membrosagrupamentoField() As membroagrupamento2018Type

        ''' <summary>
        ''' Always written; it is formatted with invariant culture, like the report's Double.
        ''' </summary>
        Private valorField As Double

        ''' <summary>
        ''' Order 0 with no name, so the element is called agrupamento and is written first.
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

        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property adjudicatario() As entidade2018Type
            Get
                Return Me.adjudicatarioField
            End Get
            Set
                Me.adjudicatarioField = value
                Me.RaisePropertyChanged("adjudicatario")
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
        ''' Leaving this Nothing while agrupamento is True still serializes, because nothing here
        ''' checks the two against each other.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("membros-agrupamento", Order:=3)>  _
        Public Property membrosagrupamento() As membroagrupamento2018Type()
            Get
                Return Me.membrosagrupamentoField
            End Get
            Set
                Me.membrosagrupamentoField = value
                Me.RaisePropertyChanged("membrosagrupamento")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=4)>  _
        Public Property valor() As Double
            Get
                Return Me.valorField
            End Get
            Set
                Me.valorField = value
                Me.RaisePropertyChanged("valor")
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
    ''' One member of a grouping: the entity, a principal flag and a string value, in that order.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([TypeName]:="membro-agrupamento-2018-Type", [Namespace]:="http://base.gov.pt/base2ws2018/types")>  _
    Public Class membroagrupamento2018Type
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' The nested entity is written under the element name membro-agrupamento, inside each
        ''' membros-agrupamento element of its parent.
        ''' </summary>
        Private membroagrupamentoField As entidade2018Type

        ''' <summary>
        ''' Always written as true or false; nothing here stops more than one member of a grouping
        ''' from being marked principal.
        ''' </summary>
        Private principalField As Boolean

        ''' <summary>
        ''' Stored as a string, so whatever text is assigned is sent without any numeric formatting
        ''' or parsing.
        ''' </summary>
        Private workValueField As String

        <System.Xml.Serialization.XmlElementAttribute("membro-agrupamento", Order:=0)>  _
        Public Property membroagrupamento() As entidade2018Type
            Get
                Return Me.membroagrupamentoField
            End Get
            Set
                Me.membroagrupamentoField = value
                Me.RaisePropertyChanged("membroagrupamento")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property principal() As Boolean
            Get
                Return Me.principalField
            End Get
            Set
                Me.principalField = value
                Me.RaisePropertyChanged("principal")
            End Set
        End Property

        ''' <summary>
        ''' No name is given, so the element is called workValue, with this exact casing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
        Public Property workValue() As String
            Get
                Return Me.workValueField
            End Get
            Set
                Me.workValueField = value
                Me.RaisePropertyChanged("workValue")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' The last copy of the shared change-notification helper; like the others, it runs on
        ''' whichever thread performed the assignment.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class

End Namespace
