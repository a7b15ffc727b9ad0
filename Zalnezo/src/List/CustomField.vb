' Pairs a descriptor with a value in two forms: CustomField holds both as plain strings, while
' CustomFieldSecure holds both as SecureData and can dispose them. The collection stores the
' secure form and builds plain copies when asked.
Imports Zalnezo.Marshal

Namespace List

	Public Class CustomField
		Public Sub New(ByVal descriptor As String, ByVal value As String)
			m_Descriptor = descriptor
			m_Value = value
		End Sub

		Private m_Descriptor As String
		Public Property Descriptor() As String
			Get
				Return m_Descriptor
			End Get
			Set(ByVal Value As String)
				m_Descriptor = Value
			End Set
		End Property

		Private m_Value As String
		Public Property Value() As String
			Get
				Return m_Value
			End Get
			Set(ByVal Value As String)
				m_Value = Value
			End Set
		End Property
	End Class
	Public Class CustomFieldSecure
        ''' <summary>
        ''' Disposes each part that is set and skips a Nothing descriptor or value, so a half-filled
        ''' field can still be disposed.
        ''' </summary>
        Public Sub Dispose()
            If Not Me.Descriptor Is Nothing Then Me.Descriptor.Dispose()
            If Not Me.Value Is Nothing Then Me.Value.Dispose()
        End Sub

        Public Sub New(ByVal descriptor As SecureData, ByVal value As SecureData)
            Me.Descriptor = descriptor
            Me.Value = value
        End Sub

		Private m_Descriptor As SecureData
		Public Property Descriptor() As SecureData
			Get
				Return m_Descriptor
			End Get
			Set(ByVal Value As SecureData)
				m_Descriptor = Value
			End Set
		End Property

		Private m_Value As SecureData
		Public Property Value() As SecureData
			Get
				Return m_Value
			End Get
			Set(ByVal Value As SecureData)
				m_Value = Value
			End Set
		End Property
	End Class

End Namespace
