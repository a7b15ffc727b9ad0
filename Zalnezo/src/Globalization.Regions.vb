Partial Public Class Globalization

    ''' <summary>
    ''' Builds the regions (states, provinces, territories) of the country with the given two-letter
    ''' code. Country.Regions calls this on every read, so each call returns a new collection. A
    ''' country with no region list gets an empty collection, never Nothing.
    ''' </summary>
    Private Shared Function GetRegions(ByVal isoCountryCode As String) As RegionCollection
        ' The collection begins from an empty Region array and is grown only through Add. A code
        ' that matches no Case therefore leaves it untouched and it is returned with no regions.
        Dim l = New RegionCollection(New Region() {})
        ' A new Dictionary is assigned before every Add, so no two regions share one names object.
        ' Reusing and clearing a single dictionary would also change the names of regions added
        ' earlier, if Region keeps the reference it is given.
        Dim names As Dictionary(Of String, String)

        ' The code is matched as an exact string. Under Option Compare Binary, the language
        ' default, "au" or "AU " matches no Case and yields the empty collection. A Nothing code
        ' compares as an empty string, so it also falls through without throwing.
        Select Case isoCountryCode
            ' Keys in each names dictionary are two-letter language codes. Every region in this
            ' method has an "en" entry, so English is the one language that can be looked up for
            ' any region here. All eight Australian regions have only that entry.
            Case "AU"
                names = New Dictionary(Of String, String) From {{"en", "Australian Capital Territory"}}
                ' The first argument repeats the country code because region codes are reused
                ' across countries. For example, "NT" appears under both AU and CA, and "WA" under
                ' both AU and US. A region is only unique as a country code together with a region
                ' code.
                l.Add(New Region("AU", names, "ACT", ""))
                names = New Dictionary(Of String, String) From {{"en", "New South Wales"}}
                l.Add(New Region("AU", names, "NSW", ""))
                names = New Dictionary(Of String, String) From {{"en", "Northern Territory"}}
                l.Add(New Region("AU", names, "NT", ""))
                names = New Dictionary(Of String, String) From {{"en", "Queensland"}}
                l.Add(New Region("AU", names, "QLD", ""))
                names = New Dictionary(Of String, String) From {{"en", "South Australia"}}
                l.Add(New Region("AU", names, "SA", ""))
                names = New Dictionary(Of String, String) From {{"en", "Tasmania"}}
                l.Add(New Region("AU", names, "TAS", ""))
                names = New Dictionary(Of String, String) From {{"en", "Victoria"}}
                l.Add(New Region("AU", names, "VIC", ""))
                names = New Dictionary(Of String, String) From {{"en", "Western Australia"}}
                l.Add(New Region("AU", names, "WA", ""))
            ' Canada has 13 entries. Only BC, NB, NL, NS, NT, PE and QC carry an "fr" name. For
            ' AB, MB, NU, ON, SK and YT, a lookup for "fr" finds no key.
            Case "CA"
                names = New Dictionary(Of String, String) From {{"en", "Alberta"}}
                l.Add(New Region("CA", names, "AB", ""))
                ' Accented French names such as "Nouvelle-Écosse" and "Québec" sit directly in the
                ' source. The file must keep an encoding that preserves them, or the stored names
                ' change.
                names = New Dictionary(Of String, String) From {{"en", "British Columbia"}, {"fr", "Colombie-Britannique"}}
                l.Add(New Region("CA", names, "BC", ""))
                names = New Dictionary(Of String, String) From {{"en", "Manitoba"}}
                l.Add(New Region("CA", names, "MB", ""))
                names = New Dictionary(Of String, String) From {{"en", "New Brunswick"}, {"fr", "Nouveau-Brunswick"}}
                l.Add(New Region("CA", names, "NB", ""))
                names = New Dictionary(Of String, String) From {{"en", "Newfoundland and Labrador"}, {"fr", "Terre-Neuve-et-Labrador"}}
                ' NL and YT are the only regions in this method with a non-empty fourth argument.
                ' Every other region passes an empty string there.
                l.Add(New Region("CA", names, "NL", "Newfoundland"))
                names = New Dictionary(Of String, String) From {{"en", "Nova Scotia"}, {"fr", "Nouvelle-Écosse"}}
                l.Add(New Region("CA", names, "NS", ""))
                names = New Dictionary(Of String, String) From {{"en", "Northwest Territories"}, {"fr", "Territoires du Nord-Ouest"}}
                l.Add(New Region("CA", names, "NT", ""))
                names = New Dictionary(Of String, String) From {{"en", "Nunavut"}}
                l.Add(New Region("CA", names, "NU", ""))
                names = New Dictionary(Of String, String) From {{"en", "Ontario"}}
                l.Add(New Region("CA", names, "ON", ""))
                names = New Dictionary(Of String, String) From {{"en", "Prince Edward Island"}, {"fr", "Île-du-Prince-Édouard"}}
                l.Add(New Region("CA", names, "PE", ""))
                names = New Dictionary(Of String, String) From {{"en", "Quebec"}, {"fr", "Québec"}}
                l.Add(New Region("CA", names, "QC", ""))
                names = New Dictionary(Of String, String) From {{"en", "Saskatchewan"}}
                l.Add(New Region("CA", names, "SK", ""))
                names = New Dictionary(Of String, String) From {{"en", "Yukon"}}
                l.Add(New Region("CA", names, "YT", "Yukon Territory"))
            ' Germany has 16 entries, each with both "en" and "de" keys, even where the two
            ' strings match, as with "Berlin". The entries follow alphabetical order of the German
            ' names, which is why "Lower Saxony" comes after "Mecklenburg-Vorpommern".
            Case "DE"
                ' "Baden-Württemberg" and "Thüringen" below hold non-ASCII letters, so the same
                ' encoding care applies as for the Canadian French names.
                names = New Dictionary(Of String, String) From {{"en", "Baden-Württemberg"}, {"de", "Baden-Württemberg"}}
                l.Add(New Region("DE", names, "BW", ""))
                names = New Dictionary(Of String, String) From {{"en", "Bavaria"}, {"de", "Bayern"}}
                l.Add(New Region("DE", names, "BY", ""))
                names = New Dictionary(Of String, String) From {{"en", "Berlin"}, {"de", "Berlin"}}
                l.Add(New Region("DE", names, "BE", ""))
                names = New Dictionary(Of String, String) From {{"en", "Brandenburg"}, {"de", "Brandenburg"}}
                l.Add(New Region("DE", names, "BB", ""))
                names = New Dictionary(Of String, String) From {{"en", "Bremen"}, {"de", "Bremen"}}
                l.Add(New Region("DE", names, "HB", ""))
                names = New Dictionary(Of String, String) From {{"en", "Hamburg"}, {"de", "Hamburg"}}
                l.Add(New Region("DE", names, "HH", ""))
                names = New Dictionary(Of String, String) From {{"en", "Hesse"}, {"de", "Hessen"}}
                l.Add(New Region("DE", names, "HE", ""))
                names = New Dictionary(Of String, String) From {{"en", "Mecklenburg-Vorpommern"}, {"de", "Mecklenburg-Vorpommern"}}
                l.Add(New Region("DE", names, "MV", ""))
                names = New Dictionary(Of String, String) From {{"en", "Lower Saxony"}, {"de", "Niedersachsen"}}
                l.Add(New Region("DE", names, "NI", ""))
                names = New Dictionary(Of String, String) From {{"en", "North Rhine-Westphalia"}, {"de", "Nordrhein-Westfalen"}}
                l.Add(New Region("DE", names, "NW", ""))
                names = New Dictionary(Of String, String) From {{"en", "Rhineland-Palatinate"}, {"de", "Rheinland-Pfalz"}}
                l.Add(New Region("DE", names, "RP", ""))
                names = New Dictionary(Of String, String) From {{"en", "Saarland"}, {"de", "Saarland"}}
                l.Add(New Region("DE", names, "SL", ""))
                names = New Dictionary(Of String, String) From {{"en", "Saxony"}, {"de", "Sachsen"}}
                l.Add(New Region("DE", names, "SN", ""))
                names = New Dictionary(Of String, String) From {{"en", "Saxony-Anhalt"}, {"de", "Sachsen-Anhalt"}}
                l.Add(New Region("DE", names, "ST", ""))
                names = New Dictionary(Of String, String) From {{"en", "Schleswig-Holstein"}, {"de", "Schleswig-Holstein"}}
                l.Add(New Region("DE", names, "SH", ""))
                names = New Dictionary(Of String, String) From {{"en", "Thuringia"}, {"de", "Thüringen"}}
                l.Add(New Region("DE", names, "TH", ""))
            ' The United States has 51 entries, including DC, all with English names only. They
            ' are added in alphabetical order of the English name, so "District of Columbia" sits
            ' between Delaware and Florida. Because every call rebuilds these, each read allocates
            ' 51 regions and 51 dictionaries.
            Case "US"
                names = New Dictionary(Of String, String) From {{"en", "Alabama"}}
                l.Add(New Region("US", names, "AL", ""))
                names = New Dictionary(Of String, String) From {{"en", "Alaska"}}
                l.Add(New Region("US", names, "AK", ""))
                names = New Dictionary(Of String, String) From {{"en", "Arizona"}}
                l.Add(New Region("US", names, "AZ", ""))
                names = New Dictionary(Of String, String) From {{"en", "Arkansas"}}
                l.Add(New Region("US", names, "AR", ""))
                names = New Dictionary(Of String, String) From {{"en", "California"}}
                ' "CA" here is California's region code, while the same string is Canada's country
                ' code in the Case label above. Only the country argument tells the two apart.
                l.Add(New Region("US", names, "CA", ""))
                names = New Dictionary(Of String, String) From {{"en", "Colorado"}}
                l.Add(New Region("US", names, "CO", ""))
                names = New Dictionary(Of String, String) From {{"en", "Connecticut"}}
                l.Add(New Region("US", names, "CT", ""))
                names = New Dictionary(Of String, String) From {{"en", "Delaware"}}
                ' "DE" is Delaware's region code and also the Case label for Germany. Searching by
                ' region code alone, without the country, would not separate the two.
                l.Add(New Region("US", names, "DE", ""))
                names = New Dictionary(Of String, String) From {{"en", "District of Columbia"}}
                l.Add(New Region("US", names, "DC", ""))
                names = New Dictionary(Of String, String) From {{"en", "Florida"}}
                l.Add(New Region("US", names, "FL", ""))
                names = New Dictionary(Of String, String) From {{"en", "Georgia"}}
                l.Add(New Region("US", names, "GA", ""))
                names = New Dictionary(Of String, String) From {{"en", "Hawaii"}}
                l.Add(New Region("US", names, "HI", ""))
                names = New Dictionary(Of String, String) From {{"en", "Idaho"}}
                l.Add(New Region("US", names, "ID", ""))
                names = New Dictionary(Of String, String) From {{"en", "Illinois"}}
                l.Add(New Region("US", names, "IL", ""))
                names = New Dictionary(Of String, String) From {{"en", "Indiana"}}
                l.Add(New Region("US", names, "IN", ""))
                names = New Dictionary(Of String, String) From {{"en", "Iowa"}}
                l.Add(New Region("US", names, "IA", ""))
                names = New Dictionary(Of String, String) From {{"en", "Kansas"}}
                l.Add(New Region("US", names, "KS", ""))
                names = New Dictionary(Of String, String) From {{"en", "Kentucky"}}
                l.Add(New Region("US", names, "KY", ""))
                names = New Dictionary(Of String, String) From {{"en", "Louisiana"}}
                l.Add(New Region("US", names, "LA", ""))
                names = New Dictionary(Of String, String) From {{"en", "Maine"}}
                l.Add(New Region("US", names, "ME", ""))
                names = New Dictionary(Of String, String) From {{"en", "Maryland"}}
                l.Add(New Region("US", names, "MD", ""))
                names = New Dictionary(Of String, String) From {{"en", "Massachusetts"}}
                l.Add(New Region("US", names, "MA", ""))
                names = New Dictionary(Of String, String) From {{"en", "Michigan"}}
                l.Add(New Region("US", names, "MI", ""))
                names = New Dictionary(Of String, String) From {{"en", "Minnesota"}}
                l.Add(New Region("US", names, "MN", ""))
                names = New Dictionary(Of String, String) From {{"en", "Mississippi"}}
                l.Add(New Region("US", names, "MS", ""))
                names = New Dictionary(Of String, String) From {{"en", "Missouri"}}
                l.Add(New Region("US", names, "MO", ""))
                names = New Dictionary(Of String, String) From {{"en", "Montana"}}
                l.Add(New Region("US", names, "MT", ""))
                names = New Dictionary(Of String, String) From {{"en", "Nebraska"}}
                l.Add(New Region("US", names, "NE", ""))
                names = New Dictionary(Of String, String) From {{"en", "Nevada"}}
                l.Add(New Region("US", names, "NV", ""))
                names = New Dictionary(Of String, String) From {{"en", "New Hampshire"}}
                l.Add(New Region("US", names, "NH", ""))
                names = New Dictionary(Of String, String) From {{"en", "New Jersey"}}
                l.Add(New Region("US", names, "NJ", ""))
                names = New Dictionary(Of String, String) From {{"en", "New Mexico"}}
                l.Add(New Region("US", names, "NM", ""))
                names = New Dictionary(Of String, String) From {{"en", "New York"}}
                l.Add(New Region("US", names, "NY", ""))
                names = New Dictionary(Of String, String) From {{"en", "North Carolina"}}
                l.Add(New Region("US", names, "NC", ""))
                names = New Dictionary(Of String, String) From {{"en", "North Dakota"}}
                l.Add(New Region("US", names, "ND", ""))
                names = New Dictionary(Of String, String) From {{"en", "Ohio"}}
                l.Add(New Region("US", names, "OH", ""))
                names = New Dictionary(Of String, String) From {{"en", "Oklahoma"}}
                l.Add(New Region("US", names, "OK", ""))
                names = New Dictionary(Of String, String) From {{"en", "Oregon"}}
                l.Add(New Region("US", names, "OR", ""))
                names = New Dictionary(Of String, String) From {{"en", "Pennsylvania"}}
                l.Add(New Region("US", names, "PA", ""))
                names = New Dictionary(Of String, String) From {{"en", "Rhode Island"}}
                l.Add(New Region("US", names, "RI", ""))
                names = New Dictionary(Of String, String) From {{"en", "South Carolina"}}
                l.Add(New Region("US", names, "SC", ""))
                names = New Dictionary(Of String, String) From {{"en", "South Dakota"}}
                l.Add(New Region("US", names, "SD", ""))
                names = New Dictionary(Of String, String) From {{"en", "Tennessee"}}
                l.Add(New Region("US", names, "TN", ""))
                names = New Dictionary(Of String, String) From {{"en", "Texas"}}
                l.Add(New Region("US", names, "TX", ""))
                names = New Dictionary(Of String, String) From {{"en", "Utah"}}
                l.Add(New Region("US", names, "UT", ""))
                names = New Dictionary(Of String, String) From {{"en", "Vermont"}}
                l.Add(New Region("US", names, "VT", ""))
                names = New Dictionary(Of String, String) From {{"en", "Virginia"}}
                l.Add(New Region("US", names, "VA", ""))
                names = New Dictionary(Of String, String) From {{"en", "Washington"}}
                ' "WA" also appears as Western Australia under AU, so a code-only match across
                ' countries would return two regions.
                l.Add(New Region("US", names, "WA", ""))
                names = New Dictionary(Of String, String) From {{"en", "West Virginia"}}
                l.Add(New Region("US", names, "WV", ""))
                names = New Dictionary(Of String, String) From {{"en", "Wisconsin"}}
                l.Add(New Region("US", names, "WI", ""))
                names = New Dictionary(Of String, String) From {{"en", "Wyoming"}}
                ' This is the last Add for any country. Adding a region to an existing country
                ' means a new names dictionary and a new Region call inside its Case, with the
                ' country code repeated as the first argument.
                l.Add(New Region("US", names, "WY", ""))
        End Select

        ' The same variable is returned on every path. A supported country yields its filled
        ' collection, and any other code yields the empty one created at the start.
        Return l
    End Function

End Class
