' Prints what classLib makes of the text given on the command line.
Module Program
    ''' <summary>
    ''' The arguments are joined with single spaces, so the library sees them as one line of text.
    ''' </summary>
    Sub Main(args As String())
        Dim library As New classLib.classLib
        Dim text = String.Join(" ", args)
        Console.WriteLine("deaccented: " & library.deAccent(text))

        Dim more As Boolean = True
        Dim shortened = text
        ' The loop stops when shortenText clears more or returns empty text; an empty string comes
        ' back with more still True.
        Do While more And shortened.Length > 0
            shortened = library.shortenText(shortened, more)
            Console.WriteLine("shortened:  " & shortened)
        Loop

        Dim words = library.convertStringWordsArray(text)
        ' convertStringWordsArray returns Nothing for empty text, so a run with no arguments ends
        ' here.
        If words Is Nothing Then Return
        For Each word In words
            If library.isARomanNumeral(word) Then
                ' isARomanNumeral accepts accented forms such as "ÌV", so the word is deaccented
                ' before it is evaluated.
                Console.WriteLine(word & " = " & library.evaluateRomanNumeral(library.deAccent(word)))
            End If
        Next
    End Sub
End Module
