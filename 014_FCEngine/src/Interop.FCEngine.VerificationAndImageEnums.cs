/*
 * Declares the managed side of a native COM engine: int-backed enums whose numbers cross the COM
 * boundary unchanged, and ComImport interfaces whose members have no C# bodies and are carried out
 * by the runtime's COM interop. Each property access or method call is forwarded through an
 * interface pointer to the native object, and interface results come back wrapped as further
 * interfaces from this namespace. The verification interfaces form a chain: a session exposes its
 * options and hands out work sets through NextWorkSet, a work set yields groups through NextGroup
 * and has Commit, and a group returns verification objects by index through Item. The recognition
 * and XML export interfaces are property bags with paired getters and setters.
 */
namespace FCEngine { 
	 /// <summary>
	 /// Each member has an explicit number, and only that number reaches the native side;
	 /// renumbering or inserting a member changes what existing values mean to the engine.
	 /// </summary>
	 public enum ImageColorTypeEnum : int
	 {
		FCICT_BlackWhite = 0,
		FCICT_Gray = 1,
		FCICT_Color = 2
	 }
	 /// <summary>
	 /// Nine members numbered 0 to 8. C# enum casts do not validate, so an int outside this range
	 /// can still be cast to this type and would be passed to native code unchecked.
	 /// </summary>
	 public enum ImageCompressionTypeEnum : int
	 {
		FCICST_TORLATIXLossless = 0,
		FCICST_Lzw = 1,
		FCICST_Jpeg = 2,
		FCICST_PackBits = 3,
		FCICST_Png = 4,
		FCICST_Uncompressed = 5,
		FCICST_Zip = 6,
		FCICST_CcittGroup4 = 7,
		FCICST_CcittGroup3 = 8
	 }
	 /// <summary>
	 /// Four members, 0 to 3. Only the integer crosses to native code, so a member can be renamed
	 /// in C# without effect, while changing its number cannot.
	 /// </summary>
	 public enum ImageFileAssemblingRuleEnum : int
	 {
		FCIFAR_FilePerImage = 0,
		FCIFAR_FilePerDocument = 1,
		FCIFAR_SingleFile = 2,
		FCIFAR_Embed = 3
	 }
	 /// <summary>
	 /// FCIFF_UnknownFormat is 0, so a default-initialized field of this type, or a zero returned
	 /// by native code, reads as the unknown format rather than as a real file type.
	 /// </summary>
	 public enum ImageFileFormatEnum : int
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
		FCIFF_DjVu = 10
	 }
	 /// <summary>
	 /// Shares the FCIT_ prefix with ImageTypeEnum below. C# always qualifies enum members with
	 /// their type, so ImageTransformationEnum.FCIT_Despeckle and ImageTypeEnum.FCIT_Base never
	 /// clash.
	 /// </summary>
	 public enum ImageTransformationEnum : int
	 {
		FCIT_RotateClockwise = 0,
		FCIT_RotateUpsideDown = 1,
		FCIT_RotateCounterclockwise = 2,
		FCIT_Despeckle = 3,
		FCIT_Invert = 4,
		FCIT_FlipHorizontalAxis = 5,
		FCIT_FlipVerticalAxis = 6
	 }
	 /// <summary>
	 /// FCIT_Base is 0, so default(ImageTypeEnum) selects the base image.
	 /// </summary>
	 public enum ImageTypeEnum : int
	 {
		FCIT_Base = 0,
		FCIT_Deskewed = 1,
		FCIT_Preview = 2
	 }
	 /// <summary>
	 /// Zero is FCLC_UserDefinedLanguage, so an uninitialized variable of this type reads as
	 /// user-defined, not as a core language.
	 /// </summary>
	 public enum LanguageCategoryEnum : int
	 {
		FCLC_UserDefinedLanguage = 0,
		FCLC_CoreLanguage = 1,
		FCLC_AdditionalLanguage = 2,
		FCLC_ConstructedLanguage = 3,
		FCLC_FormalLanguage = 4
	 }
	/// <summary>
	/// The TypeLibType value 4288 is the TypeLibTypeFlags sum FDispatchable (4096) + FNonExtensible
	/// (128) + FDual (64): a dual interface callable both through IDispatch and directly through
	/// its vtable. The Guid below is the interface ID used by QueryInterface when a COM object is
	/// cast to this type, so it must match the native type library.
	/// </summary>
	[System.Runtime.InteropServices.TypeLibTypeAttribute((System.Int16)(4288))]
	[System.Runtime.InteropServices.GuidAttribute("8000203D-0000-48FF-9197-57B7554849BA")]
	[System.Runtime.InteropServices.ComImport()]
	public interface IFCTextRecognitionParams
	{
		
		// Properties:
		[System.Runtime.InteropServices.DispIdAttribute(1)]
		FCEngine.IFCLanguage Language
		{
			
			// InternalCall with no body means the runtime supplies this accessor. MarshalAs
			// Interface returns the native object as an IFCLanguage runtime callable wrapper.
			[System.Runtime.InteropServices.DispId(1)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
			// The setter passes the managed reference out as a COM interface pointer. In() marks
			// it input-only, so nothing is marshalled back after the call.
			[System.Runtime.InteropServices.DispId(1)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In()]
			[param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			set;
		}
		
		/// <summary>
		/// ComAliasName only records the type library alias of the type. It does not change
		/// marshalling, so TextType still crosses as the enum's integer.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(2)]
		[System.Runtime.InteropServices.ComAliasNameAttribute("FCEngine.TextTypeEnum")]
		FCEngine.TextTypeEnum TextType
		{
			
			[System.Runtime.InteropServices.DispId(2)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[return: System.Runtime.InteropServices.ComAliasName("FCEngine.TextTypeEnum")]
			get;
			[System.Runtime.InteropServices.DispId(2)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In()]
			[param: System.Runtime.InteropServices.ComAliasName("FCEngine.TextTypeEnum")]
			set;
		}
		
		/// <summary>
		/// The get and set of each property carry the same DispId. This is the member ID that
		/// late-bound IDispatch callers use to find the property, with separate flags telling a
		/// read from a write.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(3)]
		[System.Runtime.InteropServices.ComAliasNameAttribute("FCEngine.CaseRecognitionModeEnum")]
		FCEngine.CaseRecognitionModeEnum CaseRecognitionMode
		{
			
			[System.Runtime.InteropServices.DispId(3)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[return: System.Runtime.InteropServices.ComAliasName("FCEngine.CaseRecognitionModeEnum")]
			get;
			// The attributes here are in a different order than on TextType's setter. Attribute
			// order carries no meaning in C#, so the two setters marshal the same way.
			[System.Runtime.InteropServices.DispId(3)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.ComAliasName("FCEngine.CaseRecognitionModeEnum")]
			[param: System.Runtime.InteropServices.In()]
			set;
		}
		
		[System.Runtime.InteropServices.DispIdAttribute(4)]
		[System.Runtime.InteropServices.ComAliasNameAttribute("FCEngine.FieldMarkingTypeEnum")]
		FCEngine.FieldMarkingTypeEnum FieldMarkingType
		{
			
			[System.Runtime.InteropServices.DispId(4)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[return: System.Runtime.InteropServices.ComAliasName("FCEngine.FieldMarkingTypeEnum")]
			get;
			[System.Runtime.InteropServices.DispId(4)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.ComAliasName("FCEngine.FieldMarkingTypeEnum")]
			[param: System.Runtime.InteropServices.In()]
			set;
		}
		
		/// <summary>
		/// A plain Int32 with no marshalling attribute crosses as a 32-bit COM long. Nothing here
		/// limits its range, so zero or negative counts are passed to the engine as given.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(5)]
		System.Int32 CellsCount
		{
			
			[System.Runtime.InteropServices.DispId(5)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(5)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In()]
			set;
		}
		
		/// <summary>
		/// WritingStyle is typed with the LanguageIdEnum alias, so it takes a language identifier
		/// rather than a value from its own enum.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(6)]
		[System.Runtime.InteropServices.ComAliasNameAttribute("FCEngine.LanguageIdEnum")]
		FCEngine.LanguageIdEnum WritingStyle
		{
			
			[System.Runtime.InteropServices.DispId(6)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[return: System.Runtime.InteropServices.ComAliasName("FCEngine.LanguageIdEnum")]
			get;
			[System.Runtime.InteropServices.DispId(6)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.ComAliasName("FCEngine.LanguageIdEnum")]
			[param: System.Runtime.InteropServices.In()]
			set;
		}
		
		/// <summary>
		/// With no MarshalAs, a Boolean on a COM interface member crosses as VARIANT_BOOL, where
		/// true is -1 and false is 0; interop converts in both directions.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(7)]
		System.Boolean OneWordPerLine
		{
			
			[System.Runtime.InteropServices.DispId(7)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(7)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In()]
			set;
		}
		
		/// <summary>
		/// Kept separately from OneWordPerLine. These declarations tie the two flags to no rule, so
		/// any combination can be set.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(8)]
		System.Boolean OneLinePerBlock
		{
			
			[System.Runtime.InteropServices.DispId(8)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(8)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In()]
			set;
		}
		
		/// <summary>
		/// Like the other enum-typed properties, this reads and writes the integer of
		/// ErrorHighlightLevelEnum, whose numbering is defined elsewhere in the namespace.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(9)]
		[System.Runtime.InteropServices.ComAliasNameAttribute("FCEngine.ErrorHighlightLevelEnum")]
		FCEngine.ErrorHighlightLevelEnum ErrorHighlightLevel
		{
			
			[System.Runtime.InteropServices.DispId(9)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[return: System.Runtime.InteropServices.ComAliasName("FCEngine.ErrorHighlightLevelEnum")]
			get;
			[System.Runtime.InteropServices.DispId(9)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.ComAliasName("FCEngine.ErrorHighlightLevelEnum")]
			[param: System.Runtime.InteropServices.In()]
			set;
		}
		
		/// <summary>
		/// Unlike the scalar properties, this one holds an object. Reading it returns a wrapper
		/// around a native parameters object, and setters called on that wrapper are calls on that
		/// native object.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(10)]
		FCEngine.IFCImageProcessingParams ImageProcessingParams
		{
			
			[System.Runtime.InteropServices.DispId(10)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
			[System.Runtime.InteropServices.DispId(10)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In()]
			[param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			set;
		}
		
		/// <summary>
		/// AdjustPosition is a read-write Boolean with DispId 11, marshalled like the other flags
		/// as VARIANT_BOOL.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(11)]
		System.Boolean AdjustPosition
		{
			
			[System.Runtime.InteropServices.DispId(11)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(11)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In()]
			set;
		}
		
		/// <summary>
		/// The collection crosses as an interface pointer, not as a managed array, so its items are
		/// read and changed through IFCLongsCollection's own members.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(12)]
		FCEngine.IFCLongsCollection PossibleTextTypes
		{
			
			[System.Runtime.InteropServices.DispId(12)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
			[System.Runtime.InteropServices.DispId(12)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In()]
			[param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			set;
		}
		
		/// <summary>
		/// Get-only: with no setter, a caller can only obtain the existing region object, not
		/// assign a new one.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(13)]
		FCEngine.IFCRegion MarkingRegion
		{
			
			[System.Runtime.InteropServices.DispId(13)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
		}
		
		/// <summary>
		/// BStr marshalling turns the managed string into a COM BSTR for the setter and back into a
		/// new managed string for the getter. Interop allocates and frees the BSTR, and a null
		/// string crosses as a null BSTR.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(14)]
		System.String UserPatternsFile
		{
			
			[System.Runtime.InteropServices.DispId(14)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
			get;
			[System.Runtime.InteropServices.DispId(14)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In()]
			[param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
			set;
		}
	}
	/// <summary>
	/// 4304 is 4288 plus FHidden (16): the same dispatchable, dual, non-extensible flags, with the
	/// interface also hidden from type library browsers. All five verification interfaces in this
	/// file use this value.
	/// </summary>
	[System.Runtime.InteropServices.TypeLibTypeAttribute((System.Int16)(4304))]
	[System.Runtime.InteropServices.GuidAttribute("80002054-0000-48FF-9197-57B7554849BA")]
	[System.Runtime.InteropServices.ComImport()]
	public interface IFCVerificationGroup
	{
		
		// Properties:
		[System.Runtime.InteropServices.DispIdAttribute(1)]
		System.Int32 Count
		{
			
			// Count, Item and Description have DispIds 1, 2 and 3, with the method declared
			// between the two properties. For a ComImport interface, declaration order fixes each
			// member's vtable slot, so moving Item after Description would send early-bound calls
			// to the wrong native entry.
			[System.Runtime.InteropServices.DispId(1)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}
		
		// Methods:
		[System.Runtime.InteropServices.DispId(2)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		FCEngine.IFCVerificationObject Item([System.Runtime.InteropServices.In()] System.Int32 Index);
		
		// Properties:
		[System.Runtime.InteropServices.DispIdAttribute(3)]
		System.String Description
		{
			
			// A read-only BSTR; each read is a fresh native call returning a new managed string.
			[System.Runtime.InteropServices.DispId(3)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
			get;
		}
	}
	/// <summary>
	/// Every property on this interface is read-only except State, which is the only value a caller
	/// can write back to a verification object.
	/// </summary>
	[System.Runtime.InteropServices.TypeLibTypeAttribute((System.Int16)(4304))]
	[System.Runtime.InteropServices.GuidAttribute("80002055-0000-48FF-9197-57B7554849BA")]
	[System.Runtime.InteropServices.ComImport()]
	public interface IFCVerificationObject
	{
		
		// Properties:
		[System.Runtime.InteropServices.DispIdAttribute(1)]
		System.Int32 ContextImage
		{
			
			// ContextImage crosses as a plain Int32 rather than an interface pointer, so reading
			// it creates no wrapper object.
			[System.Runtime.InteropServices.DispId(1)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}
		
		/// <summary>
		/// Returns the rectangle as an IFCRectangle wrapper; its coordinates are read through that
		/// interface's own members.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(2)]
		FCEngine.IFCRectangle ContextRect
		{
			
			[System.Runtime.InteropServices.DispId(2)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
		}
		
		/// <summary>
		/// BatchName, DocumentName, PageName and FieldName are four read-only BSTR properties with
		/// DispIds 3 to 6. Each read makes a separate native call.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(3)]
		System.String BatchName
		{
			
			[System.Runtime.InteropServices.DispId(3)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
			get;
		}
		
		/// <summary>
		/// Same marshalling as BatchName: native BSTR in, new managed string out.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(4)]
		System.String DocumentName
		{
			
			[System.Runtime.InteropServices.DispId(4)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
			get;
		}
		
		/// <summary>
		/// Same marshalling as BatchName, with DispId 5.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(5)]
		System.String PageName
		{
			
			[System.Runtime.InteropServices.DispId(5)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
			get;
		}
		
		/// <summary>
		/// Same marshalling as BatchName, with DispId 6.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(6)]
		System.String FieldName
		{
			
			[System.Runtime.InteropServices.DispId(6)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
			get;
		}
		
		[System.Runtime.InteropServices.DispIdAttribute(7)]
		[System.Runtime.InteropServices.ComAliasNameAttribute("FCEngine.VerificationObjectStateEnum")]
		FCEngine.VerificationObjectStateEnum State
		{
			
			[System.Runtime.InteropServices.DispId(7)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[return: System.Runtime.InteropServices.ComAliasName("FCEngine.VerificationObjectStateEnum")]
			get;
			// The only setter on this interface. The value is sent as the integer of
			// VerificationObjectStateEnum.
			[System.Runtime.InteropServices.DispId(7)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In()]
			[param: System.Runtime.InteropServices.ComAliasName("FCEngine.VerificationObjectStateEnum")]
			set;
		}
		
		/// <summary>
		/// Type has only a getter, so an object's type can be read but never changed from managed
		/// code.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(8)]
		[System.Runtime.InteropServices.ComAliasNameAttribute("FCEngine.VerificationObjectTypeEnum")]
		FCEngine.VerificationObjectTypeEnum Type
		{
			
			[System.Runtime.InteropServices.DispId(8)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[return: System.Runtime.InteropServices.ComAliasName("FCEngine.VerificationObjectTypeEnum")]
			get;
		}
		
		/// <summary>
		/// Returns the group verification properties as their own interface wrapper.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(9)]
		FCEngine.IFCGroupVerificationProperties GroupVerificationProperties
		{
			
			[System.Runtime.InteropServices.DispId(9)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
		}
		
		/// <summary>
		/// A separate interface from the one returned by GroupVerificationProperties, with its own
		/// members and its own wrapper.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(10)]
		FCEngine.IFCContextVerificationProperties ContextVerificationProperties
		{
			
			[System.Runtime.InteropServices.DispId(10)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
		}
	}
	/// <summary>
	/// Three Boolean switches and one string, all read-write. Each setter is a separate native
	/// call, so they take effect one by one, not as a batch.
	/// </summary>
	[System.Runtime.InteropServices.TypeLibTypeAttribute((System.Int16)(4304))]
	[System.Runtime.InteropServices.GuidAttribute("80002052-0000-48FF-9197-57B7554849BA")]
	[System.Runtime.InteropServices.ComImport()]
	public interface IFCVerificationOptions
	{
		
		// Properties:
		[System.Runtime.InteropServices.DispIdAttribute(1)]
		System.Boolean VerifyBaseSymbols
		{
			
			// VerifyBaseSymbols, DispId 1, crosses as VARIANT_BOOL in both directions.
			[System.Runtime.InteropServices.DispId(1)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(1)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In()]
			set;
		}
		
		[System.Runtime.InteropServices.DispIdAttribute(2)]
		System.Boolean VerifyExtraSymbols
		{
			
			[System.Runtime.InteropServices.DispId(2)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(2)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In()]
			set;
		}
		
		[System.Runtime.InteropServices.DispIdAttribute(3)]
		System.Boolean VerifyFields
		{
			
			[System.Runtime.InteropServices.DispId(3)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(3)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In()]
			set;
		}
		
		/// <summary>
		/// A single BSTR, not a collection. These declarations define no separator or format for
		/// it, so any string, including empty or null, is passed through as given.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(4)]
		System.String ExcludedSymbols
		{
			
			[System.Runtime.InteropServices.DispId(4)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
			get;
			[System.Runtime.InteropServices.DispId(4)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In()]
			[param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
			set;
		}
	}
	/// <summary>
	/// Options has no setter, so the options object is obtained from the session and edited in
	/// place through its own setters, not replaced. NextWorkSet returns a new work set wrapper on
	/// each call.
	/// </summary>
	[System.Runtime.InteropServices.TypeLibTypeAttribute((System.Int16)(4304))]
	[System.Runtime.InteropServices.GuidAttribute("8000200A-0000-48FF-9197-57B7554849BA")]
	[System.Runtime.InteropServices.ComImport()]
	public interface IFCVerificationSession
	{
		
		// Properties:
		[System.Runtime.InteropServices.DispIdAttribute(1)]
		FCEngine.IFCVerificationOptions Options
		{
			
			[System.Runtime.InteropServices.DispId(1)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
		}
		
		/// <summary>
		/// A read-only Int32 taken straight from the native session; no unit or range is given
		/// here.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(2)]
		System.Int32 TotalProgressEstimation
		{
			
			[System.Runtime.InteropServices.DispId(2)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}
		
		// Methods:
		[System.Runtime.InteropServices.DispId(3)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		FCEngine.IFCVerificationWorkSet NextWorkSet();
		
		// Properties:
		[System.Runtime.InteropServices.DispIdAttribute(4)]
		FCEngine.IFCStringsCollection Warnings
		{
			
			// Warnings and Errors are read-only IFCStringsCollection wrappers, read through that
			// interface's own members.
			[System.Runtime.InteropServices.DispId(4)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
		}
		
		[System.Runtime.InteropServices.DispIdAttribute(5)]
		FCEngine.IFCStringsCollection Errors
		{
			
			// Separate from Warnings, with DispId 5, so errors and warnings come back as two
			// distinct collections.
			[System.Runtime.InteropServices.DispId(5)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
		}
	}
	/// <summary>
	/// NextGroup has DispId 1 and the first vtable slot, and Commit has DispId 2 and the second.
	/// The managed side keeps no cursor; each NextGroup call asks the native work set for its next
	/// group.
	/// </summary>
	[System.Runtime.InteropServices.TypeLibTypeAttribute((System.Int16)(4304))]
	[System.Runtime.InteropServices.GuidAttribute("80002053-0000-48FF-9197-57B7554849BA")]
	[System.Runtime.InteropServices.ComImport()]
	public interface IFCVerificationWorkSet
	{
		
		// Methods:
		[System.Runtime.InteropServices.DispId(1)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		FCEngine.IFCVerificationGroup NextGroup();
		
		/// <summary>
		/// No PreserveSig is set, so a failing HRESULT from this void call, as from any member
		/// here, is turned by interop into a thrown exception instead of being returned.
		/// </summary>
		[System.Runtime.InteropServices.DispId(2)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void Commit();
	}
	/// <summary>
	/// Uses 4288, like IFCTextRecognitionParams, so unlike the verification interfaces it is not
	/// marked hidden.
	/// </summary>
	[System.Runtime.InteropServices.TypeLibTypeAttribute((System.Int16)(4288))]
	[System.Runtime.InteropServices.GuidAttribute("8000202F-0000-48FF-9197-57B7554849BA")]
	[System.Runtime.InteropServices.ComImport()]
	public interface IFCXMLExportParams
	{
		
		// Properties:
		[System.Runtime.InteropServices.DispIdAttribute(1)]
		[System.Runtime.InteropServices.ComAliasNameAttribute("FCEngine.TextEncodingTypeEnum")]
		FCEngine.TextEncodingTypeEnum EncodingType
		{
			
			// Reads and writes the integer of TextEncodingTypeEnum; ComAliasName is metadata only.
			[System.Runtime.InteropServices.DispId(1)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[return: System.Runtime.InteropServices.ComAliasName("FCEngine.TextEncodingTypeEnum")]
			get;
			[System.Runtime.InteropServices.DispId(1)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.ComAliasName("FCEngine.TextEncodingTypeEnum")]
			[param: System.Runtime.InteropServices.In()]
			set;
		}
		
		/// <summary>
		/// ExportFieldTypes is a read-write VARIANT_BOOL flag with DispId 2.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(2)]
		System.Boolean ExportFieldTypes
		{
			
			[System.Runtime.InteropServices.DispId(2)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(2)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In()]
			set;
		}
		
		/// <summary>
		/// MarkSuspiciousSymbols is set on its own; these declarations tie it to no other flag.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(3)]
		System.Boolean MarkSuspiciousSymbols
		{
			
			[System.Runtime.InteropServices.DispId(3)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(3)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In()]
			set;
		}
		
		/// <summary>
		/// ExportErrors, DispId 4, is another independent read-write flag.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(4)]
		System.Boolean ExportErrors
		{
			
			[System.Runtime.InteropServices.DispId(4)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(4)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In()]
			set;
		}
		
		/// <summary>
		/// The last member, DispId 5 and the fifth vtable slot. A new member must be added after
		/// it, not before, or existing slots shift.
		/// </summary>
		[System.Runtime.InteropServices.DispIdAttribute(5)]
		System.Boolean ExportFieldPosition
		{
			
			[System.Runtime.InteropServices.DispId(5)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(5)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In()]
			set;
		}
	}
}
