/*
 * Declares managed views of native engine COM interfaces: barcode recognition parameters, a batch
 * and a collection of batches, the batch event sink with matching delegates, and page blocks with
 * their collection. Every member is marked InternalCall on a ComImport interface, so it has no
 * managed body and the runtime forwards each call to the native object. MarshalAs decides the wire
 * form: strings travel as BSTR and object arguments as raw interface pointers. Bool parameters
 * without MarshalAs get the COM interop default, VARIANT_BOOL. Declaration order fixes vtable
 * slots, so inserting, removing or reordering members sends calls to the wrong native method.
 */
namespace FCEngine
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;
    
    
    /// <summary>
    /// A parameter set that holds two nested parameter objects, a string Value and a Required flag,
    /// all readable and writable through the native object.
    /// </summary>
    [Guid("8000203F-0000-48FF-9197-57B7554849BA")]
    [ComImport()]
    [TypeLibType(((short)(4288)))]
    public interface IFCBarcodeRecognitionParams
    {
        
        /// <summary>
        /// The getter and setter share DispId 1 because IDispatch tells them apart by invoke kind
        /// (property get versus property put), not by separate ids.
        /// </summary>
        [DispId(1)]
        IFCImageProcessingParams ImageProcessingParams
        {
            [DispId(1)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            
            [DispId(1)]
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// The nested object is passed by interface pointer, so setting it attaches the caller's
        /// instance rather than a marshaled copy of its fields.
        /// </summary>
        [DispId(2)]
        IFCBarcodeParams BarcodeParams
        {
            [DispId(2)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            
            [DispId(2)]
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Value is converted to a BSTR on set and back to a managed string on get, so each read
        /// yields a new managed string.
        /// </summary>
        [DispId(3)]
        string Value
        {
            [DispId(3)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            
            [DispId(3)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// With no MarshalAs, this bool crosses as a VARIANT_BOOL in both directions.
        /// </summary>
        [DispId(4)]
        bool Required
        {
            [DispId(4)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            
            [DispId(4)]
            [param: In]
            [MethodImpl(MethodImplOptions.InternalCall)]
            set;
        }
    }
    
    /// <summary>
    /// No InterfaceType attribute is given, so the runtime treats this as a dual interface: managed
    /// calls go through vtable slots in declaration order, while late-bound callers use the
    /// DispIds.
    /// </summary>
    [Guid("80002002-0000-48FF-9197-57B7554849BA")]
    [ComImport()]
    [TypeLibType(((short)(4288)))]
    public interface IFCBatch
    {
        
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Load();
        
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Unload();
        
        /// <summary>
        /// BadFiles and DocIds are ref In/Out, so the native side can hand back a different
        /// collection object and the caller's variable is overwritten. Read these variables after
        /// the call instead of holding an earlier reference. Files, DocID and both parameter
        /// objects are input only.
        /// </summary>
        [DispId(10)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AddImages(
            [In] [MarshalAs(UnmanagedType.Interface)] IFCStringsCollection Files, 
            [In] int DocID, 
            [In] [MarshalAs(UnmanagedType.Interface)] IFCImageLoadingParams LoadingParams, 
            [In] [MarshalAs(UnmanagedType.Interface)] IFCImageGroupingParams GroupingParams, 
            [In, Out] [MarshalAs(UnmanagedType.Interface)] ref IFCStringsCollection BadFiles, 
            [In, Out] [MarshalAs(UnmanagedType.Interface)] ref IFCLongsCollection DocIds);
        
        [DispId(11)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AddImage([In] [MarshalAs(UnmanagedType.BStr)] string Path);
        
        /// <summary>
        /// Incremental crosses as a VARIANT_BOOL, and Sections is a collection type, unlike
        /// ApplyDocumentDefinitionForcibly, which takes one IFCLayoutSection.
        /// </summary>
        [DispId(12)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ApplyDocumentDefinitions(
            [In] [MarshalAs(UnmanagedType.Interface)] IFCLongsCollection DocIds, 
            [In] bool Incremental, 
            [In] [MarshalAs(UnmanagedType.Interface)] IFCLayoutSections Sections);
        
        /// <summary>
        /// Takes a collection named for page ids and a single section, where the sibling method
        /// takes document ids and a section collection.
        /// </summary>
        [DispId(13)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ApplyDocumentDefinitionForcibly(
            [In] [MarshalAs(UnmanagedType.Interface)] IFCLongsCollection PageIds, 
            [In] [MarshalAs(UnmanagedType.Interface)] IFCLayoutSection Section);
        
        /// <summary>
        /// Mode crosses as the enum's underlying integer; ComAliasName only records the type
        /// library name of the enum and does not change the value sent.
        /// </summary>
        [DispId(14)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Recognize(
            [In] [MarshalAs(UnmanagedType.Interface)] IFCLongsCollection DocIds, 
            [In] [ComAliasName("FCEngine.RecognitionModeEnum")] RecognitionModeEnum Mode, 
            [In] [MarshalAs(UnmanagedType.Interface)] IFCLayoutSections Sections);
        
        [DispId(15)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void CheckRules([In] [MarshalAs(UnmanagedType.Interface)] IFCLongsCollection DocIds);
        
        /// <summary>
        /// The returned interface pointer is wrapped in a runtime callable wrapper typed as
        /// IFCVerificationSession.
        /// </summary>
        [DispId(16)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFCVerificationSession StartVerification([In] [MarshalAs(UnmanagedType.Interface)] IFCLongsCollection DocIds);
        
        /// <summary>
        /// Params is passed by interface pointer alongside the id collection; nothing is returned.
        /// </summary>
        [DispId(17)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Export(
            [In] [MarshalAs(UnmanagedType.Interface)] IFCLongsCollection DocIds, 
            [In] [MarshalAs(UnmanagedType.Interface)] IFCExportParams Params);
    }
    
    /// <summary>
    /// An IUnknown-only sink with no DispIds, so native callers reach each handler purely by vtable
    /// position. A managed class implementing it must keep exactly this method order, and
    /// late-bound dispatch cannot reach these methods.
    /// </summary>
    [Guid("8000204D-0000-48FF-9197-57B7554849BA")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [ComImport()]
    public interface IFCBatchEvents
    {
        
        /// <summary>
        /// Percentage is passed as a plain int with no range enforced by this declaration.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnPageProgress(
            [In] [MarshalAs(UnmanagedType.Interface)] FCBatch Sender, 
            [In] [MarshalAs(UnmanagedType.Interface)] IFCPage Page, 
            [In] int Percentage);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnBatchProgress(
            [In] [MarshalAs(UnmanagedType.Interface)] FCBatch Sender, 
            [In] int ProcessedItemsCount, 
            [In] int RemainingItemsCount);
        
        /// <summary>
        /// The rectangle arrives as four separate ints, Left, Top, Right and Bottom, together with
        /// the pass number, not as a structure.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnPageRectProcessed(
            [In] [MarshalAs(UnmanagedType.Interface)] FCBatch Sender, 
            [In] [MarshalAs(UnmanagedType.Interface)] IFCPage Page, 
            [In] int RecognitionPassNumber, 
            [In] int Left, 
            [In] int Top, 
            [In] int Right, 
            [In] int Bottom);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnRecognizerTip(
            [In] [MarshalAs(UnmanagedType.Interface)] FCBatch Sender, 
            [In] [MarshalAs(UnmanagedType.Interface)] IFCPage Page, 
            [In] [MarshalAs(UnmanagedType.BStr)] string RecognizerTip);
        
        /// <summary>
        /// ShouldTerminate is ref In/Out as a VARIANT_BOOL, so a value the handler assigns is
        /// copied back to the native caller when the method returns.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnProcessMessages(
            [In] [MarshalAs(UnmanagedType.Interface)] FCBatch Sender, 
            [In, Out] ref bool ShouldTerminate);
        
        /// <summary>
        /// Like OnProcessMessages, the handler can write ShouldTerminate, and the new value travels
        /// back to the native side.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnError(
            [In] [MarshalAs(UnmanagedType.Interface)] FCBatch Sender, 
            [In] [MarshalAs(UnmanagedType.Interface)] IFCPage Page, 
            [In] [MarshalAs(UnmanagedType.BStr)] string ErrorMessage, 
            [In, Out] ref bool ShouldTerminate);
        
        /// <summary>
        /// Type is a raw int, and MessageBoxResult is ref, so whatever the handler stores there is
        /// returned to the native caller.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnWarning(
            [In] [MarshalAs(UnmanagedType.Interface)] FCBatch Sender, 
            [In] [MarshalAs(UnmanagedType.Interface)] IFCPage Page, 
            [In] [MarshalAs(UnmanagedType.BStr)] string Text, 
            [In] [MarshalAs(UnmanagedType.BStr)] string Title, 
            [In] int Type, 
            [In, Out] ref int MessageBoxResult);
    }
    
    /// <summary>
    /// Seven delegates follow, one for each IFCBatchEvents method, each with exactly that method's
    /// parameter list including the ref parameters. ComVisible(false) keeps them out of anything
    /// exported to COM.
    /// </summary>
    [ComVisible(false)]
    public delegate void IFCBatchEvents_OnBatchProgressEventHandler(
        [In] [MarshalAs(UnmanagedType.Interface)] FCBatch Sender, 
        [In] int ProcessedItemsCount, 
        [In] int RemainingItemsCount);
    
    [ComVisible(false)]
    public delegate void IFCBatchEvents_OnErrorEventHandler(
        [In] [MarshalAs(UnmanagedType.Interface)] FCBatch Sender, 
        [In] [MarshalAs(UnmanagedType.Interface)] IFCPage Page, 
        [In] [MarshalAs(UnmanagedType.BStr)] string ErrorMessage, 
        [In, Out] ref bool ShouldTerminate);
    
    [ComVisible(false)]
    public delegate void IFCBatchEvents_OnPageProgressEventHandler(
        [In] [MarshalAs(UnmanagedType.Interface)] FCBatch Sender, 
        [In] [MarshalAs(UnmanagedType.Interface)] IFCPage Page, 
        [In] int Percentage);
    
    [ComVisible(false)]
    public delegate void IFCBatchEvents_OnPageRectProcessedEventHandler(
        [In] [MarshalAs(UnmanagedType.Interface)] FCBatch Sender, 
        [In] [MarshalAs(UnmanagedType.Interface)] IFCPage Page, 
        [In] int RecognitionPassNumber, 
        [In] int Left, 
        [In] int Top, 
        [In] int Right, 
        [In] int Bottom);
    
    /// <summary>
    /// The ref bool lets a handler's assignment reach whoever invoked the delegate.
    /// </summary>
    [ComVisible(false)]
    public delegate void IFCBatchEvents_OnProcessMessagesEventHandler(
        [In] [MarshalAs(UnmanagedType.Interface)] FCBatch Sender, 
        [In, Out] ref bool ShouldTerminate);
    
    [ComVisible(false)]
    public delegate void IFCBatchEvents_OnRecognizerTipEventHandler(
        [In] [MarshalAs(UnmanagedType.Interface)] FCBatch Sender, 
        [In] [MarshalAs(UnmanagedType.Interface)] IFCPage Page, 
        [In] [MarshalAs(UnmanagedType.BStr)] string RecognizerTip);
    
    /// <summary>
    /// The ref int lets a handler's assignment to MessageBoxResult reach whoever invoked the
    /// delegate.
    /// </summary>
    [ComVisible(false)]
    public delegate void IFCBatchEvents_OnWarningEventHandler(
        [In] [MarshalAs(UnmanagedType.Interface)] FCBatch Sender, 
        [In] [MarshalAs(UnmanagedType.Interface)] IFCPage Page, 
        [In] [MarshalAs(UnmanagedType.BStr)] string Text, 
        [In] [MarshalAs(UnmanagedType.BStr)] string Title, 
        [In] int Type, 
        [In, Out] ref int MessageBoxResult);
    
    /// <summary>
    /// A collection of FCBatch objects with two lookups by position (indexer and Item), deletion by
    /// position, and a lookup by ID.
    /// </summary>
    [Guid("80002003-0000-48FF-9197-57B7554849BA")]
    [ComImport()]
    [TypeLibType(((short)(4288)))]
    public interface IFCBatches
    {
        
        /// <summary>
        /// DispId 0 makes this the default member for late-bound callers. IndexerName("Element")
        /// renames the indexer's property, which would otherwise be called Item and clash with the
        /// Item method declared below.
        /// </summary>
        [DispId(0)]
        [System.Runtime.CompilerServices.IndexerName("Element")]
        FCBatch this[[In] int Index]
        {
            [DispId(0)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Optional with DefaultParameterValue means a call that omits Name sends the string "0" as
        /// the BSTR, not null or an empty string. For example, Add() behaves as Add("0").
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        FCBatch Add([In] [MarshalAs(UnmanagedType.BStr)] [Optional] [DefaultParameterValue(@"0")] string Name);
        
        [DispId(2)]
        int Count
        {
            [DispId(2)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        FCBatch Item([In] int Index);
        
        /// <summary>
        /// Delete takes a position, while FindByID takes an identifier; passing an ID to Delete or
        /// an index to FindByID mixes the two keys.
        /// </summary>
        [DispId(4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Delete([In] int Index);
        
        [DispId(5)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DeleteAll();
        
        [DispId(6)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        FCBatch FindByID([In] int ID);
    }
    
    /// <summary>
    /// A block exposes its type, parent, children, page, field and layout links, a Move operation,
    /// matching, and typed views such as TextBlock and TableBlock. Every property here is get-only.
    /// </summary>
    [Guid("80002023-0000-48FF-9197-57B7554849BA")]
    [ComImport()]
    [TypeLibType(((short)(4288)))]
    public interface IFCBlock
    {
        
        [DispId(1)]
        [ComAliasName("FCEngine.BlockTypeEnum")]
        BlockTypeEnum Type
        {
            [DispId(1)]
            [return: ComAliasName("FCEngine.BlockTypeEnum")]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Parent and Children together let callers walk the block tree in both directions.
        /// </summary>
        [DispId(2)]
        IFCBlock Parent
        {
            [DispId(2)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        [DispId(3)]
        IFCBlocks Children
        {
            [DispId(3)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        [DispId(4)]
        IFCPage Page
        {
            [DispId(4)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        [DispId(5)]
        IFCField Field
        {
            [DispId(5)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        [DispId(6)]
        IFCLayoutBlock LayoutBlock
        {
            [DispId(6)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        [DispId(7)]
        IFCLayoutField LayoutField
        {
            [DispId(7)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        [DispId(8)]
        IFCRegion Region
        {
            [DispId(8)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// DeltaX and DeltaY are signed ints, so negative values are accepted by the declaration.
        /// </summary>
        [DispId(9)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Move(
            [In] int DeltaX, 
            [In] int DeltaY);
        
        /// <summary>
        /// IsMatched is read-only and crosses as a VARIANT_BOOL.
        /// </summary>
        [DispId(10)]
        bool IsMatched
        {
            [DispId(10)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Page is optional with a null default, so a call that omits it passes a null interface
        /// pointer.
        /// </summary>
        [DispId(11)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void MatchBlock(
            [In] [MarshalAs(UnmanagedType.Interface)] IFCRegion Region, 
            [In] [MarshalAs(UnmanagedType.Interface)] [Optional] [DefaultParameterValue(null)] IFCPage Page);
        
        /// <summary>
        /// These five typed views each return a different interface; this declaration does not show
        /// which one is valid for a given Type.
        /// </summary>
        [DispId(12)]
        IFCTextBlock TextBlock
        {
            [DispId(12)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        [DispId(13)]
        IFCBarcodeBlock BarcodeBlock
        {
            [DispId(13)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        [DispId(14)]
        IFCCheckmarkBlock CheckmarkBlock
        {
            [DispId(14)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        [DispId(15)]
        IFCCheckmarkGroupBlock CheckmarkGroupBlock
        {
            [DispId(15)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        [DispId(16)]
        IFCTableBlock TableBlock
        {
            [DispId(16)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
    }
    
    /// <summary>
    /// A read-only block collection with a count and positional access.
    /// </summary>
    [Guid("8000201A-0000-48FF-9197-57B7554849BA")]
    [ComImport()]
    [TypeLibType(((short)(4288)))]
    public interface IFCBlocks
    {
        
        [DispId(1)]
        int Count
        {
            [DispId(1)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// No indexer is declared, so C# callers must use Item(i), and Count is the only size
        /// information available.
        /// </summary>
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFCBlock Item([In] int Index);
    }
}
