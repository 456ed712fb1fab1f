' Provides a SOAP client for four operations (create, read, update, delete) and the message
' wrappers for delete. Each public convenience method puts the caller's body object into an
' unwrapped message contract and calls the interface method. That call goes to the matching
' explicit implementation, which forwards it to the channel that ClientBase supplies, and the
' method then returns only the response body. deleteResponse carries one string result and raises
' PropertyChanged whenever it is set. Bodies are XML-serialized in the types namespace, and
' declared SOAP faults are read as faultDetail.
Namespace ServiceReferencePortalBASE

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0")> _
    <System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://base.gov.pt/base2ws2018/types")> _
    Public Class deleteResponse
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Backing store for result; holds Nothing until it is assigned or filled in by
        ''' deserialization.
        ''' </summary>
        Private resultField As String

        ''' <summary>
        ''' Order:=0 fixes this element's position in the serialized sequence, so XmlSerializer
        ''' writes and expects it first.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)> _
        Public Property result() As String
            Get
                Return Me.resultField
            End Get
            Set(value As String)
                Me.resultField = value
                ' There is no equality check, so every assignment raises the event, including one
                ' that stores the same value again.
                Me.RaisePropertyChanged("result")
            End Set
        End Property

        ''' <summary>
        ''' Listeners such as data bindings subscribe here to learn when result changes.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' If there are no subscribers, RaiseEvent does nothing, so setting result with nothing
            ' attached is harmless.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=False)> _
    Public Class deleteRequest

        ''' <summary>
        ''' The one body member, serialized in the types namespace at position 0. Its value is
        ''' exactly what the client's delete method receives from the caller.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://base.gov.pt/base2ws2018/types", Order:=0)> _
        Public delete As delete

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Lets a caller build the message and set its body in one step.
        ''' </summary>
        Public Sub New(ByVal delete As delete)
            MyBase.New()
            Me.delete = delete
        End Sub
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=False)> _
    Public Class deleteResponse1

        ''' <summary>
        ''' Stays Nothing until a reply is deserialized into it.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://base.gov.pt/base2ws2018/types", Order:=0)> _
        Public deleteResponse As deleteResponse

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal deleteResponse As deleteResponse)
            MyBase.New()
            Me.deleteResponse = deleteResponse
        End Sub
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"), _
     System.Diagnostics.DebuggerStepThroughAttribute()> _
    Public Class BASEWS2018Client
        Inherits System.ServiceModel.ClientBase(Of ServiceReferencePortalBASE.BASEWS2018)
        Implements ContabilidadeDAL.ServiceReferencePortalBASE.BASEWS2018

        ''' <summary>
        ''' Reads its endpoint from configuration, using the ConfigurationName declared on the
        ''' interface.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Selects one configured endpoint by name, which is needed when configuration holds more
        ''' than one endpoint for this contract.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub

        ''' <summary>
        ''' Uses the named endpoint's binding but sends calls to the given address string.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        ''' <summary>
        ''' Builds the endpoint entirely in code, so no configuration entry is required.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub

        ''' <summary>
        ''' Marked Advanced so editors hide it; callers are meant to use create below.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Function ServiceReferencePortalBASE_BASEWS2018_create(ByVal request As createRequest) As createResponse1 Implements BASEWS2018.create
            ' Channel comes from ClientBase and the call is synchronous. A declared fault surfaces
            ' as a FaultException carrying faultDetail.
            Return MyBase.Channel.create(request)
        End Function

        ''' <summary>
        ''' The parameter is named create1 because create is already taken by the method and the
        ''' body type.
        ''' </summary>
        Public Function create(ByVal create1 As create) As createResponse
            Dim inValue As createRequest = New createRequest()
            inValue.create = create1
            ' The cast to the interface is needed because this class's own create accepts a create
            ' body, not a createRequest. Going through the interface reaches the explicit
            ' implementation above.
            Dim retVal As createResponse1 = CType(Me, ServiceReferencePortalBASE.BASEWS2018).create(inValue)
            ' Discards the message wrapper and returns only its body.
            Return retVal.createResponse
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Function ServiceReferencePortalBASE_BASEWS2018_read(ByVal request As readRequest) As readResponse1 Implements BASEWS2018.read
            Return MyBase.Channel.read(request)
        End Function

        ''' <summary>
        ''' Same wrap-call-unwrap sequence as create, carrying a read body.
        ''' </summary>
        Public Function read(ByVal read1 As read) As readResponse
            Dim inValue As readRequest = New readRequest()
            inValue.read = read1
            ' The interface cast picks the explicit read implementation and avoids this method's
            ' own overload.
            Dim retVal As readResponse1 = CType(Me, ServiceReferencePortalBASE.BASEWS2018).read(inValue)
            Return retVal.readResponse
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Function ServiceReferencePortalBASE_BASEWS2018_update(ByVal request As updateRequest) As updateResponse1 Implements BASEWS2018.update
            Return MyBase.Channel.update(request)
        End Function

        ''' <summary>
        ''' Same sequence for update. Any fault raised during the call propagates to the caller
        ''' unchanged.
        ''' </summary>
        Public Function update(ByVal update1 As update) As updateResponse
            Dim inValue As updateRequest = New updateRequest()
            inValue.update = update1
            ' Calls through the interface so the request goes out on the channel.
            Dim retVal As updateResponse1 = CType(Me, ServiceReferencePortalBASE.BASEWS2018).update(inValue)
            Return retVal.updateResponse
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Function ServiceReferencePortalBASE_BASEWS2018_delete(ByVal request As deleteRequest) As deleteResponse1 Implements BASEWS2018.delete
            Return MyBase.Channel.delete(request)
        End Function

        ''' <summary>
        ''' Same sequence for delete; the caller gets back the deleteResponse body with its result
        ''' string.
        ''' </summary>
        Public Function delete(ByVal delete1 As delete) As deleteResponse
            Dim inValue As deleteRequest = New deleteRequest()
            inValue.delete = delete1
            ' The interface cast routes to the explicit delete implementation, which uses the
            ' channel.
            Dim retVal As deleteResponse1 = CType(Me, ServiceReferencePortalBASE.BASEWS2018).delete(inValue)
            Return retVal.deleteResponse
        End Function
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"), _
     System.ServiceModel.ServiceContractAttribute([Namespace]:="http://base.gov.pt/base2ws2018", ConfigurationName:="ServiceReferencePortalBASE.BASEWS2018")> _
    Public Interface BASEWS2018

        ''' <summary>
        ''' Action "" sends an empty SOAP action, and ReplyAction "*" accepts any reply action. The
        ''' known type lets request2018 travel where a base request type is declared, and
        ''' SupportFaults lets XmlSerializer read faultDetail.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"), _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(request2018)), _
         System.ServiceModel.FaultContractAttribute(GetType(faultDetail), Action:="", Name:="faultDetail", [Namespace]:="http://base.gov.pt/base2ws2018/types"), _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True)> _
        Function create(ByVal request As createRequest) As createResponse1

        ''' <summary>
        ''' Same contract settings as create, applied to read.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"), _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(request2018)), _
         System.ServiceModel.FaultContractAttribute(GetType(faultDetail), Action:="", Name:="faultDetail", [Namespace]:="http://base.gov.pt/base2ws2018/types"), _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True)> _
        Function read(ByVal request As readRequest) As readResponse1

        ''' <summary>
        ''' Same contract settings, applied to update.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"), _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(request2018)), _
         System.ServiceModel.FaultContractAttribute(GetType(faultDetail), Action:="", Name:="faultDetail", [Namespace]:="http://base.gov.pt/base2ws2018/types"), _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True)> _
        Function update(ByVal request As updateRequest) As updateResponse1

        ''' <summary>
        ''' Same contract settings, applied to delete.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"), _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(request2018)), _
         System.ServiceModel.FaultContractAttribute(GetType(faultDetail), Action:="", Name:="faultDetail", [Namespace]:="http://base.gov.pt/base2ws2018/types"), _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True)> _
        Function delete(ByVal request As deleteRequest) As deleteResponse1
    End Interface

End Namespace
