' Gathers independent helpers that a Windows Forms program calls on one shared instance:
' proportional sizing of controls, word and character handling of text, Roman numeral and ordinal
' suffix conversion, and reading the clock into small date and time records. Most text routines
' decide what a letter is by passing each character through deAccent and then isAlpha, so accented
' letters count as letters while digits and punctuation do not. Roman numerals are read by
' evaluateRomanNumeral and written by getRomanNumeral, and the reader accepts a string only when
' the writer spells its value back identically. The clock helpers cut fixed positions out of
' Date.Now converted to text, so their results depend on the culture's date and time format. The
' only state kept between calls is the public debug flag and the Static lookup tables inside a few
' methods, which VB keeps per instance.
Imports System.Windows.Forms

Public Class classLib
    ''' <summary>
    ''' Pairs a calendar date with a 24-hour time; getDateTime fills it from the clock, and
    ''' getDateTime_String and getDateTime_Type convert it to and from a 14-digit yyyyMMddHHmmss
    ''' string.
    ''' </summary>
    Public Structure udtDateTime
        Dim date_ As udtDate
        Dim time As udtTime
    End Structure
    ''' <summary>
    ''' Places and sizes a control as fractions of a reference width or height; the set...Appearance
    ''' methods apply only the parts marked flexible.
    ''' </summary>
    Public Structure udtGraphicAppearance
        Dim width As udtSpecificGraphic
        Dim height As udtSpecificGraphic
        Dim left As udtSpecificGraphic
        Dim top As udtSpecificGraphic
        Dim strVal As String
    End Structure
    ''' <summary>
    ''' One dimension: when flexible is True, value is multiplied by the reference size, so 0.5
    ''' means half of it; when False, the control keeps its current setting and value is ignored.
    ''' </summary>
    Public Structure udtSpecificGraphic
        Dim flexible As Boolean
        Dim value As Double
    End Structure
    ''' <summary>
    ''' Calendar date as plain integers; getDate_type fills it from the clock, and getDateTime_Type
    ''' stores 0 in any field that fails to parse.
    ''' </summary>
    Public Structure udtDate
        Dim year As Integer
        Dim month As Integer
        Dim day As Integer
    End Structure
    Public Structure udtTime 'Military
        Dim hour As Integer
        Dim minute As Integer
        Dim second As Integer
    End Structure

    ''' <summary>
    ''' Written by setDebugWatch, or directly, since the field is public.
    ''' </summary>
    Public bolDebugWatch As Boolean
    ''' <summary>
    ''' One Roman symbol and its value. getRomanSymbolValue and getRomanNumeral each keep their own
    ''' seven-entry table of these, ordered I, V, X, L, C, D, M, so even indexes hold powers of ten
    ''' and odd indexes hold the fives between them.
    ''' </summary>
    Private Structure udtRomanNumeral
        Dim value As Short
        Dim symbol As String
    End Structure

    ''' <summary>
    ''' Reads Width and Height from objRef by late binding, so objRef can be a form, a control or
    ''' any object exposing those members; any other object fails at run time with a missing-member
    ''' error.
    ''' </summary>
    Public Sub setObjectAppearance(ByRef thisObject As Object, ByVal udrData As udtGraphicAppearance, ByRef objRef As Object)
        setObjectAppearance(thisObject, udrData, objRef.Width, objRef.Height)
    End Sub

    ''' <summary>
    ''' Scales each flexible dimension by the reference size: height and top by refHeight, left and
    ''' width by RefWidth. For example, left.value 0.25 with RefWidth 800 sets Left to 200. The
    ''' Double product is rounded to a whole number when stored in the Integer property, and
    ''' dimensions that are not flexible are left as they are. thisObject is late-bound, so it must
    ''' expose Height, Left, Top and Width.
    ''' </summary>
    Public Sub setObjectAppearance(ByRef thisObject As Object, ByVal udrData As udtGraphicAppearance, ByVal RefWidth As Integer, ByVal refHeight As Integer)
        With udrData
            If .height.flexible Then thisObject.Height = .height.value * refHeight
            If .left.flexible Then thisObject.Left = .left.value * RefWidth
            If .top.flexible Then thisObject.Top = .top.value * refHeight
            If .width.flexible Then thisObject.Width = .width.value * RefWidth
        End With
    End Sub

    ''' <summary>
    ''' Uses the form's outer Width and Height as the reference, and these include its border and
    ''' title bar, not just the client area.
    ''' </summary>
    Public Sub setTextBoxAppearance(ByRef txtThistextBox As TextBox, ByVal udrtextBoxdata As udtGraphicAppearance, ByRef formRef As Form)
        setTextBoxAppearance(txtThistextBox, udrtextBoxdata, formRef.Width, formRef.Height)
    End Sub

    ''' <summary>
    ''' Same proportional rule as setObjectAppearance, but typed to TextBox so the members are
    ''' checked at compile time; for example, a top.value of 0.1 with a refHeight of 600 sets Top to
    ''' 60.
    ''' </summary>
    Public Sub setTextBoxAppearance(ByRef txtThistextBox As TextBox, ByVal udrtextBoxData As udtGraphicAppearance, ByVal RefWidth As Integer, ByVal refHeight As Integer)
        With udrtextBoxData
            If .height.flexible Then txtThistextBox.Height = .height.value * refHeight
            If .left.flexible Then txtThistextBox.Left = .left.value * RefWidth
            If .top.flexible Then txtThistextBox.Top = .top.value * refHeight
            If .width.flexible Then txtThistextBox.Width = .width.value * RefWidth
        End With
    End Sub

    ''' <summary>
    ''' Reference size taken from the form, as for the other appearance wrappers.
    ''' </summary>
    Public Sub setCmbBoxAppearance(ByRef cmbThisCmbBox As ComboBox, ByVal udrCmbBoxdata As udtGraphicAppearance, ByRef formRef As Form)
        setCmbBoxAppearance(cmbThisCmbBox, udrCmbBoxdata, formRef.Width, formRef.Height)
    End Sub

    ''' <summary>
    ''' udrCmbBoxData is passed ByRef but only read, so the caller's record is not changed.
    ''' </summary>
    Public Sub setCmbBoxAppearance(ByRef cmbThisCmbBox As ComboBox, ByRef udrCmbBoxData As udtGraphicAppearance, ByVal RefWidth As Integer, ByVal refHeight As Integer)
        With udrCmbBoxData
            If .height.flexible Then cmbThisCmbBox.Height = .height.value * refHeight
            If .left.flexible Then cmbThisCmbBox.Left = .left.value * RefWidth
            If .top.flexible Then cmbThisCmbBox.Top = .top.value * refHeight
            If .width.flexible Then cmbThisCmbBox.Width = .width.value * RefWidth
        End With
    End Sub

    ''' <summary>
    ''' Uses the form's outer size as the reference for the panel.
    ''' </summary>
    Public Sub setpanelAppearance(ByRef pnlThispanel As Panel, ByVal udrpaneldata As udtGraphicAppearance, ByRef formRef As Form)
        setpanelAppearance(pnlThispanel, udrpaneldata, formRef.Width, formRef.Height)
    End Sub

    ''' <summary>
    ''' Same proportional rule applied to a Panel; the panel's child controls are not rescaled by
    ''' this call.
    ''' </summary>
    Public Sub setpanelAppearance(ByRef pnlThispanel As Panel, ByVal udrpanelData As udtGraphicAppearance, ByVal RefWidth As Integer, ByVal refHeight As Integer)
        With udrpanelData
            If .height.flexible Then pnlThispanel.Height = .height.value * refHeight
            If .left.flexible Then pnlThispanel.Left = .left.value * RefWidth
            If .top.flexible Then pnlThispanel.Top = .top.value * refHeight
            If .width.flexible Then pnlThispanel.Width = .width.value * RefWidth
        End With
    End Sub

    ''' <summary>
    ''' Shortens every word of the text to one character less than the longest word, and reports
    ''' through bolLoop whether another pass could shorten it further. Words are runs of letters
    ''' (after deAccent), and the runs between them are kept as separators, so "Little Jimmy Jones"
    ''' becomes "Littl Jimm Jones" with bolLoop True. A caller looping while bolLoop is True ends
    ''' once only one-letter words remain. Empty text returns "" and leaves bolLoop untouched.
    ''' </summary>
    Public Function shortenText(ByVal strText As String, ByRef bolLoop As Boolean) As String
        '---PROGRAM USED TO convert a string into letter-based desciption,
        '----ex: Little Jimmy Jones would be converted to Ljj
        Dim i As Integer
        Dim intWordIndex As Integer = 0
        Dim intLongestWordLength As Integer = 0
        Dim intIndex As Integer = 1
        Dim intRealWordIndex As Integer = 1
        Dim strWords() As String
        Dim strSepWords() As String
        ReDim strWords(0)
        ReDim strSepWords(0)

        ' Runs while unscanned characters remain; the intWordIndex = 0 test forces one pass when
        ' the text is a single character.
        While strText.Length > 0 AndAlso (intRealWordIndex < strText.Length Or intWordIndex = 0)
            '-to identify a separation word, we look for the next alphanumeric character
            '----EDIT MADE HERE: DEACCENTED text
            If strWords.Length > 0 Then
                ' Both arrays grow by one at the start of every pass, before the new slot is
                ' filled, so after the loop each holds one unused last slot; the output loop stops
                ' at Length - 2 for that reason.
                ReDim Preserve strWords(strWords.Length)
                ReDim Preserve strSepWords(strSepWords.Length)
            End If
            ' The scans stop one short of the end (< Length), so the text's final character is
            ' never tested, and Mid then takes it along with the last word.
            Do While intRealWordIndex < strText.Length AndAlso Not isAlpha(deAccent(Mid(strText, intRealWordIndex, 1)))
                intRealWordIndex = intRealWordIndex + 1
            Loop
            ' Whatever lies between the previous word and this one, such as a space or comma, is
            ' kept so that it can be put back between the shortened words.
            If intRealWordIndex > intIndex Then
                strSepWords(intWordIndex) = Mid(strText, intIndex, intRealWordIndex - intIndex)
            Else
                strSepWords(intWordIndex) = ""
            End If
            intIndex = intRealWordIndex

            '-to segregate the next word, We look for the next non alphanumeric character
            Do While intRealWordIndex < strText.Length AndAlso isAlpha(deAccent(Mid(strText, intRealWordIndex, 1)))
                intRealWordIndex = intRealWordIndex + 1
            Loop
            ' Reaching the end means the final character belongs to this word, so Mid takes
            ' everything from intIndex onward.
            If intRealWordIndex = strText.Length Then
                strWords(intWordIndex) = Mid(strText, intIndex)
            Else
                strWords(intWordIndex) = Mid(strText, intIndex, intRealWordIndex - intIndex)
            End If
            ' The longest word sets the cut for every word: with a longest word of 6, each word
            ' keeps at most 5 characters.
            If strWords(intWordIndex).Length > intLongestWordLength Then intLongestWordLength = strWords(intWordIndex).Length
            intWordIndex = intWordIndex + 1
            intIndex = intRealWordIndex
        End While
        '-now that we have segregated the words, we add the first character up to the specified length
        shortenText = ""
        For i = 0 To strWords.Length - 2
            ' With a longest word of 6, a 3-letter word is copied whole and a 6-letter word is cut
            ' to 5; each word is preceded by its own separator.
            If intLongestWordLength > 1 Then
                shortenText = shortenText & strSepWords(i)
                If strWords(i).Length >= intLongestWordLength - 1 Then
                    shortenText = shortenText & Left(strWords(i), intLongestWordLength - 1)
                Else
                    shortenText = shortenText & strWords(i)
                End If
                bolLoop = True
            Else
                ' When the longest word has one letter, only the uppercased initials are joined
                ' and the separators are dropped, so "L J J" gives "LJJ" and bolLoop ends as
                ' False.
                shortenText = shortenText & Left(strWords(i), 1).ToUpper
                bolLoop = False
            End If
        Next
    End Function

    Public Sub setGroupBoxAppearance(ByRef grbThisGroupBox As GroupBox, ByVal udrGroupBoxdata As udtGraphicAppearance, ByRef formRef As Form)
        setGroupBoxAppearance(grbThisGroupBox, udrGroupBoxdata, formRef.Width, formRef.Height)
    End Sub

    Public Sub setGroupBoxAppearance(ByRef grbThisGroupBox As GroupBox, ByVal udrGroupBoxData As udtGraphicAppearance, ByVal RefWidth As Integer, ByVal refHeight As Integer)
        With udrGroupBoxData
            If .height.flexible Then grbThisGroupBox.Height = .height.value * refHeight
            If .left.flexible Then grbThisGroupBox.Left = .left.value * RefWidth
            If .top.flexible Then grbThisGroupBox.Top = .top.value * refHeight
            If .width.flexible Then grbThisGroupBox.Width = .width.value * RefWidth
        End With
    End Sub

    Public Sub setLstBoxAppearance(ByRef LstThisLstBox As ListBox, ByVal udrLstBoxdata As udtGraphicAppearance, ByRef formRef As Form)
        setLstBoxAppearance(LstThisLstBox, udrLstBoxdata, formRef.Width, formRef.Height)
    End Sub

    Public Sub setLstBoxAppearance(ByRef LstThisLstBox As ListBox, ByVal udrLstBoxData As udtGraphicAppearance, ByVal RefWidth As Integer, ByVal refHeight As Integer)
        With udrLstBoxData
            If .height.flexible Then LstThisLstBox.Height = .height.value * refHeight
            If .left.flexible Then LstThisLstBox.Left = .left.value * RefWidth
            If .top.flexible Then LstThisLstBox.Top = .top.value * refHeight
            If .width.flexible Then LstThisLstBox.Width = .width.value * RefWidth
        End With
    End Sub

    Public Sub setDebugWatch(ByVal bolValue As Boolean)
        bolDebugWatch = bolValue
    End Sub

    ''' <summary>
    ''' Writes the value as eight base-26 digits, most significant first, with A for 0 through Z for
    ''' 25. For example, 27 (1 x 26 + 1) gives AAAAAABB and 0 gives AAAAAAAA.
    ''' </summary>
    Public Function fromIntegerToStringBase26(ByVal intInput As Integer) As String
        Dim strOutput As String
        Dim intPower As Integer, intNum As Integer
        strOutput = ""
        For intPower = 7 To 0 Step -1
            ' 26^7 exceeds the Integer range, so the first character is always A, and a negative
            ' input leaves every digit A.
            If intInput >= 26 ^ intPower Then
                intNum = 0
                ' Each digit is counted by repeated subtraction of 26^intPower; the Double
                ' difference is converted back to Integer each time.
                Do While intInput >= 26 ^ intPower
                    intNum = intNum + 1
                    intInput = intInput - 26 ^ intPower
                Loop
                strOutput = strOutput & Chr(65 + intNum)
            Else
                strOutput = strOutput & "A"
            End If
        Next
        fromIntegerToStringBase26 = strOutput
    End Function

    ''' <summary>
    ''' Reads elements from index 0 until an access throws, and On Error then jumps to ErrHandler
    ''' with i equal to the number read. The function returns i - 1, the highest index, so a
    ''' three-element array gives 2 and a Nothing array gives -1.
    ''' </summary>
    Public Function getNumberOfELementsInStrArray(ByRef strArray() As String) As Integer
        Dim i As Integer
        On Error GoTo ErrHandler
        Dim strValue As String
        Do While True
            strValue = strArray(i)
            i = i + 1
        Loop
ErrHandler:
        getNumberOfELementsInStrArray = i - 1
    End Function

    Public Function alphaCleanLeft(ByVal strWord As String) As String
        Dim indFirstAlpha As Integer
        '-----cleans any non-alphabetic characters to the left of a word
        indFirstAlpha = 1
        ' Stops one short of the end, so the last character is kept whatever it is: "--x" gives
        ' "x", "-?" gives "?", and "" gives "".
        Do While indFirstAlpha < Len(strWord) AndAlso Not isAlpha(deAccent(Mid(strWord, indFirstAlpha, 1)))
            indFirstAlpha = indFirstAlpha + 1
        Loop
        alphaCleanLeft = Mid(strWord, indFirstAlpha)
    End Function

    Public Function alphaCleanRight(ByVal strWord As String) As String
        Dim indLastAlpha As Integer
        '--- Cleans any non-alphabetic characters to the right of a word
        indLastAlpha = Len(strWord)
        ' Walks back from the last character to the last letter, so "word!?" gives "word"; a
        ' string without letters shrinks to "" because the index reaches 0.
        Do While indLastAlpha > 0 AndAlso Not isAlpha(deAccent(Mid(strWord, indLastAlpha, 1)))
            indLastAlpha = indLastAlpha - 1
        Loop
        alphaCleanRight = Mid(strWord, 1, indLastAlpha)
    End Function

    Public Function NextAlphabeticalWord(ByVal strFilename As String) As String
        '----- Advances the filename by one letter-- Ex. JNB  -> JNC, JNZ  -> JOA
        Dim indLetter As Int16
        Dim i As Boolean, strLetter As String
        ' The input is uppercased first, so "jnb" also yields JNC.
        strFilename = strFilename.ToUpper
        indLetter = strFilename.Length
        i = True
        NextAlphabeticalWord = ""
        While i
            ' Once every character has carried (ZZZ, or an empty name) there is none left to
            ' advance: the empty letter fails in the Try below, which returns an empty string.
            strLetter = If(indLetter > 0, Mid(strFilename, indLetter, 1), "")
            ' Any character that sorts after Y, normally Z, wraps to A and carries to the
            ' character on its left; each A is prefixed to the part already built, so "AZZ" yields
            ' A, then A again, and then the leading A becomes B, giving "BAA".
            If strLetter > "Y" Then
                NextAlphabeticalWord = "A" & NextAlphabeticalWord
                indLetter = indLetter - 1
            Else
                Try
                    ' The result is the untouched prefix, then the advanced character, then the
                    ' carried A's; characters other than letters are also advanced by code, so
                    ' "A9" becomes "A:".
                    NextAlphabeticalWord = Mid(strFilename, 1, indLetter - 1) & Chr(Asc(strLetter) + 1) & NextAlphabeticalWord
                Catch ex As Exception
                    NextAlphabeticalWord = ""
                End Try
                i = False
            End If
        End While
    End Function

    ''' <summary>
    ''' Returns the English ordinal suffix from a table of two-letter suffixes for 1 to 20, where
    ''' positions 2n-1 and 2n hold the suffix of n. Numbers above 20 use their last digit, so 22
    ''' gives ND and 30 gives TH; 0 gives TH, and negatives give an empty string.
    ''' </summary>
    Public Function getRank(ByVal intValue As Integer) As String
        Dim strRank As String
        strRank = "STNDRDTHTHTHTHTHTHTHTHTHTHTHTHTHTHTHTHTH"
        If intValue > 20 Then intValue = intValue Mod 10
        getRank = ""
        If intValue > 0 Then
            ' For example, 3 reads characters 5 and 6, giving RD, and 12 reads characters 23 and
            ' 24, giving TH.
            getRank = Mid(strRank, 2 * intValue - 1, 2)
        ElseIf intValue = 0 Then
            getRank = "TH"
        End If
    End Function

    ''' <summary>
    ''' Checks, ignoring case, whether strword is the suffix getRank would give for intValue, so (2,
    ''' "nd") and (31, "ST") are True while (11, "st") is False. Any exception is shown in a message
    ''' box, and the result then stays False.
    ''' </summary>
    Public Function isANumeralRank(ByVal intValue As Short, ByVal strword As String) As Boolean
        Dim strRank As String
        strRank = "STNDRDTHTHTHTHTHTHTHTHTHTHTHTHTHTHTHTHTH"
        Try
            isANumeralRank = False
            ' Only two-character words can match; negative values are rejected a few lines below.
            If Len(strword) <> 2 Then Exit Function
            If intValue > 20 Then
                intValue = intValue Mod 10
            Else
                If intValue = 0 Then
                    If strword.ToUpper = "TH" Then
                        isANumeralRank = True
                        Exit Function
                    End If
                ElseIf intValue < 0 Then
                    Exit Function
                End If
            End If
            If intValue > 0 Then
                If Mid(strRank, 2 * intValue - 1, 2) = UCase(strword) Then
                    isANumeralRank = True
                    Exit Function
                End If
            Else
                ' Reached for multiples of ten above 20, whose last digit is 0, so TH is expected.
                If strword.ToUpper = "TH" Then
                    isANumeralRank = True
                    Exit Function
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("An error has occured : " & Err.Description, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Looks up a single uppercase symbol, so "X" gives 10, while lowercase, multi-character or
    ''' unknown input gives -1.
    ''' </summary>
    Public Function getRomanSymbolValue(ByVal strSymbol As String) As Int16
        Static udrRomanNumerals(6) As udtRomanNumeral
        Static bolRomanNumeralValueIsInitialized As Boolean
        ' Filled only on the first call; the Static locals then keep the table for later calls on
        ' the same instance.
        If Not bolRomanNumeralValueIsInitialized Then
            bolRomanNumeralValueIsInitialized = True
            udrRomanNumerals(0).value = 1
            udrRomanNumerals(0).symbol = "I"
            udrRomanNumerals(1).value = 5
            udrRomanNumerals(1).symbol = "V"
            udrRomanNumerals(2).value = 10
            udrRomanNumerals(2).symbol = "X"
            udrRomanNumerals(3).value = 50
            udrRomanNumerals(3).symbol = "L"
            udrRomanNumerals(4).value = 100
            udrRomanNumerals(4).symbol = "C"
            udrRomanNumerals(5).value = 500
            udrRomanNumerals(5).symbol = "D"
            udrRomanNumerals(6).value = 1000
            udrRomanNumerals(6).symbol = "M"
        End If
        Dim intIndex As Integer
        getRomanSymbolValue = -1
        For intIndex = 0 To 6
            If strSymbol = udrRomanNumerals(intIndex).symbol Then
                getRomanSymbolValue = udrRomanNumerals(intIndex).value
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Returns the value of a Roman numeral, ignoring case, or 0 when the text contains any other
    ''' character or is not written the way getRomanNumeral would write it.
    ''' </summary>
    Public Function evaluateRomanNumeral(ByVal strRoman As String) As Int16
        Dim strOriginalValue As String
        Dim strSpecialCharaters As String
        Dim i As Integer
        Dim z As Integer, x As Integer, j As Integer, k As Integer
        Dim bolIsAlterate As Boolean
        Dim strSymbol As String
        'WizardDialog:converts roman numerals into numbers', provided they are in the right format (i restricted to the first position, and c to neg of 1000 that is, 900))
        '--  for optimization purposes, i actually get the letters in decreasing order, but i assumed the user inputs them in increasing value to correct the mistake, i uppercase the input at the start
        strRoman = strRoman.ToUpper
        strOriginalValue = strRoman.ToUpper 'We copy the value as we'll use it later in the function
        strSpecialCharaters = "IVXLCDM"
        'We remove all the values which ARE NOT THE ROMAN NUMERALS (NUMBERS ARE REPLACED BY THEIR CORRESPONDING SYMBOL FOR THIS CALCULATION)
        For i = 1 To Len(strRoman)
            ' Any character outside IVXLCDM, including spaces and digits, rejects the whole input
            ' with 0.
            If InStr(strSpecialCharaters, Mid(strRoman, i, 1)) = 0 Then
                evaluateRomanNumeral = 0
                Exit Function
            End If
        Next
        'Now that we know that ALL the symbols are the right ones, we just need to make sure that the ORDER is the proper one
        'spaces are not allowed
        '-Now that we know that all the symbols are the right one, let's actually calculate it
        Do While Len(strRoman) > 0
            strSymbol = Mid(strRoman, 1, 1)
            'if the second symbol is the same as the first, we do not process it as a special operation
            If Len(strRoman) > 1 AndAlso Mid(strRoman, 2, 1) <> strSymbol Then
                'We evaluate the two first members:
                z = InStr(strSpecialCharaters, strSymbol)
                x = InStr(strSpecialCharaters, Mid(strRoman, 2, 1))
                ' Positions in IVXLCDM rise with value, so comparing the two InStr positions
                ' compares the symbols' values.
                If x > z Then
                    'since this member is greater than the next one, it's value is deducted (inverse logic)
                    evaluateRomanNumeral = evaluateRomanNumeral - getRomanSymbolValue(strSymbol)
                    evaluateRomanNumeral = evaluateRomanNumeral + getRomanSymbolValue(Mid(strRoman, 2, 1))
                    strRoman = Mid(strRoman, 3)
                    Continue Do
                End If
            End If
            'Otherwise: Number of consecutive ROMAN NUMERALS(at this point they are all the same
            j = 0
            bolIsAlterate = True
            Do While bolIsAlterate
                If Len(strRoman) > 0 Then
                    If Mid(strRoman, 1, 1) = strSymbol Then
                        j = j + 1
                        strRoman = Mid(strRoman, 2)
                    Else
                        bolIsAlterate = False
                    End If
                Else
                    bolIsAlterate = False
                End If
            Loop
            k = getRomanSymbolValue(strSymbol)
            evaluateRomanNumeral = evaluateRomanNumeral + (j * k) 'EX. IIII = I * 4
        Loop
        'One last check: we resubmit it to the PARSER function:
        If UCase(getRomanNumeral(evaluateRomanNumeral)) <> UCase(strOriginalValue) Then evaluateRomanNumeral = 0
    End Function

    ''' <summary>
    ''' Writes 1 to 3500 as Roman numerals; larger values, zero and negatives give an empty string.
    ''' After one M per thousand, it walks down the table from D. A five's index (D, L, V) handles
    ''' values from that five up to just below the next power of ten, and a unit's index (C, X, I)
    ''' handles one to four of that unit. The walk steps down one symbol whenever the remainder is
    ''' smaller than the current one.
    ''' </summary>
    Public Function getRomanNumeral(ByVal lngValue As Integer) As String
        'WizardDialog:  converts numbers into roman numerals ex: IV, MCMLXXX
        'This routine is currently limited to a 100 increment, of - than 3500 for limits
        Dim i As Short
        Dim j
        Dim lngRemainder
        Dim intQuotient As Short
        Static udrRomanNumeralsToRank(6) As udtRomanNumeral
        Static bolRomanNumeralsToRankAreInitialized As Boolean
        If Not bolRomanNumeralsToRankAreInitialized Then
            bolRomanNumeralsToRankAreInitialized = True
            udrRomanNumeralsToRank(0).value = 1
            udrRomanNumeralsToRank(0).symbol = "I"
            udrRomanNumeralsToRank(1).value = 5
            udrRomanNumeralsToRank(1).symbol = "V"
            udrRomanNumeralsToRank(2).value = 10
            udrRomanNumeralsToRank(2).symbol = "X"
            udrRomanNumeralsToRank(3).value = 50
            udrRomanNumeralsToRank(3).symbol = "L"
            udrRomanNumeralsToRank(4).value = 100
            udrRomanNumeralsToRank(4).symbol = "C"
            udrRomanNumeralsToRank(5).value = 500
            udrRomanNumeralsToRank(5).symbol = "D"
            udrRomanNumeralsToRank(6).value = 1000
            udrRomanNumeralsToRank(6).symbol = "M"
        End If
        getRomanNumeral = ""
        If lngValue <= 3500 Then
            'We first print out the M's
            i = lngValue
            Do While i >= udrRomanNumeralsToRank(6).value
                lngRemainder = i Mod udrRomanNumeralsToRank(6).value
                intQuotient = lngRemainder / udrRomanNumeralsToRank(6).value
                getRomanNumeral = getRomanNumeral & udrRomanNumeralsToRank(6).symbol
                i = i - udrRomanNumeralsToRank(6).value
            Loop
            j = 5
            ' Any exception ends the conversion with whatever has been written so far.
            Try 'It's necessary for special integers such as 949 (calculated below, at the first comparaison with 10
                ' Trace for 949: D's index writes CM and leaves 49, C and L are stepped past, X's
                ' index writes XL and leaves 9, and V's index writes IX, giving CMXLIX.
                Do While i > 0
                    If j Mod 2 = 1 Then
                        lngRemainder = i Mod udrRomanNumeralsToRank(j).value
                        If i >= udrRomanNumeralsToRank(j).value Then
                            ' At a five's index, the value at j+1 minus the value at j-1 is the
                            ' subtractive form: for D this is M - C = 900, written CM, so 990
                            ' writes CM and leaves 90.
                            If i >= udrRomanNumeralsToRank(j + 1).value - udrRomanNumeralsToRank(j - 1).value Then
                                getRomanNumeral = getRomanNumeral & udrRomanNumeralsToRank(j - 1).symbol & udrRomanNumeralsToRank(j + 1).symbol
                                i = i + udrRomanNumeralsToRank(j - 1).value - udrRomanNumeralsToRank(j + 1).value
                            ElseIf i >= udrRomanNumeralsToRank(j).value + 3 * udrRomanNumeralsToRank(j - 1).value Then 'Like ****
                                getRomanNumeral = getRomanNumeral & udrRomanNumeralsToRank(j).symbol & udrRomanNumeralsToRank(j - 1).symbol & udrRomanNumeralsToRank(j - 1).symbol & udrRomanNumeralsToRank(j - 1).symbol
                                i = i - udrRomanNumeralsToRank(j).value - 3 * udrRomanNumeralsToRank(j - 1).value
                            ElseIf i >= udrRomanNumeralsToRank(j).value + 2 * udrRomanNumeralsToRank(j - 1).value Then 'like xx or Lxx
                                getRomanNumeral = getRomanNumeral & udrRomanNumeralsToRank(j).symbol & udrRomanNumeralsToRank(j - 1).symbol & udrRomanNumeralsToRank(j - 1).symbol
                                i = i - udrRomanNumeralsToRank(j).value - 2 * udrRomanNumeralsToRank(j - 1).value
                            ElseIf i >= udrRomanNumeralsToRank(j).value + udrRomanNumeralsToRank(j - 1).value Then 'like ix
                                getRomanNumeral = getRomanNumeral & udrRomanNumeralsToRank(j).symbol & udrRomanNumeralsToRank(j - 1).symbol
                                i = i - udrRomanNumeralsToRank(j).value - udrRomanNumeralsToRank(j - 1).value
                            Else
                                getRomanNumeral = getRomanNumeral & udrRomanNumeralsToRank(j).symbol
                                i = i - udrRomanNumeralsToRank(j).value
                            End If
                        Else
                            j = j - 1
                        End If
                    Else
                        If i >= udrRomanNumeralsToRank(j).value Then
                            ' At a unit's index, the subtractive form uses the five above: for X,
                            ' 40 or more (L - X) is written XL. Values of 50 or more never get
                            ' here, because the five's index is visited first and is left only
                            ' when the remainder falls below it.
                            If i >= udrRomanNumeralsToRank(j + 1).value - udrRomanNumeralsToRank(j).value Then 'like **
                                getRomanNumeral = getRomanNumeral & udrRomanNumeralsToRank(j).symbol & udrRomanNumeralsToRank(j + 1).symbol
                                i = i + udrRomanNumeralsToRank(j).value - udrRomanNumeralsToRank(j + 1).value
                            ElseIf i >= 3 * udrRomanNumeralsToRank(j).value Then 'like xxx or LXXX
                                getRomanNumeral = getRomanNumeral & udrRomanNumeralsToRank(j).symbol & udrRomanNumeralsToRank(j).symbol & udrRomanNumeralsToRank(j).symbol
                                i = i - 3 * udrRomanNumeralsToRank(j).value
                            ElseIf i >= 2 * udrRomanNumeralsToRank(j).value Then  'like xx or Lxx
                                getRomanNumeral = getRomanNumeral & udrRomanNumeralsToRank(j).symbol & udrRomanNumeralsToRank(j).symbol
                                i = i - 2 * udrRomanNumeralsToRank(j).value
                            Else
                                getRomanNumeral = getRomanNumeral & udrRomanNumeralsToRank(j).symbol
                                i = i - udrRomanNumeralsToRank(j).value
                            End If
                        Else
                            j = j - 1
                        End If
                    End If
                Loop
            Catch ex As Exception
            End Try
        End If
    End Function

    Public Function isARomanNumeral(ByVal strWord As String) As Boolean
        '---Takes a string, and check if it's a roman numeral (an upper or lowercase, provided there's no space separator in between
        'the letters)
        strWord = deAccent(strWord.ToUpper)
        isARomanNumeral = False
        If Len(strWord) > 0 Then
            ' Invalid input evaluates to 0 and 0 is written as "", so a word made of letters that
            ' is not a valid numeral never matches; accents are removed first, so VÌ reads as VI.
            If UCase(Trim(getRomanNumeral(evaluateRomanNumeral(strWord)))) = UCase(Trim(strWord)) Then
                isARomanNumeral = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Pads on the right with spaces, or truncates, to exactly intLength characters: ("abc", 5)
    ''' gives "abc  " and ("abcdef", 3) gives "abc".
    ''' </summary>
    Public Function padStr(ByVal strInput As String, ByVal intLength As Short) As String
        Dim strFiller As String
        Dim strOutput As String
        '---pads an input to a certain length (padded at the right)
        strFiller = "                                        "
        strOutput = strInput
        ' Appends blocks of 40 spaces until the text is longer than intLength, so Mid can always
        ' cut it to the full length.
        Do While Len(strOutput) <= intLength
            strOutput = strOutput & strFiller
        Loop
        strOutput = Mid(strOutput, 1, intLength)
        If strOutput.Length > intLength Then strOutput = Mid(strOutput, 1, intLength)
        padStr = strOutput
    End Function

    ''' <summary>
    ''' Replaces every character that is neither a space nor a letter (accented letters included)
    ''' with a space, so digits count as punctuation and the output has the same length as the
    ''' input: "it's 5." gives "it s   ".
    ''' </summary>
    Public Function removePunctuation(ByVal strtext As String) As String
        Dim chrInput As Char
        Dim strOutput As String
        Dim intIndex As Short
        '---takes any punctuation character, such as .`-_ and removes them.
        strOutput = ""
        For intIndex = 1 To Len(strtext)
            chrInput = Mid(strtext, intIndex, 1)
            If chrInput = " " Or isAlpha(deAccent(chrInput)) Then
                strOutput = strOutput & chrInput
            Else
                strOutput = strOutput & " "
            End If
        Next
        removePunctuation = strOutput
    End Function

    ''' <summary>
    ''' Returns the line that holds the caret, without its line break and with accents removed.
    ''' SelectionStart is zero-based while Mid is one-based, so i starts on the character just
    ''' before the caret and walks left to the previous CR. j starts on the character at the caret
    ''' and walks right to the next CR or past the end.
    ''' </summary>
    Public Function getClickedLine(ByRef txtThisTextBox As TextBox) As String
        '------------------------------------
        ' --PROGRAMED USED TO FIND THE EXACT WORD WHICH IS BEING CLICKED ON
        Dim j As Integer
        Dim i As Integer
        '--i should start at one to account for selection err n 0
        i = txtThisTextBox.SelectionStart
        Do While i > 0 AndAlso Asc(Mid(txtThisTextBox.Text, i, 1)) <> 13
            i = i - 1
        Loop
        j = txtThisTextBox.SelectionStart + 1
        Do While j > 0 AndAlso j <= Len(txtThisTextBox.Text) AndAlso Asc(Mid(txtThisTextBox.Text, j, 1)) <> 13
            j = j + 1
        Loop
        ' On the first line there is no CR before the caret: -1 stands for one, so i + 2 is 1.
        If i = 0 Then i = -1
        If i < j Then
            ' Starting at i + 2 skips the CR and the LF after it, so lines are expected to end in
            ' CR LF. For "ab" CR LF "cd" with the caret before d, i stops on the CR at 3, j runs
            ' to 7, and Mid(text, 5, 2) gives "cd".
            getClickedLine = deAccent(Mid(txtThisTextBox.Text, i + 2, j - i - 2))
        Else
            getClickedLine = ""
        End If
    End Function

    ''' <summary>
    ''' Passes SelectionStart both as the search point and as the variable that receives the word's
    ''' start, which is then discarded.
    ''' </summary>
    Public Function getClickedWord(ByRef txtThisTextBox As TextBox) As String
        Dim intStartWord As Integer
        intStartWord = txtThisTextBox.SelectionStart
        getClickedWord = getClickedWord(txtThisTextBox, intStartWord, intStartWord)
    End Function

    ''' <summary>
    ''' Same search, but hands the word's zero-based start back through intStartWord.
    ''' </summary>
    Public Function getClickedWord(ByRef txtThisTextBox As TextBox, ByRef intStartWord As Integer) As String
        getClickedWord = getClickedWord(txtThisTextBox, txtThisTextBox.SelectionStart, intStartWord)
    End Function

    ''' <summary>
    ''' Returns the selected text if anything is selected, leaving intStartWord unchanged; otherwise
    ''' it returns the run of letters at or before the caret. Because intSelectionStart is
    ''' zero-based and Mid is one-based, the scan begins on the character just before the caret: in
    ''' "hi there" with the caret at the start of "there", it finds "hi".
    ''' </summary>
    Public Function getClickedWord(ByRef txtThisTextBox As TextBox, ByVal intSelectionStart As Integer, ByRef intStartWord As Integer) As String
        '------------------------------------
        ' --PROGRAMED USED TO FIND THE EXACT WORD WHICH IS BEING CLICKED ON
        Dim j As Integer
        Dim i As Integer
        If txtThisTextBox.SelectionLength > 0 Then
            getClickedWord = txtThisTextBox.SelectedText
            Exit Function
        End If
        i = intSelectionStart
        Try
            ' First skips back over non-letters, so a caret after trailing spaces or punctuation
            ' still finds the preceding word.
            Do While i > 0 AndAlso Not isAlpha(deAccent(Mid(txtThisTextBox.Text, i, 1)))
                i = i - 1
            Loop
        Catch ex As Exception
            getClickedWord = ""
            Exit Function
        End Try
        Try
            ' Then walks back over the word's letters; i ends on the character before the word, or
            ' at 0 when the word starts the text.
            Do While i > 0 AndAlso isAlpha(deAccent(Mid(txtThisTextBox.Text, i, 1)))
                i = i - 1
            Loop
        Catch ex As Exception
            getClickedWord = ""
            Exit Function
        End Try
        ' That one-based position before the word equals the word's zero-based offset, usable as a
        ' SelectionStart: in "hi there" with the caret inside "there", i stops on the space at 3,
        ' and "there" starts at offset 3.
        intStartWord = i
        i = i + 1
        j = i
        Try
            ' j stops on the first character after the word, so j - i is the word's length.
            Do While j > 0 AndAlso isAlpha(deAccent(Mid(txtThisTextBox.Text, j, 1)))
                j = j + 1
            Loop
        Catch ex As Exception
            getClickedWord = ""
            Exit Function
        End Try

        Try
            ' An empty range, such as a caret with only spaces before it, gives an empty string.
            If i < j And i > 0 Then
                getClickedWord = Mid(txtThisTextBox.Text, i, j - i)
            Else
                getClickedWord = ""
            End If
        Catch ex As Exception
            getClickedWord = ""
        End Try
    End Function

    ''' <summary>
    ''' Returns the text up to the end of its intNumberOfWords-th word, trimmed of spaces, where
    ''' words are runs of letters after deAccent. For ("one two three", 2), intStart stops on the
    ''' space at 8, steps back to 7, and "one two" is returned. If the scan reaches the last
    ''' character, nothing is stepped back, so asking for more words than exist returns the whole
    ''' text.
    ''' </summary>
    Public Function getFirstWords(ByVal strText As String, ByVal intNumberOfWords As Short) As String
        Dim intStart As Short
        Dim intNumberOfWordsPassed As Short

        intStart = 1
        intNumberOfWordsPassed = 1
        ' Leading spaces and punctuation are skipped first, but they stay in the result, because
        ' Left starts at character 1 and Trim removes only spaces.
        Do While intStart < Len(strText) And Not isAlpha(deAccent(Mid(strText, intStart, 1)))
            intStart = intStart + 1
        Loop
        Do While intNumberOfWordsPassed <= intNumberOfWords And intStart < Len(strText)

            Do While intStart < Len(strText) And isAlpha(deAccent(Mid(strText, intStart, 1)))
                intStart = intStart + 1
            Loop
            ' Separators are skipped only between requested words, so intStart rests on the
            ' character that ended the last wanted word.
            If intNumberOfWordsPassed < intNumberOfWords Then
                Do While intStart < Len(strText) And Not isAlpha(deAccent(Mid(strText, intStart, 1)))
                    intStart = intStart + 1
                Loop
            End If
            intNumberOfWordsPassed = intNumberOfWordsPassed + 1
        Loop

        ' Stepping back by one drops that ending separator from Left's count.
        If intStart < Len(strText) Then intStart = intStart - 1
        Try
            getFirstWords = Left(strText, intStart).Trim
        Catch ex As Exception
            getFirstWords = ""
        End Try
    End Function

    ''' <summary>
    ''' Each CR and each LF becomes its own space, so a CR LF pair turns into two spaces and the
    ''' length is unchanged.
    ''' </summary>
    Public Function removeVBNewLine(ByVal strText As String) As String
        strText = replaceCharInString(strText, Chr(13), " ")
        removeVBNewLine = replaceCharInString(strText, Chr(10), " ")
    End Function

    ''' <summary>
    ''' Replaces accented Latin letters with their plain forms and the ligatures æ and œ (and their
    ''' capitals) with two letters, so "Œuvre é" gives "OEuvre e" and the result can be longer than
    ''' the input. Text that is empty or only whitespace comes back unchanged.
    ''' </summary>
    Public Function deAccent(ByVal strText As String) As String
        Static strNonAccent As String
        Dim strString As String
        Dim intLen As Integer
        Dim i As Integer
        Dim chrLetter As Char
        Dim bolIsProcessed As Boolean
        Dim intBytePosition As Integer
        Dim k As Integer

        If strText.Trim.Length = 0 Then
            deAccent = strText
            Exit Function
        End If
        ' Each entry starts with a two-character target, either a base letter after a padding
        ' space or a two-letter replacement, followed by the accented forms that map to it.
        Static strAccent() As String = {" AÀÁÂÃÄÅ", " CÇ", " EÈÉÊË", " IÌÍÎÏ", " NÑ", " OÒÓÔÕÖ", " SŠ", " UÙÚÛÜ", " YÝ", " ZŽŽ", _
                                        " aàáâãäå", " cç", " eèéêë", " iìíîï", " nñ", " oòóôõö", " sš", " uùúûü", " yýÿ", " zž", _
                                        "AEÆ", "aeæ", "oeœ", "OEŒ"}
        ' The list of all accented forms is rebuilt on every call by dropping each entry's first
        ' two characters; it serves as a quick test before the per-entry search.
        strNonAccent = ""
        For i = 0 To strAccent.Length - 1
            strNonAccent = strNonAccent & Trim(Mid(strAccent(i), 3))
        Next
        intLen = Len(strText)
        strString = ""
        For k = 1 To intLen
            chrLetter = Mid(strText, k, 1)
            intBytePosition = InStr(strNonAccent, chrLetter)
            If intBytePosition = 0 Then
                strString = strString & chrLetter
            Else
                bolIsProcessed = False
                For i = 0 To strAccent.Length - 1
                    ' The first entry containing the character wins, and Trim drops the padding
                    ' space, so é, found in " eèéêë", is replaced by e.
                    If InStr(strAccent(i), chrLetter) <> 0 Then
                        strString = strString & Trim(Mid(strAccent(i), 1, 2))
                        bolIsProcessed = True
                        Exit For
                    End If
                Next
                If Not bolIsProcessed Then
                    strString = strString & chrLetter
                End If
            End If
        Next
        deAccent = strString
    End Function

    ''' <summary>
    ''' Swaps two fixed-size items inside strInput, which holds items of intSizeOfItem characters
    ''' back to back. Both indexes start at 0, so the pick loop always runs, and it repeats until
    ''' the indexes are at least two apart. Neighbouring items are therefore never swapped, and the
    ''' part between them is never empty. With "AABBCCDD", size 2 and picks 0 and 2, the result is
    ''' "CCBBAADD".
    ''' </summary>
    Public Sub shuffle(ByRef strInput As String, ByVal intSizeOfItem As Integer, ByRef rndGenerator As System.Random)
        Dim intPositionOfFirstItem As Integer
        Dim intPositionOfSecondItem As Integer
        Dim strBeginning As String
        Dim strMiddle As String
        Dim strEnd As String
        Dim intSizeOfArray As Integer
        '---pick two random elements of srtInput and switch their position in that string.

        'We first determine how many different "word"-like items our input contains.
        intSizeOfArray = strInput.Length / intSizeOfItem
        If intSizeOfArray <= 1 Then
            Exit Sub
        End If
        '---here we select two random items to shuffle:
        Do Until Math.Abs(intPositionOfFirstItem - intPositionOfSecondItem) > 1
            ' NextDouble times the item count is rounded to the nearest integer when stored.
            intPositionOfFirstItem = rndGenerator.NextDouble * intSizeOfArray
            intPositionOfSecondItem = rndGenerator.NextDouble * intSizeOfArray
        Loop
        '---and we reorganize the string back to itself, switching the elements just defined:
        If intPositionOfFirstItem > intPositionOfSecondItem Then
            'swap values
            Dim t As Integer
            t = intPositionOfFirstItem
            intPositionOfFirstItem = intPositionOfSecondItem
            intPositionOfSecondItem = t
        End If
        ' The string is rebuilt as the items before the first pick, the second pick, the items
        ' between, the first pick, and then the rest.
        strBeginning = Mid(strInput, 1, intPositionOfFirstItem * intSizeOfItem)
        strMiddle = Mid(strInput, intSizeOfItem * (intPositionOfFirstItem + 1) + 1, intSizeOfItem * (intPositionOfSecondItem - intPositionOfFirstItem - 1))
        strEnd = Mid(strInput, (intPositionOfSecondItem + 1) * intSizeOfItem + 1)
        strInput = strBeginning & Mid(strInput, intPositionOfSecondItem * intSizeOfItem + 1, intSizeOfItem) & strMiddle & Mid(strInput, intPositionOfFirstItem * intSizeOfItem + 1, intSizeOfItem) & strEnd
    End Sub

    ''' <summary>
    ''' Y counts as a vowel, and the check ignores case.
    ''' </summary>
    Public Function isAVowel(ByVal chrInput As Char) As Boolean
        isAVowel = (InStr("AEIOUY", chrInput.ToString.ToUpper) > 0)
    End Function

    ''' <summary>
    ''' True only for the ASCII digits 0 to 9; UCase leaves digits as they are.
    ''' </summary>
    Public Function isANumber(ByVal chrInput As Char) As Boolean
        chrInput = UCase(chrInput)
        If Asc(chrInput) >= Asc("0") And Asc(chrInput) <= Asc("9") Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Callers pass deAccent's String result here, and VB's implicit conversion keeps its first
    ''' character, so æ, mapped to "ae", is tested as a.
    ''' </summary>
    Public Function isAlpha(ByVal chrInput As Char) As Boolean
        Return isAlpha(chrInput, "")
    End Function

    ''' <summary>
    ''' True for ASCII letters A to Z in either case, or for any character listed in strKeepChar.
    ''' And binds tighter than Or, so a kept character passes whatever its code. Accented letters
    ''' fail unless deAccent has mapped them first, which is why the text helpers here wrap each
    ''' character in deAccent.
    ''' </summary>
    Public Function isAlpha(ByVal chrInput As Char, ByVal strKeepChar As String) As Boolean
        chrInput = UCase(chrInput)
        If Asc(chrInput) >= Asc("A") And Asc(chrInput) <= Asc("Z") Or strKeepChar.Contains(chrInput) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Writes the characters for codes 30 through 255 on one console line; Chr maps codes above 127
    ''' through the current ANSI code page, so that part varies by system.
    ''' </summary>
    Public Sub printASCII()
        Dim strAllChar As String
        Dim i As Integer

        strAllChar = ""
        For i = 30 To 255
            strAllChar = strAllChar & Chr(i)
        Next
        Console.WriteLine(strAllChar)
    End Sub

    'HELPER****************************************************
    '--method to emulate the IIF function
    '* Condass((condition, true_val, false_val] resembles:  condition ? true_val : false_val;
    Public Function aCharInStr1IsInStr2(ByRef str1 As String, ByRef str2 As String) As Boolean
        Dim i As Integer
        ' True as soon as any character of str1 occurs anywhere in str2, so ("xyz", "abz") is
        ' True; an empty string on either side gives False.
        If str1.Length > 0 And str2.Length > 0 Then
            For i = 0 To str1.Length - 1
                If InStr(str2, str1(i)) > 0 Then
                    Return True
                End If
            Next i
        End If
        Return False
    End Function

    ''' <summary>
    ''' Late-bound version for any value types: CBool converts the condition at run time, and the
    ''' chosen argument comes back as Object. Both values are evaluated by the caller before the
    ''' call, unlike with VB's If operator, so a side effect in either argument always happens.
    ''' </summary>
    Public Function condass(ByVal bolCondition, ByVal trueVal, ByVal falseVal)
        If CBool(bolCondition) Then
            Return trueVal
        End If
        Return falseVal
    End Function

    ''' <summary>
    ''' Typed overloads for Integer and String are chosen when the arguments match, which avoids the
    ''' Object result.
    ''' </summary>
    Public Function condass(ByVal bolCondition As Boolean, ByVal intTrue As Integer, ByVal intFalse As Integer) As Integer
        If bolCondition Then Return intTrue
        Return intFalse
    End Function

    Public Function condass(ByVal bolCondition As Boolean, ByVal strTrue As String, ByVal strFalse As String) As String
        If bolCondition Then Return strTrue
        Return strFalse
    End Function

    ''' <summary>
    ''' Strips leading CR LF pairs only; a lone CR, a lone LF or a leading space stops the loop, so
    ''' CR LF CR LF "x" gives "x".
    ''' </summary>
    Public Function LeftCleanStr(ByVal strInput As String) As String
        Do While Len(strInput) > 0 And Mid(strInput, 1, 2) = Chr(13) & Chr(10)
            strInput = Mid(strInput, 3, Len(strInput) - 2)
        Loop
        Return strInput
    End Function

    ''' <summary>
    ''' Deletes every « and » (ChrW(187)) from the text and keeps everything else, including what
    ''' lies between them, so "«hi» there" gives "hi there". Each pass moves the text before
    ''' whichever mark comes first to the output and drops that mark.
    ''' </summary>
    Public Function removeBraces(ByVal strText As String) As String
        Dim i As Integer
        Dim j As Integer
        Dim strOutput As String


        strOutput = ""
        i = InStr(strText, ChrW(187))
        j = InStr(strText, "«")
        Do While i > 0 Or j > 0
            ' And binds tighter than Or: the first branch runs when » comes first or « is absent,
            ' and the second when « comes first or » is absent.
            If i < j And j > 0 And i > 0 Or j = 0 And i > 0 Then
                strOutput = strOutput & Mid(strText, 1, i - 1)
                strText = Mid(strText, i + 1, Len(strText) - i)
            ElseIf j < i And i > 0 Or i = 0 And j > 0 Then
                strOutput = strOutput & Mid(strText, 1, j - 1)
                strText = Mid(strText, j + 1, Len(strText) - j)
            End If
            i = InStr(strText, ChrW(187))
            j = InStr(strText, "«")
        Loop
        strOutput = strOutput & strText
        removeBraces = strOutput
    End Function

    Public Function inStrBack(ByRef strText As String, ByVal strSubstring As String) As Integer
        'this function is meant to be used in debugging, we check the real position of the item in a string (from the beginning)
        Return inStrBack(strText.Length, strText, strSubstring)
    End Function

    ''' <summary>
    ''' Finds the last occurrence of strSubString that starts before intIndexRelativeTo by stepping
    ''' from one InStr hit to the next, returning 0 if there is none. For "12:34:56" with a limit of
    ''' 8, the hits at 3 and 6 are visited and 6 is returned. An occurrence starting exactly at the
    ''' limit is returned only when no earlier one exists.
    ''' </summary>
    Public Function inStrBack(ByVal intIndexRelativeTo As Integer, ByRef strText As String, ByVal strSubString As String) As Integer
        'this function is meant to be used in debugging, we check the real position of the item in a string (from the beginning)
        Dim intLastPosition As Integer

        inStrBack = InStr(strText, strSubString)
        If inStrBack > intIndexRelativeTo Then inStrBack = 0
        intLastPosition = inStrBack
        If inStrBack > 0 And inStrBack < intIndexRelativeTo Then
            Do
                inStrBack = intLastPosition
                intLastPosition = InStr(inStrBack + 1, strText, strSubString)
            Loop While intLastPosition > 0 And intLastPosition < intIndexRelativeTo
        End If
        If inStrBack = 0 Then inStrBack = intLastPosition
    End Function

    ''' <summary>
    ''' Returns a copy with every oldChar replaced by newChar, comparing Asc codes. No return type
    ''' is declared, so the result is an Object holding a String, and callers convert it implicitly.
    ''' </summary>
    Public Function replaceCharInString(ByVal strText As String, ByVal oldChar As Char, ByVal newChar As Char)
        Dim i As Integer, neword As Object, nextchar As Char, intLen As Integer
        intLen = Len(strText)
        neword = ""
        For i = 1 To intLen
            nextchar = Mid(strText, i, 1)
            If Asc(nextchar) = Asc(oldChar) Then
                neword = neword & newChar
            Else
                neword = neword & nextchar
            End If
        Next
        Return neword
    End Function

    ''' <summary>
    ''' Keeps only characters that are letters once accents are removed, in their original accented
    ''' form, so "Héllo, 2 you!" gives "Hélloyou".
    ''' </summary>
    Public Function removeNonAlpha(ByVal strText As String) As String
        Dim i As Integer
        Dim strOutput As String

        strOutput = ""
        For i = 1 To Len(strText)
            If isAlpha(deAccent(Mid(strText, i, 1))) Then strOutput = strOutput & Mid(strText, i, 1)
        Next
        removeNonAlpha = strOutput
    End Function

    ''' <summary>
    ''' Formats the current date as yyyy/MM/dd by cutting fixed positions out of Date.Now converted
    ''' with the current culture. The result is right only when that culture writes a four-digit
    ''' year first, then a two-digit month and day, each after a one-character separator.
    ''' </summary>
    Function getDate() As String
        Dim strDate As String
        Dim uY As String, um As String, ud As String
        strDate = CStr(Date.Now)
        uY = strDate.Substring(0, 4)
        um = strDate.Substring(5, 2)
        ud = strDate.Substring(8, 2)
        getDate = uY & "/" & um & "/" & ud
    End Function

    ''' <summary>
    ''' Builds the current date and time as a 14-digit yyyyMMddHHmmss string with each part
    ''' zero-padded, so month 3 and hour 7 become 03 and 07. getDateTime_Type reads this format
    ''' back.
    ''' </summary>
    Public Function getDateTime_String() As String
        Dim udrDateTemp As udtDateTime
        udrDateTemp = getDateTime()
        getDateTime_String = udrDateTemp.date_.year.ToString.PadLeft(4, "0") & _
        udrDateTemp.date_.month.ToString.PadLeft(2, "0") & _
        udrDateTemp.date_.day.ToString.PadLeft(2, "0") & _
        udrDateTemp.time.hour.ToString.PadLeft(2, "0") & _
        udrDateTemp.time.minute.ToString.PadLeft(2, "0") & _
        udrDateTemp.time.second.ToString.PadLeft(2, "0")
    End Function

    ''' <summary>
    ''' Reads a yyyyMMddHHmmss string back into a udtDateTime. Each field is parsed in its own Try,
    ''' so a blank or non-numeric part becomes 0 without losing the others. Seconds take everything
    ''' from position 13 on, so trailing non-digits there make that field 0.
    ''' </summary>
    Public Function getDateTime_Type(ByVal strDateTime As String) As udtDateTime
        Try
            getDateTime_Type.date_.year = CInt(Mid(strDateTime, 1, 4))
        Catch ex As Exception
            getDateTime_Type.date_.year = 0
        End Try
        Try
            getDateTime_Type.date_.month = CInt(Mid(strDateTime, 5, 2))
        Catch ex As Exception
            getDateTime_Type.date_.month = 0
        End Try
        Try
            getDateTime_Type.date_.day = CInt(Mid(strDateTime, 7, 2))
        Catch ex As Exception
            getDateTime_Type.date_.day = 0
        End Try
        Try
            getDateTime_Type.time.hour = CInt(Mid(strDateTime, 9, 2))
        Catch ex As Exception
            getDateTime_Type.time.hour = 0
        End Try
        Try
            getDateTime_Type.time.minute = CInt(Mid(strDateTime, 11, 2))
        Catch ex As Exception
            getDateTime_Type.time.minute = 0
        End Try
        Try
            getDateTime_Type.time.second = CInt(Mid(strDateTime, 13))
        Catch ex As Exception
            getDateTime_Type.time.second = 0
        End Try
    End Function

    ''' <summary>
    ''' Reads the clock into a 24-hour udtTime from the last 11 characters of Date.Now as culture
    ''' text, which must look like hh:mm:ss AM or hh:mm:ss PM.
    ''' </summary>
    Function getTime_Type() As udtTime
        Dim loctime, amOffset As Integer
        Dim strHours As String
        Dim strMinutes As String
        Dim strSeconds As String
        Dim strtime As String
        strtime = Right(Date.Now, 11)
        amOffset = 0
        ' PM adds 12 except to 12, and 12 AM becomes 24 and is then set to 0, so 03:15:20 PM gives
        ' 15:15:20 and 12:05:00 AM gives 00:05:00.
        If Right(strtime, 2) = "PM" Then
            If Left(strtime, 2) <> "12" Then
                amOffset = 12
            End If
        ElseIf Left(strtime, 2) = "12" Then
            amOffset = 12
        End If
        loctime = Val(Left(strtime, 2)) + amOffset
        If loctime = 24 Then loctime = 0
        strHours = Format(loctime, "00")
        strMinutes = Mid(strtime, 4, 2)
        strSeconds = Mid(strtime, 7, 2)
        getTime_Type.hour = CInt(Val(strHours))
        getTime_Type.minute = CInt(Val(strMinutes))
        getTime_Type.second = CInt(Val(strSeconds))
    End Function

    ''' <summary>
    ''' Reads the day, month and year from positions 1-2, 4-5 and 7-10 of Date.Now as culture text,
    ''' so it expects a dd?MM?yyyy layout, unlike getDate, which expects the year first; Val turns
    ''' any non-numeric part into 0.
    ''' </summary>
    Function getDate_type() As udtDate
        Dim datetoday As String
        Dim dd As String, mm As String
        Dim strYY As String
        datetoday = Date.Now
        dd = Left(datetoday, 2)
        mm = Mid(datetoday, 4, 2)
        strYY = Mid(datetoday, 7, 4)
        getDate_type.year = CInt(Val(strYY))
        getDate_type.month = CInt(Val(mm))
        getDate_type.day = CInt(Val(dd))
    End Function

    ''' <summary>
    ''' The date and the time come from two separate reads of the clock.
    ''' </summary>
    Function getDateTime() As udtDateTime
        getDateTime.date_ = getDate_type()
        getDateTime.time = getTime_Type()
    End Function

    ''' <summary>
    ''' Uses the same 12-hour to 24-hour conversion as getTime_Type, but returns text in HH.mm.ss
    ''' form with dots, so 03:15:20 PM gives 15.15.20.
    ''' </summary>
    Function getTime() As String
        Dim strtime As String
        Dim loctime, amOffset As Integer
        Dim strHours As String
        Dim strMinutes As String
        Dim strSeconds As String

        strtime = Right(Date.Now, 11)

        amOffset = 0
        If Right(strtime, 2) = "PM" Then
            If Left(strtime, 2) <> "12" Then
                amOffset = 12
            End If
        ElseIf Left(strtime, 2) = "12" Then
            amOffset = 12
        End If

        loctime = Val(Left(strtime, 2)) + amOffset
        If loctime = 24 Then loctime = 0
        strHours = Format(loctime, "00")
        strMinutes = Mid(strtime, 4, 2)
        strSeconds = Mid(strtime, 7, 2)
        getTime = strHours & "." & strMinutes & "." & strSeconds
    End Function

    ''' <summary>
    ''' Converts h:m:s, m:s or plain seconds to a total in seconds by peeling parts off from the
    ''' right at each colon: "1:02:03" gives 3600 + 120 + 3 = 3723, "5:30" gives 330, and "90" gives
    ''' 90. Val reads each part's leading number, so an empty or non-numeric part counts as 0.
    ''' Anything before a third colon from the right is ignored.
    ''' </summary>
    Public Function convertTimeToSeconds(ByVal strTime As String) As Integer
        Dim strSeconds As String
        Dim strMinutes As String
        Dim strHours As String
        Dim intHours As Integer, intMinutes As Integer, intSeconds As Integer
        Dim intLastSeparator As Integer

        intLastSeparator = inStrBack(strTime.Length, strTime, ":")
        If intLastSeparator > 0 Then
            strSeconds = Mid(strTime, intLastSeparator + 1)
            intSeconds = Val(strSeconds)
            strTime = Left(strTime, intLastSeparator - 1)
            intLastSeparator = inStrBack(strTime.Length, strTime, ":")
            If intLastSeparator > 0 Then
                strMinutes = Mid(strTime, intLastSeparator + 1)
                intMinutes = Val(strMinutes)
                strTime = Left(strTime, intLastSeparator - 1)
                intLastSeparator = inStrBack(strTime, ":")
                If intLastSeparator > 0 Then
                    strHours = Mid(strTime, intLastSeparator + 1)
                    intHours = Val(strHours)
                    strTime = Left(strTime, intLastSeparator - 1)
                Else
                    strHours = strTime
                    intHours = Val(strHours)
                End If
            Else
                strMinutes = strTime
                intMinutes = Val(strMinutes)
                intHours = 0
            End If
        Else
            strSeconds = strTime
            intSeconds = Val(strSeconds)
            intMinutes = 0
            intHours = 0
        End If
        convertTimeToSeconds = (intHours * 3600) + (intMinutes * 60) + intSeconds
    End Function

    ''' <summary>
    ''' Sorts the array in place in ascending order with a selection sort: each pass finds the
    ''' smallest remaining string and swaps it into position i, so {"b","a","c"} becomes
    ''' {"a","b","c"}. The &lt; comparison follows the project's Option Compare setting.
    ''' </summary>
    Public Sub reorderStringArray(ByRef strArray() As String)
        Dim j, i As Integer, t As Integer, m As String, strTemp As String
        For i = 0 To strArray.Length - 2
            '**Sort F_Names**
            'm = Smallest number
            'Find lowest number and puts it in m
            'j = position of smallest number
            m = strArray(i)
            t = i
            For j = i + 1 To strArray.Length - 1
                If strArray(j) < m Then
                    m = strArray(j)
                    t = j
                End If
            Next
            If i <> t Then
                strTemp = strArray(i)
                strArray(i) = strArray(t)
                strArray(t) = strTemp
            End If
        Next
    End Sub

    ''' <summary>
    ''' Splits on non-letters, with no extra kept characters.
    ''' </summary>
    Public Function convertStringWordsArray(ByVal strInput As String) As String()
        Return convertStringWordsArray(strInput, "")
    End Function

    ''' <summary>
    ''' Splits text into words made of letters (after deAccent) or of characters listed in
    ''' strKeepChar, and drops everything between words. With "'" kept, "don't stop!" gives
    ''' {"don't", "stop"}. Empty input returns Nothing rather than an empty array.
    ''' </summary>
    Public Function convertStringWordsArray(ByVal strInput As String, ByVal strKeepChar As String) As String()
        Dim strWord() As String
        Dim i As Integer
        Dim intLastWord As Integer
        If strInput.Length = 0 Then
            Return Nothing
        Else
            intLastWord = 0
            ' i starts at 1, so the first character joins the first word untested: ",ab" yields
            ' ",ab".
            i = 1
            Do
                Do While i < strInput.Length AndAlso isAlpha(deAccent(strInput.Substring(i, 1)), strKeepChar)
                    i = i + 1
                Loop
                ' strWord starts as Nothing, so the first ReDim Preserve throws on .Length and the
                ' Catch creates the one-element array; later passes each add one slot.
                Try
                    ReDim Preserve strWord(strWord.Length)
                Catch ex As Exception
                    ReDim Preserve strWord(0)
                End Try
                strWord(strWord.Length - 1) = strInput.Substring(intLastWord, i - intLastWord)
                intLastWord = i
                Do While intLastWord < strInput.Length AndAlso Not isAlpha(deAccent(strInput.Substring(intLastWord, 1)), strKeepChar)
                    intLastWord = intLastWord + 1
                Loop
                ' The character at intLastWord is the first of the next word, so scanning resumes
                ' one past it; the loop ends once i passes the end.
                i = intLastWord + 1
            Loop While i <= strInput.Length
            Return strWord
        End If
    End Function

    Public Function roundDouble(ByVal dblValue As Double, ByVal intNumDecimalPoints As Integer) As Double
        'uses the trick of transforming double into integers, 123.4 -> 1234 -> 123.4
        dblValue = dblValue * 10 ^ intNumDecimalPoints
        ' CInt rounds halves to the nearest even integer and throws OverflowException outside the
        ' Integer range, so roundDouble(0.25, 1) gives 0.2 and roundDouble(123.456, 1) gives
        ' 123.5.
        dblValue = CInt(dblValue)
        dblValue = dblValue / 10 ^ intNumDecimalPoints
        Return dblValue
    End Function
End Class
