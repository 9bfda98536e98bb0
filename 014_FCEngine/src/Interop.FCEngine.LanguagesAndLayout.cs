#pragma warning disable CS1591, CS0108, CS0114

namespace FCEngine
{
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;
    using System;

    /// <summary>
    /// No InterfaceType attribute is given, so the runtime treats the interface as dual: the order
    /// in which members are declared fixes their vtable slots after the IDispatch methods.
    /// Inserting, removing or reordering members would send early-bound calls to the wrong native
    /// function, while DispIds matter only to late-bound callers. The Guid is the interface ID used
    /// by QueryInterface when a COM object is cast to this type, so a mismatch makes the cast throw
    /// InvalidCastException.
    /// </summary>
    [TypeLibType(((short)(4288)))]
    [Guid("80002045-0000-48FF-9197-57B7554849BA")]
    [ComImport()]
    public interface IFCImageProcessingParams
    {
        /// <summary>
        /// Getter and setter share DispId 1, forming a COM property get/put pair; the enum crosses
        /// as its underlying integer, and ComAliasName only records the type library alias name.
        /// </summary>
        [DispId(1)]
        [ComAliasName("FCEngine.RotationTypeEnum")]
        RotationTypeEnum RotationType {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: ComAliasName("FCEngine.RotationTypeEnum")]
            [DispId(1)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1)]
            [param: In()]
            [param: ComAliasName("FCEngine.RotationTypeEnum")]
            set;
        }

        /// <summary>
        /// A bool with no MarshalAs on a COM interface marshals as VARIANT_BOOL, so the native side
        /// sees -1 for true and 0 for false.
        /// </summary>
        [DispId(2)]
        bool MirrorHorizontal {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(2)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(2)]
            [param: In()]
            set;
        }

        [DispId(3)]
        bool Invert {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(3)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(3)]
            [param: In()]
            set;
        }

        /// <summary>
        /// A plain 32-bit integer passed by value; managed code checks no range, so any int,
        /// negative included, reaches the native setter unchanged.
        /// </summary>
        [DispId(4)]
        int GarbageSize {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(4)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(4)]
            [param: In()]
            set;
        }

        [DispId(5)]
        bool RemoveTexture {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(5)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(5)]
            [param: In()]
            set;
        }

        [DispId(6)]
        bool ProhibitCorrectLocalSkew {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(6)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(6)]
            [param: In()]
            set;
        }

        /// <summary>
        /// The source arrives as an [In] interface pointer, taken from the wrapper around the
        /// passed object. DispId 50 is used for CopyFrom here and on IFCLanguage and IFCLayoutField
        /// alike.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(50)]
        void CopyFrom([In()] [MarshalAs(UnmanagedType.Interface)] IFCImageProcessingParams From);
    }

    /// <summary>
    /// InternalName, LetterSet and LanguageCategory have getters only, so the C# compiler rejects
    /// assigning them; ExternalName and ImpliedTextCategory are the read-write members.
    /// </summary>
    [TypeLibType(((short)(4304)))]
    [Guid("80002035-0000-48FF-9197-57B7554849BA")]
    [ComImport()]
    public interface IFCLanguage
    {
        /// <summary>
        /// The native BSTR result is copied into a managed string and then freed by the marshaler,
        /// so the caller holds no native memory afterwards.
        /// </summary>
        [DispId(1)]
        string InternalName {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [DispId(1)]
            get;
        }

        [DispId(2)]
        string ExternalName {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [DispId(2)]
            get;
            // The managed string is copied into a temporary BSTR for the duration of the call; a
            // null string is passed as a null BSTR.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(2)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(3)]
        string LetterSet {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [DispId(3)]
            get;
        }

        [DispId(4)]
        [ComAliasName("FCEngine.LanguageCategoryEnum")]
        LanguageCategoryEnum LanguageCategory {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: ComAliasName("FCEngine.LanguageCategoryEnum")]
            [DispId(4)]
            get;
        }

        [DispId(5)]
        [ComAliasName("FCEngine.TextCategoryEnum")]
        TextCategoryEnum ImpliedTextCategory {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: ComAliasName("FCEngine.TextCategoryEnum")]
            [DispId(5)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(5)]
            [param: In()]
            [param: ComAliasName("FCEngine.TextCategoryEnum")]
            set;
        }

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(50)]
        void CopyFrom([In()] [MarshalAs(UnmanagedType.Interface)] IFCLanguage From);
    }

    /// <summary>
    /// Offers two lookups and no way to add or remove entries: by position through Item, with Count
    /// giving the number of entries, or by name through FindLanguage.
    /// </summary>
    [TypeLibType(((short)(4304)))]
    [Guid("8000204A-0000-48FF-9197-57B7554849BA")]
    [ComImport()]
    public interface IFCLanguageDatabase
    {
        [DispId(1)]
        int Count {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1)]
            get;
        }

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(2)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFCLanguage Item([In()] int Index);

        /// <summary>
        /// Whatever the native side returns for an unknown name arrives as-is: a null interface
        /// pointer becomes a null reference, and a failing HRESULT is thrown as a COMException.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFCLanguage FindLanguage([In()] [MarshalAs(UnmanagedType.BStr)] string InternalName);
    }

    /// <summary>
    /// A block's links to its page, field and region are getter-only; RecognitionParams is the one
    /// writable property, and Move is the one method.
    /// </summary>
    [TypeLibType(((short)(4288)))]
    [Guid("8000203A-0000-48FF-9197-57B7554849BA")]
    [ComImport()]
    public interface IFCLayoutBlock
    {
        [DispId(1)]
        int ID {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1)]
            get;
        }

        [DispId(2)]
        string Name {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [DispId(2)]
            get;
        }

        [DispId(3)]
        [ComAliasName("FCEngine.BlockTypeEnum")]
        BlockTypeEnum Type {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: ComAliasName("FCEngine.BlockTypeEnum")]
            [DispId(3)]
            get;
        }

        [DispId(4)]
        IFCLayoutPage Page {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(4)]
            get;
        }

        [DispId(5)]
        IFCLayoutField Field {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(5)]
            get;
        }

        [DispId(6)]
        IFCRegion Region {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(6)]
            get;
        }

        /// <summary>
        /// Both deltas are ints passed by value with no managed-side bounds check.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(7)]
        void Move([In()] int DeltaX, [In()] int DeltaY);

        /// <summary>
        /// Setting this passes the interface pointer behind the given object to the native side;
        /// reading it wraps whatever pointer comes back in a runtime-callable wrapper.
        /// </summary>
        [DispId(8)]
        IFCRecognitionParams RecognitionParams {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(8)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(8)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }
    }

    /// <summary>
    /// Unlike IFCLayoutFields, this collection can change: Add creates a block from a type, a
    /// region and a name, while Delete and DeleteAll remove blocks.
    /// </summary>
    [TypeLibType(((short)(4288)))]
    [Guid("8000203B-0000-48FF-9197-57B7554849BA")]
    [ComImport()]
    public interface IFCLayoutBlocks
    {
        /// <summary>
        /// IndexerName renames the C# indexer to Element in metadata, and DispId 0 makes it the
        /// default member for late-bound callers; Item(int) is a separate member with its own slot
        /// and DispId 3.
        /// </summary>
        [IndexerName("Element")]
        [DispId(0)]
        IFCLayoutBlock this[[In()] int Index] { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] [DispId(0)] get; }

        /// <summary>
        /// All three arguments are inputs, and the created block comes back as an interface; a null
        /// Name is sent as a null BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFCLayoutBlock Add([In()] [ComAliasName("FCEngine.BlockTypeEnum")] BlockTypeEnum Type, [In()] [MarshalAs(UnmanagedType.Interface)] IFCRegion Region, [In()] [MarshalAs(UnmanagedType.BStr)] string Name);

        [DispId(2)]
        int Count {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(2)]
            get;
        }

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFCLayoutBlock Item([In()] int Index);

        /// <summary>
        /// Any failure reported by the native side, such as for an index it rejects, surfaces as a
        /// COMException.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(4)]
        void Delete([In()] int Index);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(5)]
        void DeleteAll();
    }

    /// <summary>
    /// Every property here is getter-only, so CopyFrom is the only member that takes input. DispIds
    /// jump from 3 to 5 and from 15 to 45; because slots follow declaration order, these gaps leave
    /// no empty vtable entries.
    /// </summary>
    [TypeLibType(((short)(4288)))]
    [Guid("80002019-0000-48FF-9197-57B7554849BA")]
    [ComImport()]
    public interface IFCLayoutField
    {
        [DispId(1)]
        int ID {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1)]
            get;
        }

        [DispId(2)]
        string Name {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [DispId(2)]
            get;
        }

        [DispId(3)]
        [ComAliasName("FCEngine.FieldTypeEnum")]
        FieldTypeEnum Type {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: ComAliasName("FCEngine.FieldTypeEnum")]
            [DispId(3)]
            get;
        }

        [DispId(5)]
        bool IsFlexible {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(5)]
            get;
        }

        [DispId(6)]
        bool IsDisabled {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(6)]
            get;
        }

        [DispId(7)]
        bool IsCalculable {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(7)]
            get;
        }

        [DispId(8)]
        bool IsReadOnly {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(8)]
            get;
        }

        [DispId(9)]
        bool IsVisible {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(9)]
            get;
        }

        /// <summary>
        /// The enum is read as its underlying integer; ComAliasName ties it to the type library
        /// name without changing marshaling.
        /// </summary>
        [DispId(10)]
        [ComAliasName("FCEngine.FieldValueVerificationEnum")]
        FieldValueVerificationEnum MarkFieldValueForVerification {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: ComAliasName("FCEngine.FieldValueVerificationEnum")]
            [DispId(10)]
            get;
        }

        [DispId(11)]
        bool ShouldCheckConstraints {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(11)]
            get;
        }

        [DispId(12)]
        bool IsRequired {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(12)]
            get;
        }

        [DispId(13)]
        string Format {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [DispId(13)]
            get;
        }

        [DispId(14)]
        bool IsManuallyEntered {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(14)]
            get;
        }

        [DispId(15)]
        string Caption {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [DispId(15)]
            get;
        }

        [DispId(45)]
        IFCDocumentDefinition DocumentDefinition {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(45)]
            get;
        }

        /// <summary>
        /// Parent and Children let callers walk a tree of fields: Children yields an
        /// IFCLayoutFields collection, so recursing over its Count and indexer visits descendants.
        /// </summary>
        [DispId(46)]
        IFCLayoutField Parent {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(46)]
            get;
        }

        [DispId(47)]
        IFCLayoutFields Children {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(47)]
            get;
        }

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(50)]
        void CopyFrom([In()] [MarshalAs(UnmanagedType.Interface)] IFCLayoutField From);
    }

    /// <summary>
    /// A read-only view with no Add or Delete, unlike the block and page collections.
    /// </summary>
    [TypeLibType(((short)(4288)))]
    [Guid("80002032-0000-48FF-9197-57B7554849BA")]
    [ComImport()]
    public interface IFCLayoutFields
    {
        [IndexerName("Element")]
        [DispId(0)]
        IFCLayoutField this[[In()] int Index] { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] [DispId(0)] get; }

        [DispId(2)]
        int Count {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(2)]
            get;
        }

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFCLayoutField Item([In()] int Index);
    }

    /// <summary>
    /// A page gets its image from a path through SetImage or through IFCLayoutPages.Add, and Blocks
    /// reaches its block collection. KeyBlock is read-write, and setting it passes a block's
    /// interface pointer.
    /// </summary>
    [TypeLibType(((short)(4288)))]
    [Guid("80002033-0000-48FF-9197-57B7554849BA")]
    [ComImport()]
    public interface IFCLayoutPage
    {
        [DispId(1)]
        IFCImageDocument Image {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(1)]
            get;
        }

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(2)]
        void SetImage([In()] [MarshalAs(UnmanagedType.BStr)] string ImagePath);

        /// <summary>
        /// The enum value is passed by value as its underlying integer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        void TransformImage([In()] [ComAliasName("FCEngine.ImageTransformationEnum")] ImageTransformationEnum TransformatopnType);

        [DispId(4)]
        IFCLayoutBlock KeyBlock {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(4)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(4)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }

        [DispId(5)]
        IFCLayoutSection Section {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(5)]
            get;
        }

        [DispId(6)]
        IFCLayoutBlocks Blocks {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(6)]
            get;
        }
    }

    /// <summary>
    /// Pages are created from an image path through Add, which returns the new page; Delete takes
    /// an index, and DeleteAll takes no arguments.
    /// </summary>
    [TypeLibType(((short)(4288)))]
    [Guid("80002034-0000-48FF-9197-57B7554849BA")]
    [ComImport()]
    public interface IFCLayoutPages
    {
        /// <summary>
        /// As on IFCLayoutBlocks, DispId 0 makes this the default member, and Item(int) keeps its
        /// own vtable slot under DispId 3.
        /// </summary>
        [IndexerName("Element")]
        [DispId(0)]
        IFCLayoutPage this[[In()] int Index] { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] [DispId(0)] get; }

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFCLayoutPage Add([In()] [MarshalAs(UnmanagedType.BStr)] string ImagePath);

        [DispId(2)]
        int Count {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(2)]
            get;
        }

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFCLayoutPage Item([In()] int Index);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(4)]
        void Delete([In()] int Index);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(5)]
        void DeleteAll();
    }
}
