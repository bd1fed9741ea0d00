Imports System.ServiceModel

Namespace AlreLorWS

    ''' <summary>
    ''' Client of the product registration web service (ProductRegistrationSoap), in the form the
    ''' service reference generator gives: message contracts for each operation and a ClientBase
    ''' with plain-parameter calls.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),
     MessageContractAttribute(WrapperName:="CheckOrder", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Partial Public Class CheckOrderRequest
        ''' <summary>
        ''' The Order values 0 to 5 set the sequence of elements inside the CheckOrder wrapper, so
        ''' renumbering or reordering these fields changes the message the service receives.
        ''' </summary>
        <MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0)> Public productCode As String
        <MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=1)> Public version As String
        <MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=2)> Public orderId As String
        <MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=3)> Public regCode As String
        <MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=4)> Public userName As String
        <MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=5)> Public companyName As String

        ''' <summary>
        ''' Leaves every field Nothing. The calls in this file use the six-argument form instead.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Copies each argument into the field of the same name without any check, so a Nothing
        ''' argument stays Nothing in the sent message.
        ''' </summary>
        Public Sub New(ByVal productCode As String, ByVal version As String, ByVal orderId As String, ByVal regCode As String, ByVal userName As String, ByVal companyName As String)
            Me.productCode = productCode
            Me.version = version
            Me.orderId = orderId
            Me.regCode = regCode
            Me.userName = userName
            Me.companyName = companyName
        End Sub
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),
     MessageContractAttribute(WrapperName:="CheckOrderResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Partial Public Class CheckOrderResponse
        ''' <summary>
        ''' The only body element of the reply. The public CheckOrder returns this text unchanged
        ''' and does not interpret it.
        ''' </summary>
        <MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0)> Public CheckOrderResult As String
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),
     MessageContractAttribute(WrapperName:="Uninstall", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Partial Public Class UninstallRequest
        ''' <summary>
        ''' The same first four elements as CheckOrderRequest, in the same order but without the
        ''' user and company names.
        ''' </summary>
        <MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0)> Public productCode As String
        <MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=1)> Public version As String
        <MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=2)> Public orderId As String
        <MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=3)> Public regCode As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal productCode As String, ByVal version As String, ByVal orderId As String, ByVal regCode As String)
            Me.productCode = productCode
            Me.version = version
            Me.orderId = orderId
            Me.regCode = regCode
        End Sub
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),
     MessageContractAttribute(WrapperName:="UninstallResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Partial Public Class UninstallResponse
        ''' <summary>
        ''' The public Uninstall returns this text to its caller unchanged.
        ''' </summary>
        <MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0)> Public UninstallResult As String
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>
    Partial Public Class ProductRegistrationSoapClient
        Inherits ClientBase(Of ProductRegistrationSoap)
        Implements ProductRegistrationSoap

        ''' <summary>
        ''' The caller must supply both the binding and the address, because this is the only
        ''' constructor the class offers.
        ''' </summary>
        Public Sub New(ByVal binding As Channels.Binding, ByVal remoteAddress As EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub

        ''' <summary>
        ''' This private, explicit implementation of the contract only forwards the message to the
        ''' channel that ClientBase opens, and that channel makes the network call.
        ''' </summary>
        Private Function ProductRegistrationSoap_CheckOrder(ByVal request As CheckOrderRequest) As CheckOrderResponse Implements ProductRegistrationSoap.CheckOrder
            Return MyBase.Channel.CheckOrder(request)
        End Function

        ''' <summary>
        ''' Builds the request from the six strings, calls through the interface and unwraps
        ''' CheckOrderResult. The cast is needed because the implementing method is private and
        ''' named differently, so calling CheckOrder on Me would resolve to this overload.
        ''' </summary>
        Public Function CheckOrder(ByVal productCode As String, ByVal version As String, ByVal orderId As String, ByVal regCode As String, ByVal userName As String, ByVal companyName As String) As String
            Return CType(Me, ProductRegistrationSoap).CheckOrder(New CheckOrderRequest(productCode, version, orderId, regCode, userName, companyName)).CheckOrderResult
        End Function

        ''' <summary>
        ''' Forwards to the channel in the same way as ProductRegistrationSoap_CheckOrder.
        ''' </summary>
        Private Function ProductRegistrationSoap_Uninstall(ByVal request As UninstallRequest) As UninstallResponse Implements ProductRegistrationSoap.Uninstall
            Return MyBase.Channel.Uninstall(request)
        End Function

        ''' <summary>
        ''' Follows the same wrap, call and unwrap path as CheckOrder, but with four strings. Faults
        ''' and transport errors from the channel are not caught here, so they reach the caller.
        ''' </summary>
        Public Function Uninstall(ByVal productCode As String, ByVal version As String, ByVal orderId As String, ByVal regCode As String) As String
            Return CType(Me, ProductRegistrationSoap).Uninstall(New UninstallRequest(productCode, version, orderId, regCode)).UninstallResult
        End Function
    End Class

End Namespace
