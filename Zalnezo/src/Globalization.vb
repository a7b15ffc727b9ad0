' Holds the program's shared locale data and helpers: a fixed table of dialing codes, a lazily
' built language list, and properties that work out the machine's and the thread's default
' culture, country and language. The default-culture properties wrap their lookups in Try blocks
' and fall back to en-US or English, so they return a value even when the system reports an
' unusable culture. SystemDefaultCountry builds on SystemDefaultCulture, and
' ApplicationDefaultLanguage builds on Languages. RemoveDiacritics stands apart and strips accent
' marks from text.
Imports System.Globalization

Partial Public Class Globalization

    ''' <summary>
    ''' Each code is a plus sign followed by one to three digits. The entries are in ordinal string
    ''' order, so "+27" comes after "+269" and "+7" after "+692". No entry is the leading part of
    ''' another, so a number's digits can match only one code.
    ''' </summary>
    Public Shared ReadOnly CallingCodes As CallingCodeCollection = New CallingCodeCollection(New String() {"+1", "+20", "+211", "+212", "+213", "+216", "+218", "+220", "+221", "+222", "+223", "+224", "+225", "+226", "+227", "+228", "+229", "+230", "+231", "+232", "+233", "+234", "+235", "+236", "+237", "+238", "+239", "+240", "+241", "+242", "+243", "+244", "+245", "+246", "+247", "+248", "+249", "+250", "+251", "+252", "+253", "+254", "+255", "+256", "+257", "+258", "+260", "+261", "+262", "+263", "+264", "+265", "+266", "+267", "+268", "+269", "+27", "+290", "+291", "+297", "+298", "+299", "+30", "+31", "+32", "+33", "+34", "+350", "+351", "+352", "+353", "+354", "+355", "+356", "+357", "+358", "+359", "+36", "+370", "+371", "+372", "+373", "+374", "+375", "+376", "+377", "+378", "+379", "+380", "+381", "+382", "+385", "+386", "+387", "+389", "+39", "+40", "+41", "+420", "+421", "+423", "+43", "+44", "+45", "+46", "+47", "+48", "+49", "+500", "+501", "+502", "+503", "+504", "+505", "+506", "+507", "+508", "+509", "+51", "+52", "+53", "+54", "+55", "+56", "+57", "+58", "+590", "+591", "+592", "+593", "+594", "+595", "+596", "+597", "+598", "+599", "+60", "+61", "+62", "+63", "+64", "+65", "+66", "+670", "+672", "+673", "+674", "+675", "+676", "+677", "+678", "+679", "+680", "+681", "+682", "+683", "+685", "+686", "+687", "+688", "+689", "+690", "+691", "+692", "+7", "+800", "+808", "+81", "+82", "+84", "+850", "+852", "+853", "+855", "+856", "+86", "+870", "+878", "+880", "+881", "+882", "+883", "+886", "+888", "+90", "+91", "+92", "+93", "+94", "+95", "+960", "+961", "+962", "+963", "+964", "+965", "+966", "+967", "+968", "+970", "+971", "+972", "+973", "+974", "+975", "+976", "+977", "+98", "+992", "+993", "+994", "+995", "+996", "+998"})

    Private Shared m_Countries As CountryCollection

    Public Shared ReadOnly Property SystemDefaultCulture() As CultureInfo
        Get
            ' Builds a culture from the LCID that Win32.GetUserDefaultLCID returns. If the
            ' CultureInfo constructor throws, for example on an id it does not support, the
            ' fallback is en-US rather than an exception.
            Try
                Return New CultureInfo(Win32.GetUserDefaultLCID())
            Catch
                Return New CultureInfo("en-US")
            End Try
        End Get
    End Property

    Public Shared ReadOnly Property SystemDefaultUICulture() As CultureInfo
        Get
            ' Reads the culture of the installed operating system, not the thread's
            ' CurrentUICulture. Any exception while reading it gives en-US instead.
            Try
                Return CultureInfo.InstalledUICulture
            Catch
                Return New CultureInfo("en-US")
            End Try
        End Get
    End Property

    Public Shared ReadOnly Property SystemDefaultCountry() As Country
        Get
            ' Traced example: an en-US culture gives a RegionInfo whose TwoLetterISORegionName is
            ' "US", and "US" is the key passed to Countries. Unlike the two culture properties,
            ' this one has no Try block. An exception from RegionInfo or from the Countries lookup
            ' reaches the caller.
            Dim DefaultCulture As CultureInfo = SystemDefaultCulture
            Dim DefaultRegion As RegionInfo = New RegionInfo(DefaultCulture.LCID)
            Return Countries(DefaultRegion.TwoLetterISORegionName)
        End Get
    End Property

    Public Shared ReadOnly Property ApplicationDefaultLanguage() As Language
        Get
            ' Uses the calling thread's UI culture, so different threads can get different
            ' answers.
            Dim AppUICulture As CultureInfo = Threading.Thread.CurrentThread.CurrentUICulture
            Dim AppLang As Language
            Try
                ' A neutral culture such as "fr" is looked up by its own LCID. A specific culture
                ' such as "fr-CA" is looked up through its parent, "fr", because the table lists
                ' languages without regions.
                If AppUICulture.IsNeutralCulture Then
                    AppLang = Languages(AppUICulture.LCID)
                Else
                    AppLang = Languages(AppUICulture.Parent.LCID)
                End If
                ' A lookup that returns Nothing and a lookup that throws both end at the "en"
                ' entry. The Languages table must therefore keep an "en" entry for this fallback
                ' to work.
                If AppLang Is Nothing Then AppLang = Languages("en")
            Catch
                AppLang = Languages("en")
            End Try
            Return AppLang
        End Get
    End Property

    ''' <summary>
    ''' Returns String.Empty, not Nothing, for both null and empty input, so callers can use the
    ''' result without a null check.
    ''' </summary>
    Public Shared Function RemoveDiacritics(ByVal s As String) As String
        If String.IsNullOrEmpty(s) Then
            Return String.Empty
        Else
            ' FormD splits a precomposed letter into its base letter and combining marks. For
            ' example, "é" becomes "e" followed by a combining acute accent, which has the
            ' NonSpacingMark category.
            Dim normalizedString As String = s.Normalize(Text.NormalizationForm.FormD)
            Dim stringBuilder As Text.StringBuilder = New Text.StringBuilder()
            For Each c As Char In normalizedString.ToCharArray()
                ' Only the combining marks are dropped, so "Café" becomes "Cafe". Letters with no
                ' canonical decomposition, such as "ø", have no separate mark to drop and pass
                ' through unchanged.
                If Char.GetUnicodeCategory(c) <> UnicodeCategory.NonSpacingMark Then
                    stringBuilder.Append(c)
                End If
            Next
            ' Recomposing to FormC joins any remaining base-and-mark pairs back into single
            ' characters, so the output is in the usual composed form.
            Return stringBuilder.ToString().Normalize(Text.NormalizationForm.FormC)
        End If
    End Function

    Private Shared m_Languages As LanguageCollection
    ''' <summary>
    ''' The table is built on the first read and stored in m_Languages. Every later read returns
    ''' that same collection instance, so changes made through it are seen by all callers.
    ''' </summary>
    Public Shared ReadOnly Property Languages() As LanguageCollection
        Get
            If m_Languages IsNot Nothing Then Return m_Languages
            ' Each entry gives an English name, the name in the language itself, a culture code
            ' and a number. The entries are in order of culture code, with the two Chinese
            ' variants keyed by the script codes zh-Hans and zh-Hant rather than a bare "zh".
            Dim Result As LanguageCollection = New LanguageCollection(New Language() {New Language("Afrikaans", "Afrikaans", "af", 54), _
                                                                                      New Language("Arabic", "العربية", "ar", 1), _
                                                                                      New Language("Assamese", "অসমীয়া", "as", &H4D), _
                                                                                      New Language("Bengali", "বাংলা", "bn", &H45), _
                                                                                      New Language("Czech", "česky", "cs", 5), _
                                                                                      New Language("German", "Deutsch", "de", 7), _
                                                                                      New Language("English", "English", "en", 9), _
                                                                                      New Language("Spanish", "Español", "es", 10), _
                                                                                      New Language("Estonian", "Eesti keel", "et", 37), _
                                                                                      New Language("French", "Français", "fr", 12), _
                                                                                      New Language("Irish", "Gaeilge", "ga", 60), _
                                                                                      New Language("Gujarati", "ગુજરાતી", "gu", 71), _
                                                                                      New Language("Hindi", "हिंदी", "hi", 57), _
                                                                                      New Language("Croatian", "Hrvatski", "hr", 26), _
                                                                                      New Language("Indonesian", "Bahasa Indonesia", "id", 33), _
                                                                                      New Language("Italian", "Italiano", "it", 16), _
                                                                                      New Language("Japanese", "日本語", "ja", 17), _
                                                                                      New Language("Kannada", "ಕನ್ನಡ", "kn", &H4B), _
                                                                                      New Language("Malayalam", "മലയാളം", "ml", &H4C), _
                                                                                      New Language("Marathi", "मराठी", "mr", 78), _
                                                                                      New Language("Malay", "bahasa Melayu", "ms", 62), _
                                                                                      New Language("Nepali", "नेपाली", "ne", 97), _
                                                                                      New Language("Dutch", "Nederlands", "nl", 19), _
                                                                                      New Language("Norwegian", "Norsk", "no", 20), _
                                                                                      New Language("Punjabi", "ਪੰਜਾਬੀ", "pa", 70), _
                                                                                      New Language("Polish", "polski", "pl", 21), _
                                                                                      New Language("Portuguese", "Português", "pt", 22), _
                                                                                      New Language("Romanian", "română", "ro", 24), _
                                                                                      New Language("Russian", "русский язык", "ru", 25), _
                                                                                      New Language("Sanskrit", "संस्कृतम्", "sa", &H4F), _
                                                                                      New Language("Southern Sotho", "Sesotho", "st", 0), _
                                                                                      New Language("Swedish", "svenska", "sv", 29), _
                                                                                      New Language("Tamil", "தமிழ்", "ta", 73), _
                                                                                      New Language("Telugu", "తెలుగు", "te", &H4A), _
                                                                                      New Language("Tswana", "Setswana", "tn", 50), _
                                                                                      New Language("Turkish", "Türkçe", "tr", 31), _
                                                                                      New Language("Ukranian", "Українська", "uk", 34), _
                                                                                      New Language("Urdu", "اردو", "ur", 32), _
                                                                                      New Language("Xhosa", "isiXhosa", "xh", 52), _
                                                                                      New Language("Chinese (Simplified)", "中文(简体)", "zh-Hans", 4), _
                                                                                      New Language("Chinese (Traditional)", "中文(繁體)", "zh-Hant", &H7C04), _
                                                                                      New Language("Zulu", "isiZulu", "zu", 53)})
            ' The cache is assigned only after the whole collection is built, so a reader never
            ' finds a half-filled m_Languages.
            m_Languages = Result
            Return Result
        End Get
    End Property

End Class
