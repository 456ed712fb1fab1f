' The WCF client of the MISI upload service, which FicheiroContabilidade.EnviaFicheiro uses and no file held; its endpoint (contract "ServiceReferenceMISI.UploadSoap") comes from configuration.
Namespace ServiceReferenceMISI

    ''' <summary>
    ''' The credentials sent in the SOAP header of each upload.
    ''' </summary>
    <System.SerializableAttribute()>
    Public Class AuthenticationToken
        Public Property userID As String
        Public Property passwordHash As String
    End Class

    ''' <summary>
    ''' The zipped file sent for the operating request.
    ''' </summary>
    <System.SerializableAttribute()>
    Public Class ReqFuncionamentoInput
        Public Property zipFile As Byte()
    End Class

    ''' <summary>
    ''' The service's answer: errorDetail is Nothing when the file was accepted.
    ''' </summary>
    <System.SerializableAttribute()>
    Public Class ReqFuncionamentoOutput
        Public Property errorDetail As String
    End Class

    <System.ServiceModel.ServiceContractAttribute(ConfigurationName:="ServiceReferenceMISI.UploadSoap")>
    Public Interface UploadSoap
        <System.ServiceModel.OperationContractAttribute(),
         System.ServiceModel.XmlSerializerFormatAttribute()>
        Function sendReqFuncionamento(ByVal request As sendReqFuncionamento) As sendReqFuncionamento1
    End Interface

    <System.ServiceModel.MessageContractAttribute(WrapperName:="sendReqFuncionamento", IsWrapped:=True)>
    Public Class sendReqFuncionamento

        <System.ServiceModel.MessageHeaderAttribute()>
        Public AuthenticationToken As AuthenticationToken

        <System.ServiceModel.MessageBodyMemberAttribute(Order:=0)>
        Public input As ReqFuncionamentoInput

        Public Sub New()
        End Sub

        Public Sub New(ByVal AuthenticationToken As AuthenticationToken, ByVal input As ReqFuncionamentoInput)
            Me.AuthenticationToken = AuthenticationToken
            Me.input = input
        End Sub
    End Class

    <System.ServiceModel.MessageContractAttribute(WrapperName:="sendReqFuncionamentoResponse", IsWrapped:=True)>
    Public Class sendReqFuncionamento1

        <System.ServiceModel.MessageBodyMemberAttribute(Order:=0)>
        Public sendReqFuncionamentoResult As ReqFuncionamentoOutput

        Public Sub New()
        End Sub
    End Class

    Public Class UploadSoapClient
        Inherits System.ServiceModel.ClientBase(Of UploadSoap)

        Public Sub New()
            MyBase.New()
        End Sub

        Public Function SendReqFuncionamento(ByVal request As sendReqFuncionamento) As sendReqFuncionamento1
            Return MyBase.Channel.sendReqFuncionamento(request)
        End Function
    End Class

End Namespace
