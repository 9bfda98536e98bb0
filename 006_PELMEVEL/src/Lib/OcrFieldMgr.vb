' Corrects a single OCR text line for the invoice field it was read for, and returns the repaired
' text in lowercase. The line is first lowercased. Then, for every field except the two reference
' fields, spacing around punctuation is tightened. A Select Case on the lowercased field name then
' applies that field's own chain of character and word substitutions, and unknown field names fall
' to a small default set. The substitutions run strictly in sequence, so a later Replace sees the
' output of every earlier one and reordering them changes results. The deposit fields reuse the
' currency rules by calling the function recursively. The payment reference and percentage cases
' also consult the database helper and HasFirmInfo through the shared oGlobals.
Option Strict Off
Option Explicit On

Imports System.Math
Imports System.Globalization
Imports PELMEVEL.InvoiceLib
Imports PELMEVEL.Engine
Imports PELMEVEL.Engine.Util
Imports PELMEVEL.Wrapper


Namespace [Lib]
Partial Public NotInheritable Class OcrFieldMgr
	Inherits OcrEngineFieldMgr


    ' ------------------------------------------------------------------------------------
    ' Bereert een ocr regel
    ' ------------------------------------------------------------------------------------
    Friend Function CleanupLine(ByVal oGlobals As OcrLibGlobals, ByVal sFldName As String, ByVal sLine As String) As String

        ' A new database helper is created on every call, but only the payment reference case uses
        ' it.
        Dim oDB As New PELMEVEL.InvoiceLib.OcrEngineDB
        ' Holds intermediate candidates: rebuilt dates in the invoice date case, and the
        ' ReverseDate output in the currency and percentage cases. It is never returned itself; a
        ' candidate is copied into sCleanLine only when accepted.
        Dim sResult As String = ""
        Dim i As Integer
        Dim t As Integer
        Dim sSplitInfo() As String
        Dim sPart As String
        Dim sCleanLine As String
        Dim sNumberPart As String
        Dim iPos As Integer

        ' Lowercasing first means every pattern below is written in lowercase; an uppercase
        ' pattern such as "E" later can no longer occur in the text.
        sCleanLine = sLine.ToLower
        ' This removal runs for every field, including the reference fields, before any other
        ' step.
        sCleanLine = sCleanLine.Replace("5270 ", "")
        ' Reference fields keep their original spacing and punctuation gaps; all other fields get
        ' the normalisation loop.
        If sFldName.ToLower <> "reference" AndAlso sFldName.ToLower <> "reference2" Then
            ' --------------------------------------------------------------------------------------
            ' Standard bereiniging
            ' --------------------------------------------------------------------------------------
            For t = 0 To 2
                sCleanLine = sCleanLine.Replace("  ", " ")
                sCleanLine = sCleanLine.Replace("+ ", "+")
                sCleanLine = sCleanLine.Replace("- ", "-")
                sCleanLine = sCleanLine.Replace(" -", "-")
                sCleanLine = sCleanLine.Replace("/ ", "/")
                sCleanLine = sCleanLine.Replace(" /", "/")
                sCleanLine = sCleanLine.Replace(" (", "(")
                sCleanLine = sCleanLine.Replace(" )", ")")
                sCleanLine = sCleanLine.Replace(") ", ")")
                sCleanLine = sCleanLine.Replace(". ", ".")
                sCleanLine = sCleanLine.Replace(" .", ".")
                sCleanLine = sCleanLine.Replace(", ", ",")
                sCleanLine = sCleanLine.Replace(" ,", ",")
                ' Converts ">" to a period inside the loop; repeating it is harmless because
                ' nothing inside the loop produces ">" again.
                sCleanLine = sCleanLine.Replace(">", ".")
            Next
        End If
        ' Square brackets become "1" for every field before the per-field rules run, so later case
        ' rules never see "[" or "]".
        sCleanLine = sCleanLine.Replace("[", "1")
        sCleanLine = sCleanLine.Replace("]", "1")

        ' Matches on the lowercased field name, so callers may pass any casing; an unlisted name
        ' falls through to Case Else.
        Select Case sFldName.ToLower
            ' Periods and apostrophes are stripped from payment references before the keyword
            ' lookup, so the lookup sees the stripped text.
            Case "payment reference"
                sCleanLine = sCleanLine.Replace("|", "1")
                sCleanLine = sCleanLine.Replace(Chr(127), "*")
                sCleanLine = sCleanLine.Replace(".", "")
                sCleanLine = sCleanLine.Replace("]", "1")
                sCleanLine = sCleanLine.Replace("'", "")
                ' The letter-to-digit fixes and space removal below run only when NotKeywordExist
                ' returns False for this line; otherwise the line keeps its letters and spaces.
                If Not oDB.NotKeywordExist(oGlobals, sFldName, sCleanLine, False, True) Then
                    ' Converts z to 2, removes all spaces and converts o to 0, leaving a compact
                    ' run of characters.
                    sCleanLine = sCleanLine.Replace("z", "2")
                    sCleanLine = sCleanLine.Replace(" ", "")
                    sCleanLine = sCleanLine.Replace("o", "0")

                    sCleanLine = sCleanLine.Replace("1 6", "16")
                End If

            ' Special fields use a comma-to-period conversion and full space removal, with no
            ' letter-to-digit mapping beyond "|" to "1".
            Case "special field"
                sCleanLine = sCleanLine.Replace("|", "1")
                sCleanLine = sCleanLine.Replace(",", ".")
                sCleanLine = sCleanLine.Replace(Chr(127), "*")
                sCleanLine = sCleanLine.Replace("'", "")
                sCleanLine = sCleanLine.Replace(" ", "")


            ' Account numbers mix bank words with digits, so broad letter-to-digit swaps are
            ' applied and then specific words damaged by those swaps are restored.
            Case "account number"
                sCleanLine = sCleanLine.Replace("|", "1").ToLower
                sCleanLine = sCleanLine.Replace(",", ".")
                ' Drops one specific word together with its trailing space.
                sCleanLine = sCleanLine.Replace("fortis ", "")
                ' These four lines glue two specific words to their neighbours by dropping the
                ' adjoining space, so each word stays attached to the digits next to it.
                sCleanLine = sCleanLine.Replace("rabo ", "rabo")
                sCleanLine = sCleanLine.Replace(" rabo", "rabo")
                sCleanLine = sCleanLine.Replace("abna ", "abna")
                sCleanLine = sCleanLine.Replace(" abna", "abna")
                ' Every o becomes 0 here; the next two lines restore two letter sequences that
                ' this swap would otherwise break.
                sCleanLine = sCleanLine.Replace("o", "0")
                sCleanLine = sCleanLine.Replace("abr0", "abro")
                sCleanLine = sCleanLine.Replace("amr0", "amro")
                ' Every i becomes 1; the next two lines turn "1ban" and "1ng" back into "iban" and
                ' "ing".
                sCleanLine = sCleanLine.Replace("i", "1")
                sCleanLine = sCleanLine.Replace("1ban", "iban")
                sCleanLine = sCleanLine.Replace("1ng", "ing")
                ' The z-to-2 swap is skipped for the whole line when it contains "blz", so that
                ' word survives intact.
                If sCleanLine.IndexOf("blz") = -1 Then
                    sCleanLine = sCleanLine.Replace("z", "2")
                End If
                ' When the line has exactly two hyphens (three parts) and at least one space, all
                ' spaces are removed. Example: "rek nr 12-34-56" becomes "reknr12-34-56".
                If sCleanLine.Split("-").Length = 3 Then
                    If sCleanLine.Split(" ").Length >= 2 Then
                        sCleanLine = sCleanLine.Replace(" ", "")
                    End If
                End If
                ' Must precede the general s-to-5 swap on the next line, otherwise "41s" would
                ' become "415" instead of "418".
                sCleanLine = sCleanLine.Replace("41s", "418")
                ' After this line no s remains, which is why the "s" handling above had to come
                ' first.
                sCleanLine = sCleanLine.Replace("s", "5")
                sCleanLine = sCleanLine.Replace(Chr(127), "-")
                sCleanLine = sCleanLine.Replace("'", "")
                ' Restores the word "account", whose o was turned into 0 by the o-to-0 swap above.
                sCleanLine = sCleanLine.Replace("cc0u", "ccou")
                sCleanLine = sCleanLine.Replace(".1 1", ".11")

            ' VAT numbers get the longest chain: generic swaps first, then fixes for specific
            ' misread prefixes and suffixes, and finally length-based checks.
            Case "vat number"
                ' Runs before the o-to-0 swap below, which would otherwise turn "boi" into "b0i".
                sCleanLine = sCleanLine.Replace("boi", "b01")

                sCleanLine = sCleanLine.Replace("|", "1")
                sCleanLine = sCleanLine.Replace(",", ".")
                sCleanLine = sCleanLine.Replace(":", " ")
                sCleanLine = sCleanLine.Replace("b@", "be")
                ' From here on every o and q is 0, so the later patterns are written with 0.
                sCleanLine = sCleanLine.Replace("o", "0")
                sCleanLine = sCleanLine.Replace("q", "0")
                sCleanLine = sCleanLine.Replace("4i", "41")
                sCleanLine = sCleanLine.Replace("7i", "71")
                sCleanLine = sCleanLine.Replace("6l", "61")

                sCleanLine = sCleanLine.Replace("b0l", "b01")
                sCleanLine = sCleanLine.Replace(".b.0i", ".b.01")
                sCleanLine = sCleanLine.Replace(".t5", ".15")
                sCleanLine = sCleanLine.Replace("bc1", "b01")
                sCleanLine = sCleanLine.Replace("z", "2")
                sCleanLine = sCleanLine.Replace("?", "2")
                sCleanLine = sCleanLine.Replace(Chr(127), "*")
                sCleanLine = sCleanLine.Replace("42'!", "424")
                sCleanLine = sCleanLine.Replace("'", "")
                sCleanLine = sCleanLine.Replace("bh", "be")
                sCleanLine = sCleanLine.Replace("2s", "28")
                sCleanLine = sCleanLine.Replace("1 s", "18")
                sCleanLine = sCleanLine.Replace("û", "0")

                ' These lines repair misread country-prefix sequences that begin with "nl".
                sCleanLine = sCleanLine.Replace("nu00", "nl00")
                sCleanLine = sCleanLine.Replace("nlb0", "nl80")
                sCleanLine = sCleanLine.Replace("nls1", "nl81")
                sCleanLine = sCleanLine.Replace("iml", "nl")
                sCleanLine = sCleanLine.Replace("nl0c", "nl00")
                sCleanLine = sCleanLine.Replace("kl00", "nl00")

                sCleanLine = sCleanLine.Replace("b0i", "b01")
                sCleanLine = sCleanLine.Replace("s0i", "b01")
                sCleanLine = sCleanLine.Replace(".nl", "nl")
                sCleanLine = sCleanLine.Replace("n0mmer", "nommer")
                ' Every "n1" becomes "nl"; this is only safe because the lines above have already
                ' settled their own "n1"-like patterns.
                sCleanLine = sCleanLine.Replace("n1", "nl")
                sCleanLine = sCleanLine.Replace("4s6", "456")
                ' The ends-with test only decides whether to act; Replace then changes every
                ' occurrence of ".6.01" in the line, not just the final one. The next check works
                ' the same way for ".8.01".
                If sCleanLine.Length > 5 AndAlso sCleanLine.Substring(sCleanLine.Length - 5) = ".6.01" Then
                    sCleanLine = sCleanLine.Replace(".6.01", ".b.01")
                End If
                If sCleanLine.Length > 5 AndAlso sCleanLine.Substring(sCleanLine.Length - 5) = ".8.01" Then
                    sCleanLine = sCleanLine.Replace(".8.01", ".b.01")
                End If
                ' Requires more than 10 characters, so short values ending in ".801" are left
                ' alone.
                If sCleanLine.Length > 10 AndAlso sCleanLine.Substring(sCleanLine.Length - 4) = ".801" Then
                    sCleanLine = sCleanLine.Replace(".801", ".b01")
                End If

                ' A compact value of 14 characters starting with "nl" matches the layout nl + 9
                ' digits + b + 2 digits (for example nl123456789b01), so any d in it is taken as a
                ' 0.
                If sCleanLine.Length = 14 AndAlso sCleanLine.Substring(0, 2) = "nl" Then
                    sCleanLine = sCleanLine.Replace("d", "0")
                End If


                ' Only an 18-character value that starts with "nl" and ends in ".601" gets that
                ' suffix turned into ".b01".
                If sCleanLine.Length = 18 AndAlso sCleanLine.Substring(0, 2) = "nl" AndAlso sCleanLine.Substring(sCleanLine.Length - 4) = ".601" Then
                    sCleanLine = sCleanLine.Replace(".601", ".b01")
                End If


                ' Applies only when the line contains a period, has exactly one slash and is 14
                ' characters long; "7/" then becomes "77 ", which adds one character.
                If sCleanLine.IndexOf(".") > -1 Then
                    sSplitInfo = sCleanLine.Split("/")
                    If sSplitInfo.Length = 2 AndAlso sCleanLine.Length = 14 Then
                        sCleanLine = sCleanLine.Replace("7/", "77 ")
                    End If
                End If

            ' Phone and fax numbers use digit-oriented swaps, keeping the same "blz" exemption for
            ' z as account numbers.
            Case "phone/fax number"
                sCleanLine = sCleanLine.Replace("|", "1")
                sCleanLine = sCleanLine.Replace("i", "1")
                If sCleanLine.IndexOf("blz") = -1 Then
                    sCleanLine = sCleanLine.Replace("z", "2")
                End If
                sCleanLine = sCleanLine.Replace("s", "5")
                sCleanLine = sCleanLine.Replace("'", "")
                sCleanLine = sCleanLine.Replace(",", ".")
                sCleanLine = sCleanLine.Replace("$", "5")
                sCleanLine = sCleanLine.Replace("l/", "1/")
                sCleanLine = sCleanLine.Replace("g/", "9/")
                sCleanLine = sCleanLine.Replace("(o)", "(0)")
                sCleanLine = sCleanLine.Replace("(ol3)", "(013)")
            ' Invoice numbers first repair label words such as "factuur", then strip bracket and
            ' tilde noise; when the line is mostly numeric, separators are also removed.
            Case "invoice number"
                ' Must run before "|" becomes "1" on the next line, or this pattern would never
                ' match.
                sCleanLine = sCleanLine.Replace("| ~~", "")
                sCleanLine = sCleanLine.Replace("|", "1")

                sCleanLine = sCleanLine.Replace("faetuur", "factuur")
                sCleanLine = sCleanLine.Replace("facmur", "factuur")

                sCleanLine = sCleanLine.Replace("facturatie", "")

                sCleanLine = sCleanLine.Replace("num" & Chr(127) & "ro", "numero")

                sCleanLine = sCleanLine.Replace("f" & Chr(127) & "tuur", "factuur")
                sCleanLine = sCleanLine.Replace("n ?", "n?")
                sCleanLine = sCleanLine.Replace("mmm", "mm")
                sCleanLine = sCleanLine.Replace("fa c tu u rnummer", "factuurnummer")
                sCleanLine = sCleanLine.Replace("f act u urn u mm er", "factuurnummer")
                ' This is the first trim in this case; surrounding spaces are removed before the
                ' "j101" fix.
                sCleanLine = sCleanLine.ToLower.Trim.Replace("j101", "101")


                sCleanLine = sCleanLine.Replace("~", "")
                sCleanLine = sCleanLine.Replace("|", "l")
                sCleanLine = sCleanLine.Replace("[", "l")
                sCleanLine = sCleanLine.Replace("]", "1")
                sCleanLine = sCleanLine.Replace("}", "")
                sCleanLine = sCleanLine.Replace("{", "")
                sCleanLine = sCleanLine.Replace(Chr(127) & "/", "")
                sCleanLine = sCleanLine.Replace("?", "")
                sCleanLine = sCleanLine.Replace("l/l", "1/1")
                ' Turns "rol" into "01"; the next few lines undo letter-to-digit damage inside
                ' specific words.
                sCleanLine = sCleanLine.ToLower.Replace("rol", "01")
                sCleanLine = sCleanLine.Replace("s1mpl1f1ee", "simplifiee")
                sCleanLine = sCleanLine.Replace("fact1ue", "facture")
                sCleanLine = sCleanLine.Replace("1n", "in")
                sCleanLine = sCleanLine.Replace("me1", "mei")
                sCleanLine = sCleanLine.Replace("ö", "0")
                sCleanLine = sCleanLine.Replace("ç", "0")

                ' The project's IsNumeric overload is called with 60. Only when it returns True
                ' are periods, commas and brackets stripped and the remaining look-alike letters
                ' turned into digits.
                If IsNumeric(sCleanLine, 60) = True Then
                    sCleanLine = sCleanLine.Replace(".", "")
                    sCleanLine = sCleanLine.Replace(",", "")
                    sCleanLine = sCleanLine.Replace("o", "0")
                    sCleanLine = sCleanLine.Replace("?", "0")
                    sCleanLine = sCleanLine.Replace(Chr(127), "11")
                    sCleanLine = sCleanLine.Replace("$", "3")
                    sCleanLine = sCleanLine.Replace(")", "")
                    sCleanLine = sCleanLine.Replace("(", "")
                    sCleanLine = sCleanLine.Replace("=", "")
                End If
                sCleanLine = sCleanLine.Replace("b0n", "bon")

            ' Customer and chamber-of-commerce numbers remove punctuation noise, swap o to 0,
            ' restore the words damaged by that swap, and then close single spaces between digits.
            Case "customer number", "kvk number"
                sCleanLine = sCleanLine.Replace("|", "1")
                sCleanLine = sCleanLine.Replace("~", "")
                sCleanLine = sCleanLine.Replace("|", "l")
                sCleanLine = sCleanLine.Replace("[", "l")
                sCleanLine = sCleanLine.Replace("]", "1")
                sCleanLine = sCleanLine.Replace(":", "")
                sCleanLine = sCleanLine.Replace("}", "")
                sCleanLine = sCleanLine.Replace("{", "")
                sCleanLine = sCleanLine.Replace("'", "")
                sCleanLine = sCleanLine.Replace("?", "")
                sCleanLine = sCleanLine.Replace(";", "")
                ' Every o becomes 0 here; the next five lines put the o back in label fragments
                ' such as "code", "no", "mo" and "co".
                sCleanLine = sCleanLine.Replace("o", "0")

                sCleanLine = sCleanLine.Replace("0eb", "oeb")
                sCleanLine = sCleanLine.Replace("c0de", "code")
                sCleanLine = sCleanLine.Replace("n0", "no")
                sCleanLine = sCleanLine.Replace("m0", "mo")
                sCleanLine = sCleanLine.Replace("c0", "co")
                sPart = ""

                ' Rebuilds the line character by character. Before appending a digit whose
                ' character two places back is also a digit, the buffer is trimmed, which drops
                ' one space sitting between them. Example: "12 34" becomes "1234". Because the
                ' test needs i > 2, a gap at index 1, as in "1 2", is kept.
                i = 0
                Do While i < sCleanLine.Length
                    ' Trim works on the whole buffer, so it also drops any leading spaces
                    ' collected so far, not just the trailing one.
                    If i > 2 AndAlso Char.IsDigit(sCleanLine.Chars(i)) AndAlso Char.IsDigit(sCleanLine.Chars(i - 2)) Then
                        sPart = sPart.Trim
                    End If
                    sPart = sPart & sCleanLine.Chars(i)
                    i = i + 1
                Loop
                sCleanLine = sPart


            ' PO and order numbers share the invoice-number noise removal and add fixes for
            ' misread year fragments.
            Case "invoice po number", "order number"
                ' Year repairs run before the general symbol stripping so their source patterns
                ' are still intact.
                sCleanLine = sCleanLine.Replace("20u8", "2008")
                sCleanLine = sCleanLine.Replace("0 *", "0")
                sCleanLine = sCleanLine.Replace("2üu8", "2008")
                sCleanLine = sCleanLine.Replace("|", "1")
                sCleanLine = sCleanLine.Replace("~", "")
                sCleanLine = sCleanLine.Replace("|", "l")
                sCleanLine = sCleanLine.Replace("[", "l")
                sCleanLine = sCleanLine.Replace("]", "1")
                sCleanLine = sCleanLine.Replace(":", "")
                sCleanLine = sCleanLine.Replace("}", "")
                sCleanLine = sCleanLine.Replace("{", "")
                sCleanLine = sCleanLine.Replace(Chr(127) & "/", "")
                sCleanLine = sCleanLine.Replace("'", "")
                sCleanLine = sCleanLine.Replace("?", "")
                sCleanLine = sCleanLine.Replace(";", "")
                sCleanLine = sCleanLine.Replace("dxi", "dx1")
                sCleanLine = sCleanLine.Replace("0x", "dx")

                ' Uses the same IsNumeric(…, 60) gate as invoice numbers; only then are separators
                ' and brackets stripped and look-alike characters turned into digits.
                If IsNumeric(sCleanLine, 60) = True Then
                    sCleanLine = sCleanLine.Replace(".", "")
                    sCleanLine = sCleanLine.Replace(",", "")
                    sCleanLine = sCleanLine.Replace("o", "0")
                    sCleanLine = sCleanLine.Replace("?", "0")
                    sCleanLine = sCleanLine.Replace(Chr(127), "11")
                    sCleanLine = sCleanLine.Replace("$", "3")
                    sCleanLine = sCleanLine.Replace(")", "")
                    sCleanLine = sCleanLine.Replace("(", "")
                End If
                ' Produces uppercase "IOR" in an otherwise lowercase result; no later pattern in
                ' this case matches it.
                sCleanLine = sCleanLine.Replace("i0r", "IOR")
                ' Turns every "s0" into "so"; the next line restores a zero in the "soso" case.
                ' Example: "s0s0123" becomes "soso123", then "sos0123".
                sCleanLine = sCleanLine.Replace("s0", "so")
                sCleanLine = sCleanLine.Replace("soso", "sos0")
                sCleanLine = sCleanLine.Replace("v0", "vo")
                sCleanLine = sCleanLine.Replace("9g2", "902")

            ' Invoice dates go through, in order: space repair, a long list of literal misread
            ' fixes, letter-to-digit swaps, separator recovery for fixed-length numeric dates, and
            ' finally rejoining of four-token text dates.
            Case "invoice date"
                ' When the first space follows a single character, the last space is removed. The
                ' change is kept only if the new line does not still have a space at index 1.
                ' Example: "1 5-03-2007" becomes "15-03-2007", while "1 5 maart 2007" stays
                ' unchanged.
                If sCleanLine.IndexOf(" ") = 1 Then
                    iPos = sCleanLine.LastIndexOf(" ")
                    sNumberPart = sCleanLine.Substring(0, iPos) & sCleanLine.Substring(iPos + 1)
                    If sNumberPart.IndexOf(" ") <> 1 Then
                        sCleanLine = sNumberPart
                    End If
                End If

                sCleanLine = sCleanLine.Replace("30 1 1 2007", "30 11 2007")

                sCleanLine = sCleanLine.Replace("200?", "2007")
                sCleanLine = sCleanLine.Replace("200»", "2009")
                sCleanLine = sCleanLine.Replace("2uu9", "2009")
                sCleanLine = sCleanLine.Replace("200/9", "2009")
                sCleanLine = sCleanLine.Replace("üv", "07")

                sCleanLine = sCleanLine.Replace("2 0 07", "2007")
                sCleanLine = sCleanLine.Replace("s007", "2007")

                sCleanLine = sCleanLine.Replace("woensdag", "")

                sCleanLine = sCleanLine.Replace("2 307", "2007")
                sCleanLine = sCleanLine.Replace("80cto", "8 octo")
                sCleanLine = sCleanLine.Replace("10kto", "1 octo")
                sCleanLine = sCleanLine.Replace("1 1 juli", "11 juli")

                sCleanLine = sCleanLine.Replace("1 1 october", "11 october")
                sCleanLine = sCleanLine.Replace("30cto", "3 octo")
                sCleanLine = sCleanLine.Replace("1 1 mrt", "11 mrt")


                sCleanLine = sCleanLine.Replace("declaratiedatum:", "")


                sCleanLine = sCleanLine.Replace("¡ê", "2")
                sCleanLine = sCleanLine.Replace("l8", "18")
                sCleanLine = sCleanLine.Replace("a30", "30")
                sCleanLine = sCleanLine.Replace(";i", "2")

                sCleanLine = sCleanLine.Replace(" sept ", " sep ")
                sCleanLine = sCleanLine.Replace("-sept-", " sep ")

                sCleanLine = sCleanLine.Replace(" mei.", " mei ")
                sCleanLine = sCleanLine.Replace("auqustus", "augustus")

                ' Stars are turned into hyphens only if the resulting text passes the standard
                ' IsDate check in the current culture; otherwise the stars stay until they are
                ' stripped later.
                If IsDate(sCleanLine.Replace("*", "-")) = True Then
                    sCleanLine = sCleanLine.Replace("*", "-")
                End If

                If sCleanLine.ToLower.Trim.IndexOf("2 5 september 2 007") <> -1 Then
                    sCleanLine = sCleanLine.ToLower.Replace("2 5 september 2 007", "25 september 2007")
                End If

                sCleanLine = sCleanLine.Replace("19aug.", "19 aug ")
                sCleanLine = sCleanLine.Replace("5eptember", "september")
                sCleanLine = sCleanLine.Replace("sept.", "september ")

                sCleanLine = sCleanLine.Replace("donderdag", "")
                sCleanLine = sCleanLine.Replace("apni", "april")
                sCleanLine = sCleanLine.Replace("januah", "januari")

                ' Character code 127 becomes "*" here, and the "*" removal a few lines below then
                ' deletes it, so this character is effectively dropped from dates.
                sCleanLine = sCleanLine.Replace(Chr(127), "*")

                ' The following lines turn an o before a digit into 0, such as "o7" into "07", and
                ' "1o" into "10".
                sCleanLine = sCleanLine.Replace("(i)", "0")
                sCleanLine = sCleanLine.Replace("o0", "00")
                sCleanLine = sCleanLine.Replace("o1", "01")
                sCleanLine = sCleanLine.Replace("o2", "02")
                sCleanLine = sCleanLine.Replace("o3", "03")
                sCleanLine = sCleanLine.Replace("o4", "04")
                sCleanLine = sCleanLine.Replace("o5", "05")
                sCleanLine = sCleanLine.Replace("o6", "06")
                sCleanLine = sCleanLine.Replace("o7", "07")
                sCleanLine = sCleanLine.Replace("o8", "08")
                sCleanLine = sCleanLine.Replace("o9", "09")
                sCleanLine = sCleanLine.Replace("1o", "10")

                sCleanLine = sCleanLine.Replace("ol-", "01-")
                sCleanLine = sCleanLine.Replace("ll-", "11-")
                sCleanLine = sCleanLine.Replace("(1", "0")
                sCleanLine = sCleanLine.Replace("-0" & Chr(34) & "1", "-04")
                sCleanLine = sCleanLine.Replace("~", "")
                sCleanLine = sCleanLine.Replace(":", " ")
                ' All stars are deleted here, including any left over after the IsDate test above.
                sCleanLine = sCleanLine.Replace("*", "")
                sCleanLine = sCleanLine.Replace("_", "")
                sCleanLine = sCleanLine.Replace("/^006", "/2006")
                sCleanLine = sCleanLine.Replace("/?007", "/2007")
                sCleanLine = sCleanLine.Replace("01/200/", "01/2007")
                sCleanLine = sCleanLine.Replace("?", "")
                sCleanLine = sCleanLine.Replace(",", ".")
                sCleanLine = sCleanLine.Replace("%", "7-")
                sCleanLine = sCleanLine.Replace(",'", "/")
                sCleanLine = sCleanLine.Replace("-ju1-", "-jul-")
                sCleanLine = sCleanLine.Replace("-juh-", "-jun-")
                sCleanLine = sCleanLine.Replace("iuni", "juni")
                sCleanLine = sCleanLine.Replace("apri1", "april")
                sCleanLine = sCleanLine.Replace("oktober", "october")
                sCleanLine = sCleanLine.Replace("mai2004", "mai 2004")

                sCleanLine = sCleanLine.Replace("mai2004", "mai 2004")

                sCleanLine = sCleanLine.Replace("pq avril", "29 avril")

                sCleanLine = sCleanLine.Replace("/00/2004", "/05/2004")
                sCleanLine = sCleanLine.Replace("31/04", "30/04")
                sCleanLine = sCleanLine.Replace("161.3/2004", "16/03/2004")

                sCleanLine = sCleanLine.Replace("24.03 o 04", "24.03.04")
                sCleanLine = sCleanLine.Replace("6-0/", "6-07")


                sCleanLine = sCleanLine.Replace("april2", "april.2")

                sCleanLine = sCleanLine.Replace("20u/i", "2007")
                sCleanLine = sCleanLine.Replace("0/i", "07")
                sCleanLine = sCleanLine.Replace("-u/", "-07")
                sCleanLine = sCleanLine.Replace("20u/", "2007")
                sCleanLine = sCleanLine.Replace("20u", "2007")

                sCleanLine = sCleanLine.Replace("mai 200/", "mai 2007")
                sCleanLine = sCleanLine.Replace("30105/2007", "30/05/2007")

                sCleanLine = sCleanLine.Replace("g/", "9/")
                sCleanLine = sCleanLine.Replace("avr-", "avr.-")

                sCleanLine = sCleanLine.Replace("mai 900t", "mai 2007")
                sCleanLine = sCleanLine.Replace("juin 200!", "juin 2007")
                sCleanLine = sCleanLine.Replace("13d7/2007", "13/07/2007")
                sCleanLine = sCleanLine.Replace("2ee7", "2007")
                sCleanLine = sCleanLine.Replace("200..7", "2007")

                sCleanLine = sCleanLine.Replace(".jul 2007", "jul.2007")
                sCleanLine = sCleanLine.Replace(".gul 2007", ".jul.2007")
                sCleanLine = sCleanLine.Replace("ii.jul", "11.jul")
                sCleanLine = sCleanLine.Replace(".u(.", ".07.")
                sCleanLine = sCleanLine.Replace("9r/", "28/")

                ' An i before any digit becomes 1, for example "i5" becomes "15"; the next block
                ' handles i after a digit.
                sCleanLine = sCleanLine.Replace("i0", "10")
                sCleanLine = sCleanLine.Replace("i1", "11")
                sCleanLine = sCleanLine.Replace("i2", "12")
                sCleanLine = sCleanLine.Replace("i3", "13")
                sCleanLine = sCleanLine.Replace("i4", "14")
                sCleanLine = sCleanLine.Replace("i5", "15")
                sCleanLine = sCleanLine.Replace("i6", "16")
                sCleanLine = sCleanLine.Replace("i7", "17")
                sCleanLine = sCleanLine.Replace("i8", "18")
                sCleanLine = sCleanLine.Replace("i9", "19")

                ' Only the digits 0, 1 and 2 are handled when followed by i, plus "ii." at the end
                ' of a day.
                sCleanLine = sCleanLine.Replace("0i", "01")
                sCleanLine = sCleanLine.Replace("1i", "11")
                sCleanLine = sCleanLine.Replace("2i", "21")
                sCleanLine = sCleanLine.Replace("ii.", "11.")
                sCleanLine = sCleanLine.Replace("me1", "mei")
                sCleanLine = sCleanLine.Replace("'0", "0")
                sCleanLine = sCleanLine.Replace("/2u07", "/2007")
                sCleanLine = sCleanLine.Replace("200!", "2008")
                sCleanLine = sCleanLine.Replace("-1 0-", "-10-")
                sCleanLine = sCleanLine.Replace("-1 2-", "-12-")

                sCleanLine = sCleanLine.Replace("2dd9", "2009").Replace("2d", "20")
                sCleanLine = sCleanLine.Replace("ol", "01")
                sCleanLine = sCleanLine.Replace("mr}", "mrt")
                sCleanLine = sCleanLine.Replace("200$", "2008")
                sCleanLine = sCleanLine.Replace("200s", "2008")
                sCleanLine = sCleanLine.Replace("2 00 9", "2009")
                sCleanLine = sCleanLine.Replace(".februari ", " februari ")

                sCleanLine = sCleanLine.Replace("mit", "mrt")
                sCleanLine = sCleanLine.Replace("januaii", "januari")
                sCleanLine = sCleanLine.Replace("1 1 maart", "11 maart")

                sCleanLine = sCleanLine.Replace("1 4 mei", "14 mei")
                sCleanLine = sCleanLine.Replace("1 1 februari", "11 februari")
                sCleanLine = sCleanLine.Replace("&' factuurdatum", "factuurdatum")

                sCleanLine = sCleanLine.Replace(";", " ")

                ' Closing brackets become slashes only when the line already has a slash after its
                ' first character.
                If sCleanLine.IndexOf("/") > 0 Then
                    sCleanLine = sCleanLine.Replace(")", "/")
                End If

                ' The caret swap to hyphen follows the same rule as the star swap: it is kept only
                ' if the result parses as a date.
                If IsDate(sCleanLine.Replace("^", "-")) = True Then
                    sCleanLine = sCleanLine.Replace("^", "-")
                End If
                sCleanLine = sCleanLine.Replace("1 9-", "19-")
                ' An unspaced 14-character value containing "december" gets spaces around the
                ' month. Example: "12december2007" becomes "12 december 2007".
                If sCleanLine.IndexOf("december") > -1 AndAlso sCleanLine.Length = 14 AndAlso sCleanLine.IndexOf(" ") = -1 Then
                    sCleanLine = sCleanLine.Replace("december", " december ")
                End If

                ' An 8-character value with "1" at index 2 or 5 is treated as dd?mm?yy, with the
                ' separator misread as "1".
                If sCleanLine.Length = 8 Then
                    If sCleanLine.Substring(2, 1) = "1" OrElse sCleanLine.Substring(5, 1) = "1" Then
                        ' A numeric value with "1" at only one of the two separator positions is
                        ' left unchanged and the case ends. Only when both positions read "1", or
                        ' the value is not accepted as numeric, is a rebuild attempted.
                        If IsNumeric(sCleanLine, 100) AndAlso (sCleanLine.Substring(2, 1) <> "1" OrElse sCleanLine.Substring(5, 1) <> "1") Then
                            Exit Select
                        End If

                        ' Rebuilds from positions 0-1, 3-4 and 6-7. Example: "12103107" becomes
                        ' "12/03/07". The rebuild is kept only if the nl-NL date check accepts it.
                        sResult = sCleanLine.Substring(0, 2) & "/" & sCleanLine.Substring(3, 2) & "/" & sCleanLine.Substring(6, 2)
                        ' The nl-NL check reads the first part as the day. A rejected candidate is
                        ' discarded, and sCleanLine stays as it was.
                        If IsDate(sResult, New System.Globalization.CultureInfo("nl-NL")) = False Then
                            sResult = sCleanLine
                        Else
                            sCleanLine = sResult
                        End If
                    End If
                End If

                ' A 9-character value is taken as d?mm?yyyy. Example: "1103.2007" has "1" at index
                ' 1 and is rebuilt as "1/03/2007".
                If sCleanLine.Length = 9 Then
                    If sCleanLine.Substring(1, 1) = "1" OrElse sCleanLine.Substring(4, 1) = "1" Then
                        sResult = sCleanLine.Substring(0, 1) & "/" & sCleanLine.Substring(2, 2) & "/" & sCleanLine.Substring(5, 4)
                        If IsDate(sResult, New System.Globalization.CultureInfo("nl-NL")) = False Then
                            sResult = sCleanLine
                        Else
                            sCleanLine = sResult
                        End If
                    End If
                End If
                ' A 10-character value is first tried as dd?mm?yyyy. Example: "15103/2007" becomes
                ' "15/03/2007".
                If sCleanLine.Length = 10 Then
                    If sCleanLine.Substring(2, 1) = "1" OrElse sCleanLine.Substring(5, 1) = "1" Then
                        sResult = sCleanLine.Substring(0, 2) & "/" & sCleanLine.Substring(3, 2) & "/" & sCleanLine.Substring(6, 4)
                        If IsDate(sResult, New System.Globalization.CultureInfo("nl-NL")) = False Then
                            sResult = sCleanLine
                        Else
                            sCleanLine = sResult
                        End If
                    End If
                    ' A second attempt reads yyyy?mm?dd from the possibly updated line. Example:
                    ' "2007103115" becomes "2007/03/15". A value already rebuilt above has digits
                    ' at indexes 4 and 7 only if its day or month has a "1" there.
                    If sCleanLine.Substring(4, 1) = "1" OrElse sCleanLine.Substring(7, 1) = "1" Then
                        sResult = sCleanLine.Substring(0, 4) & "/" & sCleanLine.Substring(5, 2) & "/" & sCleanLine.Substring(8, 2)
                        If IsDate(sResult, New System.Globalization.CultureInfo("nl-NL")) = False Then
                            sResult = sCleanLine
                        Else
                            sCleanLine = sResult
                        End If
                    End If
                End If

                ' The z-to-2 and o-to-0 swaps are applied only when IsNumericDate returns True for
                ' the line.
                If IsNumericDate(sCleanLine) = True Then
                    sCleanLine = sCleanLine.Replace("z", "2")
                    sCleanLine = sCleanLine.Replace("o", "0")
                End If

                sCleanLine = sCleanLine.Replace("9006", "2006")
                sCleanLine = sCleanLine.Replace("-i-", "-1-")

                ' When a line mixes hyphens and periods, all hyphens become periods, so one
                ' separator style remains.
                If sCleanLine.IndexOf("-") <> -1 AndAlso sCleanLine.IndexOf(".") <> -1 Then
                    sCleanLine = sCleanLine.Replace("-", ".")
                End If

                ' A line that IsNumeric(…, 75) accepts is returned as is; the token rejoining
                ' below is only for text dates.
                If IsNumeric(sCleanLine, 75) = True Then
                    Exit Select
                End If

                ' Rejoining only runs for lines with exactly four space-separated tokens; any
                ' other count ends the case.
                sSplitInfo = sCleanLine.Split(" ")
                If sSplitInfo.Length <> 4 Then
                    Exit Select
                End If

                ' A fourth token of "zb" is dropped, leaving the first three tokens.
                If sSplitInfo(3) = "zb" Then
                    sCleanLine = sSplitInfo(0) & " " & sSplitInfo(1) & " " & sSplitInfo(2)
                    Exit Select
                End If

                ' If the second token is accepted by IsLetters, the last two tokens are joined.
                ' Example: "15 maart 20 07" becomes "15 maart 2007".
                If IsLetters(sSplitInfo(1), 100) = True Then
                    sCleanLine = sSplitInfo(0) & " " & sSplitInfo(1) & " " & sSplitInfo(2) & sSplitInfo(3)
                    Exit Select
                Else
                    ' Otherwise, if the third token is letters and the first is numeric, the first
                    ' two tokens are joined. Example: "1 5 maart 2007" becomes "15 maart 2007".
                    If IsLetters(sSplitInfo(2), 100) = True Then
                        If IsNumeric(sSplitInfo(0), 100) = True Then
                            sCleanLine = sSplitInfo(0) & sSplitInfo(1) & " " & sSplitInfo(2) & " " & sSplitInfo(3)
                            Exit Select
                        End If
                    End If
                End If
            ' Deposit lines are cleaned as amounts, then one word damaged by that pass is
            ' restored.
            Case "deposit", "depositback"
                ' The recursive call re-runs the lowercasing, the "5270 " removal, the spacing
                ' loop and the bracket swaps on the already cleaned line before applying the
                ' currency rules.
                sCleanLine = CleanupLine(oGlobals, "currency list", sCleanLine)

                ' Needed because the currency rules turn every l into 1, which breaks this word.
                sCleanLine = sCleanLine.Replace("1eeggoed", "leeggoed")

            ' Currency lines that look like dates are blanked; the rest get decimal-ending
            ' repairs, letter-to-digit swaps and currency-symbol normalisation.
            Case "currency list"
                ' Date rejection only applies from 8 characters up, so short amounts are never
                ' blanked by it.
                If sCleanLine.Length >= 8 Then
                    If IsDate(sCleanLine) = True Then
                        sCleanLine = ""
                        Exit Select
                    End If
                    ' If the ReverseDate output is at least 8 long, parses as a date and has no
                    ' comma or period at index 7, the line is blanked. A value with a decimal
                    ' separator at that position is kept as an amount.
                    sResult = ReverseDate(Defines.DocumentLanguage.None, sCleanLine)
                    If sResult.Length >= 8 AndAlso sResult.Chars(7) <> ","c AndAlso sResult.Chars(7) <> "."c AndAlso IsDate(sResult) = True Then
                        sCleanLine = ""
                        Exit Select
                    End If
                End If

                ' A 3-character value starting with a comma gets a leading zero. Example: ",50"
                ' becomes "0,50".
                If sCleanLine.Length = 3 Then
                    If sCleanLine.Substring(0, 1) = "," Then
                        sCleanLine = sCleanLine.Replace(",", "0,")
                    End If
                End If
                ' For 4 to 7 characters accepted by IsNumeric(…, 80): a star becomes the decimal
                ' point if no period or comma exists, so "12*50" becomes "12.50".
                If sCleanLine.Length > 3 AndAlso sCleanLine.Length < 8 AndAlso IsNumeric(sCleanLine, 80) = True Then
                    If sCleanLine.IndexOf("*") > -1 AndAlso sCleanLine.IndexOf(".") < 0 AndAlso
                    sCleanLine.IndexOf(",") < 0 Then
                        sCleanLine = sCleanLine.Replace("*", ".")
                    End If
                    ' A euro value ending in ",." gets ".00" in place of that ending. Example:
                    ' "€12,." becomes "€12.00".
                    If sCleanLine.IndexOf("€") > -1 AndAlso sCleanLine.Substring(sCleanLine.Length - 2) = ",." Then
                        sCleanLine = sCleanLine.Replace(",.", ".00")
                    End If
                End If
                ' A 5- or 6-character value with " =" and no separator gets ".00" in its place.
                ' Example: "125 =" becomes "125.00".
                If sCleanLine.Length > 4 AndAlso sCleanLine.Length < 7 AndAlso sCleanLine.IndexOf(" =") > -1 AndAlso
sCleanLine.IndexOf(",") = -1 AndAlso sCleanLine.IndexOf(".") = -1 Then
                    sCleanLine = sCleanLine.Replace(" =", ".00")
                End If

                ' Removes a leading "pi " prefix, but only when text follows it.
                If sCleanLine.Length > 3 AndAlso sCleanLine.Substring(0, 3) = "pi " Then
                    sCleanLine = sCleanLine.Substring(3)
                End If


                sCleanLine = sCleanLine.Replace("$1855", "s1855")

                sCleanLine = sCleanLine.Replace(",00z", ",00%")

                ' A digit followed by c after a comma or period is read as a trailing zero.
                ' Example: "12,5c" becomes "12,50".
                sCleanLine = sCleanLine.Replace(",0c", ",00").Replace(".0c", ".00")
                sCleanLine = sCleanLine.Replace(",1c", ",10").Replace(".1c", ".10")
                sCleanLine = sCleanLine.Replace(",2c", ",20").Replace(".2c", ".20")
                sCleanLine = sCleanLine.Replace(",3c", ",30").Replace(".3c", ".30")
                sCleanLine = sCleanLine.Replace(",4c", ",40").Replace(".4c", ".40")
                sCleanLine = sCleanLine.Replace(",5c", ",50").Replace(".5c", ".50")
                sCleanLine = sCleanLine.Replace(",6c", ",60").Replace(".6c", ".60")
                sCleanLine = sCleanLine.Replace(",7c", ",70").Replace(".7c", ".70")
                sCleanLine = sCleanLine.Replace(",8c", ",80").Replace(".8c", ".80").Replace(".c8", ".08")
                sCleanLine = sCleanLine.Replace(",9c", ",90").Replace(".9c", ".90")
                sCleanLine = sCleanLine.Replace("?", "1")
                sCleanLine = sCleanLine.Replace("?", "2")
                sCleanLine = sCleanLine.Replace("?", "3")
                sCleanLine = sCleanLine.Replace("?", "4")
                sCleanLine = sCleanLine.Replace("?", "5")
                sCleanLine = sCleanLine.Replace("?", "6")
                sCleanLine = sCleanLine.Replace("?", "7")
                sCleanLine = sCleanLine.Replace("?", "8")
                sCleanLine = sCleanLine.Replace("?", "9")

                ' Stars are removed before the loop below, so the "**" markers that loop writes
                ' stay in the result.
                sCleanLine = sCleanLine.Replace("*", "")
                sCleanLine = sCleanLine.Replace(" .", ".")
                sCleanLine = sCleanLine.Replace("i/", "")

                ' After these two lines no i or l remains, so the i and l patterns in the loop
                ' below only see characters created inside the loop itself.
                sCleanLine = sCleanLine.Replace("i", "1")
                sCleanLine = sCleanLine.Replace("l", "1")
                sCleanLine = sCleanLine.Replace("?", "2")

                ' The loop runs once for each digit 0 to 9 and applies each pattern with that
                ' digit.
                For t = 0 To 9
                    ' A digit, an opening bracket and the loop digit collapse into "**", which
                    ' turns three characters into two.
                    sCleanLine = sCleanLine.Replace("0(" & t.ToString, "**")
                    sCleanLine = sCleanLine.Replace("1(" & t.ToString, "**")
                    sCleanLine = sCleanLine.Replace("2(" & t.ToString, "**")
                    sCleanLine = sCleanLine.Replace("3(" & t.ToString, "**")
                    sCleanLine = sCleanLine.Replace("4(" & t.ToString, "**")
                    sCleanLine = sCleanLine.Replace("5(" & t.ToString, "**")
                    sCleanLine = sCleanLine.Replace("6(" & t.ToString, "**")
                    sCleanLine = sCleanLine.Replace("7(" & t.ToString, "**")
                    sCleanLine = sCleanLine.Replace("8(" & t.ToString, "**")
                    sCleanLine = sCleanLine.Replace("9(" & t.ToString, "**")
                    ' A loop digit followed by ")0" collapses to "**". For the other digits the
                    ' closing bracket pattern matches only when the digit after ")k" equals the
                    ' leading loop digit.
                    sCleanLine = sCleanLine.Replace(t.ToString & ")0", "**")
                    sCleanLine = sCleanLine.Replace(t.ToString & ")1" & t.ToString, "**")
                    sCleanLine = sCleanLine.Replace(t.ToString & ")2" & t.ToString, "**")
                    sCleanLine = sCleanLine.Replace(t.ToString & ")3" & t.ToString, "**")
                    sCleanLine = sCleanLine.Replace(t.ToString & ")4" & t.ToString, "**")
                    sCleanLine = sCleanLine.Replace(t.ToString & ")5" & t.ToString, "**")
                    sCleanLine = sCleanLine.Replace(t.ToString & ")6" & t.ToString, "**")
                    sCleanLine = sCleanLine.Replace(t.ToString & ")7" & t.ToString, "**")
                    sCleanLine = sCleanLine.Replace(t.ToString & ")8" & t.ToString, "**")
                    sCleanLine = sCleanLine.Replace(t.ToString & ")9" & t.ToString, "**")

                    ' A t, i or l between a separator and a digit becomes 1, with or without a
                    ' space after the separator. Example: "12,t5" becomes "12,15".
                    sCleanLine = sCleanLine.Replace("," & "t" & t.ToString, "," & "1" & t.ToString)
                    sCleanLine = sCleanLine.Replace("." & "t" & t.ToString, "." & "1" & t.ToString)
                    sCleanLine = sCleanLine.Replace("," & "i" & t.ToString, "," & "1" & t.ToString)
                    sCleanLine = sCleanLine.Replace("." & "i" & t.ToString, "." & "1" & t.ToString)
                    sCleanLine = sCleanLine.Replace("," & "l" & t.ToString, "," & "1" & t.ToString)
                    sCleanLine = sCleanLine.Replace("." & "l" & t.ToString, "." & "1" & t.ToString)

                    sCleanLine = sCleanLine.Replace(", " & "t" & t.ToString, "," & "1" & t.ToString)
                    sCleanLine = sCleanLine.Replace(". " & "t" & t.ToString, "." & "1" & t.ToString)
                    sCleanLine = sCleanLine.Replace(", " & "i" & t.ToString, "," & "1" & t.ToString)
                    sCleanLine = sCleanLine.Replace(". " & "i" & t.ToString, "." & "1" & t.ToString)
                    sCleanLine = sCleanLine.Replace(", " & "l" & t.ToString, "," & "1" & t.ToString)
                    sCleanLine = sCleanLine.Replace(". " & "l" & t.ToString, "." & "1" & t.ToString)

                    ' A digit followed by i, l or t and then a period or comma gets a 1 in the
                    ' middle. When a space follows instead, the space becomes a period. Example:
                    ' "2t 50" becomes "21.50".
                    sCleanLine = sCleanLine.Replace(t.ToString & "i" & ".", t.ToString & "1" & ".")
                    sCleanLine = sCleanLine.Replace(t.ToString & "i" & " ", t.ToString & "1" & ".")
                    sCleanLine = sCleanLine.Replace(t.ToString & "i" & ",", t.ToString & "1" & ",")

                    sCleanLine = sCleanLine.Replace(t.ToString & "l" & ".", t.ToString & "1" & ".")
                    sCleanLine = sCleanLine.Replace(t.ToString & "l" & " ", t.ToString & "1" & ".")
                    sCleanLine = sCleanLine.Replace(t.ToString & "l" & ",", t.ToString & "1" & ",")

                    sCleanLine = sCleanLine.Replace(t.ToString & "t" & ".", t.ToString & "1" & ".")
                    sCleanLine = sCleanLine.Replace(t.ToString & "t" & " ", t.ToString & "1" & ".")
                    sCleanLine = sCleanLine.Replace(t.ToString & "t" & ",", t.ToString & "1" & ",")
                Next

                ' Brackets left over from the loop are removed.
                sCleanLine = sCleanLine.Replace("(", "")
                sCleanLine = sCleanLine.Replace(")", "")

                ' Only these six digit pairs split by a single space are joined; other split
                ' digits stay apart.
                sCleanLine = sCleanLine.Replace("1 1", "11")
                sCleanLine = sCleanLine.Replace("1 7", "17")
                sCleanLine = sCleanLine.Replace("7 1", "71")
                sCleanLine = sCleanLine.Replace("1 2", "12")
                sCleanLine = sCleanLine.Replace("1 8", "18")
                sCleanLine = sCleanLine.Replace("3 1", "31")

                sCleanLine = sCleanLine.Replace("0 " & Chr(127) & " 7", "0,7")
                sCleanLine = sCleanLine.Replace("'1" & Chr(34) & "1", "44")
                sCleanLine = sCleanLine.Replace(",'1", "4")
                sCleanLine = sCleanLine.Replace("_", "")

                sCleanLine = sCleanLine.Replace("/", "")
                sCleanLine = sCleanLine.Replace(Chr(34), ".")
                sCleanLine = sCleanLine.Replace("\", "")
                ' A zero followed by a hyphen gets a space instead, splitting the value at that
                ' point.
                sCleanLine = sCleanLine.Replace("0-", "0 ")
                sCleanLine = sCleanLine.Replace(Chr(127) & "000", "€ ")
                sCleanLine = sCleanLine.Replace(Chr(127) & "00", "€ ")
                sCleanLine = sCleanLine.Replace("o0", "00")
                sCleanLine = sCleanLine.Replace("0o", "00")
                sCleanLine = sCleanLine.Replace("..", "")
                ' Trailing dash notations are rewritten: ":-" and ".-" become "€ ", and ",-"
                ' becomes ".00". Example: "12,-" becomes "12.00".
                sCleanLine = sCleanLine.Replace(":-", "€ ")
                sCleanLine = sCleanLine.Replace(",-", ".00")
                sCleanLine = sCleanLine.Replace(",,", ".")
                sCleanLine = sCleanLine.Replace(".-", "€ ")
                sCleanLine = sCleanLine.Replace(",¡ª", ".00")
                sCleanLine = sCleanLine.Replace("?", "€")
                sCleanLine = sCleanLine.Replace("E", "€")
                sCleanLine = sCleanLine.Replace("z", "2")
                sCleanLine = sCleanLine.Replace("'", "")

                ' The trim comes after all symbol rewrites, so spaces they leave at the ends are
                ' removed, while the space inside "€ " markers is kept.
                sCleanLine = sCleanLine.Trim
                sCleanLine = sCleanLine.Replace(";", ".")
                sCleanLine = sCleanLine.Replace("e!2", "e12")
                ' ",==" must be handled before ",=". Otherwise "12,==" would become "12,00="
                ' instead of "12,00".
                sCleanLine = sCleanLine.Replace(",00,", ",00")
                sCleanLine = sCleanLine.Replace(",==", ",00")
                sCleanLine = sCleanLine.Replace(",=", ",00")

            ' Percentage lines are blanked when they parse as a date, as a reversed date, or when
            ' HasFirmInfo reports company information. The rest get the same letter-to-digit
            ' repairs as amounts, plus percent-sign fixes.
            Case "percentage list"
                ' Unlike the currency case, there is no minimum length here, so any line that
                ' parses as a date is blanked.
                If IsDate(sCleanLine) = True Then
                    sCleanLine = ""
                    Exit Select
                End If
                sResult = ReverseDate(Defines.DocumentLanguage.None, sCleanLine)
                If IsDate(sResult) = True Then
                    sCleanLine = ""
                    Exit Select
                End If
                ' The True argument is passed unchanged to HasFirmInfo; any positive answer blanks
                ' the line.
                If HasFirmInfo(oGlobals, sCleanLine, True) = True Then
                    sCleanLine = ""
                    Exit Select
                End If


                ' Every l becomes 1, and the next two lines restore the words "laag" and "nul".
                sCleanLine = sCleanLine.Replace("l", "1")
                sCleanLine = sCleanLine.Replace("1aag", "laag")
                sCleanLine = sCleanLine.Replace("nu1", "nul")
                sCleanLine = sCleanLine.Replace(",00z", ",00%")
                sCleanLine = sCleanLine.Replace(Chr(127) & ")", "%)")
                sCleanLine = sCleanLine.Replace("(", "")
                sCleanLine = sCleanLine.Replace(")", "")

                sCleanLine = sCleanLine.Replace("?o", "%")

                ' These fragments are rewritten to a rate with a percent sign. Example: "se6"
                ' becomes "6%".
                sCleanLine = sCleanLine.Replace("se25", "25%")
                sCleanLine = sCleanLine.Replace("se12", "12%")
                sCleanLine = sCleanLine.Replace("se6", "6%")

                sCleanLine = sCleanLine.Replace(",00z", ",00%")
                sCleanLine = sCleanLine.Replace(",0c", ",00").Replace(".0c", ".00")
                sCleanLine = sCleanLine.Replace(",5c", ",50").Replace(".5c", ".50")
                sCleanLine = sCleanLine.Replace("?", "1")
                sCleanLine = sCleanLine.Replace("?", "2")
                sCleanLine = sCleanLine.Replace("?", "3")
                sCleanLine = sCleanLine.Replace("?", "4")
                sCleanLine = sCleanLine.Replace("?", "5")
                sCleanLine = sCleanLine.Replace("?", "6")
                sCleanLine = sCleanLine.Replace("?", "7")
                sCleanLine = sCleanLine.Replace("?", "8")
                sCleanLine = sCleanLine.Replace("?", "9")

                sCleanLine = sCleanLine.Replace("*", "")
                sCleanLine = sCleanLine.Replace("(", "")
                sCleanLine = sCleanLine.Replace(")", "")
                sCleanLine = sCleanLine.Replace("1 9 %", "19 %")

                sCleanLine = sCleanLine.Replace("$%", "6%")
                sCleanLine = sCleanLine.Replace(".t.w.", "btw")
                ' The loop repeats the currency case's t/i/l-to-1 repairs for each digit 0 to 9,
                ' and also turns a colon before a digit into a period.
                For t = 0 To 9
                    sCleanLine = sCleanLine.Replace("," & "t" & t.ToString, "," & "1" & t.ToString)
                    sCleanLine = sCleanLine.Replace("." & "t" & t.ToString, "." & "1" & t.ToString)
                    sCleanLine = sCleanLine.Replace("," & "i" & t.ToString, "," & "1" & t.ToString)
                    sCleanLine = sCleanLine.Replace("." & "i" & t.ToString, "." & "1" & t.ToString)
                    sCleanLine = sCleanLine.Replace("," & "l" & t.ToString, "," & "1" & t.ToString)
                    sCleanLine = sCleanLine.Replace("." & "l" & t.ToString, "." & "1" & t.ToString)

                    sCleanLine = sCleanLine.Replace(", " & "t" & t.ToString, "," & "1" & t.ToString)
                    sCleanLine = sCleanLine.Replace(". " & "t" & t.ToString, "." & "1" & t.ToString)
                    sCleanLine = sCleanLine.Replace(", " & "i" & t.ToString, "," & "1" & t.ToString)
                    sCleanLine = sCleanLine.Replace(". " & "i" & t.ToString, "." & "1" & t.ToString)
                    sCleanLine = sCleanLine.Replace(", " & "l" & t.ToString, "," & "1" & t.ToString)
                    sCleanLine = sCleanLine.Replace(". " & "l" & t.ToString, "." & "1" & t.ToString)

                    sCleanLine = sCleanLine.Replace(":" & t.ToString, "." & t.ToString)

                    sCleanLine = sCleanLine.Replace(t.ToString & "i" & ".", t.ToString & "1" & ".")
                    sCleanLine = sCleanLine.Replace(t.ToString & "i" & " ", t.ToString & "1" & ".")
                    sCleanLine = sCleanLine.Replace(t.ToString & "i" & ",", t.ToString & "1" & ",")

                    sCleanLine = sCleanLine.Replace(t.ToString & "l" & ".", t.ToString & "1" & ".")
                    sCleanLine = sCleanLine.Replace(t.ToString & "l" & " ", t.ToString & "1" & ".")
                    sCleanLine = sCleanLine.Replace(t.ToString & "l" & ",", t.ToString & "1" & ",")

                    sCleanLine = sCleanLine.Replace(t.ToString & "t" & ".", t.ToString & "1" & ".")
                    sCleanLine = sCleanLine.Replace(t.ToString & "t" & " ", t.ToString & "1" & ".")
                    sCleanLine = sCleanLine.Replace(t.ToString & "t" & ",", t.ToString & "1" & ",")
                Next
                ' Without a following digit, a t, i or l right after a separator still becomes 1,
                ' so text such as "19,t" becomes "19,1".
                sCleanLine = sCleanLine.Replace("," & "t", "," & "1")
                sCleanLine = sCleanLine.Replace("." & "t", "." & "1")
                sCleanLine = sCleanLine.Replace("," & "i", "," & "1")
                sCleanLine = sCleanLine.Replace("." & "i", "." & "1")
                sCleanLine = sCleanLine.Replace("," & "l", "," & "1")
                sCleanLine = sCleanLine.Replace("." & "l", "." & "1")

                sCleanLine = sCleanLine.Replace(", " & "t", "," & "1")
                sCleanLine = sCleanLine.Replace(". " & "t", "." & "1")
                sCleanLine = sCleanLine.Replace(", " & "i", "," & "1")
                sCleanLine = sCleanLine.Replace(". " & "i", "." & "1")
                sCleanLine = sCleanLine.Replace(", " & "l", "," & "1")
                sCleanLine = sCleanLine.Replace(". " & "l", "." & "1")

                ' Colons before 0 or 5 become periods, and a t, i or l before ".0", ".5", ",0" or
                ' ",5" (or a space with 0 or 5) becomes 1. Example: "i 5" becomes "1.5".
                sCleanLine = sCleanLine.Replace(":0", ".0")
                sCleanLine = sCleanLine.Replace(":5", ".5")

                sCleanLine = sCleanLine.Replace("i.0", "1.0")
                sCleanLine = sCleanLine.Replace("i.5", "1.5")
                sCleanLine = sCleanLine.Replace("i 0", "1.0")
                sCleanLine = sCleanLine.Replace("i 5", "1.5")
                sCleanLine = sCleanLine.Replace("i,0", "1,0")
                sCleanLine = sCleanLine.Replace("i,5", "1,5")

                sCleanLine = sCleanLine.Replace("l.0", "1.0")
                sCleanLine = sCleanLine.Replace("l.5", "1.5")
                sCleanLine = sCleanLine.Replace("l 0", "1.0")
                sCleanLine = sCleanLine.Replace("l 5", "1.5")
                sCleanLine = sCleanLine.Replace("l,0", "1,0")
                sCleanLine = sCleanLine.Replace("l,5", "1,5")

                sCleanLine = sCleanLine.Replace("t.0", "1.0")
                sCleanLine = sCleanLine.Replace("t.5", "1.5")
                sCleanLine = sCleanLine.Replace("t 0", "1.0")
                sCleanLine = sCleanLine.Replace("t 5", "1.5")
                sCleanLine = sCleanLine.Replace("t,0", "1,0")
                sCleanLine = sCleanLine.Replace("t,5", "1,5")

                sCleanLine = sCleanLine.Replace("_", "")
                sCleanLine = sCleanLine.Replace("+", "")
                sCleanLine = sCleanLine.Replace(Chr(34), "")

                sCleanLine = sCleanLine.Replace("\", "")
                sCleanLine = sCleanLine.Replace(Chr(127) & "00", ".00")
                sCleanLine = sCleanLine.Replace(Chr(127) & "000", ".000")
                sCleanLine = sCleanLine.Replace("o0", "00")
                sCleanLine = sCleanLine.Replace("0o", "00")
                sCleanLine = sCleanLine.Replace("..", "")
                ' Trailing dash notations become ".00" or ",00" here instead of the euro marker
                ' used for amounts.
                sCleanLine = sCleanLine.Replace(":-", ".00")
                sCleanLine = sCleanLine.Replace(",-", ",00")
                sCleanLine = sCleanLine.Replace(".-", ".00")
                sCleanLine = sCleanLine.Replace("?", "€")
                ' Every remaining e becomes "€", including inside words, after the word fixes
                ' above have already run.
                sCleanLine = sCleanLine.Replace("e", "€")
                sCleanLine = sCleanLine.Replace("tva", "")

                sCleanLine = sCleanLine.Trim

            ' Table totals only repair label words and strip a few symbols; digits are not
            ' touched.
            Case "table total"

                sCleanLine = sCleanLine.Replace("be" & Chr(127) & "estbear", "belastbaar")
                sCleanLine = sCleanLine.Replace("nettobed" & Chr(127) & "ag", "nettobedrag")

                sCleanLine = sCleanLine.Replace("tetaal", "totaal")
                sCleanLine = sCleanLine.Replace("totael", "totaal")
                sCleanLine = sCleanLine.Replace("toeaal", "totaal")
                sCleanLine = sCleanLine.Replace("lotaal", "totaal")
                sCleanLine = sCleanLine.Replace("lotaal", "totaal")
                sCleanLine = sCleanLine.Replace("lotaal", "totaal")
                ' Every "ii" becomes "ij" anywhere in the line.
                sCleanLine = sCleanLine.Replace("ii", "ij")
                sCleanLine = sCleanLine.Replace(Chr(127), "*")
                sCleanLine = sCleanLine.Replace("'", "")

            ' Field names that match no case get only the pipe-to-1 and code-127-to-star swaps.
            Case Else

                sCleanLine = sCleanLine.Replace("|", "1")
                sCleanLine = sCleanLine.Replace(Chr(127), "*")
        End Select

        ' Callers receive the corrected text even when a case left it unchanged; for the blanked
        ' date-like list lines it is the empty string.
        Return sCleanLine
    End Function


End Class
End Namespace
