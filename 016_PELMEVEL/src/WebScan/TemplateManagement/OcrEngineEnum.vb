' Defines the numeric codes for OCR field kinds, field data types, suspect confidence levels,
' floating and keyword-line positions, document quality, first-page totals, language and country.
' The explicit values matter because some of them are written as numbers, for example in the
' template document properties XML.
Namespace WebScan.TemplateManagement

	Public Enum OcrFieldType
		IndividualField = 1
		TableColumnField = 2
		TableField = 3
		ImageField = 4
	End Enum


	Public Enum OcrFieldDataType
		Text = 1
		Numeric = 2
		[Decimal] = 3
		Currency = 4
		DateTime = 5
		Image = 6
		MultiLineText = 7
	End Enum

	Public Enum OcrEngineResultFieldDataType

		Text = 1
		Numeric = 2
		[Decimal] = 3
		Currency = 4
		DateTime = 5
		Image = 6
		MultiLineText = 7
	End Enum


	Public Enum SuspectConfidenceLevel
		SUSPECT_STRINGENT = 1
		SUSPECT_NORMAL = 2
		SUSPECT_LENIENT = 3
		SUSPECT_ILLEGIBLE = 4
	End Enum

	Public Enum OcrFieldFloatingType
		None = 0
		Vertical = 1
		Horizontal = 2
	End Enum

	Public Enum OcrDocumentKeywordLine
		SameLine = 0
		AboveLine = -1
		UnderLine = 1
	End Enum

	Public Enum OcrDocumentQualityType
		Normal = 0
		DotMatrix = 1
	End Enum

	Public Enum OcrDocumentTotalFirstPageType
		No = 0
		Yes = 1
	End Enum

	''' <summary>
	''' Each language value is a distinct power of two, e.g. GERMAN = 4, so each one occupies its
	''' own bit.
	''' </summary>
	Public Enum DocumentLanguage
		ENGLISH = 1
		FRENCH = 2
		GERMAN = 4
		ITALIAN = 8
		SPANISH = 16
		PORTUGUESE = 32
		DANISH = 64
		DUTCH = 128
		NORWEGIAN = 256
		SWEDISH = 512
		USENGLISH = 1024
		UKENGLISH = 2048
	End Enum

	Public Enum DocumentCountry
		Unknown = 0
		Netherlands = 1
		Belgium = 2
		Luxembourg = 3
		France = 4
		Germany = 5
		Sweden = 6
		UnitedKingdom = 7
		USA = 8
	End Enum

End Namespace
