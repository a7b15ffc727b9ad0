' Classifies an HTML form control into a ControlFunction by scoring text taken from it against
' groups of tokens, then fills classified controls from a stored password record.
' GetControlFunction picks a scoring scheme by mode and adds up CalculateProbabilityIndex scores
' for each candidate function. It draws on the label text, the text before the control, the id,
' the name and the value, or only on the element's own inner text in the label modes. It then maps
' the MaxParameter result back to a function by its position in the array. In password mode it
' also stores the winning custom field in element.CustomFieldIndex, which FillDeterminateControls
' later uses to pick a custom field value.
Imports Zalnezo.Marshal.Security

Namespace AutoComplete
Partial Public Class SmartAutoComplete

#Region "Fields"

#End Region

#Region "Tokens"

#End Region

    ''' <summary>
    ''' Returns the ControlFunction whose token group scores highest for the element under the given
    ''' mode. Each mode keeps its own Single accumulators that start at zero, so a group that
    ''' matches nothing stays at 0. A mode that none of the Case branches handles reaches the end
    ''' without a Return, and the function then yields the default value of ControlFunction.
    ''' </summary>
    Private Shared Function GetControlFunction(ByVal element As IHTMLElement, ByVal mode As DetermineControlFunctionMode) As ControlFunction
        ' value is shared by every branch; in the looping modes each pass overwrites it, so only
        ' the current source is scored.
        Dim value As String = Nothing
        Select Case mode

            Case DetermineControlFunctionMode.PasswordExplicit

                Dim match As Integer
                Dim usernameProbabilityIndex,
                emailProbabilityIndex,
                passwordProbabilityIndex As Single
                ' Holds one accumulator per custom field token group, sized from
                ' CustomFieldTokens.Count so that index j lines up with CustomFieldTokens(j). With
                ' a Count of 0 the upper bound is -1 and the array is empty, so only the three
                ' fixed groups compete.
                Dim customFieldProbabilityIndex(CustomFieldTokens.Count - 1) As Single
                Dim seriesAnalysis As New List(Of Single)

                ' Passes 1 to 5 read, in this order, the label's inner text, the text before the
                ' control, the id, the name and the value attribute. Scores are added to the same
                ' accumulators, so a token found in several sources counts several times. When the
                ' label text is not empty the loop stops after pass 1, whatever that pass scored,
                ' so the label alone decides. A missing or empty label lets all five sources add
                ' up.
                For i = 1 To 5

                    Select Case i
                        Case 1
                            ' A control with no label is scored against an empty string, so pass 1
                            ' still runs and the loop goes on to the other sources.
                            If element.Label Is Nothing Then
                                value = String.Empty
                            Else
                                value = element.Label.InnerText
                            End If
                        Case 2
                            value = element.TextBefore
                        Case 3
                            value = element.IdAttribute
                        Case 4
                            value = element.NameAttribute
                        Case 5
                            value = element.ValueAttribute
                    End Select

                    ' Every token group is scored against the same value in each pass, so each
                    ' running total is that group's score summed over the sources read so far.
                    usernameProbabilityIndex += CalculateProbabilityIndex(value, UsernameTokens)
                    emailProbabilityIndex += CalculateProbabilityIndex(value, EmailTokens)
                    passwordProbabilityIndex += CalculateProbabilityIndex(value, PasswordTokens)

                    For j = 0 To customFieldProbabilityIndex.Length - 1
                        customFieldProbabilityIndex(j) += CalculateProbabilityIndex(value, CustomFieldTokens(j))
                    Next

                    'I have determine that the lover index indicates the most important criteria of the group
                    'If Label.InnerText criteria is satisfied, there is no need to process lover group criterias
                    If i = 1 AndAlso Not String.IsNullOrEmpty(value) Then Exit For

                Next

                ' The order of this list is what the Select below relies on: positions 0, 1 and 2
                ' are username, email and password, and the custom fields follow from position 3
                ' in CustomFieldTokens order.
                seriesAnalysis.Add(usernameProbabilityIndex)
                seriesAnalysis.Add(emailProbabilityIndex)
                seriesAnalysis.Add(passwordProbabilityIndex)
                seriesAnalysis.AddRange(customFieldProbabilityIndex)

                ' The result of MaxParameter is read only as a position in seriesAnalysis; any
                ' position the Select does not cover returns Indeterminate.
                match = MaxParameter(seriesAnalysis.ToArray)

                Select Case match

                    Case 0 : Return ControlFunction.Username

                    Case 1 : Return ControlFunction.Email

                    Case 2 : Return ControlFunction.Password

                    ' Example: with two custom field groups the list has five entries, and this
                    ' case covers 3 To 4. A match of 4 stores CustomFieldIndex = 1, the second
                    ' custom field, which FillDeterminateControls then uses as an index into the
                    ' custom field values. This is the only branch that writes CustomFieldIndex.
                    Case 3 To 2 + customFieldProbabilityIndex.Length
                        element.CustomFieldIndex = match - 3
                        Return ControlFunction.CustomField

                    Case Else : Return ControlFunction.Indeterminate

                End Select

            ' Identity mode scores 34 categories with the same five-source loop and label
            ' short-cut as password mode, and maps positions 0 to 33 to functions.
            Case DetermineControlFunctionMode.IdentityExplicit

                Dim match As Integer
                Dim nameFullProbabilityIndex,
                nameTitleProbabilityIndex,
                nameFirstProbabilityIndex,
                nameMiddleProbabilityIndex,
                nameLastProbabilityIndex,
                nameSuffixProbabilityIndex,
                companyNameProbabilityIndex,
                taxIdProbabilityIndex,
                birthdateGeneralProbabilityIndex,
                genderProbabilityIndex,
                telephoneGeneralProbabilityIndex,
                telephoneHomeProbabilityIndex,
                telephoneWorkProbabilityIndex,
                telephoneMobileProbabilityIndex,
                telephoneFaxProbabilityIndex,
                telephonePagerProbabilityIndex,
                telephoneGeneralCallingCodeProbabilityIndex,
                telephoneGeneralExtensionProbabilityIndex,
                emailProbabilityIndex,
                addressGeneral1ProbabilityIndex,
                addressGeneral2ProbabilityIndex,
                addressGeneral3ProbabilityIndex,
                addressGeneralCityProbabilityIndex,
                addressGeneralRegionProbabilityIndex,
                addressGeneralPostalProbabilityIndex,
                addressGeneralCountryProbabilityIndex,
                creditCardTypeProbabilityIndex,
                creditCardNumberProbabilityIndex,
                creditCardVerificationProbabilityIndex,
                creditCardExpiryGeneralProbabilityIndex,
                custom1ProbabilityIndex,
                custom2ProbabilityIndex,
                custom3ProbabilityIndex,
                custom4ProbabilityIndex As Single

                For i = 1 To 5

                    Select Case i
                        Case 1
                            If element.Label Is Nothing Then
                                value = String.Empty
                            Else
                                value = element.Label.InnerText
                            End If
                        Case 2
                            value = element.TextBefore
                        Case 3
                            value = element.IdAttribute
                        Case 4
                            value = element.NameAttribute
                        Case 5
                            value = element.ValueAttribute
                    End Select

                    nameFullProbabilityIndex += CalculateProbabilityIndex(value, NameFullTokens)
                    nameTitleProbabilityIndex += CalculateProbabilityIndex(value, NameTitleTokens)
                    nameFirstProbabilityIndex += CalculateProbabilityIndex(value, NameFirstTokens)
                    nameMiddleProbabilityIndex += CalculateProbabilityIndex(value, NameMiddleTokens)
                    nameLastProbabilityIndex += CalculateProbabilityIndex(value, NameLastTokens)
                    nameSuffixProbabilityIndex += CalculateProbabilityIndex(value, NameSuffixTokens)

                    companyNameProbabilityIndex += CalculateProbabilityIndex(value, CompanyNameTokens)

                    taxIdProbabilityIndex += CalculateProbabilityIndex(value, TaxIdTokens)

                    birthdateGeneralProbabilityIndex += CalculateProbabilityIndex(value, BirthdateGeneralTokens)

                    genderProbabilityIndex += CalculateProbabilityIndex(value, GenderTokens)

                    telephoneGeneralProbabilityIndex += CalculateProbabilityIndex(value, TelephoneGeneralTokens)
                    telephoneHomeProbabilityIndex += CalculateProbabilityIndex(value, TelephoneHomeTokens)
                    telephoneWorkProbabilityIndex += CalculateProbabilityIndex(value, TelephoneWorkTokens)
                    telephoneMobileProbabilityIndex += CalculateProbabilityIndex(value, TelephoneMobileTokens)
                    telephoneFaxProbabilityIndex += CalculateProbabilityIndex(value, TelephoneFaxTokens)
                    telephonePagerProbabilityIndex += CalculateProbabilityIndex(value, TelephonePagerTokens)
                    ' Calling code and extension are the only groups in this loop called with a
                    ' third argument, 0.5F; the other 32 groups are scored with two arguments.
                    telephoneGeneralCallingCodeProbabilityIndex += CalculateProbabilityIndex(value, TelephoneCallingCodeTokens, 0.5F)
                    telephoneGeneralExtensionProbabilityIndex += CalculateProbabilityIndex(value, TelephoneExtensionTokens, 0.5F)

                    emailProbabilityIndex += CalculateProbabilityIndex(value, EmailTokens)

                    addressGeneral1ProbabilityIndex += CalculateProbabilityIndex(value, AddressGeneral1Tokens)
                    addressGeneral2ProbabilityIndex += CalculateProbabilityIndex(value, AddressGeneral2Tokens)
                    addressGeneral3ProbabilityIndex += CalculateProbabilityIndex(value, AddressGeneral3Tokens)
                    addressGeneralCityProbabilityIndex += CalculateProbabilityIndex(value, AddressGeneralCityTokens)
                    addressGeneralRegionProbabilityIndex += CalculateProbabilityIndex(value, AddressGeneralRegionTokens)
                    addressGeneralPostalProbabilityIndex += CalculateProbabilityIndex(value, AddressGeneralPostalTokens)
                    addressGeneralCountryProbabilityIndex += CalculateProbabilityIndex(value, AddressGeneralCountryTokens)

                    creditCardTypeProbabilityIndex += CalculateProbabilityIndex(value, CreditCardTypeTokens)
                    creditCardNumberProbabilityIndex += CalculateProbabilityIndex(value, CreditCardNumberTokens)
                    creditCardVerificationProbabilityIndex += CalculateProbabilityIndex(value, CreditCardVerificationTokens)
                    creditCardExpiryGeneralProbabilityIndex += CalculateProbabilityIndex(value, CreditCardExpiryGeneralTokens)

                    custom1ProbabilityIndex += CalculateProbabilityIndex(value, Custom1Tokens)
                    custom2ProbabilityIndex += CalculateProbabilityIndex(value, Custom2Tokens)
                    custom3ProbabilityIndex += CalculateProbabilityIndex(value, Custom3Tokens)
                    custom4ProbabilityIndex += CalculateProbabilityIndex(value, Custom4Tokens)

                    'I have determine that the lover index indicates the most important criteria of the group
                    'If Label.InnerText criteria is satisfied, there is no need to process lover group criterias
                    If i = 1 AndAlso Not String.IsNullOrEmpty(value) Then Exit For

                Next

                ' The array order must match the Case numbers below one for one. For example,
                ' position 18 is the email accumulator and returns Email, and positions 30 to 33
                ' are the four custom groups. A new category has to go at the same place in both
                ' lists.
                match = MaxParameter(New Single() _
                                         {nameFullProbabilityIndex,
                                          nameTitleProbabilityIndex,
                                          nameFirstProbabilityIndex,
                                          nameMiddleProbabilityIndex,
                                          nameLastProbabilityIndex,
                                          nameSuffixProbabilityIndex,
                                          companyNameProbabilityIndex,
                                          taxIdProbabilityIndex,
                                          birthdateGeneralProbabilityIndex,
                                          genderProbabilityIndex,
                                          telephoneGeneralProbabilityIndex,
                                          telephoneHomeProbabilityIndex,
                                          telephoneWorkProbabilityIndex,
                                          telephoneMobileProbabilityIndex,
                                          telephoneFaxProbabilityIndex,
                                          telephonePagerProbabilityIndex,
                                          telephoneGeneralCallingCodeProbabilityIndex,
                                          telephoneGeneralExtensionProbabilityIndex,
                                          emailProbabilityIndex,
                                          addressGeneral1ProbabilityIndex,
                                          addressGeneral2ProbabilityIndex,
                                          addressGeneral3ProbabilityIndex,
                                          addressGeneralCityProbabilityIndex,
                                          addressGeneralRegionProbabilityIndex,
                                          addressGeneralPostalProbabilityIndex,
                                          addressGeneralCountryProbabilityIndex,
                                          creditCardTypeProbabilityIndex,
                                          creditCardNumberProbabilityIndex,
                                          creditCardVerificationProbabilityIndex,
                                          creditCardExpiryGeneralProbabilityIndex,
                                          custom1ProbabilityIndex,
                                          custom2ProbabilityIndex,
                                          custom3ProbabilityIndex,
                                          custom4ProbabilityIndex})

                Select Case match

                    Case 0 : Return ControlFunction.NameFull

                    Case 1 : Return ControlFunction.NameTitle

                    Case 2 : Return ControlFunction.NameFirst

                    Case 3 : Return ControlFunction.NameMiddle

                    Case 4 : Return ControlFunction.NameLast

                    Case 5 : Return ControlFunction.NameSuffix

                    Case 6 : Return ControlFunction.CompanyName

                    Case 7 : Return ControlFunction.TaxId

                    Case 8 : Return ControlFunction.BirthdateGeneral

                    Case 9 : Return ControlFunction.Gender

                    Case 10 : Return ControlFunction.TelephoneGeneral

                    Case 11 : Return ControlFunction.TelephoneHomeGeneral

                    Case 12 : Return ControlFunction.TelephoneWorkGeneral

                    Case 13 : Return ControlFunction.TelephoneMobileGeneral

                    Case 14 : Return ControlFunction.TelephoneFaxGeneral

                    Case 15 : Return ControlFunction.TelephonePagerGeneral

                    Case 16 : Return ControlFunction.TelephoneGeneralCallingCode

                    Case 17 : Return ControlFunction.TelephoneGeneralExtension

                    Case 18 : Return ControlFunction.Email

                    Case 19 : Return ControlFunction.AddressGeneral1

                    Case 20 : Return ControlFunction.AddressGeneral2

                    Case 21 : Return ControlFunction.AddressGeneral3

                    Case 22 : Return ControlFunction.AddressGeneralCity

                    Case 23 : Return ControlFunction.AddressGeneralRegion

                    Case 24 : Return ControlFunction.AddressGeneralPostal

                    Case 25 : Return ControlFunction.AddressGeneralCountry

                    Case 26 : Return ControlFunction.CreditCardType

                    Case 27 : Return ControlFunction.CreditCardNumber

                    Case 28 : Return ControlFunction.CreditCardVerification

                    Case 29 : Return ControlFunction.CreditCardExpiryGeneral

                    Case 30 : Return ControlFunction.Custom1

                    Case 31 : Return ControlFunction.Custom2

                    Case 32 : Return ControlFunction.Custom3

                    Case 33 : Return ControlFunction.Custom4

                    Case Else : Return ControlFunction.Indeterminate

                End Select

            ' Telephone label mode scores only the element's own InnerText, in a single pass
            ' without the five-source loop, and gives every group the same 0.5 third argument.
            ' Calling code is not among its seven candidates.
            Case DetermineControlFunctionMode.IdentityImplicitTelephoneLabel

                Dim match As Integer
                Dim telephoneGeneralProbabilityIndex,
                telephoneHomeProbabilityIndex,
                telephoneWorkProbabilityIndex,
                telephoneMobileProbabilityIndex,
                telephoneFaxProbabilityIndex,
                telephonePagerProbabilityIndex,
                telephoneGeneralExtensionProbabilityIndex As Single

                value = element.InnerText

                Dim probabilityReducer As Single = 0.5

                telephoneGeneralProbabilityIndex += CalculateProbabilityIndex(value, TelephoneGeneralTokens, probabilityReducer)
                telephoneHomeProbabilityIndex += CalculateProbabilityIndex(value, TelephoneHomeTokens, probabilityReducer)
                telephoneWorkProbabilityIndex += CalculateProbabilityIndex(value, TelephoneWorkTokens, probabilityReducer)
                telephoneMobileProbabilityIndex += CalculateProbabilityIndex(value, TelephoneMobileTokens, probabilityReducer)
                telephoneFaxProbabilityIndex += CalculateProbabilityIndex(value, TelephoneFaxTokens, probabilityReducer)
                telephonePagerProbabilityIndex += CalculateProbabilityIndex(value, TelephonePagerTokens, probabilityReducer)
                telephoneGeneralExtensionProbabilityIndex += CalculateProbabilityIndex(value, TelephoneExtensionTokens, probabilityReducer)

                ' Positions 0 to 6 map, in the Select below, to general, home, work, mobile, fax,
                ' pager and extension.
                match = MaxParameter(New Single() _
                                         {telephoneGeneralProbabilityIndex,
                                          telephoneHomeProbabilityIndex,
                                          telephoneWorkProbabilityIndex,
                                          telephoneMobileProbabilityIndex,
                                          telephoneFaxProbabilityIndex,
                                          telephonePagerProbabilityIndex,
                                          telephoneGeneralExtensionProbabilityIndex})

                Select Case match
                    Case 0 : Return ControlFunction.TelephoneGeneral
                    Case 1 : Return ControlFunction.TelephoneHomeGeneral
                    Case 2 : Return ControlFunction.TelephoneWorkGeneral
                    Case 3 : Return ControlFunction.TelephoneMobileGeneral
                    Case 4 : Return ControlFunction.TelephoneFaxGeneral
                    Case 5 : Return ControlFunction.TelephonePagerGeneral
                    Case 6 : Return ControlFunction.TelephoneGeneralExtension
                    Case Else : Return ControlFunction.Indeterminate
                End Select

            ' Date mode scores month, day and year with the five-source loop. Its short-cut after
            ' the label pass is stricter than in the other modes, as set out on the exit condition
            ' below.
            Case DetermineControlFunctionMode.IdentityImplicitDate

                Dim match As Integer
                Dim dateGeneralProbabilityIndex,
                dayProbabilityIndex,
                monthProbabilityIndex,
                yearProbabilityIndex As Single

                For i = 1 To 5

                    Select Case i
                        Case 1
                            If element.Label Is Nothing Then
                                value = String.Empty
                            Else
                                value = element.Label.InnerText
                            End If
                        Case 2
                            value = element.TextBefore
                        Case 3
                            value = element.IdAttribute
                        Case 4
                            value = element.NameAttribute
                        Case 5
                            value = element.ValueAttribute
                    End Select

                    monthProbabilityIndex += CalculateProbabilityIndex(value, MonthTokens)
                    dayProbabilityIndex += CalculateProbabilityIndex(value, DayTokens)
                    yearProbabilityIndex += CalculateProbabilityIndex(value, YearTokens)

                    ' The loop stops after pass 1 only if the label is not empty and at least one
                    ' of the three totals is above zero. A label that matches none of the date
                    ' groups therefore lets the text before, id, name and value decide.
                    If i = 1 AndAlso Not String.IsNullOrEmpty(value) AndAlso ((monthProbabilityIndex + dayProbabilityIndex + yearProbabilityIndex) > 0) Then Exit For

                Next

                ' The array order is month, day, year; the Select maps positions 0 to 2 to the
                ' three date parts and any other result to Indeterminate.
                match = MaxParameter(New Single() {monthProbabilityIndex, dayProbabilityIndex, yearProbabilityIndex, dateGeneralProbabilityIndex})

                Select Case match
                    Case 0 : Return ControlFunction.DateGeneralMonth
                    Case 1 : Return ControlFunction.DateGeneralDay
                    Case 2 : Return ControlFunction.DateGeneralYear
                    Case Else : Return ControlFunction.Indeterminate
                End Select

            ' Address label mode, like telephone label mode, scores only the element's own
            ' InnerText once, here with a 0.25 third argument, and chooses between mailing and
            ' billing.
            Case DetermineControlFunctionMode.IdentityImplicitAddressLabel

                Dim addressBillingProbabilityIndex,
                addressMailingProbabilityIndex As Single

                value = element.InnerText

                Dim probabilityReducer As Single = 0.25

                addressMailingProbabilityIndex += CalculateProbabilityIndex(value, AddressMailingTokens, probabilityReducer)
                addressBillingProbabilityIndex += CalculateProbabilityIndex(value, AddressBillingTokens, probabilityReducer)

                ' Mailing comes first, so position 0 is mailing and position 1 is billing,
                ' matching the Select below.
                Dim match As Integer = MaxParameter(New Single() _
                                        {addressMailingProbabilityIndex,
                                        addressBillingProbabilityIndex})

                Select Case match
                    Case 0 : Return ControlFunction.AddressMailingGeneral
                    Case 1 : Return ControlFunction.AddressBillingGeneral
                    Case Else : Return ControlFunction.Indeterminate
                End Select

        End Select

    End Function

    ''' <summary>
    ''' Writes values from one password record into the controls in DeterminateControls according to
    ''' the ControlFunction each one was given. controlsFilled is ByRef and is added to, not reset,
    ''' so the caller's count keeps growing across calls. The function returns True on every path
    ''' that completes.
    ''' </summary>
    Private Shared Function FillDeterminateControls(ByVal password As List.ListItem.Password, ByVal cache As RecordKeyIVCache, ByRef controlsFilled As Integer) As Boolean
        ' Locking on the record object stops two fills of the same record from reading its values
        ' and using the cache at the same time; the lock is held until every control has been
        ' written.
        SyncLock password
            ' All four values are read through the cache before it is disposed below; a read moved
            ' after cache.Dispose() would run against a disposed cache. This method disposes the
            ' cache it receives, so the caller must not use it again after the call.
            Dim username = password.Username(cache)
            Dim email = password.Email(cache)
            Dim secret = password.Password(cache)
            Dim customFields = password.CustomFields.GetAllCustomFieldValues(cache)
            cache.Dispose()

            ' Username and email each stand in for the other when empty. Example: an empty
            ' username with an email set gives both the email, and a username set with an empty
            ' email gives both the username. When both are empty they stay empty, and when both
            ' are set they are unchanged.
            If String.IsNullOrEmpty(username) Then
                username = email
            ElseIf String.IsNullOrEmpty(email) Then
                email = username
            End If

            ' DeterminateControls is only read here. An element whose ControlFunction matches none
            ' of the four cases gets no value written.
            For Each element As IHTMLElement In DeterminateControls
                Select Case element.ControlFunction
                    Case ControlFunction.Username : SetControlText(element, username)
                    Case ControlFunction.Email : SetControlText(element, email)
                    Case ControlFunction.Password : SetControlText(element, secret)
                    ' CustomFieldIndex came from GetControlFunction's password mode as the
                    ' position of the winning custom field group. The order of the values from
                    ' GetAllCustomFieldValues must therefore line up with the order of
                    ' CustomFieldTokens.
                    Case ControlFunction.CustomField : SetControlText(element, customFields(element.CustomFieldIndex))
                End Select
                ' The counter rises once for each element in DeterminateControls, including those
                ' the Select above passes over.
                controlsFilled += 1
            Next
        End SyncLock
        Return True
    End Function

End Class

End Namespace
