Option Strict On
Option Explicit On

''' <summary>
''' Holds pairs of shared fields: EncodedN is the stored form and TextN its decoded form. Every
''' TextN is computed by the shared field initializers, which run once per application domain the
''' first time any shared member of the class is touched. If any single entry fails to decode, the
''' whole initialization fails with a TypeInitializationException. After that, every later use of
''' any member of this class throws as well, not just the bad entry.
''' </summary>
Public Class ResourceStrings

    ''' <summary>
    ''' Turns a string of space-separated whole numbers, read in groups of three, into text with one
    ''' character per group. The first number of a group gives the character code. The second picks
    ''' a multiplier of 1 or 2 through GetMultiplier. The third only picks which of the two
    ''' conversions below is used and never enters the character value. Input must be non-null
    ''' (Split on Nothing throws a NullReferenceException). Its number count must be a multiple of
    ''' three.
    ''' </summary>
    Public Shared Function Decode(ByVal encodedText As System.String) As System.String
        Dim index As Integer
        Dim factorBase As Double
        ' Starts empty and grows by exactly one character per group, so the result length is the
        ' group count.
        Dim result As System.String = String.Empty
        ' Only the integer part of this value takes part in the arithmetic, because both uses go
        ' through CInt. CInt(3.1415) is 3, so the fraction has no effect on any result.
        factorBase = 3.1415
        ' Splits on single spaces only, with no trimming. A leading, trailing or doubled space
        ' yields an empty part, and CInt or CDbl of an empty string throws an
        ' InvalidCastException. A tab or line break inside the text is not a separator either.
        Dim parts() As System.String = encodedText.Split(New Char() {" "c})

        ' Walks the parts three at a time: index 0, 3, 6 and so on. If the part count is not a
        ' multiple of three, the last pass reads past the array and throws an
        ' IndexOutOfRangeException. An empty input also throws, because Split returns one empty
        ' element and the first pass already reads parts(2).
        For index = 0 To parts.GetUpperBound(0) Step 3
            ' The year and the month each appear as a divisor and a multiplier on the same side,
            ' so in exact arithmetic they cancel. Month(Now) runs from 1 to 12 and Year(Now) is
            ' never zero, so neither division is by zero. The right side reduces to 11 * 3 = 33.
            ' The left side reduces to the third number divided by 3, using VB's "/", which always
            ' divides as Double. The test therefore picks the first branch when the third number
            ' is 99. Example: 99 / 3 = 33 takes the first branch, while 100 / 3 = 33.33 falls to
            ' the Else branch. The comparison is an exact Double equality, and the clock is read
            ' again on every pass through the loop.
            If CInt(parts(index + 2)) / CInt(factorBase) / Year(Now) * Year(Now) = 11.0 * CInt(factorBase) * Month(Now) / Month(Now) Then
                ' In this branch the first number is parsed as a Double, 255 is added, and the sum
                ' is rounded to an Integer before being multiplied. Example: first number 40 with
                ' an even second number gives (40 + 255) * 2 = 590, passed to ChrW. With an odd
                ' second number it gives 295. ChrW takes the value directly as a UTF-16 code unit,
                ' so codes above 255 are possible here. ChrW throws an ArgumentException for
                ' values outside -32768 to 65535.
                result += ChrW(CInt(CDbl(parts(index)) + 255) * GetMultiplier(CInt(parts(index + 1))))
            Else
                ' In this branch there is no offset: the first number is only multiplied. Example:
                ' first number 40 with an even second number gives Chr(80). With an odd one it
                ' gives Chr(40). Unlike ChrW, Chr converts codes from 128 to 255 through the
                ' system's ANSI code page, so characters in that range can differ from one machine
                ' to another.
                result += Chr(CInt(parts(index)) * GetMultiplier(CInt(parts(index + 1))))
            End If
        Next
        ' Not reached for empty input, because that case already throws inside the loop. Any
        ' string returned has exactly one character for each group of three numbers.
        Return result
    End Function

    ''' <summary>
    ''' Returns 2 when the value is even and 1 when it is odd. Zero and negative even numbers also
    ''' give 2, for example 0 / 2 = 0 and -4 / 2 = -2. For an odd value, value / 2 ends in .5, and
    ''' no Integer from CInt can equal that, whichever way CInt rounds. So the test is a pure
    ''' even/odd check. Examples: 4 gives 2, 3 gives 1.
    ''' </summary>
    Public Shared Function GetMultiplier(ByVal value As System.Int32) As Integer
        ' IIf returns Object, and Option Strict On forbids the implicit narrowing from Object to
        ' Integer, so CInt is required here. IIf evaluates both of its value arguments every time,
        ' which only matters if they are ever changed to calls with side effects.
        Dim multiplier As Integer = CInt(IIf(value / 2 = CInt(value / 2), 2, 1))
        Return multiplier
    End Function



#Region " This is Obfuscated String Table    "


    ''' <summary>
    ''' Each EncodedN must sit above its TextN. Shared field initializers run in the order the
    ''' fields appear in the file. If a TextN were moved above its EncodedN, Decode would receive
    ''' Nothing and type initialization would fail. Each entry must keep the layout Decode expects:
    ''' whole numbers in groups of three, separated by single spaces.
    ''' </summary>
    Public Shared Encoded1 As System.String = "111 3 105 99 5 114 57 2 63 57 4 69 101 5 116 103 1 101 105 3 103 111 5 126 55 2 61 56 4 68 57 6 75 111 1 109 56 2 62 101 3 95 57 4 69 58 6 76 105 1 103 101 3 95 115 5 130"
    ''' <summary>
    ''' TextN is decoded once, when the class initializes, and then holds its own value. Assigning a
    ''' new string to Encoded1 later does not change Text1; Decode has to be called again for that.
    ''' Neither field is ReadOnly, so any code in the program can overwrite either one.
    ''' </summary>
    Public Shared Text1 As System.String = Decode(ResourceStrings.Encoded1)

    Public Shared Encoded2 As System.String = "111 3 105 99 5 114 57 2 63 57 4 69 101 5 116 103 1 101 105 3 103 111 5 126 55 2 61 54 4 66 111 5 126 99 1 97 97 3 91 58 4 70 105 5 120 111 1 109 55 2 61"
    Public Shared Text2 As System.String = Decode(ResourceStrings.Encoded2)

    Public Shared Encoded3 As System.String = "83 3 77 99 5 114 57 2 63 111 3 105 54 4 66 54 6 72 40 2 46 105 3 103 99 5 114 58 2 64 117 3 111 57 4 69 101 5 116 33 2 39 111 3 105 60 4 72"
    Public Shared Text3 As System.String = Decode(ResourceStrings.Encoded3)

    Public Shared Encoded4 As System.String = "65 3 59 50 4 62 50 6 68 67 1 65 111 3 105 54 4 66 117 5 132 109 1 107 55 2 61 77 3 71 101 5 116 55 2 61 117 3 111"
    Public Shared Text4 As System.String = Decode(ResourceStrings.Encoded4)

    Public Shared Encoded5 As System.String = "83 3 77 97 5 112 59 2 65 101 3 95 42 4 54 97 5 112 49 2 55 54 4 66 101 5 116 77 1 75 101 3 95 55 4 67 117 5 132"
    Public Shared Text5 As System.String = Decode(ResourceStrings.Encoded5)

    Public Shared Encoded6 As System.String = "34 2 40 101 3 95 54 4 66 101 5 116 58 2 64 101 3 95 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 77 5 92 101 1 101 55 2 61 117 3 111"
    Public Shared Text6 As System.String = Decode(ResourceStrings.Encoded6)

    ''' <summary>
    ''' Encoded7 is the same string as Encoded4, so Text7 always starts equal to Text4. The two are
    ''' still separate fields: editing one entry does not change the other.
    ''' </summary>
    Public Shared Encoded7 As System.String = "65 3 59 50 4 62 50 6 68 67 1 65 111 3 105 54 4 66 117 5 132 109 1 107 55 2 61 77 3 71 101 5 116 55 2 61 117 3 111"
    Public Shared Text7 As System.String = Decode(ResourceStrings.Encoded7)

    ''' <summary>
    ''' Encoded8 is the same string as Encoded5, and entries 22 and 23 repeat 4 and 5 again. A
    ''' change meant for all of them has to be made in each entry.
    ''' </summary>
    Public Shared Encoded8 As System.String = "83 3 77 97 5 112 59 2 65 101 3 95 42 4 54 97 5 112 49 2 55 54 4 66 101 5 116 77 1 75 101 3 95 55 4 67 117 5 132"
    Public Shared Text8 As System.String = Decode(ResourceStrings.Encoded8)

    Public Shared Encoded9 As System.String = "65 3 59 50 4 62 50 6 68 35 2 41 105 3 103 101 5 116 54 2 60 50 4 62 77 5 92 101 1 101 55 2 61 117 3 111"
    Public Shared Text9 As System.String = Decode(ResourceStrings.Encoded9)

    Public Shared Encoded10 As System.String = "65 3 59 50 4 62 50 6 68 42 2 48 97 3 91 49 4 61 54 6 72 101 1 101 77 3 71 101 5 116 55 2 61 117 3 111"
    Public Shared Text10 As System.String = Decode(ResourceStrings.Encoded10)

    Public Shared Encoded11 As System.String = "65 3 59 50 4 62 50 6 68 41 2 47 101 3 95 51 4 63 40 6 58 111 1 109 105 3 103 55 4 67 58 6 76 77 1 75 101 3 95 55 4 67 117 5 132"
    Public Shared Text11 As System.String = Decode(ResourceStrings.Encoded11)

    Public Shared Encoded12 As System.String = "65 3 59 50 4 62 50 6 68 43 2 49 65 3 59 42 4 54 39 6 57 49 2 55 57 4 69 77 5 92 101 1 101 55 2 61 117 3 111"
    Public Shared Text12 As System.String = Decode(ResourceStrings.Encoded12)

    Public Shared Encoded13 As System.String = "65 3 59 50 4 62 50 6 68 42 2 48 101 3 95 54 4 66 77 5 92 101 1 101 55 2 61 117 3 111"
    Public Shared Text13 As System.String = Decode(ResourceStrings.Encoded13)

    Public Shared Encoded14 As System.String = "65 3 59 50 4 62 50 6 68 65 1 63 99 3 93 99 5 114 111 1 109 117 3 111 55 4 67 58 6 76 39 2 45 49 4 61 57 6 75 77 1 75 101 3 95 55 4 67 117 5 132"
    Public Shared Text14 As System.String = Decode(ResourceStrings.Encoded14)

    ''' <summary>
    ''' Entries 15 to 19 repeat entries 9 to 13 in the same order, and entry 21 repeats entry 14.
    ''' </summary>
    Public Shared Encoded15 As System.String = "65 3 59 50 4 62 50 6 68 35 2 41 105 3 103 101 5 116 54 2 60 50 4 62 77 5 92 101 1 101 55 2 61 117 3 111"
    Public Shared Text15 As System.String = Decode(ResourceStrings.Encoded15)

    Public Shared Encoded16 As System.String = "65 3 59 50 4 62 50 6 68 42 2 48 97 3 91 49 4 61 54 6 72 101 1 101 77 3 71 101 5 116 55 2 61 117 3 111"
    Public Shared Text16 As System.String = Decode(ResourceStrings.Encoded16)

    Public Shared Encoded17 As System.String = "65 3 59 50 4 62 50 6 68 41 2 47 101 3 95 51 4 63 40 6 58 111 1 109 105 3 103 55 4 67 58 6 76 77 1 75 101 3 95 55 4 67 117 5 132"
    Public Shared Text17 As System.String = Decode(ResourceStrings.Encoded17)

    Public Shared Encoded18 As System.String = "65 3 59 50 4 62 50 6 68 43 2 49 65 3 59 42 4 54 39 6 57 49 2 55 57 4 69 77 5 92 101 1 101 55 2 61 117 3 111"
    Public Shared Text18 As System.String = Decode(ResourceStrings.Encoded18)

    Public Shared Encoded19 As System.String = "65 3 59 50 4 62 50 6 68 42 2 48 101 3 95 54 4 66 77 5 92 101 1 101 55 2 61 117 3 111"
    Public Shared Text19 As System.String = Decode(ResourceStrings.Encoded19)

    Public Shared Encoded20 As System.String = "65 3 59 50 4 62 50 6 68 35 2 41 97 3 91 60 4 72 77 5 92 101 1 101 55 2 61 117 3 111"
    Public Shared Text20 As System.String = Decode(ResourceStrings.Encoded20)

    Public Shared Encoded21 As System.String = "65 3 59 50 4 62 50 6 68 65 1 63 99 3 93 99 5 114 111 1 109 117 3 111 55 4 67 58 6 76 39 2 45 49 4 61 57 6 75 77 1 75 101 3 95 55 4 67 117 5 132"
    Public Shared Text21 As System.String = Decode(ResourceStrings.Encoded21)

    Public Shared Encoded22 As System.String = "65 3 59 50 4 62 50 6 68 67 1 65 111 3 105 54 4 66 117 5 132 109 1 107 55 2 61 77 3 71 101 5 116 55 2 61 117 3 111"
    Public Shared Text22 As System.String = Decode(ResourceStrings.Encoded22)

    Public Shared Encoded23 As System.String = "83 3 77 97 5 112 59 2 65 101 3 95 42 4 54 97 5 112 49 2 55 54 4 66 101 5 116 77 1 75 101 3 95 55 4 67 117 5 132"
    Public Shared Text23 As System.String = Decode(ResourceStrings.Encoded23)

    Public Shared Encoded24 As System.String = "39 2 45 101 3 95 119 5 134 16 2 22 87 3 81 105 5 120 50 2 56 58 4 70 52 6 70 16 2 22 29 4 41 16 6 34"
    Public Shared Text24 As System.String = Decode(ResourceStrings.Encoded24)

    Public Shared Encoded25 As System.String = "16 2 22 39 4 51 101 5 116 119 1 117 16 2 22 36 4 48 101 5 116 105 1 103 103 3 97 52 4 64 58 6 76 29 2 35 16 4 28"
    Public Shared Text25 As System.String = Decode(ResourceStrings.Encoded25)

    Public Shared Encoded26 As System.String = "69 3 63 57 4 69 57 6 75 111 1 109 57 2 63"
    Public Shared Text26 As System.String = Decode(ResourceStrings.Encoded26)

    Public Shared Encoded27 As System.String = "73 3 67 55 4 67 51 6 69 111 1 109"
    Public Shared Text27 As System.String = Decode(ResourceStrings.Encoded27)

    ''' <summary>
    ''' Encoded118 through Encoded130 are the same string as Encoded76, so all of these TextN fields
    ''' decode to equal values. The same string appears again at 223 and at 253 through 261.
    ''' </summary>
    Public Shared Encoded28 As System.String = "77 3 71 77 5 92 45 1 43 50 2 56 50 4 62 45 5 60 121 1 119 121 3 115 121 5 136 121 1 119"
    Public Shared Text28 As System.String = Decode(ResourceStrings.Encoded28)

    Public Shared Encoded29 As System.String = "111 3 105 99 5 114 57 2 63 105 3 103 55 4 67 59 6 77 111 1 109 105 3 103 99 5 114 101 1 101 52 2 58 101 3 95 97 5 112 50 2 56 101 3 95 57 4 69"
    Public Shared Text29 As System.String = Decode(ResourceStrings.Encoded29)

    Public Shared Encoded30 As System.String = "111 3 105 99 5 114 57 2 63 105 3 103 55 4 67 59 6 77 111 1 109 105 3 103 99 5 114 101 1 101 54 2 60 105 3 103 55 4 67 101 5 116"
    Public Shared Text30 As System.String = Decode(ResourceStrings.Encoded30)

    Public Shared Encoded31 As System.String = "105 3 103 55 4 67 59 6 77 111 1 109 105 3 103 99 5 114 101 1 101 105 3 103 109 5 124 97 1 95 103 3 97 101 5 116"
    Public Shared Text31 As System.String = Decode(ResourceStrings.Encoded31)

    Public Shared Encoded32 As System.String = "73 3 67 55 4 67 59 6 77 111 1 109 105 3 103 99 5 114 101 1 101 34 2 40 105 3 103 115 5 130 56 2 62 54 4 66 97 5 112 121 1 119 39 2 45 97 3 91 109 5 124 101 1 101"
    Public Shared Text32 As System.String = Decode(ResourceStrings.Encoded32)

    Public Shared Encoded33 As System.String = "73 3 67 55 4 67 59 6 77 111 1 109 105 3 103 99 5 114 101 1 101 35 2 41 105 3 103 101 5 116 54 2 60 50 4 62 39 6 57 97 1 95 109 3 103 101 5 116"
    Public Shared Text33 As System.String = Decode(ResourceStrings.Encoded33)

    Public Shared Encoded34 As System.String = "73 3 67 55 4 67 59 6 77 111 1 109 105 3 103 99 5 114 101 1 101 34 2 40 49 4 61 35 6 53 105 1 103 101 3 95 54 4 66 50 6 68 39 2 45 97 3 91 109 5 124 101 1 101"
    Public Shared Text34 As System.String = Decode(ResourceStrings.Encoded34)

    Public Shared Encoded35 As System.String = "73 3 67 55 4 67 59 6 77 111 1 109 105 3 103 99 5 114 101 1 101 34 2 40 49 4 61 42 6 60 97 1 95 49 2 55 54 4 66 101 5 116 39 2 45 97 3 91 109 5 124 101 1 101"
    Public Shared Text35 As System.String = Decode(ResourceStrings.Encoded35)

    Public Shared Encoded36 As System.String = "35 2 41 105 3 103 101 5 116 54 2 60 50 4 62 34 6 52 97 1 95 58 2 64 97 3 91 42 4 54 121 5 136 56 2 62 101 3 95"
    Public Shared Text36 As System.String = Decode(ResourceStrings.Encoded36)

    Public Shared Encoded37 As System.String = "79 3 73 99 5 114 57 2 63 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 34 6 52 97 1 95 58 2 64 97 3 91 42 4 54 121 5 136 56 2 62 101 3 95 23 4 35 42 6 60 101 1 101 60 2 66 58 4 70"
    ''' <summary>
    ''' Encoded146 through Encoded150 are the same string as Encoded77, as are 224 and 277 through
    ''' 281.
    ''' </summary>
    Public Shared Text37 As System.String = Decode(ResourceStrings.Encoded37)

    Public Shared Encoded38 As System.String = "79 3 73 99 5 114 57 2 63 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 34 6 52 97 1 95 58 2 64 97 3 91 42 4 54 121 5 136 56 2 62 101 3 95 23 4 35 34 6 52 97 1 95 58 2 64 101 3 95 42 4 54 105 5 120 109 1 107 101 3 95"
    Public Shared Text38 As System.String = Decode(ResourceStrings.Encoded38)

    Public Shared Encoded39 As System.String = "79 3 73 99 5 114 57 2 63 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 34 6 52 97 1 95 58 2 64 97 3 91 42 4 54 121 5 136 56 2 62 101 3 95 23 4 35 67 5 82 117 1 115 57 2 63 57 4 69 101 5 116 55 2 61 99 3 93 121 5 136"
    Public Shared Text39 As System.String = Decode(ResourceStrings.Encoded39)

    ''' <summary>
    ''' Encoded154 and Encoded155 are the same strings as Encoded1 and Encoded2.
    ''' </summary>
    Public Shared Encoded40 As System.String = "79 3 73 99 5 114 57 2 63 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 34 6 52 97 1 95 58 2 64 97 3 91 42 4 54 121 5 136 56 2 62 101 3 95 23 4 35 34 6 52 101 1 101 99 3 93 105 5 120 109 1 107 97 3 91 54 4 66"
    Public Shared Text40 As System.String = Decode(ResourceStrings.Encoded40)

    Public Shared Encoded41 As System.String = "79 3 73 99 5 114 57 2 63 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 34 6 52 97 1 95 58 2 64 97 3 91 42 4 54 121 5 136 56 2 62 101 3 95 23 4 35 73 5 88 109 1 107 97 3 91 103 5 118 101 1 101"
    Public Shared Text41 As System.String = Decode(ResourceStrings.Encoded41)

    ''' <summary>
    ''' Entries 160, 164 and 168 are the same string as entry 157.
    ''' </summary>
    Public Shared Encoded42 As System.String = "79 3 73 99 5 114 57 2 63 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 34 6 52 97 1 95 58 2 64 97 3 91 42 4 54 121 5 136 56 2 62 101 3 95 23 4 35 77 5 92 117 1 115 54 2 60 58 4 70 105 5 120 38 2 44 105 3 103 55 4 67 101 5 116 42 2 48 101 3 95 60 4 72 58 6 76"
    Public Shared Text42 As System.String = Decode(ResourceStrings.Encoded42)

    Public Shared Encoded43 As System.String = "79 3 73 99 5 114 57 2 63 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 34 6 52 97 1 95 58 2 64 97 3 91 42 4 54 121 5 136 56 2 62 101 3 95 23 4 35 39 6 57 117 1 115 109 3 103 101 5 116 57 2 63 105 3 103 99 5 114"
    Public Shared Text43 As System.String = Decode(ResourceStrings.Encoded43)

    Public Shared Encoded44 As System.String = "83 3 77 101 5 116 97 1 95 57 2 63 99 3 93 52 4 64 75 5 90 101 1 101 121 3 115 87 5 102 111 1 109 57 2 63 50 4 62 35 6 53 54 2 60 97 3 91 103 5 118"
    Public Shared Text44 As System.String = Decode(ResourceStrings.Encoded44)

    Public Shared Encoded45 As System.String = "73 3 67 99 5 114 111 1 109 55 2 61 73 3 67 55 4 67 50 6 68 105 1 103 99 3 93 101 5 116"
    Public Shared Text45 As System.String = Decode(ResourceStrings.Encoded45)

    Public Shared Encoded46 As System.String = "75 3 69 101 5 116 121 1 119 35 2 41 105 3 103 101 5 116 54 2 60 50 4 62 35 6 53 54 2 60 97 3 91 103 5 118"
    Public Shared Text46 As System.String = Decode(ResourceStrings.Encoded46)

    Public Shared Encoded47 As System.String = "73 3 67 55 4 67 59 6 77 111 1 109 105 3 103 99 5 114 101 1 101 42 2 48 97 3 91 49 4 61 54 6 72 101 1 101 67 3 61 111 5 126 54 2 60 117 3 111 109 5 124 55 2 61 34 4 46 105 5 120 115 1 113 56 2 62 54 4 66 97 5 112 121 1 119 39 2 45 97 3 91 109 5 124 101 1 101"
    Public Shared Text47 As System.String = Decode(ResourceStrings.Encoded47)

    Public Shared Encoded48 As System.String = "73 3 67 55 4 67 59 6 77 111 1 109 105 3 103 99 5 114 101 1 101 42 2 48 97 3 91 49 4 61 54 6 72 101 1 101 67 3 61 111 5 126 54 2 60 117 3 111 109 5 124 55 2 61 39 4 51 97 5 112 109 1 107 101 3 95"
    Public Shared Text48 As System.String = Decode(ResourceStrings.Encoded48)

    Public Shared Encoded49 As System.String = "73 3 67 55 4 67 59 6 77 111 1 109 105 3 103 99 5 114 101 1 101 42 2 48 97 3 91 49 4 61 54 6 72 101 1 101 34 2 40 49 4 61 67 5 82 111 1 109 54 2 60 117 3 111 109 5 124 55 2 61 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 39 6 57 97 1 95 109 3 103 101 5 116"
    Public Shared Text49 As System.String = Decode(ResourceStrings.Encoded49)

    Public Shared Encoded50 As System.String = "73 3 67 55 4 67 59 6 77 111 1 109 105 3 103 99 5 114 101 1 101 42 2 48 97 3 91 49 4 61 54 6 72 101 1 101 34 2 40 49 4 61 42 6 60 97 1 95 49 2 55 54 4 66 101 5 116 39 2 45 97 3 91 109 5 124 101 1 101"
    ''' <summary>
    ''' Entries 183 and 185 through 189 all hold the same string, so their TextN fields are equal.
    ''' </summary>
    Public Shared Text50 As System.String = Decode(ResourceStrings.Encoded50)

    Public Shared Encoded51 As System.String = "73 3 67 55 4 67 59 6 77 111 1 109 105 3 103 99 5 114 101 1 101 35 2 41 105 3 103 101 5 116 54 2 60 50 4 62 34 6 52 97 1 95 58 2 64 97 3 91 42 4 54 121 5 136 56 2 62 101 3 95"
    Public Shared Text51 As System.String = Decode(ResourceStrings.Encoded51)

    Public Shared Encoded52 As System.String = "79 3 73 99 5 114 57 2 63 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 34 6 52 97 1 95 58 2 64 97 3 91 42 4 54 121 5 136 56 2 62 101 3 95 23 4 35 42 6 60 101 1 101 60 2 66 58 4 70"
    Public Shared Text52 As System.String = Decode(ResourceStrings.Encoded52)

    Public Shared Encoded53 As System.String = "79 3 73 99 5 114 57 2 63 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 34 6 52 97 1 95 58 2 64 97 3 91 42 4 54 121 5 136 56 2 62 101 3 95 23 4 35 34 6 52 97 1 95 58 2 64 101 3 95 42 4 54 105 5 120 109 1 107 101 3 95"
    Public Shared Text53 As System.String = Decode(ResourceStrings.Encoded53)

    Public Shared Encoded54 As System.String = "79 3 73 99 5 114 57 2 63 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 34 6 52 97 1 95 58 2 64 97 3 91 42 4 54 121 5 136 56 2 62 101 3 95 23 4 35 67 5 82 117 1 115 57 2 63 57 4 69 101 5 116 55 2 61 99 3 93 121 5 136"
    Public Shared Text54 As System.String = Decode(ResourceStrings.Encoded54)

    Public Shared Encoded55 As System.String = "79 3 73 99 5 114 57 2 63 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 34 6 52 97 1 95 58 2 64 97 3 91 42 4 54 121 5 136 56 2 62 101 3 95 23 4 35 34 6 52 101 1 101 99 3 93 105 5 120 109 1 107 97 3 91 54 4 66"
    Public Shared Text55 As System.String = Decode(ResourceStrings.Encoded55)

    Public Shared Encoded56 As System.String = "79 3 73 99 5 114 57 2 63 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 34 6 52 97 1 95 58 2 64 97 3 91 42 4 54 121 5 136 56 2 62 101 3 95 23 4 35 73 5 88 109 1 107 97 3 91 103 5 118 101 1 101"
    Public Shared Text56 As System.String = Decode(ResourceStrings.Encoded56)

    Public Shared Encoded57 As System.String = "79 3 73 99 5 114 57 2 63 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 34 6 52 97 1 95 58 2 64 97 3 91 42 4 54 121 5 136 56 2 62 101 3 95 23 4 35 77 5 92 117 1 115 54 2 60 58 4 70 105 5 120 38 2 44 105 3 103 55 4 67 101 5 116 42 2 48 101 3 95 60 4 72 58 6 76"
    Public Shared Text57 As System.String = Decode(ResourceStrings.Encoded57)

    Public Shared Encoded58 As System.String = "79 3 73 99 5 114 57 2 63 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 34 6 52 97 1 95 58 2 64 97 3 91 42 4 54 121 5 136 56 2 62 101 3 95 23 4 35 39 6 57 117 1 115 109 3 103 101 5 116 57 2 63 105 3 103 99 5 114"
    Public Shared Text58 As System.String = Decode(ResourceStrings.Encoded58)

    Public Shared Encoded59 As System.String = "42 2 48 97 3 91 49 4 61 54 6 72 101 1 101 73 3 67 99 5 114 111 1 109 55 2 61 73 3 67 55 4 67 50 6 68 105 1 103 99 3 93 101 5 116"
    Public Shared Text59 As System.String = Decode(ResourceStrings.Encoded59)

    Public Shared Encoded60 As System.String = "73 3 67 55 4 67 59 6 77 111 1 109 105 3 103 99 5 114 101 1 101 42 2 48 97 3 91 49 4 61 54 6 72 101 1 101 65 3 59 55 4 67 99 5 114 52 2 58 111 3 105 57 4 69 67 5 82 111 1 109 54 2 60 117 3 111 109 5 124 55 2 61"
    Public Shared Text60 As System.String = Decode(ResourceStrings.Encoded60)

    Public Shared Encoded61 As System.String = "42 2 48 101 3 95 60 4 72 58 6 76"
    Public Shared Text61 As System.String = Decode(ResourceStrings.Encoded61)

    Public Shared Encoded62 As System.String = "34 2 40 97 3 91 58 4 70 101 5 116 16 2 22 42 4 54 105 5 120 109 1 107 101 3 95"
    Public Shared Text62 As System.String = Decode(ResourceStrings.Encoded62)

    Public Shared Encoded63 As System.String = "67 3 61 117 5 132 57 2 63 57 4 69 101 5 116 55 2 61 99 3 93 121 5 136"
    Public Shared Text63 As System.String = Decode(ResourceStrings.Encoded63)

    Public Shared Encoded64 As System.String = "34 2 40 101 3 95 99 5 114 105 1 103 109 3 103 97 5 112 54 2 60"
    Public Shared Text64 As System.String = Decode(ResourceStrings.Encoded64)

    Public Shared Encoded65 As System.String = "39 2 45 117 3 111 109 5 124 101 1 101 57 2 63 105 3 103 99 5 114"
    Public Shared Text65 As System.String = Decode(ResourceStrings.Encoded65)

    Public Shared Encoded66 As System.String = "77 3 71 117 5 132 54 2 60 58 4 70 105 5 120 54 2 60 105 3 103 55 4 67 101 5 116 16 2 22 42 4 54 101 5 116 60 2 66 58 4 70"
    Public Shared Text66 As System.String = Decode(ResourceStrings.Encoded66)

    Public Shared Encoded67 As System.String = "73 3 67 109 5 124 97 1 95 103 3 97 101 5 116"
    Public Shared Text67 As System.String = Decode(ResourceStrings.Encoded67)

    Public Shared Encoded68 As System.String = "44 2 50 61 3 55"
    Public Shared Text68 As System.String = Decode(ResourceStrings.Encoded68)

    Public Shared Encoded69 As System.String = "89 3 83 61 5 76"
    Public Shared Text69 As System.String = Decode(ResourceStrings.Encoded69)

    Public Shared Encoded70 As System.String = "87 3 81 105 5 120 50 2 56 58 4 70 52 6 70 61 1 59"
    Public Shared Text70 As System.String = Decode(ResourceStrings.Encoded70)

    ''' <summary>
    ''' Entries 247 to 251 repeat entries 238 to 242 in order, differing from each other only in
    ''' their last group.
    ''' </summary>
    Public Shared Encoded71 As System.String = "36 2 42 101 3 95 105 5 120 103 1 101 52 2 58 58 4 70 61 5 76"
    Public Shared Text71 As System.String = Decode(ResourceStrings.Encoded71)

    Public Shared Encoded72 As System.String = "45 2 51 111 3 105 111 5 126 109 1 107 16 2 22 105 3 103 55 4 67 16 6 34 57 2 63 101 3 95 99 5 114 58 2 64 97 3 91 55 4 67 103 5 118 54 2 60 101 3 95"
    Public Shared Text72 As System.String = Decode(ResourceStrings.Encoded72)

    Public Shared Encoded73 As System.String = "67 3 61 111 5 126 111 1 109 107 3 101 105 5 120 101 1 101 16 2 22 105 3 103 55 4 67 59 6 77 97 1 95 54 2 60 105 3 103 50 4 62 16 6 34 111 1 109 57 2 63 16 4 28 67 5 82 111 1 109 111 3 105 107 5 122 105 1 103 101 3 95 16 4 28 58 6 76 105 1 103 109 3 103 101 5 116 50 2 56 16 4 28 111 5 126 117 1 115 58 2 64 23 4 35"
    Public Shared Text73 As System.String = Decode(ResourceStrings.Encoded73)

    Public Shared Encoded74 As System.String = "85 3 79 55 4 67 97 5 112 49 2 55 54 4 66 101 5 116 16 2 22 58 4 70 111 5 126 16 2 22 115 3 109 101 5 116 55 2 61 50 4 62 16 6 34 50 2 56 97 3 91 58 4 70 97 5 112 16 2 22 111 3 105 57 4 69 16 6 34 73 1 71 55 2 61 59 4 71 97 5 112 54 2 60 105 3 103 50 4 62 16 6 34 50 2 56 97 3 91 58 4 70 97 5 112 16 2 22 57 4 69 101 5 116 99 1 97 101 3 95 105 5 120 59 2 65 101 3 95 50 4 62 23 6 41"
    Public Shared Text74 As System.String = Decode(ResourceStrings.Encoded74)

    Public Shared Encoded75 As System.String = "67 3 61 97 5 112 55 2 61 55 4 67 111 5 126 58 2 64 16 4 28 103 5 118 101 1 101 58 2 64 16 4 28 50 6 68 97 1 95 58 2 64 97 3 91 23 4 35"
    Public Shared Text75 As System.String = Decode(ResourceStrings.Encoded75)

    ''' <summary>
    ''' Entries 262 to 266 repeat entries 131 to 135 in order. Entries 267 to 276 repeat the
    ''' five-entry pattern of 136 to 140 twice.
    ''' </summary>
    Public Shared Encoded76 As System.String = "111 3 105 99 5 114 57 2 63 34 4 46 111 5 126 99 1 97 117 3 111 109 5 124 101 1 101 55 2 61 58 4 70 52 6 70 101 1 101 97 3 91 50 4 62 101 5 116 57 2 63"
    Public Shared Text76 As System.String = Decode(ResourceStrings.Encoded76)

    Public Shared Encoded77 As System.String = "111 3 105 99 5 114 57 2 63 34 4 46 111 5 126 99 1 97 117 3 111 109 5 124 101 1 101 55 2 61 58 4 70 54 6 72 105 1 103 55 2 61 101 3 95"
    Public Shared Text77 As System.String = Decode(ResourceStrings.Encoded77)

    Public Shared Encoded78 As System.String = "34 2 40 111 3 105 99 5 114 117 1 115 109 3 103 101 5 116 55 2 61 58 4 70 105 5 120 109 1 107 97 3 91 103 5 118 101 1 101"
    Public Shared Text78 As System.String = Decode(ResourceStrings.Encoded78)

    Public Shared Encoded79 As System.String = "79 3 73 99 5 114 57 2 63 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 71 5 86 57 2 63 111 3 105 117 5 132 56 2 62 39 4 51 49 6 67 57 2 63"
    Public Shared Text79 As System.String = Decode(ResourceStrings.Encoded79)

    Public Shared Encoded80 As System.String = "79 3 73 99 5 114 57 2 63 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 34 6 52 111 1 109 99 3 93 117 5 132 109 1 107 101 3 95 55 4 67 58 6 76 39 2 45 49 4 61 57 6 75"
    Public Shared Text80 As System.String = Decode(ResourceStrings.Encoded80)

    Public Shared Encoded81 As System.String = "79 3 73 99 5 114 57 2 63 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 42 6 60 105 1 103 58 2 64 54 4 66 101 5 116"
    Public Shared Text81 As System.String = Decode(ResourceStrings.Encoded81)

    Public Shared Encoded82 As System.String = "79 3 73 99 5 114 57 2 63 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 34 6 52 97 1 95 58 2 64 101 3 95"
    Public Shared Text82 As System.String = Decode(ResourceStrings.Encoded82)

    Public Shared Encoded83 As System.String = "79 3 73 99 5 114 57 2 63 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 41 6 59 101 1 101 51 2 57 101 3 95 57 4 69 101 5 116 55 2 61 99 3 93 101 5 116"
    Public Shared Text83 As System.String = Decode(ResourceStrings.Encoded83)

    Public Shared Encoded84 As System.String = "79 3 73 99 5 114 57 2 63 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 43 6 61 101 1 101 57 2 63 115 3 109 105 5 120 111 1 109 55 2 61"
    Public Shared Text84 As System.String = Decode(ResourceStrings.Encoded84)

    Public Shared Encoded85 As System.String = "79 3 73 99 5 114 57 2 63 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 65 5 80 117 1 115 58 2 64 52 4 64 111 5 126 57 2 63"
    Public Shared Text85 As System.String = Decode(ResourceStrings.Encoded85)

    Public Shared Encoded86 As System.String = "79 3 73 99 5 114 57 2 63 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 42 6 60 101 1 101 54 2 60 101 3 95 56 4 68 52 6 70 111 1 109 55 2 61 101 3 95"
    Public Shared Text86 As System.String = Decode(ResourceStrings.Encoded86)

    Public Shared Encoded87 As System.String = "79 3 73 99 5 114 57 2 63 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 69 5 84 77 1 75 97 3 91 105 5 120 54 2 60"
    Public Shared Text87 As System.String = Decode(ResourceStrings.Encoded87)

    Public Shared Encoded88 As System.String = "79 3 73 99 5 114 57 2 63 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 38 6 56 111 1 109 99 3 93 97 5 112 58 2 64 105 3 103 111 5 126 55 2 61"
    Public Shared Text88 As System.String = Decode(ResourceStrings.Encoded88)

    Public Shared Encoded89 As System.String = "79 3 73 99 5 114 57 2 63 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 67 5 82 111 1 109 109 3 103 56 4 68 97 5 112 55 2 61 121 3 115"
    Public Shared Text89 As System.String = Decode(ResourceStrings.Encoded89)

    Public Shared Encoded90 As System.String = "79 3 73 99 5 114 57 2 63 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 34 6 52 105 1 103 115 3 109 58 4 70 57 6 75 105 1 103 49 2 55 117 3 111 58 4 70 105 5 120 111 1 109 55 2 61"
    Public Shared Text90 As System.String = Decode(ResourceStrings.Encoded90)

    Public Shared Encoded91 As System.String = "79 3 73 99 5 114 57 2 63 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 83 5 98 117 1 115 109 3 103 109 5 124 97 1 95 57 2 63 121 3 115"
    Public Shared Text91 As System.String = Decode(ResourceStrings.Encoded91)

    Public Shared Encoded92 As System.String = "71 3 65 57 4 69 111 5 126 117 1 115 56 2 62 16 4 28 55 6 73 117 1 115 109 3 103 49 4 61 101 5 116 57 2 63"
    Public Shared Text92 As System.String = Decode(ResourceStrings.Encoded92)

    Public Shared Encoded93 As System.String = "85 3 79 55 4 67 105 5 120 113 1 111 117 3 111 101 5 116 16 2 22 55 4 67 117 5 132 109 1 107 49 2 55 101 3 95 57 4 69"
    Public Shared Text93 As System.String = Decode(ResourceStrings.Encoded93)

    Public Shared Encoded94 As System.String = "42 2 48 105 3 103 58 4 70 54 6 72 101 1 101"
    Public Shared Text94 As System.String = Decode(ResourceStrings.Encoded94)

    Public Shared Encoded95 As System.String = "67 3 61 57 4 69 101 5 116 97 1 95 58 2 64 105 3 103 111 5 126 55 2 61 16 4 28 50 6 68 97 1 95 58 2 64 101 3 95"
    Public Shared Text95 As System.String = Decode(ResourceStrings.Encoded95)

    Public Shared Encoded96 As System.String = "41 2 47 101 3 95 51 4 63 101 5 116 57 2 63 101 3 95 55 4 67 99 5 114 101 1 101"
    Public Shared Text96 As System.String = Decode(ResourceStrings.Encoded96)

    Public Shared Encoded97 As System.String = "43 2 49 101 3 95 57 4 69 115 5 130 105 1 103 111 3 105 55 4 67"
    Public Shared Text97 As System.String = Decode(ResourceStrings.Encoded97)

    Public Shared Encoded98 As System.String = "65 3 59 117 5 132 58 2 64 52 4 64 111 5 126 57 2 63"
    Public Shared Text98 As System.String = Decode(ResourceStrings.Encoded98)

    Public Shared Encoded99 As System.String = "42 2 48 101 3 95 54 4 66 101 5 116 56 2 62 52 4 64 111 5 126 55 2 61 101 3 95"
    Public Shared Text99 As System.String = Decode(ResourceStrings.Encoded99)

    Public Shared Encoded100 As System.String = "69 3 63 45 5 60 77 1 75 97 3 91 105 5 120 54 2 60"
    Public Shared Text100 As System.String = Decode(ResourceStrings.Encoded100)

    Public Shared Encoded101 As System.String = "38 2 44 111 3 105 99 5 114 97 1 95 58 2 64 105 3 103 111 5 126 55 2 61"
    Public Shared Text101 As System.String = Decode(ResourceStrings.Encoded101)

    Public Shared Encoded102 As System.String = "42 2 48 52 4 64 105 5 120 57 2 63 50 4 62 16 6 34 56 2 62 97 3 91 57 4 69 58 6 76 121 1 119"
    Public Shared Text102 As System.String = Decode(ResourceStrings.Encoded102)

    Public Shared Encoded103 As System.String = "34 2 40 105 3 103 115 5 130 58 2 64 57 4 69 105 5 120 49 2 55 117 3 111 58 4 70 105 5 120 111 1 109 55 2 61 16 4 28 54 6 72 105 1 103 115 3 109 58 4 70"
    Public Shared Text103 As System.String = Decode(ResourceStrings.Encoded103)

    Public Shared Encoded104 As System.String = "83 3 77 117 5 132 109 1 107 109 3 103 97 5 112 57 2 63 121 3 115"
    Public Shared Text104 As System.String = Decode(ResourceStrings.Encoded104)

    Public Shared Encoded105 As System.String = "71 3 65 57 4 69 111 5 126 117 1 115 56 2 62 16 4 28 55 6 73 117 1 115 109 3 103 49 4 61 101 5 116 57 2 63"
    Public Shared Text105 As System.String = Decode(ResourceStrings.Encoded105)

    Public Shared Encoded106 As System.String = "85 3 79 55 4 67 105 5 120 113 1 111 117 3 111 101 5 116 16 2 22 55 4 67 117 5 132 109 1 107 49 2 55 101 3 95 57 4 69"
    Public Shared Text106 As System.String = Decode(ResourceStrings.Encoded106)

    Public Shared Encoded107 As System.String = "42 2 48 105 3 103 58 4 70 54 6 72 101 1 101"
    Public Shared Text107 As System.String = Decode(ResourceStrings.Encoded107)

    Public Shared Encoded108 As System.String = "67 3 61 57 4 69 101 5 116 97 1 95 58 2 64 105 3 103 111 5 126 55 2 61 16 4 28 50 6 68 97 1 95 58 2 64 101 3 95"
    Public Shared Text108 As System.String = Decode(ResourceStrings.Encoded108)

    Public Shared Encoded109 As System.String = "41 2 47 101 3 95 51 4 63 101 5 116 57 2 63 101 3 95 55 4 67 99 5 114 101 1 101"
    Public Shared Text109 As System.String = Decode(ResourceStrings.Encoded109)

    Public Shared Encoded110 As System.String = "43 2 49 101 3 95 57 4 69 115 5 130 105 1 103 111 3 105 55 4 67"
    Public Shared Text110 As System.String = Decode(ResourceStrings.Encoded110)

    Public Shared Encoded111 As System.String = "65 3 59 117 5 132 58 2 64 52 4 64 111 5 126 57 2 63"
    Public Shared Text111 As System.String = Decode(ResourceStrings.Encoded111)

    Public Shared Encoded112 As System.String = "42 2 48 101 3 95 54 4 66 101 5 116 56 2 62 52 4 64 111 5 126 55 2 61 101 3 95"
    Public Shared Text112 As System.String = Decode(ResourceStrings.Encoded112)

    Public Shared Encoded113 As System.String = "69 3 63 45 5 60 77 1 75 97 3 91 105 5 120 54 2 60"
    Public Shared Text113 As System.String = Decode(ResourceStrings.Encoded113)

    Public Shared Encoded114 As System.String = "38 2 44 111 3 105 99 5 114 97 1 95 58 2 64 105 3 103 111 5 126 55 2 61"
    Public Shared Text114 As System.String = Decode(ResourceStrings.Encoded114)

    Public Shared Encoded115 As System.String = "42 2 48 52 4 64 105 5 120 57 2 63 50 4 62 16 6 34 56 2 62 97 3 91 57 4 69 58 6 76 121 1 119"
    Public Shared Text115 As System.String = Decode(ResourceStrings.Encoded115)

    Public Shared Encoded116 As System.String = "34 2 40 105 3 103 115 5 130 58 2 64 57 4 69 105 5 120 49 2 55 117 3 111 58 4 70 105 5 120 111 1 109 55 2 61 16 4 28 54 6 72 105 1 103 115 3 109 58 4 70"
    Public Shared Text116 As System.String = Decode(ResourceStrings.Encoded116)

    Public Shared Encoded117 As System.String = "83 3 77 117 5 132 109 1 107 109 3 103 97 5 112 57 2 63 121 3 115"
    Public Shared Text117 As System.String = Decode(ResourceStrings.Encoded117)

    Public Shared Encoded118 As System.String = "111 3 105 99 5 114 57 2 63 34 4 46 111 5 126 99 1 97 117 3 111 109 5 124 101 1 101 55 2 61 58 4 70 52 6 70 101 1 101 97 3 91 50 4 62 101 5 116 57 2 63"
    Public Shared Text118 As System.String = Decode(ResourceStrings.Encoded118)

    Public Shared Encoded119 As System.String = "111 3 105 99 5 114 57 2 63 34 4 46 111 5 126 99 1 97 117 3 111 109 5 124 101 1 101 55 2 61 58 4 70 52 6 70 101 1 101 97 3 91 50 4 62 101 5 116 57 2 63"
    Public Shared Text119 As System.String = Decode(ResourceStrings.Encoded119)

    Public Shared Encoded120 As System.String = "111 3 105 99 5 114 57 2 63 34 4 46 111 5 126 99 1 97 117 3 111 109 5 124 101 1 101 55 2 61 58 4 70 52 6 70 101 1 101 97 3 91 50 4 62 101 5 116 57 2 63"
    Public Shared Text120 As System.String = Decode(ResourceStrings.Encoded120)

    Public Shared Encoded121 As System.String = "111 3 105 99 5 114 57 2 63 34 4 46 111 5 126 99 1 97 117 3 111 109 5 124 101 1 101 55 2 61 58 4 70 52 6 70 101 1 101 97 3 91 50 4 62 101 5 116 57 2 63"
    Public Shared Text121 As System.String = Decode(ResourceStrings.Encoded121)

    Public Shared Encoded122 As System.String = "111 3 105 99 5 114 57 2 63 34 4 46 111 5 126 99 1 97 117 3 111 109 5 124 101 1 101 55 2 61 58 4 70 52 6 70 101 1 101 97 3 91 50 4 62 101 5 116 57 2 63"
    Public Shared Text122 As System.String = Decode(ResourceStrings.Encoded122)

    Public Shared Encoded123 As System.String = "111 3 105 99 5 114 57 2 63 34 4 46 111 5 126 99 1 97 117 3 111 109 5 124 101 1 101 55 2 61 58 4 70 52 6 70 101 1 101 97 3 91 50 4 62 101 5 116 57 2 63"
    Public Shared Text123 As System.String = Decode(ResourceStrings.Encoded123)

    Public Shared Encoded124 As System.String = "111 3 105 99 5 114 57 2 63 34 4 46 111 5 126 99 1 97 117 3 111 109 5 124 101 1 101 55 2 61 58 4 70 52 6 70 101 1 101 97 3 91 50 4 62 101 5 116 57 2 63"
    Public Shared Text124 As System.String = Decode(ResourceStrings.Encoded124)

    Public Shared Encoded125 As System.String = "111 3 105 99 5 114 57 2 63 34 4 46 111 5 126 99 1 97 117 3 111 109 5 124 101 1 101 55 2 61 58 4 70 52 6 70 101 1 101 97 3 91 50 4 62 101 5 116 57 2 63"
    Public Shared Text125 As System.String = Decode(ResourceStrings.Encoded125)

    Public Shared Encoded126 As System.String = "111 3 105 99 5 114 57 2 63 34 4 46 111 5 126 99 1 97 117 3 111 109 5 124 101 1 101 55 2 61 58 4 70 52 6 70 101 1 101 97 3 91 50 4 62 101 5 116 57 2 63"
    Public Shared Text126 As System.String = Decode(ResourceStrings.Encoded126)

    Public Shared Encoded127 As System.String = "111 3 105 99 5 114 57 2 63 34 4 46 111 5 126 99 1 97 117 3 111 109 5 124 101 1 101 55 2 61 58 4 70 52 6 70 101 1 101 97 3 91 50 4 62 101 5 116 57 2 63"
    Public Shared Text127 As System.String = Decode(ResourceStrings.Encoded127)

    Public Shared Encoded128 As System.String = "111 3 105 99 5 114 57 2 63 34 4 46 111 5 126 99 1 97 117 3 111 109 5 124 101 1 101 55 2 61 58 4 70 52 6 70 101 1 101 97 3 91 50 4 62 101 5 116 57 2 63"
    Public Shared Text128 As System.String = Decode(ResourceStrings.Encoded128)

    Public Shared Encoded129 As System.String = "111 3 105 99 5 114 57 2 63 34 4 46 111 5 126 99 1 97 117 3 111 109 5 124 101 1 101 55 2 61 58 4 70 52 6 70 101 1 101 97 3 91 50 4 62 101 5 116 57 2 63"
    Public Shared Text129 As System.String = Decode(ResourceStrings.Encoded129)

    Public Shared Encoded130 As System.String = "111 3 105 99 5 114 57 2 63 34 4 46 111 5 126 99 1 97 117 3 111 109 5 124 101 1 101 55 2 61 58 4 70 52 6 70 101 1 101 97 3 91 50 4 62 101 5 116 57 2 63"
    Public Shared Text130 As System.String = Decode(ResourceStrings.Encoded130)

    Public Shared Encoded131 As System.String = "79 3 73 99 5 114 57 2 63 67 3 61 111 5 126 54 2 60 117 3 111 109 5 124 55 2 61 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 49 5 64"
    Public Shared Text131 As System.String = Decode(ResourceStrings.Encoded131)

    Public Shared Encoded132 As System.String = "79 3 73 99 5 114 57 2 63 67 3 61 111 5 126 54 2 60 117 3 111 109 5 124 55 2 61 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 25 6 43"
    Public Shared Text132 As System.String = Decode(ResourceStrings.Encoded132)

    Public Shared Encoded133 As System.String = "79 3 73 99 5 114 57 2 63 67 3 61 111 5 126 54 2 60 117 3 111 109 5 124 55 2 61 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 51 5 66"
    Public Shared Text133 As System.String = Decode(ResourceStrings.Encoded133)

    Public Shared Encoded134 As System.String = "79 3 73 99 5 114 57 2 63 67 3 61 111 5 126 54 2 60 117 3 111 109 5 124 55 2 61 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 26 6 44"
    Public Shared Text134 As System.String = Decode(ResourceStrings.Encoded134)

    Public Shared Encoded135 As System.String = "79 3 73 99 5 114 57 2 63 67 3 61 111 5 126 54 2 60 117 3 111 109 5 124 55 2 61 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 53 5 68"
    Public Shared Text135 As System.String = Decode(ResourceStrings.Encoded135)

    Public Shared Encoded136 As System.String = "67 3 61 111 5 126 54 2 60 117 3 111 109 5 124 55 2 61 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 49 5 64"
    Public Shared Text136 As System.String = Decode(ResourceStrings.Encoded136)

    Public Shared Encoded137 As System.String = "67 3 61 111 5 126 54 2 60 117 3 111 109 5 124 55 2 61 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 25 6 43"
    Public Shared Text137 As System.String = Decode(ResourceStrings.Encoded137)

    Public Shared Encoded138 As System.String = "67 3 61 111 5 126 54 2 60 117 3 111 109 5 124 55 2 61 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 51 5 66"
    Public Shared Text138 As System.String = Decode(ResourceStrings.Encoded138)

    Public Shared Encoded139 As System.String = "67 3 61 111 5 126 54 2 60 117 3 111 109 5 124 55 2 61 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 26 6 44"
    Public Shared Text139 As System.String = Decode(ResourceStrings.Encoded139)

    Public Shared Encoded140 As System.String = "67 3 61 111 5 126 54 2 60 117 3 111 109 5 124 55 2 61 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 53 5 68"
    Public Shared Text140 As System.String = Decode(ResourceStrings.Encoded140)

    Public Shared Encoded141 As System.String = "67 3 61 111 5 126 54 2 60 117 3 111 109 5 124 55 2 61 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 49 5 64"
    Public Shared Text141 As System.String = Decode(ResourceStrings.Encoded141)

    Public Shared Encoded142 As System.String = "67 3 61 111 5 126 54 2 60 117 3 111 109 5 124 55 2 61 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 25 6 43"
    Public Shared Text142 As System.String = Decode(ResourceStrings.Encoded142)

    Public Shared Encoded143 As System.String = "67 3 61 111 5 126 54 2 60 117 3 111 109 5 124 55 2 61 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 51 5 66"
    Public Shared Text143 As System.String = Decode(ResourceStrings.Encoded143)

    Public Shared Encoded144 As System.String = "67 3 61 111 5 126 54 2 60 117 3 111 109 5 124 55 2 61 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 26 6 44"
    Public Shared Text144 As System.String = Decode(ResourceStrings.Encoded144)

    Public Shared Encoded145 As System.String = "67 3 61 111 5 126 54 2 60 117 3 111 109 5 124 55 2 61 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 53 5 68"
    Public Shared Text145 As System.String = Decode(ResourceStrings.Encoded145)

    Public Shared Encoded146 As System.String = "111 3 105 99 5 114 57 2 63 34 4 46 111 5 126 99 1 97 117 3 111 109 5 124 101 1 101 55 2 61 58 4 70 54 6 72 105 1 103 55 2 61 101 3 95"
    Public Shared Text146 As System.String = Decode(ResourceStrings.Encoded146)

    Public Shared Encoded147 As System.String = "111 3 105 99 5 114 57 2 63 34 4 46 111 5 126 99 1 97 117 3 111 109 5 124 101 1 101 55 2 61 58 4 70 54 6 72 105 1 103 55 2 61 101 3 95"
    Public Shared Text147 As System.String = Decode(ResourceStrings.Encoded147)

    Public Shared Encoded148 As System.String = "111 3 105 99 5 114 57 2 63 34 4 46 111 5 126 99 1 97 117 3 111 109 5 124 101 1 101 55 2 61 58 4 70 54 6 72 105 1 103 55 2 61 101 3 95"
    Public Shared Text148 As System.String = Decode(ResourceStrings.Encoded148)

    Public Shared Encoded149 As System.String = "111 3 105 99 5 114 57 2 63 34 4 46 111 5 126 99 1 97 117 3 111 109 5 124 101 1 101 55 2 61 58 4 70 54 6 72 105 1 103 55 2 61 101 3 95"
    Public Shared Text149 As System.String = Decode(ResourceStrings.Encoded149)

    Public Shared Encoded150 As System.String = "111 3 105 99 5 114 57 2 63 34 4 46 111 5 126 99 1 97 117 3 111 109 5 124 101 1 101 55 2 61 58 4 70 54 6 72 105 1 103 55 2 61 101 3 95"
    Public Shared Text150 As System.String = Decode(ResourceStrings.Encoded150)

    Public Shared Encoded151 As System.String = "36 2 42 42 4 54 42 6 60 40 2 46 83 3 77 29 4 41 47 5 62 47 1 45"
    Public Shared Text151 As System.String = Decode(ResourceStrings.Encoded151)

    Public Shared Encoded152 As System.String = "23 2 29 65 3 59 83 5 98 77 1 75 44 2 50"
    Public Shared Text152 As System.String = Decode(ResourceStrings.Encoded152)

    Public Shared Encoded153 As System.String = "47 3 41 47 5 62"
    Public Shared Text153 As System.String = Decode(ResourceStrings.Encoded153)

    Public Shared Encoded154 As System.String = "111 3 105 99 5 114 57 2 63 57 4 69 101 5 116 103 1 101 105 3 103 111 5 126 55 2 61 56 4 68 57 6 75 111 1 109 56 2 62 101 3 95 57 4 69 58 6 76 105 1 103 101 3 95 115 5 130"
    Public Shared Text154 As System.String = Decode(ResourceStrings.Encoded154)

    Public Shared Encoded155 As System.String = "111 3 105 99 5 114 57 2 63 57 4 69 101 5 116 103 1 101 105 3 103 111 5 126 55 2 61 54 4 66 111 5 126 99 1 97 97 3 91 58 4 70 105 5 120 111 1 109 55 2 61"
    Public Shared Text155 As System.String = Decode(ResourceStrings.Encoded155)

    Public Shared Encoded156 As System.String = "38 2 44 111 3 105 97 5 112 50 2 56 34 4 46 111 5 126 99 1 97 117 3 111 109 5 124 101 1 101 55 2 61 58 4 70 40 6 58 57 2 63 111 3 105 56 4 68 101 5 116 57 2 63 58 4 70 105 5 120 101 1 101 115 3 109 16 4 28 45 5 60 16 2 22 38 4 50 111 5 126 97 1 95 50 2 56 105 3 103 55 4 67 103 5 118 16 2 22 50 4 62 111 5 126 99 1 97 117 3 111 109 5 124 101 1 101 55 2 61 58 4 70 16 6 34 56 2 62 57 4 69 111 5 126 56 2 62 101 3 95 57 4 69 58 6 76 121 1 119 16 2 22 59 4 71 97 5 112 54 2 60 117 3 111 101 5 116 115 1 113"
    Public Shared Text156 As System.String = Decode(ResourceStrings.Encoded156)

    Public Shared Encoded157 As System.String = "73 3 67 39 4 51 35 6 53 79 1 77"
    Public Shared Text157 As System.String = Decode(ResourceStrings.Encoded157)

    Public Shared Encoded158 As System.String = "50 2 56 111 3 105 99 5 114 117 1 115 109 3 103 101 5 116 55 2 61 58 4 70 56 6 74 57 2 63 111 3 105 56 4 68 101 5 116 57 2 63 58 4 70 105 5 120 101 1 101 115 3 109"
    Public Shared Text158 As System.String = Decode(ResourceStrings.Encoded158)

    Public Shared Encoded159 As System.String = "38 2 44 111 3 105 97 5 112 50 2 56 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 41 6 59 101 1 101 103 3 97 105 5 120 111 1 109 55 2 61 115 3 109 16 4 28 45 5 60 16 2 22 38 4 50 111 5 126 97 1 95 50 2 56 105 3 103 55 4 67 103 5 118 16 2 22 58 4 70 101 5 116 109 1 107 56 2 62 54 4 66 97 5 112 58 2 64 101 3 95 16 4 28 51 6 69 105 1 103 101 3 95 54 4 66 50 6 68 16 2 22 57 4 69 101 5 116 103 1 101 105 3 103 111 5 126 55 2 61 115 3 109"
    Public Shared Text159 As System.String = Decode(ResourceStrings.Encoded159)

    Public Shared Encoded160 As System.String = "73 3 67 39 4 51 35 6 53 79 1 77"
    Public Shared Text160 As System.String = Decode(ResourceStrings.Encoded160)

    Public Shared Encoded161 As System.String = "111 3 105 99 5 114 57 2 63 51 4 63 105 5 120 101 1 101 54 2 60 50 4 62 57 6 75 101 1 101 103 3 97 105 5 120 111 1 109 55 2 61 115 3 109"
    Public Shared Text161 As System.String = Decode(ResourceStrings.Encoded161)

    Public Shared Encoded162 As System.String = "111 3 105 99 5 114 57 2 63 51 4 63 105 5 120 101 1 101 54 2 60 50 4 62 57 6 75 101 1 101 103 3 97 105 5 120 111 1 109 55 2 61"
    Public Shared Text162 As System.String = Decode(ResourceStrings.Encoded162)

    Public Shared Encoded163 As System.String = "38 2 44 111 3 105 97 5 112 50 2 56 42 4 54 97 5 112 49 2 55 54 4 66 101 5 116 41 2 47 101 3 95 103 5 118 105 1 103 111 3 105 55 4 67 115 5 130 16 2 22 45 3 39 16 4 28 38 6 56 111 1 109 97 3 91 50 4 62 105 5 120 55 2 61 103 3 97 16 4 28 58 6 76 101 1 101 109 3 103 56 4 68 54 6 72 97 1 95 58 2 64 101 3 95 16 4 28 58 6 76 97 1 95 49 2 55 54 4 66 101 5 116 16 2 22 57 4 69 101 5 116 103 1 101 105 3 103 111 5 126 55 2 61 115 3 109"
    Public Shared Text163 As System.String = Decode(ResourceStrings.Encoded163)

    Public Shared Encoded164 As System.String = "73 3 67 39 4 51 35 6 53 79 1 77"
    Public Shared Text164 As System.String = Decode(ResourceStrings.Encoded164)

    Public Shared Encoded165 As System.String = "111 3 105 99 5 114 57 2 63 58 4 70 97 5 112 49 2 55 54 4 66 101 5 116 57 2 63 101 3 95 103 5 118 105 1 103 111 3 105 55 4 67 115 5 130"
    Public Shared Text165 As System.String = Decode(ResourceStrings.Encoded165)

    Public Shared Encoded166 As System.String = "111 3 105 99 5 114 57 2 63 58 4 70 97 5 112 49 2 55 54 4 66 101 5 116 57 2 63 101 3 95 103 5 118 105 1 103 111 3 105 55 4 67"
    Public Shared Text166 As System.String = Decode(ResourceStrings.Encoded166)

    Public Shared Encoded167 As System.String = "38 2 44 111 3 105 97 5 112 50 2 56 73 3 67 109 5 124 97 1 95 103 3 97 101 5 116 41 2 47 101 3 95 103 5 118 105 1 103 111 3 105 55 4 67 115 5 130 16 2 22 45 3 39 16 4 28 38 6 56 111 1 109 97 3 91 50 4 62 105 5 120 55 2 61 103 3 97 16 4 28 58 6 76 101 1 101 109 3 103 56 4 68 54 6 72 97 1 95 58 2 64 101 3 95 16 4 28 105 5 120 109 1 107 97 3 91 103 5 118 101 1 101 16 2 22 57 4 69 101 5 116 103 1 101 105 3 103 111 5 126 55 2 61 115 3 109"
    Public Shared Text167 As System.String = Decode(ResourceStrings.Encoded167)

    Public Shared Encoded168 As System.String = "73 3 67 39 4 51 35 6 53 79 1 77"
    Public Shared Text168 As System.String = Decode(ResourceStrings.Encoded168)

    Public Shared Encoded169 As System.String = "111 3 105 99 5 114 57 2 63 105 3 103 109 5 124 97 1 95 103 3 97 101 5 116 57 2 63 101 3 95 103 5 118 105 1 103 111 3 105 55 4 67 115 5 130"
    Public Shared Text169 As System.String = Decode(ResourceStrings.Encoded169)

    Public Shared Encoded170 As System.String = "111 3 105 99 5 114 57 2 63 105 3 103 109 5 124 97 1 95 103 3 97 101 5 116 57 2 63 101 3 95 103 5 118 105 1 103 111 3 105 55 4 67"
    Public Shared Text170 As System.String = Decode(ResourceStrings.Encoded170)

    Public Shared Encoded171 As System.String = "38 2 44 111 3 105 97 5 112 50 2 56 75 3 69 101 5 116 121 1 119 35 2 41 105 3 103 101 5 116 54 2 60 50 4 62 115 5 130 16 2 22 45 3 39 16 4 28 38 6 56 111 1 109 97 3 91 50 4 62 105 5 120 55 2 61 103 3 97 16 4 28 58 6 76 101 1 101 109 3 103 56 4 68 54 6 72 97 1 95 58 2 64 101 3 95 16 4 28 107 5 122 101 1 101 121 3 115 16 4 28 51 6 69 105 1 103 101 3 95 54 4 66 50 6 68 115 1 113"
    Public Shared Text171 As System.String = Decode(ResourceStrings.Encoded171)

    Public Shared Encoded172 As System.String = "73 3 67 55 4 67 51 6 69 111 1 109"
    Public Shared Text172 As System.String = Decode(ResourceStrings.Encoded172)

    Public Shared Encoded173 As System.String = "58 2 64 101 3 95 109 5 124 56 2 62 54 4 66 97 5 112 58 2 64 101 3 95 107 5 122 101 1 101 121 3 115 51 4 63 105 5 120 101 1 101 54 2 60 50 4 62 115 5 130"
    Public Shared Text173 As System.String = Decode(ResourceStrings.Encoded173)

    Public Shared Encoded174 As System.String = "58 2 64 101 3 95 109 5 124 56 2 62 54 4 66 97 5 112 58 2 64 101 3 95 107 5 122 101 1 101 121 3 115 51 4 63 105 5 120 101 1 101 54 2 60 50 4 62"
    Public Shared Text174 As System.String = Decode(ResourceStrings.Encoded174)

    Public Shared Encoded175 As System.String = "73 3 67 34 4 46"
    Public Shared Text175 As System.String = Decode(ResourceStrings.Encoded175)

    Public Shared Encoded176 As System.String = "35 2 41 105 3 103 101 5 116 54 2 60 50 4 62 39 6 57 97 1 95 109 3 103 101 5 116"
    Public Shared Text176 As System.String = Decode(ResourceStrings.Encoded176)

    Public Shared Encoded177 As System.String = "35 2 41 105 3 103 101 5 116 54 2 60 50 4 62 41 6 59 101 1 101 99 3 93 58 4 70 97 5 112 55 2 61 103 3 97 54 4 66 101 5 116"
    Public Shared Text177 As System.String = Decode(ResourceStrings.Encoded177)

    Public Shared Encoded178 As System.String = "40 2 46 97 3 91 103 5 118 101 1 101 39 2 45 117 3 111 109 5 124 49 2 55 101 3 95 57 4 69"
    Public Shared Text178 As System.String = Decode(ResourceStrings.Encoded178)

    Public Shared Encoded179 As System.String = "42 2 48 41 4 53 101 5 116 99 1 97 58 2 64 97 3 91 55 4 67 103 5 118 54 2 60 101 3 95 75 5 90 101 1 101 121 3 115 49 5 64"
    Public Shared Text179 As System.String = Decode(ResourceStrings.Encoded179)

    Public Shared Encoded180 As System.String = "71 3 65 101 5 116 55 2 61 101 3 95 57 4 69 97 5 112 58 2 64 111 3 105 57 4 69 95 5 110 42 2 48 97 3 91 49 4 61 54 6 72 101 1 101 40 2 46 57 4 69 111 5 126 56 2 62 39 4 51 97 5 112 109 1 107 101 3 95"
    Public Shared Text180 As System.String = Decode(ResourceStrings.Encoded180)

    Public Shared Encoded181 As System.String = "95 3 89 42 4 54 41 6 59 101 1 101 99 3 93 58 4 70 97 5 112 55 2 61 103 3 97 54 4 66 101 5 116"
    Public Shared Text181 As System.String = Decode(ResourceStrings.Encoded181)

    Public Shared Encoded182 As System.String = "71 3 65 101 5 116 55 2 61 101 3 95 57 4 69 97 5 112 58 2 64 111 3 105 57 4 69 95 5 110 85 1 83 115 3 109 101 5 116 57 2 63 42 4 54 97 5 112 49 2 55 54 4 66 101 5 116 39 2 45 97 3 91 109 5 124 101 1 101"
    Public Shared Text182 As System.String = Decode(ResourceStrings.Encoded182)

    Public Shared Encoded183 As System.String = "42 2 48 41 4 53 101 5 116 99 1 97 58 2 64 97 3 91 55 4 67 103 5 118 54 2 60 101 3 95"
    Public Shared Text183 As System.String = Decode(ResourceStrings.Encoded183)

    Public Shared Encoded184 As System.String = "44 2 50 109 3 103 54 4 66 83 5 98 99 1 97 52 2 58 101 3 95 109 5 124 97 1 95"
    Public Shared Text184 As System.String = Decode(ResourceStrings.Encoded184)

    Public Shared Encoded185 As System.String = "42 2 48 41 4 53 101 5 116 99 1 97 58 2 64 97 3 91 55 4 67 103 5 118 54 2 60 101 3 95"
    Public Shared Text185 As System.String = Decode(ResourceStrings.Encoded185)

    Public Shared Encoded186 As System.String = "42 2 48 41 4 53 101 5 116 99 1 97 58 2 64 97 3 91 55 4 67 103 5 118 54 2 60 101 3 95"
    Public Shared Text186 As System.String = Decode(ResourceStrings.Encoded186)

    Public Shared Encoded187 As System.String = "42 2 48 41 4 53 101 5 116 99 1 97 58 2 64 97 3 91 55 4 67 103 5 118 54 2 60 101 3 95"
    Public Shared Text187 As System.String = Decode(ResourceStrings.Encoded187)

    Public Shared Encoded188 As System.String = "42 2 48 41 4 53 101 5 116 99 1 97 58 2 64 97 3 91 55 4 67 103 5 118 54 2 60 101 3 95"
    Public Shared Text188 As System.String = Decode(ResourceStrings.Encoded188)

    Public Shared Encoded189 As System.String = "42 2 48 41 4 53 101 5 116 99 1 97 58 2 64 97 3 91 55 4 67 103 5 118 54 2 60 101 3 95"
    Public Shared Text189 As System.String = Decode(ResourceStrings.Encoded189)

    Public Shared Encoded190 As System.String = "52 2 58 58 4 70 58 6 76 56 2 62 29 4 41 47 5 62 47 1 45 58 2 64 101 3 95 109 5 124 56 2 62 117 3 111 57 4 69 105 5 120 23 2 29 111 3 105 57 4 69 103 5 118 47 1 45 42 2 48 41 4 53 101 5 116 99 1 97 58 2 64 97 3 91 55 4 67 103 5 118 54 2 60 101 3 95 23 4 35 60 6 78 115 1 113 50 2 56"
    Public Shared Text190 As System.String = Decode(ResourceStrings.Encoded190)

    Public Shared Encoded191 As System.String = "73 3 67 34 4 46"
    Public Shared Text191 As System.String = Decode(ResourceStrings.Encoded191)

    Public Shared Encoded192 As System.String = "73 3 67 55 4 67 59 6 77 111 1 109 105 3 103 99 5 114 101 1 101 34 2 40 105 3 103 115 5 130 56 2 62 54 4 66 97 5 112 121 1 119 39 2 45 97 3 91 109 5 124 101 1 101"
    Public Shared Text192 As System.String = Decode(ResourceStrings.Encoded192)

    Public Shared Encoded193 As System.String = "73 3 67 55 4 67 59 6 77 111 1 109 105 3 103 99 5 114 101 1 101 35 2 41 105 3 103 101 5 116 54 2 60 50 4 62 39 6 57 97 1 95 109 3 103 101 5 116"
    Public Shared Text193 As System.String = Decode(ResourceStrings.Encoded193)

    Public Shared Encoded194 As System.String = "73 3 67 55 4 67 59 6 77 111 1 109 105 3 103 99 5 114 101 1 101 34 2 40 49 4 61 35 6 53 105 1 103 101 3 95 54 4 66 50 6 68 39 2 45 97 3 91 109 5 124 101 1 101"
    Public Shared Text194 As System.String = Decode(ResourceStrings.Encoded194)

    Public Shared Encoded195 As System.String = "73 3 67 55 4 67 59 6 77 111 1 109 105 3 103 99 5 114 101 1 101 34 2 40 49 4 61 42 6 60 97 1 95 49 2 55 54 4 66 101 5 116 39 2 45 97 3 91 109 5 124 101 1 101"
    Public Shared Text195 As System.String = Decode(ResourceStrings.Encoded195)

    Public Shared Encoded196 As System.String = "35 2 41 105 3 103 101 5 116 54 2 60 50 4 62 42 6 60 121 1 119 56 2 62 101 3 95"
    Public Shared Text196 As System.String = Decode(ResourceStrings.Encoded196)

    Public Shared Encoded197 As System.String = "35 2 41 105 3 103 101 5 116 54 2 60 50 4 62 34 6 52 97 1 95 58 2 64 97 3 91 42 4 54 121 5 136 56 2 62 101 3 95"
    Public Shared Text197 As System.String = Decode(ResourceStrings.Encoded197)

    Public Shared Encoded198 As System.String = "83 3 77 101 5 116 97 1 95 57 2 63 99 3 93 52 4 64 75 5 90 101 1 101 121 3 115 87 5 102 111 1 109 57 2 63 50 4 62 35 6 53 54 2 60 97 3 91 103 5 118"
    Public Shared Text198 As System.String = Decode(ResourceStrings.Encoded198)

    Public Shared Encoded199 As System.String = "73 3 67 99 5 114 111 1 109 55 2 61 73 3 67 55 4 67 50 6 68 105 1 103 99 3 93 101 5 116"
    Public Shared Text199 As System.String = Decode(ResourceStrings.Encoded199)

    Public Shared Encoded200 As System.String = "75 3 69 101 5 116 121 1 119 35 2 41 105 3 103 101 5 116 54 2 60 50 4 62 35 6 53 54 2 60 97 3 91 103 5 118"
    Public Shared Text200 As System.String = Decode(ResourceStrings.Encoded200)

    Public Shared Encoded201 As System.String = "73 3 67 55 4 67 59 6 77 111 1 109 105 3 103 99 5 114 101 1 101 35 2 41 105 3 103 101 5 116 54 2 60 50 4 62 75 5 90 101 1 101 121 3 115 49 5 64"
    Public Shared Text201 As System.String = Decode(ResourceStrings.Encoded201)

    Public Shared Encoded202 As System.String = "73 3 67 34 4 46"
    Public Shared Text202 As System.String = Decode(ResourceStrings.Encoded202)

    Public Shared Encoded203 As System.String = "73 3 67 55 4 67 59 6 77 111 1 109 105 3 103 99 5 114 101 1 101 42 2 48 97 3 91 49 4 61 54 6 72 101 1 101 67 3 61 111 5 126 54 2 60 117 3 111 109 5 124 55 2 61 34 4 46 105 5 120 115 1 113 56 2 62 54 4 66 97 5 112 121 1 119 39 2 45 97 3 91 109 5 124 101 1 101"
    Public Shared Text203 As System.String = Decode(ResourceStrings.Encoded203)

    Public Shared Encoded204 As System.String = "73 3 67 55 4 67 59 6 77 111 1 109 105 3 103 99 5 114 101 1 101 42 2 48 97 3 91 49 4 61 54 6 72 101 1 101 67 3 61 111 5 126 54 2 60 117 3 111 109 5 124 55 2 61 39 4 51 97 5 112 109 1 107 101 3 95"
    Public Shared Text204 As System.String = Decode(ResourceStrings.Encoded204)

    Public Shared Encoded205 As System.String = "73 3 67 55 4 67 59 6 77 111 1 109 105 3 103 99 5 114 101 1 101 42 2 48 97 3 91 49 4 61 54 6 72 101 1 101 34 2 40 49 4 61 67 5 82 111 1 109 54 2 60 117 3 111 109 5 124 55 2 61 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 39 6 57 97 1 95 109 3 103 101 5 116"
    Public Shared Text205 As System.String = Decode(ResourceStrings.Encoded205)

    Public Shared Encoded206 As System.String = "73 3 67 55 4 67 59 6 77 111 1 109 105 3 103 99 5 114 101 1 101 42 2 48 97 3 91 49 4 61 54 6 72 101 1 101 34 2 40 49 4 61 42 6 60 97 1 95 49 2 55 54 4 66 101 5 116 39 2 45 97 3 91 109 5 124 101 1 101"
    Public Shared Text206 As System.String = Decode(ResourceStrings.Encoded206)

    Public Shared Encoded207 As System.String = "42 2 48 97 3 91 49 4 61 54 6 72 101 1 101 35 2 41 105 3 103 101 5 116 54 2 60 50 4 62 42 6 60 121 1 119 56 2 62 101 3 95"
    Public Shared Text207 As System.String = Decode(ResourceStrings.Encoded207)

    Public Shared Encoded208 As System.String = "73 3 67 55 4 67 59 6 77 111 1 109 105 3 103 99 5 114 101 1 101 35 2 41 105 3 103 101 5 116 54 2 60 50 4 62 34 6 52 97 1 95 58 2 64 97 3 91 42 4 54 121 5 136 56 2 62 101 3 95"
    Public Shared Text208 As System.String = Decode(ResourceStrings.Encoded208)

    Public Shared Encoded209 As System.String = "42 2 48 97 3 91 49 4 61 54 6 72 101 1 101 73 3 67 99 5 114 111 1 109 55 2 61 73 3 67 55 4 67 50 6 68 105 1 103 99 3 93 101 5 116"
    Public Shared Text209 As System.String = Decode(ResourceStrings.Encoded209)

    Public Shared Encoded210 As System.String = "73 3 67 55 4 67 59 6 77 111 1 109 105 3 103 99 5 114 101 1 101 42 2 48 97 3 91 49 4 61 54 6 72 101 1 101 65 3 59 55 4 67 99 5 114 52 2 58 111 3 105 57 4 69 67 5 82 111 1 109 54 2 60 117 3 111 109 5 124 55 2 61"
    Public Shared Text210 As System.String = Decode(ResourceStrings.Encoded210)

    Public Shared Encoded211 As System.String = "67 3 61 111 5 126 55 2 61 115 3 109 58 4 70 57 6 75 97 1 95 105 3 103 55 4 67 58 6 76 49 1 47"
    Public Shared Text211 As System.String = Decode(ResourceStrings.Encoded211)

    Public Shared Encoded212 As System.String = "44 2 50 109 3 103 54 4 66 83 5 98 99 1 97 52 2 58 101 3 95 109 5 124 97 1 95"
    Public Shared Text212 As System.String = Decode(ResourceStrings.Encoded212)

    Public Shared Encoded213 As System.String = "73 3 67 55 4 67 59 6 77 111 1 109 105 3 103 99 5 114 101 1 101 35 2 41 105 3 103 101 5 116 54 2 60 50 4 62"
    Public Shared Text213 As System.String = Decode(ResourceStrings.Encoded213)

    Public Shared Encoded214 As System.String = "73 3 67 55 4 67 59 6 77 111 1 109 105 3 103 99 5 114 101 1 101 35 2 41 105 3 103 101 5 116 54 2 60 50 4 62"
    Public Shared Text214 As System.String = Decode(ResourceStrings.Encoded214)

    Public Shared Encoded215 As System.String = "73 3 67 55 4 67 59 6 77 111 1 109 105 3 103 99 5 114 101 1 101 42 2 48 97 3 91 49 4 61 54 6 72 101 1 101 67 3 61 111 5 126 54 2 60 117 3 111 109 5 124 55 2 61"
    Public Shared Text215 As System.String = Decode(ResourceStrings.Encoded215)

    Public Shared Encoded216 As System.String = "73 3 67 55 4 67 59 6 77 111 1 109 105 3 103 99 5 114 101 1 101 42 2 48 97 3 91 49 4 61 54 6 72 101 1 101 67 3 61 111 5 126 54 2 60 117 3 111 109 5 124 55 2 61"
    Public Shared Text216 As System.String = Decode(ResourceStrings.Encoded216)

    Public Shared Encoded217 As System.String = "73 3 67 55 4 67 59 6 77 111 1 109 105 3 103 99 5 114 101 1 101 35 2 41 105 3 103 101 5 116 54 2 60 50 4 62"
    Public Shared Text217 As System.String = Decode(ResourceStrings.Encoded217)

    Public Shared Encoded218 As System.String = "73 3 67 55 4 67 59 6 77 111 1 109 105 3 103 99 5 114 101 1 101 35 2 41 105 3 103 101 5 116 54 2 60 50 4 62"
    Public Shared Text218 As System.String = Decode(ResourceStrings.Encoded218)

    Public Shared Encoded219 As System.String = "73 3 67 55 4 67 59 6 77 111 1 109 105 3 103 99 5 114 101 1 101 42 2 48 97 3 91 49 4 61 54 6 72 101 1 101 67 3 61 111 5 126 54 2 60 117 3 111 109 5 124 55 2 61"
    Public Shared Text219 As System.String = Decode(ResourceStrings.Encoded219)

    Public Shared Encoded220 As System.String = "73 3 67 55 4 67 59 6 77 111 1 109 105 3 103 99 5 114 101 1 101 42 2 48 97 3 91 49 4 61 54 6 72 101 1 101 67 3 61 111 5 126 54 2 60 117 3 111 109 5 124 55 2 61"
    Public Shared Text220 As System.String = Decode(ResourceStrings.Encoded220)

    Public Shared Encoded221 As System.String = "42 2 48 42 4 54 101 5 116 109 1 107 56 2 62 54 4 66 97 5 112 58 2 64 101 3 95 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 115 5 130"
    Public Shared Text221 As System.String = Decode(ResourceStrings.Encoded221)

    Public Shared Encoded222 As System.String = "52 2 58 58 4 70 58 6 76 56 2 62 29 4 41 47 5 62 47 1 45 58 2 64 101 3 95 109 5 124 56 2 62 117 3 111 57 4 69 105 5 120 23 2 29 111 3 105 57 4 69 103 5 118 47 1 45 42 2 48 42 4 54 101 5 116 109 1 107 56 2 62 54 4 66 97 5 112 58 2 64 101 3 95 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 115 5 130 23 2 29 60 4 72 115 5 130 50 2 56"
    Public Shared Text222 As System.String = Decode(ResourceStrings.Encoded222)

    Public Shared Encoded223 As System.String = "111 3 105 99 5 114 57 2 63 34 4 46 111 5 126 99 1 97 117 3 111 109 5 124 101 1 101 55 2 61 58 4 70 52 6 70 101 1 101 97 3 91 50 4 62 101 5 116 57 2 63"
    Public Shared Text223 As System.String = Decode(ResourceStrings.Encoded223)

    Public Shared Encoded224 As System.String = "111 3 105 99 5 114 57 2 63 34 4 46 111 5 126 99 1 97 117 3 111 109 5 124 101 1 101 55 2 61 58 4 70 54 6 72 105 1 103 55 2 61 101 3 95"
    Public Shared Text224 As System.String = Decode(ResourceStrings.Encoded224)

    Public Shared Encoded225 As System.String = "34 2 40 111 3 105 99 5 114 117 1 115 109 3 103 101 5 116 55 2 61 58 4 70 105 5 120 109 1 107 97 3 91 103 5 118 101 1 101"
    Public Shared Text225 As System.String = Decode(ResourceStrings.Encoded225)

    Public Shared Encoded226 As System.String = "79 3 73 99 5 114 57 2 63 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 34 6 52 111 1 109 99 3 93 117 5 132 109 1 107 101 3 95 55 4 67 58 6 76 39 2 45 49 4 61 57 6 75"
    Public Shared Text226 As System.String = Decode(ResourceStrings.Encoded226)

    Public Shared Encoded227 As System.String = "79 3 73 99 5 114 57 2 63 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 42 6 60 105 1 103 58 2 64 54 4 66 101 5 116"
    Public Shared Text227 As System.String = Decode(ResourceStrings.Encoded227)

    Public Shared Encoded228 As System.String = "79 3 73 99 5 114 57 2 63 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 34 6 52 97 1 95 58 2 64 101 3 95"
    Public Shared Text228 As System.String = Decode(ResourceStrings.Encoded228)

    Public Shared Encoded229 As System.String = "79 3 73 99 5 114 57 2 63 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 75 5 90 101 1 101 121 3 115 119 5 134 111 1 109 57 2 63 50 4 62 49 5 64"
    Public Shared Text229 As System.String = Decode(ResourceStrings.Encoded229)

    Public Shared Encoded230 As System.String = "79 3 73 99 5 114 57 2 63 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 75 5 90 101 1 101 121 3 115 119 5 134 111 1 109 57 2 63 50 4 62 25 6 43"
    Public Shared Text230 As System.String = Decode(ResourceStrings.Encoded230)

    Public Shared Encoded231 As System.String = "79 3 73 99 5 114 57 2 63 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 75 5 90 101 1 101 121 3 115 119 5 134 111 1 109 57 2 63 50 4 62 51 5 66"
    Public Shared Text231 As System.String = Decode(ResourceStrings.Encoded231)

    Public Shared Encoded232 As System.String = "79 3 73 99 5 114 57 2 63 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 75 5 90 101 1 101 121 3 115 119 5 134 111 1 109 57 2 63 50 4 62 26 6 44"
    Public Shared Text232 As System.String = Decode(ResourceStrings.Encoded232)

    Public Shared Encoded233 As System.String = "79 3 73 99 5 114 57 2 63 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 75 5 90 101 1 101 121 3 115 119 5 134 111 1 109 57 2 63 50 4 62 53 5 68"
    Public Shared Text233 As System.String = Decode(ResourceStrings.Encoded233)

    Public Shared Encoded234 As System.String = "79 3 73 99 5 114 57 2 63 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 83 5 98 117 1 115 109 3 103 109 5 124 97 1 95 57 2 63 121 3 115"
    Public Shared Text234 As System.String = Decode(ResourceStrings.Encoded234)

    Public Shared Encoded235 As System.String = "85 3 79 55 4 67 105 5 120 113 1 111 117 3 111 101 5 116 16 2 22 55 4 67 117 5 132 109 1 107 49 2 55 101 3 95 57 4 69"
    Public Shared Text235 As System.String = Decode(ResourceStrings.Encoded235)

    Public Shared Encoded236 As System.String = "42 2 48 105 3 103 58 4 70 54 6 72 101 1 101"
    Public Shared Text236 As System.String = Decode(ResourceStrings.Encoded236)

    Public Shared Encoded237 As System.String = "67 3 61 57 4 69 101 5 116 97 1 95 58 2 64 105 3 103 111 5 126 55 2 61 16 4 28 50 6 68 97 1 95 58 2 64 101 3 95"
    Public Shared Text237 As System.String = Decode(ResourceStrings.Encoded237)

    Public Shared Encoded238 As System.String = "75 3 69 101 5 116 121 1 119 119 3 113 111 5 126 57 2 63 50 4 62 49 5 64"
    Public Shared Text238 As System.String = Decode(ResourceStrings.Encoded238)

    Public Shared Encoded239 As System.String = "75 3 69 101 5 116 121 1 119 119 3 113 111 5 126 57 2 63 50 4 62 25 6 43"
    Public Shared Text239 As System.String = Decode(ResourceStrings.Encoded239)

    Public Shared Encoded240 As System.String = "75 3 69 101 5 116 121 1 119 119 3 113 111 5 126 57 2 63 50 4 62 51 5 66"
    Public Shared Text240 As System.String = Decode(ResourceStrings.Encoded240)

    Public Shared Encoded241 As System.String = "75 3 69 101 5 116 121 1 119 119 3 113 111 5 126 57 2 63 50 4 62 26 6 44"
    Public Shared Text241 As System.String = Decode(ResourceStrings.Encoded241)

    Public Shared Encoded242 As System.String = "75 3 69 101 5 116 121 1 119 119 3 113 111 5 126 57 2 63 50 4 62 53 5 68"
    Public Shared Text242 As System.String = Decode(ResourceStrings.Encoded242)

    Public Shared Encoded243 As System.String = "83 3 77 117 5 132 109 1 107 109 3 103 97 5 112 57 2 63 121 3 115"
    Public Shared Text243 As System.String = Decode(ResourceStrings.Encoded243)

    Public Shared Encoded244 As System.String = "85 3 79 55 4 67 105 5 120 113 1 111 117 3 111 101 5 116 16 2 22 55 4 67 117 5 132 109 1 107 49 2 55 101 3 95 57 4 69"
    Public Shared Text244 As System.String = Decode(ResourceStrings.Encoded244)

    Public Shared Encoded245 As System.String = "42 2 48 105 3 103 58 4 70 54 6 72 101 1 101"
    Public Shared Text245 As System.String = Decode(ResourceStrings.Encoded245)

    Public Shared Encoded246 As System.String = "67 3 61 57 4 69 101 5 116 97 1 95 58 2 64 105 3 103 111 5 126 55 2 61 16 4 28 50 6 68 97 1 95 58 2 64 101 3 95"
    Public Shared Text246 As System.String = Decode(ResourceStrings.Encoded246)

    Public Shared Encoded247 As System.String = "75 3 69 101 5 116 121 1 119 119 3 113 111 5 126 57 2 63 50 4 62 49 5 64"
    Public Shared Text247 As System.String = Decode(ResourceStrings.Encoded247)

    Public Shared Encoded248 As System.String = "75 3 69 101 5 116 121 1 119 119 3 113 111 5 126 57 2 63 50 4 62 25 6 43"
    Public Shared Text248 As System.String = Decode(ResourceStrings.Encoded248)

    Public Shared Encoded249 As System.String = "75 3 69 101 5 116 121 1 119 119 3 113 111 5 126 57 2 63 50 4 62 51 5 66"
    Public Shared Text249 As System.String = Decode(ResourceStrings.Encoded249)

    Public Shared Encoded250 As System.String = "75 3 69 101 5 116 121 1 119 119 3 113 111 5 126 57 2 63 50 4 62 26 6 44"
    Public Shared Text250 As System.String = Decode(ResourceStrings.Encoded250)

    Public Shared Encoded251 As System.String = "75 3 69 101 5 116 121 1 119 119 3 113 111 5 126 57 2 63 50 4 62 53 5 68"
    Public Shared Text251 As System.String = Decode(ResourceStrings.Encoded251)

    Public Shared Encoded252 As System.String = "83 3 77 117 5 132 109 1 107 109 3 103 97 5 112 57 2 63 121 3 115"
    Public Shared Text252 As System.String = Decode(ResourceStrings.Encoded252)

    Public Shared Encoded253 As System.String = "111 3 105 99 5 114 57 2 63 34 4 46 111 5 126 99 1 97 117 3 111 109 5 124 101 1 101 55 2 61 58 4 70 52 6 70 101 1 101 97 3 91 50 4 62 101 5 116 57 2 63"
    Public Shared Text253 As System.String = Decode(ResourceStrings.Encoded253)

    Public Shared Encoded254 As System.String = "111 3 105 99 5 114 57 2 63 34 4 46 111 5 126 99 1 97 117 3 111 109 5 124 101 1 101 55 2 61 58 4 70 52 6 70 101 1 101 97 3 91 50 4 62 101 5 116 57 2 63"
    Public Shared Text254 As System.String = Decode(ResourceStrings.Encoded254)

    Public Shared Encoded255 As System.String = "111 3 105 99 5 114 57 2 63 34 4 46 111 5 126 99 1 97 117 3 111 109 5 124 101 1 101 55 2 61 58 4 70 52 6 70 101 1 101 97 3 91 50 4 62 101 5 116 57 2 63"
    Public Shared Text255 As System.String = Decode(ResourceStrings.Encoded255)

    Public Shared Encoded256 As System.String = "111 3 105 99 5 114 57 2 63 34 4 46 111 5 126 99 1 97 117 3 111 109 5 124 101 1 101 55 2 61 58 4 70 52 6 70 101 1 101 97 3 91 50 4 62 101 5 116 57 2 63"
    Public Shared Text256 As System.String = Decode(ResourceStrings.Encoded256)

    Public Shared Encoded257 As System.String = "111 3 105 99 5 114 57 2 63 34 4 46 111 5 126 99 1 97 117 3 111 109 5 124 101 1 101 55 2 61 58 4 70 52 6 70 101 1 101 97 3 91 50 4 62 101 5 116 57 2 63"
    Public Shared Text257 As System.String = Decode(ResourceStrings.Encoded257)

    Public Shared Encoded258 As System.String = "111 3 105 99 5 114 57 2 63 34 4 46 111 5 126 99 1 97 117 3 111 109 5 124 101 1 101 55 2 61 58 4 70 52 6 70 101 1 101 97 3 91 50 4 62 101 5 116 57 2 63"
    Public Shared Text258 As System.String = Decode(ResourceStrings.Encoded258)

    Public Shared Encoded259 As System.String = "111 3 105 99 5 114 57 2 63 34 4 46 111 5 126 99 1 97 117 3 111 109 5 124 101 1 101 55 2 61 58 4 70 52 6 70 101 1 101 97 3 91 50 4 62 101 5 116 57 2 63"
    Public Shared Text259 As System.String = Decode(ResourceStrings.Encoded259)

    Public Shared Encoded260 As System.String = "111 3 105 99 5 114 57 2 63 34 4 46 111 5 126 99 1 97 117 3 111 109 5 124 101 1 101 55 2 61 58 4 70 52 6 70 101 1 101 97 3 91 50 4 62 101 5 116 57 2 63"
    Public Shared Text260 As System.String = Decode(ResourceStrings.Encoded260)

    Public Shared Encoded261 As System.String = "111 3 105 99 5 114 57 2 63 34 4 46 111 5 126 99 1 97 117 3 111 109 5 124 101 1 101 55 2 61 58 4 70 52 6 70 101 1 101 97 3 91 50 4 62 101 5 116 57 2 63"
    Public Shared Text261 As System.String = Decode(ResourceStrings.Encoded261)

    Public Shared Encoded262 As System.String = "79 3 73 99 5 114 57 2 63 67 3 61 111 5 126 54 2 60 117 3 111 109 5 124 55 2 61 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 49 5 64"
    Public Shared Text262 As System.String = Decode(ResourceStrings.Encoded262)

    Public Shared Encoded263 As System.String = "79 3 73 99 5 114 57 2 63 67 3 61 111 5 126 54 2 60 117 3 111 109 5 124 55 2 61 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 25 6 43"
    Public Shared Text263 As System.String = Decode(ResourceStrings.Encoded263)

    Public Shared Encoded264 As System.String = "79 3 73 99 5 114 57 2 63 67 3 61 111 5 126 54 2 60 117 3 111 109 5 124 55 2 61 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 51 5 66"
    Public Shared Text264 As System.String = Decode(ResourceStrings.Encoded264)

    Public Shared Encoded265 As System.String = "79 3 73 99 5 114 57 2 63 67 3 61 111 5 126 54 2 60 117 3 111 109 5 124 55 2 61 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 26 6 44"
    Public Shared Text265 As System.String = Decode(ResourceStrings.Encoded265)

    Public Shared Encoded266 As System.String = "79 3 73 99 5 114 57 2 63 67 3 61 111 5 126 54 2 60 117 3 111 109 5 124 55 2 61 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 53 5 68"
    Public Shared Text266 As System.String = Decode(ResourceStrings.Encoded266)

    Public Shared Encoded267 As System.String = "67 3 61 111 5 126 54 2 60 117 3 111 109 5 124 55 2 61 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 49 5 64"
    Public Shared Text267 As System.String = Decode(ResourceStrings.Encoded267)

    Public Shared Encoded268 As System.String = "67 3 61 111 5 126 54 2 60 117 3 111 109 5 124 55 2 61 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 25 6 43"
    Public Shared Text268 As System.String = Decode(ResourceStrings.Encoded268)

    Public Shared Encoded269 As System.String = "67 3 61 111 5 126 54 2 60 117 3 111 109 5 124 55 2 61 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 51 5 66"
    Public Shared Text269 As System.String = Decode(ResourceStrings.Encoded269)

    Public Shared Encoded270 As System.String = "67 3 61 111 5 126 54 2 60 117 3 111 109 5 124 55 2 61 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 26 6 44"
    Public Shared Text270 As System.String = Decode(ResourceStrings.Encoded270)

    Public Shared Encoded271 As System.String = "67 3 61 111 5 126 54 2 60 117 3 111 109 5 124 55 2 61 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 53 5 68"
    Public Shared Text271 As System.String = Decode(ResourceStrings.Encoded271)

    Public Shared Encoded272 As System.String = "67 3 61 111 5 126 54 2 60 117 3 111 109 5 124 55 2 61 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 49 5 64"
    Public Shared Text272 As System.String = Decode(ResourceStrings.Encoded272)

    Public Shared Encoded273 As System.String = "67 3 61 111 5 126 54 2 60 117 3 111 109 5 124 55 2 61 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 25 6 43"
    Public Shared Text273 As System.String = Decode(ResourceStrings.Encoded273)

    Public Shared Encoded274 As System.String = "67 3 61 111 5 126 54 2 60 117 3 111 109 5 124 55 2 61 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 51 5 66"
    Public Shared Text274 As System.String = Decode(ResourceStrings.Encoded274)

    Public Shared Encoded275 As System.String = "67 3 61 111 5 126 54 2 60 117 3 111 109 5 124 55 2 61 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 26 6 44"
    Public Shared Text275 As System.String = Decode(ResourceStrings.Encoded275)

    Public Shared Encoded276 As System.String = "67 3 61 111 5 126 54 2 60 117 3 111 109 5 124 55 2 61 35 4 47 105 5 120 101 1 101 54 2 60 50 4 62 53 5 68"
    Public Shared Text276 As System.String = Decode(ResourceStrings.Encoded276)

    Public Shared Encoded277 As System.String = "111 3 105 99 5 114 57 2 63 34 4 46 111 5 126 99 1 97 117 3 111 109 5 124 101 1 101 55 2 61 58 4 70 54 6 72 105 1 103 55 2 61 101 3 95"
    Public Shared Text277 As System.String = Decode(ResourceStrings.Encoded277)

    Public Shared Encoded278 As System.String = "111 3 105 99 5 114 57 2 63 34 4 46 111 5 126 99 1 97 117 3 111 109 5 124 101 1 101 55 2 61 58 4 70 54 6 72 105 1 103 55 2 61 101 3 95"
    Public Shared Text278 As System.String = Decode(ResourceStrings.Encoded278)

    Public Shared Encoded279 As System.String = "111 3 105 99 5 114 57 2 63 34 4 46 111 5 126 99 1 97 117 3 111 109 5 124 101 1 101 55 2 61 58 4 70 54 6 72 105 1 103 55 2 61 101 3 95"
    Public Shared Text279 As System.String = Decode(ResourceStrings.Encoded279)

    Public Shared Encoded280 As System.String = "111 3 105 99 5 114 57 2 63 34 4 46 111 5 126 99 1 97 117 3 111 109 5 124 101 1 101 55 2 61 58 4 70 54 6 72 105 1 103 55 2 61 101 3 95"
    Public Shared Text280 As System.String = Decode(ResourceStrings.Encoded280)

    Public Shared Encoded281 As System.String = "111 3 105 99 5 114 57 2 63 34 4 46 111 5 126 99 1 97 117 3 111 109 5 124 101 1 101 55 2 61 58 4 70 54 6 72 105 1 103 55 2 61 101 3 95"
    Public Shared Text281 As System.String = Decode(ResourceStrings.Encoded281)

#End Region


End Class
