Namespace Engine.eBank.FortisBankASC
    Friend NotInheritable Class Texts
        ''' <summary>
        ''' A first-line record must match the whole line: "20N", eleven digits 1-9 (a 0 there
        ''' rejects the line), "AFTE" or "OVBO", six digits 0-9, then "915" or "916".
        ''' </summary>
        Friend Shared ReadOnly patternFirstLine As String = "^(20N)[1-9]{11}(AFTE|OVBO)[0-9]{6}(915|916)$"
        ''' <summary>
        ''' Marks which lines are the first-line record. Keep it in step with the start of
        ''' patternFirstLine.
        ''' </summary>
        Friend Shared ReadOnly firstLineID As String = "^(20N)"
        ''' <summary>
        ''' The firstLinePart names below label parts of the first-line record, and several of them
        ''' are repeated elsewhere in this class: firstLinePartCurrency equals addValueDateAction
        ''' ("Valuta"), so renaming one does not rename the other.
        ''' </summary>
        Friend Shared ReadOnly firstLineName As String = "Version"
        Friend Shared ReadOnly firstLinePartVersion As String = "Versie"
        Friend Shared ReadOnly firstLinePartGroupAccount As String = "Groepsrekening"
        Friend Shared ReadOnly firstLinePartSortCode As String = "Sortering"
        Friend Shared ReadOnly firstLinePartDate As String = "Datum_bestand"
        Friend Shared ReadOnly firstLinePartBeginSaldo As String = "Beginsaldo"
        Friend Shared ReadOnly firstLinePartEndSaldo As String = "Eindsaldo"
        Friend Shared ReadOnly firstLinePartCurrency As String = "Valuta"

        ''' <summary>
        ''' This name shares its "337_TJ" start with girotoPostGrouping, so only a whole-string
        ''' comparison tells the two groups apart.
        ''' </summary>
        Friend Shared ReadOnly concatenateGroupName As String = "337_TJ TEKST REKENING"
        Friend Shared ReadOnly concatenateGroupLevel As String = "JJ"
        Friend Shared ReadOnly concatenateAction As String = "<Group D>/<TJ>"
        Friend Shared ReadOnly concatenateSubGroup1 As String = "First Part of Description"
        Friend Shared ReadOnly concatenateSubGroup2 As String = "Second Part of Description"

        Friend Shared ReadOnly girotoPostGrouping As String = "337_TJ"
        ''' <summary>
        ''' The "GIRO/" text in girotoPostTextToAdd belongs with this field name and with the
        ''' "337_TJ" grouping, so the three are read as one setting.
        ''' </summary>
        Friend Shared ReadOnly girotoPostFieldToCheck As String = "Vreemde_rekening"
        Friend Shared ReadOnly girotoPostTextToAdd As String = "GIRO/"

        Friend Shared ReadOnly transformDateGroup As String = "231_DATE"
        Friend Shared ReadOnly transformDateAction As String = "Date MT940"
        ''' <summary>
        ''' "Boekingsdatum" appears both here and in removeDotField1, so renaming that field means
        ''' changing both entries; the same holds for "Valutadatum" in removeDotField2 and
        ''' addValueDateField.
        ''' </summary>
        Friend Shared ReadOnly transformDateFieldToActOn As String = "Boekingsdatum"
        Friend Shared ReadOnly removeDotField1 As String = "Boekingsdatum"
        Friend Shared ReadOnly removeDotField2 As String = "Valutadatum"

        Friend Shared ReadOnly replaceConditionFieldName As String = "Credit_Debit"

        Friend Shared ReadOnly addValueDateGroup As String = "240_VALUTA"
        Friend Shared ReadOnly addValueDateAction As String = "Valuta"
        Friend Shared ReadOnly addValueDateField As String = "Valutadatum"

        ''' <summary>
        ''' This group name starts with "617", which is also the value of subGroup21.
        ''' </summary>
        Friend Shared ReadOnly statementLineGroupName As String = "617 Statement Line"
        Friend Shared ReadOnly statementLineGroupLevel As String = "D"
        ''' <summary>
        ''' The five statementPart names run from tag 18 to tag 22 with the same "940_D_" prefix and
        ''' "_tag" suffix, so each differs only in its number.
        ''' </summary>
        Friend Shared ReadOnly statementPart940_18 As String = "940_D_18_tag"
        Friend Shared ReadOnly statementPart940_19 As String = "940_D_19_tag"
        Friend Shared ReadOnly statementPart940_20 As String = "940_D_20_tag"
        Friend Shared ReadOnly statementPart940_21 As String = "940_D_21_tag"
        Friend Shared ReadOnly statementPart940_22 As String = "940_D_22_tag"
        ''' <summary>
        ''' EndMT940CsvGroupname ("-Endtag") starts with this same "-" text.
        ''' </summary>
        Friend Shared ReadOnly statementEnding As String = "-"

        ''' <summary>
        ''' In subGroup20, subGroup25 and subGroup60 the tag number follows a leading "6" ("620",
        ''' "625", "660"), but subGroup21 ("617") and subGroup86 ("621") do not follow that form.
        ''' </summary>
        Friend Shared ReadOnly subGroup20 As String = "620"
        Friend Shared ReadOnly group20 As String = "940_20_tag"
        Friend Shared ReadOnly part940_20 As String = "Referentienummer"
        ''' <summary>
        ''' Used as the prefix of the "940_20_tag" group, not of tag 20.
        ''' </summary>
        Friend Shared ReadOnly fixed940StartTag20_61 As String = ":61:"

        Friend Shared ReadOnly subGroup25 As String = "625"
        Friend Shared ReadOnly group25 As String = "940_25_tag"
        Friend Shared ReadOnly part940_25 As String = "Rekeningnummer"
        Friend Shared ReadOnly fixed940StartTag25 As String = ":25:"

        Friend Shared ReadOnly subGroup60 As String = "660"
        Friend Shared ReadOnly group60 As String = "940_60_tag"
        Friend Shared ReadOnly part940_60 As String = "Omschrijving_boeking"
        ''' <summary>
        ''' Group60 gets the ":86:" prefix, not ":60:", so the text written is set by this value and
        ''' not by the "60" in the names.
        ''' </summary>
        Friend Shared ReadOnly fixed940StartTag60 As String = ":86:"

        Friend Shared ReadOnly add940Tag21_name As String = "940_21_tag"
        ''' <summary>
        ''' This "21" entry holds ":61:" and add940Tag86_value holds ":21:". The output follows the
        ''' values, not the names.
        ''' </summary>
        Friend Shared ReadOnly add940Tag21_value As String = ":61:"
        Friend Shared ReadOnly subGroup21 As String = "617"

        Friend Shared ReadOnly add940Tag86_name As String = "940_86_tag"
        Friend Shared ReadOnly add940Tag86_value As String = ":21:"
        Friend Shared ReadOnly subGroup86 As String = "621"

        Friend Shared ReadOnly subGroupMT900 As String = "905"
        Friend Shared ReadOnly groupMT900 As String = "940_900_tag"
        Friend Shared ReadOnly partMT940_900 As String = "940_groepsnaam_900_tag"
        ''' <summary>
        ''' This start tag and fixedMT940EndTag hold the same ":" text but are separate fields, so
        ''' changing one leaves the other as it is.
        ''' </summary>
        Friend Shared ReadOnly fixedMT940StartTag As String = ":"
        ''' <summary>
        ''' Also used as a field name in the "940 Ending" step, so a change here changes that step
        ''' too.
        ''' </summary>
        Friend Shared ReadOnly fixedMT940EndTag As String = ":"

        ''' <summary>
        ''' Here "906" is the next code after subGroupMT900's "905", and it goes with the "940
        ''' Ending" group name.
        ''' </summary>
        Friend Shared ReadOnly subgroup940End As String = "906"
        Friend Shared ReadOnly groupNameEnding As String = "940 Ending"
        Friend Shared ReadOnly EndMT940CsvGroupname As String = "-Endtag"
        Friend Shared ReadOnly EndMT940CsvGroupname2 As String = "940Last"

        ''' <summary>
        ''' Same text as header1Name to header3Name without the braces. Keep the two sets equal.
        ''' </summary>
        Friend Shared ReadOnly headerTranslate As String = "1:F01FORTISBEBB0AXXX3000000293"
        ''' <summary>
        ''' This value is header2Name without its braces, and headerTranslateLast is header3Name
        ''' without its leading brace.
        ''' </summary>
        Friend Shared ReadOnly headerTranslateEnding As String = "2:I940NBP"
        Friend Shared ReadOnly headerTranslateLast As String = "4:"

        ''' <summary>
        ''' Each 930 group name matches a 940 tag group (20, 21, 25, 60, 86) with "930" in place of
        ''' "940", so adding a tag on one side means adding it on the other too.
        ''' </summary>
        Friend Shared ReadOnly part900_Groupname As String = "900ASC"
        Friend Shared ReadOnly part930_groupname As String = "930ASC"
        Friend Shared ReadOnly csvGroupLevelHeaderPart2 As String = "940ASC"
        Friend Shared ReadOnly part930_20_groupname As String = "930_20_tag"
        Friend Shared ReadOnly part930_21_groupname As String = "930_21_tag"
        Friend Shared ReadOnly part930_25_groupname As String = "930_25_tag"
        Friend Shared ReadOnly part930_60_groupname As String = "930_60_tag"
        Friend Shared ReadOnly part930_86_groupname As String = "930_86_tag"
        Friend Shared ReadOnly header1Name As String = "{1:F01FORTISBEBB0AXXX3000000293}"
        Friend Shared ReadOnly header2Name As String = "{2:I940NBP}"
        ''' <summary>
        ''' Unlike the two headers above, this header opens a brace but never closes it, so the
        ''' closing "}" must come from other text.
        ''' </summary>
        Friend Shared ReadOnly header3Name As String = "{4:"


        ''' <summary>
        ''' Removed by a literal String.Replace in GetAccountNumber, so brackets and dots are
        ''' matched as plain text.
        ''' </summary>
        Friend Shared ReadOnly eventCodePart As String = "[000]"
        ''' <summary>
        ''' Each placeholder has its own field, but begindBalancePart and endBalancePart hold the
        ''' same text, and so do currencyPart and endCurrencyPart. A String.Replace on either value
        ''' of a pair removes every copy of that text, so both placeholders are removed.
        ''' </summary>
        Friend Shared ReadOnly accountNumberPart As String = "[0000000000]"
        ''' <summary>
        ''' "[C]" stays literal text like the other placeholders, with its brackets, when matched by
        ''' String.Replace.
        ''' </summary>
        Friend Shared ReadOnly bedragGroupPart As String = "[C]"
        Friend Shared ReadOnly begindBalancePart As String = "[000000000000000.00]"
        Friend Shared ReadOnly currencyPart As String = "[EUR]"
        Friend Shared ReadOnly endBalancePart As String = "[000000000000000.00]"
        Friend Shared ReadOnly endCurrencyPart As String = "[EUR]"
    End Class
End Namespace
