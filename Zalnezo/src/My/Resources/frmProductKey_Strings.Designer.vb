Namespace My.Resources
<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0")> _
Friend Class frmProductKey_Strings
	
	Private Shared resourceMan As Global.System.Resources.ResourceManager
	
	Private Shared resourceCulture As Global.System.Globalization.CultureInfo
	
	Friend Sub New()
		MyBase.New
	End Sub
	
	<Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
		Get
			If Object.ReferenceEquals(resourceMan, Nothing) Then
				Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Zalnezo.frmProductKey.Strings", GetType(frmProductKey_Strings).Assembly)
				resourceMan = temp
			End If
			Return resourceMan
		End Get
	End Property
	
	<Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
		Get
			Return resourceCulture
		End Get
		Set(ByVal value As Global.System.Globalization.CultureInfo)
			resourceCulture = value
		End Set
	End Property
	
	Friend Shared ReadOnly Property CancelButtonTextPreRelease() As String
		Get
			Return ResourceManager.GetString("CancelButtonTextPreRelease", resourceCulture)
		End Get
	End Property
	
	Friend Shared ReadOnly Property CancelButtonTextRetail() As String
		Get
			Return ResourceManager.GetString("CancelButtonTextRetail", resourceCulture)
		End Get
	End Property
	
	Friend Shared ReadOnly Property ExpiredProductKeyMessage() As String
		Get
			Return ResourceManager.GetString("ExpiredProductKeyMessage", resourceCulture)
		End Get
	End Property
	
	Friend Shared ReadOnly Property InvalidCharacterBalloonMessage() As String
		Get
			Return ResourceManager.GetString("InvalidCharacterBalloonMessage", resourceCulture)
		End Get
	End Property
	
	Friend Shared ReadOnly Property InvalidCharacterBalloonTitle() As String
		Get
			Return ResourceManager.GetString("InvalidCharacterBalloonTitle", resourceCulture)
		End Get
	End Property
	
	Friend Shared ReadOnly Property InvalidProductKeyMessage() As String
		Get
			Return ResourceManager.GetString("InvalidProductKeyMessage", resourceCulture)
		End Get
	End Property
	
	Friend Shared ReadOnly Property MainInstructionPreRelease() As String
		Get
			Return ResourceManager.GetString("MainInstructionPreRelease", resourceCulture)
		End Get
	End Property
	
	Friend Shared ReadOnly Property MainInstructionRetail() As String
		Get
			Return ResourceManager.GetString("MainInstructionRetail", resourceCulture)
		End Get
	End Property
	
	Friend Shared ReadOnly Property PasteKeyErrorMessage() As String
		Get
			Return ResourceManager.GetString("PasteKeyErrorMessage", resourceCulture)
		End Get
	End Property
	
	Friend Shared ReadOnly Property ValidateProductKeyErrorMessage() As String
		Get
			Return ResourceManager.GetString("ValidateProductKeyErrorMessage", resourceCulture)
		End Get
	End Property
	
	Friend Shared ReadOnly Property ValidProductKeyMessage() As String
		Get
			Return ResourceManager.GetString("ValidProductKeyMessage", resourceCulture)
		End Get
	End Property
End Class
End Namespace
