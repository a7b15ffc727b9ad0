Imports Zalnezo.Marshal

Namespace List

	Partial Public MustInherit Class ListItem

#Region " Identity "
		''' <summary>
		''' A person's details for filling in forms: names, telephone numbers, e-mail addresses, a
		''' mailing and a billing address, three credit cards, four custom fields and notes, all
		''' encrypted under the record key, plus the plain choices of display name form, default
		''' telephone, e-mail, address and card, and the address languages.
		''' </summary>
		Public Class Identity
			Inherits Record

#Region " Encrypted Fields "
			''' <summary>
			''' Each of the 63 SecureData fields from here to m_CreditCard3ExpiryYear holds one
			''' encrypted value. Friend access lets code in the same assembly reach the SecureData
			''' directly, while outside code must go through the properties below, each of which
			''' takes a cache. The same 63 fields appear in the same order in the full constructor
			''' and in Close, so a new encrypted field must be added in all three places and needs
			''' its own property.
			''' </summary>
			Friend m_Comments As SecureData
			''' <summary>
			''' The four custom slots are each kept as a separate descriptor and value, which makes
			''' eight fields in all.
			''' </summary>
			Friend m_Custom1Descriptor As SecureData
			Friend m_Custom1 As SecureData
			Friend m_Custom2Descriptor As SecureData
			Friend m_Custom2 As SecureData
			Friend m_Custom3Descriptor As SecureData
			Friend m_Custom3 As SecureData
			Friend m_Custom4Descriptor As SecureData
			Friend m_Custom4 As SecureData
			''' <summary>
			''' The five name parts are kept apart rather than as one string, so m_DisplayNameForm
			''' can choose how to join them without anything being re-encrypted.
			''' </summary>
			Friend m_NameTitle As SecureData
			Friend m_NameFirst As SecureData
			Friend m_NameMiddle As SecureData
			Friend m_NameLast As SecureData
			Friend m_NameSuffix As SecureData
			Friend m_CompanyName As SecureData
			Friend m_TaxId As SecureData
			''' <summary>
			''' The birthdate is stored as an encrypted string, not as a Date, so this class never
			''' parses or checks its form.
			''' </summary>
			Friend m_Birthdate As SecureData
			Friend m_Gender As SecureData
			''' <summary>
			''' Each of the five telephones (home, work, mobile, fax, pager) is split into calling
			''' code, number and extension, which makes 15 fields.
			''' </summary>
			Friend m_TelephoneHomeCallingCode As SecureData
			Friend m_TelephoneHome As SecureData
			Friend m_TelephoneHomeExt As SecureData
			Friend m_TelephoneWorkCallingCode As SecureData
			Friend m_TelephoneWork As SecureData
			Friend m_TelephoneWorkExt As SecureData
			Friend m_TelephoneMobileCallingCode As SecureData
			Friend m_TelephoneMobile As SecureData
			Friend m_TelephoneMobileExt As SecureData
			Friend m_TelephoneFaxCallingCode As SecureData
			Friend m_TelephoneFax As SecureData
			Friend m_TelephoneFaxExt As SecureData
			Friend m_TelephonePagerCallingCode As SecureData
			Friend m_TelephonePager As SecureData
			Friend m_TelephonePagerExt As SecureData
			''' <summary>
			''' The three e-mail slots are independent; nothing here keeps them unique or ordered.
			''' </summary>
			Friend m_Email1 As SecureData
			Friend m_Email2 As SecureData
			Friend m_Email3 As SecureData
			''' <summary>
			''' The mailing address has six parts: two lines, city, state, postal code and country.
			''' Its language is a plain field further down, not one of these.
			''' </summary>
			Friend m_AddressMailing1 As SecureData
			Friend m_AddressMailing2 As SecureData
			Friend m_AddressMailingCity As SecureData
			Friend m_AddressMailingState As SecureData
			Friend m_AddressMailingPostal As SecureData
			Friend m_AddressMailingCountry As SecureData
			''' <summary>
			''' The billing address has the same six parts as the mailing address. It is stored in
			''' full even when m_SynchronizeAddresses is True.
			''' </summary>
			Friend m_AddressBilling1 As SecureData
			Friend m_AddressBilling2 As SecureData
			Friend m_AddressBillingCity As SecureData
			Friend m_AddressBillingState As SecureData
			Friend m_AddressBillingPostal As SecureData
			Friend m_AddressBillingCountry As SecureData
			''' <summary>
			''' Each of the three cards has five fields: type, number, Chv, expiry month and expiry
			''' year, all strings. That makes 15 fields, and with the others 63 in total.
			''' </summary>
			Friend m_CreditCard1Type As SecureData
			Friend m_CreditCard1Number As SecureData
			Friend m_CreditCard1Chv As SecureData
			Friend m_CreditCard1ExpiryMonth As SecureData
			Friend m_CreditCard1ExpiryYear As SecureData
			Friend m_CreditCard2Type As SecureData
			Friend m_CreditCard2Number As SecureData
			Friend m_CreditCard2Chv As SecureData
			Friend m_CreditCard2ExpiryMonth As SecureData
			Friend m_CreditCard2ExpiryYear As SecureData
			Friend m_CreditCard3Type As SecureData
			Friend m_CreditCard3Number As SecureData
			Friend m_CreditCard3Chv As SecureData
			Friend m_CreditCard3ExpiryMonth As SecureData
			Friend m_CreditCard3ExpiryYear As SecureData
#End Region

#Region " Plain Fields "
			''' <summary>
			''' Kept unencrypted, so it can be read and changed without a cache.
			''' </summary>
			Friend m_DisplayNameForm As Globalization.DisplayName.DisplayNames
			''' <summary>
			''' A flag only; no code in this class copies one address into the other when it is set.
			''' </summary>
			Friend m_SynchronizeAddresses As Boolean

			''' <summary>
			''' These public fields have no accessor logic. No constructor in this class assigns
			''' them, so they hold their enum's default value until a caller or a reader sets them.
			''' </summary>
			Public TelephoneDefault As AutoComplete.SmartAutoComplete.TelephoneSelection
			Public EmailDefault As AutoComplete.SmartAutoComplete.EmailSelection
			Public AddressDefault As AutoComplete.SmartAutoComplete.AddressSelection
			Public CreditCardDefault As AutoComplete.SmartAutoComplete.CreditCardSelection
			''' <summary>
			''' The two language fields are assigned only by the full constructor; both other
			''' constructors leave them at their default.
			''' </summary>
			Public AddressMailingLanguage As Globalization.Language
			Public AddressBillingLanguage As Globalization.Language
			''' <summary>
			''' How many times the identity was used to fill in a form.
			''' </summary>
			Public AutoCompletes As Integer
#End Region

#Region " Constructors "
			''' <summary>
			''' An empty identity with no access list, for readers that restore a saved one.
			''' </summary>
			Public Sub New(ByVal file As File.VaultFile)
				' No field is set here. Every SecureData stays Nothing until a reader fills it in
				' through the Friend fields.
				MyBase.New(file)
			End Sub

			''' <summary>
			''' An empty identity to which user alone has access.
			''' </summary>
			Public Sub New(ByVal user As Users.User, ByVal file As File.VaultFile)
				' Unlike the full constructor, this one sets no field, language or date itself. It
				' only hands user and file to the base.
				MyBase.New(user, file)
			End Sub

			''' <summary>
			''' A complete identity to which user alone has access. user's keys must be unlocked,
			''' because the fields are encrypted with the record key recovered for user. No default
			''' telephone, e-mail, address or card is chosen. Both dates are set to now.
			''' </summary>
			Public Sub New(ByVal user As Users.User, ByVal description As String, ByVal comments As String, ByVal custom1Descriptor As String, _
			  ByVal custom1 As String, ByVal custom2Descriptor As String, ByVal custom2 As String, ByVal custom3Descriptor As String, _
			  ByVal custom3 As String, ByVal custom4Descriptor As String, ByVal custom4 As String, ByVal nameTitle As String, _
			  ByVal nameFirst As String, ByVal nameMiddle As String, ByVal nameLast As String, ByVal nameSuffix As String, _
			  ByVal displayNameForm As Globalization.DisplayName.DisplayNames, ByVal companyName As String, ByVal taxId As String, ByVal birthdate As String, _
			  ByVal gender As String, ByVal telephoneHomeCallingCode As String, ByVal telephoneHome As String, ByVal telephoneHomeExt As String, _
			  ByVal telephoneWorkCallingCode As String, ByVal telephoneWork As String, ByVal telephoneWorkExt As String, ByVal telephoneMobileCallingCode As String, _
			  ByVal telephoneMobile As String, ByVal telephoneMobileExt As String, ByVal telephoneFaxCallingCode As String, ByVal telephoneFax As String, _
			  ByVal telephoneFaxExt As String, ByVal telephonePagerCallingCode As String, ByVal telephonePager As String, ByVal telephonePagerExt As String, _
			  ByVal email1 As String, ByVal email2 As String, ByVal email3 As String, ByVal addressMailing1 As String, _
			  ByVal addressMailing2 As String, ByVal addressMailingCity As String, ByVal addressMailingState As String, ByVal addressMailingPostal As String, _
			  ByVal addressMailingCountry As String, ByVal addressMailingLanguage As Globalization.Language, ByVal synchronizeAddresses As Boolean, ByVal addressBilling1 As String, _
			  ByVal addressBilling2 As String, ByVal addressBillingCity As String, ByVal addressBillingState As String, ByVal addressBillingPostal As String, _
			  ByVal addressBillingCountry As String, ByVal addressBillingLanguage As Globalization.Language, ByVal creditCard1Type As String, ByVal creditCard1Number As String, _
			  ByVal creditCard1Chv As String, ByVal creditCard1ExpiryMonth As String, ByVal creditCard1ExpiryYear As String, ByVal creditCard2Type As String, _
			  ByVal creditCard2Number As String, ByVal creditCard2Chv As String, ByVal creditCard2ExpiryMonth As String, ByVal creditCard2ExpiryYear As String, _
			  ByVal creditCard3Type As String, ByVal creditCard3Number As String, ByVal creditCard3Chv As String, ByVal creditCard3ExpiryMonth As String, _
			  ByVal creditCard3ExpiryYear As String, ByVal file As File.VaultFile)
				' VB requires the base call first. Here that order also matters because the cache
				' on the next line is built from Me and user, and the base call is what gives user
				' access to this record.
				MyBase.New(user, file)
				' One cache is created and shared by all 64 writes below. The record key and IV
				' are recovered once for the whole constructor instead of once per field.
				Dim cache As New Security.RecordKeyIVCache(Me, user)
				' The Try guards only the encrypted writes. The plain assignments after End Try
				' need no cache.
				Try
					' Me(cache) calls the default indexed property inherited from the base. It
					' writes the description with the same cache that every field below uses.
					Me(cache) = description
					' SetField receives the field, the shared cache and the plain value. A Nothing
					' or empty argument goes through the same call, so every one of the 63 fields
					' is written whatever the input.
					SetField(m_Comments, cache, comments)
					SetField(m_Custom1Descriptor, cache, custom1Descriptor)
					SetField(m_Custom1, cache, custom1)
					SetField(m_Custom2Descriptor, cache, custom2Descriptor)
					SetField(m_Custom2, cache, custom2)
					SetField(m_Custom3Descriptor, cache, custom3Descriptor)
					SetField(m_Custom3, cache, custom3)
					SetField(m_Custom4Descriptor, cache, custom4Descriptor)
					SetField(m_Custom4, cache, custom4)
					SetField(m_NameTitle, cache, nameTitle)
					SetField(m_NameFirst, cache, nameFirst)
					SetField(m_NameMiddle, cache, nameMiddle)
					SetField(m_NameLast, cache, nameLast)
					SetField(m_NameSuffix, cache, nameSuffix)
					SetField(m_CompanyName, cache, companyName)
					SetField(m_TaxId, cache, taxId)
					SetField(m_Birthdate, cache, birthdate)
					SetField(m_Gender, cache, gender)
					' Calling code, number and extension are passed as three separate strings. The
					' constructor does not combine, trim or validate them.
					SetField(m_TelephoneHomeCallingCode, cache, telephoneHomeCallingCode)
					SetField(m_TelephoneHome, cache, telephoneHome)
					SetField(m_TelephoneHomeExt, cache, telephoneHomeExt)
					SetField(m_TelephoneWorkCallingCode, cache, telephoneWorkCallingCode)
					SetField(m_TelephoneWork, cache, telephoneWork)
					SetField(m_TelephoneWorkExt, cache, telephoneWorkExt)
					SetField(m_TelephoneMobileCallingCode, cache, telephoneMobileCallingCode)
					SetField(m_TelephoneMobile, cache, telephoneMobile)
					SetField(m_TelephoneMobileExt, cache, telephoneMobileExt)
					SetField(m_TelephoneFaxCallingCode, cache, telephoneFaxCallingCode)
					SetField(m_TelephoneFax, cache, telephoneFax)
					SetField(m_TelephoneFaxExt, cache, telephoneFaxExt)
					SetField(m_TelephonePagerCallingCode, cache, telephonePagerCallingCode)
					SetField(m_TelephonePager, cache, telephonePager)
					SetField(m_TelephonePagerExt, cache, telephonePagerExt)
					SetField(m_Email1, cache, email1)
					SetField(m_Email2, cache, email2)
					SetField(m_Email3, cache, email3)
					' The mailing lines are written from their own arguments and the billing lines
					' from theirs. Even when synchronizeAddresses is True, no value is copied
					' between them.
					SetField(m_AddressMailing1, cache, addressMailing1)
					SetField(m_AddressMailing2, cache, addressMailing2)
					SetField(m_AddressMailingCity, cache, addressMailingCity)
					SetField(m_AddressMailingState, cache, addressMailingState)
					SetField(m_AddressMailingPostal, cache, addressMailingPostal)
					SetField(m_AddressMailingCountry, cache, addressMailingCountry)
					SetField(m_AddressBilling1, cache, addressBilling1)
					SetField(m_AddressBilling2, cache, addressBilling2)
					SetField(m_AddressBillingCity, cache, addressBillingCity)
					SetField(m_AddressBillingState, cache, addressBillingState)
					SetField(m_AddressBillingPostal, cache, addressBillingPostal)
					SetField(m_AddressBillingCountry, cache, addressBillingCountry)
					' The card number and Chv arrive as ordinary strings and are encrypted here
					' one field at a time, like every other field.
					SetField(m_CreditCard1Type, cache, creditCard1Type)
					SetField(m_CreditCard1Number, cache, creditCard1Number)
					SetField(m_CreditCard1Chv, cache, creditCard1Chv)
					SetField(m_CreditCard1ExpiryMonth, cache, creditCard1ExpiryMonth)
					SetField(m_CreditCard1ExpiryYear, cache, creditCard1ExpiryYear)
					SetField(m_CreditCard2Type, cache, creditCard2Type)
					SetField(m_CreditCard2Number, cache, creditCard2Number)
					SetField(m_CreditCard2Chv, cache, creditCard2Chv)
					SetField(m_CreditCard2ExpiryMonth, cache, creditCard2ExpiryMonth)
					SetField(m_CreditCard2ExpiryYear, cache, creditCard2ExpiryYear)
					SetField(m_CreditCard3Type, cache, creditCard3Type)
					SetField(m_CreditCard3Number, cache, creditCard3Number)
					SetField(m_CreditCard3Chv, cache, creditCard3Chv)
					SetField(m_CreditCard3ExpiryMonth, cache, creditCard3ExpiryMonth)
					' This is the last of the 63 field writes; its order matches the declarations
					' and Close.
					SetField(m_CreditCard3ExpiryYear, cache, creditCard3ExpiryYear)
				Finally
					' Dispose runs both on success and when any SetField throws. After an
					' exception, the fields already written stay set, the rest stay Nothing, and
					' the plain assignments and dates below are skipped because the exception
					' leaves New.
					cache.Dispose()
				End Try
				' The plain settings are assigned only after the cache is gone, since they are not
				' encrypted and need no key.
				m_DisplayNameForm = displayNameForm
				m_SynchronizeAddresses = synchronizeAddresses
				' The Me. qualifier is required because VB is case-insensitive. The parameter
				' addressMailingLanguage hides the field AddressMailingLanguage, so without Me.
				' the parameter would be assigned to itself and the field would stay at its
				' default.
				Me.AddressMailingLanguage = addressMailingLanguage
				' Same shadowing as the line above, this time for the billing language field and
				' its parameter.
				Me.AddressBillingLanguage = addressBillingLanguage
				' ToFileTime converts local time to UTC and returns a Long count of 100-nanosecond
				' ticks in Windows file time form. The dates are stored as that Long, not as a
				' Date.
				Me.DateCreated = Date.Now.ToFileTime
				' Copying DateCreated, instead of calling Date.Now again, makes both dates exactly
				' equal. A second call could land later; for example, 1 ms later would be a
				' difference of 10,000 ticks.
				Me.DateLastModified = Me.DateCreated
			End Sub
#End Region

#Region " Plain Properties "
			''' <summary>
			''' How the display name is composed from the name parts.
			''' </summary>
			Public Property DisplayNameForm() As Globalization.DisplayName.DisplayNames
				Get
					' Read without a cache. The value is stored exactly as given.
					Return m_DisplayNameForm
				End Get
				Set(ByVal value As Globalization.DisplayName.DisplayNames)
					' Any enum value is accepted, including one with no named member, and
					' DateLastModified is not touched.
					m_DisplayNameForm = value
				End Set
			End Property

			''' <summary>
			''' Whether the billing address follows the mailing address. Both addresses are stored in
			''' full either way.
			''' </summary>
			Public Property SynchronizeAddresses() As Boolean
				Get
					' Read straight from the plain field; no key is needed.
					Return m_SynchronizeAddresses
				End Get
				Set(ByVal value As Boolean)
					' Only the flag changes. The billing fields keep whatever they held before,
					' and DateLastModified is not touched.
					m_SynchronizeAddresses = value
				End Set
			End Property
#End Region

#Region " Field Properties "
			' Each field is read and written with an already decrypted record key and IV. A field
			' never set reads as an empty string.
			Public Property Comments(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					' The caller owns the cache passed in and must dispose it. This getter never
					' disposes or keeps it.
					Return GetField(m_Comments, cache)
				End Get
				Set(ByVal value As String)
					' The setter replaces the stored encrypted value and does not change
					' DateLastModified. Callers that edit a saved identity update that date
					' themselves if they need it.
					SetField(m_Comments, cache, value)
				End Set
			End Property

			''' <summary>
			''' A descriptor and its value are independent properties. Setting one leaves the other
			''' unchanged, and nothing here requires both to be filled.
			''' </summary>
			Public Property Custom1Descriptor(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_Custom1Descriptor, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_Custom1Descriptor, cache, value)
				End Set
			End Property

			''' <summary>
			''' Reads and writes only the value half of the first custom pair.
			''' </summary>
			Public Property Custom1(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_Custom1, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_Custom1, cache, value)
				End Set
			End Property

			Public Property Custom2Descriptor(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_Custom2Descriptor, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_Custom2Descriptor, cache, value)
				End Set
			End Property

			''' <summary>
			''' The second custom value, written separately from Custom2Descriptor.
			''' </summary>
			Public Property Custom2(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_Custom2, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_Custom2, cache, value)
				End Set
			End Property

			Public Property Custom3Descriptor(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_Custom3Descriptor, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_Custom3Descriptor, cache, value)
				End Set
			End Property

			''' <summary>
			''' The third custom value.
			''' </summary>
			Public Property Custom3(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_Custom3, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_Custom3, cache, value)
				End Set
			End Property

			Public Property Custom4Descriptor(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_Custom4Descriptor, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_Custom4Descriptor, cache, value)
				End Set
			End Property

			''' <summary>
			''' The fourth custom value. There is no fifth slot; adding one would need new fields,
			''' constructor arguments, properties and Close calls.
			''' </summary>
			Public Property Custom4(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_Custom4, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_Custom4, cache, value)
				End Set
			End Property

			''' <summary>
			''' The name-part properties return only their own part. Building the display name from
			''' them according to DisplayNameForm is not done in this class.
			''' </summary>
			Public Property NameTitle(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_NameTitle, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_NameTitle, cache, value)
				End Set
			End Property

			Public Property NameFirst(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_NameFirst, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_NameFirst, cache, value)
				End Set
			End Property

			Public Property NameMiddle(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_NameMiddle, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_NameMiddle, cache, value)
				End Set
			End Property

			''' <summary>
			''' Reading the last name needs the cache like any other part; there is no plain copy
			''' for sorting or display.
			''' </summary>
			Public Property NameLast(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_NameLast, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_NameLast, cache, value)
				End Set
			End Property

			Public Property NameSuffix(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_NameSuffix, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_NameSuffix, cache, value)
				End Set
			End Property

			''' <summary>
			''' The company name is kept encrypted, like the personal name parts.
			''' </summary>
			Public Property CompanyName(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_CompanyName, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_CompanyName, cache, value)
				End Set
			End Property

			Public Property TaxId(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_TaxId, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_TaxId, cache, value)
				End Set
			End Property

			''' <summary>
			''' The value comes back exactly as it was stored. An unparsable or partial birthdate
			''' round-trips unchanged, because no conversion to Date happens here.
			''' </summary>
			Public Property Birthdate(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_Birthdate, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_Birthdate, cache, value)
				End Set
			End Property

			''' <summary>
			''' The value is free text with no fixed set of values checked.
			''' </summary>
			Public Property Gender(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_Gender, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_Gender, cache, value)
				End Set
			End Property

			''' <summary>
			''' The calling code for each telephone is a separate string property, so a caller
			''' building a full number must join calling code, number and extension itself.
			''' </summary>
			Public Property TelephoneHomeCallingCode(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_TelephoneHomeCallingCode, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_TelephoneHomeCallingCode, cache, value)
				End Set
			End Property

			Public Property TelephoneHome(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_TelephoneHome, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_TelephoneHome, cache, value)
				End Set
			End Property

			''' <summary>
			''' An empty extension is a normal value. Reading an extension that was never set gives
			''' the same result as reading any other unset field.
			''' </summary>
			Public Property TelephoneHomeExt(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_TelephoneHomeExt, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_TelephoneHomeExt, cache, value)
				End Set
			End Property

			Public Property TelephoneWorkCallingCode(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_TelephoneWorkCallingCode, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_TelephoneWorkCallingCode, cache, value)
				End Set
			End Property

			Public Property TelephoneWork(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_TelephoneWork, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_TelephoneWork, cache, value)
				End Set
			End Property

			Public Property TelephoneWorkExt(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_TelephoneWorkExt, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_TelephoneWorkExt, cache, value)
				End Set
			End Property

			''' <summary>
			''' The mobile triple has the same layout as the home and work ones.
			''' </summary>
			Public Property TelephoneMobileCallingCode(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_TelephoneMobileCallingCode, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_TelephoneMobileCallingCode, cache, value)
				End Set
			End Property

			Public Property TelephoneMobile(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_TelephoneMobile, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_TelephoneMobile, cache, value)
				End Set
			End Property

			Public Property TelephoneMobileExt(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_TelephoneMobileExt, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_TelephoneMobileExt, cache, value)
				End Set
			End Property

			''' <summary>
			''' The fax triple has the same layout.
			''' </summary>
			Public Property TelephoneFaxCallingCode(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_TelephoneFaxCallingCode, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_TelephoneFaxCallingCode, cache, value)
				End Set
			End Property

			Public Property TelephoneFax(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_TelephoneFax, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_TelephoneFax, cache, value)
				End Set
			End Property

			Public Property TelephoneFaxExt(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_TelephoneFaxExt, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_TelephoneFaxExt, cache, value)
				End Set
			End Property

			''' <summary>
			''' The pager triple is the last of the five telephone groups.
			''' </summary>
			Public Property TelephonePagerCallingCode(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_TelephonePagerCallingCode, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_TelephonePagerCallingCode, cache, value)
				End Set
			End Property

			Public Property TelephonePager(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_TelephonePager, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_TelephonePager, cache, value)
				End Set
			End Property

			Public Property TelephonePagerExt(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_TelephonePagerExt, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_TelephonePagerExt, cache, value)
				End Set
			End Property

			''' <summary>
			''' TelephoneDefault, EmailDefault and the other plain defaults record which slot is
			''' preferred. These properties just hold the three addresses and do not consult those
			''' defaults.
			''' </summary>
			Public Property Email1(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_Email1, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_Email1, cache, value)
				End Set
			End Property

			Public Property Email2(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_Email2, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_Email2, cache, value)
				End Set
			End Property

			Public Property Email3(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_Email3, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_Email3, cache, value)
				End Set
			End Property

			''' <summary>
			''' The mailing address first line. AddressMailingLanguage, a plain public field, goes
			''' with this address.
			''' </summary>
			Public Property AddressMailing1(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_AddressMailing1, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_AddressMailing1, cache, value)
				End Set
			End Property

			Public Property AddressMailing2(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_AddressMailing2, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_AddressMailing2, cache, value)
				End Set
			End Property

			Public Property AddressMailingCity(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_AddressMailingCity, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_AddressMailingCity, cache, value)
				End Set
			End Property

			Public Property AddressMailingState(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_AddressMailingState, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_AddressMailingState, cache, value)
				End Set
			End Property

			Public Property AddressMailingPostal(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_AddressMailingPostal, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_AddressMailingPostal, cache, value)
				End Set
			End Property

			''' <summary>
			''' The country is free text, separate from AddressMailingLanguage. Nothing here keeps
			''' the two consistent.
			''' </summary>
			Public Property AddressMailingCountry(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_AddressMailingCountry, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_AddressMailingCountry, cache, value)
				End Set
			End Property

			''' <summary>
			''' Billing properties read and write their own fields even when SynchronizeAddresses is
			''' True. Setting a mailing part never changes a billing part.
			''' </summary>
			Public Property AddressBilling1(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_AddressBilling1, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_AddressBilling1, cache, value)
				End Set
			End Property

			Public Property AddressBilling2(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_AddressBilling2, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_AddressBilling2, cache, value)
				End Set
			End Property

			Public Property AddressBillingCity(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_AddressBillingCity, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_AddressBillingCity, cache, value)
				End Set
			End Property

			Public Property AddressBillingState(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_AddressBillingState, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_AddressBillingState, cache, value)
				End Set
			End Property

			Public Property AddressBillingPostal(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_AddressBillingPostal, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_AddressBillingPostal, cache, value)
				End Set
			End Property

			''' <summary>
			''' The last billing part. AddressBillingLanguage goes with this address as a plain
			''' field.
			''' </summary>
			Public Property AddressBillingCountry(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_AddressBillingCountry, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_AddressBillingCountry, cache, value)
				End Set
			End Property

			''' <summary>
			''' Each card's type is a free string; no list of allowed types is checked here.
			''' </summary>
			Public Property CreditCard1Type(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_CreditCard1Type, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_CreditCard1Type, cache, value)
				End Set
			End Property

			''' <summary>
			''' The number is returned in full, exactly as stored; no masking or formatting is
			''' applied.
			''' </summary>
			Public Property CreditCard1Number(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_CreditCard1Number, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_CreditCard1Number, cache, value)
				End Set
			End Property

			''' <summary>
			''' The Chv is kept and returned like any other string field.
			''' </summary>
			Public Property CreditCard1Chv(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_CreditCard1Chv, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_CreditCard1Chv, cache, value)
				End Set
			End Property

			''' <summary>
			''' The expiry month and year are two separate strings, so a value such as 13 or an
			''' empty month is stored as given.
			''' </summary>
			Public Property CreditCard1ExpiryMonth(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_CreditCard1ExpiryMonth, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_CreditCard1ExpiryMonth, cache, value)
				End Set
			End Property

			Public Property CreditCard1ExpiryYear(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_CreditCard1ExpiryYear, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_CreditCard1ExpiryYear, cache, value)
				End Set
			End Property

			''' <summary>
			''' The second card uses the same five-field layout as the first.
			''' </summary>
			Public Property CreditCard2Type(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_CreditCard2Type, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_CreditCard2Type, cache, value)
				End Set
			End Property

			Public Property CreditCard2Number(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_CreditCard2Number, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_CreditCard2Number, cache, value)
				End Set
			End Property

			Public Property CreditCard2Chv(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_CreditCard2Chv, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_CreditCard2Chv, cache, value)
				End Set
			End Property

			Public Property CreditCard2ExpiryMonth(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_CreditCard2ExpiryMonth, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_CreditCard2ExpiryMonth, cache, value)
				End Set
			End Property

			Public Property CreditCard2ExpiryYear(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_CreditCard2ExpiryYear, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_CreditCard2ExpiryYear, cache, value)
				End Set
			End Property

			''' <summary>
			''' The third and last card slot. A fourth would need the same additions as a new custom
			''' field.
			''' </summary>
			Public Property CreditCard3Type(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_CreditCard3Type, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_CreditCard3Type, cache, value)
				End Set
			End Property

			Public Property CreditCard3Number(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_CreditCard3Number, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_CreditCard3Number, cache, value)
				End Set
			End Property

			Public Property CreditCard3Chv(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_CreditCard3Chv, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_CreditCard3Chv, cache, value)
				End Set
			End Property

			Public Property CreditCard3ExpiryMonth(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_CreditCard3ExpiryMonth, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_CreditCard3ExpiryMonth, cache, value)
				End Set
			End Property

			Public Property CreditCard3ExpiryYear(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_CreditCard3ExpiryYear, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_CreditCard3ExpiryYear, cache, value)
				End Set
			End Property
#End Region

#Region " Close "
			''' <summary>
			''' Destroys every encrypted field.
			''' </summary>
			Public Overrides Sub Close()
				' CloseField is called once for each of the 63 encrypted fields, in declaration
				' order. The plain fields and defaults are left as they are.
				CloseField(m_Comments)
				CloseField(m_Custom1Descriptor)
				CloseField(m_Custom1)
				CloseField(m_Custom2Descriptor)
				CloseField(m_Custom2)
				CloseField(m_Custom3Descriptor)
				CloseField(m_Custom3)
				CloseField(m_Custom4Descriptor)
				CloseField(m_Custom4)
				CloseField(m_NameTitle)
				CloseField(m_NameFirst)
				CloseField(m_NameMiddle)
				CloseField(m_NameLast)
				CloseField(m_NameSuffix)
				CloseField(m_CompanyName)
				CloseField(m_TaxId)
				CloseField(m_Birthdate)
				CloseField(m_Gender)
				CloseField(m_TelephoneHomeCallingCode)
				CloseField(m_TelephoneHome)
				CloseField(m_TelephoneHomeExt)
				CloseField(m_TelephoneWorkCallingCode)
				CloseField(m_TelephoneWork)
				CloseField(m_TelephoneWorkExt)
				CloseField(m_TelephoneMobileCallingCode)
				CloseField(m_TelephoneMobile)
				CloseField(m_TelephoneMobileExt)
				CloseField(m_TelephoneFaxCallingCode)
				CloseField(m_TelephoneFax)
				CloseField(m_TelephoneFaxExt)
				CloseField(m_TelephonePagerCallingCode)
				CloseField(m_TelephonePager)
				CloseField(m_TelephonePagerExt)
				CloseField(m_Email1)
				CloseField(m_Email2)
				CloseField(m_Email3)
				CloseField(m_AddressMailing1)
				CloseField(m_AddressMailing2)
				CloseField(m_AddressMailingCity)
				CloseField(m_AddressMailingState)
				CloseField(m_AddressMailingPostal)
				CloseField(m_AddressMailingCountry)
				CloseField(m_AddressBilling1)
				CloseField(m_AddressBilling2)
				CloseField(m_AddressBillingCity)
				CloseField(m_AddressBillingState)
				CloseField(m_AddressBillingPostal)
				CloseField(m_AddressBillingCountry)
				CloseField(m_CreditCard1Type)
				CloseField(m_CreditCard1Number)
				CloseField(m_CreditCard1Chv)
				CloseField(m_CreditCard1ExpiryMonth)
				CloseField(m_CreditCard1ExpiryYear)
				CloseField(m_CreditCard2Type)
				CloseField(m_CreditCard2Number)
				CloseField(m_CreditCard2Chv)
				CloseField(m_CreditCard2ExpiryMonth)
				CloseField(m_CreditCard2ExpiryYear)
				CloseField(m_CreditCard3Type)
				CloseField(m_CreditCard3Number)
				CloseField(m_CreditCard3Chv)
				CloseField(m_CreditCard3ExpiryMonth)
				CloseField(m_CreditCard3ExpiryYear)
				' The base Close is called last, after every field of this class. Because Close is
				' overridden, leaving out this call would mean the base class's Close never runs
				' for an Identity.
				MyBase.Close()
			End Sub
#End Region

		End Class
#End Region

	End Class

End Namespace
