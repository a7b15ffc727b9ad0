Imports System.Globalization
Imports System.Diagnostics.CodeAnalysis

Partial Public Class Globalization

    ''' <summary>
    ''' Returns the built-in list of countries and territories. The list is built on the first read
    ''' that finds m_Countries empty and is reused after that. Each entry passes four values: a
    ''' two-letter code, a dictionary of local names keyed by language, a comma-joined string of
    ''' alternative names, and a dialling prefix.
    ''' </summary>
    <SuppressMessage("Microsoft.Globalization", "CA1303:Do not pass literals as localized parameters", MessageId:="System.Globalization.RegionInfo.#ctor(System.String)")> _
    Public Shared ReadOnly Property Countries() As CountryCollection
        Get

            ' After the first build, every later read returns this one collection instance.
            ' CountryCollection has an Add method, so a caller that adds to or changes the
            ' returned list changes what every other caller sees.
            If Not m_Countries Is Nothing Then Return m_Countries

            ' Each New Country creates a separate object that is added to l before c is
            ' reassigned. Reusing c does not change entries already added.
            Dim c As Country
            ' The collection starts from an empty array and grows only through Add. Entries go in
            ' in the order of the Add calls below, which is mostly alphabetical by English name.
            ' The finished list holds 220 entries.
            Dim l = New CountryCollection(New Country() {})

            ' names is assigned a new Dictionary for every entry. Reusing the variable therefore
            ' never makes two entries share one dictionary object.
            Dim names As Dictionary(Of String, String)

            ' Every entry has an "en" key, and it is listed first. The other keys are language or
            ' culture names. A From initializer calls Dictionary.Add for each pair, so a key
            ' repeated within one initializer throws ArgumentException on the first read of
            ' Countries, and nothing is cached. These dictionaries use the default comparer, which
            ' is ordinal and case-sensitive: "en" and "EN" are different keys.
            names = New Dictionary(Of String, String) From {{"en", "Afghanistan"}}
            ' The third argument holds every alternative name in one string, with commas between
            ' names. Native scripts and transliterations are mixed in any order. Entries with no
            ' alternatives pass an empty string, as Anguilla does below.
            c = New Country("AF", names, "Islamic Republic of Afghanistan,جمهوری اسلامی افغانستان,د افغانستان اسلامي جمهوریت", "+93")
            ' After this Add the list holds one entry. Every block below repeats the same three
            ' steps: build the dictionary, construct the Country, add it. If the dictionary step
            ' were left out of a block, that entry would be built with the previous block's
            ' dictionary object. If the Add step were left out, the Country would be built and
            ' then dropped when c is reassigned.
            l.Add(c)

            ' The "sv" value is the same text as the "en" value. Many entries repeat the English
            ' form under a local key, so code that shows a local name cannot assume it differs
            ' from the English one.
            names = New Dictionary(Of String, String) From {{"en", "Åland"}, {"sv", "Åland"}}
            ' "+358" is also Finland's prefix below. Within that prefix, only the code "AX" and
            ' the names set Åland apart.
            c = New Country("AX", names, "Åland Islands", "+358")
            ' Åland is placed by hand after Afghanistan and before Albania. Finland, which shares
            ' its prefix, sits much further down under F, so entries with one prefix are not
            ' grouped together in the list.
            l.Add(c)

            ' Albania has only the "en" key. Its own-language short form "Shqipëri" appears only
            ' in the alternative-name string, so a lookup by any other language key finds nothing
            ' for this entry.
            names = New Dictionary(Of String, String) From {{"en", "Albania"}}
            c = New Country("AL", names, "Republic of Albania,Republika e Shqipërise,Shqipëri", "+355")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Algeria"}, {"ar", "الجزائر"}}
            ' The "ar" key holds the Arabic short form, while the Arabic text in the alternatives
            ' is the long official form. Arabic text can be found through either store, but the
            ' wording differs.
            c = New Country("DZ", names, "People's Democratic Republic of Algeria,الجمهورية الجزائرية الديمقراطية الشعبية", "+213")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Andorra"}}
            ' The apostrophe in "d’Andorra" is the typographic right quote, not the ASCII
            ' apostrophe used in "Côte d'Ivoire" below. A search typed with the plain apostrophe
            ' does not match this item under ordinal comparison.
            c = New Country("AD", names, "Principality of Andorra,Principat d’Andorra", "+376")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Angola"}, {"pt", "Angola"}}
            ' The English and Portuguese long forms are told apart only by their position in the
            ' string. No item carries a language tag, which is unlike the keyed dictionary.
            c = New Country("AO", names, "Republic of Angola,República de Angola", "+244")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Anguilla"}}
            ' Every prefix here is "+" followed by one to three digits, with no spaces. "+1" is
            ' shared by 20 entries in this list, including Canada, the United States and the
            ' Caribbean territories, so a prefix cannot be mapped back to a single country. No
            ' prefix in this list is the leading part of a different prefix. For example, "+20"
            ' and "+211" differ at the second digit, and there is no "+21". So the leading digits
            ' of an international number match at most one distinct prefix value. A new prefix
            ' that breaks this, such as adding "+3" alongside "+30", would make that match
            ' ambiguous.
            c = New Country("AI", names, "", "+1")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Antigua and Barbuda"}}
            ' This entry passes "" as its alternatives, like Anguilla. If the string is split on
            ' commas, String.Split returns one empty item for "", not an empty array, so code that
            ' counts alternatives sees one.
            c = New Country("AG", names, "", "+1")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Argentina"}, {"es", "Argentina"}}
            c = New Country("AR", names, "Argentine Republic,República Argentina", "+54")
            ' Argentina follows the common two-item pattern: the English long form first, then the
            ' long form in the local language.
            l.Add(c)

            ' Armenia's dictionary holds only "en". The Armenian-script long form exists only
            ' among the alternatives.
            names = New Dictionary(Of String, String) From {{"en", "Armenia"}}
            c = New Country("AM", names, "Republic of Armenia,Հայաստանի Հանրապետություն", "+374")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Aruba"}}
            ' "+297" has three digits after the plus. Prefixes here run from one digit ("+1",
            ' "+7") to three, so code that reads a prefix must not assume a fixed width.
            c = New Country("AW", names, "", "+297")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Ascension"}}
            ' "SH" is used for three entries: this one, Saint Helena and Tristan da Cunha. The
            ' two-letter code alone does not identify one entry here. Any lookup or grouping by
            ' code has to handle up to three matches, told apart by English name and, for
            ' Ascension, by its own prefix "+247".
            c = New Country("SH", names, "Ascension Island", "+247")
            ' Ascension is filed under A by its English name, away from the other two "SH" entries
            ' under S and T. The three entries that share a code are therefore not next to each
            ' other.
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Australia"}}
            ' The alternative string is a single item with no comma, so the whole string is that
            ' one name.
            c = New Country("AU", names, "Commonwealth of Australia", "+61")
            l.Add(c)

            ' The "de" key appears here and in the dictionaries for Belgium, Germany,
            ' Liechtenstein, Luxembourg and Switzerland. Each time it sits in its own dictionary
            ' with its own value.
            names = New Dictionary(Of String, String) From {{"en", "Austria"}, {"de", "Österreich"}}
            c = New Country("AT", names, "Republic of Austria,Republik Österreich", "+43")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Azerbaijan"}}
            c = New Country("AZ", names, "Republic of Azerbaijan,Azərbaycan Respublikası", "+994")
            ' The long form contains "ə". Ordinal comparison treats that letter as distinct from
            ' "e", so plain-ASCII input does not match this item.
            l.Add(c)

            ' The English value "Bahamas" has no article, while Gambia's below is written "Gambia,
            ' The". English names do not follow one pattern for a leading "The".
            names = New Dictionary(Of String, String) From {{"en", "Bahamas"}}
            c = New Country("BS", names, "Commonwealth of The Bahamas", "+1")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Bahrain"}, {"ar", "البحرين"}}
            ' The "ar" key holds the short Arabic name, and the alternatives pair the English long
            ' form with the Arabic long form.
            c = New Country("BH", names, "Kingdom of Bahrain,مملكة البحرين", "+973")
            l.Add(c)

            ' India's dictionary also has a "bn" key, with a different value. A key names a
            ' language, not a country, so the same key maps to different names in different
            ' entries.
            names = New Dictionary(Of String, String) From {{"en", "Bangladesh"}, {"bn", "বাংলাদেশ"}}
            c = New Country("BD", names, "People's Republic of Bangladesh,গণপ্রজাতন্ত্রী বাংলাদেশ", "+880")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Barbados"}}
            c = New Country("BB", names, "", "+1")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Belarus"}, {"ru", "Беларусь"}}
            ' Belarus passes six alternatives that mix Cyrillic spellings with Latin
            ' transliterations. The trailing apostrophe in "Byelarus'" belongs to that item and
            ' does not separate anything.
            c = New Country("BY", names, "Republic of Belarus,Рэспубліка Беларусь,Byelarus',Республика Беларусь,Белоруссия,Belorussiya", "+375")
            l.Add(c)

            ' Belgium carries four keys: "en", "de", "fr" and "nl". Its alternatives list the long
            ' forms in English, Dutch, French and German, which is not the order of the keys.
            names = New Dictionary(Of String, String) From {{"en", "Belgium"}, {"de", "Belgien"}, {"fr", "Belgique"}, {"nl", "België"}}
            c = New Country("BE", names, "Kingdom of Belgium,Koninkrijk België,Royaume de Belgique,Königreich Belgien", "+32")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Belize"}}
            c = New Country("BZ", names, "", "+501")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Benin"}, {"fr", "Bénin"}}
            ' The French long form repeats the accented "Bénin" of the "fr" value, while the
            ' English items use the unaccented spelling.
            c = New Country("BJ", names, "Republic of Benin,République du Bénin", "+229")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Bermuda"}}
            ' Both alternatives for Bermuda are English names. Neither one is a local-language
            ' form.
            c = New Country("BM", names, "Bermuda Islands,Somers Isles", "+1")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Bhutan"}}
            ' The Tibetan-script item ends with its own final mark. Only a comma ends an item, so
            ' nothing trims that mark away.
            c = New Country("BT", names, "Kingdom of Bhutan,འབྲུག་རྒྱལ་ཁབ་,Druk Yul,Druk Gyal-khab", "+975")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Bolivia"}, {"es", "Bolivia"}}
            c = New Country("BO", names, "Plurinational State of Bolivia,Estado Plurinacional de Bolivia", "+591")
            l.Add(c)

            ' The only local key here is "hr", the same key that Croatia uses further down. Each
            ' dictionary holds its own value for it.
            names = New Dictionary(Of String, String) From {{"en", "Bosnia and Herzegovina"}, {"hr", "Bosna i Hercegovina"}}
            c = New Country("BA", names, "", "+387")
            l.Add(c)

            ' The "tn" key is also in South Africa's dictionary, where it maps to a different
            ' name.
            names = New Dictionary(Of String, String) From {{"en", "Botswana"}, {"tn", "Botswana"}}
            c = New Country("BW", names, "Republic of Botswana,Lefatshe la Botswana", "+267")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Brazil"}, {"pt", "Brasil"}}
            c = New Country("BR", names, "Federative Republic of Brazil,República Federativa do Brasil", "+55")
            l.Add(c)

            ' The code "VG" does not start with the letters of the English name, and neither do
            ' "CH" or "DE" further down. Codes here cannot be derived from names.
            names = New Dictionary(Of String, String) From {{"en", "British Virgin Islands"}}
            c = New Country("VG", names, "", "+1")
            l.Add(c)

            ' The "ms" key appears here and in the dictionaries for Malaysia and Singapore.
            names = New Dictionary(Of String, String) From {{"en", "Brunei"}, {"ms", "Brunei"}}
            c = New Country("BN", names, "State of Brunei Abode of Peace,Negara Brunei Darussalam", "+673")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Bulgaria"}}
            ' Bulgaria has only the "en" key, and its Cyrillic long form is an alternative. This
            ' is the same split between the two stores as Albania's.
            c = New Country("BG", names, "Republic of Bulgaria,Република България", "+359")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Burkina Faso"}, {"fr", "Burkina Faso"}}
            c = New Country("BF", names, "", "+226")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Burundi"}, {"fr", "Burundi"}}
            ' The apostrophe in "y'Uburundi" sits inside one item. Only commas divide the string.
            c = New Country("BI", names, "Republic of Burundi,Republika y'Uburundi,République du Burundi", "+257")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Cambodia"}}
            ' The Khmer item contains a space. Spaces stay inside an item, since only commas
            ' separate items, so splitting must not also break on spaces.
            c = New Country("KH", names, "Kingdom of Cambodia,ព្រះរាជាណាចក្រ កម្ពុជា,Kampuchea", "+855")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Cameroon"}, {"fr", "Cameroun"}}
            c = New Country("CM", names, "Republic of Cameroon,République du Cameroun", "+237")
            l.Add(c)

            ' Canada holds the same text under "en" and "fr", and its alternative string is empty.
            names = New Dictionary(Of String, String) From {{"en", "Canada"}, {"fr", "Canada"}}
            c = New Country("CA", names, "", "+1")
            l.Add(c)

            ' The "pt" value "Cabo Verde" differs from the English "Cape Verde". An entry's local
            ' name cannot be rebuilt from its English one.
            names = New Dictionary(Of String, String) From {{"en", "Cape Verde"}, {"pt", "Cabo Verde"}}
            c = New Country("CV", names, "Republic of Cape Verde,República de Cabo Verde", "+238")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Cayman Islands"}}
            c = New Country("KY", names, "", "+1")
            l.Add(c)

            ' The English name is already a long form, and the alternatives are empty. "République
            ' Centrafricaine" is reachable only through the "fr" key.
            names = New Dictionary(Of String, String) From {{"en", "Central African Republic"}, {"fr", "République Centrafricaine"}}
            c = New Country("CF", names, "", "+236")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Chad"}, {"ar", "تشاد"}, {"fr", "Tchad"}}
            ' The alternatives end with the Latin transliteration "Jumhūriyyat Tašād", which
            ' matches none of the three keyed values.
            c = New Country("TD", names, "Republic of Chad,République du Tchad,جمهوريّة تشاد,Jumhūriyyat Tašād", "+235")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Chile"}, {"es", "Chile"}}
            c = New Country("CL", names, "Republic of Chile,República de Chile", "+56")
            l.Add(c)

            ' The local names for China are keyed "zh-Hans" and "zh-Hant", not "zh". An exact key
            ' lookup with "zh" or "zh-CN" finds neither. Hong Kong, Macau, Singapore and Taiwan
            ' use the same keys, but Macau is the only one that carries both.
            names = New Dictionary(Of String, String) From {{"en", "China"}, {"zh-Hans", "中华人民共和国"}, {"zh-Hant", "中華人民共和國"}}
            ' The alternatives include "中国", a sequence found in neither the "zh-Hans" nor the
            ' "zh-Hant" value. A search over the dictionary alone misses it.
            c = New Country("CN", names, "People's Republic of China,中国,Zhōnghuá Rénmín Gònghéguó,Zhōngguó", "+86")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Colombia"}, {"es", "Colombia"}}
            c = New Country("CO", names, "Republic of Colombia,República de Colombia", "+57")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Comoros"}, {"ar", "القمر"}, {"fr", "Comores"}}
            ' Comoros lists five alternatives, and only one of them is in Arabic script. That
            ' Arabic item and its transliteration sit next to each other.
            c = New Country("KM", names, "Union of the Comoros,Udzima wa Komori,Union des Comores,اتحاد القمر,Ittihād al-Qumur", "+269")
            l.Add(c)

            ' The English names of both Congos use the inverted "Congo, ..." form, so the two are
            ' added next to each other. Only the codes "CD" and "CG" and the names tell them
            ' apart, since their prefixes differ.
            names = New Dictionary(Of String, String) From {{"en", "Congo, Democratic Republic of the"}, {"fr", "République Démocratique du Congo"}}
            ' Abbreviations such as "DRC" and "RDC" sit in the same comma-joined string as full
            ' official names. Nothing in the string marks which item is an abbreviation, as also
            ' with "UK" and "USA" further down.
            c = New Country("CD", names, "Congo-Kinshasa,DR Congo,DROC,DRC,RDC", "+243")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Congo, Republic of the"}, {"fr", "République du Congo"}}
            ' The bare word "Congo" is an alternative here. An exact match on "Congo" finds only
            ' this entry, but a contains-match also hits the other Congo through "Congo-Kinshasa"
            ' and "DR Congo".
            c = New Country("CG", names, "Congo-Brazzaville,Congo", "+242")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Costa Rica"}, {"es", "Costa Rica"}}
            c = New Country("CR", names, "Republic of Costa Rica,República de Costa Rica", "+506")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Côte d'Ivoire"}, {"fr", "Côte d'Ivoire"}}
            ' The "fr" value equals the English name, and "Ivory Coast" appears only as an
            ' alternative. A search by that English translation has to include the alternatives.
            c = New Country("CI", names, "Republic of Côte d'Ivoire,Ivory Coast,République de Côte d'Ivoire", "+225")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Croatia"}, {"hr", "Hrvatska"}}
            c = New Country("HR", names, "Republic of Croatia,Republika Hrvatska", "+385")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Cuba"}, {"es", "Cuba"}}
            c = New Country("CU", names, "Republic of Cuba,República de Cuba", "+53")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Curaçao"}, {"nl", "Curaçao"}}
            ' Curaçao holds the same text under "en" and "nl" and passes no alternatives. The
            ' cedilla is part of both values.
            c = New Country("CW", names, "", "+599")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Cyprus"}, {"tr", "Kıbrıs"}}
            ' The names dictionary and the alternative-name string are independent. A language can
            ' appear in one and not the other: Greek appears here only among the alternatives,
            ' while the dictionary holds "en" and "tr".
            c = New Country("CY", names, "Republic of Cyprus,Κυπριακή Δημοκρατία,Kipriakí Dhimokratía,Kípros,Kıbrıs Cumhuriyeti", "+357")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Czech Republic"}, {"cs", "Česká republika"}}
            ' The single alternative "Česko" is a short form, while the "cs" value is the long
            ' form. This is the reverse of most entries, where the long form is the alternative.
            c = New Country("CZ", names, "Česko", "+420")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Denmark"}}
            ' Denmark has no local key, yet its Danish long form is an alternative. Iceland
            ' further down shows the same split.
            c = New Country("DK", names, "Kingdom of Denmark,Kongeriget Danmark", "+45")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Djibouti"}, {"ar", "جيبوتي"}, {"fr", "Djibouti"}}
            ' The alternatives end with the transliteration "Jībūtī", whose macrons make it differ
            ' from the plain "Djibouti" under ordinal comparison.
            c = New Country("DJ", names, "Republic of Djibouti,République de Djibouti,جمهورية جيبوتي,Jībūtī", "+253")
            l.Add(c)

            ' Dominica and the Dominican Republic sit next to each other and both use "+1".
            ' "Dominica" is the start of "Dominican Republic", so a starts-with match on this
            ' English name returns both.
            names = New Dictionary(Of String, String) From {{"en", "Dominica"}}
            c = New Country("DM", names, "Commonwealth of Dominica", "+1")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Dominican Republic"}, {"es", "República Dominicana"}}
            ' The alternatives are empty, so the Spanish form exists only as the "es" value.
            c = New Country("DO", names, "", "+1")
            l.Add(c)

            ' The English name "East Timor" files this entry under E, while its code is "TL". The
            ' "pt" value and the alternatives use the Timor-Leste form instead.
            names = New Dictionary(Of String, String) From {{"en", "East Timor"}, {"pt", "Timor-Leste"}}
            c = New Country("TL", names, "Democratic Republic of Timor-Leste,República Democrática de Timor-Leste", "+670")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Ecuador"}, {"es", "Ecuador"}}
            c = New Country("EC", names, "Republic of Ecuador,República del Ecuador", "+593")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Egypt"}, {"ar", "مصر"}}
            ' Egypt's prefix "+20" has two digits. The last alternative is a transliteration with
            ' a diacritic, so it needs non-ASCII input to match.
            c = New Country("EG", names, "Arab Republic of Egypt,جمهوريّة مصرالعربيّة,Mişr", "+20")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "El Salvador"}, {"es", "El Salvador"}}
            ' El Salvador is filed under E by its full English name, article included, while its
            ' code is "SV".
            c = New Country("SV", names, "Republic of El Salvador,República de El Salvador", "+503")
            l.Add(c)

            ' Equatorial Guinea carries "es", "fr" and "pt" keys. Its alternatives give the
            ' English, Spanish, French and Portuguese long forms in the same order as the keys.
            names = New Dictionary(Of String, String) From {{"en", "Equatorial Guinea"}, {"es", "Guinea Ecuatorial"}, {"fr", "Guinée Équatoriale"}, {"pt", "Guiné Equatorial"}}
            c = New Country("GQ", names, "Republic of Equatorial Guinea,República de Guinea Ecuatorial,République de Guinée Équatoriale,República da Guiné Equatorial", "+240")
            l.Add(c)

            ' Eritrea and Ethiopia both keep their Ethiopic-script forms only among the
            ' alternatives. Neither dictionary has a key besides "en".
            names = New Dictionary(Of String, String) From {{"en", "Eritrea"}}
            c = New Country("ER", names, "State of Eritrea,ሃግሬ ኤርትራ,Ertra", "+291")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Estonia"}, {"et", "Eesti"}}
            c = New Country("EE", names, "Republic of Estonia,Eesti Vabariik", "+372")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Ethiopia"}}
            c = New Country("ET", names, "Federal Democratic Republic of Ethiopia,የኢትዮጵያ ፈደራላዊ ዲሞክራሲያዊ ሪፐብሊክ,Ityop'iya", "+251")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Faroe Islands"}}
            ' The only alternative, "Faeroe Islands", is a spelling variant of the English name
            ' rather than a long form.
            c = New Country("FO", names, "Faeroe Islands", "+298")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Fiji"}}
            c = New Country("FJ", names, "Republic of the Fiji Islands,Matanitu Tu-Vaka-i-koya ko Viti", "+679")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Finland"}, {"sv", "Finland"}}
            ' Finland's alternatives hold long forms in English, Finnish and Swedish, while its
            ' dictionary keys only "en" and "sv".
            c = New Country("FI", names, "Republic of Finland,Suomen tasavalta,Republiken Finland", "+358")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "France"}, {"fr", "France"}}
            ' The "fr" value matches the English name exactly. The French long form appears only
            ' in the alternatives.
            c = New Country("FR", names, "French Republic,République française", "+33")
            l.Add(c)

            ' The "fr" value "Guyane" is shorter than the alternative "Guyane française". The
            ' dictionary and the alternatives can hold different lengths of name for one language.
            names = New Dictionary(Of String, String) From {{"en", "French Guiana"}, {"fr", "Guyane"}}
            c = New Country("GF", names, "Guyane française", "+594")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "French Polynesia"}, {"fr", "Polynésie française"}}
            c = New Country("PF", names, "", "+689")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Gabon"}, {"fr", "Gabon"}}
            c = New Country("GA", names, "Gabonese Republic,République Gabonaise", "+241")
            l.Add(c)

            ' The comma in "Gambia, The" is inside a dictionary value. It is part of the English
            ' name and not a separator.
            names = New Dictionary(Of String, String) From {{"en", "Gambia, The"}}
            ' The only alternative puts "The" in front, while the English name puts it after a
            ' comma. An exact match on one form does not find the other.
            c = New Country("GM", names, "Republic of The Gambia", "+220")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Georgia"}}
            ' The apostrophes in "Sak’art’velo" are typographic quotes, as in Andorra's
            ' alternatives, so an ASCII apostrophe in search input does not match them.
            c = New Country("GE", names, "Sak’art’velo", "+995")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Germany"}, {"de", "Deutschland"}}
            ' The "de" value "Deutschland" is the short form. The German long form is the second
            ' alternative.
            c = New Country("DE", names, "Federal Republic of Germany,Bundesrepublik Deutschland", "+49")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Ghana"}}
            c = New Country("GH", names, "Republic of Ghana", "+233")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Greece"}}
            ' Greece has only the "en" key. Its Greek long form and the transliteration "Elláda"
            ' are alternatives.
            c = New Country("GR", names, "Hellenic Republic,Ελληνική Δημοκρατία,Elláda", "+30")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Grenada"}}
            c = New Country("GD", names, "", "+1")
            l.Add(c)

            ' Guadeloupe's second key is "ta". Keys vary from entry to entry with no fixed set, so
            ' any given key may be absent when looked up.
            names = New Dictionary(Of String, String) From {{"en", "Guadeloupe"}, {"ta", "குவாதலூப்பே"}}
            c = New Country("GP", names, "", "+590")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Guatemala"}, {"es", "Guatemala"}}
            c = New Country("GT", names, "Republic of Guatemala,República de Guatemala", "+502")
            l.Add(c)

            ' Four English names here contain "Guinea": Equatorial Guinea, Guinea, Guinea-Bissau
            ' and Papua New Guinea. A contains-match on "Guinea" returns all four, and only an
            ' exact match picks this entry.
            names = New Dictionary(Of String, String) From {{"en", "Guinea"}, {"fr", "Guinée"}}
            c = New Country("GN", names, "Republic of Guinea,République de Guinée", "+224")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Guinea-Bissau"}, {"pt", "Guiné-Bissau"}}
            ' Every form of this name keeps the hyphen. A match that treats the hyphen as a space
            ' does not find it.
            c = New Country("GW", names, "Republic of Guinea-Bissau,República da Guiné-Bissau", "+245")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Guyana"}}
            c = New Country("GY", names, "Co-operative Republic of Guyana", "+592")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Haiti"}, {"fr", "Haïti"}}
            c = New Country("HT", names, "Republic of Haiti,République d'Haïti,Repiblik dAyiti", "+509")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Honduras"}, {"es", "Honduras"}}
            c = New Country("HN", names, "Republic of Honduras,República de Honduras", "+504")
            l.Add(c)

            ' Hong Kong carries "zh-Hant" but not "zh-Hans", so a lookup with the simplified key
            ' finds nothing here.
            names = New Dictionary(Of String, String) From {{"en", "Hong Kong"}, {"zh-Hant", "香港"}}
            c = New Country("HK", names, "Hong Kong Special Administrative Region,中華人民共和國香港特別行政區", "+852")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Hungary"}}
            c = New Country("HU", names, "Republic of Hungary,Magyar Köztársaság", "+36")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Iceland"}}
            c = New Country("IS", names, "Republic of Iceland,Lýðveldið Ísland", "+354")
            ' The Icelandic long form uses "ð" and exists only here, since the dictionary has no
            ' key besides "en".
            l.Add(c)

            ' This initializer spans three lines joined by " _" continuations. The same value can
            ' appear under several keys, as "भारत" does under "hi", "mr" and "ne". Only the keys
            ' must differ.
            names = New Dictionary(Of String, String) From {{"en", "India"}, {"as", "ভাৰত"}, {"bn", "ভারত"}, _
            {"gu", "ભારત"}, {"hi", "भारत"}, {"kn", "ಭಾರತ"}, {"ml", "ഭാരതം"}, {"mr", "भारत"}, _
            {"ne", "भारत"}, {"pa", "ਭਾਰਤ"}, {"sa", "भारतम्"}, {"ta", "இந்தியா"}, {"te", "భారత్"}, {"ur", "جمہوریہ بھارت"}}
            ' The alternatives hold 19 items. Unlike dictionary keys, items in this string can
            ' repeat: "भारत गणराज्य" appears twice, and a string literal has no check for that.
            ' "جمہوریہ بھارت" is both an alternative and the "ur" value.
            c = New Country("IN", names, "Republic of India,भारत गणराज्य,ভাৰত গণৰাজ্য,ভারতীয় প্রজাতন্ত্র,ભારતીય પ્રજાસત્તાક,ಭಾರತ ಗಣರಾಜ್ಯ,ഭാരത ഗണരാജ്യം,भारतीय प्रजासत्ताक,भारत गणराज्य,ਭਾਰਤ ਗਣਤੰਤਰ,भारत गणराज्यम्,இந்தியக் குடியரசு,భారత గణతంత్ర రాజ్యము,جمہوریہ بھارت,Bhārat,Bhārot,Bhārata,Bhāratam,Intiyā", "+91")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Indonesia"}, {"id", "Indonesia"}}
            ' The "id" value is the same text as the English name.
            c = New Country("ID", names, "Republic of Indonesia,Republik Indonesia", "+62")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Iran"}}
            ' Iran has only the "en" key. The Persian long form is the second alternative.
            c = New Country("IR", names, "Islamic Republic of Iran,جمهوری اسلامی ایران", "+98")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Iraq"}, {"ar", "العراق"}}
            c = New Country("IQ", names, "Republic of Iraq,جمهورية العراق", "+964")
            l.Add(c)

            ' Ireland and the United Kingdom both use the "ga" key. Ireland's alternative string
            ' is empty, so "Éire" is found only through that key.
            names = New Dictionary(Of String, String) From {{"en", "Ireland"}, {"ga", "Éire"}}
            c = New Country("IE", names, "", "+353")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Israel"}, {"ar", "اسرائيل"}}
            ' Israel has an "ar" key but no Hebrew key. The Hebrew long form and its
            ' transliteration appear only among the alternatives.
            c = New Country("IL", names, "State of Israel,מדינת ישראל,Yisra'el,دولة اسرائيل,Isrā'īl", "+972")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Italy"}, {"it", "Italia"}}
            c = New Country("IT", names, "Italian Republic,Repubblica Italiana", "+39")
            ' The "it" key appears here and in the dictionaries for Monaco, San Marino, Slovenia,
            ' Switzerland and Vatican City, each time with its own value.
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Jamaica"}}
            c = New Country("JM", names, "", "+1")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Japan"}, {"ja", "日本"}}
            ' Japan's alternatives begin with a native-script long form followed by two
            ' romanizations. No English long form is given.
            c = New Country("JP", names, "日本国,Nihon,Nippon", "+81")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Jordan"}, {"ar", "الاردن"}}
            c = New Country("JO", names, "Hashemite Kingdom of Jordan,المملكة الأردنّيّة الهاشميّة,Al-Urdunn", "+962")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Kazakhstan"}, {"ru", "Казахстан"}}
            ' "+7" is also Russia's prefix below. Kazakhstan and Russia differ by code and names,
            ' not by prefix.
            c = New Country("KZ", names, "Republic of Kazakhstan,Қазақстан Республикасы,Qazaqstan,Республика Казахстан", "+7")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Kenya"}}
            c = New Country("KE", names, "Republic of Kenya,Jamhuri ya Kenya", "+254")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Kiribati"}}
            c = New Country("KI", names, "Republic of Kiribati", "+686")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Kuwait"}, {"ar", "الكويت"}}
            c = New Country("KW", names, "State of Kuwait,دولة الكويت,Al-Kuwayt", "+965")
            l.Add(c)

            ' Kyrgyzstan, like Kazakhstan, uses "ru" as its only local key.
            names = New Dictionary(Of String, String) From {{"en", "Kyrgyzstan"}, {"ru", "Кыргызстан"}}
            c = New Country("KG", names, "Kyrgyz Republic,Кыргызская республика", "+996")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Laos"}}
            ' The Lao item contains a space inside it. As with Cambodia's item, only the comma
            ' ends it.
            c = New Country("LA", names, "Lao People's Democratic Republic,ສາທາລະນະລັດປະຊາທິປະໄຕ ປະຊາຊົນລາວ", "+856")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Latvia"}}
            c = New Country("LV", names, "Republic of Latvia,Latvijas Republika", "+371")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Lebanon"}, {"ar", "لبنان"}, {"fr", "Liban"}}
            ' Lebanon's four alternatives are in English, Arabic script, transliteration and
            ' French, while its dictionary keys are "en", "ar" and "fr".
            c = New Country("LB", names, "Republic of Lebanon,الجمهوريّة اللبنانيّة,Lubnān,République libanaise", "+961")
            l.Add(c)

            ' The "st" key also appears in South Africa's dictionary, with a different value.
            names = New Dictionary(Of String, String) From {{"en", "Lesotho"}, {"st", "Lesotho"}}
            c = New Country("LS", names, "Kingdom of Lesotho,Mmuso wa Lesotho", "+266")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Liberia"}}
            c = New Country("LR", names, "Republic of Liberia", "+231")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Libya"}, {"ar", "ليبيا"}}
            c = New Country("LY", names, "Great Socialist People's Libyan Arab Jamahiriya,الجماهيرية العربية الليبية الشعبية الإشتراكية العظمى,Lībiyā", "+218")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Liechtenstein"}, {"de", "Liechtenstein"}}
            c = New Country("LI", names, "Principality of Liechtenstein,Fürstentum Liechtenstein", "+423")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Lithuania"}}
            c = New Country("LT", names, "Republic of Lithuania,Lietuvos Respublika", "+370")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Luxembourg"}, {"de", "Luxemburg"}, {"fr", "Luxembourg"}}
            ' Luxembourg's four long forms include one in a language that has no key in the
            ' dictionary, which holds only "en", "de" and "fr".
            c = New Country("LU", names, "Grand Duchy of Luxembourg,Groussherzogdem Lëtzebuerg,Grand-Duché du Luxembourg,Großherzogtum Luxemburg", "+352")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Macau"}, {"zh-Hans", "澳门"}, {"zh-Hant", "澳門"}}
            ' The alternatives include "Macao", a second English spelling, and a Portuguese long
            ' form, although the dictionary has no "pt" key.
            c = New Country("MO", names, "Macau Special Administrative Region,澳門特別行政區,Àomén,Macao,Região Administrativa Especial de Macau", "+853")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Macedonia"}}
            c = New Country("MK", names, "Republic of Macedonia,Република Македонија,Makedonija", "+389")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Madagascar"}, {"fr", "Madagascar"}}
            c = New Country("MG", names, "Republic of Madagascar,Repoblikan'i Madagasikara,Republique de Madagascar", "+261")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Malawi"}}
            c = New Country("MW", names, "Republic of Malawi", "+265")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Malaysia"}, {"ms", "Malaysia"}}
            ' The "ms" value is the same text as the English name.
            c = New Country("MY", names, "Federation of Malaysia,Persekutuan Malaysia", "+60")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Maldives"}}
            ' The Thaana-script item sits between Latin items with no directional mark, as the
            ' Arabic items elsewhere do. Only Palestine's string inserts a left-to-right mark.
            c = New Country("MV", names, "Republic of Maldives,ދިވެހިރާއްޖޭގެ ޖުމްހޫރިއްޔާ,Divehi Rājje", "+960")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Mali"}, {"fr", "Mali"}}
            c = New Country("ML", names, "Republic of Mali,République du Mali", "+223")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Malta"}}
            ' The only alternative is an English long form. The dictionary has no Maltese key.
            c = New Country("MT", names, "Republic of Malta", "+356")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Marshall Islands"}}
            c = New Country("MH", names, "Republic of the Marshall Islands", "+692")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Martinique"}, {"fr", "Martinique"}}
            ' The "fr" value equals the English name, and the alternatives are empty.
            c = New Country("MQ", names, "", "+596")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Mauritania"}, {"ar", "موريتانيا"}, {"fr", "Mauritanie"}}
            c = New Country("MR", names, "Islamic Republic of Mauritania,الجمهورية الإسلامية الموريتانية,Mūrītāniyā,République Islamique de la Mauritanie", "+222")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Mauritius"}, {"fr", "Île Maurice"}}
            c = New Country("MU", names, "Republic of Mauritius,République de Maurice", "+230")
            l.Add(c)

            ' The "es" value "México" keeps the accent that the English name drops.
            names = New Dictionary(Of String, String) From {{"en", "Mexico"}, {"es", "México"}}
            c = New Country("MX", names, "United Mexican States,Estados Unidos Mexicanos", "+52")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Micronesia"}}
            ' The code "FM" shares no first letter with the English name. The single alternative
            ' is the long form.
            c = New Country("FM", names, "Federated States of Micronesia", "+691")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Moldova"}, {"ro", "Moldova"}}
            ' The "ro" key appears here and in Romania's dictionary.
            c = New Country("MD", names, "Republic of Moldova,Republica Moldova", "+373")
            l.Add(c)

            ' All three of Monaco's keys hold the same text, "Monaco".
            names = New Dictionary(Of String, String) From {{"en", "Monaco"}, {"fr", "Monaco"}, {"it", "Monaco"}}
            c = New Country("MC", names, "Principality of Monaco,Principauté de Monaco,Principato di Monaco", "+377")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Mongolia"}}
            c = New Country("MN", names, "Mongol Uls", "+976")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Montenegro"}}
            ' Montenegro has only an "en" key and an empty alternative string, so it carries no
            ' local-language text at all.
            c = New Country("ME", names, "", "+382")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Montserrat"}}
            c = New Country("MS", names, "", "+1")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Morocco"}, {"ar", "المغرب"}}
            c = New Country("MA", names, "Kingdom of Morocco,المملكة المغربية,al-Maġrib", "+212")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Mozambique"}, {"pt", "Moçambique"}}
            c = New Country("MZ", names, "Republic of Mozambique,República de Moçambique", "+258")
            l.Add(c)

            ' The parentheses in "Myanmar (Burma)" are part of the English value. An exact match
            ' on "Myanmar" alone does not find it, and "Burma" appears in no other field of this
            ' entry.
            names = New Dictionary(Of String, String) From {{"en", "Myanmar (Burma)"}}
            c = New Country("MM", names, "Union of Myanmar,Myan-ma", "+95")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Namibia"}}
            c = New Country("NA", names, "Republic of Namibia", "+264")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Nauru"}}
            c = New Country("NR", names, "Republic of Nauru,Ripublik Naoero", "+674")
            l.Add(c)

            ' Nepal's "ne" value differs from India's "ne" value. Each dictionary is separate, so
            ' a key does not point at one country.
            names = New Dictionary(Of String, String) From {{"en", "Nepal"}, {"ne", "नेपाल"}}
            c = New Country("NP", names, "Federal Democratic Republic of Nepal,संघिय लोकतन्त्रिक गणतन्त्र नेपाल", "+977")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Netherlands"}, {"nl", "Nederland"}}
            ' The "nl" key appears here and in the dictionaries for Belgium, Curaçao, Sint Maarten
            ' and Suriname.
            c = New Country("NL", names, "Kingdom of the Netherlands,Koninkrijk der Nederlanden", "+31")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "New Caledonia"}, {"fr", "Nouvelle-Calédonie"}}
            ' The "fr" value is hyphenated, and the alternatives are empty.
            c = New Country("NC", names, "", "+687")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "New Zealand"}}
            c = New Country("NZ", names, "", "+64")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Nicaragua"}, {"es", "Nicaragua"}}
            c = New Country("NI", names, "Republic of Nicaragua,República de Nicaragua", "+505")
            l.Add(c)

            ' "Niger" is the first five letters of "Nigeria", the next entry, so a starts-with
            ' match on this English name returns both.
            names = New Dictionary(Of String, String) From {{"en", "Niger"}, {"fr", "Niger"}}
            c = New Country("NE", names, "Republic of Niger,République du Niger", "+227")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Nigeria"}}
            c = New Country("NG", names, "Federal Republic of Nigeria,Kasar Najeriya,Orílẹ̀-èdè Olómìnira Àpapọ̀ Ilẹ̀ Naìjírìà,Republic ndi Naigeria", "+234")
            l.Add(c)

            ' The long forms "Democratic People's Republic of Korea" and "Republic of Korea"
            ' overlap, so a contains-match on the shorter one returns both Koreas.
            names = New Dictionary(Of String, String) From {{"en", "North Korea"}}
            c = New Country("KP", names, "Democratic People's Republic of Korea,조선민주주의인민공화국,Chosŏn", "+850")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Norway"}, {"no", "Norge"}}
            ' Norway's local key is "no". Its Norwegian long form is also the second alternative.
            c = New Country("NO", names, "Kingdom of Norway,Kongeriket Norge", "+47")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Oman"}, {"ar", "عُمان"}}
            c = New Country("OM", names, "Sultanate of Oman,سلطنة عُمان,ʿUmān", "+968")
            l.Add(c)

            ' The "ur" key appears here and in India's dictionary, with different values.
            names = New Dictionary(Of String, String) From {{"en", "Pakistan"}, {"ur", "پاکستان"}}
            c = New Country("PK", names, "Islamic Republic of Pakistan,اسلامی جمہوریۂ پاکستان", "+92")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Palau"}}
            c = New Country("PW", names, "Republic of Palau", "+680")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Palestine"}, {"ar", "فلسطين"}}
            ' ChrW(&H200E) is a left-to-right mark. It sits right after the Arabic name and before
            ' the comma that starts ",filastin", so the Latin text that follows is laid out left
            ' to right instead of joining the right-to-left run. The mark is part of the string,
            ' so an exact comparison with the bare Arabic name fails unless the mark is kept or
            ' stripped on both sides.
            c = New Country("PS", names, "State of Palestine,دولة فلسطين" & ChrW(&H200E) & ",filastin", "+970")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Panama"}, {"es", "Panamá"}}
            c = New Country("PA", names, "Republic of Panama,República de Panamá", "+507")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Papua New Guinea"}}
            c = New Country("PG", names, "Independent State of Papua New Guinea,Independen Stet bilong Papua Niugini", "+675")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Paraguay"}, {"es", "Paraguay"}}
            c = New Country("PY", names, "Republic of Paraguay,República del Paraguay", "+595")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Peru"}, {"es", "Perú"}}
            c = New Country("PE", names, "Republic of Peru,República del Perú", "+51")
            l.Add(c)

            ' The "es" value "Filipinas" also appears inside the Spanish long form among the
            ' alternatives.
            names = New Dictionary(Of String, String) From {{"en", "Philippines"}, {"es", "Filipinas"}}
            c = New Country("PH", names, "Republic of the Philippines,República de Filipinas", "+63")
            l.Add(c)

            ' The single alternative for this entry contains commas inside one name. Splitting the
            ' string on commas yields four pieces, three of them with a leading space, not one
            ' name.
            names = New Dictionary(Of String, String) From {{"en", "Pitcairn Islands"}}
            ' "+64" is also New Zealand's prefix, so this entry cannot be found from the prefix
            ' alone.
            c = New Country("PN", names, "Pitcairn, Henderson, Ducie and Oeno Islands", "+64")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Poland"}, {"pl", "Polska"}}
            ' The "pl" value "Polska" is the short form, and the Polish long form is the second
            ' alternative.
            c = New Country("PL", names, "Republic of Poland,Rzeczpospolita Polska", "+48")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Portugal"}, {"pt", "Portugal"}}
            c = New Country("PT", names, "Portuguese Republic,República Portuguesa", "+351")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Qatar"}, {"ar", "قطر"}}
            c = New Country("QA", names, "State of Qatar,دولة قطر", "+974")
            l.Add(c)

            ' Romania has a "ro" key, like Moldova, but passes no alternatives.
            names = New Dictionary(Of String, String) From {{"en", "Romania"}, {"ro", "România"}}
            c = New Country("RO", names, "", "+40")
            l.Add(c)

            ' The alternatives mix Cyrillic text with the transliterations "Rossiyskaya
            ' Federatsiya" and "Rossiya".
            names = New Dictionary(Of String, String) From {{"en", "Russia"}, {"ru", "Россия"}}
            c = New Country("RU", names, "Russian Federation,Российская Федерация,Rossiyskaya Federatsiya,Rossiya", "+7")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Rwanda"}, {"fr", "Rwanda"}}
            c = New Country("RW", names, "Republic of Rwanda,République du Rwanda", "+250")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Saint Helena"}}
            ' This entry shares "SH" with Ascension and Tristan da Cunha, and shares "+290" with
            ' Tristan da Cunha.
            c = New Country("SH", names, "", "+290")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Saint Kitts and Nevis"}}
            ' The long form uses "Saint Christopher", a name that appears nowhere else in this
            ' entry.
            c = New Country("KN", names, "Federation of Saint Christopher and Nevis", "+1")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Saint Lucia"}}
            c = New Country("LC", names, "", "+1")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Saint Vincent and the Grenadines"}}
            c = New Country("VC", names, "", "+1")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Samoa"}}
            c = New Country("WS", names, "Independent State of Samoa", "+685")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "San Marino"}, {"it", "San Marino"}}
            c = New Country("SM", names, "Republic of San Marino,Repubblica di San Marino", "+378")
            l.Add(c)

            ' The English value uses "and" where the "pt" value uses "e". The accents appear in
            ' both.
            names = New Dictionary(Of String, String) From {{"en", "São Tomé and Príncipe"}, {"pt", "São Tomé e Príncipe"}}
            c = New Country("ST", names, "Democratic Republic of São Tomé and Príncipe,República Democrática de São Tomé e Príncipe", "+239")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Saudi Arabia"}, {"ar", "السعودية"}}
            c = New Country("SA", names, "Kingdom of Saudi Arabia,المملكة العربيّة السّعوديّة,as-Saʿūdiyyah", "+966")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Senegal"}, {"fr", "Sénégal"}}
            c = New Country("SN", names, "Republic of Senegal,République du Sénégal", "+221")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Serbia"}}
            ' Serbia's alternatives include a Hungarian long form, although the dictionary has no
            ' key besides "en".
            c = New Country("RS", names, "Republic of Serbia,Република Србија,Srbija,Szerb Köztársaság", "+381")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Seychelles"}, {"fr", "Seychelles"}}
            c = New Country("SC", names, "Republic of Seychelles,République des Seychelles", "+248")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Sierra Leone"}}
            c = New Country("SL", names, "Republic of Sierra Leone", "+232")
            l.Add(c)

            ' Singapore has four keys, including "zh-Hant". The Chinese long form among the
            ' alternatives is a separate string, not taken from that value.
            names = New Dictionary(Of String, String) From {{"en", "Singapore"}, {"ms", "Singapura"}, {"ta", "சிங்கப்பூர்"}, {"zh-Hant", "新加坡"}}
            c = New Country("SG", names, "Republic of Singapore,Republik Singapura,新加坡共和国,Xīnjīapō,சிங்கப்பூர் குடியரசு,Ciŋkappūr", "+65")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Sint Maarten"}, {"nl", "Sint Maarten"}}
            ' The alternative "St. Maarten" keeps the period, which is part of the item. The "en"
            ' and "nl" values are the same text.
            c = New Country("SX", names, "St. Maarten", "+1")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Slovakia"}}
            ' Slovakia has only the "en" key, and its alternatives give English, Slovak and
            ' Hungarian long forms.
            c = New Country("SK", names, "Slovak Republic,Slovenská republika,Szlovák Köztársaság", "+421")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Slovenia"}, {"it", "Slovenia"}}
            ' Slovenia has an "it" key but no Slovene key, while its alternatives include the
            ' Slovene, Italian and Hungarian long forms.
            c = New Country("SI", names, "Republic of Slovenia,Republika Slovenija,Repubblica slovena,a Szlovén Köztársaság", "+386")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Solomon Islands"}}
            c = New Country("SB", names, "", "+677")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Somalia"}, {"ar", "الصومال"}}
            ' Somalia's four alternatives are in English, Somali, Arabic script and
            ' transliteration. Only "ar" is keyed.
            c = New Country("SO", names, "Federal Republic of Somalia,Jamhuuriyadda Federaalka Soomaaliya,جمهورية الصومال,As-Sūmāl", "+252")
            l.Add(c)

            ' South Africa has six keys, the most of any entry apart from India. Its "st" and "tn"
            ' keys also appear in Lesotho's and Botswana's dictionaries, with other values.
            names = New Dictionary(Of String, String) From {{"en", "South Africa"}, {"af", "Suid-Afrika"}, {"st", "Afrika Borwa"}, {"tn", "Aforika Borwa"}, {"xh", "Mzantsi Afrika"}, {"zu", "Ningizimu Afrika"}}
            c = New Country("ZA", names, "Republic of South Africa,Republiek van Suid-Afrika,IRiphabliki yaseMzantsi Afrika,IRiphabliki yaseNingizimu Afrika,Rephaboliki ya Afrika Borwa,Rephaboliki ya Aforika Borwa", "+27")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "South Georgia and the South Sandwich Islands"}}
            ' The alternative "SSGI" is an abbreviation, and the prefix "+500" has three digits.
            c = New Country("GS", names, "SSGI", "+500")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "South Korea"}}
            c = New Country("KR", names, "Republic of Korea,대한민국,Hanguk", "+82")
            l.Add(c)

            ' South Sudan's English name ends with "Sudan", the English name of an entry further
            ' down. An ends-with or contains match on "Sudan" returns both.
            names = New Dictionary(Of String, String) From {{"en", "South Sudan"}}
            c = New Country("SS", names, "Republic of South Sudan", "+211")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Spain"}, {"es", "España"}}
            ' The alternatives hold the long form in English and several other languages, while
            ' the dictionary's only local key is "es".
            c = New Country("ES", names, "Kingdom of Spain,Reino de España,Regne d'Espanya,Reialme d'Espanha,Espainiako Erresuma,Reino de España", "+34")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Sri Lanka"}, {"ta", "இலங்கை"}}
            ' The Sinhala name holds three zero-width joiners (U+200D). Each joins the letter
            ' before it and the next letter into one conjunct shape. Without them the name renders
            ' as separate letters and no longer equals the same name typed with joiners. Writing
            ' them as ChrW keeps these invisible characters visible in the source, so an edit that
            ' drops one shows up in a diff.
            c = New Country("LK", names, "Democratic Socialist Republic of Sri Lanka,ශ්" & ChrW(&H200D) & "රී ලංකා ප්" & ChrW(&H200D) & "රජාතාන්ත්" & ChrW(&H200D) & "රික සමාජවාදී ජනරජය,இலங்கை ஜனநாயக சமத்துவ குடியரசு,Llankai", "+94")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Sudan"}, {"ar", "السودان"}}
            ' The English long form keeps the article in "Republic of the Sudan", while the
            ' English name does not.
            c = New Country("SD", names, "Republic of the Sudan,جمهورية السودان,As-Sūdān", "+249")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Suriname"}, {"nl", "Suriname"}}
            c = New Country("SR", names, "Republic of Suriname,Republiek Suriname", "+597")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Swaziland"}}
            c = New Country("SZ", names, "Kingdom of Swaziland", "+268")
            l.Add(c)

            ' The "sv" key appears here and in the dictionaries for Finland and Åland.
            names = New Dictionary(Of String, String) From {{"en", "Sweden"}, {"sv", "Sverige"}}
            c = New Country("SE", names, "Kingdom of Sweden,Konungariket Sverige", "+46")
            l.Add(c)

            ' The code "CH" does not match the English name. The "de", "fr" and "it" keys match
            ' the three local long forms among the alternatives.
            names = New Dictionary(Of String, String) From {{"en", "Switzerland"}, {"de", "Schweiz"}, {"fr", "Suisse"}, {"it", "Svizzera"}}
            c = New Country("CH", names, "Swiss Confederation,Schweizerische Eidgenossenschaft,Confédération Suisse,Confederazione Svizzera", "+41")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Syria"}, {"ar", "سورية"}}
            c = New Country("SY", names, "Syrian Arab Republic,الجمهوريّة العربيّة السّوريّة,Sūriyah", "+963")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Taiwan"}, {"zh-Hant", "中華民國"}}
            ' The only alternative, "Republic of China", is also a substring of China's
            ' alternative "People's Republic of China", so a contains-match returns both entries.
            c = New Country("TW", names, "Republic of China", "+886")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Tajikistan"}}
            c = New Country("TJ", names, "Republic of Tajikistan,Ҷумҳурии Тоҷикистон,Tojikiston", "+992")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Tanzania"}}
            c = New Country("TZ", names, "United Republic of Tanzania,Jamhuri ya Muungano wa Tanzania", "+255")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Thailand"}}
            ' The alternatives give the Thai long form and two transliterations, and the
            ' dictionary has no Thai key.
            c = New Country("TH", names, "Kingdom of Thailand,ราชอาณาจักรไทย,Prathēt Thai,Rātcha Anāchak Thai", "+66")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Togo"}, {"fr", "Togo"}}
            c = New Country("TG", names, "Togolese Republic,République Togolaise", "+228")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Tonga"}}
            c = New Country("TO", names, "Kingdom of Tonga", "+676")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Trinidad and Tobago"}}
            c = New Country("TT", names, "Republic of Trinidad and Tobago", "+1")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Tristan da Cunha"}}
            ' This entry has the same code "SH" and the same prefix "+290" as Saint Helena, and
            ' both pass an empty alternative-name string. The English name is the only field that
            ' tells the two apart.
            c = New Country("SH", names, "", "+290")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Tunisia"}, {"ar", "تونس"}, {"fr", "Tunisie"}}
            c = New Country("TN", names, "Republic of Tunisia,الجمهورية التونسية,Tūnis,République du Tunisie", "+216")
            l.Add(c)

            ' The "tr" key also appears in Cyprus's dictionary, with a different value.
            names = New Dictionary(Of String, String) From {{"en", "Turkey"}, {"tr", "Türkiye"}}
            c = New Country("TR", names, "Republic of Turkey,Türkiye Cumhuriyeti", "+90")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Turkmenistan"}}
            c = New Country("TM", names, "", "+993")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Turks and Caicos Islands"}}
            c = New Country("TC", names, "", "+1")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Tuvalu"}}
            c = New Country("TV", names, "", "+688")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Uganda"}}
            c = New Country("UG", names, "Republic of Uganda,Jamhuri ya Uganda", "+256")
            l.Add(c)

            ' The lowercase key "uk" lives in this entry's dictionary. The item "UK" in the United
            ' Kingdom's alternatives is unrelated: it sits in a different store and differs in
            ' case.
            names = New Dictionary(Of String, String) From {{"en", "Ukraine"}, {"uk", "Україна"}}
            c = New Country("UA", names, "Ukrajina", "+380")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "United Arab Emirates"}, {"ar", "دولة الإمارات العربيّة المتّحدة"}}
            ' The backquote in "Al-`Arabiyyah" is an ordinary character inside a VB string
            ' literal. Only a double quote would need doubling to be escaped.
            c = New Country("AE", names, "Dawlat Al-Imārāt Al-`Arabiyyah Al-Muttahidah,UAE", "+971")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "United Kingdom"}, {"ga", "An Ríocht Aontaithe"}}
            ' The United Kingdom uses the code "GB", and "UK" appears only as its last
            ' alternative, so a code lookup with "UK" finds nothing.
            c = New Country("GB", names, "United Kingdom of Great Britain and Northern Ireland,Teyrnas Unedig Prydain Fawr a Gogledd Iwerddon,An Rìoghachd Aonaichte na Breatainn Mhòr agus Èirinn a Tuath,Ríocht Aontaithe na Breataine Móire agus Thuaisceart Éireann,UK", "+44")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "United States"}, {"es", "Estados Unidos"}}
            ' "USA" and "U.S.A." are separate items. The periods are part of the second one.
            c = New Country("US", names, "United States of America,USA,U.S.A.", "+1")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Uruguay"}, {"es", "Uruguay"}}
            ' The only alternative is in English, even though an "es" key is present.
            c = New Country("UY", names, "Eastern Republic of Uruguay", "+598")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Uzbekistan"}}
            c = New Country("UZ", names, "Republic of Uzbekistan,Ўзбекистон", "+998")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Vanuatu"}, {"fr", "Vanuatu"}}
            c = New Country("VU", names, "Republic of Vanuatu,Ripablik blong Vanuatu,République du Vanuatu", "+678")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Vatican City"}, {"it", "Città del Vaticano"}}
            ' "+39" is also Italy's prefix. Vatican City is distinguished by its code "VA".
            c = New Country("VA", names, "State of the Vatican City,Stato della Città del Vaticano", "+39")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Venezuela"}, {"es", "Venezuela"}}
            c = New Country("VE", names, "Bolivarian Republic of Venezuela,República Bolivariana de Venezuela", "+58")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Vietnam"}}
            ' The first alternative, "Viet Nam", differs from the English name only by a space.
            c = New Country("VN", names, "Viet Nam,Socialist Republic of Viet Nam,Cộng hòa Xã hội Chủ nghĩa Việt Nam", "+84")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Wallis and Futuna"}, {"fr", "Wallis et Futuna"}}
            c = New Country("WF", names, "Territory of the Wallis and Futuna Islands,Territoire des îles Wallis et Futuna", "+681")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Yemen"}, {"ar", "اليمن"}}
            c = New Country("YE", names, "Republic of Yemen,الجمهوريّة اليمنية,Al-Yaman", "+967")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Zambia"}}
            c = New Country("ZM", names, "Republic of Zambia", "+260")
            l.Add(c)

            names = New Dictionary(Of String, String) From {{"en", "Zimbabwe"}}
            c = New Country("ZW", names, "Republic of Zimbabwe", "+263")
            ' Zimbabwe is the final entry, and nothing is added after it.
            l.Add(c)

            ' The list is cached only after the last Add has run. If any Country constructor or
            ' Add throws, m_Countries stays Nothing and the exception reaches the caller. The next
            ' read then builds the list again from the start. This getter never stores a
            ' half-filled list in the field.
            m_Countries = l

            ' l is the same object just stored in m_Countries. The first caller and all later
            ' callers get one shared instance.
            Return l
        End Get
    End Property

End Class
