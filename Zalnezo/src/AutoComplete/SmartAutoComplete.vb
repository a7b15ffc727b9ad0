' Holds the class-wide vocabulary of lower-case keyword phrases, one array per kind of form field:
' login, personal name, company, birth and gender, telephone, street address, credit card and date
' parts. Every member is Shared, so all instances see the same lists. The fixed lists are set
' once, at type initialisation, while the four custom arrays and the custom list are left to be
' filled at run time. Several groups pair a general list with finer ones, such as the general
' telephone list beside the home, work, mobile, fax and pager lists.
Namespace AutoComplete
    Partial Public Class SmartAutoComplete

        ''' <summary>
        ''' ReadOnly fixes only this reference to the shared collection; its contents can still
        ''' change.
        ''' </summary>
        Private Shared ReadOnly DeterminateControls As New DeterminateControlCollection
        ''' <summary>
        ''' The four custom arrays have no initialiser, so each stays Nothing until something
        ''' assigns it; code that reads them must allow for that.
        ''' </summary>
        Private Shared Custom1Tokens() As String
        Private Shared Custom2Tokens() As String
        Private Shared Custom3Tokens() As String
        Private Shared Custom4Tokens() As String
        ''' <summary>
        ''' Starts as an empty list, and since it is not ReadOnly, the list object itself can also
        ''' be replaced.
        ''' </summary>
        Private Shared CustomFieldTokens As New List(Of String())

        ''' <summary>
        ''' Every entry in these lists is lower case. Some are very short, such as "id" here or "mi"
        ''' and "mo" below, so they can also occur inside longer words.
        ''' </summary>
        Private Shared ReadOnly UsernameTokens() As String = New String() {"username", "user", "login", "id"}
        Private Shared ReadOnly EmailTokens() As String = New String() {"e-mail", "email", "e-mail address", "email address"}
        Private Shared ReadOnly PasswordTokens() As String = New String() {"password", "pass", "passwd", "key", "pwd"}

        ''' <summary>
        ''' The lists overlap by substring: "name" here also appears within "first name", "company
        ''' name" and "last name" in other lists.
        ''' </summary>
        Private Shared ReadOnly NameFullTokens() As String = New String() {"name", "full name", "fullname", "your name", "first and last name"}
        Private Shared ReadOnly NameTitleTokens() As String = New String() {"title", "salutation"}
        Private Shared ReadOnly NameFirstTokens() As String = New String() {"first", "first name", "firstname", "frstname", "fname", "given name", "given"}
        Private Shared ReadOnly NameMiddleTokens() As String = New String() {"middle", "middle name", "middlename", "mname", "mi"}
        Private Shared ReadOnly NameLastTokens() As String = New String() {"last", "last name", "lastname", "lname", "surname", "sur", "second name", "secondname"}
        Private Shared ReadOnly NameSuffixTokens() As String = New String() {"suffix", "sr/jr", "sr./jr.", "jr/sr", "jr./sr."}

        ''' <summary>
        ''' "business" also starts the work-telephone phrases, such as "business phone".
        ''' </summary>
        Private Shared ReadOnly CompanyNameTokens() As String = New String() {"company", "company name", "business", "business name", "workplace", "organization"}
        Private Shared ReadOnly TaxIdTokens() As String = New String() {"tax id", "tax number", "vat id", "vat"}

        ''' <summary>
        ''' This general birth list works alongside the Month, Day and Year lists below, which name
        ''' the parts of a split date.
        ''' </summary>
        Private Shared ReadOnly BirthdateGeneralTokens() As String = New String() {"birthdate", "birthday", "birth", "bday", "dob"}
        Private Shared ReadOnly GenderTokens() As String = New String() {"gender", "sex", "male/female", "m/f", "female/male", "f/m"}

        Private Shared ReadOnly TelephoneGeneralTokens() As String = New String() {"telephone", "phone"}
        ''' <summary>
        ''' "+" is a single symbol rather than a word, and the extension list below likewise
        ''' includes the single letter "x".
        ''' </summary>
        Private Shared ReadOnly TelephoneCallingCodeTokens() As String = New String() {"+", "calling code", "country code"}
        Private Shared ReadOnly TelephoneExtensionTokens() As String = New String() {"x", "ext.", "ext", "extension"}
        ''' <summary>
        ''' Plain "home" and "mobile" sit beside longer phrases, such as "home phone", that contain
        ''' them.
        ''' </summary>
        Private Shared ReadOnly TelephoneHomeTokens() As String = New String() {"home telephone", "home phone", "home number", "home"}
        Private Shared ReadOnly TelephoneWorkTokens() As String = New String() {"work telephone", "work phone", "work number", "business telephone", "business phone", "business number", "office telephone", "office phone", "office number"}
        Private Shared ReadOnly TelephoneMobileTokens() As String = New String() {"mobile telephone", "mobile phone", "mobile number", "mobile", "cellular number", "cellular", "cell number", "cell"}
        Private Shared ReadOnly TelephoneFaxTokens() As String = New String() {"fax number", "fax", "facsimile number", "facsimile"}
        Private Shared ReadOnly TelephonePagerTokens() As String = New String() {"pager number", "pager", "beeper number", "beeper"}

        ''' <summary>
        ''' The numbered lines are kept apart: "address1" belongs here, "address2" and "street2" to
        ''' the next list, and "address3" to the one after that.
        ''' </summary>
        Private Shared ReadOnly AddressGeneral1Tokens() As String = New String() {"address", "address 1", "address #1", "address1", "street", "road", "line 1", "line #1", "line1", "address line 1", "address line1"}
        Private Shared ReadOnly AddressGeneral2Tokens() As String = New String() {"address 2", "address #2", "address2", "additional address", "apartment", "apt", "line 2", "line #2", "line2", "address line 2", "address line2", "street2", "street_2", "road2"}
        Private Shared ReadOnly AddressGeneral3Tokens() As String = New String() {"address 3", "address #3", "address3", "line 3", "line #3", "line3", "address line 3", "address line3", "street3", "street_3", "road3"}
        Private Shared ReadOnly AddressGeneralCityTokens() As String = New String() {"city", "town", "locality"}
        Private Shared ReadOnly AddressGeneralRegionTokens() As String = New String() {"state", "province", "prefecture", "region"}
        Private Shared ReadOnly AddressGeneralPostalTokens() As String = New String() {"postal", "zip", "postcode", "postal_code"}
        Private Shared ReadOnly AddressGeneralCountryTokens() As String = New String() {"country", "nation"}

        ''' <summary>
        ''' The bare word "type" is included, so it is not tied to cards alone.
        ''' </summary>
        Private Shared ReadOnly CreditCardTypeTokens() As String = New String() {"credit card type", "cc type", "credit card company", "cc company", "card type", "type"}
        Private Shared ReadOnly CreditCardNumberTokens() As String = New String() {"card number", "cc number", "card no", "cc no", "card #", "cc #", "ccnumber"}
        Private Shared ReadOnly CreditCardVerificationTokens() As String = New String() {"card verification", "cc verification", "verification", "cvv", "cid", "security code", "security_code", "securitycode", "card identification", "cvv2", "cvc2"}
        Private Shared ReadOnly CreditCardExpiryGeneralTokens() As String = New String() {"expiration date", "exp", "expiry", "expire"}

        ''' <summary>
        ''' These words qualify an address as mailing or billing rather than naming a field of their
        ''' own.
        ''' </summary>
        Private Shared ReadOnly AddressMailingTokens() As String = New String() {"mailing", "shipping"}
        Private Shared ReadOnly AddressBillingTokens() As String = New String() {"billing"}

        ''' <summary>
        ''' Besides words, these lists hold date-format masks such as "mm", "dd", "yy" and "yyyy".
        ''' </summary>
        Private Shared ReadOnly MonthTokens() As String = New String() {"month", "mo", "mm"}
        Private Shared ReadOnly DayTokens() As String = New String() {"day", "dd"}
        Private Shared ReadOnly YearTokens() As String = New String() {"year", "yy", "yyyy"}

        ''' <summary>
        ''' Holds only two separator characters, the space and the colon, as in a label like
        ''' "Email:".
        ''' </summary>
        Private Shared ReadOnly PunctuationTokens() As Char = New Char() {" "c, ":"c}

    End Class
End Namespace
