' Fills the input elements of a web page that SmartAutoComplete has already classified, using one
' stored identity record, and reports whether filling went ahead. Every identity field is read
' through the key cache before the cache is disposed. Four groups hold several stored variants:
' telephone, email, address and credit card. For each, a saved default either rewrites the page's
' general controls in the shared DeterminateControls collection or picks the value to write; with
' no default, a selection dialog asks once and can save the answer back to the identity. Telephone
' numbers are then reduced to letters and digits, and one pass over DeterminateControls writes
' each control's value through SetControlText, all under a lock on the identity.
Namespace AutoComplete

    Partial Public Class SmartAutoComplete

#Region "Private Procedures"

        ''' <summary>
        ''' The identity supplies every value that is written. The cache is handed to each field
        ''' accessor and is disposed inside this method, so the caller must not use it afterwards.
        ''' controlsFilled is increased once for every control the final loop visits and is left
        ''' unchanged when the dialog is cancelled. The result is False only when the user cancels
        ''' the selection dialog and True on every other path, including when no control receives
        ''' any text.
        ''' </summary>
        Private Shared Function FillDeterminateControls(ByVal identity As Zalnezo.List.ListItem.Identity, ByVal cache As Zalnezo.Marshal.Security.RecordKeyIVCache, ByRef controlsFilled As Integer) As Boolean
            ' The identity's monitor is held for the whole method, including while the modal
            ' dialog is open. Another thread locking the same identity waits until filling ends,
            ' and the defaults written back to the identity below are also changed under this
            ' lock.
            SyncLock identity
                ' Extract the specific information about this selected Identity
                Dim custom1 As String = identity.Custom1(cache)
                ' Every field accessor receives the same cache. Its results are kept in these
                ' locals because the cache is disposed once all of them have been read.
                Dim custom2 As String = identity.Custom2(cache)
                Dim custom3 As String = identity.Custom3(cache)
                Dim custom4 As String = identity.Custom4(cache)
                ' The name parts are kept separate so individual name controls each get their own
                ' part, and they are combined again only for a single full-name control.
                Dim nameTitle As String = identity.NameTitle(cache)
                Dim nameFirst As String = identity.NameFirst(cache)
                Dim nameMiddle As String = identity.NameMiddle(cache)
                Dim nameLast As String = identity.NameLast(cache)
                Dim nameSuffix As String = identity.NameSuffix(cache)
                Dim companyName As String = identity.CompanyName(cache)
                Dim taxId As String = identity.TaxId(cache)
                Dim birthDate As System.DateTime
                ' birthDate and hasBirthDate go together. The fill loop writes the full date,
                ' month, day or year only while hasBirthDate is True, so birthDate has meaning
                ' only in that case.
                Dim hasBirthDate As Boolean = False
                Try
                    ' The birth date is stored as a DateTime tick count, in 100-nanosecond units
                    ' since 1 January 0001. Nothing, empty or non-numeric text, or a count outside
                    ' DateTime's range, throws and is caught. That leaves hasBirthDate False, so
                    ' the birth date fields are then left unwritten.
                    birthDate = New DateTime(Long.Parse(identity.Birthdate(cache)))
                    ' This is set only after both the parse and the DateTime construction succeed,
                    ' so a failure at either step leaves the date marked as absent.
                    hasBirthDate = True
                Catch ex As Exception
                    ' This gives birthDate a definite value, DateTime's default. That value never
                    ' reaches a control, because hasBirthDate stays False on this path.
                    birthDate = New DateTime
                End Try
                Dim gender As String = identity.Gender(cache)
                ' Each telephone kind arrives as three separate strings: calling code, number and
                ' extension. Only the number is reduced to letters and digits further down. The
                ' calling code and the extension are written exactly as stored.
                Dim telephoneHomeCallingCode As String = identity.TelephoneHomeCallingCode(cache)
                Dim telephoneHome As String = identity.TelephoneHome(cache)
                Dim telephoneHomeExt As String = identity.TelephoneHomeExt(cache)
                Dim telephoneWorkCallingCode As String = identity.TelephoneWorkCallingCode(cache)
                Dim telephoneWork As String = identity.TelephoneWork(cache)
                Dim telephoneWorkExt As String = identity.TelephoneWorkExt(cache)
                Dim telephoneMobileCallingCode As String = identity.TelephoneMobileCallingCode(cache)
                Dim telephoneMobile As String = identity.TelephoneMobile(cache)
                Dim telephoneMobileExt As String = identity.TelephoneMobileExt(cache)
                Dim telephoneFaxCallingCode As String = identity.TelephoneFaxCallingCode(cache)
                Dim telephoneFax As String = identity.TelephoneFax(cache)
                Dim telephoneFaxExt As String = identity.TelephoneFaxExt(cache)
                Dim telephonePagerCallingCode As String = identity.TelephonePagerCallingCode(cache)
                Dim telephonePager As String = identity.TelephonePager(cache)
                Dim telephonePagerExt As String = identity.TelephonePagerExt(cache)
                ' email stays Nothing unless a saved default or a dialog choice assigns one of the
                ' three stored addresses to it. The fill loop skips Email controls while it is
                ' Nothing or empty, so leaving it unset means no email is written.
                Dim email As String = Nothing
                ' There are three stored addresses. Which one a page receives is settled only by
                ' EmailDefault or by the dialog, never by picking the first non-empty one.
                Dim email1 As String = identity.Email1(cache)
                Dim email2 As String = identity.Email2(cache)
                Dim email3 As String = identity.Email3(cache)
                ' Only the first line of each address is consulted, both to decide whether the
                ' address dialog is needed and to label its two choices.
                Dim addressMailing1 As String = identity.AddressMailing1(cache)
                Dim addressMailing2 As String = identity.AddressMailing2(cache)
                Dim addressMailingCity As String = identity.AddressMailingCity(cache)
                Dim addressMailingState As String = identity.AddressMailingState(cache)
                Dim addressMailingPostal As String = identity.AddressMailingPostal(cache)
                Dim addressMailingCountry As String = identity.AddressMailingCountry(cache)
                ' The billing fields mirror the mailing fields one for one. The stored state and
                ' country are turned into display names only when a region or country control is
                ' filled.
                Dim addressBilling1 As String = identity.AddressBilling1(cache)
                Dim addressBilling2 As String = identity.AddressBilling2(cache)
                Dim addressBillingCity As String = identity.AddressBillingCity(cache)
                Dim addressBillingState As String = identity.AddressBillingState(cache)
                Dim addressBillingPostal As String = identity.AddressBillingPostal(cache)
                Dim addressBillingCountry As String = identity.AddressBillingCountry(cache)
                ' These five receive the chosen card's values as a set. Like email, they stay
                ' Nothing until a saved default or a dialog choice assigns them, and every credit
                ' card case in the fill loop skips a value that is empty.
                Dim creditCard As String = Nothing
                Dim creditCardNumber As String = Nothing
                Dim creditCardVerification As String = Nothing
                Dim creditCardExpiryMonth As String = Nothing
                Dim creditCardExpiryYear As String = Nothing
                ' Three stored cards each hold a type, number, verification code and expiry month
                ' and year. When no default is saved, only the numbers decide whether the card
                ' dialog is offered.
                Dim creditCard1Type As String = identity.CreditCard1Type(cache)
                Dim creditCard1Number As String = identity.CreditCard1Number(cache)
                Dim creditCard1Chv As String = identity.CreditCard1Chv(cache)
                Dim creditCard1ExpiryMonth As String = identity.CreditCard1ExpiryMonth(cache)
                Dim creditCard1ExpiryYear As String = identity.CreditCard1ExpiryYear(cache)
                Dim creditCard2Type As String = identity.CreditCard2Type(cache)
                Dim creditCard2Number As String = identity.CreditCard2Number(cache)
                Dim creditCard2Chv As String = identity.CreditCard2Chv(cache)
                Dim creditCard2ExpiryMonth As String = identity.CreditCard2ExpiryMonth(cache)
                Dim creditCard2ExpiryYear As String = identity.CreditCard2ExpiryYear(cache)
                Dim creditCard3Type As String = identity.CreditCard3Type(cache)
                Dim creditCard3Number As String = identity.CreditCard3Number(cache)
                Dim creditCard3Chv As String = identity.CreditCard3Chv(cache)
                Dim creditCard3ExpiryMonth As String = identity.CreditCard3ExpiryMonth(cache)
                ' This is the last field read through the cache. Any new identity field that needs
                ' the cache must be read at or before this point, because the cache is disposed
                ' right after and is not used again.
                Dim creditCard3ExpiryYear As String = identity.CreditCard3ExpiryYear(cache)

                ' Free all of the secure strings marshalled in the records above
                cache.Dispose()

                ' Each flag means its group has no saved default and at least one non-empty
                ' variant, so the user must be asked. When all four stay False, the dialog is
                ' never created.
                Dim fillTelephone As Boolean = False
                Dim fillEmail As Boolean = False
                Dim fillAddressExisting As Boolean = False
                Dim fillCreditCard As Boolean = False

                ' Get the group of determinate controls and a determinate control enumerator
                With SmartAutoComplete.DeterminateControls

                    '
                    ' Telephone
                    ' Filling logic: Look for controls containing any and all telephone data. Fill one of these all fields are found OR all fields are not found.
                    '
                    fillTelephone = False

                    ' See if we have a selected default, and if so put with that one
                    If (.ContainsControlFunction(ControlFunction.TelephoneGeneralCallingCode, ControlFunction.TelephoneGeneralSection1, ControlFunction.TelephoneGeneralSection2, ControlFunction.TelephoneGeneralSection3, ControlFunction.TelephoneGeneralSection4, ControlFunction.TelephoneGeneralExtension, ControlFunction.TelephoneGeneralFull, ControlFunction.TelephoneGeneralFullCallingCode, ControlFunction.TelephoneGeneralFullExtension, ControlFunction.TelephoneGeneralFullCallingCodeExtension)) Then
                        ' A saved telephone default rewrites, in the shared collection, the
                        ' functions of the page's general telephone controls to the chosen kind.
                        ' Each of the ten general functions maps to its counterpart. The fill loop
                        ' has no general cases, so a control's function must be rewritten before
                        ' that loop for the control to receive a value.
                        Select Case identity.TelephoneDefault
                            Case TelephoneSelection.TelephoneHome
                                ' Home default, set to Home
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralCallingCode, ControlFunction.TelephoneHomeCallingCode)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralSection1, ControlFunction.TelephoneHomeSection1)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralSection2, ControlFunction.TelephoneHomeSection2)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralSection3, ControlFunction.TelephoneHomeSection3)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralSection4, ControlFunction.TelephoneHomeSection4)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralExtension, ControlFunction.TelephoneHomeExtension)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralFull, ControlFunction.TelephoneHomeFull)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralFullCallingCode, ControlFunction.TelephoneHomeFullCallingCode)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralFullExtension, ControlFunction.TelephoneHomeFullExtension)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralFullCallingCodeExtension, ControlFunction.TelephoneHomeFullCallingCodeExtension)
                            Case TelephoneSelection.TelephoneWork
                                ' Work default, set to Work
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralCallingCode, ControlFunction.TelephoneWorkCallingCode)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralSection1, ControlFunction.TelephoneWorkSection1)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralSection2, ControlFunction.TelephoneWorkSection2)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralSection3, ControlFunction.TelephoneWorkSection3)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralSection4, ControlFunction.TelephoneWorkSection4)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralExtension, ControlFunction.TelephoneWorkExtension)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralFull, ControlFunction.TelephoneWorkFull)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralFullCallingCode, ControlFunction.TelephoneWorkFullCallingCode)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralFullExtension, ControlFunction.TelephoneWorkFullExtension)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralFullCallingCodeExtension, ControlFunction.TelephoneWorkFullCallingCodeExtension)
                            Case TelephoneSelection.TelephoneMobile
                                ' Mobile default, set to Mobile
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralCallingCode, ControlFunction.TelephoneMobileCallingCode)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralSection1, ControlFunction.TelephoneMobileSection1)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralSection2, ControlFunction.TelephoneMobileSection2)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralSection3, ControlFunction.TelephoneMobileSection3)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralSection4, ControlFunction.TelephoneMobileSection4)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralExtension, ControlFunction.TelephoneMobileExtension)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralFull, ControlFunction.TelephoneMobileFull)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralFullCallingCode, ControlFunction.TelephoneMobileFullCallingCode)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralFullExtension, ControlFunction.TelephoneMobileFullExtension)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralFullCallingCodeExtension, ControlFunction.TelephoneMobileFullCallingCodeExtension)
                            Case TelephoneSelection.TelephoneFax
                                ' Fax default, set to Fax
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralCallingCode, ControlFunction.TelephoneFaxCallingCode)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralSection1, ControlFunction.TelephoneFaxSection1)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralSection2, ControlFunction.TelephoneFaxSection2)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralSection3, ControlFunction.TelephoneFaxSection3)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralSection4, ControlFunction.TelephoneFaxSection4)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralExtension, ControlFunction.TelephoneFaxExtension)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralFull, ControlFunction.TelephoneFaxFull)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralFullCallingCode, ControlFunction.TelephoneFaxFullCallingCode)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralFullExtension, ControlFunction.TelephoneFaxFullExtension)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralFullCallingCodeExtension, ControlFunction.TelephoneFaxFullCallingCodeExtension)
                            Case TelephoneSelection.TelephonePager
                                ' Pager default, set to Pager
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralCallingCode, ControlFunction.TelephonePagerCallingCode)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralSection1, ControlFunction.TelephonePagerSection1)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralSection2, ControlFunction.TelephonePagerSection2)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralSection3, ControlFunction.TelephonePagerSection3)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralSection4, ControlFunction.TelephonePagerSection4)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralExtension, ControlFunction.TelephonePagerExtension)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralFull, ControlFunction.TelephonePagerFull)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralFullCallingCode, ControlFunction.TelephonePagerFullCallingCode)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralFullExtension, ControlFunction.TelephonePagerFullExtension)
                                .ModifyControlFunction(ControlFunction.TelephoneGeneralFullCallingCodeExtension, ControlFunction.TelephonePagerFullCallingCodeExtension)
                            ' With no default, the general controls keep their general functions
                            ' and fillTelephone asks the dialog. This happens only if at least one
                            ' of the five numbers is non-empty. When all five are empty, no dialog
                            ' appears and the general controls match no case in the fill loop, so
                            ' they stay unwritten.
                            Case TelephoneSelection.TelephoneNone
                                ' No default could be ascertained - fill this only with the first available type
                                If (Not String.IsNullOrEmpty(telephoneHome) Or Not String.IsNullOrEmpty(telephoneWork) Or Not String.IsNullOrEmpty(telephoneMobile) Or Not String.IsNullOrEmpty(telephoneFax) Or Not String.IsNullOrEmpty(telephonePager)) Then fillTelephone = True
                        End Select
                    End If

                    '
                    ' Email
                    ' Filling logic: Look for controls containing Emails. Fill one of each Email group if any specific Email type is found in that group OR
                    ' all Email types are not found in that group.
                    '
                    fillEmail = False

                    ' See if we have a selected default, and if so put with that one
                    If (.ContainsControlFunction(ControlFunction.Email)) Then
                        ' Email has no general and specific functions to remap. A default only
                        ' chooses which stored address the single Email function receives. For
                        ' example, EmailDefault set to Email2 puts email2 into every Email control
                        ' on the page.
                        Select Case identity.EmailDefault
                            Case EmailSelection.Email1
                                email = email1
                            Case EmailSelection.Email2
                                email = email2
                            Case EmailSelection.Email3
                                email = email3
                            ' With no default, the dialog is offered if any of the three addresses
                            ' is non-empty. When all are empty, email stays Nothing and every
                            ' Email control is skipped.
                            Case EmailSelection.EmailNone
                                If (Not String.IsNullOrEmpty(email1) Or Not String.IsNullOrEmpty(email2) Or Not String.IsNullOrEmpty(email3)) Then fillEmail = True
                        End Select
                    End If

                    '
                    ' Address
                    ' Filling logic: Look for controls containing any and all Address data. Fill one of these all fields are found OR all fields are not found.
                    '
                    fillAddressExisting = False

                    ' See if we have a selected default, and if so put with that one
                    If (.ContainsControlFunction(ControlFunction.AddressGeneral1, ControlFunction.AddressGeneral2, ControlFunction.AddressGeneralFull, ControlFunction.AddressGeneralCity, ControlFunction.AddressGeneralRegion, ControlFunction.AddressGeneralPostal, ControlFunction.AddressGeneralCountry)) Then
                        ' An address default remaps the seven general address functions to their
                        ' mailing or billing counterparts, in the same way a telephone default
                        ' does. The general controls then reach the matching mailing or billing
                        ' cases in the fill loop.
                        Select Case identity.AddressDefault
                            Case AddressSelection.AddressMailing
                                ' Mailing default, set to Mailing
                                .ModifyControlFunction(ControlFunction.AddressGeneral1, ControlFunction.AddressMailing1)
                                .ModifyControlFunction(ControlFunction.AddressGeneral2, ControlFunction.AddressMailing2)
                                .ModifyControlFunction(ControlFunction.AddressGeneralFull, ControlFunction.AddressMailingFull)
                                .ModifyControlFunction(ControlFunction.AddressGeneralCity, ControlFunction.AddressMailingCity)
                                .ModifyControlFunction(ControlFunction.AddressGeneralRegion, ControlFunction.AddressMailingRegion)
                                .ModifyControlFunction(ControlFunction.AddressGeneralPostal, ControlFunction.AddressMailingPostal)
                                .ModifyControlFunction(ControlFunction.AddressGeneralCountry, ControlFunction.AddressMailingCountry)
                            Case AddressSelection.AddressBilling
                                ' Billing default, set to Billing
                                .ModifyControlFunction(ControlFunction.AddressGeneral1, ControlFunction.AddressBilling1)
                                .ModifyControlFunction(ControlFunction.AddressGeneral2, ControlFunction.AddressBilling2)
                                .ModifyControlFunction(ControlFunction.AddressGeneralFull, ControlFunction.AddressBillingFull)
                                .ModifyControlFunction(ControlFunction.AddressGeneralCity, ControlFunction.AddressBillingCity)
                                .ModifyControlFunction(ControlFunction.AddressGeneralRegion, ControlFunction.AddressBillingRegion)
                                .ModifyControlFunction(ControlFunction.AddressGeneralPostal, ControlFunction.AddressBillingPostal)
                                .ModifyControlFunction(ControlFunction.AddressGeneralCountry, ControlFunction.AddressBillingCountry)
                            Case AddressSelection.AddressNone
                                ' With no default and SynchronizeAddresses set, the general
                                ' controls are mapped to Mailing without asking. Otherwise the
                                ' dialog is offered, but only if either address has a non-empty
                                ' first line. When both first lines are empty, the general address
                                ' controls stay unmapped and unwritten.
                                If (identity.SynchronizeAddresses) Then
                                    ' No default could be ascertained - fill with Mailing
                                    .ModifyControlFunction(ControlFunction.AddressGeneral1, ControlFunction.AddressMailing1)
                                    .ModifyControlFunction(ControlFunction.AddressGeneral2, ControlFunction.AddressMailing2)
                                    .ModifyControlFunction(ControlFunction.AddressGeneralFull, ControlFunction.AddressMailingFull)
                                    .ModifyControlFunction(ControlFunction.AddressGeneralCity, ControlFunction.AddressMailingCity)
                                    .ModifyControlFunction(ControlFunction.AddressGeneralRegion, ControlFunction.AddressMailingRegion)
                                    .ModifyControlFunction(ControlFunction.AddressGeneralPostal, ControlFunction.AddressMailingPostal)
                                    .ModifyControlFunction(ControlFunction.AddressGeneralCountry, ControlFunction.AddressMailingCountry)
                                Else
                                    ' No default could be ascertained - just fill with the first available
                                    If (Not String.IsNullOrEmpty(addressMailing1) Or Not String.IsNullOrEmpty(addressBilling1)) Then fillAddressExisting = True
                                End If
                        End Select
                    End If

                    '
                    ' Credit Card
                    ' Filling logic: Look for controls containing any and all Credit Card data. Fill one of these all fields are found OR all fields are not found.
                    '
                    fillCreditCard = False

                    ' See if we have a selected default, and if so put with that one
                    If (.ContainsControlFunction(ControlFunction.CreditCardType, ControlFunction.CreditCardNumber, ControlFunction.CreditCardVerification, ControlFunction.CreditCardExpiryMonth, ControlFunction.CreditCardExpiryYear)) Then
                        ' Credit cards, like email, need no remapping. A default assigns one
                        ' card's five values to the variables that the CreditCard functions read
                        ' in the fill loop.
                        Select Case identity.CreditCardDefault
                            Case CreditCardSelection.CreditCard1
                                creditCard = creditCard1Type
                                creditCardNumber = creditCard1Number
                                creditCardVerification = creditCard1Chv
                                creditCardExpiryMonth = creditCard1ExpiryMonth
                                creditCardExpiryYear = creditCard1ExpiryYear
                            Case CreditCardSelection.CreditCard2
                                creditCard = creditCard2Type
                                creditCardNumber = creditCard2Number
                                creditCardVerification = creditCard2Chv
                                creditCardExpiryMonth = creditCard2ExpiryMonth
                                creditCardExpiryYear = creditCard2ExpiryYear
                            Case CreditCardSelection.CreditCard3
                                creditCard = creditCard3Type
                                creditCardNumber = creditCard3Number
                                creditCardVerification = creditCard3Chv
                                creditCardExpiryMonth = creditCard3ExpiryMonth
                                creditCardExpiryYear = creditCard3ExpiryYear
                            Case CreditCardSelection.CreditCardNone
                                ' Only the card numbers are tested. A card with just a type or an
                                ' expiry stored does not by itself bring up the dialog.
                                If (Not String.IsNullOrEmpty(creditCard1Number) Or Not String.IsNullOrEmpty(creditCard2Number) Or Not String.IsNullOrEmpty(creditCard3Number)) Then fillCreditCard = True
                        End Select
                    End If
                End With

                ' When no group needs a choice, this jumps straight to the number stripping and
                ' the fill loop. The dialog is created, shown and disposed only when at least one
                ' group has to ask.
                If Not fillTelephone AndAlso Not fillEmail AndAlso Not fillAddressExisting AndAlso Not fillCreditCard Then GoTo skipAll

                ' Some multi-fields have been detected. If the user hasn't specified the default, then ask which one they want just this one time.
                Dim fieldSelect As New frmAutoCompleteFieldSelect
                ' Only the groups flagged for asking get their choices loaded here. Each group's
                ' data is assigned before ShowDialog, so the dialog is filled before it opens.
                With fieldSelect

                    ' Show what data will be filled
                    If fillTelephone Then
                        ' The telephone choices combine calling code, number and extension. They
                        ' are built before the numbers are reduced to letters and digits further
                        ' down, so the user sees each number formatted as stored.
                        .TelephoneHome = GetTelephoneDisplayString(telephoneHomeCallingCode, telephoneHome, telephoneHomeExt)
                        .TelephoneWork = GetTelephoneDisplayString(telephoneWorkCallingCode, telephoneWork, telephoneWorkExt)
                        .TelephoneMobile = GetTelephoneDisplayString(telephoneMobileCallingCode, telephoneMobile, telephoneMobileExt)
                        .TelephoneFax = GetTelephoneDisplayString(telephoneFaxCallingCode, telephoneFax, telephoneFaxExt)
                        .TelephonePager = GetTelephoneDisplayString(telephonePagerCallingCode, telephonePager, telephonePagerExt)
                    End If
                    If fillEmail Then
                        ' All three addresses are handed over as they are, empty ones included.
                        .Email1 = email1
                        .Email2 = email2
                        .Email3 = email3
                    End If
                    If fillAddressExisting Then
                        ' An address is labelled by its first line alone. The city, postal code
                        ' and country are not shown in the choice.
                        .AddressMailing = addressMailing1
                        .AddressBilling = addressBilling1
                    End If
                    If fillCreditCard Then
                        ' A card choice is labelled from its type and number only. The
                        ' verification code and expiry are not passed to the dialog.
                        .CreditCard1 = GetCreditCardDisplayString(creditCard1Type, creditCard1Number, True)
                        .CreditCard2 = GetCreditCardDisplayString(creditCard2Type, creditCard2Number, True)
                        .CreditCard3 = GetCreditCardDisplayString(creditCard3Type, creditCard3Number, True)
                    End If

                    ' Ask for specifics
                    fieldSelect.ShowDialog()

                    ' Determine what was selected
                    Select Case fieldSelect.DialogResult
                        ' OK applies the user's choices. Cancel returns False before any control
                        ' is written. Any other result matches neither case and falls through to
                        ' the fill step, using only the default-based decisions made above.
                        Case Windows.Forms.DialogResult.OK
                            ' Set the determinate control function type on a per-type basis
                            With SmartAutoComplete.DeterminateControls

                                '   TELEPHONE
                                '
                                If fillTelephone Then
                                    ' Each telephone selection repeats the remapping done for a
                                    ' saved default, so the fill loop treats a one-time choice and
                                    ' a saved one alike.
                                    Select Case fieldSelect.SelectedTelephone
                                        ' Choosing none maps every general telephone function to
                                        ' None. The fill loop has no None case, so those controls
                                        ' are visited and counted but left untouched.
                                        Case TelephoneSelection.TelephoneNone
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralCallingCode, ControlFunction.None)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralSection1, ControlFunction.None)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralSection2, ControlFunction.None)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralSection3, ControlFunction.None)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralSection4, ControlFunction.None)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralExtension, ControlFunction.None)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralFull, ControlFunction.None)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralFullCallingCode, ControlFunction.None)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralFullExtension, ControlFunction.None)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralFullCallingCodeExtension, ControlFunction.None)
                                        Case TelephoneSelection.TelephoneHome
                                            ' Home default, set to Home
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralCallingCode, ControlFunction.TelephoneHomeCallingCode)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralSection1, ControlFunction.TelephoneHomeSection1)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralSection2, ControlFunction.TelephoneHomeSection2)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralSection3, ControlFunction.TelephoneHomeSection3)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralSection4, ControlFunction.TelephoneHomeSection4)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralExtension, ControlFunction.TelephoneHomeExtension)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralFull, ControlFunction.TelephoneHomeFull)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralFullCallingCode, ControlFunction.TelephoneHomeFullCallingCode)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralFullExtension, ControlFunction.TelephoneHomeFullExtension)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralFullCallingCodeExtension, ControlFunction.TelephoneHomeFullCallingCodeExtension)

                                            ' Set the default if requested
                                            If (fieldSelect.PersistSelectionTelephone) Then
                                                ' Persisting stores the choice on the identity and
                                                ' marks its file as modified. On later fills the
                                                ' saved-default branch above handles telephones and
                                                ' no longer asks about them.
                                                identity.TelephoneDefault = TelephoneSelection.TelephoneHome
                                                identity.File.Modified = True
                                            End If
                                        Case TelephoneSelection.TelephoneWork
                                            ' Work default, set to Work
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralCallingCode, ControlFunction.TelephoneWorkCallingCode)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralSection1, ControlFunction.TelephoneWorkSection1)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralSection2, ControlFunction.TelephoneWorkSection2)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralSection3, ControlFunction.TelephoneWorkSection3)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralSection4, ControlFunction.TelephoneWorkSection4)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralExtension, ControlFunction.TelephoneWorkExtension)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralFull, ControlFunction.TelephoneWorkFull)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralFullCallingCode, ControlFunction.TelephoneWorkFullCallingCode)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralFullExtension, ControlFunction.TelephoneWorkFullExtension)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralFullCallingCodeExtension, ControlFunction.TelephoneWorkFullCallingCodeExtension)

                                            ' Set the default if requested
                                            If (fieldSelect.PersistSelectionTelephone) Then
                                                identity.TelephoneDefault = TelephoneSelection.TelephoneWork
                                                identity.File.Modified = True
                                            End If
                                        Case TelephoneSelection.TelephoneMobile
                                            ' Mobile default, set to Mobile
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralCallingCode, ControlFunction.TelephoneMobileCallingCode)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralSection1, ControlFunction.TelephoneMobileSection1)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralSection2, ControlFunction.TelephoneMobileSection2)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralSection3, ControlFunction.TelephoneMobileSection3)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralSection4, ControlFunction.TelephoneMobileSection4)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralExtension, ControlFunction.TelephoneMobileExtension)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralFull, ControlFunction.TelephoneMobileFull)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralFullCallingCode, ControlFunction.TelephoneMobileFullCallingCode)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralFullExtension, ControlFunction.TelephoneMobileFullExtension)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralFullCallingCodeExtension, ControlFunction.TelephoneMobileFullCallingCodeExtension)

                                            ' Set the default if requested
                                            If (fieldSelect.PersistSelectionTelephone) Then
                                                identity.TelephoneDefault = TelephoneSelection.TelephoneMobile
                                                identity.File.Modified = True
                                            End If
                                        Case TelephoneSelection.TelephoneFax
                                            ' Fax default, set to Fax
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralCallingCode, ControlFunction.TelephoneFaxCallingCode)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralSection1, ControlFunction.TelephoneFaxSection1)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralSection2, ControlFunction.TelephoneFaxSection2)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralSection3, ControlFunction.TelephoneFaxSection3)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralSection4, ControlFunction.TelephoneFaxSection4)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralExtension, ControlFunction.TelephoneFaxExtension)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralFull, ControlFunction.TelephoneFaxFull)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralFullCallingCode, ControlFunction.TelephoneFaxFullCallingCode)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralFullExtension, ControlFunction.TelephoneFaxFullExtension)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralFullCallingCodeExtension, ControlFunction.TelephoneFaxFullCallingCodeExtension)

                                            ' Set the default if requested
                                            If (fieldSelect.PersistSelectionTelephone) Then
                                                identity.TelephoneDefault = TelephoneSelection.TelephoneFax
                                                identity.File.Modified = True
                                            End If
                                        Case TelephoneSelection.TelephonePager
                                            ' Pager default, set to Pager
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralCallingCode, ControlFunction.TelephonePagerCallingCode)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralSection1, ControlFunction.TelephonePagerSection1)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralSection2, ControlFunction.TelephonePagerSection2)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralSection3, ControlFunction.TelephonePagerSection3)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralSection4, ControlFunction.TelephonePagerSection4)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralExtension, ControlFunction.TelephonePagerExtension)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralFull, ControlFunction.TelephonePagerFull)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralFullCallingCode, ControlFunction.TelephonePagerFullCallingCode)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralFullExtension, ControlFunction.TelephonePagerFullExtension)
                                            .ModifyControlFunction(ControlFunction.TelephoneGeneralFullCallingCodeExtension, ControlFunction.TelephonePagerFullCallingCodeExtension)

                                            ' Set the default if requested
                                            If (fieldSelect.PersistSelectionTelephone) Then
                                                identity.TelephoneDefault = TelephoneSelection.TelephonePager
                                                identity.File.Modified = True
                                            End If
                                    End Select
                                End If

                                '   EMAIL
                                '
                                If fillEmail Then
                                    ' The chosen address only has to be assigned to email, because
                                    ' the single Email function already routes every email control
                                    ' to that variable.
                                    Select Case fieldSelect.SelectedEmail
                                        ' Mapping the Email function to None means those controls
                                        ' match no fill case. Since email also stays Nothing here,
                                        ' no email control gets text.
                                        Case EmailSelection.EmailNone
                                            .ModifyControlFunction(ControlFunction.Email, ControlFunction.None)
                                        Case EmailSelection.Email1
                                            ' Email1
                                            email = email1

                                            ' Set the default if requested
                                            If (fieldSelect.PersistSelectionEmail) Then
                                                ' Saving the email choice lets later fills take the
                                                ' EmailDefault branch and use this address without
                                                ' the dialog.
                                                identity.EmailDefault = EmailSelection.Email1
                                                identity.File.Modified = True
                                            End If
                                        Case EmailSelection.Email2
                                            ' Email2
                                            email = email2

                                            ' Set the default if requested
                                            If (fieldSelect.PersistSelectionEmail) Then
                                                identity.EmailDefault = EmailSelection.Email2
                                                identity.File.Modified = True
                                            End If
                                        Case EmailSelection.Email3
                                            ' Email3
                                            email = email3

                                            ' Set the default if requested
                                            If (fieldSelect.PersistSelectionEmail) Then
                                                identity.EmailDefault = EmailSelection.Email3
                                                identity.File.Modified = True
                                            End If
                                    End Select
                                End If

                                '   ADDRESS
                                '
                                If fillAddressExisting Then
                                    Select Case fieldSelect.SelectedAddress
                                        ' None takes all seven general address functions out of
                                        ' the fill, leaving those controls as the page had them.
                                        Case AddressSelection.AddressNone
                                            .ModifyControlFunction(ControlFunction.AddressGeneral1, ControlFunction.None)
                                            .ModifyControlFunction(ControlFunction.AddressGeneral2, ControlFunction.None)
                                            .ModifyControlFunction(ControlFunction.AddressGeneralFull, ControlFunction.None)
                                            .ModifyControlFunction(ControlFunction.AddressGeneralCity, ControlFunction.None)
                                            .ModifyControlFunction(ControlFunction.AddressGeneralRegion, ControlFunction.None)
                                            .ModifyControlFunction(ControlFunction.AddressGeneralPostal, ControlFunction.None)
                                            .ModifyControlFunction(ControlFunction.AddressGeneralCountry, ControlFunction.None)
                                        Case AddressSelection.AddressMailing
                                            ' Mailing default, set to Mailing
                                            .ModifyControlFunction(ControlFunction.AddressGeneral1, ControlFunction.AddressMailing1)
                                            .ModifyControlFunction(ControlFunction.AddressGeneral2, ControlFunction.AddressMailing2)
                                            .ModifyControlFunction(ControlFunction.AddressGeneralFull, ControlFunction.AddressMailingFull)
                                            .ModifyControlFunction(ControlFunction.AddressGeneralCity, ControlFunction.AddressMailingCity)
                                            .ModifyControlFunction(ControlFunction.AddressGeneralRegion, ControlFunction.AddressMailingRegion)
                                            .ModifyControlFunction(ControlFunction.AddressGeneralPostal, ControlFunction.AddressMailingPostal)
                                            .ModifyControlFunction(ControlFunction.AddressGeneralCountry, ControlFunction.AddressMailingCountry)

                                            ' Set the default if requested
                                            If (fieldSelect.PersistSelectionAddress) Then
                                                ' This follows the same persisting pattern as
                                                ' telephones. A saved address default makes later
                                                ' fills remap to Mailing directly instead of asking.
                                                identity.AddressDefault = AddressSelection.AddressMailing
                                                identity.File.Modified = True
                                            End If
                                        Case AddressSelection.AddressBilling
                                            ' Billing default, set to Billing
                                            .ModifyControlFunction(ControlFunction.AddressGeneral1, ControlFunction.AddressBilling1)
                                            .ModifyControlFunction(ControlFunction.AddressGeneral2, ControlFunction.AddressBilling2)
                                            .ModifyControlFunction(ControlFunction.AddressGeneralFull, ControlFunction.AddressBillingFull)
                                            .ModifyControlFunction(ControlFunction.AddressGeneralCity, ControlFunction.AddressBillingCity)
                                            .ModifyControlFunction(ControlFunction.AddressGeneralRegion, ControlFunction.AddressBillingRegion)
                                            .ModifyControlFunction(ControlFunction.AddressGeneralPostal, ControlFunction.AddressBillingPostal)
                                            .ModifyControlFunction(ControlFunction.AddressGeneralCountry, ControlFunction.AddressBillingCountry)

                                            ' Set the default if requested
                                            If (fieldSelect.PersistSelectionAddress) Then
                                                identity.AddressDefault = AddressSelection.AddressBilling
                                                identity.File.Modified = True
                                            End If
                                    End Select
                                End If

                                '   CREDIT CARD
                                '
                                If fillCreditCard Then
                                    Select Case fieldSelect.SelectedCreditCard
                                        ' None moves all five card functions to None. The card
                                        ' variables also stay Nothing, so no card data reaches the
                                        ' page by either route.
                                        Case CreditCardSelection.CreditCardNone
                                            .ModifyControlFunction(ControlFunction.CreditCardType, ControlFunction.None)
                                            .ModifyControlFunction(ControlFunction.CreditCardNumber, ControlFunction.None)
                                            .ModifyControlFunction(ControlFunction.CreditCardVerification, ControlFunction.None)
                                            .ModifyControlFunction(ControlFunction.CreditCardExpiryMonth, ControlFunction.None)
                                            .ModifyControlFunction(ControlFunction.CreditCardExpiryYear, ControlFunction.None)
                                        ' All five values are assigned from the same card
                                        ' together, so the type, number, verification code and
                                        ' expiry written to the page always belong to one card.
                                        Case CreditCardSelection.CreditCard1
                                            ' Credit Card 1
                                            creditCard = creditCard1Type
                                            creditCardNumber = creditCard1Number
                                            creditCardVerification = creditCard1Chv
                                            creditCardExpiryMonth = creditCard1ExpiryMonth
                                            creditCardExpiryYear = creditCard1ExpiryYear

                                            ' Set the default if requested
                                            If (fieldSelect.PersistSelectionCreditCard) Then
                                                ' Saving this card as the default makes later fills
                                                ' select it in the CreditCardDefault branch without
                                                ' showing the dialog.
                                                identity.CreditCardDefault = CreditCardSelection.CreditCard1
                                                identity.File.Modified = True
                                            End If
                                        Case CreditCardSelection.CreditCard2
                                            ' Credit Card 2
                                            creditCard = creditCard2Type
                                            creditCardNumber = creditCard2Number
                                            creditCardVerification = creditCard2Chv
                                            creditCardExpiryMonth = creditCard2ExpiryMonth
                                            creditCardExpiryYear = creditCard2ExpiryYear

                                            ' Set the default if requested
                                            If (fieldSelect.PersistSelectionCreditCard) Then
                                                identity.CreditCardDefault = CreditCardSelection.CreditCard2
                                                identity.File.Modified = True
                                            End If
                                        Case CreditCardSelection.CreditCard3
                                            ' Credit Card 3
                                            creditCard = creditCard3Type
                                            creditCardNumber = creditCard3Number
                                            creditCardVerification = creditCard3Chv
                                            creditCardExpiryMonth = creditCard3ExpiryMonth
                                            creditCardExpiryYear = creditCard3ExpiryYear

                                            ' Set the default if requested
                                            If (fieldSelect.PersistSelectionCreditCard) Then
                                                identity.CreditCardDefault = CreditCardSelection.CreditCard3
                                                identity.File.Modified = True
                                            End If
                                    End Select
                                End If

                            End With

                        Case Windows.Forms.DialogResult.Cancel
                            ' The dialog is disposed on both exits: here before returning, and
                            ' after the Select for every other result.
                            fieldSelect.Dispose()
                            ' Returning False leaves controlsFilled unchanged and writes no
                            ' control. Any remapping already applied for other groups that had
                            ' saved defaults stays in the shared collection, because it was made
                            ' before the dialog was shown.
                            Return False
                    End Select
                End With
                ' This is reached after OK or after any dialog result other than Cancel.
                fieldSelect.Dispose()

' Both paths meet here. Whether or not the dialog was shown, the possibly remapped functions in
' DeterminateControls and the assigned email and card variables now decide what each control
' receives.
skipAll:

                ' Every character that is not a letter or digit is removed from the stored number.
                ' For example, "(555) 123-4567" becomes "5551234567" and "555-CALL" becomes
                ' "555CALL". This runs after the dialog, which showed the formatted numbers. An
                ' empty or missing number is skipped and keeps its value.
                If Not String.IsNullOrEmpty(telephoneHome) Then
                    ' Sanitize the incoming telephone number
                    Dim phoneNumberSanitizer As New System.Text.StringBuilder
                    For Each c As Char In telephoneHome.ToCharArray
                        If Char.IsLetterOrDigit(c) Then phoneNumberSanitizer.Append(c)
                    Next
                    telephoneHome = phoneNumberSanitizer.ToString
                End If
                ' The work number is stripped the same way, so the Full and section controls below
                ' receive only its letters and digits.
                If Not String.IsNullOrEmpty(telephoneWork) Then
                    ' Sanitize the incoming telephone number
                    Dim phoneNumberSanitizer As New System.Text.StringBuilder
                    For Each c As Char In telephoneWork.ToCharArray
                        If Char.IsLetterOrDigit(c) Then phoneNumberSanitizer.Append(c)
                    Next
                    telephoneWork = phoneNumberSanitizer.ToString
                End If
                ' The mobile number is stripped the same way.
                If Not String.IsNullOrEmpty(telephoneMobile) Then
                    ' Sanitize the incoming telephone number
                    Dim phoneNumberSanitizer As New System.Text.StringBuilder
                    For Each c As Char In telephoneMobile.ToCharArray
                        If Char.IsLetterOrDigit(c) Then phoneNumberSanitizer.Append(c)
                    Next
                    telephoneMobile = phoneNumberSanitizer.ToString
                End If
                ' The fax number is stripped the same way.
                If Not String.IsNullOrEmpty(telephoneFax) Then
                    ' Sanitize the incoming telephone number
                    Dim phoneNumberSanitizer As New System.Text.StringBuilder
                    For Each c As Char In telephoneFax.ToCharArray
                        If Char.IsLetterOrDigit(c) Then phoneNumberSanitizer.Append(c)
                    Next
                    telephoneFax = phoneNumberSanitizer.ToString
                End If
                ' The pager number is stripped the same way. From here on, all five numbers hold
                ' only letters and digits.
                If Not String.IsNullOrEmpty(telephonePager) Then
                    ' Sanitize the incoming telephone number
                    Dim phoneNumberSanitizer As New System.Text.StringBuilder
                    For Each c As Char In telephonePager.ToCharArray
                        If Char.IsLetterOrDigit(c) Then phoneNumberSanitizer.Append(c)
                    Next
                    telephonePager = phoneNumberSanitizer.ToString
                End If

                ' Step through each control and fill the piece of the location data that we want
                For Each determinateControl As IHTMLElement In SmartAutoComplete.DeterminateControls
                    ' Each control is dispatched on its current function, which may have been
                    ' rewritten above. Functions with no case here write nothing, including the
                    ' general telephone and general address functions and None. The loop visits
                    ' controls in the collection's own order.
                    Select Case determinateControl.ControlFunction
                        ' The four custom fields are written exactly as stored, one field per
                        ' matching control.
                        Case ControlFunction.Custom1
                            ' Custom1
                            SetControlText(determinateControl, custom1)
                        Case ControlFunction.Custom2
                            ' Custom2
                            SetControlText(determinateControl, custom2)
                        Case ControlFunction.Custom3
                            ' Custom3
                            SetControlText(determinateControl, custom3)
                        Case ControlFunction.Custom4
                            ' Custom4
                            SetControlText(determinateControl, custom4)

                        ' One display name is built from the five name parts, shaped by the
                        ' identity's DisplayNameForm. It is meant for a page that offers a single
                        ' box for the whole name.
                        Case ControlFunction.NameFull
                            ' Name Title + Name First + Name Middle + Name Last + Name Suffix
                            SetControlText(determinateControl, Globalization.DisplayName.GetDisplayName(identity.DisplayNameForm, nameTitle, nameFirst, nameMiddle, nameLast, nameSuffix, False))
                        ' Individual name parts, company and tax id are written as stored. An
                        ' empty part is still passed to SetControlText rather than skipped.
                        Case ControlFunction.NameTitle
                            ' Name Title
                            SetControlText(determinateControl, nameTitle)
                        Case ControlFunction.NameFirst
                            ' Name First
                            SetControlText(determinateControl, nameFirst)
                        Case ControlFunction.NameMiddle
                            ' Name Middle
                            SetControlText(determinateControl, nameMiddle)
                        Case ControlFunction.NameLast
                            ' Name Last
                            SetControlText(determinateControl, nameLast)
                        Case ControlFunction.NameSuffix
                            ' Name Suffix
                            SetControlText(determinateControl, nameSuffix)
                        Case ControlFunction.CompanyName
                            ' Company Name
                            SetControlText(determinateControl, companyName)
                        Case ControlFunction.TaxId
                            ' Tax Id
                            SetControlText(determinateControl, taxId)

                        ' ToShortDateString follows the current culture, so the same stored date
                        ' can come out day first or month first depending on the machine's
                        ' settings.
                        Case ControlFunction.BirthdateFull
                            ' Birthdate (in short date format)
                            If hasBirthDate Then SetControlText(determinateControl, birthDate.ToShortDateString)
                        ' Two forms of the month are passed: its number and the current culture's
                        ' month name. For example, a March birth date gives "3" and, under an
                        ' English culture, "March".
                        Case ControlFunction.BirthdateMonth
                            ' Birthdate Month (in human month format)
                            If hasBirthDate Then SetControlText(determinateControl, birthDate.Month.ToString, System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.GetMonthName(birthDate.Month))
                        ' The day and year are written as plain numbers without padding. For
                        ' example, the 5th of a month gives "5", not "05".
                        Case ControlFunction.BirthdateDay
                            ' Birthdate Day (in human day of the month format)
                            If hasBirthDate Then SetControlText(determinateControl, birthDate.Day.ToString)
                        Case ControlFunction.BirthdateYear
                            ' Birthdate Year
                            If hasBirthDate Then SetControlText(determinateControl, birthDate.Year.ToString)

                        Case ControlFunction.Gender
                            ' Gender (string already in proper language)
                            SetControlText(determinateControl, gender)

                        ' The calling code is written as stored and is never stripped.
                        Case ControlFunction.TelephoneHomeCallingCode
                            ' Telephone Home - Calling Code
                            SetControlText(determinateControl, telephoneHomeCallingCode)
                        ' Section indexes are zero based: Section1 asks for index 0 and Section4
                        ' for index 3. The stripped number is passed along with the multi-part
                        ' group the control belongs to, which is looked up by the control's own
                        ' group id.
                        Case ControlFunction.TelephoneHomeSection1
                            ' Telephone Home - Section 1
                            SetControlText(determinateControl, GetTelephoneSection(telephoneHome, 0, SmartAutoComplete.DeterminateControls.GetMultiPartGroup(determinateControl.MultiPartGroupId)))
                        Case ControlFunction.TelephoneHomeSection2
                            ' Telephone Home - Section 2
                            SetControlText(determinateControl, GetTelephoneSection(telephoneHome, 1, SmartAutoComplete.DeterminateControls.GetMultiPartGroup(determinateControl.MultiPartGroupId)))
                        Case ControlFunction.TelephoneHomeSection3
                            ' Telephone Home - Section 3
                            SetControlText(determinateControl, GetTelephoneSection(telephoneHome, 2, SmartAutoComplete.DeterminateControls.GetMultiPartGroup(determinateControl.MultiPartGroupId)))
                        Case ControlFunction.TelephoneHomeSection4
                            ' Telephone Home - Section 4
                            SetControlText(determinateControl, GetTelephoneSection(telephoneHome, 3, SmartAutoComplete.DeterminateControls.GetMultiPartGroup(determinateControl.MultiPartGroupId)))
                        ' The extension is written as stored and is never stripped.
                        Case ControlFunction.TelephoneHomeExtension
                            ' Telephone Home - Extension
                            SetControlText(determinateControl, telephoneHomeExt)
                        ' Full is the stripped number alone. For example, a stored "(555)
                        ' 123-4567" is written as "5551234567".
                        Case ControlFunction.TelephoneHomeFull
                            ' Telephone Home - Full
                            SetControlText(determinateControl, telephoneHome)
                        ' The three combined forms pass Nothing for the part they leave out. One
                        ' GetTelephoneDisplayString call then covers the number with a calling
                        ' code, with an extension, or with both.
                        Case ControlFunction.TelephoneHomeFullCallingCode
                            ' Telephone Home - Full + Calling Code
                            SetControlText(determinateControl, GetTelephoneDisplayString(telephoneHomeCallingCode, telephoneHome, Nothing))
                        Case ControlFunction.TelephoneHomeFullExtension
                            ' Telephone Home - Full + Extension
                            SetControlText(determinateControl, GetTelephoneDisplayString(Nothing, telephoneHome, telephoneHomeExt))
                        Case ControlFunction.TelephoneHomeFullCallingCodeExtension
                            ' Telephone Home - Full + Calling Code + Extension
                            SetControlText(determinateControl, GetTelephoneDisplayString(telephoneHomeCallingCode, telephoneHome, telephoneHomeExt))

                        ' Work follows the same pattern as home, each case using the work number,
                        ' calling code and extension.
                        Case ControlFunction.TelephoneWorkCallingCode
                            ' Telephone Work - Calling Code
                            SetControlText(determinateControl, telephoneWorkCallingCode)
                        Case ControlFunction.TelephoneWorkSection1
                            ' Telephone Work - Section 1
                            SetControlText(determinateControl, GetTelephoneSection(telephoneWork, 0, SmartAutoComplete.DeterminateControls.GetMultiPartGroup(determinateControl.MultiPartGroupId)))
                        Case ControlFunction.TelephoneWorkSection2
                            ' Telephone Work - Section 2
                            SetControlText(determinateControl, GetTelephoneSection(telephoneWork, 1, SmartAutoComplete.DeterminateControls.GetMultiPartGroup(determinateControl.MultiPartGroupId)))
                        Case ControlFunction.TelephoneWorkSection3
                            ' Telephone Work - Section 3
                            SetControlText(determinateControl, GetTelephoneSection(telephoneWork, 2, SmartAutoComplete.DeterminateControls.GetMultiPartGroup(determinateControl.MultiPartGroupId)))
                        Case ControlFunction.TelephoneWorkSection4
                            ' Telephone Work - Section 4
                            SetControlText(determinateControl, GetTelephoneSection(telephoneWork, 3, SmartAutoComplete.DeterminateControls.GetMultiPartGroup(determinateControl.MultiPartGroupId)))
                        Case ControlFunction.TelephoneWorkExtension
                            ' Telephone Work - Extension
                            SetControlText(determinateControl, telephoneWorkExt)
                        Case ControlFunction.TelephoneWorkFull
                            ' Telephone Work - Full
                            SetControlText(determinateControl, telephoneWork)
                        Case ControlFunction.TelephoneWorkFullCallingCode
                            ' Telephone Work - Full + Calling Code
                            SetControlText(determinateControl, GetTelephoneDisplayString(telephoneWorkCallingCode, telephoneWork, Nothing))
                        Case ControlFunction.TelephoneWorkFullExtension
                            ' Telephone Work - Full + Extension
                            SetControlText(determinateControl, GetTelephoneDisplayString(Nothing, telephoneWork, telephoneWorkExt))
                        Case ControlFunction.TelephoneWorkFullCallingCodeExtension
                            ' Telephone Work - Full + Calling Code + Extension
                            SetControlText(determinateControl, GetTelephoneDisplayString(telephoneWorkCallingCode, telephoneWork, telephoneWorkExt))

                        ' Mobile follows the same pattern as home, using the mobile values.
                        Case ControlFunction.TelephoneMobileCallingCode
                            ' Telephone Mobile - Calling Code
                            SetControlText(determinateControl, telephoneMobileCallingCode)
                        Case ControlFunction.TelephoneMobileSection1
                            ' Telephone Mobile - Section 1
                            SetControlText(determinateControl, GetTelephoneSection(telephoneMobile, 0, SmartAutoComplete.DeterminateControls.GetMultiPartGroup(determinateControl.MultiPartGroupId)))
                        Case ControlFunction.TelephoneMobileSection2
                            ' Telephone Mobile - Section 2
                            SetControlText(determinateControl, GetTelephoneSection(telephoneMobile, 1, SmartAutoComplete.DeterminateControls.GetMultiPartGroup(determinateControl.MultiPartGroupId)))
                        Case ControlFunction.TelephoneMobileSection3
                            ' Telephone Mobile - Section 3
                            SetControlText(determinateControl, GetTelephoneSection(telephoneMobile, 2, SmartAutoComplete.DeterminateControls.GetMultiPartGroup(determinateControl.MultiPartGroupId)))
                        Case ControlFunction.TelephoneMobileSection4
                            ' Telephone Mobile - Section 4
                            SetControlText(determinateControl, GetTelephoneSection(telephoneMobile, 3, SmartAutoComplete.DeterminateControls.GetMultiPartGroup(determinateControl.MultiPartGroupId)))
                        Case ControlFunction.TelephoneMobileExtension
                            ' Telephone Mobile - Extension
                            SetControlText(determinateControl, telephoneMobileExt)
                        Case ControlFunction.TelephoneMobileFull
                            ' Telephone Mobile - Full
                            SetControlText(determinateControl, telephoneMobile)
                        Case ControlFunction.TelephoneMobileFullCallingCode
                            ' Telephone Mobile - Full + Calling Code
                            SetControlText(determinateControl, GetTelephoneDisplayString(telephoneMobileCallingCode, telephoneMobile, Nothing))
                        Case ControlFunction.TelephoneMobileFullExtension
                            ' Telephone Mobile - Full + Extension
                            SetControlText(determinateControl, GetTelephoneDisplayString(Nothing, telephoneMobile, telephoneMobileExt))
                        Case ControlFunction.TelephoneMobileFullCallingCodeExtension
                            ' Telephone Mobile - Full + Calling Code + Extension
                            SetControlText(determinateControl, GetTelephoneDisplayString(telephoneMobileCallingCode, telephoneMobile, telephoneMobileExt))

                        ' Fax follows the same pattern as home, using the fax values.
                        Case ControlFunction.TelephoneFaxCallingCode
                            ' Telephone Fax - Calling Code
                            SetControlText(determinateControl, telephoneFaxCallingCode)
                        Case ControlFunction.TelephoneFaxSection1
                            ' Telephone Fax - Section 1
                            SetControlText(determinateControl, GetTelephoneSection(telephoneFax, 0, SmartAutoComplete.DeterminateControls.GetMultiPartGroup(determinateControl.MultiPartGroupId)))
                        Case ControlFunction.TelephoneFaxSection2
                            ' Telephone Fax - Section 2
                            SetControlText(determinateControl, GetTelephoneSection(telephoneFax, 1, SmartAutoComplete.DeterminateControls.GetMultiPartGroup(determinateControl.MultiPartGroupId)))
                        Case ControlFunction.TelephoneFaxSection3
                            ' Telephone Fax - Section 3
                            SetControlText(determinateControl, GetTelephoneSection(telephoneFax, 2, SmartAutoComplete.DeterminateControls.GetMultiPartGroup(determinateControl.MultiPartGroupId)))
                        Case ControlFunction.TelephoneFaxSection4
                            ' Telephone Fax - Section 4
                            SetControlText(determinateControl, GetTelephoneSection(telephoneFax, 3, SmartAutoComplete.DeterminateControls.GetMultiPartGroup(determinateControl.MultiPartGroupId)))
                        Case ControlFunction.TelephoneFaxExtension
                            ' Telephone Fax - Extension
                            SetControlText(determinateControl, telephoneFaxExt)
                        Case ControlFunction.TelephoneFaxFull
                            ' Telephone Fax - Full
                            SetControlText(determinateControl, telephoneFax)
                        Case ControlFunction.TelephoneFaxFullCallingCode
                            ' Telephone Fax - Full + Calling Code
                            SetControlText(determinateControl, GetTelephoneDisplayString(telephoneFaxCallingCode, telephoneFax, Nothing))
                        Case ControlFunction.TelephoneFaxFullExtension
                            ' Telephone Fax - Full + Extension
                            SetControlText(determinateControl, GetTelephoneDisplayString(Nothing, telephoneFax, telephoneFaxExt))
                        Case ControlFunction.TelephoneFaxFullCallingCodeExtension
                            ' Telephone Fax - Full + Calling Code + Extension
                            SetControlText(determinateControl, GetTelephoneDisplayString(telephoneFaxCallingCode, telephoneFax, telephoneFaxExt))

                        ' Pager follows the same pattern as home, using the pager values.
                        Case ControlFunction.TelephonePagerCallingCode
                            ' Telephone Pager - Calling Code
                            SetControlText(determinateControl, telephonePagerCallingCode)
                        Case ControlFunction.TelephonePagerSection1
                            ' Telephone Pager - Section 1
                            SetControlText(determinateControl, GetTelephoneSection(telephonePager, 0, SmartAutoComplete.DeterminateControls.GetMultiPartGroup(determinateControl.MultiPartGroupId)))
                        Case ControlFunction.TelephonePagerSection2
                            ' Telephone Pager - Section 2
                            SetControlText(determinateControl, GetTelephoneSection(telephonePager, 1, SmartAutoComplete.DeterminateControls.GetMultiPartGroup(determinateControl.MultiPartGroupId)))
                        Case ControlFunction.TelephonePagerSection3
                            ' Telephone Pager - Section 3
                            SetControlText(determinateControl, GetTelephoneSection(telephonePager, 2, SmartAutoComplete.DeterminateControls.GetMultiPartGroup(determinateControl.MultiPartGroupId)))
                        Case ControlFunction.TelephonePagerSection4
                            ' Telephone Pager - Section 4
                            SetControlText(determinateControl, GetTelephoneSection(telephonePager, 3, SmartAutoComplete.DeterminateControls.GetMultiPartGroup(determinateControl.MultiPartGroupId)))
                        Case ControlFunction.TelephonePagerExtension
                            ' Telephone Pager - Extension
                            SetControlText(determinateControl, telephonePagerExt)
                        Case ControlFunction.TelephonePagerFull
                            ' Telephone Pager - Full
                            SetControlText(determinateControl, telephonePager)
                        Case ControlFunction.TelephonePagerFullCallingCode
                            ' Telephone Pager - Full + Calling Code
                            SetControlText(determinateControl, GetTelephoneDisplayString(telephonePagerCallingCode, telephonePager, Nothing))
                        Case ControlFunction.TelephonePagerFullExtension
                            ' Telephone Pager - Full + Extension
                            SetControlText(determinateControl, GetTelephoneDisplayString(Nothing, telephonePager, telephonePagerExt))
                        Case ControlFunction.TelephonePagerFullCallingCodeExtension
                            ' Telephone Pager - Full + Calling Code + Extension
                            SetControlText(determinateControl, GetTelephoneDisplayString(telephonePagerCallingCode, telephonePager, telephonePagerExt))

                        ' The control is skipped while email is Nothing or empty. That happens
                        ' when no default exists and all three addresses are empty, when the
                        ' dialog answer was None, or when the dialog closed with a result other
                        ' than OK. Otherwise the chosen address goes into every Email control.
                        Case ControlFunction.Email
                            ' Email
                            If Not String.IsNullOrEmpty(email) Then
                                SetControlText(determinateControl, email)
                            End If

                        ' A textarea gets the two address lines joined by a line break, and any
                        ' other tag gets them joined by a space. For example, "12 Main St" and
                        ' "Apt 4" become "12 Main St Apt 4". String.Concat treats Nothing as
                        ' empty, so a missing second line leaves the separator at the end.
                        Case ControlFunction.AddressMailingFull
                            ' Address Mailing Full
                            Select Case determinateControl.TagName.ToLowerInvariant
                                ' The tag name is lowercased first, so "TEXTAREA" or "TextArea"
                                ' also matches here.
                                Case "textarea"
                                    SetControlText(determinateControl, String.Concat(addressMailing1, vbCrLf, addressMailing2))
                                Case Else
                                    SetControlText(determinateControl, String.Concat(addressMailing1, " ", addressMailing2))
                            End Select
                        ' The address lines, city and postal code are written exactly as stored.
                        Case ControlFunction.AddressMailing1
                            ' Address Mailing 1
                            SetControlText(determinateControl, addressMailing1)
                        Case ControlFunction.AddressMailing2
                            ' Address Mailing 2
                            SetControlText(determinateControl, addressMailing2)
                        Case ControlFunction.AddressMailingCity
                            ' Address Mailing City
                            SetControlText(determinateControl, addressMailingCity)
                        ' The stored state is turned into the region's names when possible. The
                        ' country is looked up from the stored country value in the mailing
                        ' language, then the region is looked up within that country. If either
                        ' lookup returns Nothing, the stored state text is written unchanged.
                        Case ControlFunction.AddressMailingRegion
                            ' Address Mailing Region
                            Dim mailingCountryObject As Globalization.Country = Globalization.Countries.Item(addressMailingCountry, identity.AddressMailingLanguage)
                            If mailingCountryObject Is Nothing Then
                                SetControlText(determinateControl, addressMailingState)
                            Else
                                Dim mailingRegionObject As Globalization.Region = mailingCountryObject.Regions.Item(addressMailingState, identity.AddressMailingLanguage)
                                If mailingRegionObject Is Nothing Then
                                    SetControlText(determinateControl, addressMailingState)
                                Else
                                    ' When both lookups succeed, the region names that GetAllNames
                                    ' gives for the mailing language are written instead of the
                                    ' raw stored state.
                                    SetControlText(determinateControl, mailingRegionObject.GetAllNames(identity.AddressMailingLanguage))
                                End If
                            End If
                        Case ControlFunction.AddressMailingPostal
                            ' Address Mailing Postal
                            SetControlText(determinateControl, addressMailingPostal)
                        ' The country uses the same lookup and fallback as the region: its names
                        ' for the mailing language when known, otherwise the stored country text.
                        Case ControlFunction.AddressMailingCountry
                            ' Address Mailing Country
                            Dim mailingCountryObject As Globalization.Country = Globalization.Countries.Item(addressMailingCountry, identity.AddressMailingLanguage)
                            If mailingCountryObject Is Nothing Then
                                SetControlText(determinateControl, addressMailingCountry)
                            Else
                                SetControlText(determinateControl, mailingCountryObject.GetAllNames(identity.AddressMailingLanguage))
                            End If

                        ' The billing full address follows the same joining rules as the mailing
                        ' one.
                        Case ControlFunction.AddressBillingFull
                            ' Address Billing Full
                            Select Case determinateControl.TagName.ToLowerInvariant
                                Case "textarea"
                                    SetControlText(determinateControl, String.Concat(addressBilling1, vbCrLf, addressBilling2))
                                Case Else
                                    SetControlText(determinateControl, String.Concat(addressBilling1, " ", addressBilling2))
                            End Select
                        Case ControlFunction.AddressBilling1
                            ' Address Billing 1
                            SetControlText(determinateControl, addressBilling1)
                        Case ControlFunction.AddressBilling2
                            ' Address Billing 2
                            SetControlText(determinateControl, addressBilling2)
                        Case ControlFunction.AddressBillingCity
                            ' Address Billing City
                            SetControlText(determinateControl, addressBillingCity)
                        ' The billing region is resolved against the billing country and the
                        ' billing language, independently of the mailing address. It falls back to
                        ' the stored state when either lookup returns Nothing.
                        Case ControlFunction.AddressBillingRegion
                            ' Address Billing Region
                            Dim billingCountryObject As Globalization.Country = Globalization.Countries.Item(addressBillingCountry, identity.AddressBillingLanguage)
                            If billingCountryObject Is Nothing Then
                                SetControlText(determinateControl, addressBillingState)
                            Else
                                Dim billingRegionObject As Globalization.Region = billingCountryObject.Regions.Item(addressBillingState, identity.AddressBillingLanguage)
                                If billingRegionObject Is Nothing Then
                                    SetControlText(determinateControl, addressBillingState)
                                Else
                                    SetControlText(determinateControl, billingRegionObject.GetAllNames(identity.AddressBillingLanguage))
                                End If
                            End If
                        Case ControlFunction.AddressBillingPostal
                            ' Address Billing Postal
                            SetControlText(determinateControl, addressBillingPostal)
                        ' The billing country names are used when the country is known, and the
                        ' stored text otherwise.
                        Case ControlFunction.AddressBillingCountry
                            ' Address Billing Country
                            Dim billingCountryObject As Globalization.Country = Globalization.Countries.Item(addressBillingCountry, identity.AddressBillingLanguage)
                            If billingCountryObject Is Nothing Then
                                SetControlText(determinateControl, addressBillingCountry)
                            Else
                                SetControlText(determinateControl, billingCountryObject.GetAllNames(identity.AddressBillingLanguage))
                            End If

                        ' Empty card values are skipped, so a control is not sent an empty value.
                        ' All five are empty when no card was chosen, by default or by dialog.
                        Case ControlFunction.CreditCardType
                            ' Credit Card - Type
                            If Not String.IsNullOrEmpty(creditCard) Then
                                SetControlText(determinateControl, creditCard)
                            End If
                        ' The card number is stripped here at fill time, keeping letters and
                        ' digits only. For example, "1234 5678-9012 3456" becomes
                        ' "1234567890123456". The dialog labels were built from the unstripped
                        ' number.
                        Case ControlFunction.CreditCardNumber
                            ' Credit Card - Number
                            If Not String.IsNullOrEmpty(creditCardNumber) Then
                                ' Sanitize the incoming credit card number
                                Dim cardNumberSanitizer As New System.Text.StringBuilder
                                For Each c As Char In creditCardNumber.ToArray
                                    If Char.IsLetterOrDigit(c) Then cardNumberSanitizer.Append(c)
                                Next
                                SetControlText(determinateControl, cardNumberSanitizer.ToString)
                            End If
                        ' The verification code is written as stored.
                        Case ControlFunction.CreditCardVerification
                            ' Credit Card - Verification
                            If Not String.IsNullOrEmpty(creditCardVerification) Then
                                SetControlText(determinateControl, creditCardVerification)
                            End If
                        Case ControlFunction.CreditCardExpiryMonth
                            ' Credit Card - Expiry Month (always in 2-digit number format)
                            If Not String.IsNullOrEmpty(creditCardExpiryMonth) Then
                                ' Integer.Parse throws on non-numeric text, and GetMonthName
                                ' throws for a month outside 1 to 13; the empty Catch then leaves
                                ' the control unwritten. For "07", both "07" and the current
                                ' culture's name for month 7 are passed.
                                Try
                                    SetControlText(determinateControl, creditCardExpiryMonth, System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.GetMonthName(Integer.Parse(creditCardExpiryMonth)))
                                Catch
                                End Try
                            End If
                        ' The expiry year is written exactly as stored, without reformatting.
                        Case ControlFunction.CreditCardExpiryYear
                            ' Credit Card - Expiry Year
                            If Not String.IsNullOrEmpty(creditCardExpiryYear) Then
                                SetControlText(determinateControl, creditCardExpiryYear)
                            End If
                    End Select
                    ' Every visited control is counted, even one whose case wrote nothing or that
                    ' matched no case. The caller therefore gets the number of controls processed,
                    ' not the number changed.
                    controlsFilled += 1
                Next
                ' True means filling ran to the end. It is returned even when no control received
                ' text.
                Return True
            End SyncLock
        End Function

#End Region

    End Class

End Namespace
