/*
 * Declares the integer-valued enumerations the FCEngine namespace uses for language identifiers,
 * lock states, message languages, page types, recognition modes, rotations, rule severities, text
 * categories, text encodings, text types, verification states and spreadsheet formats. Each member
 * is given an explicit number, so reordering or inserting members does not change any existing
 * value, and casts to and from int see exactly these numbers. None of the enums carries the Flags
 * attribute or names an underlying type, so each is backed by int.
 */
namespace FCEngine {
  /// <summary>
  /// The numbering has gaps: 79 through 94, 103, 125 and others have no member. Casting such an int
  /// still gives a value, but one with no name: Enum.IsDefined returns false for it and ToString
  /// returns the digits, so (_LanguageIdEnum)79 prints "79". Checking that a value lies between the
  /// first and last member therefore does not prove it is named.
  /// </summary>
  public enum _LanguageIdEnum {

    /// <summary>
    /// As the zero member, this is what default(_LanguageIdEnum) and an unassigned field of this
    /// type hold, so a language that was never set reads as FCLI_Null.
    /// </summary>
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

    /// <summary>
    /// Numbering resumes at 95 after FCLI_Ukrainian at 78, which leaves 16 unnamed values between
    /// the two.
    /// </summary>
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
    
    FCLI_UighurLatin = 296,
  }
  
  /// <summary>
  /// FCLT_Unloaded is the zero member, so a default-initialized lock state reads as unloaded rather
  /// than as reading or writing.
  /// </summary>
  public enum _LockTypeEnum {

    FCLT_Unloaded = 0,

    FCLT_Reading = 1,

    FCLT_Writing = 2,
  }
  
  /// <summary>
  /// The values are sparse: 4 and 6 through 14 have no member, so casting one of them gives an
  /// unnamed value. FCML_English at 0 is the default.
  /// </summary>
  public enum _MessagesLanguageEnum {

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
  /// FCPT_Unknown at 0 is what an unset page type reads as.
  /// </summary>
  public enum _PageTypeEnum {
    
    FCPT_Unknown = 0,
    
    FCPT_Delimeter = 1,
    
    FCPT_MeetsDocumentDefinition = 2,
    
    FCPT_Attachment = 3,
  }
  
  /// <summary>
  /// FCRM_ReApplyDocumentDefinitions is the zero member, so an unset mode reads as reapplying
  /// definitions rather than as either re-recognition mode.
  /// </summary>
  public enum _RecognitionModeEnum {
    
    FCRM_ReApplyDocumentDefinitions = 0,
    
    FCRM_ReRecognizeAll = 1,
    
    FCRM_ReRecognizeMinimal = 2,
  }
  
  public enum _RotationTypeEnum {
    
    FCRT_NoRotation = 0,
    
    FCRT_Clockwise = 1,
    
    FCRT_Counterclockwise = 2,
    
    FCRT_Upsidedown = 3,
  }
  
  /// <summary>
  /// _RuleErrorSeverityEnum and _RuleSeverityEnum both use 0 for the more severe level and 1 for a
  /// warning, but they are separate types. Moving a value from one to the other needs an explicit
  /// cast, which keeps the number, so (_RuleSeverityEnum)_RuleErrorSeverityEnum.FCRES_Warning
  /// equals FCRS_Warning.
  /// </summary>
  public enum _RuleErrorSeverityEnum {
    
    /// <summary>
    /// Because the critical level is 0, a default value is a critical error, not a warning.
    /// </summary>
    FCRES_CriticalError = 0,
    
    FCRES_Warning = 1,
  }
  
  public enum _RuleSeverityEnum {
    
    FCRS_Error = 0,
    
    FCRS_Warning = 1,
  }
  
  /// <summary>
  /// FCTC_NotSpecified at 0 is the default, so a category left unset reads as not specified.
  /// </summary>
  public enum _TextCategoryEnum {
    
    FCTC_NotSpecified = 0,
    
    FCTC_Number = 1,
    
    FCTC_DateTime = 2,
    
    FCTC_Currency = 3,
    
    FCTC_HumanProperName = 4,
    
    FCTC_Address = 5,
    
    FCTC_WellKnownCode = 6,
  }
  
  /// <summary>
  /// FCTET_UTF16LE at 0 is the default. The three names match the UTF-16 little-endian, UTF-16
  /// big-endian and UTF-8 encodings, whose .NET counterparts are Encoding.Unicode,
  /// Encoding.BigEndianUnicode and Encoding.UTF8.
  /// </summary>
  public enum _TextEncodingTypeEnum {
    
    FCTET_UTF16LE = 0,
    
    FCTET_UTF16BE = 1,
    
    FCTET_UTF8 = 2,
  }
  
  /// <summary>
  /// FCTT_Normal at 0 is the default. FCTT_ToBeDetected has the highest value, 9, after the eight
  /// fixed text styles, so a check for it cannot rely on the value being 0.
  /// </summary>
  public enum _TextTypeEnum {
    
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
  /// The four states are numbered 0 to 3 in the order listed, so the default is FCVOS_Initial. Any
  /// numeric comparison between states depends on this order, which the explicit values keep fixed.
  /// </summary>
  public enum _VerificationObjectStateEnum {
    
    FCVOS_Initial = 0,
    
    FCVOS_Uncertain = 1,
    
    FCVOS_Corrected = 2,
    
    FCVOS_Confirmed = 3,
  }
  
  /// <summary>
  /// FCVOT_Group at 0 is the default, so an unset object type reads as a group.
  /// </summary>
  public enum _VerificationObjectTypeEnum {
    
    FCVOT_Group = 0,
    
    FCVOT_Context = 1,
  }
  
  /// <summary>
  /// FCXLFF_BIFF5 at 0 is the default format. The values run from 0 to 2 without gaps, so a range
  /// check on 0 to 2 is enough to tell whether a value is named.
  /// </summary>
  public enum _XLFileFormatEnum {
    
    FCXLFF_BIFF5 = 0,
    
    FCXLFF_BIFF8 = 1,
    
    FCXLFF_DoubleStream = 2,
  }
}
