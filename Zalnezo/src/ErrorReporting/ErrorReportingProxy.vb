' Declares the SOAP message and data contracts for an error-report call, plus a client that sends
' one. The simple-argument SendErrorReport Sub copies four strings into a
' SendErrorReportRequestBody and places it in an unwrapped SendErrorReportRequest. It then passes
' the request through the ErrorReportingSoap contract, which ClientBase's channel implements. The
' reply's body type declares no data members, so nothing useful comes back to the caller. A client
' needs an endpoint, taken from configuration or given as a binding and address, before any call.
Option Strict On
Option Explicit On

Imports System
Imports System.Runtime.Serialization
Imports System.ServiceModel

Namespace ErrorReporting

  <System.Diagnostics.DebuggerStepThroughAttribute(),  _
   System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
   System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
  Partial Public Class SendErrorReportRequest
    
    ''' <summary>
    ''' With IsWrapped false this member is written directly as the SOAP body element, named
    ''' SendErrorReport; no extra wrapper element is added.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute(Name:="SendErrorReport", [Namespace]:="http://zalnezo.com/", Order:=0)>  _
    Public Body As SendErrorReportRequestBody
    
    Public Sub New()
      MyBase.New
    End Sub
    
    ''' <summary>
    ''' Stores the given body as it is; passing Nothing leaves the message with no body content.
    ''' </summary>
    Public Sub New(ByVal Body As SendErrorReportRequestBody)
      MyBase.New
      Me.Body = Body
    End Sub
  End Class
  
  '''<remarks/>
  <System.Diagnostics.DebuggerStepThroughAttribute(),  _
   System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
   System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://zalnezo.com/")>  _
  Partial Public Class SendErrorReportRequestBody
    
    ''' <summary>
    ''' EmitDefaultValue false drops a Nothing field from the XML instead of sending it as nil. The
    ''' Order values fix the element sequence as description, version, osVersion, email.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
    Public description As String
    
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
    Public version As String
    
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
    Public osVersion As String
    
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
    Public email As String
    
    Public Sub New()
      MyBase.New
    End Sub
    
    ''' <summary>
    ''' The arguments follow the same order as the serialised elements.
    ''' </summary>
    Public Sub New(ByVal description As String, ByVal version As String, ByVal osVersion As String, ByVal email As String)
      MyBase.New
      Me.description = description
      Me.version = version
      Me.osVersion = osVersion
      Me.email = email
    End Sub
  End Class
  
  '''<remarks/>
  <System.Diagnostics.DebuggerStepThroughAttribute(),  _
   System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
   System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
  Partial Public Class SendErrorReportResponse
    
    ''' <summary>
    ''' The reply's body element must carry this name for the channel to bind it to Body.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute(Name:="SendErrorReportResponse", [Namespace]:="http://zalnezo.com/", Order:=0)>  _
    Public Body As SendErrorReportResponseBody
    
    Public Sub New()
      MyBase.New
    End Sub
    
    Public Sub New(ByVal Body As SendErrorReportResponseBody)
      MyBase.New
      Me.Body = Body
    End Sub
  End Class
  
  '''<remarks/>
  <System.Diagnostics.DebuggerStepThroughAttribute(),  _
   System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
   System.Runtime.Serialization.DataContractAttribute()>  _
  Partial Public Class SendErrorReportResponseBody
    
    ''' <summary>
    ''' This contract has no members, so any content inside the reply element is not mapped to a
    ''' field.
    ''' </summary>
    Public Sub New()
      MyBase.New
    End Sub
  End Class
  
  '''<remarks/>
  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
   System.ServiceModel.ServiceContractAttribute([Namespace]:="http://zalnezo.com/", ConfigurationName:="ErrorReporting.ErrorReportingSoap")>  _
  Public Interface ErrorReportingSoap
    
    ''' <summary>
    ''' Action is sent as the SOAPAction the service dispatches on; ReplyAction "*" accepts a reply
    ''' with any action.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://zalnezo.com/SendErrorReport", ReplyAction:="*")>  _
    Function SendErrorReport(ByVal request As Zalnezo.ErrorReporting.SendErrorReportRequest) As Zalnezo.ErrorReporting.SendErrorReportResponse
  End Interface
  
  '''<remarks/>
  <System.Diagnostics.DebuggerStepThroughAttribute(),  _
   System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")>  _
  Partial Public Class ErrorReportingSoapClient
    Inherits System.ServiceModel.ClientBase(Of Zalnezo.ErrorReporting.ErrorReportingSoap)
    Implements Zalnezo.ErrorReporting.ErrorReportingSoap
    
    Public Sub New()
      MyBase.New
    End Sub
    
    ''' <summary>
    ''' The name picks an endpoint entry in the application configuration whose contract is
    ''' ErrorReporting.ErrorReportingSoap.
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
    ''' Builds the client entirely in code, with no lookup in the configuration file.
    ''' </summary>
    Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
      MyBase.New(binding, remoteAddress)
    End Sub
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Function SendErrorReport(ByVal request As Zalnezo.ErrorReporting.SendErrorReportRequest) As Zalnezo.ErrorReporting.SendErrorReportResponse Implements Zalnezo.ErrorReporting.ErrorReportingSoap.SendErrorReport
      ' Forwards the request unchanged to the channel that ClientBase supplies; the call is
      ' synchronous.
      Return MyBase.Channel.SendErrorReport(request)
    End Function
    
    ''' <summary>
    ''' Convenience overload for callers holding plain strings; it builds the message objects
    ''' itself.
    ''' </summary>
    Public Sub SendErrorReport(ByVal description As String, ByVal version As String, ByVal osVersion As String, ByVal email As String)
      Dim inValue As Zalnezo.ErrorReporting.SendErrorReportRequest = New Zalnezo.ErrorReporting.SendErrorReportRequest()
      ' A newly built request has no body, so the body must exist before its fields are assigned.
      inValue.Body = New Zalnezo.ErrorReporting.SendErrorReportRequestBody()
      inValue.Body.description = description
      inValue.Body.version = version
      inValue.Body.osVersion = osVersion
      inValue.Body.email = email
      ' Casting Me to the interface selects the Implements function above rather than this
      ' same-named overload.
      Dim retVal As Zalnezo.ErrorReporting.SendErrorReportResponse = CType(Me,Zalnezo.ErrorReporting.ErrorReportingSoap).SendErrorReport(inValue)
    End Sub
  End Class
End Namespace
