' Turns identifier-style names (underscore-separated, camel case or already spaced) into display
' text: titles, singular forms, short labels and lowercase prompts. Title does the splitting and
' capitalizing, and Singular, Shorten and Prompt each call it first and then rewrite its output.
' Two shared dictionaries, filled once by the shared constructor before first use, hold the
' word-to-abbreviation table that Shorten consults and the title-cased small words that Title
' lowercases. ToSingular, FixCase, ReplaceWord and FixCaps are private helpers that work on a
' single word or on the already spaced text.
Namespace Misc
Public Class Names

    ''' <summary>
    ''' Keys are all lowercase because Shorten looks up LCase of each word; the value replaces the
    ''' whole word, and several keys share a value (both "id" and "number" give "#").
    ''' </summary>
    Private Shared shorts As New Dictionary(Of String, String)
    ''' <summary>
    ''' Keys are title-cased because the lookup uses the dictionary's default case-sensitive
    ''' comparer against Title's output, where each word after a space has already been capitalized;
    ''' a word written "THE" does not match.
    ''' </summary>
    Private Shared noCaps As New Dictionary(Of String, String)

    ''' <summary>
    ''' Runs once before the class is first used. Add throws on a duplicate key, and an exception
    ''' here leaves the whole class unusable, so a new entry needs a key not already in its table.
    ''' </summary>
    Shared Sub New()
        shorts.Add("id", "#")
        shorts.Add("rate", "$")
        shorts.Add("current", "Cur")
        shorts.Add("customer", "Cust")
        shorts.Add("number", "#")
        shorts.Add("percent", "%")
        shorts.Add("percentage", "%")
        shorts.Add("and", "&")
        shorts.Add("dollar", "$")
        shorts.Add("amount", "$")
        shorts.Add("times", "x's")
        ' Number words become digits so that Shorten can later join them to " hundred" or "
        ' thousand": "FiveHundred" becomes "5 Hundred" and then "500".
        shorts.Add("one", "1")
        shorts.Add("first", "1st")
        shorts.Add("two", "2")
        shorts.Add("third", "3rd")
        shorts.Add("three", "3")
        shorts.Add("four", "4")
        shorts.Add("fifth", "5th")
        shorts.Add("five", "5")
        shorts.Add("six", "6")
        shorts.Add("seven", "7")
        shorts.Add("eighth", "8th")
        shorts.Add("eight", "8")
        shorts.Add("ninth", "9th")
        shorts.Add("nine", "9")
        shorts.Add("ten", "10")
        shorts.Add("eleven", "11")
        shorts.Add("twelve", "12")
        shorts.Add("thirteen", "13")
        shorts.Add("fourteen", "14")
        shorts.Add("fifteen", "15")
        shorts.Add("sixteen", "16")
        shorts.Add("seventeen", "17")
        shorts.Add("eighteen", "18")
        shorts.Add("nineteen", "19")
        shorts.Add("twentieth", "20th")
        shorts.Add("twenty", "20")
        shorts.Add("thirtieth", "30th")
        shorts.Add("thirty", "30")
        shorts.Add("fortieth", "40th")
        shorts.Add("forty", "40")
        shorts.Add("fiftieth", "50th")
        shorts.Add("fifty", "50")
        shorts.Add("sixtieth", "60th")
        shorts.Add("sixty", "60")
        shorts.Add("eightieth", "80th")
        shorts.Add("eighty", "80")
        shorts.Add("ninetieth", "90th")
        shorts.Add("ninety", "90")
        shorts.Add("january", "Jan")
        shorts.Add("february", "Feb")
        shorts.Add("march", "Mar")
        shorts.Add("april", "Apr")
        shorts.Add("may", "May")
        shorts.Add("june", "Jun")
        shorts.Add("july", "Jul")
        shorts.Add("august", "Aug")
        shorts.Add("september", "Sep")
        shorts.Add("october", "Oct")
        shorts.Add("november", "Nov")
        shorts.Add("december", "Dec")
        shorts.Add("county", "Co")
        shorts.Add("department", "Dept")
        shorts.Add("division", "Div")
        shorts.Add("doctor", "Dr")
        shorts.Add("drive", "Dr")
        shorts.Add("west", "W")
        shorts.Add("east", "E")
        shorts.Add("north", "N")
        shorts.Add("south", "S")
        shorts.Add("hour", "Hr")
        shorts.Add("hours", "Hrs")
        shorts.Add("minutes", "Min")
        shorts.Add("seconds", "Sec")
        shorts.Add("minute", "Min")
        shorts.Add("junior", "Jr")
        shorts.Add("senior", "Sr")
        shorts.Add("kilogram", "Kg")
        shorts.Add("kilograms", "Kg")
        shorts.Add("kilometers", "Km")
        shorts.Add("kilometer", "Km")
        shorts.Add("longitude", "Long")
        shorts.Add("latitude", "Lat")
        shorts.Add("mile", "Mi")
        shorts.Add("miles", "Mi")
        shorts.Add("northeast", "Ne")
        shorts.Add("southeast", "Se")
        shorts.Add("northwest", "Nw")
        shorts.Add("southwest", "Sw")
        shorts.Add("ounce", "Oz")
        shorts.Add("ounces", "Oz")
        shorts.Add("population", "Pop")
        shorts.Add("revised", "Rev")
        shorts.Add("square", "Sq")
        shorts.Add("feet", "Ft")
        shorts.Add("volume", "Vol")
        shorts.Add("volumes", "Vols")
        shorts.Add("versus", "Vs")
        shorts.Add("abbreviation", "Abbr")
        shorts.Add("abbreviations", "Abbr")
        shorts.Add("abbreviated", "Abbr")
        shorts.Add("altitude", "Alt")
        shorts.Add("avenue", "Ave")
        shorts.Add("road", "Rd")
        shorts.Add("street", "St")
        shorts.Add("circle", "Cir")
        shorts.Add("boulevard", "blvd")
        shorts.Add("government", "Gov")
        shorts.Add("date", "Dt")
        ' Title lowercases "Through" through noCaps, but Shorten lowercases every word before its
        ' lookup, so the entry still applies: "DateThroughYear" becomes "Date through Year" and
        ' then "Dt - Yr".
        shorts.Add("through", "-")
        shorts.Add("column", "Col")
        shorts.Add("columns", "Cols")
        shorts.Add("source", "Src")
        shorts.Add("account", "Acct")
        shorts.Add("address", "Addr")
        shorts.Add("balance", "Bal")
        shorts.Add("year", "Yr")
        shorts.Add("description", "Desc")
        shorts.Add("termination", "Term")
        shorts.Add("quarter", "Qtr")
        shorts.Add("discount", "Disc")
        shorts.Add("message", "Msg")
        shorts.Add("reference", "ref")
        shorts.Add("distribution", "Dist")
        shorts.Add("employee", "Emp")

        noCaps.Add("A", "a")
        noCaps.Add("About", "about")
        noCaps.Add("Above", "above")
        noCaps.Add("Across", "across")
        noCaps.Add("After", "after")
        noCaps.Add("Against", "against")
        noCaps.Add("Along", "along")
        noCaps.Add("Among", "among")
        noCaps.Add("And", "and")
        noCaps.Add("Around", "around")
        noCaps.Add("At", "at")
        noCaps.Add("Before", "before")
        noCaps.Add("Behind", "behind")
        noCaps.Add("Below", "below")
        noCaps.Add("Beneath", "beneath")
        noCaps.Add("Beside", "beside")
        noCaps.Add("Between", "between")
        noCaps.Add("Beyond", "beyond")
        noCaps.Add("But", "but")
        noCaps.Add("By", "by")
        noCaps.Add("Despite", "despite")
        noCaps.Add("Down", "down")
        noCaps.Add("During", "during")
        noCaps.Add("Except", "except")
        noCaps.Add("For", "for")
        noCaps.Add("From", "from")
        noCaps.Add("In", "in")
        noCaps.Add("Inside", "inside")
        noCaps.Add("Into", "into")
        noCaps.Add("Is", "is")
        noCaps.Add("It", "it")
        noCaps.Add("Like", "like")
        noCaps.Add("Near", "near")
        noCaps.Add("Nor", "nor")
        noCaps.Add("Of", "of")
        noCaps.Add("Off", "off")
        noCaps.Add("On", "on")
        noCaps.Add("Onto", "onto")
        noCaps.Add("Or", "or")
        noCaps.Add("Out", "out")
        noCaps.Add("Outside", "outside")
        noCaps.Add("Over", "over")
        noCaps.Add("Past", "past")
        noCaps.Add("Since", "since")
        noCaps.Add("So", "so")
        noCaps.Add("The", "the")
        noCaps.Add("This", "this")
        noCaps.Add("Through", "through")
        noCaps.Add("Throughout", "throughout")
        noCaps.Add("Till", "till")
        noCaps.Add("To", "to")
        noCaps.Add("Toward", "toward")
        noCaps.Add("Under", "under")
        noCaps.Add("Underneath", "underneath")
        noCaps.Add("Until", "until")
        noCaps.Add("Up", "up")
        noCaps.Add("Upon", "upon")
        noCaps.Add("With", "with")
        noCaps.Add("Within", "within")
        noCaps.Add("Without", "without")
        noCaps.Add("Yet", "yet")
    End Sub

    'Title - format a value as a Title.
    '        String must be in Underscore_Case, CamelCase, or Fullnames
    '        Examples: UnitPrice = Unit Price
    '                  Unit_Price = Unit Price
    Public Shared Function Title(ByVal value As String) As String


        ' Holds the current array element during the small-word pass below.
        Dim word As String = ""

        'convert _ into spaces
        value = Replace(value, "_", " ")

        'Add spaces between capital letters
        For i As Integer = Len(value) To 2 Step -1

            'Add a space before a capital letter, unless the letter is part of an acronym
            If Mid(value, i, 1) = UCase(Mid(value, i, 1)) Then
                ' The loop runs from the end toward the start, so a space inserted before position
                ' i only shifts characters already visited. Digits, spaces and other caseless
                ' characters also pass the UCase test. Example: in "UnitPrice", at i = 5 ("P"
                ' followed by lowercase "r"), the value becomes "Unit Price". The last character has
                ' nothing after it, so only the check below can split it off, as in "Point X".
                If (Mid(value, i + 1, 1) = LCase(Mid(value, i + 1, 1))) AndAlso (Mid(value, i + 1, 1) <> " ") AndAlso (i < Len(value)) Then
                    ' Insert takes a zero-based index, so i - 1 puts the space just before the
                    ' 1-based character i that Mid examined, and position i now holds that space
                    ' for the next check.
                    value = value.Insert(i - 1, " ")
                End If
            End If

            'Add a space after a capital leter, unless the capital letter is the first letter.
            If Mid(value, i, 1) = UCase(Mid(value, i, 1)) Then
                ' After an insert above, position i is the new space, which passes the UCase test,
                ' so a second space is added after the lowercase letter ("Unit Price" briefly
                ' becomes "Unit  Price"); the double-space loop removes it. With no insert, this
                ' splits a lowercase letter from a following capital run: "OrderID" at i = 6 gives
                ' "Order ID".
                If (Mid(value, i - 1, 1) = LCase(Mid(value, i - 1, 1))) AndAlso (Mid(value, i - 1, 1) <> " ") Then
                    value = value.Insert(i - 1, " ")
                End If
            End If

            'capitalize the first letter of each word
            If Mid(value, i, 1) <> " " Then
                ' The loop stops at 2, so the first character is never capitalized here; that is
                ' done after the join below.
                If Mid(value, i - 1, 1) = " " Then
                    ' The Mid statement overwrites one character in place, so the length and the
                    ' loop position stay the same.
                    Mid(value, i, 1) = UCase(Mid(value, i, 1))
                End If
            End If
        Next

        'fix double spaces
        Do While InStr(value, "  ") > 0
            ' One Replace pass turns three spaces into two, so the loop repeats until no pair
            ' remains; the two insert checks above routinely leave such pairs.
            value = Replace(value, "  ", " ")
        Loop

        'fix short words
        Dim words() As String = Split(value, " ")
        ' Leading or trailing spaces give empty entries from Split, which match nothing and are
        ' joined back unchanged.
        For x As Integer = 0 To words.Length - 1
            word = words(x)
            ' The lookup is case-sensitive and works only because the loop above capitalized each
            ' word that follows a space.
            If noCaps.ContainsKey(word) Then
                words(x) = noCaps(word)
            End If
        Next
        value = Join(words, " ")
        ' The first word may have been lowered by noCaps, so its first character is raised again
        ' after the join: "TheName" gives "the Name" here and returns "The Name".
        Mid(value, 1, 1) = UCase(Mid(value, 1, 1))

        ' Only "am" or "pm" with a space on both sides is affected; this undoes the capital the
        ' loop gave such words.
        value = FixCaps(value)
        Return value

    End Function

    'Singular - if the words are plural, Singular changes them to Singular.
    '           String must be in Underscore_Case, CamelCase, or fullnames
    '           Sample: UnitPrices = Unit Price
    Public Shared Function Singular(ByVal value As String) As String

        ' Title runs first so camel case and underscores are spaced out: "UnitPrices" becomes
        ' "Unit Prices".
        value = Title(value)
        'get the last word
        Dim position As Integer = InStrRev(value, " ")
        ' InStrRev gives the 1-based position of the last space, or 0 when there is none. The Mid
        ' below keeps that space, so "Unit Prices" is rebuilt as "Unit " plus
        ' ToSingular("Prices"), giving "Unit Price".
        If position = 0 Then
            'The value is only one word, so singularize the whole string
            value = ToSingular(value)
        Else
            'the value is more than one word, so only singularize the last word
            value = Mid(value, 1, position) + ToSingular(Mid(value, position + 1))
        End If

        value = FixCaps(value)
        Return value

    End Function

    'Shorten - Shortens the value by removing words, such as Id, and abbreviating words, such as Month
    '          String must be in Underscore_Case, CamelCase, or fullnames
    '          Examples: OrderDate = Order Dt
    '                    OrderID = Order #
    Public Shared Function Shorten(ByVal value As String) As String

        ' Title runs first, so the checks below see capitalized, space-separated words.
        value = Title(value)
        'Remove last " Id" like in CustomerID
        If Right(value, 3) = " Id" Then
            ' Title splits "CustomerId" into "Customer Id", so this leaves "Customer", which the
            ' table then turns into "Cust".
            value = Left(value, Len(value) - 3)
        End If

        ' Title capitalizes the first word, so the prefix is compared in lowercase: "IsActive"
        ' becomes "Is Active" and then "Active?".
        If Left(LCase(value), 3) = "is " Then
            ' Mid from 4 drops the three characters "is ".
            value = Mid(value, 4) + "?"
        End If

        Dim words() As String = Split(value, " ")
        For x As Integer = 0 To words.Length - 1
            ' Each word is lowercased only for the lookup; a word not in the table keeps the case
            ' Title gave it.
            Dim word As String = LCase(words(x))
            If shorts.ContainsKey(word) Then
                words(x) = shorts(word)
            End If
        Next

        ' The phrases below are matched after the per-word pass, so their words must not be table
        ' keys; "key", "business", "unit", "executive", "information" and "technology" are not.
        value = Join(words, " ")
        ' Collapses two adjacent money words: "DollarAmount" becomes "Dollar Amount", then "$ $",
        ' then "$".
        value = ReplaceWord(value, "$ $", "$")
        value = ReplaceWord(value, "key business unit", "KBU")
        value = ReplaceWord(value, "key business executive", "KBE")
        value = ReplaceWord(value, "information technology", "IT")

        ' The leading space makes ReplaceWord replace anywhere and case-insensitively, removing
        ' the space before the number: "5 Hundred" becomes "500" and "2 Thousand" becomes "2,000".
        value = ReplaceWord(value, " hundred", "00")
        value = ReplaceWord(value, " thousand", ",000")

        Return value

    End Function

    'Prompt - Returns a value as a prompt
    '         String must be in Underscore_Case, CamelCase, or fullnames.
    '         Examples: AddressNumber = Address number
    '                   Customer user name = Customer user name
    Public Shared Function Prompt(ByVal value As String) As String

        ' Title runs first, so every word begins with a capital and the loop below only has to
        ' lower them.
        value = Title(value)

        'make all words lowercase, unless that word is a noun
        For i As Integer = 2 To Len(value)
            ' A capital is lowered only when a space precedes it and the next character is
            ' lowercase or caseless, so acronyms such as "ID" keep their capitals: "AddressNumber"
            ' gives "Address number". At the end the next character is empty, which equals its
            ' LCase, so "Point X" gives "Point x". Starting at 2 leaves the first character as
            ' Title set it.
            If (Mid(value, i, 1) = UCase(Mid(value, i, 1))) And
               (Mid(value, i - 1, 1) = " ") And
               (Mid(value, i + 1, 1) = LCase(Mid(value, i + 1, 1))) Then
                ' Lowering one character keeps the length, so the bound read from Len at the start
                ' stays valid.
                Mid(value, i, 1) = LCase(Mid(value, i, 1))
            End If
        Next

        Return value

    End Function

    'ToSingular - Convert a plural word to a Singular word
    Private Shared Function ToSingular(ByVal word As String) As String

        '------------------------------------------------------
        'Irregular Nouns
        '------------------------------------------------------

        'Plural Form/Singular Form same
        If LCase(word) = "barracks" Then Return FixCase("barracks", word)
        ' Words whose plural and singular are the same are listed so the trailing-s rule below
        ' cannot strip them: "Series" stays "Series". Each check compares LCase, so any casing
        ' matches, and FixCase then sets only the first letter: "DATA" returns "Datum".
        If LCase(word) = "crossroads" Then Return FixCase("crossroads", word)
        If LCase(word) = "dice" Then Return FixCase("die", word)
        If LCase(word) = "gallows" Then Return FixCase("gallows", word)
        If LCase(word) = "headquarters" Then Return FixCase("headquarters", word)
        If LCase(word) = "means" Then Return FixCase("means", word)
        If LCase(word) = "series" Then Return FixCase("series", word)
        If LCase(word) = "species" Then Return FixCase("species", word)

        '-a => -ae
        If LCase(word) = "algae" Then Return FixCase("alga", word)
        ' Both plural spellings are listed and map to the same singular.
        If LCase(word) = "amoebae" Then Return FixCase("amoeba", word)
        If LCase(word) = "amoebas" Then Return FixCase("amoeba", word)
        If LCase(word) = "antennae" Then Return FixCase("antenna", word)
        If LCase(word) = "antennas" Then Return FixCase("antenna", word)
        If LCase(word) = "formulae" Then Return FixCase("formula", word)
        If LCase(word) = "formulas" Then Return FixCase("formula", word)
        If LCase(word) = "larvae" Then Return FixCase("larva", word)
        If LCase(word) = "nebulae" Then Return FixCase("nebula", word)
        If LCase(word) = "nebulas" Then Return FixCase("nebula", word)
        If LCase(word) = "vertebrae" Then Return FixCase("vertebra", word)

        '-us => -a
        If LCase(word) = "corpora" Then Return FixCase("corpus", word)
        If LCase(word) = "genera" Then Return FixCase("genus", word)

        '-us > -i
        If LCase(word) = "alumni" Then Return FixCase("alumnus", word)
        If LCase(word) = "bacilli" Then Return FixCase("bacillus", word)
        If LCase(word) = "cacti" Then Return FixCase("cactus", word)
        If LCase(word) = "cactuses" Then Return FixCase("cactus", word)
        If LCase(word) = "foci" Then Return FixCase("focus", word)
        If LCase(word) = "fungi" Then Return FixCase("fungus", word)
        If LCase(word) = "funguses" Then Return FixCase("fungus", word)
        If LCase(word) = "nuclei" Then Return FixCase("nucleus", word)
        If LCase(word) = "octopi" Then Return FixCase("octopus", word)
        If LCase(word) = "octopuses" Then Return FixCase("octopus", word)
        If LCase(word) = "radii" Then Return FixCase("radius", word)
        If LCase(word) = "stimuli" Then Return FixCase("stimulus", word)
        If LCase(word) = "syllabi" Then Return FixCase("syllabus", word)
        If LCase(word) = "syllabuses" Then Return FixCase("syllabus", word)
        If LCase(word) = "termini" Then Return FixCase("terminus", word)

        '-um > -a
        If LCase(word) = "addenda" Then Return FixCase("addendum", word)
        If LCase(word) = "bacteria" Then Return FixCase("bacterium", word)
        If LCase(word) = "curricula" Then Return FixCase("curriculum", word)
        If LCase(word) = "curriculums" Then Return FixCase("curriculum", word)
        If LCase(word) = "data" Then Return FixCase("datum", word)
        If LCase(word) = "errata" Then Return FixCase("erratum", word)
        If LCase(word) = "media" Then Return FixCase("medium", word)
        If LCase(word) = "memoranda" Then Return FixCase("memorandum", word)
        If LCase(word) = "memorandums" Then Return FixCase("memorandum", word)
        If LCase(word) = "ova" Then Return FixCase("ovum", word)
        If LCase(word) = "strata" Then Return FixCase("stratum", word)
        If LCase(word) = "symposia" Then Return FixCase("symposium", word)
        If LCase(word) = "symposiums" Then Return FixCase("symposium", word)

        '-ex, -ix => -ices
        If LCase(word) = "apices" Then Return FixCase("apex", word)
        If LCase(word) = "apexes" Then Return FixCase("apex", word)
        If LCase(word) = "appendices" Then Return FixCase("appendix", word)
        If LCase(word) = "appendixes" Then Return FixCase("appendix", word)
        If LCase(word) = "cervices" Then Return FixCase("cervix", word)
        If LCase(word) = "cervixes" Then Return FixCase("cervix", word)
        If LCase(word) = "indices" Then Return FixCase("index", word)
        If LCase(word) = "indexes" Then Return FixCase("index", word)
        If LCase(word) = "matrices" Then Return FixCase("matrix", word)
        If LCase(word) = "matrixes" Then Return FixCase("matrix", word)
        If LCase(word) = "vortices" Then Return FixCase("vortex", word)

        '-is -> -es
        If LCase(word) = "analyses" Then Return FixCase("analysis", word)
        ' Needed before the rules: stripping the s would give "Axe", and the "xe" rule would then
        ' return "Ax".
        If LCase(word) = "axes" Then Return FixCase("axis", word)
        If LCase(word) = "bases" Then Return FixCase("basis", word)
        If LCase(word) = "crises" Then Return FixCase("crisis", word)
        If LCase(word) = "diagnoses" Then Return FixCase("diagnosis", word)
        If LCase(word) = "emphases" Then Return FixCase("emphasis", word)
        If LCase(word) = "hypotheses" Then Return FixCase("hypothesis", word)
        If LCase(word) = "neuroses" Then Return FixCase("neurosis", word)
        If LCase(word) = "oases" Then Return FixCase("oasis", word)
        If LCase(word) = "parentheses" Then Return FixCase("parenthesis", word)
        If LCase(word) = "synopses" Then Return FixCase("synopsis", word)
        If LCase(word) = "theses" Then Return FixCase("thesis", word)

        '-on -> -a
        If LCase(word) = "criteria" Then Return FixCase("criterion", word)
        If LCase(word) = "phenomena" Then Return FixCase("phenomenon", word)

        '-on -> -a, -o -> -i
        If LCase(word) = "automata" Then Return FixCase("automaton", word)
        If LCase(word) = "libretti" Then Return FixCase("libretto", word)
        If LCase(word) = "tempi" Then Return FixCase("tempo", word)
        If LCase(word) = "virtuosi" Then Return FixCase("virtuoso", word)

        'Other
        If LCase(word) = "cherubim" Then Return FixCase("cherub", word)
        If LCase(word) = "seraphim" Then Return FixCase("seraph", word)
        If LCase(word) = "schemata" Then Return FixCase("schema", word)

        '--------------------------------------------
        'EXCEPTIONS
        '-------------------------------------------
        If LCase(word) = "pies" Then Return FixCase("pie", word)
        ' These precede the rules, which would turn "Pies" into "Py" and "Addresses" into
        ' "Addresse".
        If LCase(word) = "addresses" Then Return FixCase("address", word)
        ' Maps a singular word to an abbreviation, with the first letter's case copied:
        ' "Description" returns "Desc".
        If LCase(word) = "description" Then Return FixCase("desc", word)

        '--------------------------------------------
        'RULES
        '-------------------------------------------

        'singularize words that end by "ies"
        If Right(word, 3) = "ies" Then Return Left(word, Len(word) - 3) + "y"

        'Don't singularlze strings that end in "'s"
        If Right(word, 2) = "'s" Then Return word

        'Remove the 's' in words that end in s
        If Right(word, 1) = "s" Then
            ' The trailing s is dropped first; the two checks below also drop the e for "tche" and
            ' "xe" endings: "Matches" gives "Match", "Boxes" gives "Box", while "Prices" stops at
            ' "Price".
            word = Left(word, Len(word) - 1)
            If Right(word, 4) = "tche" Then Return Left(word, Len(word) - 1)
            If Right(word, 2) = "xe" Then Return Left(word, Len(word) - 1)
        End If

        'return the word (it might be singular)
        Return word

    End Function

    'FixCase - Changes the fixWord to match the case of the sample
    Private Shared Function FixCase(ByVal fixWord As String, ByVal sample As String) As String
        ' Only the first character is changed, and only raised; a caseless first character in the
        ' sample also counts as a capital. Every call here passes a lowercase fixWord, so a
        ' lowercase sample returns it unchanged.
        If Mid(sample, 1, 1) = UCase(Mid(sample, 1, 1)) Then Mid(fixWord, 1, 1) = UCase(Mid(fixWord, 1, 1))
        Return fixWord
    End Function

    'ReplaceWord - Replaces a word in the value with another word.
    '              It does not replace letters inside other words.
    Private Shared Function ReplaceWord(ByVal value As String, ByVal word As String, ByVal replacement As String) As String

        ' Matches the word only with a space on each side, ignoring case through
        ' CompareMethod.Text, and puts the spaces back around the replacement. A match at either
        ' end of the value has no space there and is handled by the checks below.
        value = Replace(value, " " + word + " ", " " + replacement + " ", , , CompareMethod.Text)

        If Left(word, 1) = " " Then
            ' When the word itself starts with a space, it is also replaced wherever it occurs,
            ' even when more letters follow it; Shorten relies on this for " hundred" and "
            ' thousand".
            value = Replace(value, word, replacement, , , CompareMethod.Text)
        End If

        'replace begining
        If LCase(Left(value, Len(word) + 1)) = word + " " Then
            ' Mid from Len(word) + 1 keeps the separating space: "Key Business Unit Name" becomes
            ' "KBU Name".
            value = replacement + Mid(value, Len(word) + 1)
        End If

        'replace ending
        If LCase(Right(value, Len(word) + 1)) = " " + word Then
            ' Left keeps everything up to and including the space before the word.
            value = Left(value, Len(value) - Len(word)) + replacement
        End If

        'always replace an exact match
        If LCase(value) = word Then
            value = replacement
        End If

        Return value

    End Function

    'FixCaps - change values like " AM " to " am "
    Private Shared Function FixCaps(ByVal value As String) As String
        ' CompareMethod.Text ignores case, so " AM " and " Am " both become " am "; at the very
        ' start or end there is no surrounding space, and the text is left unchanged.
        value = Replace(value, " am ", " am ", , , CompareMethod.Text)
        value = Replace(value, " pm ", " pm ", , , CompareMethod.Text)
        Return value
    End Function

End Class
End Namespace
