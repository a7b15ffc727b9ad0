' Defines the globalization data model: languages, telephone calling codes, countries and their
' regions, each with a typed list built on CollectionBase. Countries and regions keep display
' names in a dictionary keyed by ISO language code, and both pick a name by trying the requested
' language, then "en", with special cases for zero or one entry. The collections find items by
' linear scan, and the name-based lookups go through GetDisplayName, so they match whatever name
' that fallback yields. Where no language is given, ApplicationDefaultLanguage is used, and a
' country's Regions are fetched through GetRegions on every read rather than stored.
Partial Public Class Globalization

    ''' <summary>
    ''' Fixed description of one language; ISOLanguageCode is the key that the display-name
    ''' dictionaries and the string lookup in LanguageCollection use.
    ''' </summary>
    Public Class Language
        Public ReadOnly Property EnglishName As String
        Public ReadOnly Property NativeName As String
        Public ReadOnly Property ISOLanguageCode As String
        Public ReadOnly Property LCID As Integer

        Public Overrides Function ToString() As String
            ' Shows the native name with the code in brackets after two spaces, e.g. native name
            ' Deutsch and code de give "Deutsch  [de]".
            Return Me.NativeName & "  [" & Me.ISOLanguageCode & "]"
        End Function

        Public Sub New(ByVal englishName As String, ByVal nativeName As String, ByVal isoLanguageCode As String, ByVal lcid As Integer)
            Me.EnglishName = englishName
            Me.NativeName = nativeName
            Me.ISOLanguageCode = isoLanguageCode
            Me.LCID = lcid
        End Sub
    End Class

    ''' <summary>
    ''' Holds a calling code in its plus-and-digits form; the constructor stores a value only when
    ''' it has that form, so Code always starts with a plus.
    ''' </summary>
    Public Class CallingCode
        Public ReadOnly Property Code As String

        Public ReadOnly Property LocationDisplayName As String
            Get
                ' A new ResourceManager is made on each read. The key uses the digits alone, so
                ' "+44" looks up "CountryCodeLocationDisplayName44"; a key that is not in the
                ' resources gives Nothing.
                Dim resourceManager = New Resources.ResourceManager("Zalnezo.CallingCode.Strings", Reflection.Assembly.GetExecutingAssembly)
                Return resourceManager.GetString("CountryCodeLocationDisplayName" & Code.TrimStart("+"c))
            End Get
        End Property

        Public Overrides Function ToString() As String
            Dim resourceManager = New Resources.ResourceManager("Zalnezo.CallingCode.Strings", Reflection.Assembly.GetExecutingAssembly)
            Try
                ' The template's {0} takes the code and {1} the location name. If the template
                ' resource is absent, GetString returns Nothing and Replace throws, which the
                ' Catch turns into an empty string.
                Return resourceManager.GetString("CallingCodeDisplayTemplate").Replace("{0}", Me.Code).Replace("{1}", resourceManager.GetString("CountryCodeLocationDisplayName" & Code.TrimStart("+"c)))
            Catch ex As Exception
                Return String.Empty
            End Try
        End Function


        Public Sub New(ByVal code As String)
            ' Accepts only text that begins with a plus and also parses as an Integer, whose
            ' default style allows a leading sign. For example, "+44" passes, "44" fails the first
            ' test and "+4a" fails the second. Every failure falls through to the exception below.
            If code.StartsWith("+", StringComparison.InvariantCultureIgnoreCase) Then
                Dim callingCodeValue As Integer
                If Integer.TryParse(code, callingCodeValue) Then
                    Me.Code = code
                    Return
                End If
            End If

            ' The message comes from a different resource set than the display strings used above.
            Dim resourceManager = New Resources.ResourceManager("Zalnezo.Strings", Reflection.Assembly.GetExecutingAssembly)
            Throw New ArgumentException(resourceManager.GetString("CallingCodeIncorrectFormatExceptionMessage"), "code")
        End Sub
    End Class

    ''' <summary>
    ''' Country record. CallingCode is kept as plain text here rather than as a CallingCode object,
    ''' so its format is not checked.
    ''' </summary>
    Public Class Country
        Public ReadOnly Property ISOCountryCode As String
        Public ReadOnly Property DisplayNames As Dictionary(Of String, String)
        Public ReadOnly Property AlternateNames As String

        Public ReadOnly Property Regions As RegionCollection
            Get
                ' Not cached: each read calls GetRegions again with this country's code.
                Return GetRegions(Me.ISOCountryCode)
            End Get
        End Property

        Public ReadOnly Property CallingCode As String

        Public Function GetDisplayName(ByVal language As String) As String
            ' Chooses by how many names exist. None gives an empty string, and a single entry is
            ' returned whatever language was asked for. With more, the requested language wins if
            ' present and non-empty, then English, then a fixed error text.
            Select Case DisplayNames.Count
                Case 0
                    Return String.Empty
                Case 1
                    Return DisplayNames.ElementAt(0).Value
                Case Else
                    If DisplayNames.ContainsKey(language) AndAlso (Not String.IsNullOrEmpty(DisplayNames(language))) Then
                        Return DisplayNames(language)
                    ElseIf DisplayNames.ContainsKey("en") AndAlso (Not String.IsNullOrEmpty(DisplayNames("en"))) Then
                        Return DisplayNames("en")
                    Else
                        Return "Error!  No resource"
                    End If
            End Select
        End Function

        Public Function GetAllNames(Optional ByVal language As Language = Nothing) As String()
            Dim names() As String
            ' Split yields at least one element even for an empty string, which is why the count
            ' below tests AlternateNames itself rather than names.Length.
            names = AlternateNames.Split(CChar(","))

            Dim pair As KeyValuePair(Of String, String)
            Dim index As Integer

            Dim alternateNameCount As Integer
            If String.IsNullOrEmpty(AlternateNames) Then
                alternateNameCount = 0
            Else
                alternateNameCount = names.Length
            End If

            ' VB declares the upper bound here, so the array holds DisplayNames.Count +
            ' alternateNameCount items. With no names at all the bound is -1 and the result
            ' is an empty array.
            Dim allCountryNames(DisplayNames.Count + alternateNameCount - 1) As String

            If language Is Nothing Then language = ApplicationDefaultLanguage

            ' Puts the requested language's name first, then the rest in the dictionary's
            ' enumeration order, skipping the key already used by an ordinal comparison. Example:
            ' names {en: Germany, de: Deutschland}, alternates "FRG,BRD" and language de give
            ' Deutschland, Germany, FRG, BRD in four slots.
            If DisplayNames.ContainsKey(language.ISOLanguageCode) Then
                allCountryNames(0) = DisplayNames.Item(language.ISOLanguageCode)
                index = 1

                For Each pair In DisplayNames
                    If String.Compare(pair.Key, language.ISOLanguageCode, StringComparison.Ordinal) <> 0 Then
                        allCountryNames(index) = pair.Value
                        index += 1
                    End If
                Next
            Else
                index = 0
                For Each pair In DisplayNames
                    allCountryNames(index) = pair.Value
                    index += 1
                Next
            End If

            ' Alternate names go last, exactly as split and without trimming, so "A, B"
            ' contributes "A" and " B".
            If alternateNameCount > 0 Then
                Dim name As String
                For Each name In names
                    allCountryNames(index) = name
                    index += 1
                Next
            End If

            Return allCountryNames
        End Function

        Public Sub New(ByVal ISOCountryCode As String, ByVal displayNames As Dictionary(Of String, String), ByVal alternateNames As String, ByVal callingCode As String)
            Me.ISOCountryCode = ISOCountryCode
            Me.DisplayNames = displayNames
            Me.AlternateNames = alternateNames
            Me.CallingCode = callingCode
        End Sub
    End Class

    ''' <summary>
    ''' Region record linked to its country by the Country text; unlike Country it also carries
    ''' comma-separated abbreviations.
    ''' </summary>
    Public Class Region
        Public ReadOnly Property Country As String
        Public ReadOnly Property DisplayNames As Dictionary(Of String, String)
        Public ReadOnly Property Abbreviations As String
        Public ReadOnly Property AlternateNames As String

        ''' <summary>
        ''' Same fallback rules as Country.GetDisplayName: an empty string for none, the sole entry
        ''' for one, then the requested language, English, or the fixed error text.
        ''' </summary>
        Public Function GetDisplayName(ByVal language As String) As String
            Select Case DisplayNames.Count
                Case 0
                    Return String.Empty
                Case 1
                    Return DisplayNames.ElementAt(0).Value
                Case Else
                    If DisplayNames.ContainsKey(language) AndAlso (Not String.IsNullOrEmpty(DisplayNames(language))) Then
                        Return DisplayNames(language)
                    ElseIf DisplayNames.ContainsKey("en") AndAlso (Not String.IsNullOrEmpty(DisplayNames("en"))) Then
                        Return DisplayNames("en")
                    Else
                        Return "Error!  No resource"
                    End If
            End Select
        End Function

        Public Function GetAllNames(Optional ByVal language As Language = Nothing) As String()
            Dim abbreviationList() As String
            ' As with alternate names, splitting an empty string still gives one element, so the
            ' count below checks Abbreviations directly.
            abbreviationList = Abbreviations.Split(CChar(","))

            Dim names() As String
            names = AlternateNames.Split(CChar(","))

            Dim pair As KeyValuePair(Of String, String)
            Dim index As Integer

            Dim abbreviationCount As Integer
            If String.IsNullOrEmpty(Abbreviations) Then
                abbreviationCount = 0
            Else
                abbreviationCount = abbreviationList.Length
            End If

            Dim alternateNameCount As Integer
            If String.IsNullOrEmpty(AlternateNames) Then
                alternateNameCount = 0
            Else
                alternateNameCount = names.Length
            End If

            ' Size is the sum of the three counts, and the slots are filled with display names,
            ' then abbreviations, then alternate names. Example: two display names, Abbreviations
            ' "CA" and empty AlternateNames give 2 + 1 + 0 = 3 slots.
            Dim allRegionNames(DisplayNames.Count + abbreviationCount + alternateNameCount - 1) As String

            If language Is Nothing Then language = ApplicationDefaultLanguage

            ' Same first-slot rule as in Country: the requested language's name leads when
            ' present, and the loop skips its key so it is not added twice.
            If DisplayNames.ContainsKey(language.ISOLanguageCode) Then
                allRegionNames(0) = DisplayNames.Item(language.ISOLanguageCode)
                index = 1

                For Each pair In DisplayNames
                    If String.Compare(pair.Key, language.ISOLanguageCode, StringComparison.Ordinal) <> 0 Then
                        allRegionNames(index) = pair.Value
                        index += 1
                    End If
                Next
            Else
                index = 0
                For Each pair In DisplayNames
                    allRegionNames(index) = pair.Value
                    index += 1
                Next
            End If

            If abbreviationCount > 0 Then
                Dim name As String
                For Each name In abbreviationList
                    allRegionNames(index) = name
                    index += 1
                Next
            End If

            If alternateNameCount > 0 Then
                Dim name As String
                For Each name In names
                    allRegionNames(index) = name
                    index += 1
                Next
            End If

            Return allRegionNames
        End Function

        Public Sub New(ByVal country As String, ByVal displayNames As Dictionary(Of String, String), ByVal abbreviations As String, ByVal alternateNames As String)
            Me.Country = country
            Me.DisplayNames = displayNames
            Me.Abbreviations = abbreviations
            Me.AlternateNames = alternateNames
        End Sub
    End Class

    ''' <summary>
    ''' Typed list of languages searchable by ISO code or by LCID.
    ''' </summary>
    Public Class LanguageCollection
        Inherits CollectionBase

        Default Public ReadOnly Property Item(ByVal ISOLanguageCode As String) As Language
            Get
                For Each L As Language In Me.List
                    ' Case-insensitive ordinal match, so "EN" finds "en". The first match in
                    ' insertion order wins, and no match gives Nothing.
                    If String.Compare(L.ISOLanguageCode, ISOLanguageCode, StringComparison.OrdinalIgnoreCase) = 0 Then
                        Return L
                    End If
                Next L
                Return Nothing
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal LCID As Integer) As Language
            Get
                For Each L As Language In Me.List
                    ' Linear scan by LCID; when several languages share an LCID, the earliest
                    ' added is returned.
                    If L.LCID = LCID Then
                        Return L
                    End If
                Next L
                Return Nothing
            End Get
        End Property

        Public Function Add(ByVal language As Language) As Integer
            ' Returns the index given by the underlying list, which is the new item's position.
            Return Me.List.Add(language)
        End Function

        Public Sub Remove(ByVal language As Language)
            ' Language does not override Equals, so this removes the very instance passed in, not
            ' another with equal fields; CollectionBase raises ArgumentException when it is
            ' absent.
            Me.List.Remove(language)
        End Sub

        Public Sub New(ByVal ParamArray languages() As Language)
            ' Items are added in argument order, which is also the order the lookups scan.
            For Each L As Language In languages
                Me.List.Add(L)
            Next L
        End Sub
    End Class

    ''' <summary>
    ''' Typed list of calling codes with lookup by code text.
    ''' </summary>
    Public Class CallingCodeCollection
        Inherits CollectionBase

        Default Public ReadOnly Property Item(ByVal code As String) As CallingCode
            Get
                For Each c As CallingCode In Me.List
                    ' Matches the stored text exactly, so the caller must include the plus: "+44"
                    ' can match, but "44" never can, because every stored code begins with one.
                    If c.Code = code Then
                        Return c
                    End If
                Next
                Return Nothing
            End Get
        End Property

        Public Function Add(ByVal callingCode As CallingCode) As Integer
            Return Me.List.Add(callingCode)
        End Function

        Public Sub Remove(ByVal callingCode As CallingCode)
            Me.List.Remove(callingCode)
        End Sub

        ''' <summary>
        ''' Takes raw strings and wraps each in a CallingCode, so one malformed entry throws
        ''' ArgumentException and no collection is returned.
        ''' </summary>
        Public Sub New(ByVal ParamArray codes() As String)
            For Each code As String In codes
                Me.List.Add(New CallingCode(code))
            Next
        End Sub
    End Class

    ''' <summary>
    ''' Typed list of countries searchable by position, by display name in a language, or by ISO
    ''' code.
    ''' </summary>
    Public Class CountryCollection
        Inherits CollectionBase

        Default Public ReadOnly Property Item(ByVal index As Integer) As Country
            Get
                ' Positional access; an index outside 0 to Count - 1 throws from the underlying
                ' list.
                Return DirectCast(Me.List(index), Country)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal displayName As String, ByVal language As Language) As Country
            Get
                If String.IsNullOrEmpty(displayName) Then Return Nothing
                If language Is Nothing Then language = ApplicationDefaultLanguage

                For Each C As Country In Me.List
                    ' Compares ordinally and case-sensitively against what GetDisplayName returns.
                    ' A country with a single name therefore matches that name under any language,
                    ' and one without the requested language matches on its English name.
                    If (String.Compare(displayName, C.GetDisplayName(language.ISOLanguageCode), StringComparison.Ordinal) = 0) Then
                        Return C
                    End If
                Next C
                Return Nothing
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal isoCountryCode As String) As Country
            Get
                ' Null or empty codes return Nothing at once; otherwise the first country whose
                ' code equals this one, ignoring case, is returned.
                If String.IsNullOrEmpty(isoCountryCode) Then Return Nothing

                For Each C As Country In Me.List
                    If (String.Compare(isoCountryCode, C.ISOCountryCode, StringComparison.OrdinalIgnoreCase) = 0) Then
                        Return C
                    End If
                Next C
                Return Nothing
            End Get
        End Property

        Public Function Add(ByVal country As Country) As Integer
            Return Me.List.Add(country)
        End Function

        Public Sub Remove(ByVal country As Country)
            Me.List.Remove(country)
        End Sub


        ''' <summary>
        ''' Countries are stored in argument order, which decides which of two equal matches a
        ''' lookup returns.
        ''' </summary>
        Public Sub New(ByVal ParamArray countries() As Country)
            For Each C As Country In countries
                Me.List.Add(C)
            Next
        End Sub
    End Class

    ''' <summary>
    ''' Typed list of regions with the same positional and display-name lookups as
    ''' CountryCollection, but with no lookup by code.
    ''' </summary>
    Public Class RegionCollection
        Inherits CollectionBase

        Default Public ReadOnly Property Item(ByVal index As Integer) As Region
            Get
                Return DirectCast(Me.List(index), Region)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal displayName As String, ByVal language As Language) As Region
            Get
                If String.IsNullOrEmpty(displayName) Then Return Nothing
                If language Is Nothing Then language = ApplicationDefaultLanguage

                For Each R As Region In Me.List
                    ' Same matching rules as the country lookup, including the single-name and
                    ' English fallbacks.
                    If (String.Compare(displayName, R.GetDisplayName(language.ISOLanguageCode), StringComparison.Ordinal) = 0) Then
                        Return R
                    End If
                Next R
                Return Nothing
            End Get
        End Property

        Public Function Add(ByVal region As Region) As Integer
            Return Me.List.Add(region)
        End Function

        Public Sub Remove(ByVal region As Region)
            Me.List.Remove(region)
        End Sub

        Public Sub New(ByVal ParamArray regions() As Region)
            ' Regions keep their argument order, so the earliest of two regions sharing a display
            ' name is the one found.
            For Each R As Region In regions
                Me.List.Add(R)
            Next R
        End Sub
    End Class

End Class

Partial Public Class Globalization
    Partial Public Class DisplayName

    End Class
End Class
