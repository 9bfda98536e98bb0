/*
 * Declares managed views of interfaces exported by the native FCEngine component, so .NET code can
 * call into the engine and also receive its callbacks. No member has a body: ComImport together
 * with MethodImplOptions.InternalCall makes the runtime forward each call to the native object,
 * either through the interface's vtable or, for late-bound callers, through IDispatch using the
 * DispId. IFCProjectEvents is the callback side, which the engine invokes while it processes pages
 * and batches. The remaining interfaces are called from managed code to read or change project
 * settings, recognition parameters, rectangles, regions and rules. The delegate types at the end
 * repeat each IFCProjectEvents signature with identical marshaling and are marked
 * ComVisible(false), so COM never sees them.
 */
namespace FCEngine
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    /// <summary>
    /// The interface identifier for IFCProjectEvents
    /// </summary>
    [ComImport()]
    [Guid("8000204B-0000-48FF-9197-57B7554849BA")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IFCProjectEvents
    {
        
        /// <summary>
        /// This interface derives only from IUnknown, so it has no IDispatch path and no DispIds.
        /// Each method occupies the vtable slot given by its position after the three IUnknown
        /// methods. Moving, inserting or removing a method shifts every later slot, and the engine
        /// would then invoke the wrong handler with mismatched arguments. Percentage is an int
        /// supplied by the engine for the given Page.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnPageProgress([In(), MarshalAs(UnmanagedType.Interface)] FCProject Sender, [In(), MarshalAs(UnmanagedType.Interface)] IFCPage Page, [In()] int Percentage);
        
        /// <summary>
        /// The two counts arrive separately, so a handler that needs a fraction divides by their
        /// sum. For example, 3 processed and 7 remaining gives 3 / (3 + 7) = 30 percent. The
        /// handler must guard the case where both counts are zero, since that sum would divide by
        /// zero.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnBatchProgress([In(), MarshalAs(UnmanagedType.Interface)] FCProject Sender, [In(), MarshalAs(UnmanagedType.Interface)] FCBatch Batch, [In()] int ProcessedItemsCount, [In()] int RemainingItemsCount);
        
        /// <summary>
        /// The rectangle comes as four separate ints passed by value, in the order Left, Top,
        /// Right, Bottom, rather than as an IFCRectangle. Reading the edges therefore needs no
        /// further COM calls. RecognitionPassNumber is passed alongside them as a plain int.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnPageRectProcessed([In(), MarshalAs(UnmanagedType.Interface)] FCProject Sender, [In(), MarshalAs(UnmanagedType.Interface)] IFCPage Page, [In()] int RecognitionPassNumber, [In()] int Left, 
                                 [In()] int Top, [In()] int Right, [In()] int Bottom);
        
        /// <summary>
        /// The BSTR tip text is converted to a managed string before the handler sees it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnRecognizerTip([In(), MarshalAs(UnmanagedType.Interface)] FCProject Sender, [In(), MarshalAs(UnmanagedType.Interface)] IFCPage Page, [In(), MarshalAs(UnmanagedType.BStr)] string RecognizerTip);
        
        /// <summary>
        /// ShouldTerminate is marked In and Out and passed by ref. The engine's current value comes
        /// in, and whatever the handler leaves in it is marshaled back once the handler returns. A
        /// handler that does not touch the flag therefore hands the engine's own value back
        /// unchanged.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnProcessMessages([In(), MarshalAs(UnmanagedType.Interface)] FCProject Sender, [In(), MarshalAs(UnmanagedType.Interface)] FCBatch Batch, [In(), Out()] ref bool ShouldTerminate);
        
        /// <summary>
        /// This method reuses the ShouldTerminate round trip of OnProcessMessages, but the call
        /// carries a Page and an ErrorMessage string instead of a batch.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnError([In(), MarshalAs(UnmanagedType.Interface)] FCProject Sender, [In(), MarshalAs(UnmanagedType.Interface)] IFCPage Page, [In(), MarshalAs(UnmanagedType.BStr)] string ErrorMessage, [In(), Out()] ref bool ShouldTerminate);
        
        /// <summary>
        /// Text and Title arrive as two separate BSTR strings, and Type is an int passed through
        /// without interpretation here. MessageBoxResult is passed by ref with In and Out, so the
        /// int the handler stores in it is returned to the engine.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnWarning([In(), MarshalAs(UnmanagedType.Interface)] FCProject Sender, [In(), MarshalAs(UnmanagedType.Interface)] IFCPage Page, [In(), MarshalAs(UnmanagedType.BStr)] string Text, [In(), MarshalAs(UnmanagedType.BStr)] string Title, 
                       [In()] int Type, [In(), Out()] ref int MessageBoxResult);
    }
    
    /// <summary>
    /// The interface identifier for IFCProjectProperties
    /// </summary>
    [ComImport()]
    [Guid("80002008-0000-48FF-9197-57B7554849BA")]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface IFCProjectProperties
    {
        
        /// <summary>
        /// This interface has no InterfaceType attribute, so the runtime treats it as dual, the
        /// default. Early-bound calls use vtable slots that follow the seven IUnknown and IDispatch
        /// methods, in declaration order with each getter before its setter. Late-bound calls use
        /// the DispIds instead, and a property's getter and setter share one DispId.
        /// DocumentDefinitionsPath is get-only and comes back as a BSTR converted to a managed
        /// string.
        /// </summary>
        [DispId(1)]
        string DocumentDefinitionsPath
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// ComAliasName records the type-library name of the enum. The value itself crosses the
        /// boundary as the enum's underlying integer.
        /// </summary>
        [DispId(2)]
        [ComAliasName("FCEngine.ErrorHighlightLevelEnum")]
        ErrorHighlightLevelEnum ErrorHighlightLevel
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(2)]
            [return: ComAliasName("FCEngine.ErrorHighlightLevelEnum")]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(2)]
            [param: In()]
            [param: ComAliasName("FCEngine.ErrorHighlightLevelEnum")]
            set;
        }
        
        /// <summary>
        /// This is a plain boolean flag with both a getter and a setter under DispId 3.
        /// </summary>
        [DispId(3)]
        bool DeleteEmptyPages
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(3)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(3)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Both accessors marshal an interface pointer. The getter wraps the native object in a
        /// runtime-callable wrapper, and the setter hands the engine the COM interface of the
        /// object that is assigned.
        /// </summary>
        [DispId(4)]
        IFCImageLoadingParams ImageLoadingParams
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(4)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(4)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// This property follows the same get and set interface-pointer pattern as
        /// ImageLoadingParams, under DispId 5.
        /// </summary>
        [DispId(5)]
        IFCImageGroupingParams ImageGroupingParams
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(5)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(5)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// This property follows the same get and set interface-pointer pattern, under DispId 6.
        /// </summary>
        [DispId(6)]
        IFCExportParams ExportParams
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(6)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(6)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// Unlike the three parameter objects above, HotFolderProfiles has only a getter, so
        /// managed code cannot assign a different profiles object here.
        /// </summary>
        [DispId(7)]
        IFCHotFolderProfiles HotFolderProfiles
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(7)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// BeginChangeSession and EndChangeSession are declared as methods taking DispIds 8 and 9,
        /// after the property DispIds 1 to 7.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(8)]
        void BeginChangeSession();
        
        /// <summary>
        /// DiscardChanges carries Optional and DefaultParameterValue(false). A C# call that omits
        /// the argument therefore compiles as EndChangeSession(false).
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(9)]
        void EndChangeSession([In()] [Optional()] [DefaultParameterValue(false)] bool DiscardChanges);
    }
    
    /// <summary>
    /// The interface identifier for IFCRecognitionParams
    /// </summary>
    [ComImport()]
    [Guid("8000203C-0000-48FF-9197-57B7554849BA")]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface IFCRecognitionParams
    {
        
        /// <summary>
        /// Type is get-only, so the block type can be read but never set through this interface.
        /// </summary>
        [DispId(1)]
        [ComAliasName("FCEngine.BlockTypeEnum")]
        BlockTypeEnum Type
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1)]
            [return: ComAliasName("FCEngine.BlockTypeEnum")]
            get;
        }
        
        /// <summary>
        /// IsReference and IsIdentifier are the only settable members of IFCRecognitionParams.
        /// </summary>
        [DispId(2)]
        bool IsReference
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(2)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(2)]
            [param: In()]
            set;
        }
        
        [DispId(3)]
        bool IsIdentifier
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(3)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(3)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Eight getters, with DispIds 4 through 11, each return one sub-parameter interface. None
        /// of them has a setter, so these sub-objects cannot be replaced through
        /// IFCRecognitionParams. Nothing in this declaration ties any of them to the value of Type.
        /// </summary>
        [DispId(4)]
        IFCTextRecognitionParams TextParams
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(4)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        [DispId(5)]
        IFCStaticTextRecognitionParams StaticTextParams
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(5)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        [DispId(6)]
        IFCBarcodeRecognitionParams BarcodeParams
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(6)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        [DispId(7)]
        IFCCheckmarkRecognitionParams CheckmarkParams
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(7)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        [DispId(8)]
        IFCCheckmarkGroupRecognitionParams CheckmarkGroupParams
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(8)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        [DispId(9)]
        IFCPictureRecognitionParams PictureParams
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(9)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        [DispId(10)]
        IFCAnchorRecognitionParams AnchorParams
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(10)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        [DispId(11)]
        IFCSeparatorRecognitionParams SeparatorParams
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(11)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
    }
    
    /// <summary>
    /// The interface identifier for IFCRectangle
    /// </summary>
    [ComImport()]
    [Guid("80001002-0000-48FF-9197-57B7554849BA")]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface IFCRectangle
    {
        
        /// <summary>
        /// Each edge is a separate int property with a get and a set that share a DispId. Setting a
        /// whole rectangle therefore takes four independent COM calls, and the edges are declared
        /// in the same Left, Top, Right, Bottom order used elsewhere in this namespace.
        /// </summary>
        [DispId(1)]
        int Left
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1)]
            [param: In()]
            set;
        }
        
        [DispId(2)]
        int Top
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(2)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(2)]
            [param: In()]
            set;
        }
        
        [DispId(3)]
        int Right
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(3)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(3)]
            [param: In()]
            set;
        }
        
        [DispId(4)]
        int Bottom
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(4)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(4)]
            [param: In()]
            set;
        }
    }
    
    /// <summary>
    /// The interface identifier for IFCRegion
    /// </summary>
    [ComImport()]
    [Guid("80002024-0000-48FF-9197-57B7554849BA")]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface IFCRegion
    {
        
        /// <summary>
        /// All four parameters are int, so swapped arguments still compile. Callers must keep the
        /// Left, Top, Right, Bottom order that IFCRectangle and OnPageRectProcessed also use.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(2)]
        void AddRect([In()] int Left, [In()] int Top, [In()] int Right, [In()] int Bottom);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        void MakeEmpty();
        
        /// <summary>
        /// Count is get-only. Rectangles are added through AddRect and removed through MakeEmpty.
        /// </summary>
        [DispId(4)]
        int Count
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(4)]
            get;
        }
        
        /// <summary>
        /// IndexerName("Left") makes region[i] in C# call the Left accessor under DispId 5. C#
        /// allows only one indexer per parameter list, so the Top, Right and Bottom accessors,
        /// which are also indexed by int, appear below as ordinary methods.
        /// </summary>
        [DispId(5)]
        [IndexerName("Left")]
        int this[[In()] int Index]
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(5)]
            get;
        }
        
        /// <summary>
        /// SpecialName marks this method as the accessor of an indexed property. C# cannot express
        /// that property, so callers write region.get_Top(i) directly, and the same applies to
        /// get_Right and get_Bottom.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(6)]
        [SpecialName()]
        int get_Top([In()] int Index);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(7)]
        [SpecialName()]
        int get_Right([In()] int Index);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(8)]
        [SpecialName()]
        int get_Bottom([In()] int Index);
        
        /// <summary>
        /// The source region is passed as a COM interface pointer, so any object implementing
        /// IFCRegion can be given here, including the runtime-callable wrapper of another engine
        /// region.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(9)]
        void CopyFrom([In(), MarshalAs(UnmanagedType.Interface)] IFCRegion From);
        
        /// <summary>
        /// The path crosses the boundary as a BSTR, and LoadFromFile takes its path the same way.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(10)]
        void SaveToFile([In(), MarshalAs(UnmanagedType.BStr)] string Path);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(11)]
        void LoadFromFile([In(), MarshalAs(UnmanagedType.BStr)] string Path);
        
        /// <summary>
        /// SaveToMemory returns a plain int, and LoadFromMemory takes its HGlobal parameter as an
        /// int too, with no marshaling beyond copying the value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(12)]
        int SaveToMemory();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(13)]
        void LoadFromMemory([In()] int HGlobal);
    }
    
    /// <summary>
    /// The interface identifier for IFCRule
    /// </summary>
    [ComImport()]
    [Guid("80002020-0000-48FF-9197-57B7554849BA")]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface IFCRule
    {
        
        /// <summary>
        /// Every member of IFCRule is get-only, so a rule can be inspected but not modified through
        /// this interface.
        /// </summary>
        [DispId(1)]
        string Name
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// DocumentDefinition and Context are returned as interface pointers that the runtime wraps
        /// in managed objects.
        /// </summary>
        [DispId(2)]
        IFCDocumentDefinition DocumentDefinition
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(2)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        [DispId(3)]
        IFCLayoutField Context
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(3)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        [DispId(4)]
        bool IsEnabled
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(4)]
            get;
        }
        
        /// <summary>
        /// Severity crosses the boundary as the underlying integer of RuleSeverityEnum, with
        /// ComAliasName recording its type-library name.
        /// </summary>
        [DispId(5)]
        [ComAliasName("FCEngine.RuleSeverityEnum")]
        RuleSeverityEnum Severity
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(5)]
            [return: ComAliasName("FCEngine.RuleSeverityEnum")]
            get;
        }
        
        [DispId(6)]
        string DefaultErrorMessage
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(6)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// IsForExplicitInvokeOnly and IsAssemblingRule are read-only booleans with DispIds 7 and
        /// 8.
        /// </summary>
        [DispId(7)]
        bool IsForExplicitInvokeOnly
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(7)]
            get;
        }
        
        [DispId(8)]
        bool IsAssemblingRule
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(8)]
            get;
        }
        
        /// <summary>
        /// Comment comes back as a BSTR, like Name and DefaultErrorMessage.
        /// </summary>
        [DispId(9)]
        string Comment
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(9)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
    }
    
    /// <summary>
    /// Delegate declaration
    /// </summary>
    [ComVisible(false)]
    public delegate void IFCProjectEvents_OnPageProgressEventHandler([In(), MarshalAs(UnmanagedType.Interface)] FCProject Sender, [In(), MarshalAs(UnmanagedType.Interface)] IFCPage Page, [In()] int Percentage);
    
    /// <summary>
    /// Delegate declaration
    /// </summary>
    [ComVisible(false)]
    public delegate void IFCProjectEvents_OnBatchProgressEventHandler([In(), MarshalAs(UnmanagedType.Interface)] FCProject Sender, [In(), MarshalAs(UnmanagedType.Interface)] FCBatch Batch, [In()] int ProcessedItemsCount, [In()] int RemainingItemsCount);
    
    /// <summary>
    /// Delegate declaration
    /// </summary>
    [ComVisible(false)]
    public delegate void IFCProjectEvents_OnPageRectProcessedEventHandler([In(), MarshalAs(UnmanagedType.Interface)] FCProject Sender, [In(), MarshalAs(UnmanagedType.Interface)] IFCPage Page, [In()] int RecognitionPassNumber, [In()] int Left, 
                                                                          [In()] int Top, [In()] int Right, [In()] int Bottom);
    
    /// <summary>
    /// Delegate declaration
    /// </summary>
    [ComVisible(false)]
    public delegate void IFCProjectEvents_OnRecognizerTipEventHandler([In(), MarshalAs(UnmanagedType.Interface)] FCProject Sender, [In(), MarshalAs(UnmanagedType.Interface)] IFCPage Page, [In(), MarshalAs(UnmanagedType.BStr)] string RecognizerTip);
    
    /// <summary>
    /// Delegate declaration
    /// </summary>
    [ComVisible(false)]
    public delegate void IFCProjectEvents_OnProcessMessagesEventHandler([In(), MarshalAs(UnmanagedType.Interface)] FCProject Sender, [In(), MarshalAs(UnmanagedType.Interface)] FCBatch Batch, [In(), Out()] ref bool ShouldTerminate);
    
    /// <summary>
    /// Delegate declaration
    /// </summary>
    [ComVisible(false)]
    public delegate void IFCProjectEvents_OnErrorEventHandler([In(), MarshalAs(UnmanagedType.Interface)] FCProject Sender, [In(), MarshalAs(UnmanagedType.Interface)] IFCPage Page, [In(), MarshalAs(UnmanagedType.BStr)] string ErrorMessage, [In(), Out()] ref bool ShouldTerminate);
    
    /// <summary>
    /// Delegate declaration
    /// </summary>
    [ComVisible(false)]
    public delegate void IFCProjectEvents_OnWarningEventHandler([In(), MarshalAs(UnmanagedType.Interface)] FCProject Sender, [In(), MarshalAs(UnmanagedType.Interface)] IFCPage Page, [In(), MarshalAs(UnmanagedType.BStr)] string Text, [In(), MarshalAs(UnmanagedType.BStr)] string Title, 
                                                                 [In()] int Type, [In(), Out()] ref int MessageBoxResult);
}
