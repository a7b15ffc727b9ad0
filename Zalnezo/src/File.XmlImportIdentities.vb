' Turns one identity record of a PasswordVault 3 XML export into a List.ListItem.Identity bound to
' the given user and vault file. A single forward-only pass over the XmlReader matches element
' names without regard to letter case and copies their text into local variables, one for each
' field of the identity. Grouped data (name parts, telephones, addresses, credit cards and custom
' fields) is read through nested ReadSubtree readers. Inside those groups, a type attribute or a
' running counter decides which set of locals receives each child value. Only after the whole
' record has been read is the Identity built from those locals, and then its created and modified
' times are assigned.
Imports System.IO
Imports System.Xml
Imports System.Security.Cryptography

Partial Public Class File

    Partial Public Class ImportOperations

#Region "PasswordVault 3 XML file import"

        Partial Public Class PasswordVaultXmlFile
            Implements IImportableTextFile

#Region "Import"

            ''' <summary>
            ''' Reads from xr until xr reports no more nodes, so the caller should pass a reader
            ''' scoped to a single identity, such as one returned by ReadSubtree; otherwise the
            ''' values of later records would overwrite the fields of this one. A value that does
            ''' not appear in the XML keeps its initial empty string, Nothing or zero. Every failure
            ''' is rethrown as a plain Exception that carries the original message and has the
            ''' original exception as its InnerException.
            ''' </summary>
            Private Function ImportIdentity(ByVal xr As XmlReader, ByVal vaultFile As VaultFile, ByVal user As Users.User) As List.ListItem.Identity

                ' The three dates are Long values that stay 0 when their element is absent or
                ' cannot be read as a date. The birthdate is later passed on as its decimal
                ' string, while the created and modified values are assigned to the identity as
                ' numbers.
                Dim dateBirthdate As Long
                Dim dateCreated As Long
                Dim dateLastModified As Long

                ' Every text field starts as String.Empty rather than Nothing, so an element that
                ' is missing from the XML reaches the Identity constructor as an empty string.
                Dim description As String = String.Empty

                ' Name parts are filled only from children of a name element, each taken from its
                ' own tag.
                Dim titleIdentity As String = String.Empty
                Dim firstIdentity As String = String.Empty
                Dim middleIdentity As String = String.Empty
                Dim lastIdentity As String = String.Empty
                Dim suffixIdentity As String = String.Empty
                Dim genderIdentity As String = String.Empty
                Dim companyIdentity As String = String.Empty
                Dim taxidIdentity As String = String.Empty

                ' Fifteen telephone locals hold a code, a number and an extension for each of the
                ' five telephone kinds, which the type attribute of a telephone element selects.
                Dim telephoneHomeCode As String = String.Empty
                Dim telephoneHomeNumber As String = String.Empty
                Dim telephoneHomeExtension As String = String.Empty
                Dim telephoneWorkCode As String = String.Empty
                Dim telephoneWorkNumber As String = String.Empty
                Dim telephoneWorkExtension As String = String.Empty
                Dim telephoneMobileCode As String = String.Empty
                Dim telephoneMobileNumber As String = String.Empty
                Dim telephoneMobileExtension As String = String.Empty
                Dim telephoneFaxCode As String = String.Empty
                Dim telephoneFaxNumber As String = String.Empty
                Dim telephoneFaxExtension As String = String.Empty
                Dim telephonePagerCode As String = String.Empty
                Dim telephonePagerNumber As String = String.Empty
                Dim telephonePagerExtension As String = String.Empty

                ' Each address comes from its own fixed tag; an element named beyond email3
                ' matches nothing and is only stepped through.
                Dim email1 As String = String.Empty
                Dim email2 As String = String.Empty
                Dim email3 As String = String.Empty

                ' The address language is held as a Globalization.Language object looked up by
                ' name. It stays Nothing when no language element appears for that address.
                Dim addressBillingLanguage As Globalization.Language = Nothing
                Dim addressBillingLine1 As String = String.Empty
                Dim addressBillingLine2 As String = String.Empty
                Dim addressBillingCity As String = String.Empty
                Dim addressBillingRegion As String = String.Empty
                Dim addressBillingPostal As String = String.Empty
                Dim addressBillingCountry As String = String.Empty

                Dim addressMailingLanguage As Globalization.Language = Nothing
                Dim addressMailingLine1 As String = String.Empty
                Dim addressMailingLine2 As String = String.Empty
                Dim addressMailingCity As String = String.Empty
                Dim addressMailingRegion As String = String.Empty
                Dim addressMailingPostal As String = String.Empty
                Dim addressMailingCountry As String = String.Empty

                ' There are three fixed credit card slots, filled according to the type attribute
                ' value creditcard1, creditcard2 or creditcard3 rather than by the order in which
                ' the cards appear.
                Dim creditcard1Type As String = String.Empty
                Dim creditcard1Number As String = String.Empty
                Dim creditcard1Chv As String = String.Empty
                Dim creditcard1ExpiryMonth As String = String.Empty
                Dim creditcard1ExpiryYear As String = String.Empty

                Dim creditcard2Type As String = String.Empty
                Dim creditcard2Number As String = String.Empty
                Dim creditcard2Chv As String = String.Empty
                Dim creditcard2ExpiryMonth As String = String.Empty
                Dim creditcard2ExpiryYear As String = String.Empty

                Dim creditcard3Type As String = String.Empty
                Dim creditcard3Number As String = String.Empty
                Dim creditcard3Chv As String = String.Empty
                Dim creditcard3ExpiryMonth As String = String.Empty
                Dim creditcard3ExpiryYear As String = String.Empty

                ' There are four custom field slots, filled in document order by the counter in
                ' the customfields branch; any further custom fields are discarded.
                Dim customField1Name As String = String.Empty
                Dim customField1Value As String = String.Empty
                Dim customField2Name As String = String.Empty
                Dim customField2Value As String = String.Empty
                Dim customField3Name As String = String.Empty
                Dim customField3Value As String = String.Empty
                Dim customField4Name As String = String.Empty
                Dim customField4Value As String = String.Empty

                Dim bodyComment As String = String.Empty

                ' The outer Try covers both the parsing and the construction of the identity, so
                ' any error surfaces as a new Exception whose InnerException holds the original.
                Try
                    With xr
                        ' On a freshly created reader, this first Read moves from the initial
                        ' state onto the first node; on a reader that has already been read from,
                        ' it just advances by one node.
                        .Read()

                        ' Every branch does one of three things: consumes the current node with a
                        ' ReadElementContentAs call, closes a subtree reader (which leaves xr on
                        ' that element's end tag for the next Read to pass), or calls Read itself.
                        ' The loop exits normally only when one of those Read calls returns False
                        ' at the end of the input.
                        Do

                            ' Only start tags are matched. Text, whitespace, comments and end tags
                            ' fall through to the final Else, which just steps forward.
                            If .NodeType = XmlNodeType.Element Then

                                ' Names are lower-cased with the invariant culture, so
                                ' Description, DESCRIPTION and description all match, whatever the
                                ' user's locale.
                                Dim x As String = .Name.ToLowerInvariant()

                                If x = "description" Then
                                    ' ReadElementContentAsString returns the element's text and
                                    ' moves the reader past its end tag, so no extra Read is
                                    ' needed here. If the element holds child elements the call
                                    ' throws, and the outer Catch rewraps that exception.
                                    description = .ReadElementContentAsString

                                ElseIf x = "name" Then
                                    ' ReadSubtree gives a reader limited to the name element and
                                    ' its descendants, so the inner loop cannot run past the
                                    ' group's end tag. xr itself must not be moved while subReader
                                    ' is open.
                                    Dim subReader As XmlReader = xr.ReadSubtree()

                                    Try
                                        With subReader
                                            ' This first Read on the subtree reader lands on the
                                            ' name element itself. That start tag matches no case
                                            ' below, so Case Else steps into it.
                                            .Read()


                                            Do

                                                If .NodeType = XmlNodeType.Element Then


                                                    ' Each name part is matched by its lower-cased tag.
                                                    ' For example, a Title element containing Dr sets
                                                    ' titleIdentity to Dr, and a repeated tag overwrites
                                                    ' the earlier value.
                                                    Select Case .Name.ToLowerInvariant()

                                                        Case "title"
                                                            titleIdentity = .ReadElementContentAsString

                                                        Case "first"
                                                            firstIdentity = .ReadElementContentAsString

                                                        Case "middle"
                                                            middleIdentity = .ReadElementContentAsString

                                                        Case "last"
                                                            lastIdentity = .ReadElementContentAsString

                                                        Case "suffix"
                                                            suffixIdentity = .ReadElementContentAsString

                                                        Case Else
                                                            ' Unknown children, including the name element
                                                            ' itself, are entered rather than skipped, so a
                                                            ' matching tag nested deeper inside them is still
                                                            ' picked up.
                                                            If Not .Read() Then Exit Do

                                                    End Select
                                                Else
                                                    ' Read returns False once the subtree reader passes
                                                    ' the name element's end tag, which ends only this
                                                    ' inner loop.
                                                    If Not .Read() Then Exit Do
                                                End If

                                            Loop

                                        End With
                                    Catch ex As Exception
                                        ' Rewrapping keeps the original message and exception. The
                                        ' Finally below still runs, so the subtree reader is
                                        ' closed on both the normal path and the failing path.
                                        Throw New Exception(ex.Message, ex)
                                    Finally
                                        ' Closing the subtree reader leaves xr on the end tag of
                                        ' the name element, which the outer loop then passes with
                                        ' its own Read.
                                        If subReader IsNot Nothing Then subReader.Close()
                                    End Try

                                ElseIf x = "birthdate" Then
                                    ' A failed conversion leaves dateBirthdate at 0, and the loop
                                    ' carries on.
                                    Try
                                        ' Ticks counts 100-nanosecond units, so one day is
                                        ' 864,000,000,000 ticks. The value reaches the constructor
                                        ' as a decimal string, which is "0" when no birthdate was
                                        ' read.
                                        dateBirthdate = .ReadElementContentAsDateTime.Ticks
                                    Catch ' ignore error, because the date is missing

                                    End Try

                                ElseIf x = "gender" Then
                                    ' Gender, company and tax id are kept as raw text with no
                                    ' mapping or validation, so values such as M or male pass
                                    ' through unchanged.
                                    genderIdentity = .ReadElementContentAsString

                                ElseIf x = "company" Then
                                    companyIdentity = .ReadElementContentAsString

                                ElseIf x = "taxid" Then
                                    taxidIdentity = .ReadElementContentAsString

                                ElseIf x = "telephones" Then
                                    ' Each telephone child carries a type attribute that selects
                                    ' one of five triples of locals. The code, number and
                                    ' extension children of that telephone are then routed into
                                    ' that triple.
                                    Dim subReader As XmlReader = xr.ReadSubtree()

                                    Try
                                        With subReader
                                            .Read()

                                            ' telephoneType is declared once for the whole
                                            ' telephones group and is set from each telephone
                                            ' element's type attribute before that element's
                                            ' children are read.
                                            Dim telephoneType As Zalnezo.AutoComplete.SmartAutoComplete.TelephoneSelection

                                            Do

                                                ' String.Compare with InvariantCultureIgnoreCase
                                                ' returns 0 for equal names in any letter case,
                                                ' which matches the lower-casing used elsewhere.
                                                ' Other elements inside telephones, including the
                                                ' telephones element itself, go to the Else branch
                                                ' and are stepped over with Read.
                                                If .NodeType = XmlNodeType.Element AndAlso String.Compare(.Name, "telephone", StringComparison.InvariantCultureIgnoreCase) = 0 Then

                                                    ' GetAttribute reads the attribute while the reader
                                                    ' is still on the telephone start tag, before the
                                                    ' subtree below is read. For example, type="Mobile"
                                                    ' lower-cases to mobile and selects TelephoneMobile.
                                                    Select Case .GetAttribute("type").ToLowerInvariant()
                                                        Case "home"
                                                            telephoneType = AutoComplete.SmartAutoComplete.TelephoneSelection.TelephoneHome

                                                        Case "work"
                                                            telephoneType = AutoComplete.SmartAutoComplete.TelephoneSelection.TelephoneWork

                                                        Case "mobile"
                                                            telephoneType = AutoComplete.SmartAutoComplete.TelephoneSelection.TelephoneMobile

                                                        Case "fax"
                                                            telephoneType = AutoComplete.SmartAutoComplete.TelephoneSelection.TelephoneFax

                                                        Case "pager"
                                                            telephoneType = AutoComplete.SmartAutoComplete.TelephoneSelection.TelephonePager

                                                    End Select

                                                    ' This second-level subtree is scoped to a single
                                                    ' telephone element. Closing it leaves the
                                                    ' telephones reader on that telephone's end tag.
                                                    Dim subSubReader As XmlReader = .ReadSubtree()

                                                    Try
                                                        With subSubReader
                                                            .Read()

                                                            Do

                                                                If .NodeType = XmlNodeType.Element Then


                                                                    ' The tag selects the field and telephoneType
                                                                    ' selects the kind. For example, the code, number
                                                                    ' and extension children of a telephone with
                                                                    ' type="work" fill telephoneWorkCode,
                                                                    ' telephoneWorkNumber and telephoneWorkExtension.
                                                                    Select Case .Name.ToLowerInvariant()
                                                                        Case "code"

                                                                            Select Case telephoneType
                                                                                Case AutoComplete.SmartAutoComplete.TelephoneSelection.TelephoneHome
                                                                                    telephoneHomeCode = .ReadElementContentAsString

                                                                                Case AutoComplete.SmartAutoComplete.TelephoneSelection.TelephoneWork
                                                                                    telephoneWorkCode = .ReadElementContentAsString

                                                                                Case AutoComplete.SmartAutoComplete.TelephoneSelection.TelephoneMobile
                                                                                    telephoneMobileCode = .ReadElementContentAsString

                                                                                Case AutoComplete.SmartAutoComplete.TelephoneSelection.TelephoneFax
                                                                                    telephoneFaxCode = .ReadElementContentAsString

                                                                                Case AutoComplete.SmartAutoComplete.TelephoneSelection.TelephonePager
                                                                                    telephonePagerCode = .ReadElementContentAsString

                                                                            End Select

                                                                        Case "number"

                                                                            Select Case telephoneType
                                                                                Case AutoComplete.SmartAutoComplete.TelephoneSelection.TelephoneHome
                                                                                    telephoneHomeNumber = .ReadElementContentAsString

                                                                                Case AutoComplete.SmartAutoComplete.TelephoneSelection.TelephoneWork
                                                                                    telephoneWorkNumber = .ReadElementContentAsString

                                                                                Case AutoComplete.SmartAutoComplete.TelephoneSelection.TelephoneMobile
                                                                                    telephoneMobileNumber = .ReadElementContentAsString

                                                                                Case AutoComplete.SmartAutoComplete.TelephoneSelection.TelephoneFax
                                                                                    telephoneFaxNumber = .ReadElementContentAsString

                                                                                Case AutoComplete.SmartAutoComplete.TelephoneSelection.TelephonePager
                                                                                    telephonePagerNumber = .ReadElementContentAsString

                                                                            End Select

                                                                        Case "extension"

                                                                            Select Case telephoneType
                                                                                Case AutoComplete.SmartAutoComplete.TelephoneSelection.TelephoneHome
                                                                                    telephoneHomeExtension = .ReadElementContentAsString

                                                                                Case AutoComplete.SmartAutoComplete.TelephoneSelection.TelephoneWork
                                                                                    telephoneWorkExtension = .ReadElementContentAsString

                                                                                Case AutoComplete.SmartAutoComplete.TelephoneSelection.TelephoneMobile
                                                                                    telephoneMobileExtension = .ReadElementContentAsString

                                                                                Case AutoComplete.SmartAutoComplete.TelephoneSelection.TelephoneFax
                                                                                    telephoneFaxExtension = .ReadElementContentAsString

                                                                                Case AutoComplete.SmartAutoComplete.TelephoneSelection.TelephonePager
                                                                                    telephonePagerExtension = .ReadElementContentAsString

                                                                            End Select

                                                                        Case Else
                                                                            ' Unrecognised children, and the telephone start tag
                                                                            ' itself, are stepped into. The inner loop stops
                                                                            ' when the subtree reader runs out at the
                                                                            ' telephone's end tag.
                                                                            If Not .Read() Then Exit Do

                                                                    End Select
                                                                Else
                                                                    If Not .Read() Then Exit Do
                                                                End If

                                                            Loop
                                                        End With
                                                    Catch ex As Exception
                                                        Throw New Exception(ex.Message, ex)
                                                    Finally
                                                        ' The reader is closed in Finally on both paths, so
                                                        ' the next telephone element is reached from the end
                                                        ' tag of this one.
                                                        If subSubReader IsNot Nothing Then subSubReader.Close()
                                                    End Try

                                                Else
                                                    ' Nodes between telephone elements, such as
                                                    ' whitespace and end tags, are passed one at a time
                                                    ' until the telephones subtree is exhausted.
                                                    If Not .Read() Then Exit Do
                                                End If

                                            Loop

                                        End With
                                    Catch ex As Exception
                                        Throw New Exception(ex.Message, ex)
                                    Finally
                                        If subReader IsNot Nothing Then subReader.Close()
                                    End Try

                                ElseIf x = "email1" Then
                                    email1 = .ReadElementContentAsString

                                ElseIf x = "email2" Then
                                    email2 = .ReadElementContentAsString

                                ElseIf x = "email3" Then
                                    email3 = .ReadElementContentAsString

                                ElseIf x = "addresses" Then
                                    ' Addresses follow the same two-level pattern as telephones.
                                    ' There are two slots, chosen by a mailing or billing type
                                    ' attribute, and each address has the children language,
                                    ' line1, line2, city, region, postal and country.
                                    Dim subReader As XmlReader = xr.ReadSubtree()

                                    Try
                                        With subReader
                                            .Read()

                                            Dim addressType As AutoComplete.SmartAutoComplete.AddressSelection

                                            Do


                                                If .NodeType = XmlNodeType.Element AndAlso String.Compare(.Name, "address", StringComparison.InvariantCultureIgnoreCase) = 0 Then

                                                    ' Only mailing and billing are recognised. For
                                                    ' example, type="Billing" lower-cases to billing and
                                                    ' routes every following child of that address into
                                                    ' the addressBilling locals.
                                                    Select Case .GetAttribute("type").ToLowerInvariant()
                                                        Case "mailing"
                                                            addressType = AutoComplete.SmartAutoComplete.AddressSelection.AddressMailing

                                                        Case "billing"
                                                            addressType = AutoComplete.SmartAutoComplete.AddressSelection.AddressBilling

                                                    End Select

                                                    Dim subSubReader As XmlReader = .ReadSubtree()

                                                    Try
                                                        With subSubReader
                                                            .Read()

                                                            Do

                                                                If .NodeType = XmlNodeType.Element Then

                                                                    Select Case .Name.ToLowerInvariant()
                                                                        Case "language"

                                                                            Select Case addressType
                                                                                Case AutoComplete.SmartAutoComplete.AddressSelection.AddressMailing
                                                                                    ' The language element's text is looked up through
                                                                                    ' Globalization.Languages.Item, and the Language
                                                                                    ' object it returns, not the text, is stored for the
                                                                                    ' address.
                                                                                    addressMailingLanguage = Globalization.Languages.Item(.ReadElementContentAsString)

                                                                                Case AutoComplete.SmartAutoComplete.AddressSelection.AddressBilling
                                                                                    addressBillingLanguage = Globalization.Languages.Item(.ReadElementContentAsString)

                                                                            End Select

                                                                        ' The cases from line1 through country share one
                                                                        ' shape: the tag picks the field, addressType picks
                                                                        ' the address, and ReadElementContentAsString
                                                                        ' consumes the element.
                                                                        Case "line1"
                                                                            Select Case addressType
                                                                                Case AutoComplete.SmartAutoComplete.AddressSelection.AddressMailing
                                                                                    addressMailingLine1 = .ReadElementContentAsString

                                                                                Case AutoComplete.SmartAutoComplete.AddressSelection.AddressBilling
                                                                                    addressBillingLine1 = .ReadElementContentAsString

                                                                            End Select

                                                                        Case "line2"

                                                                            Select Case addressType
                                                                                Case AutoComplete.SmartAutoComplete.AddressSelection.AddressMailing
                                                                                    addressMailingLine2 = .ReadElementContentAsString

                                                                                Case AutoComplete.SmartAutoComplete.AddressSelection.AddressBilling
                                                                                    addressBillingLine2 = .ReadElementContentAsString

                                                                            End Select

                                                                        Case "city"
                                                                            Select Case addressType
                                                                                Case AutoComplete.SmartAutoComplete.AddressSelection.AddressMailing
                                                                                    addressMailingCity = .ReadElementContentAsString

                                                                                Case AutoComplete.SmartAutoComplete.AddressSelection.AddressBilling
                                                                                    addressBillingCity = .ReadElementContentAsString

                                                                            End Select

                                                                        Case "region"

                                                                            Select Case addressType
                                                                                Case AutoComplete.SmartAutoComplete.AddressSelection.AddressMailing
                                                                                    addressMailingRegion = .ReadElementContentAsString

                                                                                Case AutoComplete.SmartAutoComplete.AddressSelection.AddressBilling
                                                                                    addressBillingRegion = .ReadElementContentAsString

                                                                            End Select

                                                                        Case "postal"

                                                                            Select Case addressType

                                                                                Case AutoComplete.SmartAutoComplete.AddressSelection.AddressMailing
                                                                                    addressMailingPostal = .ReadElementContentAsString

                                                                                Case AutoComplete.SmartAutoComplete.AddressSelection.AddressBilling
                                                                                    addressBillingPostal = .ReadElementContentAsString

                                                                            End Select

                                                                        Case "country"
                                                                            Select Case addressType
                                                                                Case AutoComplete.SmartAutoComplete.AddressSelection.AddressMailing
                                                                                    addressMailingCountry = .ReadElementContentAsString

                                                                                Case AutoComplete.SmartAutoComplete.AddressSelection.AddressBilling
                                                                                    addressBillingCountry = .ReadElementContentAsString

                                                                            End Select

                                                                        Case Else
                                                                            ' Anything else in an address, including the address
                                                                            ' start tag, is entered with Read so that the loop
                                                                            ' reaches the nested children.
                                                                            If Not .Read() Then Exit Do

                                                                    End Select
                                                                Else
                                                                    If Not .Read() Then Exit Do
                                                                End If

                                                            Loop
                                                        End With
                                                    Catch ex As Exception
                                                        Throw New Exception(ex.Message, ex)
                                                    Finally
                                                        If subSubReader IsNot Nothing Then subSubReader.Close()
                                                    End Try

                                                Else
                                                    If Not .Read() Then Exit Do
                                                End If

                                            Loop

                                        End With
                                    Catch ex As Exception
                                        Throw New Exception(ex.Message, ex)
                                    Finally
                                        ' On the normal path the addresses subtree ends at its end
                                        ' tag, and closing subReader returns xr to that end tag.
                                        If subReader IsNot Nothing Then subReader.Close()
                                    End Try

                                ElseIf x = "creditcards" Then
                                    ' Credit cards use the same pattern. The type attribute names
                                    ' the slot (creditcard1 to creditcard3), while a type child
                                    ' element inside the card holds the card's own type text, so
                                    ' the two uses of the name type mean different things.
                                    Dim subReader As XmlReader = xr.ReadSubtree()

                                    Try
                                        With subReader
                                            .Read()

                                            Dim creditcardType As AutoComplete.SmartAutoComplete.CreditCardSelection

                                            Do


                                                If .NodeType = XmlNodeType.Element AndAlso String.Compare(.Name, "creditcard", StringComparison.InvariantCultureIgnoreCase) = 0 Then

                                                    ' For example, a creditcard element with
                                                    ' type="creditcard2" selects CreditCard2, so its
                                                    ' number child fills creditcard2Number even when it
                                                    ' is the first card in the file.
                                                    Select Case .GetAttribute("type").ToLowerInvariant()
                                                        Case "creditcard1"
                                                            creditcardType = AutoComplete.SmartAutoComplete.CreditCardSelection.CreditCard1

                                                        Case "creditcard2"
                                                            creditcardType = AutoComplete.SmartAutoComplete.CreditCardSelection.CreditCard2

                                                        Case "creditcard3"
                                                            creditcardType = AutoComplete.SmartAutoComplete.CreditCardSelection.CreditCard3

                                                    End Select

                                                    Dim subSubReader As XmlReader = .ReadSubtree()

                                                    Try
                                                        With subSubReader
                                                            .Read()

                                                            Do


                                                                If .NodeType = XmlNodeType.Element Then

                                                                    Select Case .Name.ToLowerInvariant()
                                                                        ' This is the type child element, not the attribute
                                                                        ' read above, and its text is stored verbatim in the
                                                                        ' type field of the selected card.
                                                                        Case "type"

                                                                            Select Case creditcardType
                                                                                Case AutoComplete.SmartAutoComplete.CreditCardSelection.CreditCard1
                                                                                    creditcard1Type = .ReadElementContentAsString

                                                                                Case AutoComplete.SmartAutoComplete.CreditCardSelection.CreditCard2
                                                                                    creditcard2Type = .ReadElementContentAsString

                                                                                Case AutoComplete.SmartAutoComplete.CreditCardSelection.CreditCard3
                                                                                    creditcard3Type = .ReadElementContentAsString

                                                                            End Select

                                                                        Case "number"

                                                                            Select Case creditcardType
                                                                                Case AutoComplete.SmartAutoComplete.CreditCardSelection.CreditCard1
                                                                                    creditcard1Number = .ReadElementContentAsString

                                                                                Case AutoComplete.SmartAutoComplete.CreditCardSelection.CreditCard2
                                                                                    creditcard2Number = .ReadElementContentAsString

                                                                                Case AutoComplete.SmartAutoComplete.CreditCardSelection.CreditCard3
                                                                                    creditcard3Number = .ReadElementContentAsString

                                                                            End Select

                                                                        ' The chv, expirymonth and expiryyear values are
                                                                        ' kept as strings, so leading zeros such as 07
                                                                        ' survive and no range is checked here.
                                                                        Case "chv"

                                                                            Select Case creditcardType
                                                                                Case AutoComplete.SmartAutoComplete.CreditCardSelection.CreditCard1
                                                                                    creditcard1Chv = .ReadElementContentAsString

                                                                                Case AutoComplete.SmartAutoComplete.CreditCardSelection.CreditCard2
                                                                                    creditcard2Chv = .ReadElementContentAsString

                                                                                Case AutoComplete.SmartAutoComplete.CreditCardSelection.CreditCard3
                                                                                    creditcard3Chv = .ReadElementContentAsString

                                                                            End Select

                                                                        Case "expirymonth"
                                                                            Select Case creditcardType
                                                                                Case AutoComplete.SmartAutoComplete.CreditCardSelection.CreditCard1
                                                                                    creditcard1ExpiryMonth = .ReadElementContentAsString

                                                                                Case AutoComplete.SmartAutoComplete.CreditCardSelection.CreditCard2
                                                                                    creditcard2ExpiryMonth = .ReadElementContentAsString

                                                                                Case AutoComplete.SmartAutoComplete.CreditCardSelection.CreditCard3
                                                                                    creditcard3ExpiryMonth = .ReadElementContentAsString

                                                                            End Select

                                                                        Case "expiryyear"

                                                                            Select Case creditcardType
                                                                                Case AutoComplete.SmartAutoComplete.CreditCardSelection.CreditCard1
                                                                                    creditcard1ExpiryYear = .ReadElementContentAsString

                                                                                Case AutoComplete.SmartAutoComplete.CreditCardSelection.CreditCard2
                                                                                    creditcard2ExpiryYear = .ReadElementContentAsString

                                                                                Case AutoComplete.SmartAutoComplete.CreditCardSelection.CreditCard3
                                                                                    creditcard3ExpiryYear = .ReadElementContentAsString

                                                                            End Select

                                                                        Case Else
                                                                            If Not .Read() Then Exit Do

                                                                    End Select
                                                                Else
                                                                    If Not .Read() Then Exit Do
                                                                End If

                                                            Loop
                                                        End With
                                                    Catch ex As Exception
                                                        Throw New Exception(ex.Message, ex)
                                                    Finally
                                                        If subSubReader IsNot Nothing Then subSubReader.Close()
                                                    End Try

                                                Else
                                                    If Not .Read() Then Exit Do
                                                End If

                                            Loop

                                        End With

                                    Catch ex As Exception
                                        Throw New Exception(ex.Message, ex)
                                    Finally
                                        If subReader IsNot Nothing Then subReader.Close()
                                    End Try

                                ElseIf x = "customfields" Then
                                    ' Custom fields carry no type attribute. Their slot comes from
                                    ' customFieldID, which restarts at 1 for each customfields
                                    ' group.
                                    Dim subReader As XmlReader = xr.ReadSubtree()
                                    Dim customFieldID As Integer = 1

                                    Try
                                        With subReader
                                            .Read()

                                            Do

                                                ' Only customfield elements start a new slot and
                                                ' everything else is stepped over, so the counter
                                                ' counts customfield elements only.
                                                If .NodeType = XmlNodeType.Element AndAlso String.Compare(.Name, "customfield", StringComparison.InvariantCultureIgnoreCase) = 0 Then
                                                    Dim subSubReader As XmlReader = .ReadSubtree()

                                                    Try
                                                        With subSubReader
                                                            .Read()

                                                            Do


                                                                If .NodeType = XmlNodeType.Element Then

                                                                    Select Case .Name.ToLowerInvariant()
                                                                        Case "name"

                                                                            ' customFieldID picks the slot: the first
                                                                            ' customfield fills customField1Name and
                                                                            ' customField1Value, the second fills slot 2, and so
                                                                            ' on.
                                                                            Select Case customFieldID
                                                                                Case 1
                                                                                    customField1Name = .ReadElementContentAsString

                                                                                Case 2
                                                                                    customField2Name = .ReadElementContentAsString

                                                                                Case 3
                                                                                    customField3Name = .ReadElementContentAsString

                                                                                Case 4
                                                                                    customField4Name = .ReadElementContentAsString

                                                                                Case Else
                                                                                    ' Skip moves past the whole element, doing the job
                                                                                    ' that ReadElementContentAsString does for slots 1
                                                                                    ' to 4. From the fifth customfield onward, names are
                                                                                    ' therefore discarded without stalling the loop.
                                                                                    .Skip()

                                                                            End Select

                                                                        Case "value"

                                                                            Select Case customFieldID

                                                                                Case 1
                                                                                    customField1Value = .ReadElementContentAsString

                                                                                Case 2
                                                                                    customField2Value = .ReadElementContentAsString

                                                                                Case 3
                                                                                    customField3Value = .ReadElementContentAsString

                                                                                Case 4
                                                                                    customField4Value = .ReadElementContentAsString

                                                                                Case Else
                                                                                    ' The value is discarded in the same way as the name
                                                                                    ' above when the slot number is beyond 4.
                                                                                    .Skip()

                                                                            End Select

                                                                        Case Else
                                                                            If Not .Read() Then Exit Do

                                                                    End Select
                                                                Else
                                                                    If Not .Read() Then Exit Do
                                                                End If

                                                            Loop
                                                        End With

                                                        ' The counter advances once per customfield element,
                                                        ' after its subtree has been read. For example, with
                                                        ' six customfield elements the first four fill slots
                                                        ' 1 to 4, and the fifth and sixth reach the Skip
                                                        ' branches.
                                                        customFieldID += 1
                                                    Catch ex As Exception
                                                        Throw New Exception(ex.Message, ex)
                                                    Finally
                                                        If subSubReader IsNot Nothing Then subSubReader.Close()
                                                    End Try

                                                Else
                                                    If Not .Read() Then Exit Do
                                                End If

                                            Loop
                                        End With
                                    Catch ex As Exception
                                        Throw New Exception(ex.Message, ex)
                                    Finally
                                        If subReader IsNot Nothing Then subReader.Close()
                                    End Try

                                ElseIf x = "comments" Then
                                    ' The comments text becomes the identity's body comment.
                                    bodyComment = .ReadElementContentAsString


                                ElseIf x = "created" Then
                                    Try
                                        ' Created and modified times use ToFileTime rather than
                                        ' Ticks. The value is converted to UTC and counted in
                                        ' 100-nanosecond units from the Windows file-time epoch,
                                        ' so these numbers have a different origin from the
                                        ' birthdate's ticks. A value before that epoch makes
                                        ' ToFileTime throw, and the Catch absorbs that too,
                                        ' leaving 0.
                                        dateCreated = .ReadElementContentAsDateTime.ToFileTime

                                    Catch ' ignore error, because the date is missing

                                    End Try

                                ElseIf x = "modified" Then
                                    Try
                                        ' The modified time follows the same conversion, and any
                                        ' failure leaves dateLastModified at 0.
                                        dateLastModified = .ReadElementContentAsDateTime.ToFileTime
                                    Catch ' ignore error, because the date is missing

                                    End Try

                                Else
                                    ' An unrecognised element, including any wrapper around the
                                    ' identity, is stepped into rather than skipped, so known
                                    ' elements inside it are still read.
                                    If Not .Read() Then Exit Do
                                End If

                            Else
                                ' Non-element nodes are passed one at a time. Read returning False
                                ' marks the end of the input and is the only normal way out of the
                                ' loop.
                                If Not .Read() Then Exit Do
                            End If
                        Loop
                    End With

                    ' Every collected local is passed to the constructor in a fixed positional
                    ' order, so when a field is added or moved, keep this list aligned with the
                    ' Identity constructor's signature. The display-name format is always
                    ' TitleFirstMiddleLastSuffix, and a literal False sits between the mailing and
                    ' billing blocks whatever the XML holds. Each IIf evaluates both branches and
                    ' returns Object, yielding the custom field name, or String.Empty when the
                    ' name is Nothing or empty.
                    Dim importedIdentity As New Zalnezo.List.ListItem.Identity(user, _
                                                                              description, _
                                                                              bodyComment, _
                                                                              IIf(String.IsNullOrEmpty(customField1Name), String.Empty, customField1Name), _
                                                                              customField1Value, _
                                                                              IIf(String.IsNullOrEmpty(customField2Name), String.Empty, customField2Name), _
                                                                              customField2Value, _
                                                                              IIf(String.IsNullOrEmpty(customField3Name), String.Empty, customField3Name), _
                                                                              customField3Value, _
                                                                              IIf(String.IsNullOrEmpty(customField4Name), String.Empty, customField4Name), _
                                                                              customField4Value, _
                                                                              titleIdentity, _
                                                                              firstIdentity, _
                                                                              middleIdentity, _
                                                                              lastIdentity, _
                                                                              suffixIdentity, _
                                                                              Globalization.DisplayName.DisplayNames.TitleFirstMiddleLastSuffix, _
                                                                              companyIdentity, _
                                                                              taxidIdentity, _
                                                                              dateBirthdate.ToString, _
                                                                              genderIdentity, _
                                                                              telephoneHomeCode, _
                                                                              telephoneHomeNumber, _
                                                                              telephoneHomeExtension, _
                                                                              telephoneWorkCode, _
                                                                              telephoneWorkNumber, _
                                                                              telephoneWorkExtension, _
                                                                              telephoneMobileCode, _
                                                                              telephoneMobileNumber, _
                                                                              telephoneMobileExtension, _
                                                                              telephoneFaxCode, _
                                                                              telephoneFaxNumber, _
                                                                              telephoneFaxExtension, _
                                                                              telephonePagerCode, _
                                                                              telephonePagerNumber, _
                                                                              telephonePagerExtension, _
                                                                              email1, _
                                                                              email2, _
                                                                              email3, _
                                                                              addressMailingLine1, _
                                                                              addressMailingLine2, _
                                                                              addressMailingCity, _
                                                                              addressMailingRegion, _
                                                                              addressMailingPostal, _
                                                                              addressMailingCountry, _
                                                                              addressMailingLanguage, _
                                                                              False, _
                                                                              addressBillingLine1, _
                                                                              addressBillingLine2, _
                                                                              addressBillingCity, _
                                                                              addressBillingRegion, _
                                                                              addressBillingPostal, _
                                                                              addressBillingCountry, _
                                                                              addressBillingLanguage, _
                                                                              creditcard1Type, _
                                                                              creditcard1Number, _
                                                                              creditcard1Chv, _
                                                                              creditcard1ExpiryMonth, _
                                                                              creditcard1ExpiryYear, _
                                                                              creditcard2Type, _
                                                                              creditcard2Number, _
                                                                              creditcard2Chv, _
                                                                              creditcard2ExpiryMonth, _
                                                                              creditcard2ExpiryYear, _
                                                                              creditcard3Type, _
                                                                              creditcard3Number, _
                                                                              creditcard3Chv, _
                                                                              creditcard3ExpiryMonth, _
                                                                              creditcard3ExpiryYear, _
                                                                              vaultFile)
                    ' The created and modified dates are set through properties after construction
                    ' rather than as constructor arguments, and they are assigned even when they
                    ' are still 0.
                    With importedIdentity
                        .DateCreated = dateCreated
                        .DateLastModified = dateLastModified
                    End With

                    ' The return happens only after xr has been read to its end and the identity
                    ' has been fully built.
                    Return importedIdentity
                Catch ex As Exception
                    ' This Catch also receives exceptions already wrapped by the inner groups. A
                    ' failure while reading a telephone number, for instance, ends up wrapped
                    ' three times, with the same message at each level and the original as the
                    ' innermost InnerException.
                    Throw New Exception(ex.Message, ex)
                End Try

            End Function

#End Region

        End Class

#End Region

    End Class
End Class
