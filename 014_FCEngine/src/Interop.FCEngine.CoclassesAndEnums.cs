#pragma warning disable 1591

namespace FCEngine
{

    /// <summary>
    /// InterfaceIsIDispatch makes this a dispatch-only interface: the component raises these events
    /// through IDispatch::Invoke and chooses the target by the DispId on each method, not by vtable
    /// position. A sink may rename or reorder its methods, but each DispId and parameter list must
    /// match what the object sends. Changing a DispId makes the object's call land on a different
    /// method or on none.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    [System.Runtime.InteropServices.Guid("8000204C-0000-48FF-9197-57B7554849BA")]
    public interface DIFCProjectEvents
    {
        /// <summary>
        /// DispId 1. Sender and Page are interface pointers marked In, so anything the sink assigns
        /// to them stays local. Percentage is passed by value, and its range is set by whoever
        /// fires the event, not by this declaration.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1)]
        void OnPageProgress([System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.FCProject Sender, [System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.IFCPage Page, [System.Runtime.InteropServices.In()] int Percentage);

        /// <summary>
        /// DispId 2. The processed and remaining counts arrive separately, so a sink that wants a
        /// fraction must add them itself. For example, 30 processed and 70 remaining gives 30 / (30
        /// + 70) = 0.3. A sink should guard the case where both are 0 before dividing.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(2)]
        void OnBatchProgress([System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.FCProject Sender, [System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.FCBatch Batch, [System.Runtime.InteropServices.In()] int ProcessedItemsCount, [System.Runtime.InteropServices.In()] int RemainingItemsCount);

        /// <summary>
        /// DispId 3. The rectangle comes as four separate ints in the order Left, Top, Right,
        /// Bottom, after the pass number. Dispatch arguments are positional, so a sink must keep
        /// exactly this order. For example, Left 10 and Right 110 give a width of Right - Left =
        /// 100.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(3)]
        void OnPageRectProcessed([System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.FCProject Sender, [System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.IFCPage Page, [System.Runtime.InteropServices.In()] int RecognitionPassNumber, [System.Runtime.InteropServices.In()] int Left, [System.Runtime.InteropServices.In()] int Top, [System.Runtime.InteropServices.In()] int Right, [System.Runtime.InteropServices.In()] int Bottom);

        /// <summary>
        /// DispId 4. The tip text is marshaled as a BSTR and reaches the sink as a managed string;
        /// it is input only and nothing flows back.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(4)]
        void OnRecognizerTip([System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.FCProject Sender, [System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.IFCPage Page, [System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string RecognizerTip);

        /// <summary>
        /// DispId 5. ShouldTerminate is the only by-reference argument. Whatever value the sink
        /// leaves in it is marshaled back to the firing object when the call returns. Leaving it
        /// untouched hands back the value the object passed in.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(5)]
        void OnProcessMessages([System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.FCProject Sender, [System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.FCBatch Batch, ref bool ShouldTerminate);

        /// <summary>
        /// DispId 6. Like OnProcessMessages, it ends with a ref bool ShouldTerminate that the sink
        /// may overwrite and that travels back to the caller. ErrorMessage is one-way BSTR input.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(6)]
        void OnError([System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.FCProject Sender, [System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.IFCPage Page, [System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string ErrorMessage, ref bool ShouldTerminate);

        /// <summary>
        /// DispId 7. Type lacks an In attribute but is still passed by value, so writes to it stay
        /// inside the sink. Only MessageBoxResult, passed by ref, returns a value to the object.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(7)]
        void OnWarning([System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.FCProject Sender, [System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.IFCPage Page, [System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Text, [System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Title, int Type, ref int MessageBoxResult);
    }

    /// <summary>
    /// ComVisible(false) keeps this delegate out of what COM sees. Its parameter list repeats
    /// OnBatchProgress in DIFCProjectEvents, so a handler of this type receives the same four
    /// arguments in the same order.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void DIFCProjectEvents_OnBatchProgressEventHandler([System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.FCProject Sender, [System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.FCBatch Batch, [System.Runtime.InteropServices.In()] int ProcessedItemsCount, [System.Runtime.InteropServices.In()] int RemainingItemsCount);

    /// <summary>
    /// Mirrors OnPageProgress: a handler gets the sender, the page and the percentage exactly as
    /// the dispatch event delivers them.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void DIFCProjectEvents_OnPageProgressEventHandler([System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.FCProject Sender, [System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.IFCPage Page, [System.Runtime.InteropServices.In()] int Percentage);

    /// <summary>
    /// Mirrors OnPageRectProcessed with all seven arguments. A handler must keep the order pass
    /// number, Left, Top, Right, Bottom, because a delegate binds by position.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void DIFCProjectEvents_OnPageRectProcessedEventHandler([System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.FCProject Sender, [System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.IFCPage Page, [System.Runtime.InteropServices.In()] int RecognitionPassNumber, [System.Runtime.InteropServices.In()] int Left, [System.Runtime.InteropServices.In()] int Top, [System.Runtime.InteropServices.In()] int Right, [System.Runtime.InteropServices.In()] int Bottom);

    /// <summary>
    /// ShouldTerminate stays ref in this delegate, so a handler's write to it can reach the code
    /// that raised the event.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void DIFCProjectEvents_OnProcessMessagesEventHandler([System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.FCProject Sender, [System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.FCBatch Batch, ref bool ShouldTerminate);

    /// <summary>
    /// Explicitly numbered with an int base, so each name maps to a fixed 32-bit value that crosses
    /// COM unchanged. Renumbering or reordering members would make managed code and the component
    /// disagree. For example, 3 would no longer mean FCDDIS_FC_DocDefinition.
    /// </summary>
    public enum DocumentDefinitionImportSourceEnum : int
    {
        /// <summary>
        /// Zero is the default value of any enum, so an uninitialized field of this type reads as
        /// FCDDIS_FormDesigner.
        /// </summary>
        FCDDIS_FormDesigner = 0,
        FCDDIS_FR_65_Proj = 1,
        FCDDIS_FR_65_Batch = 2,
        FCDDIS_FC_DocDefinition = 3,
    }

    /// <summary>
    /// Levels run from 0 to 4 in declaration order. A comparison such as level &gt;= FCEHL_Standard
    /// therefore compares the underlying ints and is true for 2, 3 and 4.
    /// </summary>
    public enum ErrorHighlightLevelEnum : int
    {
        /// <summary>
        /// FCEHL_None is 0, so it is the value a default-initialized ErrorHighlightLevelEnum holds.
        /// </summary>
        FCEHL_None = 0,
        FCEHL_Scanty = 1,
        FCEHL_Standard = 2,
        FCEHL_Thorough = 3,
        FCEHL_AllText = 4,
    }

    /// <summary>
    /// Casting an int outside 0–3 to this type compiles and yields an unnamed value. Enum.IsDefined
    /// can screen such values before they are passed to the component.
    /// </summary>
    public enum ExportDestinationTypeEnum : int
    {
        FCEDT_File = 0,
        FCEDT_Database = 1,
        FCEDT_Script = 2,
        FCEDT_SharePoint = 3,
    }

    /// <summary>
    ///Creates new batches. 
    ///Holds a pointer to the open project and provides common properties and methods for all batch-related tasks.
    ///</summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.Guid("80003002-0000-48FF-9197-57B7554849BA")]
    [System.Runtime.InteropServices.ComSourceInterfaces("FCEngine.DIFCBatchEvents" + "\0" + "FCEngine.IFCBatchEvents" + "\0\0")]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class FCBatchClass : FCEngine.IFCBatch, FCEngine.FCBatch, FCEngine.IFCBatchEvents_Event, FCEngine.DIFCBatchEvents_Event
    {

        /// <summary>
        /// There is no managed body here: extern plus InternalCall makes the runtime route the call
        /// to the COM object's Load. DispId 2 is the id that late-bound callers use to reach it.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(2)]
        public virtual extern void Load();

        /// <summary>
        /// DispId 3. ClassInterfaceType.None means the class exposes no COM interface of its own,
        /// so this call reaches the component through the interfaces FCBatchClass implements.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(3)]
        public virtual extern void Unload();

        /// <summary>
        ///Add a collection of images to a batch.
        ///</summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(10)]
        public virtual extern void AddImages([System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.IFCStringsCollection Files, [System.Runtime.InteropServices.In()] int DocID, [System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.IFCImageLoadingParams LoadingParams, [System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.IFCImageGroupingParams GroupingParams, [System.Runtime.InteropServices.In()][System.Runtime.InteropServices.Out()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref FCEngine.IFCStringsCollection BadFiles, [System.Runtime.InteropServices.In()][System.Runtime.InteropServices.Out()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref FCEngine.IFCLongsCollection DocIds);
        
        /// <summary>
        ///Add image to a batch.
        ///</summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(11)]
        public virtual extern void AddImage([System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Path);
        
        /// <summary>
        ///Assemble document definitions.
        ///</summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(12)]
        public virtual extern void ApplyDocumentDefinitions([System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.IFCLongsCollection DocIds, [System.Runtime.InteropServices.In()] bool Incremental, [System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.IFCLayoutSections Sections);
        
        /// <summary>
        ///Force to assemble a page to specified document definition.
        ///</summary>
        /// <param name="Section">
        ///Page that the document definition should be applied to.
        ///</param>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(13)]
        public virtual extern void ApplyDocumentDefinitionForcibly([System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.IFCLongsCollection PageIds, [System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.IFCLayoutSection Section);
        
        /// <summary>
        ///Recognize pages in the batch.
        ///</summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(14)]
        public virtual extern void Recognize([System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.IFCLongsCollection DocIds, [System.Runtime.InteropServices.In()][System.Runtime.InteropServices.ComAliasName("FCEngine.RecognitionModeEnum")] FCEngine.RecognitionModeEnum Mode, [System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.IFCLayoutSections Sections);
        
        /// <summary>
        ///Runs recognition rules for the entire batch.
        ///</summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(15)]
        public virtual extern void CheckRules([System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.IFCLongsCollection DocIds);
        
        /// <summary>
        ///Initialize Verification.
        ///</summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(16)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern FCEngine.IFCVerificationSession StartVerification([System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.IFCLongsCollection DocIds);
        
        /// <summary>
        ///Batch's method allow to export    one or more batches on which the verification procedure is completed.
        ///</summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(17)]
        public virtual extern void Export([System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.IFCLongsCollection DocIds, [System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.IFCExportParams Params);
    }

    /// <summary>
    ///Project. 
    ///Functions for Form Recognition project processing.
    ///</summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.Guid("80003001-0000-48FF-9197-57B7554849BA")]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.ComSourceInterfaces("FCEngine.DIFCProjectEvents" + "\0" + "FCEngine.IFCProjectEvents" + "\0\0")]
    public class FCProjectClass : FCEngine.IFCProject, FCEngine.FCProject, FCEngine.IFCProjectEvents_Event, FCEngine.DIFCProjectEvents_Event
    {
        
        /// <summary>
        ///Import images.
        ///</summary>
        /// <param name="ImportParams">
        ///Import settings.
        ///</param>
        /// <param name="StartBatch">
        ///First batch object in the collection of batches created after performing the import operation. 
        ///Null reference is passed to this parameter if there is no need to create new batches; new images should be imported to the existing ones.
        ///</param>
        /// <param name="StartDoc">
        ///First newly created document in this batch. 
        ///Null reference is passed to this parameter if there is no need to create new documents; new images should be imported to the existing ones.
        ///</param>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(8)]
        public virtual extern void ImportImages([System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.IFCImageImportParams ImportParams, [System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.FCBatch StartBatch, [System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.IFCDocument StartDoc);
        
        /// <summary>
        ///Assemble a document definition.
        ///</summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(9)]
        public virtual extern void ApplyDocumentDefinitions([System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.IFCLongsCollection BatchIds = null, [System.Runtime.InteropServices.In()] bool Incremental = true);
        
        /// <summary>
        ///Project`s method to recognize page, batch or the entire project during the project processing.
        ///</summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(10)]
        public virtual extern void Recognize([System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.IFCLongsCollection BatchIds = null, [System.Runtime.InteropServices.In()][System.Runtime.InteropServices.ComAliasName("FCEngine.RecognitionModeEnum")] FCEngine.RecognitionModeEnum RecognitionMode = FCEngine.RecognitionModeEnum.FCRM_ReRecognizeMinimal);
        
        /// <summary>
        ///Export batches as one or several TXT, CSV, Excel, DBF or XML files.
        ///</summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(11)]
        public virtual extern void Export([System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.IFCLongsCollection BatchIds = null, [System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.IFCExportParams ExportParams = null);
        
        /// <summary>
        ///Initialize Verification.
        ///</summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(12)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern FCEngine.IFCVerificationSession StartVerification([System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.IFCLongsCollection Batches);
    }

    /// <summary>
    /// There are eight contiguous values, 0 through 7. Code that keeps a parallel array of eight
    /// entries indexed by this value relies on that contiguity and on this exact order.
    /// </summary>
    public enum FieldMarkingTypeEnum : int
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
    /// FCFT_CurrencyField is 10, placed after FCFT_Document rather than beside the other
    /// single-value field kinds. A range test on the number such as value &lt;= 3 covers TextField
    /// through PictureField but misses CurrencyField, so test by name instead.
    /// </summary>
    public enum FieldTypeEnum : int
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
    /// FCFVT_None at 0 is the default. FCFVT_Currency likewise comes last at 7, after FCFVT_Choice,
    /// so numeric ranges do not group it with Text and Number.
    /// </summary>
    public enum FieldValueTypeEnum : int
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
    /// Three values, 0 to 2. FCFVV_Never at 0 is what an unset field of this type holds.
    /// </summary>
    public enum FieldValueVerificationEnum : int
    {
        FCFVV_Never = 0,
        FCFVV_RecognizedWithUncertainCharacters = 1,
        FCFVV_Always = 2,
    }

    /// <summary>
    /// FCFAR_FilePerDocumentDefinition is 0, so a rule left at its default selects one file per
    /// document definition.
    /// </summary>
    public enum FileAssemblingRuleEnum : int
    {
        FCFAR_FilePerDocumentDefinition = 0,
        FCFAR_FilePerDocument = 1,
        FCFAR_SingleFile = 2,
        FCFAR_FilePerBatch = 3,
    }

    /// <summary>
    /// The five values 0–4 are fixed. FCFEF_XLS is 4, after XML, so any table of five formats
    /// indexed by this value must keep that order.
    /// </summary>
    public enum FileExportFormatEnum : int
    {
        FCFEF_Text = 0,
        FCFEF_CSV = 1,
        FCFEF_DBF = 2,
        FCFEF_XML = 3,
        FCFEF_XLS = 4,
    }

    /// <summary>
    /// FCFOR_Replace is 0, so a rule that is never assigned means replacement, not appending or
    /// renaming.
    /// </summary>
    public enum FileOverwriteRuleEnum : int
    {
        FCFOR_Replace = 0,
        FCFOR_Append = 1,
        FCFOR_Rename = 2,
        FCFOR_Ask = 3,
    }

    /// <summary>
    /// FCFCR_NoSubfolders is 0 and therefore the default. The other two values, 1 and 2, each name
    /// one subfolder scheme.
    /// </summary>
    public enum FolderCreationRuleEnum : int
    {
        FCFCR_NoSubfolders = 0,
        FCFCR_SubfolderPerBatch = 1,
        FCFCR_SubfolderPerDocumentDefinition = 2,
    }

    /// <summary>
    /// The class is abstract and holds only constants, so it is never instantiated and just groups
    /// these two int values under the name GP.
    /// </summary>
    public abstract class GP
    {
        /// <summary>
        /// Const fields are copied into each caller's compiled code, so changing 1 or 2 here
        /// reaches other assemblies only after they are rebuilt. The two values occupy distinct
        /// bits, so 1 | 2 = 3 keeps both recoverable by masking.
        /// </summary>
        public const int FCGP_ScaleToGray = 1;
        public const int FCGP_ReduceToHighColor = 2;
    }

    /// <summary>
    /// TypeLibType marks the interface dispatchable, dual and non-extensible. As a ComImport
    /// interface with no InterfaceType attribute it is treated as dual, so managed calls go through
    /// vtable slots assigned in declaration order. Reordering members or accessors shifts every
    /// slot after them.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.Guid("80002043-0000-48FF-9197-57B7554849BA")]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable | System.Runtime.InteropServices.TypeLibTypeFlags.FNonExtensible | System.Runtime.InteropServices.TypeLibTypeFlags.FDual)]
    public interface IFCAnchorRecognitionParams
    {
        /// <summary>
        /// Type is read-write, and both accessors share DispId 1, as a COM property get/put pair
        /// does.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1)]
        [System.Runtime.InteropServices.ComAliasName("FCEngine.AnchorTypeEnum")]
        FCEngine.AnchorTypeEnum Type
        {
            // The getter is declared first, so it takes the vtable slot before the setter.
            // ComAliasName only records the type-library name; the value crosses COM as the enum's
            // underlying int.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1)]
            [return: System.Runtime.InteropServices.ComAliasName("FCEngine.AnchorTypeEnum")]
            get;
            // param: In marks the new value as input only; the setter hands nothing back to the
            // caller.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.ComAliasName("FCEngine.AnchorTypeEnum")]
            set;
        }
    }

    /// <summary>
    /// Every property here is get-only, so an error's details can be read through this interface
    /// but not changed.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.Guid("80002021-0000-48FF-9197-57B7554849BA")]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable | System.Runtime.InteropServices.TypeLibTypeFlags.FNonExtensible | System.Runtime.InteropServices.TypeLibTypeFlags.FDual)]
    public interface IFCAssemblingError
    {
        /// <summary>
        /// The property-level DispId must equal the one on its getter, since both name the same
        /// dispatch member.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1)]
        string Text
        {
            // The text is returned as a BSTR and surfaces as a managed string.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// The alias names the type-library enum; the value itself travels as an int and converts
        /// to AssemblingErrorTypeEnum on the managed side.
        /// </summary>
        [System.Runtime.InteropServices.ComAliasName("FCEngine.AssemblingErrorTypeEnum")]
        [System.Runtime.InteropServices.DispId(2)]
        FCEngine.AssemblingErrorTypeEnum Type
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(2)]
            [return: System.Runtime.InteropServices.ComAliasName("FCEngine.AssemblingErrorTypeEnum")]
            get;
        }

        /// <summary>
        /// MissedPageLayoutID and PageIndex are plain ints returned by value, with no enum wrapping
        /// or range stated in this declaration.
        /// </summary>
        [System.Runtime.InteropServices.DispId(3)]
        int MissedPageLayoutID
        {
            // This accessor occupies the vtable slot after Type's getter. Keeping the declaration
            // order keeps MissedPageLayoutID at the slot the component expects.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(3)]
            get;
        }

        [System.Runtime.InteropServices.DispId(4)]
        int PageIndex
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(4)]
            get;
        }
    }

    /// <summary>
    /// The interface exposes a Count plus an Item method rather than an indexer or IEnumerable, so
    /// callers write their own loop. Each read of Count is a COM call, so caching it before the
    /// loop saves one round trip per iteration.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.Guid("80002015-0000-48FF-9197-57B7554849BA")]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable | System.Runtime.InteropServices.TypeLibTypeFlags.FNonExtensible | System.Runtime.InteropServices.TypeLibTypeFlags.FDual)]
    public interface IFCAssemblingErrors
    {
        [System.Runtime.InteropServices.DispId(1)]
        int Count
        {
            // Count is get-only, so the set of errors cannot be resized through this interface.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1)]
            get;
        }

        /// <summary>
        /// Item is an ordinary method here, so C# code calls errors.Item(i), not errors[i]. Index
        /// is passed by value as input only.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(2)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        FCEngine.IFCAssemblingError Item([System.Runtime.InteropServices.In()] int Index);
    }

    /// <summary>
    /// The interface is read-only, like IFCAssemblingError: its three members report a recognized
    /// barcode and accept nothing.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable | System.Runtime.InteropServices.TypeLibTypeFlags.FNonExtensible | System.Runtime.InteropServices.TypeLibTypeFlags.FDual)]
    [System.Runtime.InteropServices.Guid("80002026-0000-48FF-9197-57B7554849BA")]
    public interface IFCBarcodeBlock
    {
        /// <summary>
        /// Text returns an IFCText interface, not a string, so reading the characters takes further
        /// calls on that object.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1)]
        FCEngine.IFCText Text
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// Type comes back as BarcodeTypeEnum, carried across COM as its underlying int.
        /// </summary>
        [System.Runtime.InteropServices.ComAliasName("FCEngine.BarcodeTypeEnum")]
        [System.Runtime.InteropServices.DispId(2)]
        FCEngine.BarcodeTypeEnum Type
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(2)]
            [return: System.Runtime.InteropServices.ComAliasName("FCEngine.BarcodeTypeEnum")]
            get;
        }

        /// <summary>
        /// Orientation uses its own enum, BarcodeOrientationEnum, again marshaled as an int under
        /// the recorded alias.
        /// </summary>
        [System.Runtime.InteropServices.DispId(3)]
        [System.Runtime.InteropServices.ComAliasName("FCEngine.BarcodeOrientationEnum")]
        FCEngine.BarcodeOrientationEnum Orientation
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(3)]
            [return: System.Runtime.InteropServices.ComAliasName("FCEngine.BarcodeOrientationEnum")]
            get;
        }
    }

    /// <summary>
    /// Unlike IFCBarcodeBlock, this interface is read-write and adds CopyFrom, so settings can be
    /// set one by one or taken over wholesale from another instance.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable | System.Runtime.InteropServices.TypeLibTypeFlags.FNonExtensible | System.Runtime.InteropServices.TypeLibTypeFlags.FDual)]
    [System.Runtime.InteropServices.Guid("80002046-0000-48FF-9197-57B7554849BA")]
    public interface IFCBarcodeParams
    {
        /// <summary>
        /// AllowedTypes is a plain int, not BarcodeTypeEnum as IFCBarcodeBlock.Type is, so the
        /// compiler accepts any int value here.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1)]
        int AllowedTypes
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1)]
            get;
            // The setter shares DispId 1 with the getter and follows it in vtable order. Its value
            // is input only.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }

        /// <summary>
        /// AllowedOrientations is also a plain int rather than BarcodeOrientationEnum, so no enum
        /// check applies when it is assigned.
        /// </summary>
        [System.Runtime.InteropServices.DispId(2)]
        int AllowedOrientations
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(2)]
            get;
            // Same get/put pattern under DispId 2. Moving this accessor above the getter would
            // swap their vtable slots.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(2)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }

        /// <summary>
        /// CopyFrom takes another IFCBarcodeParams as input only, under DispId 50, set apart from
        /// the property ids 1 and 2. Late-bound callers depend on that number staying fixed.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(50)]
        void CopyFrom([System.Runtime.InteropServices.In()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.IFCBarcodeParams From);
    }
}
#pragma warning restore 1591
