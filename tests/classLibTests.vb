Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit

Public Class classLibTests
    ''' <summary>
    ''' xUnit builds a new test-class instance for each test, so tests share no state through this
    ''' field.
    ''' </summary>
    Private ReadOnly library As New classLib.classLib

    ''' <summary>
    ''' Left, width and top are flexible fractions of the reference size. Height has a value of 0.9
    ''' but is not flexible, so the helpers are expected to leave Height unchanged.
    ''' </summary>
    Private Shared Function Look() As classLib.classLib.udtGraphicAppearance
        Dim layout As New classLib.classLib.udtGraphicAppearance
        layout.left.flexible = True : layout.left.value = 0.25
        layout.width.flexible = True : layout.width.value = 0.5
        layout.top.flexible = True : layout.top.value = 0.1
        layout.height.value = 0.9
        Return layout
    End Function

    <Fact>
    Sub LayoutScalesOnlyFlexibleMembers()
        ' Multiline lets the TextBox keep a height of 33 rather than one set by its font.
        Dim box As New TextBox With {.Multiline = True, .Height = 33}
        library.setTextBoxAppearance(box, Look(), 800, 600)
        ' With 800 by 600: left 0.25*800=200, width 0.5*800=400, top 0.1*600=60, and Height stays
        ' at 33.
        Assert.Equal({200, 400, 60, 33}, {box.Left, box.Width, box.Top, box.Height})
    End Sub

    <Fact>
    Sub EveryLayoutHelperTakesTheFormOrAnObjectAsReference()
        ' The expected values match the 800 by 600 case above, so the form's Width and Height
        ' serve as the reference size.
        Dim form As New Form With {.Width = 800, .Height = 600}
        Dim box As New TextBox With {.Multiline = True}, combo As New ComboBox, panel As New Panel
        Dim group As New GroupBox, list As New ListBox, button As Object = New Button
        library.setTextBoxAppearance(box, Look(), form)
        library.setCmbBoxAppearance(combo, Look(), form)
        library.setpanelAppearance(panel, Look(), form)
        library.setGroupBoxAppearance(group, Look(), form)
        library.setLstBoxAppearance(list, Look(), form)
        ' The button is typed Object and the form is passed through CObj, which selects the Object
        ' overload of setObjectAppearance.
        library.setObjectAppearance(button, Look(), CObj(form))
        ' Height is not checked here, only the three flexible members.
        For Each placed As Control In {box, combo, panel, group, list, button}
            Assert.Equal({200, 400, 60}, {placed.Left, placed.Width, placed.Top})
        Next
    End Sub

    <Fact>
    Sub ShortenTextCutsWordsThenJoinsInitials()
        Dim more As Boolean
        ' One letter is cut from the longest word, "Little", and more stays True because the text
        ' can still shrink.
        Assert.Equal("Littl Jimmy Jones", library.shortenText("Little Jimmy Jones", more))
        Assert.True(more)
        ' Once every word is a single letter, the initials are joined and more turns False.
        Assert.Equal("LJJ", library.shortenText("L J J", more))
        Assert.False(more)
    End Sub

    <Fact>
    Sub ShortenTextOnEmptyAndOneLetterText()
        ' Empty text leaves more untouched, which is why Program's loop also checks the length.
        Dim more As Boolean = True
        Assert.Equal("", library.shortenText("", more))
        Assert.True(more)
        Assert.Equal("L", library.shortenText("L", more))
        Assert.False(more)
    End Sub

    <Fact>
    Sub Base26WritesEightLetters()
        ' A is digit zero, so 27 = 1*26 + 1 gives "BB", padded on the left with A to eight
        ' letters.
        Assert.Equal("AAAAAABB", library.fromIntegerToStringBase26(27))
        Assert.Equal("AAAAAAAA", library.fromIntegerToStringBase26(0))
    End Sub

    <Fact>
    Sub HighestIndexOfAStringArray()
        ' The result is the highest index (Length - 1), not the count. For Nothing it is -1.
        Assert.Equal(2, library.getNumberOfELementsInStrArray({"a", "b", "c"}))
        Assert.Equal(-1, library.getNumberOfELementsInStrArray(Nothing))
    End Sub

    <Fact>
    Sub AlphaCleanTrimsNonLettersOffOneEnd()
        ' Left strips non-letters from the start only and Right from the end only. Text that has
        ' no letters becomes "".
        Assert.Equal("abc..", library.alphaCleanLeft("..abc.."))
        Assert.Equal("..abc", library.alphaCleanRight("..abc.."))
        Assert.Equal("", library.alphaCleanRight("..."))
    End Sub

    <Fact>
    Sub NextAlphabeticalWordCarries()
        ' Works like an odometer over A to Z. Lowercase input comes back in uppercase, a Z wraps
        ' to A and carries left, and overflow past "ZZZ" or empty input gives "".
        Assert.Equal("JNC", library.NextAlphabeticalWord("JNB"))
        Assert.Equal("JOA", library.NextAlphabeticalWord("jnz"))
        Assert.Equal("KAA", library.NextAlphabeticalWord("JZZ"))
        Assert.Equal("", library.NextAlphabeticalWord("ZZZ"))
        Assert.Equal("", library.NextAlphabeticalWord(""))
    End Sub

    <Fact>
    Sub OrdinalSuffixes()
        ' Suffixes come back in uppercase. 12 takes TH as a teen and 22 takes ND. 0 gives TH and
        ' negative numbers give "".
        Assert.Equal({"ST", "TH", "ND", "TH", ""}, {library.getRank(1), library.getRank(12), library.getRank(22), library.getRank(0), library.getRank(-1)})
        ' The lowercase "rd" matches even though getRank returns uppercase, so the comparison
        ' ignores case. A partial suffix such as "s" does not match.
        Assert.True(library.isANumeralRank(3, "rd"))
        Assert.False(library.isANumeralRank(3, "th"))
        Assert.False(library.isANumeralRank(-1, "th"))
        Assert.False(library.isANumeralRank(1, "s"))
    End Sub

    <Fact>
    Sub RomanNumeralsBothWays()
        ' 1980 = M + CM + LXXX and 949 = CM + XL + IX. Zero and 3501 lie outside the encodable
        ' range and give "".
        Assert.Equal("MCMLXXX", library.getRomanNumeral(1980))
        Assert.Equal("CMXLIX", library.getRomanNumeral(949))
        Assert.Equal("", library.getRomanNumeral(0))
        Assert.Equal("", library.getRomanNumeral(3501))
        ' Lowercase letters are accepted. A non-canonical "IIII" and non-Roman letters both
        ' evaluate to 0.
        Assert.Equal(1949, library.evaluateRomanNumeral("mcmxlix"))
        Assert.Equal(0, library.evaluateRomanNumeral("IIII"))
        Assert.Equal(0, library.evaluateRomanNumeral("AB"))
        Assert.Equal(10, library.getRomanSymbolValue("X"))
        ' getRomanSymbolValue is case-sensitive: lowercase "x" is unknown and gives -1.
        Assert.Equal(-1, library.getRomanSymbolValue("x"))
    End Sub

    <Fact>
    Sub IsARomanNumeralNeedsTheWordToReencode()
        ' Lowercase and accented letters are accepted, while the non-canonical "IIII" and empty
        ' text are rejected.
        Assert.True(library.isARomanNumeral("xii"))
        Assert.True(library.isARomanNumeral("ÌV"))
        Assert.False(library.isARomanNumeral("IIII"))
        Assert.False(library.isARomanNumeral(""))
    End Sub

    <Fact>
    Sub PadStrPadsOrCuts()
        ' Pads with spaces up to the length, or cuts down to it.
        Assert.Equal("ab   ", library.padStr("ab", 5))
        Assert.Equal("abc", library.padStr("abcdef", 3))
    End Sub

    <Fact>
    Sub CleanText()
        ' Punctuation becomes a space. removeNonAlpha drops spaces and digits but keeps accented
        ' letters such as é.
        Assert.Equal("it s", library.removePunctuation("it's"))
        Assert.Equal("Cafégo", library.removeNonAlpha("Café 2go"))
        ' The guillemets are removed and the inner space is kept.
        Assert.Equal("abc d", library.removeBraces("«abc» d"))
        ' Each character of vbCrLf becomes one space, which gives two spaces.
        Assert.Equal("a  b", library.removeVBNewLine("a" & vbCrLf & "b"))
        Assert.Equal("a+b", library.replaceCharInString("a-b", "-", "+"))
    End Sub

    <Fact>
    Sub LeftCleanStrDropsLeadingLineBreaksOnly()
        ' Only leading line breaks are removed. A break inside the text is kept.
        Assert.Equal("abc", library.LeftCleanStr(vbCrLf & vbCrLf & "abc"))
        Assert.Equal("a" & vbCrLf & "b", library.LeftCleanStr("a" & vbCrLf & "b"))
    End Sub

    Private Shared Function Box(caret As Integer) As TextBox
        ' Offsets: "line one" is 0 to 7 and CRLF is 8 to 9. "hello" is 10 to 14, "world" is 16 to
        ' 20, CRLF is 21 to 22 and "last" starts at 23.
        Dim text As New TextBox With {.Multiline = True, .Text = "line one" & vbCrLf & "hello world" & vbCrLf & "last"}
        text.SelectionStart = caret
        Return text
    End Function

    <Fact>
    Sub WordAndLineUnderTheCaret()
        Dim start As Integer
        Assert.Equal("hello", library.getClickedWord(Box(12)))
        ' The ByRef overload also reports the word's start: caret 12 lies in "hello", which begins
        ' at 10.
        Assert.Equal("hello", library.getClickedWord(Box(12), start))
        Assert.Equal(10, start)
        ' The three-argument overload takes position 12 explicitly and ignores the caret at 0.
        Assert.Equal("hello", library.getClickedWord(Box(0), 12, start))
        Assert.Equal("hello world", library.getClickedLine(Box(12)))
        Dim selected = Box(10)
        ' A non-empty selection of seven characters from offset 10 is returned as is, instead of
        ' the word.
        selected.SelectionLength = 7
        Assert.Equal("hello w", library.getClickedWord(selected))
    End Sub

    <Fact>
    Sub ClickedLineOnTheFirstAndLastLine()
        ' Offset 8 sits just before the first CRLF, so it still belongs to "line one".
        For Each caret In {0, 3, 8}
            Assert.Equal("line one", library.getClickedLine(Box(caret)))
        Next
        ' Caret 25 lies inside "last", the last line, which has no break after it. Text with no
        ' break at all comes back whole.
        Assert.Equal("last", library.getClickedLine(Box(25)))
        Dim oneLine As New TextBox With {.Multiline = True, .Text = "no break"}
        oneLine.SelectionStart = 4
        Assert.Equal("no break", library.getClickedLine(oneLine))
    End Sub

    <Fact>
    Sub FirstWords()
        ' Words are counted by spaces, so the comma stays attached to "one,".
        Assert.Equal("one, two", library.getFirstWords("one, two three", 2))
    End Sub

    <Fact>
    Sub DeAccentReplacesAccentsAndLigatures()
        ' Accented letters become base letters and the Œ ligature expands to "OE". Whitespace-only
        ' text comes back unchanged.
        Assert.Equal("Creme brulee OEuvre", library.deAccent("Crème brûlée Œuvre"))
        Assert.Equal("  ", library.deAccent("  "))
    End Sub

    <Fact>
    Sub ShuffleReordersWholeItems()
        Dim items = "AABBCCDD"
        ' The string is treated as four items two characters wide. It is passed by reference, and
        ' seed 1 makes the order repeatable.
        library.shuffle(items, 2, New Random(1))
        Assert.NotEqual("AABBCCDD", items)
        ' Sorting the two-character slices shows that the items moved whole and were never split.
        Assert.Equal({"AA", "BB", "CC", "DD"}, Enumerable.Range(0, 4).Select(Function(n) items.Substring(2 * n, 2)).OrderBy(Function(s) s))
        Dim oneItem = "AA"
        ' A single item has nothing to swap with, so it stays as it was.
        library.shuffle(oneItem, 2, New Random(1))
        Assert.Equal("AA", oneItem)
    End Sub

    <Fact>
    Sub CharacterClasses()
        ' y counts as a vowel.
        Assert.True(library.isAVowel("y"c))
        Assert.True(library.isANumber("7"c))
        ' é is not taken as a letter. The second argument adds extra characters, such as "-", that
        ' count as letters.
        Assert.False(library.isAlpha("é"c))
        Assert.True(library.isAlpha("-"c, "-"))
        ' True when the strings share any character, here z. An empty first string gives False.
        Assert.True(library.aCharInStr1IsInStr2("xyz", "abz"))
        Assert.False(library.aCharInStr1IsInStr2("", "a"))
    End Sub

    <Fact>
    Sub PrintASCIIWritesTheTable()
        Dim saved = Console.Out, written As New StringWriter
        ' Console output is captured in a StringWriter, and the Finally block restores it so a
        ' failure cannot leave Console redirected.
        Console.SetOut(written)
        Try
            library.printASCII()
        Finally
            Console.SetOut(saved)
        End Try
        Dim table = written.ToString().TrimEnd(vbCr, vbLf)
        ' After the trailing line break is trimmed, characters 30 to 255 give 255 - 30 + 1 = 226.
        Assert.Equal(226, table.Length)
        Assert.StartsWith(ChrW(30) & ChrW(31) & " !", table)
        Assert.Contains("0123456789", table)
    End Sub

    <Fact>
    Sub CondassPicksByCondition()
        ' The second argument is returned when the condition is True and the third when it is
        ' False. The Object overload behaves the same way.
        Assert.Equal(1, library.condass(True, 1, 2))
        Assert.Equal("b", library.condass(False, "a", "b"))
        Assert.Equal(2, library.condass(CObj(False), CObj(1), CObj(2)))
    End Sub

    <Fact>
    Sub InStrBackFindsTheLastMatchBefore()
        ' Positions are 1-based. The last ":" at or before position 5 in "a:b:c" is at 4.
        Assert.Equal(4, library.inStrBack(5, "a:b:c", ":"))
        ' Without a start position the whole string is searched. No match gives 0.
        Assert.Equal(4, library.inStrBack("a:b:c", ":"))
        Assert.Equal(0, library.inStrBack(5, "abc", ":"))
    End Sub

    Private Shared Function InLayout(Of T)(datePattern As String, read As Func(Of T)) As T
        Dim saved = Thread.CurrentThread.CurrentCulture
        ' InvariantCulture is read-only, so it is cloned before its patterns are changed.
        Dim culture = CType(CultureInfo.InvariantCulture.Clone(), CultureInfo)
        culture.DateTimeFormat.ShortDatePattern = datePattern
        ' A 12-hour long time pattern with an AM/PM marker differs from the 24-hour output the
        ' test expects.
        culture.DateTimeFormat.LongTimePattern = "hh:mm:ss tt"
        Thread.CurrentThread.CurrentCulture = culture
        Try
            Return read()
        Finally
            ' The saved culture is restored even if read throws, so later tests are not affected.
            Thread.CurrentThread.CurrentCulture = saved
        End Try
    End Function

    <Fact>
    Sub DateAndTimeReadTheCulturesLayout()
        Dim before = Date.Now
        ' Before is cut to whole seconds because the library's values have second precision. A
        ' read taken in that same second is then not below before.
        before = before.AddTicks(-(before.Ticks Mod TimeSpan.TicksPerSecond))
        ' Under a yyyy/MM/dd short date pattern, getDate is expected to return the date in that
        ' layout.
        Dim today = InLayout("yyyy/MM/dd", Function() library.getDate())
        ' The other reads run under dd/MM/yyyy and 12-hour time but are expected in fixed 24-hour
        ' layouts, so the library has to read the culture's layout to build them.
        Dim time = InLayout("dd/MM/yyyy", Function() library.getTime())
        Dim stamp = InLayout("dd/MM/yyyy", Function() library.getDateTime_String())
        Dim read = InLayout("dd/MM/yyyy", Function() library.getDateTime())
        Dim after = Date.Now
        Assert.Equal(after.ToString("yyyy/MM/dd"), today)
        ' Both bounds have a fixed width of digits, so comparing the strings orders the times.
        Assert.InRange(time, before.ToString("HH.mm.ss"), after.ToString("HH.mm.ss"))
        Assert.InRange(stamp, before.ToString("yyyyMMddHHmmss"), after.ToString("yyyyMMddHHmmss"))
        Assert.InRange(New Date(read.date_.year, read.date_.month, read.date_.day, read.time.hour, read.time.minute, read.time.second), before, after)
    End Sub

    <Fact>
    Sub DateTimeTypeReadsFourteenDigits()
        ' Fourteen digits are read as yyyyMMddHHmmss.
        Dim read = library.getDateTime_Type("20261215093005")
        Assert.Equal({2026, 12, 15, 9, 30, 5}, {read.date_.year, read.date_.month, read.date_.day, read.time.hour, read.time.minute, read.time.second})
        ' Shorter text fills only the leading fields. Day and second stay 0.
        read = library.getDateTime_Type("202612")
        Assert.Equal({2026, 12, 0, 0}, {read.date_.year, read.date_.month, read.date_.day, read.time.second})
    End Sub

    <Fact>
    Sub TimeTextToSeconds()
        ' 1*3600 + 2*60 + 3 = 3723, and 2*60 + 3 = 123. A single number is seconds, and empty text
        ' gives 0.
        Assert.Equal({3723, 123, 45, 0}, {library.convertTimeToSeconds("1:02:03"), library.convertTimeToSeconds("2:03"), library.convertTimeToSeconds("45"), library.convertTimeToSeconds("")})
    End Sub

    <Fact>
    Sub ReorderStringArraySorts()
        Dim fruit = {"pear", "apple", "fig"}
        ' The array is sorted in place.
        library.reorderStringArray(fruit)
        Assert.Equal({"apple", "fig", "pear"}, fruit)
    End Sub

    <Fact>
    Sub StringToWords()
        ' Text is split on spaces and empty text gives Nothing. A second argument names characters
        ' kept inside words, so "ab-cd" stays whole.
        Assert.Equal({"ab", "cd"}, library.convertStringWordsArray("ab cd"))
        Assert.Null(library.convertStringWordsArray(""))
        Assert.Equal({"ab-cd", "ef"}, library.convertStringWordsArray("ab-cd ef", "-"))
    End Sub

    <Fact>
    Sub StringToWordsKeepsAOneLetterLastWord()
        ' One-letter words are kept, including the last one.
        Assert.Equal({"ab", "cd", "e"}, library.convertStringWordsArray("ab cd e"))
        Assert.Equal({"a", "b"}, library.convertStringWordsArray("a b"))
    End Sub

    <Fact>
    Sub RoundDouble()
        ' 2.5 with zero digits gives 2.0, so a tie rounds to the even digit.
        Assert.Equal(1.23, library.roundDouble(1.2345, 2))
        Assert.Equal(2.0, library.roundDouble(2.5, 0))
    End Sub
End Class
