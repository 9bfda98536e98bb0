' Draws one-dimensional barcodes on a Windows Forms control or into an image file. OnPaint,
' paintBarcode and saveToFile all go through paint, which fills the background and calls
' paintBasis. paintBasis runs calculateSizes to derive bar widths from X and N, can expand tilde
' escapes in a working copy of the data, and calls the one painter that matches barTypeValue. Each
' painter looks up bar and space patterns in the lookup tables, computes its check characters, and
' draws left to right through paintChar, paintChar2, paintGuardChar and addBar, all of which
' advance the shared cursor currentX. The UPC and EAN painters record guard positions, which
' paintBasis then uses to place the human-readable text; currentX and currentY afterwards report
' the painted size that saveToFile uses to size its bitmap.
Imports PELMEVEL
Imports System.drawing
Imports System.drawing.imaging
Imports System.windows.forms
Imports System.ComponentModel

Namespace Global.SELTANIA.RBarcode
''' <summary>
''' All drawing state lives in instance fields that persist between paints: geometry, colours, the
''' symbology id, recorded guard positions and the cursor. Derived widths are recomputed on every
''' paint, so changing a property and repainting is enough to change the output.
''' </summary>
Friend Class Rbarcode1D : Inherits System.Windows.Forms.Control

    ''' <summary>
    ''' Defaults for Code 128: 2-pixel modules, 100-pixel black bars on white, set B with its check
    ''' symbol. The Code 128 tables follow the symbology standard: set128 holds the bar and space
    ''' widths (in modules) of each symbol value 0 to 105, then the stop; set128A, set128B and set128C
    ''' hold the data of each value in that set, and set128C's value 100 switches to set B.
    ''' </summary>
    Public Sub New()
        X = 2
        barHeightValue = 100
        barColor = System.Drawing.Color.Black
        backColor = System.Drawing.Color.White
        Code128Set = "B"c
        checkCharacter = True
        ' Each entry is a string of width digits in modules, alternating bar and space. The
        ' six-digit symbols each add up to 11 modules (for example "212222" is 2+1+2+2+2+2), and
        ' the final seven-digit stop adds up to 13. paintCode128 pairs them with six- or
        ' seven-character colour patterns of matching length.
        set128 = New String() { _
        "212222", "222122", "222221", "121223", "121322", "131222", "122213", "122312", "132212", "221213", "221312", "231212", _
        "112232", "122132", "122231", "113222", "123122", "123221", "223211", "221132", "221231", "213212", "223112", "312131", _
        "311222", "321122", "321221", "312212", "322112", "322211", "212123", "212321", "232121", "111323", "131123", "131321", _
        "112313", "132113", "132311", "211313", "231113", "231311", "112133", "112331", "132131", "113123", "113321", "133121", _
        "313121", "211331", "231131", "213113", "213311", "213131", "311123", "311321", "331121", "312113", "312311", "332111", _
        "314111", "221411", "431111", "111224", "111422", "121124", "121421", "141122", "141221", "112214", "112412", "122114", _
        "122411", "142112", "142211", "241211", "221114", "413111", "241112", "134111", "111242", "121142", "121241", "114212", _
        "124112", "124211", "411212", "421112", "421211", "212141", "214121", "412121", "111143", "111341", "131141", "114113", _
        "114311", "411113", "411311", "113141", "114131", "311141", "411131", "211412", "211214", "211232", "2331112"}
        ' ReDim takes upper bounds, so sets A and B each get 96 entries (indices 0 to 95). Set C
        ' gets 101 entries: the values 0 to 99 plus the switch entry at 100.
        ReDim set128A(95)
        ReDim set128B(95)
        ReDim set128C(100)
        Dim v As Integer
        For v = 0 To 95
            ' Set B maps value v to the character with code 32+v. For example, value 33 is "A"
            ' (code 65), so findInArray(set128B, "A") returns 33, which is also the symbol's
            ' checksum value.
            set128B(v) = ChrW(32 + v).ToString
            ' Set A: space to underscore, then the control characters NUL to US.
            If v < 64 Then
                set128A(v) = ChrW(32 + v).ToString
            Else
                ' With v from 64 to 95 this yields codes 0 to 31. For example, value 64 is ChrW(0)
                ' and value 95 is ChrW(31).
                set128A(v) = ChrW(v - 64).ToString
            End If
        Next v
        For v = 0 To 99
            ' The "00" format makes every set C entry exactly two digits; value 7 is stored as
            ' "07". A digit pair read from the data therefore finds its own numeric value as its
            ' index.
            set128C(v) = v.ToString("00")
        Next v
        set128C(100) = "CODEB"
    End Sub



#Region "Declare Constants"
    ''' <summary>
    ''' These are symbology ids. calculateSizes and paintBasis compare barTypeValue (the BarType
    ''' property) against them to choose the length formula and the painter. They are Shared,
    ''' writable fields rather than constants, so assigning to one changes that id for every
    ''' instance.
    ''' </summary>
    Public Shared BAR39 As Integer = 0
    Public Shared BAR39EXT As Integer = 1
    Public Shared INTERLEAVED25 As Integer = 2
    Public Shared CODE11 As Integer = 3
    Public Shared CODABAR As Integer = 4
    Public Shared MSI As Integer = 5
    Public Shared UPCA As Integer = 6
    Public Shared IND25 As Integer = 7
    Public Shared MAT25 As Integer = 8
    Public Shared CODE93 As Integer = 9
    Public Shared EAN13 As Integer = 10
    Public Shared EAN8 As Integer = 11
    Public Shared UPCE As Integer = 12
    Public Shared CODE128 As Integer = 13
    Public Shared CODE93EXT As Integer = 14
    Public Shared POSTNET As Integer = 15
    Public Shared EAN128 As Integer = 16
#End Region

#Region "Declare Variables"
    Public drawText As Boolean
    Public textOnTop As Boolean
    Public barTypeValue As Integer
    Public code As String
    ''' <summary>
    ''' Holds the text drawn above a supplement. paintSup2 and paintSup5 fill it from the supplement
    ''' digits only while it is empty, so a value left over from an earlier paint stays in use.
    ''' </summary>
    Public codeSup As String
    ''' <summary>
    ''' When True, the painters append their computed check characters and calculateSizes counts one
    ''' extra character in L.
    ''' </summary>
    Public checkCharacter As Boolean
    ''' <summary>
    ''' These heights are in pixels and are truncated to integers in paintPostNetChar. Short bars
    ''' share their bottom edge with tall bars.
    ''' </summary>
    Public postnetHeightTallBar As Double
    Public postnetHeightShortBar As Double
    ''' <summary>
    ''' leftMargin is where currentX starts on every paint; topMargin is the y of the top of the
    ''' full-height bars.
    ''' </summary>
    Public leftMargin As Integer
    Public topMargin As Integer
    ''' <summary>
    ''' These are x positions copied from currentX while a UPC or EAN symbol is painted; paintBasis
    ''' centres each digit group between them. paintBasis resets endOfCode to 0, and if no painter
    ''' sets it, it takes the final currentX.
    ''' </summary>
    Private leftGuardBar, centerGuardBarStart, centerGuardBarEnd, rightGuardBar, endOfCode As Integer
    ''' <summary>
    ''' Horizontal bounds of the supplement, used to centre codeSup over it.
    ''' </summary>
    Private startSuplement, endSuplement As Integer
    ''' <summary>
    ''' The number of pixels by which supplement bars start below the top of the main bars; it is
    ''' computed from supHeight on each supplement paint.
    ''' </summary>
    Private suplementTopMargin As Integer
    ''' <summary>
    ''' When non-empty, this replaces the digits that the UPC and EAN painters would otherwise take
    ''' from the main code as supplement data.
    ''' </summary>
    Public supplement As String
    ''' <summary>
    ''' This Shared value is only read in the shown code. The blocks in paintBasis guarded by Libre
    ''' &lt;&gt; 1 run only when it differs from 1.
    ''' </summary>
    Private Shared Libre As Integer = 1
    ''' <summary>
    ''' When set, guard patterns are lengthened by one text line, and paintBasis uses the split
    ''' digit layout for EAN-13, EAN-8, UPC-A and UPC-E text.
    ''' </summary>
    Public guardBars As Boolean
    Public backColor As System.Drawing.Color
    ''' <summary>
    ''' paintBasis clears this on each paint. Painters that add check characters or padding set it;
    ''' otherwise paintBasis falls back to the raw data.
    ''' </summary>
    Public codeText As String
    'Bars codes are drawn in stripes of width narrowBar and widthBar
    Private narrowBar, widthBar As Integer
    ''' <summary>
    ''' The pixel height of full bars. If it is zero when calculateSizes runs, it is replaced by
    ''' L*H.
    ''' </summary>
    Private barHeightValue As Integer
    Public textFont As Font
    Public fontColor As System.Drawing.Color
    Public barColor As System.Drawing.Color
    ''' <summary>
    ''' Added to each bar's height in addBar. paintGuardChar temporarily sets it to one text line
    ''' for guard patterns and then sets it back to 0.
    ''' </summary>
    Private extraHeight As Integer
    ''' <summary>
    ''' The value "1" selects the UPCESystem1 parity table; any other value uses UPCESystem0.
    ''' </summary>
    Public UPCESytem As Char
    ''' <summary>
    ''' Both characters are looked up in setCODABAR. Their row indices are included in the Codabar
    ''' check sum, and their patterns frame the symbol.
    ''' </summary>
    Public CODABARStartChar As Char
    Public CODABARStopChar As Char
    ''' <summary>
    ''' paintUPCA, paintEAN13, paintEAN8 and paintUPCE test the 2-digit flag first, so if both flags
    ''' are set only the 2-digit supplement is drawn.
    ''' </summary>
    Public UPCEANSupplement2 As Boolean
    Public UPCEANSupplement5 As Boolean
    ''' <summary>
    ''' "B" and "C" select those sets in paintCode128; any other value falls back to set A.
    ''' paintEAN128 overwrites this field with "C" for the EAN-128 type.
    ''' </summary>
    Public Code128Set As Char
#End Region

#Region "Paint Settings"
    Public X As Integer 'width of the module(narow bar)
    Public N As Integer 'the width of a wide bar, a multiple of narrow bars
    Public I As Integer 'the space between two characters (in a bar39 code, for example)
    Public H As Double  'the height of the modules(bar), a multiples of the length of the code
    ''' <summary>
    ''' calculateSizes computes this. Within the shown code it is read only to derive barHeightValue
    ''' when the bar height is zero.
    ''' </summary>
    Public L As Integer 'theoretically length of the entire barcode
    Public rotate As Integer = 0 'Angle degrees
    ''' <summary>
    ''' Pixels added to currentX between the end of the main symbol and the supplement.
    ''' </summary>
    Public supSeparation As Integer
    ''' <summary>
    ''' A fraction of barHeightValue. Supplement bars are barHeightValue*supHeight tall (plus
    ''' extraHeight) and share their bottom edge with the main bars.
    ''' </summary>
    Public supHeight As Double
#End Region

#Region "Painting"
    ''' <summary>
    ''' Every painter reads and advances this cursor. After a paint, paintedWidth returns it, and it
    ''' includes leftMargin.
    ''' </summary>
    Protected currentX As Integer 'X position of the last painted end of bar
    Protected currentY As Integer 'Y position of the last painted end of bar


    ''' <summary>
    ''' In these jagged tables each row is a (name, pattern) pair: findChar searches column 0 and
    ''' painters draw column 1. A row's index also serves as its check value in the checksum code.
    ''' </summary>
    Protected set39 As String()()
    Protected set25 As String()()
    Protected setMSI As String()()
    Protected set11 As String()()
    Protected setCODABAR As String()()
    Protected set93 As String()()
    Protected setUPCALeft As String()()
    Protected setUPCARight As String()()
    Protected setUPCEOdd As String()()
    Protected setUPCEEven As String()()
    Protected set39Ext As String()
    Protected set93Ext As String()
    ''' <summary>
    ''' Parity strings indexed by the UPC-E check digit. Each "E" character selects setUPCEEven for
    ''' the digit at that position.
    ''' </summary>
    Protected UPCESystem0 As String()
    Protected UPCESystem1 As String()
    ''' <summary>
    ''' One parity string per EAN-13 leading digit. paintEAN13 reads characters 0 to 4 for digits 2
    ''' to 6, and "B" selects setEANLeftB.
    ''' </summary>
    Protected setEANLeftA As String()()
    Protected setEANLeftB As String()()
    Protected setEANRight As String()()
    Protected setEANCode As String()
    ''' <summary>
    ''' Parity strings indexed by the last decimal digit of the weighted sum in paintSup5.
    ''' </summary>
    Protected fiveSuplement As String()
    Protected set128 As String()
    Protected set128A As String()
    Protected set128B As String()
    Protected set128C As String()
    ''' <summary>
    ''' paintPOSTNET adds up the row indices of the data characters and paints column 1. In that
    ''' column, paintPostNetChar draws "0" as a short bar and "1" as a tall bar.
    ''' </summary>
    Protected setPOSTNET As String()()
    ''' <summary>
    ''' When True, paintBasis draws from applyTilde's expansion of the data and restores the stored
    ''' data afterwards.
    ''' </summary>
    Public processTilde As Boolean
#End Region

    'Methods for draw code
#Region "painting procedures"
    'Paint Methods:
    'paint                   = Method main, called by the user
    'paintChar
    'paintChar2
    'paintGuardChar
    'paintBasis              = Called Only by paint

    protected Sub addBar(ByVal g As Graphics, ByVal w As Integer, ByVal black As Boolean, ByVal bartopmargin As Integer)
        If black Then
            Using barBrush As New SolidBrush(barColor)
                g.FillRectangle(barBrush, currentX, topMargin + bartopmargin, w, barHeightValue + extraHeight - bartopmargin)
            End Using
        End If
        currentX = currentX + w
    End Sub

    ''' <summary>
    ''' A "0" draws a short bar starting (tall minus short) pixels lower, so both bar kinds end at
    ''' the same bottom; for example, tall 20 and short 8 start the short bar 12 pixels down. Each
    ''' character advances by narrowBar+widthBar, including characters that are neither "0" nor "1".
    ''' </summary>
    protected Sub paintPostNetChar(ByVal g As Graphics, ByVal pattern As [String])
        Dim i As Integer

        Dim thisChar As Char
        Dim BarCodeshortHeight As Integer = CInt(Fix(postnetHeightShortBar))
        Dim BarCodeLongHeight As Integer = CInt(Fix(postnetHeightTallBar))
        Dim tallerCodeHeight As Integer = BarCodeLongHeight - BarCodeshortHeight

        For i = 0 To pattern.Length - 1
            thisChar = pattern.Chars(i)
            If thisChar = "0"c Then
                g.FillRectangle(New SolidBrush(barColor), currentX, topMargin + tallerCodeHeight, narrowBar, BarCodeshortHeight + extraHeight)
            End If
            If thisChar = "1"c Then
                g.FillRectangle(New SolidBrush(barColor), currentX, topMargin, narrowBar, BarCodeLongHeight + extraHeight)
            End If
            currentX = currentX + narrowBar
            currentX = currentX + widthBar
        Next
    End Sub

    ''' <summary>
    ''' A tall frame bar is drawn before and after the digits. The check digit brings the index
    ''' total up to a multiple of 10: a total of 23 gives 23 mod 10 = 3, so the check is 7, while a
    ''' total of 30 gives 0.
    ''' </summary>
    protected Sub paintPOSTNET(ByVal g As Graphics)
        Dim i, chk, CheckDigit As Integer
        Dim chr As String
        chk = 0

        Dim cs As String = code
        ' start code
        paintPostNetChar(g, "1")
        For i = Me.code.Length - 1 To 0 Step -1
            chr = Me.code.Chars(i)

            ' findChar returns -1 for a character not in the table, which lowers the sum.
            chk += findChar(setPOSTNET, chr)
        Next i
        CheckDigit = CInt(rbarcode1D.mod(chk, 10))
        If CheckDigit <> 0 Then
            CheckDigit = 10 - CheckDigit
        End If
        If checkCharacter = True Then
            ' Concatenating the Integer appends its decimal text, so the check digit becomes one
            ' more character to paint.
            cs = cs & CheckDigit
        End If


        For i = 0 To cs.Length - 1
            chr = cs.Chars(i)
            ' A character missing from setPOSTNET gives index -1, and the array access then
            ' throws.
            chk = findChar(setPOSTNET, chr)
            paintPostNetChar(g, setPOSTNET(chk)(1))
        Next i
        paintPostNetChar(g, "1")
    End Sub

    'Given an array of arrays of string (table[][]) and a String c
    'searches str (table[n][0]) begining from the first element of table.
    'When c = str returns i such as c = table[i][0]
    '(table[i][x], x != 0 contains the pattern data)
    protected Function findChar(ByVal table As String()(), ByVal c As [String]) As Integer
        Dim i As Integer
        For i = 0 To table.GetLength(0) - 1 Step 1
            If c.CompareTo(table(i)(0)) = 0 Then
                Return i
            End If
        Next i
        Return -1
    End Function

    ''' <summary>
    ''' The digits are painted in pairs, so cs, including the check digit if one is added, must have
    ''' an even length. calculateSizes applies the same padding when it computes L.
    ''' </summary>
    protected sub paintInterleaved25(ByVal g As Graphics)
        Dim i, ch2 As Integer
        Dim chr, chr2 As String
        Dim chk, chk2 As Integer
        chk = 0
        chk2 = 0
        Dim cs As String = code

        paintChar(g, "b", setPOSTNET(0)(1))

        'If the code have an inpair number of characters
        If rbarcode1D.mod(code.Length, 2) = 0 AndAlso checkCharacter Then
            cs = "0" & code
        End If

        'If the code must have an inpair number of characters
        If rbarcode1D.mod(code.Length, 2) = 1 AndAlso Not (checkCharacter) Then
            cs = "0" & code
        End If

        'Check code
        Dim checkIsEvenCharacter As Integer = 0
        Dim checkIsOddCharacter As Integer = 0
        Dim checkThisCharacter As Boolean = True
        ' Going from the rightmost digit, positions alternate between weight 3 and weight 1. For
        ' row indices 0,1,2,3,4 read left to right, the weight-3 sum is 4+2+0=6 and the weight-1
        ' sum is 3+1=4. The total 6*3+4=22 leaves 2 mod 10, so the check is 8.
        For i = cs.Length - 1 To 0 Step -1
            chr = cs.Chars(i)
            If checkThisCharacter Then
                checkIsEvenCharacter += findChar(set25, chr)
            Else
                checkIsOddCharacter += findChar(set25, chr)
            End If
            checkThisCharacter = Not checkThisCharacter
        Next i
        Dim CheckDigit As Integer
        CheckDigit = checkIsEvenCharacter * 3 + checkIsOddCharacter
        CheckDigit = rbarcode1D.mod(CheckDigit, 10)
        If CheckDigit <> 0 Then
            CheckDigit = 10 - CheckDigit
        End If

        If checkCharacter = True Then
            cs = cs & CheckDigit
        End If

        ' Each pair is interleaved element by element: the first digit's five elements become bars
        ' and the second digit's elements become the spaces between them.
        For i = 0 To cs.Length - 1 Step 2
            chr = cs.Chars(i)
            chr2 = cs.Chars(i + 1)
            chk = findChar(set25, chr)
            chk2 = findChar(set25, chr2)

            For ch2 = 0 To 4
                paintChar(g, "b", set25(chk)(1).Chars(ch2))
                paintChar(g, "w", set25(chk2)(1).Chars(ch2))
            Next
        Next i
        ' The stop pattern comes from the row named "*".
        paintChar(g, "b", set25(findChar(set25, "*"))(1))
        ' The displayed text includes any padding zero and the check digit.
        codeText = cs
    End Sub

    ''' <summary>
    ''' Every element of a digit's pattern is painted as a bar followed by a fixed wide space, so
    ''' only the bars carry data. The check digit uses the same alternating 3/1 weighting as
    ''' Interleaved 2 of 5, but no padding is applied.
    ''' </summary>
    protected sub paintIND25(ByVal g As Graphics)
        Dim i As Integer
        Dim chr As String
        Dim chk As Integer
        chk = 0
        Dim cs As String = code

        paintChar(g, "b", setPOSTNET(0)(1))

        'Check code
        Dim checkIsEvenCharacter As Integer = 0
        Dim checkIsOddCharacter As Integer = 0
        Dim checkThisCharacter As Boolean = True
        For i = cs.Length - 1 To 0 Step -1
            chr = cs.Chars(i)
            If checkThisCharacter Then
                checkIsEvenCharacter += findChar(set25, chr)
            Else
                checkIsOddCharacter += findChar(set25, chr)
            End If
            checkThisCharacter = Not checkThisCharacter
        Next i
        Dim CheckDigit As Integer
        CheckDigit = checkIsEvenCharacter * 3 + checkIsOddCharacter
        CheckDigit = rbarcode1D.mod(CheckDigit, 10)
        If CheckDigit <> 0 Then
            CheckDigit = 10 - CheckDigit
        End If

        If checkCharacter = True Then
            cs = cs & CheckDigit
        End If

        For i = 0 To cs.Length - 1
            chr = cs.Chars(i)
            chk = findChar(set25, chr)
            If chk >= 0 Then
                Dim ch2 As Integer
                For ch2 = 0 To set25(chk)(1).Length - 1
                    paintChar(g, "b", set25(chk)(1).Chars(ch2))
                    paintChar(g, "w", "w")
                Next
            End If
        Next i
        ' The stop pattern comes from the row named "e".
        paintChar(g, "b", set25(findChar(set25, "e"))(1))
    End Sub

    'Return the UPCEANChecksum
    protected Function UPCEANCheck(ByVal s As String) As String
        Dim isEven As Boolean = True
        Dim c1, c2, i, j As Integer

        c1 = 0
        c2 = 0
        For i = s.Length - 1 To 0 Step -1
            If isEven Then
                c1 += Convert.ToInt16(s.Chars(i).ToString())
            Else
                c2 += Convert.ToInt16(s.Chars(i).ToString())
            End If
            isEven = Not isEven
        Next i
        c2 = c1 * 3 + c2
        j = rbarcode1D.mod(c2, 10)
        If j <> 0 Then
            j = 10 - j
        End If
        Return j.ToString()
    End Function

    ''' <summary>
    ''' The check digit is appended only when the data has exactly 11 digits; 12 digits are used as
    ''' given. paintBasis restores the data after painting, so this append lasts only for the
    ''' current paint.
    ''' </summary>
    protected Sub paintUPCA(ByVal g As Graphics)
        Dim i As Integer
        Dim chr As String
        Dim chk As Integer
        chk = 0

        'add UPCA checksum
        If code.Length = 11 AndAlso checkCharacter = True Then
            code = code & UPCEANCheck(code)
            codeText = code
        End If


        ' leftGuardBar is read after the guard, so text centring starts at the first data digit.
        paintGuardChar(g, setPOSTNET(1)(0), setPOSTNET(1)(1), 0)

        leftGuardBar = currentX
        For i = 0 To code.Length - 1
            chr = code.Chars(i)
            chk = -1
            ' The first six digits use the left-hand table and the remaining digits use the
            ' right-hand table. The center guard follows the sixth digit, and its start and end x
            ' positions bound the two text groups.
            If i <= 5 Then
                chk = findChar(setUPCALeft, chr)
                paintChar(g, "w", setUPCALeft(chk)(1))
            Else
                chk = findChar(setUPCARight, chr)
                paintChar(g, "b", setUPCARight(chk)(1))
            End If

            If i = 5 Then
                centerGuardBarStart = currentX
                paintGuardChar(g, setPOSTNET(2)(0), setPOSTNET(2)(1), 0)
                centerGuardBarEnd = currentX
            End If
        Next i

        rightGuardBar = currentX
        paintGuardChar(g, setPOSTNET(3)(0), setPOSTNET(3)(1), 0)
        endOfCode = currentX

        ' Unless supplement is set, the supplement takes its data from the main code, starting at
        ' position 1.
        If UPCEANSupplement2 = True Then
            paintSup2(g, code.Substring(1, 2))
        ElseIf UPCEANSupplement5 = True Then
            paintSup5(g, code.Substring(1, 5))
        End If
    End Sub

    ''' <summary>
    ''' A 12-digit input gets its check digit here. If there are still fewer than 13 characters,
    ''' nothing is drawn, endOfCode stays 0, and paintBasis substitutes currentX.
    ''' </summary>
    protected Sub paintEAN13(ByVal g As Graphics)
        Dim i As Integer
        Dim chr As String
        Dim chk As Integer
        chk = 0

        If code.Length = 12 AndAlso checkCharacter = True Then
            code = code + UPCEANCheck(code)
            codeText = code
        End If

        'Code must be 13 bytes.
        If code.Length < 13 Then
            Exit Sub
        End If

        paintGuardChar(g, setEANCode(10)(0), setEANCode(10)(1), 0)

        leftGuardBar = currentX

        ' The first digit has no bars of its own. It selects a parity string from setEANCode, and
        ' that string decides whether each of the digits 2 to 6 uses set A or set B.
        Dim secondPart As [String] = setEANCode(Convert.ToInt16(code.Chars(0).ToString()))
        ' The second digit always uses set A.
        chk = findChar(setEANLeftA, code.Chars(1).ToString())
        paintChar(g, "w", setEANLeftA(chk)(1))

        For i = 2 To 11
            chr = code.Chars(i)
            chk = -1 'chk=-1 if is not a valid char!!
            If i <= 6 Then
                Dim set1 As String()() = setEANLeftA
                If secondPart.Chars(i - 2) = "B"c Then
                    set1 = setEANLeftB
                End If
                chk = findChar(set1, chr)
                paintChar(g, "b", set1(chk)(1))
            Else
                chk = findChar(setEANRight, chr)
                paintChar(g, "w", setEANRight(chk)(1))
            End If

            ' The center guard comes after the seventh character (index 6). Digits 7 to 11 use the
            ' right-hand table inside the loop, and digit 12 is drawn after the loop.
            If i = 6 Then
                centerGuardBarStart = currentX
                paintGuardChar(g, setEANCode(11)(0), setEANCode(11)(1), 0)
                centerGuardBarEnd = currentX
            End If
        Next i
        chk = findChar(setEANRight, code.Chars(12).ToString())
        paintChar(g, "w", setEANRight(chk)(1))
        rightGuardBar = currentX

        'Paint right guard
        paintGuardChar(g, setEANCode(12)(0), setEANCode(12)(1), 0)
        endOfCode = currentX


        ' The supplement's default data starts at position 2 of the 13-digit code.
        If UPCEANSupplement2 = True Then
            paintSup2(g, code.Substring(2, 2))
        ElseIf UPCEANSupplement5 = True Then
            paintSup5(g, code.Substring(2, 5))
        End If
    End Sub

    'Search the index for s1(index)=c
    Private Function findInArray(ByVal s1 As String(), ByVal c As [String]) As Integer
        Dim i As Integer
        For i = 0 To s1.GetLength(0) - 1 Step 1
            If s1(i).CompareTo(c) = 0 Then
                Return i
            End If
        Next i
        Return -1
    End Function

    ''' <summary>
    ''' The single-character string is compared with five fixed marker characters, and a match is
    ''' replaced by a fixed value; any other string is returned unchanged. paintEAN128 runs every
    ''' data character through this function before any table lookup.
    ''' </summary>
    Private Function convertCode128ControlChar(ByVal c As [String]) As String
        Dim fnc1 As String = "Ê"
        Dim fnc2 As String = "Å"
        Dim fnc3 As String = "Ä"
        Dim fnc4A As String = "É"
        Dim fnc4B As String = "È"
        If c.CompareTo(fnc1) = 0 Then
            c = ""
        End If
        If c.CompareTo(fnc4A) = 0 Then
            c = ""
        End If
        If c.CompareTo(fnc4B) = 0 Then
            c = ""
        End If
        If c.CompareTo(fnc2) = 0 Then
            c = ""
        End If
        If c.CompareTo(fnc3) = 0 Then
            c = ""
        End If
        Return c
    End Function

    ''' <summary>
    ''' Returns True only for a one-character string from "0" to "9"; longer strings return False.
    ''' Char arguments reach this function as one-character strings.
    ''' </summary>
    Private Function isDigit(ByVal c As String) As Boolean
        If c.Length > 1 Then
            Return False
        End If
        Return c.Chars(0) >= "0"c AndAlso Not (c.Chars(0) > "9"c)
    End Function

    ''' <summary>
    ''' Returns the index of the first lowercase ASCII letter at or after i. The value 9999 means
    ''' none was found; it compares larger than any real index, so callers treat a missing letter as
    ''' infinitely far away.
    ''' </summary>
    Private Function getNextLowerCase(ByVal s As String, ByVal i As Integer) As Integer
        Dim j As Integer
        For j = i To s.Length - 1
            If s.Chars(j) >= "a"c AndAlso s.Chars(j) <= "z"c Then
                Return j
            End If
        Next j
        Return 9999
    End Function

    ''' <summary>
    ''' Returns the index of the first character below a space (codes 0 to 31) at or after i, with
    ''' 9999 meaning none. For "ab", this returns 9999 and getNextLowerCase returns 0.
    ''' </summary>
    Private Function getNextControlChar(ByVal s As String, ByVal i As Integer) As Integer
        Dim j As Integer
        For j = i To s.Length - 1
            If s.Chars(j) < " "c Then
                Return j
            End If
        Next j
        Return 9999
    End Function

    ''' <summary>
    ''' Set C wins when four digits start at i. Otherwise set A is chosen only if a control
    ''' character comes before any lowercase letter. For example, "1234x" gives C, a tab followed by
    ''' "abc" gives A, and "ABC" (where both searches return 9999) gives B.
    ''' </summary>
    Private Function calculateNextSet(ByVal s As String, ByVal i As Integer) As Char
        If s.Length >= i + 4 AndAlso isDigit(s.Chars(i)) AndAlso isDigit(s.Chars(i + 1)) AndAlso isDigit(s.Chars(i + 2)) AndAlso isDigit(s.Chars(i + 3)) Then
            Return "C"c
        End If
        If getNextControlChar(s, i) < getNextLowerCase(s, i) Then
            Return "A"c
        End If
        Return "B"c
    End Function

    ''' <summary>
    ''' One set is used for the whole symbol. The start patterns are the set128 entries for values
    ''' 104 (B), 105 (C) and 103 (A), and the checksum starts at the same value. The first data
    ''' symbol has weight 1.
    ''' </summary>
    Protected Sub paintCode128(ByVal g As Graphics)
        Dim chk As Integer = 0
        Dim checkDigit As Integer = 0
        Dim chr As String
        Dim set1 As String() = set128A
        If Code128Set = "B"c Then
            set1 = set128B
        End If
        Dim chr2 As String
        Dim checksum As Integer = 103
        If Code128Set = "B"c Then
            set1 = set128B
            checksum = 104
        End If
        If Code128Set = "C"c Then
            set1 = set128C
            checksum = 105
        End If
        If Code128Set = "B"c Then
            paintChar(g, "bwbwbw", "211214")
        End If
        If Code128Set = "C"c Then
            paintChar(g, "bwbwbw", "211232")
        End If
        If Code128Set <> "B"c AndAlso Code128Set <> "C"c Then
            paintChar(g, "bwbwbw", "211412")
        End If
        Dim weight As Integer = 1
        Dim i As Integer
        For i = 0 To code.Length - 1
            chr = code.Chars(i)
            ' In set C, two digits form one symbol. Incrementing i here consumes the second digit,
            ' and the For loop's own step then moves on to the next pair, so each pair takes one
            ' weight.
            If Code128Set = "C"c Then
                chr2 = chr
                i += 1
                If i < code.Length Then
                    chr2 = chr2 & code.Chars(i)
                Else
                    ' An odd trailing digit is encoded by switching to set B (set C entry 100,
                    ' with its own weight) and adding 16 to the digit. For example, "7" becomes
                    ' "23", which is found at index 23 in set128C, and set B value 23 is the
                    ' character "7" (code 55).
                    chk = findInArray(set128C, "CODEB")
                    checksum += chk * weight
                    weight += 1
                    paintChar(g, "bwbwbw", set128(chk))
                    chr2 = (Convert.ToInt16(chr2) + 16).ToString()
                End If
                chk = findInArray(set128C, chr2)
                If chk >= 0 Then
                    paintChar(g, "bwbwbw", set128(chk))
                    checksum += chk * weight
                End If
            Else
                ' A character missing from the set draws nothing and adds nothing to the checksum,
                ' but the weight still advances at the end of the iteration.
                chk = findInArray(set1, chr)
                If chk >= 0 Then
                    paintChar(g, "bwbwbw", set128(chk))
                    checksum += chk * weight
                End If
            End If
            weight += 1
        Next i
        ' Example: "AB" in set B gives 104+33*1+34*2=205, and 205 mod 103 is 102, so set128(102)
        ' is painted as the check symbol.
        If checkCharacter Then
            checkDigit = CInt(rbarcode1D.mod(checksum, 103))
            paintChar(g, "bwbwbw", set128(checkDigit))
        End If
        ' The stop is drawn with a seven-element colour pattern because its width string has seven
        ' digits.
        paintChar(g, "bwbwbwb", "2331112")
    End Sub

    ''' <summary>
    ''' Unlike paintCode128, this routine changes sets within the symbol. currentSet tracks the
    ''' active set, set1 is reloaded from it at each character, and every emitted symbol, including
    ''' shifts and switches, adds value times weight to the checksum.
    ''' </summary>
    Protected Sub paintEAN128(ByVal g As Graphics)
        Dim chk As Integer = 0
        Dim checkDigit As Integer = 0
        ' This assignment writes the shared Code128Set field, so the set C choice remains in
        ' effect after this paint.
        If barTypeValue = EAN128 Then
            Code128Set = "C"c
        End If
        Dim chr As String
        Dim set1 As String() = set128A
        If Code128Set = "B"c Then
            set1 = set128B
        End If
        Dim checksum As Integer = 103
        If Code128Set = "B"c Then
            set1 = set128B
            checksum = 104
        End If
        If Code128Set = "C"c Then
            set1 = set128C
            checksum = 105
        End If
        Dim currentSet As Char = Code128Set
        If Code128Set = "B"c Then
            paintChar(g, "", "")
        End If
        If Code128Set = "C"c Then
            paintChar(g, "", "")
        End If
        If Code128Set <> "B"c AndAlso Code128Set <> "C"c Then
            paintChar(g, "", "")
        End If
        Dim weight As Integer = 1
        Dim i As Integer
        For i = 0 To code.Length - 1
            set1 = set128A
            If currentSet = "B"c Then
                set1 = set128B
            End If
            If currentSet = "C"c Then
                set1 = set128C
            End If
            chr = code.Chars(i)
            chr = convertCode128ControlChar(chr)
            ' For the EAN-128 type, one extra set C symbol is emitted before the first data
            ' character with weight 1, so the first data character gets weight 2.
            If barTypeValue = EAN128 AndAlso i = 0 Then
                chk = findInArray(set128C, "")
                paintChar(g, "", set128(chk))
                checksum += chk * weight
                weight += 1
            End If
            If currentSet = "C"c Then
                Dim done As Boolean = False
                ' Two consecutive digits are encoded as one set C symbol, and i is advanced past
                ' the second digit.
                If i < code.Length - 1 Then
                    If isDigit(chr) AndAlso isDigit(code.Chars(i + 1)) Then
                        chr = chr & code.Chars(i + 1)
                        chk = findInArray(set128C, chr)
                        If chk >= 0 Then
                            paintChar(g, "", set128(chk))
                            checksum += chk * weight
                        End If
                        done = True
                        i += 1
                    End If
                End If
                ' A non-digit that exists in set C as its own entry is emitted directly without
                ' leaving set C.
                If Not done AndAlso Not isDigit(chr) Then
                    chk = findInArray(set128C, chr)
                    If chk >= 0 Then
                        paintChar(g, "", set128(chk))
                        checksum += chk * weight
                        done = True
                    End If
                End If
                ' A lone digit leaves set C. The new set is A only when, after this digit, a
                ' control character comes before the next lowercase letter; otherwise it is B. The
                ' switch symbol takes one weight.
                If Not done AndAlso isDigit(chr) Then
                    currentSet = "B"c
                    If i < code.Length - 1 AndAlso getNextControlChar(code, i + 1) < getNextLowerCase(code, i + 1) Then
                        currentSet = "A"c
                    End If
                    chk = findInArray(set128C, "")
                    If currentSet = "A"c Then
                        chk = findInArray(set128C, "")
                    End If
                    checksum += chk * weight
                    weight += 1
                    paintChar(g, "", set128(chk))
                    chr = (Convert.ToInt16(chr) + 16).ToString()
                    chk = findInArray(set128B, chr)
                    If chk >= 0 Then
                        paintChar(g, "", set128(chk))
                        checksum += chk * weight
                    End If
                    done = True
                End If
                ' A non-digit not found in set C triggers a switch to the set that
                ' calculateNextSet picks. Decrementing i makes the loop process the same character
                ' again in the new set, and the end-of-iteration weight increment is what accounts
                ' for the switch symbol.
                If Not done AndAlso Not isDigit(chr) Then
                    currentSet = calculateNextSet(code, i)
                    Dim switchCode As Integer = 0
                    If currentSet = "A"c Then
                        switchCode = findInArray(set1, "")
                    End If
                    If currentSet = "B"c Then
                        switchCode = findInArray(set1, "")
                    End If
                    paintChar(g, "", set128(switchCode))
                    checksum += switchCode * weight
                    i -= 1
                End If
            ElseIf calculateNextSet(code, i) = "C"c Then
                i -= 1
                Dim switchToC As Integer = 0
                switchToC = findInArray(set128B, "")
                If currentSet = "A"c Then
                    switchToC = findInArray(set128A, "")
                End If
                paintChar(g, "", set128(switchToC))
                checksum += switchToC * weight
                currentSet = "C"c
            Else
                chk = findInArray(set1, chr)
                ' In set A, a character that exists only in set B gets a one-symbol shift if a
                ' control character comes before the next lowercase letter (set A stays active).
                ' Otherwise the routine switches to B for good. Either way, this character is then
                ' looked up in set B.
                If currentSet = "A"c AndAlso chk = -1 AndAlso findInArray(set128B, chr) >= 0 Then
                    Dim shiftToB As Integer = 0
                    If getNextControlChar(code, i) < getNextLowerCase(code, i) Then
                        shiftToB = findInArray(set1, "")
                    Else
                        shiftToB = findInArray(set1, "")
                        currentSet = "B"c
                    End If
                    paintChar(g, "", set128(shiftToB))
                    checksum += shiftToB * weight
                    weight += 1
                    set1 = set128B
                End If
                ' This mirrors the set A case: from set B, a single shift is used when a lowercase
                ' letter comes before the next control character; otherwise the routine switches
                ' to A.
                If currentSet = "B"c AndAlso chk = -1 AndAlso findInArray(set128A, chr) >= 0 Then
                    Dim shiftToA As Integer = 0
                    If getNextControlChar(code, i) > getNextLowerCase(code, i) Then
                        shiftToA = findInArray(set1, "")
                    Else
                        shiftToA = findInArray(set1, "")
                        currentSet = "A"c
                    End If
                    paintChar(g, "", set128(shiftToA))
                    checksum += shiftToA * weight
                    weight += 1
                    set1 = set128A
                End If
                chk = findInArray(set1, chr)
                If chk >= 0 Then
                    paintChar(g, "", set128(chk))
                    checksum += chk * weight
                End If
            End If
            weight += 1
        Next i
        ' The check value is the weighted sum mod 103, the same as in paintCode128.
        If checkCharacter Then
            checkDigit = CInt(rbarcode1D.mod(checksum, 103))
            paintChar(g, "", set128(checkDigit))
        End If
        paintChar(g, "", "")
    End Sub

    ''' <summary>
    ''' Seven digits get a check digit appended. Fewer than eight characters after that means
    ''' nothing is drawn. Four left-hand digits are followed by the center guard and four right-hand
    ''' digits.
    ''' </summary>
    Protected Sub paintEAN8(ByVal g As Graphics)
        Dim chk As Integer = 0
        If code.Length = 7 AndAlso checkCharacter Then
            code = code & UPCEANCheck(code)
        End If
        If code.Length < 8 Then
            Exit Sub
        End If
        paintGuardChar(g, "", "", 0)
        leftGuardBar = currentX
        Dim chr As String
        Dim i As Integer
        For i = 0 To 7
            chr = code.Chars(i)
            chk = -1
            If i <= 3 Then
                chk = findChar(setEANLeftA, chr)
                paintChar(g, "", setEANLeftA(chk)(1))
            Else
                chk = findChar(setEANRight, chr)
                paintChar(g, "", setEANRight(chk)(1))
            End If
            If i = 3 Then
                centerGuardBarStart = currentX
                paintGuardChar(g, "", "", 0)
                centerGuardBarEnd = currentX
            End If
        Next i
        rightGuardBar = currentX
        paintGuardChar(g, "", "", 0)
        endOfCode = currentX
        If UPCEANSupplement2 = True Then
            paintSup2(g, code.Substring(2, 2))
        ElseIf UPCEANSupplement5 = True Then
            paintSup5(g, code.Substring(2, 5))
        End If
    End Sub

    ''' <summary>
    ''' A 12-digit UPC-A code (after appending a check digit to 11 digits) is compressed to six
    ''' digits. The compression rules are tested in order and a later match overwrites upceCode, so
    ''' the last test wins when it matches. For example, "01234500005" plus its check digit has a
    ''' "5" at index 5, so the result is "12345" followed by "5", giving "123455".
    ''' </summary>
    Protected Sub paintUPCE(ByVal g As Graphics)
        Dim chk As Integer = 0
        Dim chr As String
        Dim systemDigit As Integer = 0
        Dim upceCode As String = ""
        If code.Length = 11 AndAlso checkCharacter Then
            code = code & UPCEANCheck(code)
        End If
        If code.Length < 12 Then
            Exit Sub
        End If
        ' Despite its name, this is the character at index 11, the check digit; it selects the
        ' parity string.
        systemDigit = Convert.ToInt16(code.Chars(11).ToString())
        If code.Substring(3, 3).CompareTo("") = 0 OrElse code.Substring(3, 3).CompareTo("") = 0 OrElse code.Substring(3, 3).CompareTo("") = 0 Then
            upceCode = code.Substring(1, 2) & code.Substring(8, 3) & code.Chars(3)
        End If
        If code.Substring(3, 3).CompareTo("") = 0 OrElse code.Substring(3, 3).CompareTo("") = 0 OrElse code.Substring(3, 3).CompareTo("") = 0 OrElse code.Substring(3, 3).CompareTo("") = 0 OrElse code.Substring(3, 3).CompareTo("") = 0 OrElse code.Substring(3, 3).CompareTo("") = 0 OrElse code.Substring(3, 3).CompareTo("") = 0 Then
            upceCode = code.Substring(1, 3) & code.Substring(9, 2) & "3"
        End If
        If code.Substring(4, 2).CompareTo("") = 0 OrElse code.Substring(4, 2).CompareTo("") = 0 OrElse code.Substring(4, 2).CompareTo("") = 0 OrElse code.Substring(4, 2).CompareTo("") = 0 OrElse code.Substring(4, 2).CompareTo("") = 0 OrElse code.Substring(4, 2).CompareTo("") = 0 OrElse code.Substring(4, 2).CompareTo("") = 0 OrElse code.Substring(4, 2).CompareTo("") = 0 OrElse code.Substring(4, 2).CompareTo("") = 0 Then
            upceCode = code.Substring(1, 4) & code.Substring(10, 1) & "4"
        End If
        If code.Substring(5, 1).CompareTo("0") <> 0 Then
            upceCode = code.Substring(1, 5) & code.Substring(10, 1)
        End If
        ' The displayed text is the compressed six digits; paintBasis draws the first character of
        ' the full code separately.
        codeText = upceCode
        paintGuardChar(g, "", "", 0)
        leftGuardBar = currentX
        Dim set1 As String()()
        Dim parity As String = UPCESystem0(systemDigit)
        If UPCESytem = "1"c Then
            parity = UPCESystem1(systemDigit)
        End If
        Dim i As Integer
        For i = 0 To upceCode.Length - 1
            chr = upceCode.Chars(i)
            chk = -1
            set1 = setUPCEOdd
            ' Each "E" in the parity string selects the even table for the digit at that position.
            If parity.Chars(i) = "E"c Then
                set1 = setUPCEEven
            End If
            chk = findChar(set1, chr)
            paintChar(g, "", set1(chk)(1))
        Next i
        rightGuardBar = currentX
        paintGuardChar(g, "", "", 0)
        endOfCode = currentX
        ' The supplement's default data comes from the compressed digits rather than the full
        ' code.
        If UPCEANSupplement2 = True Then
            paintSup2(g, upceCode.Substring(0, 2))
        ElseIf UPCEANSupplement5 = True Then
            paintSup5(g, upceCode.Substring(0, 5))
        End If
    End Sub

    ''' <summary>
    ''' The data is read as a number; non-numeric text falls back to 0 after writing the error
    ''' message to the console. That number mod 4 selects the parity string. The supplement is then
    ''' drawn as a guard, a digit, a separator and a digit, all shortened by suplementTopMargin.
    ''' With height 100 and supHeight 0.8 the offset is 20, so the bars are 80 pixels tall. Input
    ''' that is not exactly two characters draws nothing, although codeSup and the margin have
    ''' already been set.
    ''' </summary>
    Protected Sub paintSup2(ByVal g As Graphics, ByVal chars As String)
        If supplement.Length > 0 Then
            chars = supplement
        End If
        suplementTopMargin = CInt(Fix(barHeightValue * (1 - supHeight)))
        If codeSup.Length = 0 Then
            codeSup = chars
        End If
        If chars.Length <> 2 Then
            Exit Sub
        End If
        currentX = currentX + supSeparation
        startSuplement = currentX
        Dim value As Integer
        Try
            value = Convert.ToInt16(chars)
        Catch ex As Exception
            Console.Write(ex.Message)
            value = 0
        End Try
        Dim parity As String = ""
        If rbarcode1D.mod(value, 4) = 1 Then
            parity = ""
        End If
        If rbarcode1D.mod(value, 4) = 2 Then
            parity = ""
        End If
        If rbarcode1D.mod(value, 4) = 3 Then
            parity = ""
        End If
        paintGuardChar(g, "", "", suplementTopMargin)
        Dim set1 As String()() = setUPCEOdd
        If parity.Chars(0) = "E"c Then
            set1 = setUPCEEven
        End If
        Dim chk As Integer = findChar(set1, chars.Chars(0))
        paintGuardChar(g, "", set1(chk)(1), suplementTopMargin)
        paintGuardChar(g, "", "", suplementTopMargin)
        set1 = setUPCEOdd
        If parity.Chars(1) = "E"c Then
            set1 = setUPCEEven
        End If
        chk = findChar(set1, chars.Chars(1))
        paintGuardChar(g, "", set1(chk)(1), suplementTopMargin)
        endSuplement = currentX
    End Sub

    ''' <summary>
    ''' Going from the right, the characters alternate between weight 3 and weight 9. For "52495",
    ''' the sum is (5+4+5)*3+(9+2)*9 = 42+99 = 141. Its last digit, 1, selects fiveSuplement(1),
    ''' whose "E" characters choose the even table for each digit. A separator follows each digit
    ''' except the fifth.
    ''' </summary>
    Protected Sub paintSup5(ByVal g As Graphics, ByVal chars As String)
        If supplement.Length > 0 Then
            chars = supplement
        End If
        suplementTopMargin = CInt(Fix(barHeightValue * (1 - supHeight)))
        If codeSup.Length = 0 Then
            codeSup = chars
        End If
        If chars.Length <> 5 Then
            Exit Sub
        End If
        Dim isEven As Boolean = True
        Dim c1 As Integer = 0
        Dim c2 As Integer = 0
        Dim lastDigit, i As Integer
        For i = chars.Length - 1 To 0 Step -1
            If isEven Then
                c1 += Convert.ToInt16(chars.Chars(i).ToString())
            Else
                c2 += Convert.ToInt16(chars.Chars(i).ToString())
            End If
            isEven = Not isEven
        Next i
        c2 = c1 * 3 + c2 * 9
        Dim sum As String = c2.ToString()
        lastDigit = Convert.ToInt16(sum.Chars(sum.Length - 1).ToString())
        Dim parity As String = fiveSuplement(lastDigit)
        currentX = currentX + supSeparation
        startSuplement = currentX
        paintGuardChar(g, "", "", suplementTopMargin)
        Dim set1 As String()() = Nothing
        Dim chk As Integer
        Dim j As Integer
        For j = 0 To 4
            set1 = setUPCEOdd
            If parity.Chars(j) = "E"c Then
                set1 = setUPCEEven
            End If
            chk = findChar(set1, chars.Chars(j))
            paintGuardChar(g, "", set1(chk)(1), suplementTopMargin)
            If j < 4 Then
                paintGuardChar(g, "", "", suplementTopMargin)
            End If
        Next j
        endSuplement = currentX
    End Sub

    ''' <summary>
    ''' An extra narrow element ("n") is appended to each character's pattern; characters not in
    ''' set25 are skipped. No check character is computed here.
    ''' </summary>
    Protected Sub paintMAT25(ByVal g As Graphics)
        Dim chk As Integer = 0
        Dim chr As String
        Dim cs As String = code
        paintChar(g, "", "")
        Dim i As Integer
        For i = 0 To cs.Length - 1
            chr = code.Chars(i)
            chk = findChar(set25, chr)
            If chk >= 0 Then
                paintChar(g, "", set25(chk)(1) & "n")
            End If
        Next i
        paintChar(g, "", "")
    End Sub

    ''' <summary>
    ''' A gap of I*X pixels (at least 1) follows the start character and every painted character.
    ''' Unknown characters are skipped completely, with no gap. The check value is the sum of row
    ''' indices mod 43, so a sum of 100 paints row 14 and appends its name to the text.
    ''' </summary>
    Protected Sub paintBAR39(ByVal g As Graphics)
        Dim chk As Integer = 0
        Dim chr As String
        Dim checksum As Integer = 0
        paintChar(g, "", set39(findChar(set39, "*"))(1))
        Dim gap As Integer = I * X
        If gap = 0 Then
            gap = 1
        End If
        currentX = currentX + gap
        Dim pos As Integer
        For pos = 0 To code.Length - 1
            chr = code.Chars(pos)
            chk = findChar(set39, chr)
            If chk > -1 Then
                checksum += chk
                paintChar(g, "", set39(chk)(1))
                currentX = currentX + gap
            End If
        Next pos
        If checkCharacter Then
            chk = CInt(rbarcode1D.mod(checksum, 43))
            paintChar(g, "", set39(chk)(1))
            currentX = currentX + gap
            codeText = code & set39(chk)(0)
        End If
        paintChar(g, "", set39(findChar(set39, "*"))(1))
    End Sub

    ''' <summary>
    ''' The C check uses weights 1 to 10, starting from the rightmost character and wrapping back to
    ''' 1. The K check starts with C itself at weight 1, then weights the data from 2 upward,
    ''' wrapping after 9. Example: row indices 1,2,3 read left to right give 3*1+2*2+1*3 = 10, and
    ''' 10 mod 11 is 10, so C is 10. K is drawn only for data longer than 10 characters.
    ''' </summary>
    Protected Sub paintCODE11(ByVal g As Graphics)
        Dim chk As Integer = 0
        Dim chr As String
        Dim checkC, checkK As Integer
        Dim checksum As Integer = 0
        paintChar(g, "", "")
        Dim weight As Integer = 1
        checksum = 0
        Dim pos As Integer
        For pos = code.Length - 1 To 0 Step -1
            checksum += findChar(set11, code.Chars(pos)) * weight
            weight += 1
            If weight = 11 Then
                weight = 1
            End If
        Next pos
        checkC = CInt(rbarcode1D.mod(checksum, 11))
        weight = 2
        checksum = checkC
        For pos = code.Length - 1 To 0 Step -1
            checksum += findChar(set11, code.Chars(pos)) * weight
            weight += 1
            If weight = 10 Then
                weight = 1
            End If
        Next pos
        checkK = CInt(rbarcode1D.mod(checksum, 11))
        For pos = 0 To code.Length - 1
            chr = code.Chars(pos)
            chk = findChar(set11, chr)
            If chk > -1 Then
                paintChar(g, "", set11(chk)(1) & "n")
            End If
        Next pos
        If checkCharacter Then
            paintChar(g, "", set11(checkC)(1) & "n")
            codeText = code & set11(checkC)(0)
            If code.Length > 10 Then
                paintChar(g, "", set11(checkK)(1) & "n")
                codeText = codeText & set11(checkK)(0)
            End If
        End If
        paintChar(g, "", "")
    End Sub

    ''' <summary>
    ''' The check sum includes the start and stop row indices together with every data index, and
    ''' the check digit brings the total to a multiple of 16. For example, a sum of 37 leaves 5 mod
    ''' 16, so the check is 11. An extra narrow element separates the characters, but none follows
    ''' the stop.
    ''' </summary>
    Protected Sub paintCODABAR(ByVal g As Graphics)
        Dim chk As Integer = 0
        Dim chr As String
        Dim checkDigit As Integer
        Dim checksum As Integer = 0
        paintChar(g, "", setCODABAR(findChar(setCODABAR, CODABARStartChar))(1) & "n")
        checksum = findChar(setCODABAR, CODABARStartChar) + findChar(setCODABAR, CODABARStopChar)
        Dim pos As Integer
        For pos = code.Length - 1 To 0 Step -1
            checksum += findChar(setCODABAR, code.Chars(pos))
        Next pos
        checkDigit = CInt(rbarcode1D.mod(checksum, 16))
        If checkDigit <> 0 Then
            checkDigit = 16 - checkDigit
        End If
        For pos = 0 To code.Length - 1
            chr = code.Chars(pos)
            chk = findChar(setCODABAR, chr)
            If chk > -1 Then
                paintChar(g, "", setCODABAR(chk)(1) & "n")
            End If
        Next pos
        If checkCharacter Then
            codeText = code & setCODABAR(checkDigit)(0)
            paintChar(g, "", setCODABAR(checkDigit)(1) & "n")
        End If
        paintChar(g, "", setCODABAR(findChar(setCODABAR, CODABARStopChar))(1))
    End Sub

    ''' <summary>
    ''' Going from the rightmost character, the row indices at odd positions are concatenated into a
    ''' number, that number is doubled, and the digits of the result are added to the sum of the
    ''' even-position indices.
    ''' </summary>
    Protected Sub paintMSI(ByVal g As Graphics)
        Dim chk As Integer = 0
        Dim chr As String
        Dim checkDigit As Integer
        Dim checksum As Integer = 0
        paintChar(g, "", "")
        checksum = 0
        Dim oddDigits As String = ""
        Dim isOdd As Boolean = True
        Dim pos As Integer
        For pos = code.Length - 1 To 0 Step -1
            If Not isOdd Then
                checksum += findChar(setMSI, code.Chars(pos))
            End If
            If isOdd Then
                oddDigits = findChar(setMSI, code.Chars(pos)) & oddDigits
            End If
            isOdd = Not isOdd
        Next pos
        ' Example: odd-position indices 2 and 4 read as "24"; doubling gives 48, which adds 4+8=12
        ' in the next loop.
        oddDigits = (Convert.ToInt64(oddDigits) * 2L).ToString()
        For pos = oddDigits.Length - 1 To 0 Step -1
            checksum += findChar(setMSI, oddDigits.Chars(pos))
        Next pos
        ' If the even-position indices sum to 4, the total is 12+4=16, which leaves 6 mod 10, so
        ' the check is 4.
        checkDigit = CInt(rbarcode1D.mod(checksum, 10))
        If checkDigit <> 0 Then
            checkDigit = 10 - checkDigit
        End If
        For pos = 0 To code.Length - 1
            chr = code.Chars(pos)
            chk = findChar(setMSI, chr)
            If chk > -1 Then
                paintChar(g, "", setMSI(chk)(1))
            End If
        Next pos
        If checkCharacter Then
            paintChar(g, "", setMSI(checkDigit)(1))
            codeText = code & setMSI(checkDigit)(0)
        End If
        paintChar(g, "", "")
    End Sub

    ''' <summary>
    ''' Floor-based modulo, so the result is in [0, b) for positive b, including for negative a. For
    ''' 27 mod 10: 2.7 rounds to 3, which is above 2.7, so e=2 and the result is 7. For -3 mod 10:
    ''' -0.3 rounds to 0, so e=-1 and the result is 7. Math.Round rounds halves to the even value,
    ''' and the decrement step handles the cases where that rounds up.
    ''' </summary>
    Protected Shared Function [mod](ByVal a As Double, ByVal b As Double) As Double
        Dim c As Double = a / b
        Dim e As Double = Math.Round(c)
        If e > c Then
            e = e - 1
        End If
        Return a - b * e
    End Function

    ''' <summary>
    ''' Each character is reduced to its low byte (so code 321 becomes 65). Bytes above 128 are
    ''' skipped. Every other byte expands through set39Ext into one or more Code 39 characters, and
    ''' each of those is painted, followed by a gap, and counted in the mod-43 check.
    ''' </summary>
    Protected Sub paintBAR39Ext(ByVal g As Graphics)
        Dim chk As Integer = 0
        Dim chr, extPattern As String
        Dim charCode As Byte
        Dim checksum As Integer = 0
        paintChar(g, "", set39(findChar(set39, "*"))(1))
        Dim gap As Integer = I * X
        If gap = 0 Then
            gap = 1
        End If
        currentX = currentX + gap
        Dim pos, j As Integer
        For pos = 0 To code.Length - 1
            charCode = CByte(AscW(code.Chars(pos)) And 255)
            If charCode <= 128 Then
                extPattern = set39Ext(charCode)
                For j = 0 To extPattern.Length - 1
                    chr = extPattern.Chars(j)
                    chk = findChar(set39, chr)
                    If chk > -1 Then
                        checksum += chk
                        paintChar(g, "", set39(chk)(1))
                        currentX = currentX + gap
                    End If
                Next j
            End If
        Next pos
        If checkCharacter Then
            chk = CInt(rbarcode1D.mod(checksum, 43))
            paintChar(g, "", set39(chk)(1))
            currentX = currentX + gap
            codeText = code & set39(chk)(0)
        End If
        paintChar(g, "", set39(findChar(set39, "*"))(1))
    End Sub

    ''' <summary>
    ''' The data is painted in the first loop. The sum collected there is then reset, and the checks
    ''' are computed separately. C uses weights 1 to 20, starting from the rightmost character and
    ''' wrapping. K starts with C at weight 1, then weights the data from 2, wrapping after 15. Both
    ''' checks are taken mod 47.
    ''' </summary>
    Protected Sub paintBAR93(ByVal g As Graphics)
        Dim chk As Integer = 0
        Dim chr As String
        Dim checksum As Integer = 0
        Dim checkK As Integer = 0
        Dim checkC As Integer = 0
        paintChar(g, "", "")
        Dim pos As Integer
        For pos = 0 To code.Length - 1
            chr = code.Chars(pos)
            chk = findChar(set93, chr)
            If chk > -1 Then
                checksum += chk
                paintChar(g, "", set93(chk)(1))
            End If
        Next pos
        Dim weight As Integer = 1
        checksum = 0
        For pos = code.Length - 1 To 0 Step -1
            checksum += findChar(set93, code.Chars(pos)) * weight
            weight += 1
            If weight = 21 Then
                weight = 1
            End If
        Next pos
        checkC = CInt(rbarcode1D.mod(checksum, 47))
        weight = 2
        checksum = checkC
        For pos = code.Length - 1 To 0 Step -1
            checksum += findChar(set93, code.Chars(pos)) * weight
            weight += 1
            If weight = 16 Then
                weight = 1
            End If
        Next pos
        checkK = CInt(rbarcode1D.mod(checksum, 47))
        If checkCharacter Then
            paintChar(g, "", set93(checkC)(1))
            paintChar(g, "", set93(checkK)(1))
            ' The displayed text adds only the first character of each check row's name.
            codeText = code & set93(checkC)(0).Chars(0) & set93(checkK)(0).Chars(0)
        End If
        paintChar(g, "", "")
    End Sub

    ''' <summary>
    ''' A three-character extended pattern is a two-character shift symbol followed by a data
    ''' character. Since the shift symbol sits left of the data character, the right-to-left
    ''' weighting gives the data character weight w and the shift symbol w+1, then advances the
    ''' weight twice, wrapping at each step.
    ''' </summary>
    Protected Sub paintBAR93Ext(ByVal g As Graphics)
        Dim chk As Integer = 0
        Dim chr, extPattern As String
        Dim charCode As Byte
        Dim checksum As Integer = 0
        Dim checkK As Integer = 0
        Dim checkC As Integer = 0
        paintChar(g, "", "")
        Dim pos As Integer
        For pos = 0 To code.Length - 1
            charCode = CByte(AscW(code.Chars(pos)) And 255)
            If charCode <= 128 Then
                extPattern = set93Ext(charCode)
                If extPattern.Length = 3 Then
                    chr = extPattern.Chars(0) & extPattern.Chars(1)
                    chk = findChar(set93, chr)
                    paintChar(g, "", set93(chk)(1))
                    chr = extPattern.Chars(2)
                Else
                    chr = extPattern.Chars(0)
                End If
                chk = findChar(set93, chr)
                checksum += chk
                paintChar(g, "", set93(chk)(1))
            End If
        Next pos
        Dim weight As Integer = 1
        checksum = 0
        For pos = code.Length - 1 To 0 Step -1
            charCode = CByte(AscW(code.Chars(pos)) And 255)
            If charCode <= 128 Then
                extPattern = set93Ext(charCode)
                If extPattern.Length = 3 Then
                    chr = extPattern.Chars(0) & extPattern.Chars(1)
                    chk = findChar(set93, chr)
                    checksum += chk * (weight + 1)
                    chr = extPattern.Chars(2)
                    chk = findChar(set93, chr)
                    checksum += chk * weight
                    weight += 1
                    If weight = 21 Then
                        weight = 1
                    End If
                    weight += 1
                    If weight = 21 Then
                        weight = 1
                    End If
                Else
                    chr = extPattern.Chars(0)
                    chk = findChar(set93, chr)
                    checksum += chk * weight
                    weight += 1
                    If weight = 21 Then
                        weight = 1
                    End If
                End If
            End If
        Next pos
        checkC = CInt(rbarcode1D.mod(checksum, 47))
        weight = 2
        checksum = checkC
        For pos = code.Length - 1 To 0 Step -1
            charCode = CByte(AscW(code.Chars(pos)) And 255)
            If charCode <= 128 Then
                extPattern = set93Ext(charCode)
                If extPattern.Length = 3 Then
                    chr = extPattern.Chars(0) & extPattern.Chars(1)
                    chk = findChar(set93, chr)
                    checksum += chk * (weight + 1)
                    chr = extPattern.Chars(2)
                    chk = findChar(set93, chr)
                    checksum += chk * weight
                    weight += 1
                    If weight = 16 Then
                        weight = 1
                    End If
                    weight += 1
                    If weight = 16 Then
                        weight = 1
                    End If
                Else
                    chr = extPattern.Chars(0)
                    chk = findChar(set93, chr)
                    checksum += chk * weight
                    weight += 1
                    If weight = 16 Then
                        weight = 1
                    End If
                End If
            End If
        Next pos
        checkK = CInt(rbarcode1D.mod(checksum, 47))
        If checkCharacter Then
            paintChar(g, "", set93(checkC)(1))
            paintChar(g, "", set93(checkK)(1))
            codeText = code & set93(checkC)(0).Chars(0) & set93(checkK)(0).Chars(0)
        End If
        paintChar(g, "", "")
    End Sub

    ''' <summary>
    ''' Draws at full height (no top margin), for data characters and start/stop patterns.
    ''' </summary>
    Protected Sub paintChar(ByVal g As Graphics, ByVal patternColor As String, ByVal patternBars As String)
        paintChar2(g, patternColor, patternBars, 0)
    End Sub

    ''' <summary>
    ''' Color character "b" draws a bar; any other color character leaves a gap. Width codes are "n"
    ''' (narrowBar), "w" (widthBar), and "1" to "4" (multiples of narrowBar); any other width
    ''' character draws nothing and does not advance the cursor. patternBars must be at least as
    ''' long as patternColor. For example, "bwbwbw" with "211214" gives bar 2, space 1, bar 1, space
    ''' 2, bar 1, space 4, for 11 modules in all.
    ''' </summary>
    Protected Sub paintChar2(ByVal g As Graphics, ByVal patternColor As String, ByVal patternBars As String, ByVal bartopmargin As Integer)
        Dim cColor, cBar As Char
        Dim pos As Integer
        For pos = 0 To patternColor.Length - 1
            cColor = patternColor.Chars(pos)
            cBar = patternBars.Chars(pos)
            If cBar = "n"c Then
                addBar(g, narrowBar, cColor = "b"c, bartopmargin)
            End If
            If cBar = "w"c Then
                addBar(g, widthBar, cColor = "b"c, bartopmargin)
            End If
            If cBar = "1"c Then
                addBar(g, narrowBar, cColor = "b"c, bartopmargin)
            End If
            If cBar = "2"c Then
                addBar(g, narrowBar * 2, cColor = "b"c, bartopmargin)
            End If
            If cBar = "3"c Then
                addBar(g, narrowBar * 3, cColor = "b"c, bartopmargin)
            End If
            If cBar = "4"c Then
                addBar(g, narrowBar * 4, cColor = "b"c, bartopmargin)
            End If
        Next pos
    End Sub

    ''' <summary>
    ''' With a font set and guardBars on, guard elements are one text line (the height of "X")
    ''' longer than data bars, reaching into the text row. Resetting extraHeight to 0 afterwards
    ''' also discards any value set through BarExtraHeight.
    ''' </summary>
    Protected Sub paintGuardChar(ByVal g As Graphics, ByVal patternColor As String, ByVal patternBars As String, ByVal bartopMargin As Integer)
        If textFont IsNot Nothing AndAlso guardBars Then
            extraHeight = CInt(Fix(g.MeasureString("X", textFont).Height))
        End If
        paintChar2(g, patternColor, patternBars, bartopMargin)
        extraHeight = 0
    End Sub

    ''' <summary>
    ''' Derives the element widths and the theoretical length L for the current barTypeValue. L is
    ''' needed only when barHeightValue is 0, because the height is then L*H.
    ''' </summary>
    Protected Sub calculateSizes()
        Dim length As Integer = code.Length
        narrowBar = X
        widthBar = X * N
        If barTypeValue = INTERLEAVED25 Then
            If rbarcode1D.mod(length, 2) = 0 AndAlso checkCharacter Then
                length += 1
            End If
            If rbarcode1D.mod(length, 2) = 1 AndAlso Not checkCharacter Then
                length += 1
            End If
            If checkCharacter Then
                length += 1
            End If
            ' Example: "1234" with a check digit becomes 6 digits (3 pairs). With N=3 and X=2, L =
            ' 3*(3+6)*2 + 7*2 = 54+14 = 68.
            L = (length \ 2) * (3 + 2 * N) * X + 7 * X
        End If
        If barTypeValue = UPCA Then
            If checkCharacter Then
                length += 1
            End If
            ' Example: 11 digits plus the check digit make 12. With X=2, L = 12*7*2 + 11*2 =
            ' 168+22 = 190.
            L = length * 7 * X + 11 * X
        End If
        If barTypeValue = EAN13 Then
            L = length * 7 * X + 11 * X
        End If
        If barTypeValue = EAN8 Then
            L = length * 7 * X + 11 * X
        End If
        If barTypeValue = CODE128 OrElse barTypeValue = EAN128 Then
            If checkCharacter Then
                length += 1
            End If
            If Code128Set = "C"c Then
                ' Set C packs two digits per 11-module symbol, which gives 5.5 modules per
                ' character. For example, 10 digits plus the check make 11, and Fix(60.5+35) = 95
                ' modules.
                L = CInt(Fix(5.5 * length + 35)) * X
            Else
                L = (11 * length + 35) * X
            End If
        End If
        If barTypeValue = UPCE Then
            ' UPC-E always gets 51 modules regardless of the data length.
            L = 42 * X + 9 * X
        End If
        If barTypeValue = IND25 Then
            If checkCharacter Then
                length += 1
            End If
            L = length * (3 + 2 * N) * X + 7 * X
        End If
        If barTypeValue = MAT25 Then
            If checkCharacter Then
                length += 1
            End If
            L = length * (3 + 2 * N) * X + 7 * X
        End If
        If barTypeValue = MSI Then
            If checkCharacter Then
                length += 1
            End If
            L = length * (4 + 4 * N) * X + (1 + N) * X + (2 + N) * X
        End If
        If barTypeValue = CODABAR Then
            If checkCharacter Then
                length += 1
            End If
            L = (length + 2) * (4 + 3 * N) * X
        End If
        If barTypeValue = CODE11 Then
            If checkCharacter OrElse code.Length > 10 Then
                length += 1
            End If
            L = (length + 2 + 1) * (3 + 2 * N) * X
        End If
        If barTypeValue = POSTNET Then
            If checkCharacter Then
                length += 1
            End If
            ' POSTNET gets a fixed 10X; the length counted above does not affect it.
            L = X * 10
        End If
        If barTypeValue = BAR39 Then
            If checkCharacter Then
                length += 1
            End If
            ' Example: 3 characters plus the check make 4. With N=3, X=1 and I=1, L = 6*15 + 5*1 =
            ' 95.
            L = (length + 2) * (3 * N + 6) * X + (length + 1) * I * X
        End If
        Dim charCode As Byte
        If barTypeValue = BAR39EXT Then
            length = 0
            If checkCharacter Then
                length += 1
            End If
            Dim extPattern As String
            Dim pos As Integer
            For pos = 0 To code.Length - 1
                ' This mirrors paintBAR39Ext: the character is reduced to its low byte, bytes
                ' above 128 are skipped, and each expansion adds its length.
                charCode = CByte(AscW(code.Chars(pos)) And 255)
                If charCode <= 128 Then
                    extPattern = set39Ext(charCode)
                    length += extPattern.Length
                End If
            Next pos
            L = (length + 2) * (3 * N + 6) * X + (length + 1) * I * X
        End If
        If barTypeValue = CODE93 OrElse barTypeValue = CODE93EXT Then
            length = 0
            If checkCharacter Then
                length += 1
            End If
            Dim extPattern93 As String
            Dim pos93 As Integer
            For pos93 = 0 To code.Length - 1
                charCode = CByte(AscW(code.Chars(pos93)) And 255)
                If charCode <= 128 Then
                    extPattern93 = set39Ext(charCode)
                    If extPattern93.Length = 1 Then
                        length += 1
                    Else
                        length += 2
                    End If
                End If
            Next pos93
            L = (length + 2) * (9 * X) + (length + 1) * I * X
        End If
        ' This derivation happens only when the height is zero. The constructor sets it to 100, so
        ' it applies only after BarHeight is set to 0; the derived value then stays for later
        ' paints.
        If barHeightValue = 0 Then
            barHeightValue = CInt(Fix(L * H))
        End If
        ' These minimums keep every element at least one pixel wide and wide elements at least
        ' two.
        If narrowBar <= 0 Then
            narrowBar = 1
        End If
        If widthBar <= 1 Then
            widthBar = 2
        End If
    End Sub

    ''' <summary>
    ''' Lets a caller draw the barcode onto any Graphics, such as a printer page or an image.
    ''' </summary>
    Public Sub paintBarcode(ByVal g2 As Graphics)
        paint(g2)
    End Sub

    ''' <summary>
    ''' Left empty so the default background erase does not run; paint fills the background itself.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        paint(e.Graphics)
    End Sub

    ''' <summary>
    ''' Fills the control's rectangle with the background colour before drawing, so bars from a
    ''' previous paint do not remain.
    ''' </summary>
    Public Sub paint(ByVal g2 As Graphics)
        g2.FillRectangle(New SolidBrush(backColor), 0, 0, Size.Width, Size.Height)
        paintBasis(g2)
    End Sub

    ''' <summary>
    ''' The order of steps matters: the text is cleared, calculateSizes runs, the cursor is reset,
    ''' the data is saved and possibly tilde-expanded, one painter runs, the data is restored, and
    ''' then the text is laid out using the positions the painter recorded.
    ''' </summary>
    Protected Sub paintBasis(ByVal g As Graphics)
        codeText = ""
        calculateSizes()
        ' Runs only when Libre differs from 1, reserving at least 20 pixels above the bars.
        If Libre <> 1 AndAlso topMargin < 20 Then
            topMargin = 20
        End If
        currentX = leftMargin
        Dim ctlWidth, ctlHeight, maxSize As Integer
        Dim savedCode As String
        Dim textHeight, textGap, charWidth, supOffset, postnetOffset, ean13Offset, upcaOffset, ean8Offset, upceOffset, textOffset As Integer
        ctlWidth = Size.Width
        ctlHeight = Size.Height
        maxSize = ctlWidth
        If ctlHeight > maxSize Then
            maxSize = ctlHeight
        End If
        ' A square with the longer side of the control is filled, which covers the full control in
        ' both directions.
        g.FillRectangle(New SolidBrush(backColor), 0, 0, maxSize, maxSize)
        endOfCode = 0
        ' The painters may append check digits to code, and tilde expansion replaces it. Restoring
        ' savedCode afterwards undoes both, so the stored data is the same after every paint.
        savedCode = code
        If processTilde Then
            code = applyTilde()
        End If
        ' Each of the 17 ids has exactly one painter; an id outside that range draws only the
        ' background.
        If barTypeValue = CODE11 Then
            paintCODE11(g)
        End If
        If barTypeValue = MSI Then
            paintMSI(g)
        End If
        If barTypeValue = CODABAR Then
            paintCODABAR(g)
        End If
        If barTypeValue = BAR39 Then
            paintBAR39(g)
        End If
        If barTypeValue = BAR39EXT Then
            paintBAR39Ext(g)
        End If
        If barTypeValue = INTERLEAVED25 Then
            paintInterleaved25(g)
        End If
        If barTypeValue = CODE93 Then
            paintBAR93(g)
        End If
        If barTypeValue = EAN8 Then
            paintEAN8(g)
        End If
        If barTypeValue = EAN13 Then
            paintEAN13(g)
        End If
        If barTypeValue = UPCA Then
            paintUPCA(g)
        End If
        If barTypeValue = UPCE Then
            paintUPCE(g)
        End If
        If barTypeValue = CODE128 Then
            paintCode128(g)
        End If
        If barTypeValue = EAN128 Then
            paintEAN128(g)
        End If
        If barTypeValue = CODE93EXT Then
            paintBAR93Ext(g)
        End If
        If barTypeValue = IND25 Then
            paintIND25(g)
        End If
        If barTypeValue = MAT25 Then
            paintMAT25(g)
        End If
        If barTypeValue = POSTNET Then
            paintPOSTNET(g)
        End If
        code = savedCode
        If endOfCode = 0 Then
            endOfCode = currentX
        End If
        If codeText.Length = 0 Then
            codeText = code
        End If
        If Libre <> 1 Then
            Dim charSize As SizeF = g.MeasureString("X", textFont)
            textHeight = CInt(Fix(charSize.Height))
            If textOnTop Then
                g.DrawString("", New System.Drawing.Font(New FontFamily(""), 11.0F), New SolidBrush(fontColor), CSng(leftMargin), CSng(barHeightValue + textHeight + 1 + topMargin))
            Else
                g.DrawString("", New System.Drawing.Font(New FontFamily(""), 11.0F), New SolidBrush(fontColor), CSng(leftMargin), CSng(textHeight + 4))
            End If
        End If
        ' Without text, currentY, and therefore paintedHeight, is the bottom of the bars.
        currentY = barHeightValue + topMargin
        ' Text is drawn only when both a font and drawText are set. Each symbology-specific layout
        ' below exits early once it has drawn its text.
        If textFont IsNot Nothing AndAlso drawText Then
            textGap = 0
            Dim xSize As SizeF = g.MeasureString("X", textFont)
            charWidth = CInt(Fix(xSize.Width))
            If UPCEANSupplement2 OrElse UPCEANSupplement5 Then
                If barTypeValue = EAN8 OrElse barTypeValue = UPCA OrElse barTypeValue = UPCE OrElse barTypeValue = EAN13 Then
                    ' The text is centred over the supplement. For example, a supplement 40 pixels
                    ' wide with text 30 pixels wide gives an offset of 5. A negative offset is
                    ' clamped to 0.
                    supOffset = CInt(Fix((endSuplement - startSuplement - g.MeasureString(codeSup, textFont).Width) / 2.0F))
                    If supOffset < 0 Then
                        supOffset = 0
                    End If
                    ' The y position is 2 pixels above the shortened supplement bars, in the space
                    ' their top margin leaves free.
                    g.DrawString(codeSup, textFont, New SolidBrush(fontColor), CSng(startSuplement + supOffset), CSng(topMargin + suplementTopMargin - 2))
                End If
            End If
            If barTypeValue = POSTNET Then
                ' The POSTNET text is centred over the symbol and placed just below the tall-bar
                ' height rather than below barHeightValue.
                postnetOffset = CInt(Fix((endOfCode - leftMargin - g.MeasureString(codeText, textFont).Width) / 2.0F))
                If postnetOffset < 0 Then
                    postnetOffset = 0
                End If
                g.DrawString(codeText, textFont, New SolidBrush(fontColor), CSng(leftMargin + postnetOffset), CSng(CInt(Fix(postnetHeightTallBar + textGap + 1 + topMargin))))
                currentY = barHeightValue + textGap + 1 + topMargin
                Exit Sub
            End If
            ' The split layout needs guardBars and at least 13 text characters; otherwise the
            ' generic centred text is drawn.
            If barTypeValue = EAN13 AndAlso guardBars AndAlso codeText.Length >= 13 Then
                ean13Offset = 0
                ' The leading digit is drawn one character width left of leftMargin, so it is
                ' visible only if leftMargin is at least that wide.
                g.DrawString(codeText.Substring(0, 1), textFont, New SolidBrush(fontColor), CSng(leftMargin - charWidth), CSng(barHeightValue + textGap + 1 + topMargin))
                ' Each group is centred in its half. For example, with 84 pixels between the left
                ' guard and the center guard and text 60 pixels wide, the offset is 12.
                ean13Offset = CInt(Fix((centerGuardBarStart - leftGuardBar - g.MeasureString(codeText.Substring(1, 6), textFont).Width) / 2.0F))
                If ean13Offset < 0 Then
                    ean13Offset = 0
                End If
                g.DrawString(codeText.Substring(1, 6), textFont, New SolidBrush(fontColor), CSng(leftGuardBar + ean13Offset), CSng(barHeightValue + textGap + 1 + topMargin))
                ean13Offset = CInt(Fix((rightGuardBar - centerGuardBarEnd - g.MeasureString(codeText.Substring(7, 6), textFont).Width) / 2.0F))
                If ean13Offset < 0 Then
                    ean13Offset = 0
                End If
                g.DrawString(codeText.Substring(7, 6), textFont, New SolidBrush(fontColor), CSng(centerGuardBarEnd + ean13Offset), CSng(barHeightValue + textGap + 1 + topMargin))
                currentY = barHeightValue + textGap + 1 + topMargin
                Exit Sub
            End If
            If barTypeValue = UPCA AndAlso guardBars AndAlso codeText.Length >= 12 Then
                upcaOffset = 0
                g.DrawString(codeText.Substring(0, 1), textFont, New SolidBrush(fontColor), CSng(leftMargin - charWidth), CSng(barHeightValue + textGap + 1 + topMargin))
                upcaOffset = CInt(Fix((centerGuardBarStart - leftGuardBar - g.MeasureString(codeText.Substring(1, 5), textFont).Width) / 2.0F))
                If upcaOffset < 0 Then
                    upcaOffset = 0
                End If
                g.DrawString(codeText.Substring(1, 5), textFont, New SolidBrush(fontColor), CSng(leftGuardBar + upcaOffset), CSng(barHeightValue + textGap + 1 + topMargin))
                upcaOffset = CInt(Fix((rightGuardBar - centerGuardBarEnd - g.MeasureString(codeText.Substring(6, 5), textFont).Width) / 2.0F))
                If upcaOffset < 0 Then
                    upcaOffset = 0
                End If
                g.DrawString(codeText.Substring(6, 5), textFont, New SolidBrush(fontColor), CSng(centerGuardBarEnd + upcaOffset), CSng(barHeightValue + textGap + 1 + topMargin))
                ' The UPC-A check digit is drawn 3 pixels right of the right guard, outside the
                ' bars.
                g.DrawString(codeText.Substring(11, 1), textFont, New SolidBrush(fontColor), CSng(endOfCode + 3), CSng(barHeightValue + textGap + 1 + topMargin))
                currentY = barHeightValue + textGap + 1 + topMargin
                Exit Sub
            End If
            If barTypeValue = EAN8 AndAlso guardBars AndAlso codeText.Length >= 8 Then
                ean8Offset = 0
                ean8Offset = CInt(Fix((centerGuardBarStart - leftGuardBar - g.MeasureString(codeText.Substring(0, 4), textFont).Width) / 2.0F))
                If ean8Offset < 0 Then
                    ean8Offset = 0
                End If
                g.DrawString(codeText.Substring(0, 4), textFont, New SolidBrush(fontColor), CSng(leftGuardBar + ean8Offset), CSng(barHeightValue + textGap + 1 + topMargin))
                ean8Offset = CInt(Fix((rightGuardBar - centerGuardBarEnd - g.MeasureString(codeText.Substring(4, 4), textFont).Width) / 2.0F))
                If ean8Offset < 0 Then
                    ean8Offset = 0
                End If
                g.DrawString(codeText.Substring(4, 4), textFont, New SolidBrush(fontColor), CSng(centerGuardBarEnd + ean8Offset), CSng(barHeightValue + textGap + 1 + topMargin))
                currentY = barHeightValue + textGap + 1 + topMargin
                Exit Sub
            End If
            If barTypeValue = UPCE AndAlso guardBars Then
                upceOffset = 0
                ' The number system digit comes from the restored full code, because codeText
                ' holds only the six compressed digits.
                g.DrawString(code.Substring(0, 1), textFont, New SolidBrush(fontColor), CSng(leftMargin - charWidth), CSng(barHeightValue + textGap + 1 + topMargin))
                upceOffset = CInt(Fix((rightGuardBar - leftGuardBar - g.MeasureString(codeText, textFont).Width) / 2.0F))
                If upceOffset < 0 Then
                    upceOffset = 0
                End If
                g.DrawString(codeText, textFont, New SolidBrush(fontColor), CSng(leftGuardBar + upceOffset), CSng(barHeightValue + textGap + 1 + topMargin))
                currentY = barHeightValue + textGap + 1 + topMargin
                Exit Sub
            End If
            ' The default layout centres codeText between leftMargin and endOfCode.
            textOffset = CInt(Fix((endOfCode - leftMargin - g.MeasureString(codeText, textFont).Width) / 2.0F))
            If textOffset < 0 Then
                textOffset = 0
            End If
            If Not textOnTop Then
                g.DrawString(codeText, textFont, New SolidBrush(fontColor), CSng(leftMargin + textOffset), CSng(barHeightValue + textGap + 1 + topMargin))
            Else
                ' Top text is drawn at y=4, so topMargin must leave room above the bars for it.
                g.DrawString(codeText, textFont, New SolidBrush(fontColor), CSng(leftMargin + textOffset), 4.0F)
            End If
            currentY = barHeightValue + textGap + 1 + topMargin
        End If
    End Sub

    'Expands ~~ to ~ and ~xxx to the character with code xxx
    Private Function applyTilde() As String
        Dim pos As Integer
        Dim charCode As Integer = 0
        Dim length As Integer = code.Length
        Dim result As String = ""
        For pos = 0 To length - 1
            charCode = AscW(code.Chars(pos))
            If charCode = 126 Then
                ' A "~" in the last position has no next character and is dropped.
                If pos < length - 1 Then
                    Dim nextChar As Char = code.Chars(pos + 1)
                    If nextChar = "~"c Then
                        result = result & "~"c
                        pos += 1
                    ElseIf pos < length - 3 Then
                        Dim number As String = code.Substring(pos + 1, 3)
                        Dim value As Integer = 0
                        Try
                            value = Convert.ToInt16(number)
                        Catch ex As Exception
                            Console.Write(ex.Message)
                            value = 0
                        End Try
                        If value > 255 Then
                            value = 255
                        End If
                        result = result & ChrW(value)
                        pos += 3
                    End If
                End If
            Else
                result = result & ChrW(charCode)
            End If
        Next pos
        Return result
    End Function

    ''' <summary>
    ''' A zero width or height makes the control 300 by 300. After one paint, if the bars or text
    ''' reached past the control, the image is repainted into a bitmap of paintedWidth by
    ''' paintedHeight. Only "JPEG", "GIF" and "PNG" (exact case) write a file; any other string
    ''' writes nothing, and True is returned in every case.
    ''' </summary>
    Public Function saveToFile(ByVal filename As String, ByVal fformat As String) As Boolean
        Dim bmp As Bitmap
        Dim gr As Graphics
        If Size.Width = 0 Then
            Size = New System.Drawing.Size(300, 300)
        End If
        If Size.Height = 0 Then
            Size = New System.Drawing.Size(300, 300)
        End If
        bmp = New Bitmap(Size.Width, Size.Height)
        gr = Graphics.FromImage(bmp)
        paint(gr)
        ' paintedWidth and paintedHeight reflect the paint just done, so they are read only after
        ' the first paint.
        If Size.Width < paintedWidth OrElse Size.Height < paintedHeight Then
            gr.Dispose()
            bmp.Dispose()
            bmp = New Bitmap(paintedWidth, paintedHeight)
            gr = Graphics.FromImage(bmp)
            paint(gr)
        End If
        If fformat = "JPEG" Then
            bmp.Save(filename, ImageFormat.Jpeg)
        End If
        If fformat = "GIF" Then
            bmp.Save(filename, ImageFormat.Gif)
        End If
        If fformat = "PNG" Then
            bmp.Save(filename, ImageFormat.Png)
        End If
        gr.Dispose()
        bmp.Dispose()
        Return True
    End Function
#End Region

#Region "Properties"
    ''' <summary>
    ''' The raw data is stored as given; each painter validates or pads it at paint time.
    ''' </summary>
    <Description("Data to encode"), Category("Data")> _
    Public Property Data() As String
        Get
            Return code
        End Get
        Set(ByVal value As String)
            code = value
        End Set
    End Property

    ''' <summary>
    ''' "B" and "C" select those sets and any other character selects set A. The EAN-128 type
    ''' overwrites this value with "C".
    ''' </summary>
    <Category("Data"), Description("Data to encode")> _
    Public Property BarCode128Set() As Char
        Get
            Return Code128Set
        End Get
        Set(ByVal value As Char)
            Code128Set = value
        End Set
    End Property

    <Category("Format"), Description("Size of modules (bar's width) in pixels")> _
    Public Property Xsize() As Integer
        Get
            Return X
        End Get
        Set(ByVal value As Integer)
            X = value
        End Set
    End Property

    ''' <summary>
    ''' widthBar is X*N pixels; a product of 1 or less is raised to 2 in calculateSizes.
    ''' </summary>
    <Description("Width of wide modules (bars), as multiplier of Isize"), Category("Format")> _
    Public Property Nsize() As Integer
        Get
            Return N
        End Get
        Set(ByVal value As Integer)
            N = value
        End Set
    End Property

    ''' <summary>
    ''' In the Code 39 painters, the gap after each character is I*X pixels, with a minimum of 1.
    ''' </summary>
    <Category("Format"), Description("Space between modules (bars) as multiplier of Isize")> _
    Public Property Isize() As Integer
        Get
            Return I
        End Get
        Set(ByVal value As Integer)
            I = value
        End Set
    End Property

    <Category("Format"), Description("Barcoding symbology to use")> _
    Public Property BarType() As Integer
        Get
            Return barTypeValue
        End Get
        Set(ByVal value As Integer)
            barTypeValue = value
        End Set
    End Property

    ''' <summary>
    ''' Used only when BarHeight is 0: the height becomes L*H, where L is the theoretical length in
    ''' pixels.
    ''' </summary>
    <Description("Height of modules (bars) as multiplier of the length of the code"), Category("Format")> _
    Public Property Hsize() As Double
        Get
            Return H
        End Get
        Set(ByVal value As Double)
            H = value
        End Set
    End Property

    <Category("Format"), Description("Add checksum character")> _
    Public Property BarCheckCharacter() As Boolean
        Get
            Return checkCharacter
        End Get
        Set(ByVal value As Boolean)
            checkCharacter = value
        End Set
    End Property

    ''' <summary>
    ''' Returns currentX from the last paint, which includes leftMargin and any supplement; it is 0
    ''' before the first paint.
    ''' </summary>
    <Category("Format"), Description("Width of the painted barcode image?")> _
    Public ReadOnly Property paintedWidth() As Integer
        Get
            Return currentX
        End Get
    End Property

    ''' <summary>
    ''' Returns currentY from the last paint: the bottom of the bars, or the y where the text row
    ''' starts when text was drawn. The height of the text itself is not included.
    ''' </summary>
    <Category("Format"), Description("Height of the painted barcode image?")> _
    Public ReadOnly Property paintedHeight() As Integer
        Get
            Return currentY
        End Get
    End Property

    <Description("Add guard bars?"), Category("Format")> _
    Public Property BarguardBars() As Boolean
        Get
            Return guardBars
        End Get
        Set(ByVal value As Boolean)
            guardBars = value
        End Set
    End Property

    <Description("Color of the text"), Category("Appearance")> _
    Public Property BarFontColor() As System.Drawing.Color
        Get
            Return fontColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            fontColor = value
        End Set
    End Property

    <Description("Font of the text"), Category("Appearance")> _
    Public Property BarFont() As System.Drawing.Font
        Get
            Return textFont
        End Get
        Set(ByVal value As System.Drawing.Font)
            textFont = value
        End Set
    End Property

    <Category("Appearance"), Description("Paint value as text?")> _
    Public Property BarDrawText() As Boolean
        Get
            Return drawText
        End Get
        Set(ByVal value As Boolean)
            drawText = value
        End Set
    End Property

    <Description("A 2 digits supplement for EAN codes"), Category("Format")> _
    Public Property BarUPCEANSupplement2() As Boolean
        Get
            Return UPCEANSupplement2
        End Get
        Set(ByVal value As Boolean)
            UPCEANSupplement2 = value
        End Set
    End Property

    <Category("Format"), Description("A 5 digits supplement for EAN codes")> _
    Public Property BarUPCEANSupplement5() As Boolean
        Get
            Return UPCEANSupplement5
        End Get
        Set(ByVal value As Boolean)
            UPCEANSupplement5 = value
        End Set
    End Property

    <Category("Format"), Description("Stop character of codabar symbols")> _
    Public Property BarCODABARStopChar() As Char
        Get
            Return CODABARStopChar
        End Get
        Set(ByVal value As Char)
            CODABARStopChar = value
        End Set
    End Property

    <Category("Format"), Description("Start character of codabar symbols")> _
    Public Property BarCODABARStartChar() As Char
        Get
            Return CODABARStartChar
        End Get
        Set(ByVal value As Char)
            CODABARStartChar = value
        End Set
    End Property

    <Category("Format"), Description("UPC System")> _
    Public Property BarUPCESytem() As Char
        Get
            Return UPCESytem
        End Get
        Set(ByVal value As Char)
            UPCESytem = value
        End Set
    End Property

    <Description("Supplement"), Category("Format")> _
    Public Property BarSupplement() As String
        Get
            Return supplement
        End Get
        Set(ByVal value As String)
            supplement = value
        End Set
    End Property

    <Category("Appearance"), Description("Paint value on the top of the barcode?")> _
    Public Property BarTextOnTop() As Boolean
        Get
            Return textOnTop
        End Get
        Set(ByVal value As Boolean)
            textOnTop = value
        End Set
    End Property

    <Category("Format"), Description("Distance between main code and the supplement")> _
    Public Property BarSupSeparation() As Integer
        Get
            Return supSeparation
        End Get
        Set(ByVal value As Integer)
            supSeparation = value
        End Set
    End Property

    <Category("Format"), Description("Height the supplement")> _
    Public Property BarSupHeight() As Double
        Get
            Return supHeight
        End Get
        Set(ByVal value As Double)
            supHeight = value
        End Set
    End Property

    ''' <summary>
    ''' paintGuardChar resets this field to 0, so a value set here lasts only until the first guard
    ''' pattern is painted.
    ''' </summary>
    <Category("Format"), Description("Additional length (in pixels) of the bar guards in EAN codes")> _
    Public Property BarExtraHeight() As Integer
        Get
            Return extraHeight
        End Get
        Set(ByVal value As Integer)
            extraHeight = value
        End Set
    End Property

    <Description("Height of Tall bars in Postnet symbols"), Category("Format")> _
    Public Property BarPostnetHeightTallBar() As Double
        Get
            Return postnetHeightTallBar
        End Get
        Set(ByVal value As Double)
            postnetHeightTallBar = value
        End Set
    End Property

    <Description("Height of short bars in Postnet symbols"), Category("Format")> _
    Public Property BarPostnetHeightShortBar() As Double
        Get
            Return postnetHeightShortBar
        End Get
        Set(ByVal value As Double)
            postnetHeightShortBar = value
        End Set
    End Property

    ''' <summary>
    ''' Setting 0 makes the next paint derive the height from L*H, and that derived value is kept
    ''' afterwards.
    ''' </summary>
    <Category("Format"), Description("Height of the modules (bars) in pixels")> _
    Public Property BarHeight() As Integer
        Get
            Return barHeightValue
        End Get
        Set(ByVal value As Integer)
            barHeightValue = value
        End Set
    End Property

    <Description("Background color of the barcode"), Category("Appearance")> _
    Public Property BarBackColor() As System.Drawing.Color
        Get
            Return backColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            backColor = value
        End Set
    End Property

    <Description("Color of the modules (bars)"), Category("Appearance")> _
    Public Property BarForeColor() As System.Drawing.Color
        Get
            Return barColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            barColor = value
        End Set
    End Property

    <Category("Format"), Description("Top margin (in pixels)")> _
    Public Property BartopMargin() As Integer
        Get
            Return topMargin
        End Get
        Set(ByVal value As Integer)
            topMargin = value
        End Set
    End Property

    <Description("Left margin (in pixels)"), Category("Format")> _
    Public Property BarleftMargin() As Integer
        Get
            Return leftMargin
        End Get
        Set(ByVal value As Integer)
            leftMargin = value
        End Set
    End Property
#End Region

End Class
End Namespace
