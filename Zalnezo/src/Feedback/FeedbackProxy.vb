' Declares the SOAP message and data contracts for a feedback submission, plus a client that sends
' one. The five-string SendFeedback Sub fills a SendFeedbackRequestBody and puts it in an
' unwrapped SendFeedbackRequest. It then calls through the FeedbackSoap contract implemented by
' ClientBase's channel. The response body type defines no data members, so the Sub returns nothing
' to its caller. Before use, the client must be given an endpoint, either from a configuration
' name or from an explicit binding and address.
Option Strict On
Option Explicit On

Imports System
Imports System.Runtime.Serialization
Imports System.ServiceModel

Namespace Feedback
  
  '''<remarks/>
  <System.Diagnostics.DebuggerStepThroughAttribute(),  _
   System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
   System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
  Partial Public Class SendFeedbackRequest
    
    ''' <summary>
    ''' Because the message is unwrapped, this member becomes the body element itself, named
    ''' SendFeedback in the service namespace.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute(Name:="SendFeedback", [Namespace]:="http://zalnezo.com/", Order:=0)>  _
    Public Body As SendFeedbackRequestBody
    
    Public Sub New()
      MyBase.New
    End Sub
    
    ''' <summary>
    ''' Keeps the supplied body reference; Nothing yields an empty message body.
    ''' </summary>
    Public Sub New(ByVal Body As SendFeedbackRequestBody)
      MyBase.New
      Me.Body = Body
    End Sub
  End Class
  
  '''<remarks/>
  <System.Diagnostics.DebuggerStepThroughAttribute(),  _
   System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
   System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://zalnezo.com/")>  _
  Partial Public Class SendFeedbackRequestBody
    
    ''' <summary>
    ''' Fields left as Nothing are omitted from the XML because EmitDefaultValue is false. Order
    ''' puts subject, message, email, version, osVersion in that sequence.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
    Public subject As String
    
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
    Public message As String
    
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
    Public email As String
    
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
    Public version As String
    
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
    Public osVersion As String
    
    Public Sub New()
      MyBase.New
    End Sub
    
    ''' <summary>
    ''' The parameter order mirrors the serialised element order.
    ''' </summary>
    Public Sub New(ByVal subject As String, ByVal message As String, ByVal email As String, ByVal version As String, ByVal osVersion As String)
      MyBase.New
      Me.subject = subject
      Me.message = message
      Me.email = email
      Me.version = version
      Me.osVersion = osVersion
    End Sub
  End Class
  
  '''<remarks/>
  <System.Diagnostics.DebuggerStepThroughAttribute(),  _
   System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
   System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
  Partial Public Class SendFeedbackResponse
    
    ''' <summary>
    ''' The reply is read only if its body element has this name.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute(Name:="SendFeedbackResponse", [Namespace]:="http://zalnezo.com/", Order:=0)>  _
    Public Body As SendFeedbackResponseBody
    
    Public Sub New()
      MyBase.New
    End Sub
    
    Public Sub New(ByVal Body As SendFeedbackResponseBody)
      MyBase.New
      Me.Body = Body
    End Sub
  End Class
  
  '''<remarks/>
  <System.Diagnostics.DebuggerStepThroughAttribute(),  _
   System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
   System.Runtime.Serialization.DataContractAttribute()>  _
  Partial Public Class SendFeedbackResponseBody
    
    ''' <summary>
    ''' With no data members, whatever the service returns inside this element is ignored.
    ''' </summary>
    Public Sub New()
      MyBase.New
    End Sub
  End Class
  
  '''<remarks/>
  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
   System.ServiceModel.ServiceContractAttribute([Namespace]:="http://zalnezo.com/", ConfigurationName:="Feedback.FeedbackSoap")>  _
  Public Interface FeedbackSoap
    
    ''' <summary>
    ''' The Action value is the SOAPAction header the service routes on; ReplyAction "*" matches
    ''' replies with any action.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://zalnezo.com/SendFeedback", ReplyAction:="*")>  _
    Function SendFeedback(ByVal request As Zalnezo.Feedback.SendFeedbackRequest) As Zalnezo.Feedback.SendFeedbackResponse
  End Interface
  
  '''<remarks/>
  <System.Diagnostics.DebuggerStepThroughAttribute(),  _
   System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")>  _
  Partial Public Class FeedbackSoapClient
    Inherits System.ServiceModel.ClientBase(Of Zalnezo.Feedback.FeedbackSoap)
    Implements Zalnezo.Feedback.FeedbackSoap
    
    Public Sub New()
      MyBase.New
    End Sub
    
    ''' <summary>
    ''' Resolves a named endpoint in the application configuration that targets the
    ''' Feedback.FeedbackSoap contract.
    ''' </summary>
    Public Sub New(ByVal endpointConfigurationName As String)
      MyBase.New(endpointConfigurationName)
    End Sub
    
    Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
      MyBase.New(endpointConfigurationName, remoteAddress)
    End Sub
    
    Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
      MyBase.New(endpointConfigurationName, remoteAddress)
    End Sub
    
    ''' <summary>
    ''' Configures the client purely from code, with no configuration file needed.
    ''' </summary>
    Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
      MyBase.New(binding, remoteAddress)
    End Sub
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Function SendFeedback(ByVal request As Zalnezo.Feedback.SendFeedbackRequest) As Zalnezo.Feedback.SendFeedbackResponse Implements Zalnezo.Feedback.FeedbackSoap.SendFeedback
      ' Hands the request straight to the ClientBase channel and waits for the reply.
      Return MyBase.Channel.SendFeedback(request)
    End Function
    
    ''' <summary>
    ''' Overload taking plain strings; it creates the request and body objects for the caller.
    ''' </summary>
    Public Sub SendFeedback(ByVal subject As String, ByVal message As String, ByVal email As String, ByVal version As String, ByVal osVersion As String)
      Dim inValue As Zalnezo.Feedback.SendFeedbackRequest = New Zalnezo.Feedback.SendFeedbackRequest()
      ' The body has to be created first, since a fresh request holds Nothing.
      inValue.Body = New Zalnezo.Feedback.SendFeedbackRequestBody()
      inValue.Body.subject = subject
      inValue.Body.message = message
      inValue.Body.email = email
      inValue.Body.version = version
      inValue.Body.osVersion = osVersion
      ' The interface cast routes the call to the Implements function, not back into this overload
      ' of the same name.
      Dim retVal As Zalnezo.Feedback.SendFeedbackResponse = CType(Me,Zalnezo.Feedback.FeedbackSoap).SendFeedback(inValue)
    End Sub
  End Class
End Namespace
