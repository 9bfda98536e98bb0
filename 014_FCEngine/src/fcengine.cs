/*
 * Declares the named integer codes this namespace uses for languages, locks, page and image
 * grouping, recognition, verification, barcodes, code pages, images and export settings. It
 * contains no methods, so each type here only ties member names to fixed numbers. Most enums
 * number their members densely from zero, which makes the zero member the value that default(T)
 * and any unassigned field of that type hold. Several others leave gaps. Two, barcode type and
 * barcode orientation, use single-bit values whose composite members are bitwise ORs of them. Some
 * pairs of enums share member names or numbers across separate types, and a numeric cast between
 * such types keeps its meaning only where the numbers line up.
 */
namespace FCEngine
{
    /// <summary>
    /// Identifiers are explicit and not contiguous: after FCLI_Ukrainian = 78 the next member is
    /// FCLI_Japanese = 95, and more gaps follow at 103, 125, 136 and beyond. An int taken from a
    /// gap casts to a value with no named member, and Enum.IsDefined returns false for it.
    /// FCLI_Null = 0 is what an unassigned field of this type holds.
    /// </summary>
    public enum LanguageIdEnum
    {
        FCLI_Null = 0,
        FCLI_EnglishUnitedStates = 1,
        FCLI_EnglishUnitedKingdom = 2,
        FCLI_EnglishAustralian = 3,
        FCLI_EnglishCanadian = 4,
        FCLI_EnglishNewZealand = 5,
        FCLI_EnglishIreland = 6,
        FCLI_EnglishSouthAfrica = 7,
        FCLI_EnglishJamaica = 8,
        FCLI_EnglishCaribbean = 9,
        FCLI_EnglishBelize = 10,
        FCLI_EnglishTrinidad = 11,
        FCLI_Bulgarian = 12,
        FCLI_Czech = 13,
        FCLI_Danish = 14,
        FCLI_GermanStandard = 15,
        FCLI_GermanSwiss = 16,
        FCLI_GermanAustrian = 17,
        FCLI_GermanLuxembourg = 18,
        FCLI_GermanLiechtenstein = 19,
        FCLI_Greek = 20,
        FCLI_SpanishTraditionalSort = 21,
        FCLI_SpanishMexican = 22,
        FCLI_SpanishModernSort = 23,
        FCLI_SpanishGuatemala = 24,
        FCLI_SpanishCostaRica = 25,
        FCLI_SpanishPanama = 26,
        FCLI_SpanishDominicanRepublic = 27,
        FCLI_SpanishVenezuela = 28,
        FCLI_SpanishColombia = 29,
        FCLI_SpanishPeru = 30,
        FCLI_SpanishArgentina = 31,
        FCLI_SpanishEcuador = 32,
        FCLI_SpanishChile = 33,
        FCLI_SpanishUruguay = 34,
        FCLI_SpanishParaguay = 35,
        FCLI_SpanishBolivia = 36,
        FCLI_SpanishElSalvador = 37,
        FCLI_SpanishHonduras = 38,
        FCLI_SpanishNicaragua = 39,
        FCLI_SpanishPuertoRico = 40,
        FCLI_Finnish = 41,
        FCLI_FrenchStandard = 42,
        FCLI_FrenchBelgian = 43,
        FCLI_FrenchCanadian = 44,
        FCLI_FrenchSwiss = 45,
        FCLI_FrenchLuxembourg = 46,
        FCLI_Hungarian = 47,
        FCLI_Icelandic = 48,
        FCLI_ItalianStandard = 49,
        FCLI_ItalianSwiss = 50,
        FCLI_DutchStandard = 51,
        FCLI_DutchBelgian = 52,
        FCLI_NorwegianBokmal = 53,
        FCLI_NorwegianNynorsk = 54,
        FCLI_Polish = 55,
        FCLI_PortugueseBrazilian = 56,
        FCLI_PortugueseStandard = 57,
        FCLI_Romanian = 58,
        FCLI_Russian = 59,
        FCLI_Croatian = 60,
        FCLI_SerbianLatin = 61,
        FCLI_SerbianCyrillic = 62,
        FCLI_Slovak = 63,
        FCLI_Swedish = 64,
        FCLI_SwedishFinland = 65,
        FCLI_Turkish = 66,
        FCLI_Slovenian = 67,
        FCLI_Afrikaans = 68,
        FCLI_Albanian = 69,
        FCLI_Basque = 70,
        FCLI_Belarusian = 71,
        FCLI_Catalan = 72,
        FCLI_Estonian = 73,
        FCLI_Faeroese = 74,
        FCLI_Indonesian = 75,
        FCLI_Latvian = 76,
        FCLI_Lithuanian = 77,
        FCLI_Ukrainian = 78,
        FCLI_Japanese = 95,
        FCLI_Korean = 96,
        FCLI_KoreanJohab = 97,
        FCLI_ChinesePRC = 98,
        FCLI_ChineseSingapore = 99,
        FCLI_Thai = 100,
        FCLI_ChineseTaiwan = 101,
        FCLI_ChineseHongKong = 102,
        FCLI_Hebrew = 104,
        FCLI_Macedonian = 105,
        FCLI_Swahili = 106,
        FCLI_Tatar = 107,
        FCLI_Irish = 108,
        FCLI_Tagalog = 109,
        /// <summary>
        /// FCLI_User falls in the same numbering run as the named languages, between 109 and 111,
        /// so a numeric range test alone does not separate it from them.
        /// </summary>
        FCLI_User = 110,
        FCLI_MalayMalaysian = 111,
        FCLI_MalayBruneiDarussalam = 112,
        FCLI_Maori = 113,
        FCLI_RomanianMoldavia = 114,
        FCLI_RhaetoRomanic = 115,
        FCLI_Breton = 116,
        FCLI_Esperanto = 117,
        FCLI_Fijian = 118,
        FCLI_Hawaiian = 119,
        FCLI_Latin = 120,
        FCLI_Provencal = 121,
        FCLI_Samoan = 122,
        FCLI_Welsh = 123,
        FCLI_Chechen = 124,
        FCLI_CrimeanTatar = 126,
        FCLI_Mongol = 127,
        FCLI_Ossetic = 128,
        FCLI_Kabardian = 129,
        FCLI_Yiddish = 130,
        FCLI_ArmenianEastern = 131,
        FCLI_ArmenianWestern = 132,
        FCLI_ArmenianGrabar = 133,
        /// <summary>
        /// German variants are spread across 15–19, 134 and 291–295, so grouping identifiers by
        /// base language needs an explicit list rather than a numeric range.
        /// </summary>
        FCLI_GermanNewSpelling = 134,
        FCLI_RussianOldSpelling = 135,
        FCLI_AzeriCyrillic = 137,
        FCLI_AzeriLatin = 138,
        FCLI_ChineseMacau = 141,
        FCLI_EnglishPhilippines = 142,
        FCLI_EnglishZimbabwe = 143,
        FCLI_FrenchMonaco = 145,
        FCLI_GaelicScottish = 146,
        FCLI_Kazakh = 153,
        FCLI_Lappish = 157,
        FCLI_LithuanianClassic = 158,
        FCLI_Maltese = 160,
        FCLI_RussianMoldavia = 167,
        FCLI_Sorbian = 170,
        FCLI_Tswana = 176,
        FCLI_UzbekCyrillic = 179,
        FCLI_UzbekLatin = 180,
        FCLI_Xhosa = 182,
        FCLI_Zulu = 183,
        FCLI_Abkhaz = 185,
        FCLI_Adyghe = 186,
        FCLI_Awar = 187,
        FCLI_Agul = 188,
        FCLI_Altaic = 189,
        FCLI_Aymara = 190,
        FCLI_Bashkir = 191,
        FCLI_Bemba = 192,
        FCLI_Blackfoot = 193,
        FCLI_Bugotu = 194,
        FCLI_Buryat = 195,
        FCLI_Chamorro = 196,
        FCLI_Chukcha = 197,
        FCLI_Chuvash = 198,
        FCLI_Corsican = 199,
        FCLI_Crow = 200,
        FCLI_Dargwa = 201,
        FCLI_Dungan = 202,
        FCLI_EskimoCyrillic = 203,
        FCLI_Even = 204,
        FCLI_Evenki = 205,
        FCLI_Frisian = 206,
        FCLI_Friulian = 207,
        FCLI_Gagauz = 208,
        FCLI_Galician = 209,
        FCLI_Ganda = 210,
        FCLI_EskimoLatin = 211,
        FCLI_Guarani = 212,
        FCLI_Hani = 213,
        FCLI_Ido = 214,
        FCLI_Ingush = 215,
        FCLI_Interlingua = 216,
        FCLI_Kalmyk = 217,
        FCLI_Karakalpak = 218,
        FCLI_KarachayBalkar = 219,
        FCLI_Kasub = 220,
        FCLI_Kawa = 221,
        FCLI_Khakas = 222,
        FCLI_Khanty = 223,
        FCLI_Kikuyu = 224,
        FCLI_Kirgiz = 225,
        FCLI_Kongo = 228,
        FCLI_Koryak = 229,
        FCLI_Kpelle = 230,
        FCLI_Kumyk = 231,
        FCLI_Kurdish = 232,
        FCLI_Lak = 234,
        FCLI_Lezgin = 235,
        FCLI_Luba = 236,
        FCLI_Malagasy = 237,
        FCLI_Malinke = 238,
        FCLI_Mansi = 239,
        FCLI_Mari = 240,
        FCLI_Maya = 241,
        FCLI_Miao = 242,
        FCLI_Minankabaw = 243,
        FCLI_Mohawk = 244,
        FCLI_Mordvin = 245,
        FCLI_Nahuatl = 246,
        FCLI_Nenets = 248,
        FCLI_Nivkh = 249,
        FCLI_Nogay = 250,
        FCLI_Nyanja = 251,
        FCLI_Occidental = 252,
        FCLI_Ojibway = 253,
        FCLI_Papiamento = 255,
        FCLI_PidginEnglish = 256,
        FCLI_Quechua = 257,
        FCLI_Romany = 258,
        FCLI_Ruanda = 259,
        FCLI_Rundi = 260,
        FCLI_Selkup = 261,
        FCLI_Shona = 262,
        FCLI_Sioux = 263,
        FCLI_Somali = 264,
        FCLI_Sotho = 265,
        FCLI_Sunda = 266,
        FCLI_Swazi = 267,
        FCLI_Tabassaran = 268,
        FCLI_Tajik = 269,
        FCLI_Tahitian = 270,
        FCLI_Tinpo = 271,
        FCLI_Tongan = 272,
        FCLI_Tun = 273,
        FCLI_Turkmen = 274,
        FCLI_Tuvin = 275,
        FCLI_Udmurt = 276,
        FCLI_UighurCyrillic = 277,
        FCLI_Visayan = 278,
        FCLI_Wolof = 279,
        FCLI_Yakut = 280,
        FCLI_Zapotec = 281,
        FCLI_Hausa = 282,
        FCLI_OldEnglish = 285,
        FCLI_OldGerman = 286,
        FCLI_OldFrench = 287,
        FCLI_OldItalian = 288,
        FCLI_OldSpanish = 289,
        FCLI_EnglishLaw = 290,
        FCLI_GermanLaw = 291,
        FCLI_GermanNewSpellingLaw = 292,
        FCLI_EnglishMedical = 293,
        FCLI_GermanMedical = 294,
        FCLI_GermanNewSpellingMedical = 295,
        /// <summary>
        /// The highest identifier is 296. An array indexed directly by identifier therefore needs
        /// 297 slots, far more than the member count.
        /// </summary>
        FCLI_UighurLatin = 296,
    }

    /// <summary>
    /// The three states ascend from FCLT_Unloaded = 0, so a freshly created field of this type
    /// reads as unloaded rather than as reading or writing.
    /// </summary>
    public enum LockTypeEnum
    {
        FCLT_Unloaded = 0,
        FCLT_Reading = 1,
        FCLT_Writing = 2,
    }

    /// <summary>
    /// Values skip 4, 6–14 and 18–26, so they cannot index a dense array of message tables. They
    /// are also unrelated to LanguageIdEnum: Russian is 1 here but 59 there, so converting between
    /// the two needs a mapping, not a cast.
    /// </summary>
    public enum MessagesLanguageEnum
    {
        FCML_English = 0,
        FCML_Russian = 1,
        FCML_German = 2,
        FCML_French = 3,
        FCML_Spanish = 5,
        FCML_Polish = 15,
        FCML_Czech = 16,
        FCML_Hungarian = 17,
        FCML_PortugueseBrazilian = 27,
    }

    /// <summary>
    /// An unset value reads as FCPT_Unknown = 0.
    /// </summary>
    public enum PageTypeEnum
    {
        FCPT_Unknown = 0,
        FCPT_Delimeter = 1,
        FCPT_MeetsDocumentDefinition = 2,
        FCPT_Attachment = 3,
    }

    /// <summary>
    /// This enum has the same member names and numbers as _ImagesGroupingEnum. Because they are
    /// distinct types, passing one where the other is expected needs an explicit cast, and that
    /// cast keeps the meaning since every number matches; for example, 4 is grouping by barcode in
    /// both.
    /// </summary>
    public enum PagesGroupingEnum
    {
        FCIG_NotGroupPages = 0,
        FCIG_GroupPagesByPagesCount = 1,
        FCIG_GroupPagesByOriginFile = 2,
        FCIG_GroupPagesByEmptyPageDelimiters = 3,
        FCIG_GroupPagesByBarcode = 4,
    }

    /// <summary>
    /// An unset value of this type equals FCRM_ReApplyDocumentDefinitions, not either of the
    /// re-recognize modes.
    /// </summary>
    public enum RecognitionModeEnum
    {
        FCRM_ReApplyDocumentDefinitions = 0,
        FCRM_ReRecognizeAll = 1,
        FCRM_ReRecognizeMinimal = 2,
    }

    /// <summary>
    /// The numbering differs from the rotations in _ImageTransformationEnum. Casting FCRT_Clockwise
    /// (1) to that type yields FCIT_RotateUpsideDown, and FCRT_Counterclockwise (2) yields
    /// FCIT_RotateCounterclockwise, so convert by name rather than by cast.
    /// </summary>
    public enum RotationTypeEnum
    {
        FCRT_NoRotation = 0,
        FCRT_Clockwise = 1,
        FCRT_Counterclockwise = 2,
        FCRT_Upsidedown = 3,
    }

    /// <summary>
    /// This enum uses the same two numbers as RuleSeverityEnum, with 0 for the critical or error
    /// level and 1 for warning, so a cast between them maps error to critical error and warning to
    /// warning. In both types 0 is the default, so an unset severity reads as the more severe
    /// level.
    /// </summary>
    public enum RuleErrorSeverityEnum
    {
        FCRES_CriticalError = 0,
        FCRES_Warning = 1,
    }

    public enum RuleSeverityEnum
    {
        FCRS_Error = 0,
        FCRS_Warning = 1,
    }

    /// <summary>
    /// An unset category reads as FCTC_NotSpecified = 0.
    /// </summary>
    public enum TextCategoryEnum
    {
        FCTC_NotSpecified = 0,
        FCTC_Number = 1,
        FCTC_DateTime = 2,
        FCTC_Currency = 3,
        FCTC_HumanProperName = 4,
        FCTC_Address = 5,
        FCTC_WellKnownCode = 6,
    }

    /// <summary>
    /// These are the enum's own small codes, not code page numbers such as 65001. FCTET_UTF16LE = 0
    /// is the default, and UTF-8 is 2.
    /// </summary>
    public enum TextEncodingTypeEnum
    {
        FCTET_UTF16LE = 0,
        FCTET_UTF16BE = 1,
        FCTET_UTF8 = 2,
    }

    /// <summary>
    /// FCTT_ToBeDetected = 9 is the last member, not the default. An unset value reads as
    /// FCTT_Normal = 0.
    /// </summary>
    public enum TextTypeEnum
    {
        FCTT_Normal = 0,
        FCTT_Typewriter = 1,
        FCTT_Matrix = 2,
        FCTT_Index = 3,
        FCTT_Handprinted = 4,
        FCTT_OCR_A = 5,
        FCTT_OCR_B = 6,
        FCTT_MICR_E13B = 7,
        FCTT_MICR_CMC7 = 8,
        FCTT_ToBeDetected = 9,
    }

    /// <summary>
    /// The states ascend 0–3 in declared order, and an unset state is FCVOS_Initial.
    /// </summary>
    public enum VerificationObjectStateEnum
    {
        FCVOS_Initial = 0,
        FCVOS_Uncertain = 1,
        FCVOS_Corrected = 2,
        FCVOS_Confirmed = 3,
    }

    public enum VerificationObjectTypeEnum
    {
        FCVOT_Group = 0,
        FCVOT_Context = 1,
    }

    /// <summary>
    /// An unset value is FCXLFF_BIFF5 = 0.
    /// </summary>
    public enum XLFileFormatEnum
    {
        FCXLFF_BIFF5 = 0,
        FCXLFF_BIFF8 = 1,
        FCXLFF_DoubleStream = 2,
    }

    /// <summary>
    /// The eleven members run contiguously from 0 to 10, and the default is FCAT_BlackSquare.
    /// </summary>
    public enum _AnchorTypeEnum
    {
        FCAT_BlackSquare = 0,
        FCAT_Cross = 1,
        FCAT_LeftTopCorner = 2,
        FCAT_LeftBottomCorner = 3,
        FCAT_RightTopCorner = 4,
        FCAT_RightBottomCorner = 5,
        FCAT_LeftTopTriangle = 6,
        FCAT_LeftBottomTriangle = 7,
        FCAT_RightTopTriangle = 8,
        FCAT_RightBottomTriangle = 9,
        FCAT_TimingMark = 10,
    }

    /// <summary>
    /// A value that is never assigned reads as FCAET_Unknown = 0 rather than as any specific
    /// assembling error.
    /// </summary>
    public enum _AssemblingErrorTypeEnum
    {
        FCAET_Unknown = 0,
        FCAET_ObligatoryItemOmitted = 1,
        FCAET_RubbishItem = 2,
        FCAET_WrongItemsOrder = 3,
        FCAET_AssemblingRuleError = 4,
        FCAET_KeyValuesMismatch = 5,
    }

    /// <summary>
    /// Each direction has its own bit (1, 2, 4, 8), FCBO_Autodetect = 15 is all four bits ORed
    /// together, and FCBO_Unknown = 0 has none. The enum has no [Flags] attribute, so a combination
    /// such as 1 | 4 = 5 gives "5" from ToString. Test for a direction with (value &amp;
    /// FCBO_Down_To_Top) != 0.
    /// </summary>
    public enum _BarcodeOrientationEnum
    {
        FCBO_Unknown = 0,
        FCBO_Left_To_Right = 1,
        FCBO_Down_To_Top = 2,
        FCBO_Right_To_Left = 4,
        FCBO_Top_To_Down = 8,
        FCBO_Autodetect = 15,
    }

    /// <summary>
    /// Each concrete type is a distinct power of two, from 1 up to 1048576 (2^20), so several types
    /// can be ORed into one mask and tested with a bitwise AND. The enum has no [Flags] attribute,
    /// so ToString on a mask that equals no single member returns its number.
    /// </summary>
    public enum _BarcodeTypeEnum
    {
        FCBT_UnknownType = 0,
        FCBT_Code39 = 1,
        FCBT_Check_Code39 = 2,
        FCBT_Interleaved25 = 4,
        FCBT_Check_Interleaved25 = 8,
        FCBT_EAN13 = 16,
        FCBT_Code128 = 32,
        FCBT_EAN8 = 64,
        FCBT_PDF417 = 128,
        FCBT_Codabar = 256,
        FCBT_Check_Codabar = 512,
        FCBT_UPCA = 1024,
        FCBT_UPCE = 2048,
        FCBT_Industrial25 = 4096,
        FCBT_IATA25 = 8192,
        FCBT_Matrix25 = 16384,
        FCBT_Code93 = 32768,
        FCBT_PostNet = 65536,
        FCBT_UCC128 = 131072,
        FCBT_Patch = 262144,
        FCBT_Code39_without_Asterisk = 524288,
        FCBT_PDF417_CodePage_in_ByteMode = 1048576,
        /// <summary>
        /// FCBT_Autodetect ORs fifteen of the types together and equals 522741. It leaves out the
        /// three Check_ variants (2, 8 and 512), FCBT_UPCA (1024), FCBT_Code39_without_Asterisk and
        /// FCBT_PDF417_CodePage_in_ByteMode. As a result, FCBT_Autodetect &amp; FCBT_UPCA is 0,
        /// while FCBT_UPCE is included.
        /// </summary>
        FCBT_Autodetect = FCBT_Code39 | FCBT_Interleaved25 | FCBT_EAN13 | FCBT_Code128 | FCBT_EAN8 | FCBT_PDF417 | FCBT_Codabar | FCBT_UPCE | FCBT_Industrial25 | FCBT_IATA25 | FCBT_Matrix25 | FCBT_Code93 | FCBT_PostNet | FCBT_UCC128 | FCBT_Patch,
    }

    public enum _BlackSeparatorDirectionEnum
    {
        FCBSD_Vertical = 0,
        FCBSD_Horizontal = 1,
    }

    public enum _BlackSeparatorTypeEnum
    {
        FCBST_Solid = 0,
        FCBST_Dotted = 1,
        FCBST_White = 2,
    }

    /// <summary>
    /// FCBT_Unknown is 13, the last member, so an unset value is FCBT_Separator = 0, not Unknown.
    /// The FCBT_ prefix is shared with _BarcodeTypeEnum, but the numbers are unrelated:
    /// FCBT_Barcode here is 4, which in that enum is FCBT_Interleaved25. Never cast values between
    /// the two types.
    /// </summary>
    public enum _BlockTypeEnum
    {
        FCBT_Separator = 0,
        FCBT_Anchor = 1,
        FCBT_StaticText = 2,
        FCBT_Text = 3,
        FCBT_Barcode = 4,
        FCBT_Checkmark = 5,
        FCBT_CheckmarkGroup = 6,
        FCBT_Table = 7,
        FCBT_Picture = 8,
        FCBT_Section = 9,
        FCBT_Page = 10,
        FCBT_StaticBarcode = 11,
        FCBT_Exclusion = 12,
        FCBT_Unknown = 13,
    }

    /// <summary>
    /// An unset mode is FCCRM_AutoCase = 0.
    /// </summary>
    public enum _CaseRecognitionModeEnum
    {
        FCCRM_AutoCase = 0,
        FCCRM_SmallCase = 1,
        FCCRM_CapitalCase = 2,
    }

    /// <summary>
    /// An unset checkmark type is FCCMT_Square = 0.
    /// </summary>
    public enum _CheckmarkTypeEnum
    {
        FCCMT_Square = 0,
        FCCMT_Empty = 1,
        FCCMT_Custom = 2,
    }

    /// <summary>
    /// These are small sequential codes rather than code page numbers such as 1251. They skip 15,
    /// 40 and 55–58, and FCCP_Null = 0 is the default.
    /// </summary>
    public enum _CodePageEnum
    {
        FCCP_Null = 0,
        FCCP_Latin = 1,
        FCCP_Cyrillic = 2,
        FCCP_EasternEuropean = 3,
        FCCP_Baltic = 4,
        FCCP_Turkish = 5,
        FCCP_US_MSDOS = 6,
        FCCP_LatinI_MSDOS = 7,
        FCCP_Russian_MSDOS = 8,
        FCCP_Baltic_MSDOS = 9,
        FCCP_Turkish_IBM = 10,
        FCCP_Slavic_MSDOS = 11,
        FCCP_Greek = 12,
        FCCP_Greek_737 = 13,
        FCCP_Greek_869 = 14,
        FCCP_Latin_ISO = 16,
        FCCP_EasternEuropean_ISO = 17,
        FCCP_Turkish_ISO = 18,
        FCCP_Baltic_ISO = 19,
        FCCP_Cyrillic_ISO = 20,
        FCCP_Greek_ISO = 21,
        FCCP_KOI8 = 22,
        FCCP_Tatar = 23,
        FCCP_Tatar_MSDOS = 24,
        FCCP_Roman_Macintosh = 25,
        FCCP_Greek_Macintosh = 26,
        FCCP_Cyrillic_Macintosh = 27,
        FCCP_Ukrainian_Macintosh = 28,
        FCCP_Latin2_Macintosh = 29,
        FCCP_Icelandic_Macintosh = 30,
        FCCP_Turkish_Macintosh = 31,
        FCCP_Croatian_Macintosh = 32,
        FCCP_Armenian = 33,
        FCCP_Armenian_MSDOS = 34,
        FCCP_Armenian_Macintosh = 35,
        FCCP_Hebrew = 36,
        FCCP_Hebrew_MSDOS = 37,
        FCCP_Hebrew_Macintosh = 38,
        FCCP_Hebrew_ISO = 39,
        FCCP_Latin5_ISO = 41,
        FCCP_Cyrillic_MSDOS = 42,
        FCCP_Bashkir = 43,
        FCCP_Chinese_Simpl_GB = 44,
        FCCP_Chinese_Simpl_Mac = 45,
        FCCP_Chinese_Trad_Big = 46,
        FCCP_Chinese_Trad_Mac = 47,
        FCCP_Japan_Mac = 48,
        FCCP_Japan_SJIS = 49,
        FCCP_Korean = 50,
        FCCP_Korean_Johab = 51,
        FCCP_Korean_Mac = 52,
        FCCP_Mathematical = 53,
        FCCP_Digits = 54,
        FCCP_Thai = 59,
        FCCP_Thai_Macintosh = 60,
    }

    /// <summary>
    /// An unset value is FCCPT_OEM = 0.
    /// </summary>
    public enum _CodePageTypeEnum
    {
        FCCPT_OEM = 0,
        FCCPT_ANSI = 1,
        FCCPT_Unicode = 2,
    }

    /// <summary>
    /// An unset version is FCDBFVersion_III = 0.
    /// </summary>
    public enum _DBFVersionEnum
    {
        FCDBFVersion_III = 0,
        FCDBFVersion_IV = 1,
        FCDBFVersion_V = 2,
    }

    public enum _DocDescriptionImportSrcEnum
    {
        FCDDIS_FormDesigner = 0,
        FCDDIS_FR_65_Proj = 1,
        FCDDIS_FR_65_Batch = 2,
        FCDDIS_FC_DocDefinition = 3,
    }

    /// <summary>
    /// The levels ascend from FCEHL_None = 0 to FCEHL_AllText = 4 in declared order, so relational
    /// comparisons such as &gt;= FCEHL_Standard follow that order.
    /// </summary>
    public enum _ErrorHighlightLevelEnum
    {
        FCEHL_None = 0,
        FCEHL_Scanty = 1,
        FCEHL_Standard = 2,
        FCEHL_Thorough = 3,
        FCEHL_AllText = 4,
    }

    /// <summary>
    /// An unset destination is FCEDT_File = 0.
    /// </summary>
    public enum _ExportDestinationTypeEnum
    {
        FCEDT_File = 0,
        FCEDT_Database = 1,
        FCEDT_Script = 2,
        FCEDT_SharePoint = 3,
    }

    /// <summary>
    /// The eight marking types run contiguously from 0 to 7, and FCFMT_SimpleText is the default.
    /// </summary>
    public enum _FieldMarkingType
    {
        FCFMT_SimpleText = 0,
        FCFMT_UnderlinedText = 1,
        FCFMT_TextInFrame = 2,
        FCFMT_GreyBoxes = 3,
        FCFMT_CharBoxSeries = 4,
        FCFMT_SimpleComb = 5,
        FCFMT_CombInFrame = 6,
        FCFMT_PartitionedFrame = 7,
    }

    /// <summary>
    /// The numbering differs from _FieldValueTypeEnum, which reserves 0 for FCFVT_None. A text
    /// field is 0 here but text is 1 there, and currency is 10 here but 7 there, so map field types
    /// to value types by name, not by cast. The group, page group, table and document kinds (6–9)
    /// have no same-named member in that enum.
    /// </summary>
    public enum _FieldTypeEnum
    {
        FCFT_TextField = 0,
        FCFT_DateTimeField = 1,
        FCFT_NumberField = 2,
        FCFT_PictureField = 3,
        FCFT_Checkmark = 4,
        FCFT_CheckmarkGroup = 5,
        FCFT_Group = 6,
        FCFT_PageGroup = 7,
        FCFT_Table = 8,
        FCFT_Document = 9,
        FCFT_CurrencyField = 10,
    }

    /// <summary>
    /// An unset value type reads as FCFVV_None's counterpart FCFVT_None = 0, not as text.
    /// </summary>
    public enum _FieldValueTypeEnum
    {
        FCFVT_None = 0,
        FCFVT_Text = 1,
        FCFVT_DateTime = 2,
        FCFVT_Number = 3,
        FCFVT_Picture = 4,
        FCFVT_Boolean = 5,
        FCFVT_Choice = 6,
        FCFVT_Currency = 7,
    }

    /// <summary>
    /// The rules ascend from FCFVV_Never = 0 to FCFVV_Always = 2, so an unset rule reads as never
    /// verifying.
    /// </summary>
    public enum _FieldValueVerificationEnum
    {
        FCFVV_Never = 0,
        FCFVV_RecognizedWithUncertainCharacters = 1,
        FCFVV_Always = 2,
    }

    /// <summary>
    /// This enum shares 1 (file per document) and 2 (single file) with
    /// _ImageFileAssemblingRuleEnum. The numbers 0 and 3 mean different things in the two types:
    /// per document definition versus per image, and per batch versus embed. A cast between them
    /// therefore keeps its meaning only for 1 and 2.
    /// </summary>
    public enum _FileAssemblingRuleEnum
    {
        FCFAR_FilePerDocumentDefinition = 0,
        FCFAR_FilePerDocument = 1,
        FCFAR_SingleFile = 2,
        FCFAR_FilePerBatch = 3,
    }

    /// <summary>
    /// An unset format is FCFEF_Text = 0.
    /// </summary>
    public enum _FileExportFormatEnum
    {
        FCFEF_Text = 0,
        FCFEF_CSV = 1,
        FCFEF_DBF = 2,
        FCFEF_XML = 3,
        FCFEF_XLS = 4,
    }

    /// <summary>
    /// An unset rule is FCFOR_Replace = 0, not FCFOR_Ask.
    /// </summary>
    public enum _FileOverwriteRuleEnum
    {
        FCFOR_Replace = 0,
        FCFOR_Append = 1,
        FCFOR_Rename = 2,
        FCFOR_Ask = 3,
    }

    /// <summary>
    /// An unset rule is FCFCR_NoSubfolders = 0.
    /// </summary>
    public enum _FolderCreationRuleEnum
    {
        FCFCR_NoSubfolders = 0,
        FCFCR_SubfolderPerBatch = 1,
        FCFCR_SubfolderPerDocumentDefinition = 2,
    }

    /// <summary>
    /// An unset color type is FCICT_BlackWhite = 0.
    /// </summary>
    public enum _ImageColorTypeEnum
    {
        FCICT_BlackWhite = 0,
        FCICT_Gray = 1,
        FCICT_Color = 2,
    }

    public enum _ImageCompressionTypeEnum
    {
        /// <summary>
        /// Zero, the default, selects the TORLATIX lossless compression, not Uncompressed (5).
        /// </summary>
        FCICST_TORLATIXLossless = 0,
        FCICST_Lzw = 1,
        FCICST_Jpeg = 2,
        FCICST_PackBits = 3,
        FCICST_Png = 4,
        FCICST_Uncompressed = 5,
        FCICST_Zip = 6,
        /// <summary>
        /// The CCITT schemes list group 4 before group 3 (7, then 8), so ordering by value does not
        /// follow group number.
        /// </summary>
        FCICST_CcittGroup4 = 7,
        FCICST_CcittGroup3 = 8,
    }

    public enum _ImageFileAssemblingRuleEnum
    {
        FCIFAR_FilePerImage = 0,
        FCIFAR_FilePerDocument = 1,
        FCIFAR_SingleFile = 2,
        FCIFAR_Embed = 3,
    }

    /// <summary>
    /// FCIFF_UnknownFormat = 0 is the default, and the concrete formats are numbered 1–10 with no
    /// gaps.
    /// </summary>
    public enum _ImageFileFormatEnum
    {
        FCIFF_UnknownFormat = 0,
        FCIFF_Bmp = 1,
        FCIFF_Dcx = 2,
        FCIFF_Jpg = 3,
        FCIFF_J2k = 4,
        FCIFF_Pcx = 5,
        FCIFF_Pdf = 6,
        FCIFF_Png = 7,
        FCIFF_Tif = 8,
        FCIFF_Gif = 9,
        FCIFF_DjVu = 10,
    }

    /// <summary>
    /// There is no identity member, so an unset value is 0, which is FCIT_RotateClockwise. The
    /// FCIT_ prefix is also used by _ImageTypeEnum, where 0 is FCIT_Base, so always qualify these
    /// members by their enum type.
    /// </summary>
    public enum _ImageTransformationEnum
    {
        FCIT_RotateClockwise = 0,
        FCIT_RotateUpsideDown = 1,
        FCIT_RotateCounterclockwise = 2,
        FCIT_Despeckle = 3,
        FCIT_Invert = 4,
        FCIT_FlipHorizontalAxis = 5,
        FCIT_FlipVerticalAxis = 6,
    }

    /// <summary>
    /// An unset image type is FCIT_Base = 0.
    /// </summary>
    public enum _ImageTypeEnum
    {
        FCIT_Base = 0,
        FCIT_Deskewed = 1,
        FCIT_Preview = 2,
    }

    /// <summary>
    /// An unset grouping is FCIG_NotGroupPages = 0.
    /// </summary>
    public enum _ImagesGroupingEnum
    {
        FCIG_NotGroupPages = 0,
        FCIG_GroupPagesByPagesCount = 1,
        FCIG_GroupPagesByOriginFile = 2,
        FCIG_GroupPagesByEmptyPageDelimiters = 3,
        FCIG_GroupPagesByBarcode = 4,
    }

    /// <summary>
    /// The zero member is the user-defined category, so an unset category reads as user-defined
    /// rather than core.
    /// </summary>
    public enum _LanguageCategoryEnum
    {
        FCLC_UserDefinedLanguage = 0,
        FCLC_CoreLanguage = 1,
        FCLC_AdditionalLanguage = 2,
        FCLC_ConstructedLanguage = 3,
        FCLC_FormalLanguage = 4,
    }
}
