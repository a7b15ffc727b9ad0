' Builds one display string for a person's name from title, first, middle, last and suffix parts,
' in one of the layouts listed by DisplayNames. GetDisplayName can first fill empty parts with
' localized placeholder text. It then picks a layout with Select Case and appends the present
' parts to a StringBuilder, upper-casing the last name in the Cap forms. The MI forms pass the
' middle name through GetMiddleInitial. That method reads the same placeholder flag, so a
' middle-name placeholder becomes the initial placeholder rather than a letter taken from the
' placeholder text.
Partial Public Class Globalization
    Partial Public Class DisplayName
        ''' <summary>
        ''' Layouts that GetDisplayName understands, and each member name spells out the part order.
        ''' Cap means the last name is upper-cased, MI means the middle name is reduced to initials,
        ''' and Comma means a comma and space follow the last name. None is -1 and the rest count up
        ''' from 0, so FirstLast is 0 and LastCapCommaFirstMI is 21. None has no Case in
        ''' GetDisplayName and so yields an empty string.
        ''' </summary>
        Public Enum DisplayNames
            None = -1
            FirstLast = 0
            FirstLastCap
            FirstMiddleLast
            FirstMiddleLastCap
            FirstMILast
            FirstMILastCap
            TitleFirstLastSuffix
            TitleFirstLastCapSuffix
            TitleFirstMiddleLastSuffix
            TitleFirstMiddleLastCapSuffix
            TitleFirstMILastSuffix
            TitleFirstMILastCapSuffix
            LastFirst
            LastCapFirst
            TitleLastFirstSuffix
            TitleLastCapFirstSuffix
            LastCommaFirst
            LastCapCommaFirst
            LastCommaFirstMiddle
            LastCapCommaFirstMiddle
            LastCommaFirstMI
            LastCapCommaFirstMI
        End Enum

        ''' <summary>
        ''' Returns the name laid out as displayForm says. Null and empty parts are treated alike
        ''' through String.IsNullOrEmpty and are dropped together with the separator that would have
        ''' led to them, so any subset of parts can be passed. Parts that the chosen form does not
        ''' name are ignored, for example nameTitle and nameSuffix under FirstMiddleLast. Parts are
        ''' appended as given, without trimming; only upper-casing and initials change them.
        ''' </summary>
        Public Shared Function GetDisplayName(displayForm As Zalnezo.Globalization.DisplayName.DisplayNames, nameTitle As String, nameFirst As String, nameMiddle As String, nameLast As String, nameSuffix As String, Optional useNamePlaceholders As Boolean = False) As String
            ' With placeholders on, each empty part is replaced before layout, so the Select Case
            ' below sees those parts as present and emits their separators, showing the full shape
            ' of the chosen form.
            If useNamePlaceholders Then
                ' A new ResourceManager is created on every call with placeholders. Strings come
                ' from the Zalnezo.Strings resources of this assembly, resolved for the current UI
                ' culture.
                Dim RM As New System.Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly)
                ' Only empty parts are replaced, so a supplied value is kept. The middle
                ' placeholder set here is later recognised by GetMiddleInitial, which compares
                ' against the same resource string.
                If String.IsNullOrEmpty(nameTitle) Then nameTitle = RM.GetString("IdentityNameTitlePlaceholder")
                If String.IsNullOrEmpty(nameFirst) Then nameFirst = RM.GetString("IdentityNameFirstPlaceholder")
                If String.IsNullOrEmpty(nameMiddle) Then nameMiddle = RM.GetString("IdentityNameMiddlePlaceholder")
                If String.IsNullOrEmpty(nameLast) Then nameLast = RM.GetString("IdentityNameLastPlaceholder")
                If String.IsNullOrEmpty(nameSuffix) Then nameSuffix = RM.GetString("IdentityNameSuffixPlaceholder")
            End If

            ' Every case follows one spacing rule. After appending a part, it appends a separator
            ' only when at least one later part of that form is non-empty, so a skipped part
            ' leaves no separator behind and nothing trails the last part. Example with
            ' FirstMiddleLast: first "Ann", middle empty and last "Lee" give "Ann", then a space
            ' because last is present, then no middle, then "Lee", so "Ann Lee".
            Select Case displayForm
                ' With first "Ann" and last empty the result is "Ann" with no trailing space. With
                ' first empty and last "Lee" it is "Lee", and with both empty it is an empty
                ' string.
                Case Zalnezo.Globalization.DisplayName.DisplayNames.FirstLast
                    Dim sbFormName As New System.Text.StringBuilder
                    If Not String.IsNullOrEmpty(nameFirst) Then
                        sbFormName.Append(nameFirst)
                        If Not String.IsNullOrEmpty(nameLast) Then sbFormName.Append(" "c)
                    End If
                    If Not String.IsNullOrEmpty(nameLast) Then sbFormName.Append(nameLast)
                    Return sbFormName.ToString
                ' Same as FirstLast except that the last name is upper-cased.
                Case Zalnezo.Globalization.DisplayName.DisplayNames.FirstLastCap
                    Dim sbFormName As New System.Text.StringBuilder
                    If Not String.IsNullOrEmpty(nameFirst) Then
                        sbFormName.Append(nameFirst)
                        If Not String.IsNullOrEmpty(nameLast) Then sbFormName.Append(" "c)
                    End If
                    ' ToUpper uses the current culture's casing rules, so the capitals produced
                    ' depend on the thread culture.
                    If Not String.IsNullOrEmpty(nameLast) Then sbFormName.Append(nameLast.ToUpper)
                    Return sbFormName.ToString
                Case Zalnezo.Globalization.DisplayName.DisplayNames.FirstMiddleLast
                    Dim sbFormName As New System.Text.StringBuilder
                    If Not String.IsNullOrEmpty(nameFirst) Then
                        sbFormName.Append(nameFirst)
                        ' A space follows the first name if either the middle or the last name
                        ' will be appended. So "Ann" followed only by last "Lee" still gets its
                        ' separator.
                        If Not String.IsNullOrEmpty(nameMiddle) Or Not String.IsNullOrEmpty(nameLast) Then sbFormName.Append(" "c)
                    End If
                    If Not String.IsNullOrEmpty(nameMiddle) Then
                        sbFormName.Append(nameMiddle)
                        If Not String.IsNullOrEmpty(nameLast) Then sbFormName.Append(" "c)
                    End If
                    If Not String.IsNullOrEmpty(nameLast) Then sbFormName.Append(nameLast)
                    Return sbFormName.ToString
                Case Zalnezo.Globalization.DisplayName.DisplayNames.FirstMiddleLastCap
                    Dim sbFormName As New System.Text.StringBuilder
                    If Not String.IsNullOrEmpty(nameFirst) Then
                        sbFormName.Append(nameFirst)
                        If Not String.IsNullOrEmpty(nameMiddle) Or Not String.IsNullOrEmpty(nameLast) Then sbFormName.Append(" "c)
                    End If
                    If Not String.IsNullOrEmpty(nameMiddle) Then
                        sbFormName.Append(nameMiddle)
                        If Not String.IsNullOrEmpty(nameLast) Then sbFormName.Append(" "c)
                    End If
                    If Not String.IsNullOrEmpty(nameLast) Then sbFormName.Append(nameLast.ToUpper)
                    Return sbFormName.ToString
                ' Like FirstMiddleLast, but the middle name is replaced by its initials: first
                ' "Ann", middle "Marie Claire" and last "Lee" give "Ann M. C. Lee".
                Case Zalnezo.Globalization.DisplayName.DisplayNames.FirstMILast
                    Dim sbFormName As New System.Text.StringBuilder
                    If Not String.IsNullOrEmpty(nameFirst) Then
                        sbFormName.Append(nameFirst)
                        If Not String.IsNullOrEmpty(nameMiddle) Or Not String.IsNullOrEmpty(nameLast) Then sbFormName.Append(" "c)
                    End If
                    If Not String.IsNullOrEmpty(nameMiddle) Then
                        ' The placeholder flag is passed on so that a middle-name placeholder
                        ' inserted above becomes the initial placeholder instead of its first
                        ' letter.
                        sbFormName.Append(GetMiddleInitial(nameMiddle, useNamePlaceholders))
                        If Not String.IsNullOrEmpty(nameLast) Then sbFormName.Append(" "c)
                    End If
                    If Not String.IsNullOrEmpty(nameLast) Then sbFormName.Append(nameLast)
                    Return sbFormName.ToString
                Case Zalnezo.Globalization.DisplayName.DisplayNames.FirstMILastCap
                    Dim sbFormName As New System.Text.StringBuilder
                    If Not String.IsNullOrEmpty(nameFirst) Then
                        sbFormName.Append(nameFirst)
                        If Not String.IsNullOrEmpty(nameMiddle) Or Not String.IsNullOrEmpty(nameLast) Then sbFormName.Append(" "c)
                    End If
                    If Not String.IsNullOrEmpty(nameMiddle) Then
                        sbFormName.Append(GetMiddleInitial(nameMiddle, useNamePlaceholders))
                        If Not String.IsNullOrEmpty(nameLast) Then sbFormName.Append(" "c)
                    End If
                    If Not String.IsNullOrEmpty(nameLast) Then sbFormName.Append(nameLast.ToUpper)
                    Return sbFormName.ToString

                ' Title forms put the title first and the suffix last around the core name. With
                ' title "Dr", first empty, last "Lee" and suffix "Jr", the title gets a space
                ' because later parts exist. First is skipped, and last gets a space because the
                ' suffix exists, giving "Dr Lee Jr".
                Case Zalnezo.Globalization.DisplayName.DisplayNames.TitleFirstLastSuffix
                    Dim sbFormName As New System.Text.StringBuilder
                    If Not String.IsNullOrEmpty(nameTitle) Then
                        sbFormName.Append(nameTitle)
                        ' The title's separator looks ahead at all three later parts of this form,
                        ' not just the next one. So a missing first name does not drop the space
                        ' before the last name.
                        If Not String.IsNullOrEmpty(nameFirst) Or Not String.IsNullOrEmpty(nameLast) Or Not String.IsNullOrEmpty(nameSuffix) Then sbFormName.Append(" "c)
                    End If
                    If Not String.IsNullOrEmpty(nameFirst) Then
                        sbFormName.Append(nameFirst)
                        If Not String.IsNullOrEmpty(nameLast) Or Not String.IsNullOrEmpty(nameSuffix) Then sbFormName.Append(" "c)
                    End If
                    If Not String.IsNullOrEmpty(nameLast) Then
                        sbFormName.Append(nameLast)
                        If Not String.IsNullOrEmpty(nameSuffix) Then sbFormName.Append(" "c)
                    End If
                    If Not String.IsNullOrEmpty(nameSuffix) Then sbFormName.Append(nameSuffix)
                    Return sbFormName.ToString
                ' Same layout as TitleFirstLastSuffix, with the last name upper-cased.
                Case Zalnezo.Globalization.DisplayName.DisplayNames.TitleFirstLastCapSuffix
                    Dim sbFormName As New System.Text.StringBuilder
                    If Not String.IsNullOrEmpty(nameTitle) Then
                        sbFormName.Append(nameTitle)
                        If Not String.IsNullOrEmpty(nameFirst) Or Not String.IsNullOrEmpty(nameLast) Or Not String.IsNullOrEmpty(nameSuffix) Then sbFormName.Append(" "c)
                    End If
                    If Not String.IsNullOrEmpty(nameFirst) Then
                        sbFormName.Append(nameFirst)
                        If Not String.IsNullOrEmpty(nameLast) Or Not String.IsNullOrEmpty(nameSuffix) Then sbFormName.Append(" "c)
                    End If
                    If Not String.IsNullOrEmpty(nameLast) Then
                        sbFormName.Append(nameLast.ToUpper)
                        If Not String.IsNullOrEmpty(nameSuffix) Then sbFormName.Append(" "c)
                    End If
                    If Not String.IsNullOrEmpty(nameSuffix) Then sbFormName.Append(nameSuffix)
                    Return sbFormName.ToString
                ' Because of the four-part look-ahead after the title, a title alone, such as "Dr"
                ' with every other part empty, comes out as just "Dr".
                Case Zalnezo.Globalization.DisplayName.DisplayNames.TitleFirstMiddleLastSuffix
                    Dim sbFormName As New System.Text.StringBuilder
                    If Not String.IsNullOrEmpty(nameTitle) Then
                        sbFormName.Append(nameTitle)
                        If Not String.IsNullOrEmpty(nameFirst) Or Not String.IsNullOrEmpty(nameMiddle) Or Not String.IsNullOrEmpty(nameLast) Or Not String.IsNullOrEmpty(nameSuffix) Then sbFormName.Append(" "c)
                    End If
                    If Not String.IsNullOrEmpty(nameFirst) Then
                        sbFormName.Append(nameFirst)
                        If Not String.IsNullOrEmpty(nameMiddle) Or Not String.IsNullOrEmpty(nameLast) Or Not String.IsNullOrEmpty(nameSuffix) Then sbFormName.Append(" "c)
                    End If
                    If Not String.IsNullOrEmpty(nameMiddle) Then
                        sbFormName.Append(nameMiddle)
                        If Not String.IsNullOrEmpty(nameLast) Or Not String.IsNullOrEmpty(nameSuffix) Then sbFormName.Append(" "c)
                    End If
                    If Not String.IsNullOrEmpty(nameLast) Then
                        sbFormName.Append(nameLast)
                        If Not String.IsNullOrEmpty(nameSuffix) Then sbFormName.Append(" "c)
                    End If
                    If Not String.IsNullOrEmpty(nameSuffix) Then sbFormName.Append(nameSuffix)
                    Return sbFormName.ToString
                Case Zalnezo.Globalization.DisplayName.DisplayNames.TitleFirstMiddleLastCapSuffix
                    Dim sbFormName As New System.Text.StringBuilder
                    If Not String.IsNullOrEmpty(nameTitle) Then
                        sbFormName.Append(nameTitle)
                        If Not String.IsNullOrEmpty(nameFirst) Or Not String.IsNullOrEmpty(nameMiddle) Or Not String.IsNullOrEmpty(nameLast) Or Not String.IsNullOrEmpty(nameSuffix) Then sbFormName.Append(" "c)
                    End If
                    If Not String.IsNullOrEmpty(nameFirst) Then
                        sbFormName.Append(nameFirst)
                        If Not String.IsNullOrEmpty(nameMiddle) Or Not String.IsNullOrEmpty(nameLast) Or Not String.IsNullOrEmpty(nameSuffix) Then sbFormName.Append(" "c)
                    End If
                    If Not String.IsNullOrEmpty(nameMiddle) Then
                        sbFormName.Append(nameMiddle)
                        If Not String.IsNullOrEmpty(nameLast) Or Not String.IsNullOrEmpty(nameSuffix) Then sbFormName.Append(" "c)
                    End If
                    If Not String.IsNullOrEmpty(nameLast) Then
                        sbFormName.Append(nameLast.ToUpper)
                        If Not String.IsNullOrEmpty(nameSuffix) Then sbFormName.Append(" "c)
                    End If
                    If Not String.IsNullOrEmpty(nameSuffix) Then sbFormName.Append(nameSuffix)
                    Return sbFormName.ToString
                ' Middle initials sit between the first and last names, and the space after them
                ' depends on the last name or suffix. For example, title "Dr", first "Ann", middle
                ' "Marie", last empty and suffix "PhD" give "Dr Ann M. PhD".
                Case Zalnezo.Globalization.DisplayName.DisplayNames.TitleFirstMILastSuffix
                    Dim sbFormName As New System.Text.StringBuilder
                    If Not String.IsNullOrEmpty(nameTitle) Then
                        sbFormName.Append(nameTitle)
                        If Not String.IsNullOrEmpty(nameFirst) Or Not String.IsNullOrEmpty(nameMiddle) Or Not String.IsNullOrEmpty(nameLast) Or Not String.IsNullOrEmpty(nameSuffix) Then sbFormName.Append(" "c)
                    End If
                    If Not String.IsNullOrEmpty(nameFirst) Then
                        sbFormName.Append(nameFirst)
                        If Not String.IsNullOrEmpty(nameMiddle) Or Not String.IsNullOrEmpty(nameLast) Or Not String.IsNullOrEmpty(nameSuffix) Then sbFormName.Append(" "c)
                    End If
                    If Not String.IsNullOrEmpty(nameMiddle) Then
                        sbFormName.Append(GetMiddleInitial(nameMiddle, useNamePlaceholders))
                        If Not String.IsNullOrEmpty(nameLast) Or Not String.IsNullOrEmpty(nameSuffix) Then sbFormName.Append(" "c)
                    End If
                    If Not String.IsNullOrEmpty(nameLast) Then
                        sbFormName.Append(nameLast)
                        If Not String.IsNullOrEmpty(nameSuffix) Then sbFormName.Append(" "c)
                    End If
                    If Not String.IsNullOrEmpty(nameSuffix) Then sbFormName.Append(nameSuffix)
                    Return sbFormName.ToString
                ' Same as TitleFirstMILastSuffix, with the last name upper-cased.
                Case Zalnezo.Globalization.DisplayName.DisplayNames.TitleFirstMILastCapSuffix
                    Dim sbFormName As New System.Text.StringBuilder
                    If Not String.IsNullOrEmpty(nameTitle) Then
                        sbFormName.Append(nameTitle)
                        If Not String.IsNullOrEmpty(nameFirst) Or Not String.IsNullOrEmpty(nameMiddle) Or Not String.IsNullOrEmpty(nameLast) Or Not String.IsNullOrEmpty(nameSuffix) Then sbFormName.Append(" "c)
                    End If
                    If Not String.IsNullOrEmpty(nameFirst) Then
                        sbFormName.Append(nameFirst)
                        If Not String.IsNullOrEmpty(nameMiddle) Or Not String.IsNullOrEmpty(nameLast) Or Not String.IsNullOrEmpty(nameSuffix) Then sbFormName.Append(" "c)
                    End If
                    If Not String.IsNullOrEmpty(nameMiddle) Then
                        sbFormName.Append(GetMiddleInitial(nameMiddle, useNamePlaceholders))
                        If Not String.IsNullOrEmpty(nameLast) Or Not String.IsNullOrEmpty(nameSuffix) Then sbFormName.Append(" "c)
                    End If
                    If Not String.IsNullOrEmpty(nameLast) Then
                        sbFormName.Append(nameLast.ToUpper)
                        If Not String.IsNullOrEmpty(nameSuffix) Then sbFormName.Append(" "c)
                    End If
                    If Not String.IsNullOrEmpty(nameSuffix) Then sbFormName.Append(nameSuffix)
                    Return sbFormName.ToString

                ' Last-first forms reverse the order with a plain space: last "Lee" and first
                ' "Ann" give "Lee Ann".
                Case Zalnezo.Globalization.DisplayName.DisplayNames.LastFirst
                    Dim sbFormName As New System.Text.StringBuilder
                    If Not String.IsNullOrEmpty(nameLast) Then
                        sbFormName.Append(nameLast)
                        If Not String.IsNullOrEmpty(nameFirst) Then sbFormName.Append(" "c)
                    End If
                    If Not String.IsNullOrEmpty(nameFirst) Then sbFormName.Append(nameFirst)
                    Return sbFormName.ToString
                Case Zalnezo.Globalization.DisplayName.DisplayNames.LastCapFirst
                    Dim sbFormName As New System.Text.StringBuilder
                    If Not String.IsNullOrEmpty(nameLast) Then
                        sbFormName.Append(nameLast.ToUpper)
                        If Not String.IsNullOrEmpty(nameFirst) Then sbFormName.Append(" "c)
                    End If
                    If Not String.IsNullOrEmpty(nameFirst) Then sbFormName.Append(nameFirst)
                    Return sbFormName.ToString
                ' Title, then last, then first, then suffix: title "Mr", last "Lee", first "Tom"
                ' and suffix "III" give "Mr Lee Tom III".
                Case Zalnezo.Globalization.DisplayName.DisplayNames.TitleLastFirstSuffix
                    Dim sbFormName As New System.Text.StringBuilder
                    If Not String.IsNullOrEmpty(nameTitle) Then
                        sbFormName.Append(nameTitle)
                        If Not String.IsNullOrEmpty(nameLast) Or Not String.IsNullOrEmpty(nameFirst) Or Not String.IsNullOrEmpty(nameSuffix) Then sbFormName.Append(" "c)
                    End If
                    If Not String.IsNullOrEmpty(nameLast) Then
                        sbFormName.Append(nameLast)
                        If Not String.IsNullOrEmpty(nameFirst) Or Not String.IsNullOrEmpty(nameSuffix) Then sbFormName.Append(" "c)
                    End If
                    If Not String.IsNullOrEmpty(nameFirst) Then
                        sbFormName.Append(nameFirst)
                        If Not String.IsNullOrEmpty(nameSuffix) Then sbFormName.Append(" "c)
                    End If
                    If Not String.IsNullOrEmpty(nameSuffix) Then sbFormName.Append(nameSuffix)
                    Return sbFormName.ToString
                ' Same as TitleLastFirstSuffix, with the last name upper-cased.
                Case Zalnezo.Globalization.DisplayName.DisplayNames.TitleLastCapFirstSuffix
                    Dim sbFormName As New System.Text.StringBuilder
                    If Not String.IsNullOrEmpty(nameTitle) Then
                        sbFormName.Append(nameTitle)
                        If Not String.IsNullOrEmpty(nameLast) Or Not String.IsNullOrEmpty(nameFirst) Or Not String.IsNullOrEmpty(nameSuffix) Then sbFormName.Append(" "c)
                    End If
                    If Not String.IsNullOrEmpty(nameLast) Then
                        sbFormName.Append(nameLast.ToUpper)
                        If Not String.IsNullOrEmpty(nameFirst) Or Not String.IsNullOrEmpty(nameSuffix) Then sbFormName.Append(" "c)
                    End If
                    If Not String.IsNullOrEmpty(nameFirst) Then
                        sbFormName.Append(nameFirst)
                        If Not String.IsNullOrEmpty(nameSuffix) Then sbFormName.Append(" "c)
                    End If
                    If Not String.IsNullOrEmpty(nameSuffix) Then sbFormName.Append(nameSuffix)
                    Return sbFormName.ToString

                ' Comma forms put a comma and a space after the last name, and a plain space only
                ' inside the first and middle group. Last "Lee" and first "Ann" give "Lee, Ann".
                ' With first empty the comma is dropped, giving "Lee".
                Case Zalnezo.Globalization.DisplayName.DisplayNames.LastCommaFirst
                    Dim sbFormName As New System.Text.StringBuilder
                    If Not String.IsNullOrEmpty(nameLast) Then
                        sbFormName.Append(nameLast)
                        If Not String.IsNullOrEmpty(nameFirst) Then sbFormName.Append(", ")
                    End If
                    If Not String.IsNullOrEmpty(nameFirst) Then sbFormName.Append(nameFirst)
                    Return sbFormName.ToString
                Case Zalnezo.Globalization.DisplayName.DisplayNames.LastCapCommaFirst
                    Dim sbFormName As New System.Text.StringBuilder
                    If Not String.IsNullOrEmpty(nameLast) Then
                        sbFormName.Append(nameLast.ToUpper)
                        If Not String.IsNullOrEmpty(nameFirst) Then sbFormName.Append(", ")
                    End If
                    If Not String.IsNullOrEmpty(nameFirst) Then sbFormName.Append(nameFirst)
                    Return sbFormName.ToString
                Case Zalnezo.Globalization.DisplayName.DisplayNames.LastCommaFirstMiddle
                    Dim sbFormName As New System.Text.StringBuilder
                    If Not String.IsNullOrEmpty(nameLast) Then
                        sbFormName.Append(nameLast)
                        ' The comma is added when either the first or the middle name follows, so
                        ' last "Lee", first empty and middle "Marie" give "Lee, Marie".
                        If Not String.IsNullOrEmpty(nameFirst) Or Not String.IsNullOrEmpty(nameMiddle) Then sbFormName.Append(", ")
                    End If
                    If Not String.IsNullOrEmpty(nameFirst) Then
                        sbFormName.Append(nameFirst)
                        If Not String.IsNullOrEmpty(nameMiddle) Then sbFormName.Append(" "c)
                    End If
                    If Not String.IsNullOrEmpty(nameMiddle) Then sbFormName.Append(nameMiddle)
                    Return sbFormName.ToString
                Case Zalnezo.Globalization.DisplayName.DisplayNames.LastCapCommaFirstMiddle
                    Dim sbFormName As New System.Text.StringBuilder
                    If Not String.IsNullOrEmpty(nameLast) Then
                        sbFormName.Append(nameLast.ToUpper)
                        If Not String.IsNullOrEmpty(nameFirst) Or Not String.IsNullOrEmpty(nameMiddle) Then sbFormName.Append(", ")
                    End If
                    If Not String.IsNullOrEmpty(nameFirst) Then
                        sbFormName.Append(nameFirst)
                        If Not String.IsNullOrEmpty(nameMiddle) Then sbFormName.Append(" "c)
                    End If
                    If Not String.IsNullOrEmpty(nameMiddle) Then sbFormName.Append(nameMiddle)
                    Return sbFormName.ToString
                ' Last "Lee", first "Ann" and middle "Marie Claire" give "Lee, Ann M. C.".
                Case Zalnezo.Globalization.DisplayName.DisplayNames.LastCommaFirstMI
                    Dim sbFormName As New System.Text.StringBuilder
                    If Not String.IsNullOrEmpty(nameLast) Then
                        sbFormName.Append(nameLast)
                        If Not String.IsNullOrEmpty(nameFirst) Or Not String.IsNullOrEmpty(nameMiddle) Then sbFormName.Append(", ")
                    End If
                    If Not String.IsNullOrEmpty(nameFirst) Then
                        sbFormName.Append(nameFirst)
                        If Not String.IsNullOrEmpty(nameMiddle) Then sbFormName.Append(" "c)
                    End If
                    If Not String.IsNullOrEmpty(nameMiddle) Then sbFormName.Append(GetMiddleInitial(nameMiddle, useNamePlaceholders))
                    Return sbFormName.ToString
                ' Same as LastCommaFirstMI with the last name upper-cased, for example "LEE, Ann
                ' M. C.".
                Case Zalnezo.Globalization.DisplayName.DisplayNames.LastCapCommaFirstMI
                    Dim sbFormName As New System.Text.StringBuilder
                    If Not String.IsNullOrEmpty(nameLast) Then
                        sbFormName.Append(nameLast.ToUpper)
                        If Not String.IsNullOrEmpty(nameFirst) Or Not String.IsNullOrEmpty(nameMiddle) Then sbFormName.Append(", ")
                    End If
                    If Not String.IsNullOrEmpty(nameFirst) Then
                        sbFormName.Append(nameFirst)
                        If Not String.IsNullOrEmpty(nameMiddle) Then sbFormName.Append(" "c)
                    End If
                    If Not String.IsNullOrEmpty(nameMiddle) Then sbFormName.Append(GetMiddleInitial(nameMiddle, useNamePlaceholders))
                    Return sbFormName.ToString
            End Select
            ' Reached for None and for any value outside the enum, since no Case returns for them.
            ' The placeholders filled above do not change this.
            Return String.Empty
        End Function

        ''' <summary>
        ''' Turns a middle name into initials separated by spaces, each being a first character
        ''' followed by a period. When placeholders are on and the middle name matches the localized
        ''' middle placeholder, it returns the localized initial placeholder instead of a letter
        ''' taken from the placeholder text.
        ''' </summary>
        Private Shared Function GetMiddleInitial(nameMiddle As String, useNamePlaceholders As Boolean) As String
            ' Covers direct calls with an empty name; the callers in GetDisplayName already skip
            ' empty middle names.
            If String.IsNullOrEmpty(nameMiddle) Then Return String.Empty
            If useNamePlaceholders Then
                ' A separate ResourceManager is created here, reading the same Zalnezo.Strings
                ' resources as GetDisplayName.
                Dim RM As New System.Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly)
                ' String.Compare with no options compares case-sensitively under the current
                ' culture and returns 0 on a match. A middle name that differs from the
                ' placeholder only in case therefore falls through and is turned into initials.
                If String.Compare(RM.GetString("IdentityNameMiddlePlaceholder"), nameMiddle) = 0 Then Return RM.GetString("IdentityNameMIPlaceholder")
            End If

            ' Splitting on single spaces keeps empty entries for leading, trailing or repeated
            ' spaces. For example, "Marie  Claire" gives "Marie", "" and "Claire", and the loop
            ' skips the empty entry.
            Dim aryNames() As String = nameMiddle.Split(" "c)
            Dim sbInitials As New System.Text.StringBuilder

            For i As Integer = 0 To aryNames.GetUpperBound(0)
                If Not String.IsNullOrEmpty(aryNames(i)) Then
                    ' Takes only the first UTF-16 character of each word, and hyphens are not
                    ' split on, so "Marie-Claire" gives "M.".
                    sbInitials.Append(aryNames(i).Substring(0, 1))
                    sbInitials.Append("."c)
                    ' A space follows each initial that is not in the last array slot, so an empty
                    ' last slot leaves a trailing space. For example, "Marie " splits into "Marie"
                    ' and "", producing "M. ", which the TrimEnd below removes.
                    If i < aryNames.GetUpperBound(0) Then sbInitials.Append(" "c)
                End If
            Next

            ' A middle name made only of spaces yields no initials and so returns an empty string.
            Return sbInitials.ToString.TrimEnd(" "c)
        End Function
    End Class
End Class
