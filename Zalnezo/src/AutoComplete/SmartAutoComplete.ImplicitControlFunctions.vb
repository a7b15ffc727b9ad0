Namespace AutoComplete
    Partial Public Class SmartAutoComplete
        ''' <summary>
        ''' Second classification pass. Each field that already has a general phone, date or address
        ''' function is joined with its neighbouring fields, and every field in the group gets a
        ''' more exact part. Fields are changed in place, so a later iteration of the loop sees the
        ''' functions set by earlier ones.
        ''' </summary>
        Private Shared Sub DetermineControlFunctionsImplicit()

            ' Shared by all phone groups that are split into sections. It goes up once per split
            ' group, so every split phone number on the page gets its own id.
            Dim multiPartGroupId As Integer = 0
            ' The loop visits DeterminateControls in its own order and tests each field's function
            ' as it is when the field is reached. Fields renamed by an earlier group usually no
            ' longer hold a general value, so they are passed over. A field that keeps a general
            ' value after its group is handled can start a group of its own when the loop reaches
            ' it. Examples are a general calling code in a general phone group, or an address
            ' field whose block had no caption.
            For Each element As IHTMLElement In DeterminateControls
                ' The field that starts a group is read by its current function. Fields that were
                ' relabelled earlier in this loop only start a new group if they still hold one of
                ' the general values listed here.
                Select Case element.ControlFunction
                    ' These eight general phone values start a group. Values that already carry a
                    ' part are not listed, so a field finished by an earlier group never starts
                    ' another. Such parts include a section, a Full value, or a calling code or
                    ' extension of a specific kind.
                    Case ControlFunction.TelephoneGeneral,
                         ControlFunction.TelephoneGeneralCallingCode,
                         ControlFunction.TelephoneGeneralExtension,
                         ControlFunction.TelephoneHomeGeneral,
                         ControlFunction.TelephoneWorkGeneral,
                         ControlFunction.TelephoneMobileGeneral,
                         ControlFunction.TelephoneFaxGeneral,
                         ControlFunction.TelephonePagerGeneral

                        ' A new collection is made for each starting field. It holds the tracked
                        ' controls themselves, so each ModifyControlFunction call on the group
                        ' also changes the fields that the outer loop reads later.
                        Dim telephoneGroup As New DeterminateControlCollection
                        ' The starting field is added first and nothing is ever removed, so the
                        ' group is never empty and telephoneGroup(0) below always exists.
                        telephoneGroup.Add(element)

                        ' Backward runs first and forward second. Backward finds are inserted at
                        ' index 0 and forward finds are appended, so the group stays in document
                        ' order with the starting field in the middle. The section numbering below
                        ' depends on that order.
                        Dim belementSearchMode As ElementSearchMode = ElementSearchMode.ElementSearchBackward
                        ' This is declared outside the direction loop because it is reused after
                        ' the walks. It serves as the cursor of the caption search that runs when
                        ' the group has no specific kind.
                        Dim thisElement As IHTMLElement
                        ' The mode is advanced with += 1, so this loop runs exactly twice only
                        ' while ElementSearchForward is the enum value right after
                        ' ElementSearchBackward.
                        While belementSearchMode <= SmartAutoComplete.ElementSearchMode.ElementSearchForward
                            ' Each direction starts again from the starting field, not from where
                            ' the last walk stopped.
                            thisElement = element
                            ' This loop has no condition of its own and ends only through an Exit
                            ' While. That happens when the document runs out, when an input is not
                            ' tracked, or when a tracked input has a function outside the list
                            ' below. It also happens when a non-input node carries text that fails
                            ' the separator test.
                            While True
                                Select Case belementSearchMode
                                    Case SmartAutoComplete.ElementSearchMode.ElementSearchBackward
                                        ' Each pass takes one step back. The step can land on a
                                        ' non-input node, which is why inputs and other nodes are
                                        ' tested separately below.
                                        thisElement = thisElement.PreviousElement
                                    Case SmartAutoComplete.ElementSearchMode.ElementSearchForward
                                        ' Forward steps mirror the backward ones. What they find
                                        ' is appended after the starting field.
                                        thisElement = thisElement.NextElement
                                End Select

                                ' Nothing means the walk has gone past the first or last node in
                                ' this direction, so the group is complete on this side.
                                If thisElement Is Nothing Then Exit While

                                ' Only input elements can join the group. Non-input nodes are
                                ' handled by the ElseIf below, which decides whether they
                                ' interrupt the phone number.
                                If thisElement.IsInputElement Then
                                    ' The DOM node is swapped for the tracked control. Nothing
                                    ' means the input is not among DeterminateControls, and that
                                    ' ends the walk in this direction.
                                    thisElement = DeterminateControls(thisElement)
                                    If thisElement Is Nothing Then Exit While
                                    ' Only the eight general values and Indeterminate keep the
                                    ' walk going. The walk ends at an input that already holds a
                                    ' part set by an earlier group, such as a section or a Full
                                    ' value, and at any non-phone function. Numbers that are
                                    ' already finished therefore act as borders.
                                    Select Case thisElement.ControlFunction
                                        Case ControlFunction.TelephoneGeneral,
                                             ControlFunction.TelephoneGeneralCallingCode,
                                             ControlFunction.TelephoneGeneralExtension,
                                             ControlFunction.TelephoneHomeGeneral,
                                             ControlFunction.TelephoneWorkGeneral,
                                             ControlFunction.TelephoneMobileGeneral,
                                             ControlFunction.TelephoneFaxGeneral,
                                             ControlFunction.TelephonePagerGeneral,
                                             ControlFunction.Indeterminate

                                            ' An unclassified input next to a phone field is taken
                                            ' to be part of the number. It is relabelled before it
                                            ' is added, so it counts as a number part in the kind
                                            ' and section logic below.
                                            If thisElement.ControlFunction = ControlFunction.Indeterminate Then
                                                ' The new value is written to the tracked control,
                                                ' so it stays after this group is done. The kind and
                                                ' section renames below then treat this field like
                                                ' one that was classified as a phone number from the
                                                ' start.
                                                thisElement.ControlFunction = ControlFunction.TelephoneGeneral
                                            End If
                                            Select Case belementSearchMode
                                                Case SmartAutoComplete.ElementSearchMode.ElementSearchBackward
                                                    ' The backward walk meets nearer fields first, and
                                                    ' each one is inserted in front of the one found
                                                    ' before it. For example, fields A and B placed
                                                    ' before start S end up as A, B, S and not B, A, S.
                                                    telephoneGroup.Insert(0, thisElement)
                                                Case SmartAutoComplete.ElementSearchMode.ElementSearchForward
                                                    telephoneGroup.Add(thisElement)
                                            End Select
                                        Case Else
                                            ' Any other function ends the walk in this direction,
                                            ' even when more phone fields lie beyond it.
                                            Exit While
                                    End Select
                                ElseIf thisElement.InnerText.Length <= 2 OrElse GetControlFunction(thisElement, DetermineControlFunctionMode.IdentityImplicitTelephoneLabel) = ControlFunction.TelephoneGeneralExtension Then
                                Else
                                    ' This is reached for a non-input node whose text has three or
                                    ' more characters and whose label check did not return
                                    ' TelephoneGeneralExtension. Such text separates this number
                                    ' from other inputs. Shorter text, such as a hyphen or bracket
                                    ' between the parts of a number, matches the empty ElseIf
                                    ' branch, so the walk moves on. An extension caption also
                                    ' passes, so the walk can continue to the input behind it.
                                    Exit While
                                End If
                            End While
                            ' This switches from backward to forward. After the forward walk the
                            ' mode goes past ElementSearchForward and the outer While ends.
                            belementSearchMode += 1
                        End While

                        ' A group that contains exactly one specific kind (home, work, mobile,
                        ' fax, pager) passes that kind on to its general calling code, number and
                        ' extension fields. If two different kinds appear in one group, all kinds
                        ' are demoted to general. Every mixed branch makes the same six changes,
                        ' so which branch finds the mix does not change the result.
                        If telephoneGroup.ContainsControlFunction(ControlFunction.TelephoneHomeGeneral) Then
                            ' The other four specific kinds are passed in one call. A true result
                            ' sends the group into the six renames that make every kind general.
                            ' Calling code and extension fields that hold general values keep them
                            ' in this case.
                            If telephoneGroup.ContainsControlFunction(ControlFunction.TelephoneWorkGeneral, ControlFunction.TelephoneMobileGeneral, ControlFunction.TelephoneFaxGeneral, ControlFunction.TelephonePagerGeneral) Then
                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneHomeGeneral, ControlFunction.TelephoneGeneral)
                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneWorkGeneral, ControlFunction.TelephoneGeneral)
                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneMobileGeneral, ControlFunction.TelephoneGeneral)
                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneFaxGeneral, ControlFunction.TelephoneGeneral)
                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephonePagerGeneral, ControlFunction.TelephoneGeneral)
                                telephoneGroup.ModifyControlFunction(ControlFunction.Indeterminate, ControlFunction.TelephoneGeneral)
                            Else
                                ' Only home is present here. For example,
                                ' TelephoneGeneralCallingCode, TelephoneHomeGeneral and
                                ' TelephoneGeneral become TelephoneHomeCallingCode,
                                ' TelephoneHomeGeneral and TelephoneHomeGeneral. The family choice
                                ' below then picks home and splits the two number fields into
                                ' TelephoneHomeSection1 and TelephoneHomeSection2.
                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneGeneralCallingCode, ControlFunction.TelephoneHomeCallingCode)
                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneGeneral, ControlFunction.TelephoneHomeGeneral)
                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneGeneralExtension, ControlFunction.TelephoneHomeExtension)
                                telephoneGroup.ModifyControlFunction(ControlFunction.Indeterminate, ControlFunction.TelephoneHomeGeneral)
                            End If
                        ElseIf telephoneGroup.ContainsControlFunction(ControlFunction.TelephoneWorkGeneral) Then
                            ' This is reached only when the home test above was false. The work,
                            ' mobile, fax and pager branches use the same pattern as home and
                            ' differ only in the kind they keep.
                            If telephoneGroup.ContainsControlFunction(ControlFunction.TelephoneHomeGeneral, ControlFunction.TelephoneMobileGeneral, ControlFunction.TelephoneFaxGeneral, ControlFunction.TelephonePagerGeneral) Then
                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneHomeGeneral, ControlFunction.TelephoneGeneral)
                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneWorkGeneral, ControlFunction.TelephoneGeneral)
                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneMobileGeneral, ControlFunction.TelephoneGeneral)
                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneFaxGeneral, ControlFunction.TelephoneGeneral)
                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephonePagerGeneral, ControlFunction.TelephoneGeneral)
                                telephoneGroup.ModifyControlFunction(ControlFunction.Indeterminate, ControlFunction.TelephoneGeneral)
                            Else
                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneGeneralCallingCode, ControlFunction.TelephoneWorkCallingCode)
                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneGeneral, ControlFunction.TelephoneWorkGeneral)
                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneGeneralExtension, ControlFunction.TelephoneWorkExtension)
                                telephoneGroup.ModifyControlFunction(ControlFunction.Indeterminate, ControlFunction.TelephoneWorkGeneral)
                            End If
                        ElseIf telephoneGroup.ContainsControlFunction(ControlFunction.TelephoneMobileGeneral) Then
                            ' This is reached only when neither the home nor the work test
                            ' matched, so mobile sets the kind only for groups with none of those.
                            If telephoneGroup.ContainsControlFunction(ControlFunction.TelephoneHomeGeneral, ControlFunction.TelephoneWorkGeneral, ControlFunction.TelephoneFaxGeneral, ControlFunction.TelephonePagerGeneral) Then
                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneHomeGeneral, ControlFunction.TelephoneGeneral)
                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneWorkGeneral, ControlFunction.TelephoneGeneral)
                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneMobileGeneral, ControlFunction.TelephoneGeneral)
                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneFaxGeneral, ControlFunction.TelephoneGeneral)
                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephonePagerGeneral, ControlFunction.TelephoneGeneral)
                                telephoneGroup.ModifyControlFunction(ControlFunction.Indeterminate, ControlFunction.TelephoneGeneral)
                            Else
                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneGeneralCallingCode, ControlFunction.TelephoneMobileCallingCode)
                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneGeneral, ControlFunction.TelephoneMobileGeneral)
                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneGeneralExtension, ControlFunction.TelephoneMobileExtension)
                                telephoneGroup.ModifyControlFunction(ControlFunction.Indeterminate, ControlFunction.TelephoneMobileGeneral)
                            End If
                        ElseIf telephoneGroup.ContainsControlFunction(ControlFunction.TelephoneFaxGeneral) Then
                            If telephoneGroup.ContainsControlFunction(ControlFunction.TelephoneHomeGeneral, ControlFunction.TelephoneWorkGeneral, ControlFunction.TelephoneMobileGeneral, ControlFunction.TelephonePagerGeneral) Then
                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneHomeGeneral, ControlFunction.TelephoneGeneral)
                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneWorkGeneral, ControlFunction.TelephoneGeneral)
                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneMobileGeneral, ControlFunction.TelephoneGeneral)
                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneFaxGeneral, ControlFunction.TelephoneGeneral)
                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephonePagerGeneral, ControlFunction.TelephoneGeneral)
                                telephoneGroup.ModifyControlFunction(ControlFunction.Indeterminate, ControlFunction.TelephoneGeneral)
                            Else
                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneGeneralCallingCode, ControlFunction.TelephoneFaxCallingCode)
                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneGeneral, ControlFunction.TelephoneFaxGeneral)
                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneGeneralExtension, ControlFunction.TelephoneFaxExtension)
                                telephoneGroup.ModifyControlFunction(ControlFunction.Indeterminate, ControlFunction.TelephoneFaxGeneral)
                            End If
                        ElseIf telephoneGroup.ContainsControlFunction(ControlFunction.TelephonePagerGeneral) Then
                            If telephoneGroup.ContainsControlFunction(ControlFunction.TelephoneHomeGeneral, ControlFunction.TelephoneWorkGeneral, ControlFunction.TelephoneMobileGeneral, ControlFunction.TelephoneFaxGeneral) Then
                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneHomeGeneral, ControlFunction.TelephoneGeneral)
                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneWorkGeneral, ControlFunction.TelephoneGeneral)
                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneMobileGeneral, ControlFunction.TelephoneGeneral)
                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneFaxGeneral, ControlFunction.TelephoneGeneral)
                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephonePagerGeneral, ControlFunction.TelephoneGeneral)
                                telephoneGroup.ModifyControlFunction(ControlFunction.Indeterminate, ControlFunction.TelephoneGeneral)
                            Else
                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneGeneralCallingCode, ControlFunction.TelephonePagerCallingCode)
                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneGeneral, ControlFunction.TelephonePagerGeneral)
                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneGeneralExtension, ControlFunction.TelephonePagerExtension)
                                telephoneGroup.ModifyControlFunction(ControlFunction.Indeterminate, ControlFunction.TelephonePagerGeneral)
                            End If
                        Else
                            ' No specific kind is in the group, so the kind is taken from a
                            ' caption before the first field. The loop starts at the first field
                            ' and moves back before it tests anything, so the node directly before
                            ' the first field is the first one read as a label.
                            thisElement = telephoneGroup(0)
                            ' telephoneGroup(0) is the first field in document order. The caption
                            ' is therefore looked for before the whole number, not before the
                            ' field that started the group.
                            If thisElement IsNot Nothing Then
                                While True
                                    ' The step comes before any test, so the first field itself is
                                    ' never read as a caption.
                                    thisElement = thisElement.PreviousElement
                                    ' The search stops at the start of the document or at the
                                    ' previous input, so a caption that belongs to an earlier
                                    ' field is not used.
                                    If thisElement Is Nothing Then
                                        Exit While
                                    ElseIf thisElement.IsInputElement Then
                                        Exit While
                                    ElseIf thisElement.InnerText.Length > 3 Then
                                        ' Only text longer than three characters is read as a
                                        ' caption. Nodes with shorter text are stepped over and
                                        ' the search goes on backward. Every outcome of this
                                        ' Select ends the search, so at most one caption is
                                        ' tested.
                                        Select Case GetControlFunction(thisElement, DetermineControlFunctionMode.IdentityImplicitTelephoneLabel)
                                            ' A caption that names no specific kind, or that is
                                            ' not a phone caption, leaves the group general.
                                            Case ControlFunction.TelephoneGeneral
                                                ' A caption that names a phone but no kind ends the
                                                ' search with the group left general, even if a more
                                                ' specific caption lies further back.
                                                Exit While
                                            Case ControlFunction.TelephoneHomeGeneral
                                                ' These are the same four renames as in the
                                                ' home-only branch above. A home caption therefore
                                                ' gives the group the same result as a home field
                                                ' inside it.
                                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneGeneralCallingCode, ControlFunction.TelephoneHomeCallingCode)
                                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneGeneral, ControlFunction.TelephoneHomeGeneral)
                                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneGeneralExtension, ControlFunction.TelephoneHomeExtension)
                                                telephoneGroup.ModifyControlFunction(ControlFunction.Indeterminate, ControlFunction.TelephoneHomeGeneral)
                                                Exit While
                                            Case ControlFunction.TelephoneWorkGeneral
                                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneGeneralCallingCode, ControlFunction.TelephoneWorkCallingCode)
                                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneGeneral, ControlFunction.TelephoneWorkGeneral)
                                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneGeneralExtension, ControlFunction.TelephoneWorkExtension)
                                                telephoneGroup.ModifyControlFunction(ControlFunction.Indeterminate, ControlFunction.TelephoneWorkGeneral)
                                                Exit While
                                            Case ControlFunction.TelephoneMobileGeneral
                                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneGeneralCallingCode, ControlFunction.TelephoneMobileCallingCode)
                                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneGeneral, ControlFunction.TelephoneMobileGeneral)
                                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneGeneralExtension, ControlFunction.TelephoneMobileExtension)
                                                telephoneGroup.ModifyControlFunction(ControlFunction.Indeterminate, ControlFunction.TelephoneMobileGeneral)
                                                Exit While
                                            Case ControlFunction.TelephoneFaxGeneral
                                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneGeneralCallingCode, ControlFunction.TelephoneFaxCallingCode)
                                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneGeneral, ControlFunction.TelephoneFaxGeneral)
                                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneGeneralExtension, ControlFunction.TelephoneFaxExtension)
                                                telephoneGroup.ModifyControlFunction(ControlFunction.Indeterminate, ControlFunction.TelephoneFaxGeneral)
                                                Exit While
                                            Case ControlFunction.TelephonePagerGeneral
                                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneGeneralCallingCode, ControlFunction.TelephonePagerCallingCode)
                                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneGeneral, ControlFunction.TelephonePagerGeneral)
                                                telephoneGroup.ModifyControlFunction(ControlFunction.TelephoneGeneralExtension, ControlFunction.TelephonePagerExtension)
                                                telephoneGroup.ModifyControlFunction(ControlFunction.Indeterminate, ControlFunction.TelephonePagerGeneral)
                                                Exit While
                                            ' Text of more than three characters that is not a
                                            ' phone caption also ends the search.
                                            Case Else
                                                Exit While
                                        End Select
                                    End If
                                End While
                            End If
                        End If

                        ' These variables hold the function family (general, home, work, mobile,
                        ' fax or pager) that the group now uses. The split and naming code below
                        ' can then be written once for all kinds. Families are tested in the order
                        ' listed, and the general family wins if it is present.
                        Dim telephoneGeneral, telephoneGeneralCallingCode, telephoneGeneralSection1, telephoneGeneralSection2, telephoneGeneralSection3, telephoneGeneralSection4, telephoneGeneralExtension, telephoneGeneralFull, telephoneGeneralFullCallingCode, telephoneGeneralFullExtension, telephoneGeneralFullCallingCodeExtension As ControlFunction
                        ' Only the first matching family is used. For a mixed group the demotion
                        ' above leaves only general values, so the general family is chosen and
                        ' its calling code and extension stay general.
                        If telephoneGroup.ContainsControlFunction(ControlFunction.TelephoneGeneral, ControlFunction.TelephoneGeneralCallingCode, ControlFunction.TelephoneGeneralExtension) Then
                            ' Each branch sets all eleven variables, so the split and Full code
                            ' below never reads a value left from another family.
                            telephoneGeneral = ControlFunction.TelephoneGeneral
                            telephoneGeneralCallingCode = ControlFunction.TelephoneGeneralCallingCode
                            telephoneGeneralSection1 = ControlFunction.TelephoneGeneralSection1
                            telephoneGeneralSection2 = ControlFunction.TelephoneGeneralSection2
                            telephoneGeneralSection3 = ControlFunction.TelephoneGeneralSection3
                            telephoneGeneralSection4 = ControlFunction.TelephoneGeneralSection4
                            telephoneGeneralExtension = ControlFunction.TelephoneGeneralExtension
                            telephoneGeneralFull = ControlFunction.TelephoneGeneralFull
                            telephoneGeneralFullCallingCode = ControlFunction.TelephoneGeneralFullCallingCode
                            telephoneGeneralFullExtension = ControlFunction.TelephoneGeneralFullExtension
                            telephoneGeneralFullCallingCodeExtension = ControlFunction.TelephoneGeneralFullCallingCodeExtension
                        ElseIf telephoneGroup.ContainsControlFunction(ControlFunction.TelephoneHomeGeneral, ControlFunction.TelephoneHomeCallingCode, ControlFunction.TelephoneHomeExtension) Then
                            telephoneGeneral = ControlFunction.TelephoneHomeGeneral
                            telephoneGeneralCallingCode = ControlFunction.TelephoneHomeCallingCode
                            telephoneGeneralSection1 = ControlFunction.TelephoneHomeSection1
                            telephoneGeneralSection2 = ControlFunction.TelephoneHomeSection2
                            telephoneGeneralSection3 = ControlFunction.TelephoneHomeSection3
                            telephoneGeneralSection4 = ControlFunction.TelephoneHomeSection4
                            telephoneGeneralExtension = ControlFunction.TelephoneHomeExtension
                            telephoneGeneralFull = ControlFunction.TelephoneHomeFull
                            telephoneGeneralFullCallingCode = ControlFunction.TelephoneHomeFullCallingCode
                            telephoneGeneralFullExtension = ControlFunction.TelephoneHomeFullExtension
                            telephoneGeneralFullCallingCodeExtension = ControlFunction.TelephoneHomeFullCallingCodeExtension
                        ElseIf telephoneGroup.ContainsControlFunction(ControlFunction.TelephoneWorkGeneral, ControlFunction.TelephoneWorkCallingCode, ControlFunction.TelephoneWorkExtension) Then
                            telephoneGeneral = ControlFunction.TelephoneWorkGeneral
                            telephoneGeneralCallingCode = ControlFunction.TelephoneWorkCallingCode
                            telephoneGeneralSection1 = ControlFunction.TelephoneWorkSection1
                            telephoneGeneralSection2 = ControlFunction.TelephoneWorkSection2
                            telephoneGeneralSection3 = ControlFunction.TelephoneWorkSection3
                            telephoneGeneralSection4 = ControlFunction.TelephoneWorkSection4
                            telephoneGeneralExtension = ControlFunction.TelephoneWorkExtension
                            telephoneGeneralFull = ControlFunction.TelephoneWorkFull
                            telephoneGeneralFullCallingCode = ControlFunction.TelephoneWorkFullCallingCode
                            telephoneGeneralFullExtension = ControlFunction.TelephoneWorkFullExtension
                            telephoneGeneralFullCallingCodeExtension = ControlFunction.TelephoneWorkFullCallingCodeExtension
                        ElseIf telephoneGroup.ContainsControlFunction(ControlFunction.TelephoneMobileGeneral, ControlFunction.TelephoneMobileCallingCode, ControlFunction.TelephoneMobileExtension) Then
                            telephoneGeneral = ControlFunction.TelephoneMobileGeneral
                            telephoneGeneralCallingCode = ControlFunction.TelephoneMobileCallingCode
                            telephoneGeneralSection1 = ControlFunction.TelephoneMobileSection1
                            telephoneGeneralSection2 = ControlFunction.TelephoneMobileSection2
                            telephoneGeneralSection3 = ControlFunction.TelephoneMobileSection3
                            telephoneGeneralSection4 = ControlFunction.TelephoneMobileSection4
                            telephoneGeneralExtension = ControlFunction.TelephoneMobileExtension
                            telephoneGeneralFull = ControlFunction.TelephoneMobileFull
                            telephoneGeneralFullCallingCode = ControlFunction.TelephoneMobileFullCallingCode
                            telephoneGeneralFullExtension = ControlFunction.TelephoneMobileFullExtension
                            telephoneGeneralFullCallingCodeExtension = ControlFunction.TelephoneMobileFullCallingCodeExtension
                        ElseIf telephoneGroup.ContainsControlFunction(ControlFunction.TelephoneFaxGeneral, ControlFunction.TelephoneFaxCallingCode, ControlFunction.TelephoneFaxExtension) Then
                            telephoneGeneral = ControlFunction.TelephoneFaxGeneral
                            telephoneGeneralCallingCode = ControlFunction.TelephoneFaxCallingCode
                            telephoneGeneralSection1 = ControlFunction.TelephoneFaxSection1
                            telephoneGeneralSection2 = ControlFunction.TelephoneFaxSection2
                            telephoneGeneralSection3 = ControlFunction.TelephoneFaxSection3
                            telephoneGeneralSection4 = ControlFunction.TelephoneFaxSection4
                            telephoneGeneralExtension = ControlFunction.TelephoneFaxExtension
                            telephoneGeneralFull = ControlFunction.TelephoneFaxFull
                            telephoneGeneralFullCallingCode = ControlFunction.TelephoneFaxFullCallingCode
                            telephoneGeneralFullExtension = ControlFunction.TelephoneFaxFullExtension
                            telephoneGeneralFullCallingCodeExtension = ControlFunction.TelephoneFaxFullCallingCodeExtension
                        ElseIf telephoneGroup.ContainsControlFunction(ControlFunction.TelephonePagerGeneral, ControlFunction.TelephonePagerCallingCode, ControlFunction.TelephonePagerExtension) Then
                            telephoneGeneral = ControlFunction.TelephonePagerGeneral
                            telephoneGeneralCallingCode = ControlFunction.TelephonePagerCallingCode
                            telephoneGeneralSection1 = ControlFunction.TelephonePagerSection1
                            telephoneGeneralSection2 = ControlFunction.TelephonePagerSection2
                            telephoneGeneralSection3 = ControlFunction.TelephonePagerSection3
                            telephoneGeneralSection4 = ControlFunction.TelephonePagerSection4
                            telephoneGeneralExtension = ControlFunction.TelephonePagerExtension
                            telephoneGeneralFull = ControlFunction.TelephonePagerFull
                            telephoneGeneralFullCallingCode = ControlFunction.TelephonePagerFullCallingCode
                            telephoneGeneralFullExtension = ControlFunction.TelephonePagerFullExtension
                            telephoneGeneralFullCallingCodeExtension = ControlFunction.TelephonePagerFullCallingCodeExtension
                        End If

                        ' More than one number field means the number is typed in pieces. The
                        ' pieces are numbered 1, 2, 3… in document order and share one
                        ' MultiPartGroupId. Calling code and extension fields are not counted. For
                        ' example, three number inputs of a 3-3-4 layout become Section1, Section2
                        ' and Section3 with MultiPartIndex 1, 2 and 3.
                        If telephoneGroup.NumberContainsControlFunction(telephoneGeneral) > 1 Then
                            ' Numbering starts at 1, so MultiPartIndex counts from 1 while
                            ' MultiPartGroupId counts from 0.
                            Dim index As Integer = 1
                            ' The group is in document order, so the leftmost number field becomes
                            ' Section1.
                            For Each telephoneControl As IHTMLElement In telephoneGroup
                                ' Fields are tested against the family's number value. A field of
                                ' any other value neither gets a section nor moves the index.
                                If telephoneControl.ControlFunction = telephoneGeneral Then
                                    ' Every section of this number gets the current counter value.
                                    ' The counter does not change until the whole group has been
                                    ' numbered.
                                    telephoneControl.MultiPartGroupId = multiPartGroupId
                                    telephoneControl.MultiPartIndex = index
                                    Select Case index
                                        Case 1 : telephoneControl.ControlFunction = telephoneGeneralSection1
                                        Case 2 : telephoneControl.ControlFunction = telephoneGeneralSection2
                                        Case 3 : telephoneControl.ControlFunction = telephoneGeneralSection3
                                        Case 4 : telephoneControl.ControlFunction = telephoneGeneralSection4
                                        ' Only four sections exist. A fifth number field and any
                                        ' after it get None, but they still receive the group id
                                        ' and an index.
                                        Case Else : telephoneControl.ControlFunction = ControlFunction.None
                                    End Select
                                    ' The index rises only after a number field. With a calling
                                    ' code between two number fields, the indexes are still 1 and
                                    ' 2.
                                    index += 1
                                End If
                            Next
                            ' The counter moves only after a split group. A group with a single
                            ' number field takes no id, so the first split group gets 0 and the
                            ' second gets 1, whatever single numbers lie between them.
                            multiPartGroupId += 1
                        Else
                            ' Only one number field is present. Its Full… name lists the parts it
                            ' must also hold because no separate field for them exists. Both a
                            ' calling code field and an extension field → Full. Only a calling
                            ' code field → FullExtension. Only an extension field →
                            ' FullCallingCode. Neither → FullCallingCodeExtension.
                            If telephoneGroup.ContainsControlFunction(telephoneGeneralCallingCode) Then
                                ' For example, a group of TelephoneWorkCallingCode and
                                ' TelephoneWorkGeneral has a calling code but no extension. Its
                                ' number field becomes TelephoneWorkFullExtension, because it must
                                ' also hold the extension.
                                If telephoneGroup.ContainsControlFunction(telephoneGeneralExtension) Then
                                    telephoneGroup.ModifyControlFunction(telephoneGeneral, telephoneGeneralFull)
                                Else
                                    telephoneGroup.ModifyControlFunction(telephoneGeneral, telephoneGeneralFullExtension)
                                End If
                            Else
                                If telephoneGroup.ContainsControlFunction(telephoneGeneralExtension) Then
                                    telephoneGroup.ModifyControlFunction(telephoneGeneral, telephoneGeneralFullCallingCode)
                                Else
                                    ' With neither a calling code nor an extension field in the
                                    ' group, the one number input gets the value that names all
                                    ' three parts.
                                    telephoneGroup.ModifyControlFunction(telephoneGeneral, telephoneGeneralFullCallingCodeExtension)
                                End If
                            End If
                        End If
                    ' Birthdate and card expiry start the same grouping. Which of the two an
                    ' unclassified neighbour belongs to is decided below from the starting field.
                    Case ControlFunction.BirthdateGeneral, ControlFunction.CreditCardExpiryGeneral
                        ' This works like the phone group: it is built from tracked controls, so
                        ' the part renames below change those fields directly.
                        Dim dateGroup As New DeterminateControlCollection
                        dateGroup.Add(element)

                        ' The walk runs backward then forward, and backward finds are inserted at
                        ' index 0. dateGroup is therefore in document order, and the counters
                        ' below give each part to the leftmost field that shows it.
                        Dim delementSearchMode As ElementSearchMode = ElementSearchMode.ElementSearchBackward
                        While delementSearchMode <= ElementSearchMode.ElementSearchForward
                            ' thisElement is declared inside the loop and reset to the starting
                            ' field, so each direction starts from the same place.
                            Dim thisElement As IHTMLElement = element
                            ' Unlike the phone walk, non-input nodes never stop this walk,
                            ' whatever their text. Only a missing node or an input of another
                            ' function ends it.
                            While True
                                Select Case delementSearchMode
                                    Case ElementSearchMode.ElementSearchBackward
                                        thisElement = thisElement.PreviousElement
                                    Case ElementSearchMode.ElementSearchForward
                                        thisElement = thisElement.NextElement
                                End Select

                                ' No node is left in this direction.
                                If thisElement Is Nothing Then Exit While

                                If thisElement.IsInputElement Then
                                    ' An input that is not tracked ends the walk, as in the phone
                                    ' walk.
                                    thisElement = DeterminateControls(thisElement)
                                    If thisElement Is Nothing Then Exit While
                                    ' Both date kinds are accepted, so one group can mix birthdate
                                    ' and expiry fields. Each such field keeps its own kind in the
                                    ' loop below, while unclassified fields take the kind of the
                                    ' starting field.
                                    Select Case thisElement.ControlFunction
                                        ' Unclassified inputs join the group without being
                                        ' relabelled here. They get a part or None in the loop
                                        ' below.
                                        Case ControlFunction.BirthdateGeneral, ControlFunction.CreditCardExpiryGeneral, ControlFunction.Indeterminate
                                            Select Case delementSearchMode
                                                Case SmartAutoComplete.ElementSearchMode.ElementSearchBackward
                                                    dateGroup.Insert(0, thisElement)
                                                Case SmartAutoComplete.ElementSearchMode.ElementSearchForward
                                                    dateGroup.Add(thisElement)
                                            End Select
                                        Case Else
                                            ' An input of any other function ends the walk. This
                                            ' includes a field that already carries a part from an
                                            ' earlier group, such as BirthdateMonth, so date
                                            ' groups that were already split act as borders.
                                            Exit While
                                    End Select
                                End If
                            End While
                            ' This switches to forward after the backward walk, then goes past it
                            ' to end the loop.
                            delementSearchMode += 1
                        End While

                        ' Each counter lets only one field of the group take that part. A counter
                        ' goes up only when a part is really assigned, so a field set to None does
                        ' not use up the slot.
                        Dim monthCount As Integer = 0
                        ' The three counters are shared by both kinds. A group that mixes a
                        ' birthdate and an expiry field can assign only one month and one year
                        ' between them.
                        Dim dayCount As Integer = 0
                        Dim yearCount As Integer = 0
                        ' The starting field is also a member and is renamed when its turn comes,
                        ' which changes element.ControlFunction for the fields after it. For
                        ' example, take Indeterminate, BirthdateGeneral, Indeterminate detected as
                        ' month, day and year. The first reads BirthdateGeneral and becomes
                        ' BirthdateMonth, the start becomes BirthdateDay, and the last reads
                        ' BirthdateDay and becomes BirthdateYear.
                        For Each groupElement As IHTMLElement In dateGroup
                            ' Each field is judged on its own signals for month, day or year, and
                            ' these override its group-level function.
                            Select Case GetControlFunction(groupElement, DetermineControlFunctionMode.IdentityImplicitDate)
                                Case ControlFunction.DateGeneralMonth
                                    ' Once a month has been assigned, any later month-like field
                                    ' in the group is left with the function it already has.
                                    If monthCount < 1 Then
                                        ' A BirthdateGeneral or CreditCardExpiryGeneral field
                                        ' skipped because the month is taken still holds a
                                        ' starting value. It can begin its own date group if the
                                        ' outer loop reaches it later.
                                        Select Case groupElement.ControlFunction
                                            Case ControlFunction.BirthdateGeneral
                                                ' The field already names its kind, so only the part
                                                ' is added.
                                                groupElement.ControlFunction = ControlFunction.BirthdateMonth
                                                monthCount += 1
                                            Case ControlFunction.CreditCardExpiryGeneral
                                                groupElement.ControlFunction = ControlFunction.CreditCardExpiryMonth
                                                monthCount += 1
                                            Case ControlFunction.Indeterminate
                                                ' An unclassified field takes its kind from the
                                                ' starting field. That field may already have been
                                                ' given a part earlier in this same loop, which is
                                                ' why the part values are listed as well as the
                                                ' general ones.
                                                Select Case element.ControlFunction
                                                    Case ControlFunction.CreditCardExpiryGeneral,
                                                         ControlFunction.CreditCardExpiryMonth,
                                                         ControlFunction.CreditCardExpiryYear
                                                        groupElement.ControlFunction = ControlFunction.CreditCardExpiryMonth
                                                        monthCount += 1
                                                    Case ControlFunction.BirthdateGeneral,
                                                         ControlFunction.BirthdateMonth,
                                                         ControlFunction.BirthdateDay,
                                                         ControlFunction.BirthdateYear
                                                        groupElement.ControlFunction = ControlFunction.BirthdateMonth
                                                        monthCount += 1
                                                    Case Else
                                                        ' This is reached when the starting field no longer
                                                        ' holds a birthdate or expiry value because it
                                                        ' became BirthdateFull or None earlier in this loop.
                                                        ' For example, say the starting birthdate field
                                                        ' showed no part and became BirthdateFull. A later
                                                        ' unclassified field detected as a month then
                                                        ' becomes None rather than a birthdate part.
                                                        groupElement.ControlFunction = ControlFunction.None
                                                End Select
                                            Case Else
                                                groupElement.ControlFunction = ControlFunction.None
                                        End Select
                                    End If
                                ' Card expiry has no day part. A day-like field in an expiry group
                                ' becomes None, whether it was classified as expiry or
                                ' unclassified.
                                Case ControlFunction.DateGeneralDay
                                    ' A day is assigned only to birthdate fields, so the day
                                    ' counter never rises in a group that holds only expiry
                                    ' fields.
                                    If dayCount < 1 Then
                                        Select Case groupElement.ControlFunction
                                            Case ControlFunction.BirthdateGeneral
                                                groupElement.ControlFunction = ControlFunction.BirthdateDay
                                                dayCount += 1
                                            Case ControlFunction.Indeterminate
                                                Select Case element.ControlFunction
                                                    Case ControlFunction.BirthdateGeneral,
                                                         ControlFunction.BirthdateMonth,
                                                         ControlFunction.BirthdateDay,
                                                         ControlFunction.BirthdateYear
                                                        groupElement.ControlFunction = ControlFunction.BirthdateDay
                                                        dayCount += 1
                                                    Case Else
                                                        ' An unclassified day-like field follows the
                                                        ' starting field only when that field is of the
                                                        ' birthdate kind. It becomes None when the start is
                                                        ' an expiry field or was already turned into
                                                        ' BirthdateFull or None.
                                                        groupElement.ControlFunction = ControlFunction.None
                                                End Select
                                            Case Else
                                                groupElement.ControlFunction = ControlFunction.None
                                        End Select
                                    End If
                                Case ControlFunction.DateGeneralYear
                                    ' The same single-slot rule as for month applies: the first
                                    ' year-like field in document order takes the year.
                                    If yearCount < 1 Then
                                        Select Case groupElement.ControlFunction
                                            Case ControlFunction.BirthdateGeneral
                                                groupElement.ControlFunction = ControlFunction.BirthdateYear
                                                yearCount += 1
                                            Case ControlFunction.CreditCardExpiryGeneral
                                                groupElement.ControlFunction = ControlFunction.CreditCardExpiryYear
                                                yearCount += 1
                                            Case ControlFunction.Indeterminate
                                                Select Case element.ControlFunction
                                                    Case ControlFunction.CreditCardExpiryGeneral,
                                                         ControlFunction.CreditCardExpiryMonth,
                                                         ControlFunction.CreditCardExpiryYear
                                                        groupElement.ControlFunction = ControlFunction.CreditCardExpiryYear
                                                        yearCount += 1
                                                    Case ControlFunction.BirthdateGeneral,
                                                         ControlFunction.BirthdateMonth,
                                                         ControlFunction.BirthdateDay,
                                                         ControlFunction.BirthdateYear
                                                        groupElement.ControlFunction = ControlFunction.BirthdateYear
                                                        yearCount += 1
                                                    Case Else
                                                        groupElement.ControlFunction = ControlFunction.None
                                                End Select
                                            Case Else
                                                groupElement.ControlFunction = ControlFunction.None
                                        End Select
                                    End If
                                ' No date part could be detected. A birthdate field is then taken
                                ' to hold the whole date in one input. Any other field, including
                                ' expiry and unclassified ones, becomes None.
                                Case ControlFunction.Indeterminate
                                    ' The field's own check found no month, day or year. This case
                                    ' does not look at the counters, so it also applies to fields
                                    ' after all three parts are taken.
                                    Select Case groupElement.ControlFunction
                                        Case ControlFunction.BirthdateGeneral
                                            ' No counter limits this case, so several birthdate
                                            ' fields in one group without a part signal can each
                                            ' become BirthdateFull.
                                            groupElement.ControlFunction = ControlFunction.BirthdateFull
                                        Case Else
                                            ' None is not a starting value and is in no walk's
                                            ' accepted list. A field cleared here starts no group
                                            ' and ends any later walk that reaches it.
                                            groupElement.ControlFunction = ControlFunction.None
                                    End Select
                            End Select
                        Next
                    ' The seven general address values start a group. Full, mailing and billing
                    ' values are not listed, so fields finished by an earlier group do not start
                    ' another.
                    Case ControlFunction.AddressGeneral1, ControlFunction.AddressGeneral2, ControlFunction.AddressGeneral3, ControlFunction.AddressGeneralCity, ControlFunction.AddressGeneralRegion, ControlFunction.AddressGeneralPostal, ControlFunction.AddressGeneralCountry
                        ' Like the other groups, this one is built from tracked controls, so
                        ' ModifyControlFunction on it renames the fields in place.
                        Dim addressGroup As New DeterminateControlCollection
                        addressGroup.Add(element)

                        ' Same two-direction walk as for phones. Backward finds are inserted at
                        ' the front, so addressGroup(0) is the first field in document order.
                        Dim aelementSearchMode As ElementSearchMode = ElementSearchMode.ElementSearchBackward
                        Dim thisElement As IHTMLElement
                        While aelementSearchMode <= SmartAutoComplete.ElementSearchMode.ElementSearchForward
                            ' Each direction begins again at the starting field.
                            thisElement = element
                            While True
                                Select Case aelementSearchMode
                                    Case SmartAutoComplete.ElementSearchMode.ElementSearchBackward
                                        thisElement = thisElement.PreviousElement
                                    Case SmartAutoComplete.ElementSearchMode.ElementSearchForward
                                        thisElement = thisElement.NextElement
                                End Select

                                If thisElement Is Nothing Then Exit While

                                ' Non-input nodes never end this walk. Unclassified inputs are not
                                ' absorbed into an address group.
                                If thisElement.IsInputElement Then
                                    ' An untracked input ends the walk, as in the other groups.
                                    thisElement = DeterminateControls(thisElement)
                                    If thisElement Is Nothing Then Exit While
                                    ' An Indeterminate input reaches Case Else and ends the walk.
                                    ' Unlike phone and date groups, an address group holds only
                                    ' fields already known to be address parts.
                                    Select Case thisElement.ControlFunction
                                        Case ControlFunction.AddressGeneral1, ControlFunction.AddressGeneral2, ControlFunction.AddressGeneral3, ControlFunction.AddressGeneralCity, ControlFunction.AddressGeneralRegion, ControlFunction.AddressGeneralPostal, ControlFunction.AddressGeneralCountry
                                            Select Case aelementSearchMode
                                                Case SmartAutoComplete.ElementSearchMode.ElementSearchBackward
                                                    addressGroup.Insert(0, thisElement)
                                                Case SmartAutoComplete.ElementSearchMode.ElementSearchForward
                                                    addressGroup.Add(thisElement)
                                            End Select
                                        ' A field already known to hold the whole address ends the
                                        ' walk, so it is never merged into a group of separate
                                        ' lines.
                                        Case ControlFunction.AddressGeneralFull
                                            Exit While
                                        Case Else
                                            ' Any other function also ends the walk, including
                                            ' mailing or billing values set by an earlier group,
                                            ' so a finished address block borders the next one.
                                            Exit While
                                    End Select
                                End If
                            End While
                            ' This switches to forward after the backward walk, then ends the
                            ' loop.
                            aelementSearchMode += 1
                        End While

                        ' A first line with no second line is taken to hold the whole street
                        ' address. This must run before the caption search, so that the Full value
                        ' is also turned into its mailing or billing form.
                        If addressGroup.ContainsControlFunction(ControlFunction.AddressGeneral1) AndAlso Not addressGroup.ContainsControlFunction(ControlFunction.AddressGeneral2) Then
                            ' For example, a group of AddressGeneral1, AddressGeneralCity and
                            ' AddressGeneralPostal has no second line. Its first field becomes
                            ' AddressGeneralFull and the city and postal fields keep their values.
                            ' A group that also has AddressGeneral2 keeps its separate lines.
                            addressGroup.ModifyControlFunction(ControlFunction.AddressGeneral1, ControlFunction.AddressGeneralFull)
                        End If

                        ' This search starts at the node directly before the first field. It ends
                        ' at the previous input or at the first text longer than three characters.
                        ' If that text names neither mailing nor billing, the group stays general.
                        thisElement = addressGroup(0).PreviousElement
                        ' The search starts before the first field in document order, so the
                        ' caption must come before the whole block. Nodes whose text has three
                        ' characters or fewer are stepped over by the step at the end of the loop.
                        While Not thisElement Is Nothing
                            ' An input before the block ends the search, so a caption that belongs
                            ' to an earlier field is not used.
                            If thisElement.IsInputElement Then
                                Exit While
                            ElseIf thisElement.InnerText.Length > 3 Then
                                ' Every case ends the search, so only the first long text before
                                ' the block is tested. A mailing or billing caption renames all
                                ' eight general values, AddressGeneralFull included.
                                Select Case GetControlFunction(thisElement, DetermineControlFunctionMode.IdentityImplicitAddressLabel)
                                    Case ControlFunction.AddressMailingGeneral
                                        addressGroup.ModifyControlFunction(ControlFunction.AddressGeneral1, ControlFunction.AddressMailing1)
                                        addressGroup.ModifyControlFunction(ControlFunction.AddressGeneral2, ControlFunction.AddressMailing2)
                                        addressGroup.ModifyControlFunction(ControlFunction.AddressGeneral3, ControlFunction.AddressMailing3)
                                        addressGroup.ModifyControlFunction(ControlFunction.AddressGeneralFull, ControlFunction.AddressMailingFull)
                                        addressGroup.ModifyControlFunction(ControlFunction.AddressGeneralCity, ControlFunction.AddressMailingCity)
                                        addressGroup.ModifyControlFunction(ControlFunction.AddressGeneralRegion, ControlFunction.AddressMailingRegion)
                                        addressGroup.ModifyControlFunction(ControlFunction.AddressGeneralPostal, ControlFunction.AddressMailingPostal)
                                        addressGroup.ModifyControlFunction(ControlFunction.AddressGeneralCountry, ControlFunction.AddressMailingCountry)
                                        Exit While
                                    Case ControlFunction.AddressBillingGeneral
                                        addressGroup.ModifyControlFunction(ControlFunction.AddressGeneral1, ControlFunction.AddressBilling1)
                                        addressGroup.ModifyControlFunction(ControlFunction.AddressGeneral2, ControlFunction.AddressBilling2)
                                        addressGroup.ModifyControlFunction(ControlFunction.AddressGeneral3, ControlFunction.AddressBilling3)
                                        addressGroup.ModifyControlFunction(ControlFunction.AddressGeneralFull, ControlFunction.AddressBillingFull)
                                        addressGroup.ModifyControlFunction(ControlFunction.AddressGeneralCity, ControlFunction.AddressBillingCity)
                                        addressGroup.ModifyControlFunction(ControlFunction.AddressGeneralRegion, ControlFunction.AddressBillingRegion)
                                        addressGroup.ModifyControlFunction(ControlFunction.AddressGeneralPostal, ControlFunction.AddressBillingPostal)
                                        addressGroup.ModifyControlFunction(ControlFunction.AddressGeneralCountry, ControlFunction.AddressBillingCountry)
                                        Exit While
                                    ' Text that names neither mailing nor billing ends the search,
                                    ' and the group keeps its general values. Because those are
                                    ' starting values, a later member that the outer loop reaches
                                    ' can start a group again.
                                    Case Else
                                        Exit While
                                End Select
                            End If
                            ' This is reached only for a non-input node with three or fewer
                            ' characters of text, so separators and empty nodes do not stop the
                            ' search.
                            thisElement = thisElement.PreviousElement
                        End While
                End Select
            Next
        End Sub
    End Class
End Namespace
