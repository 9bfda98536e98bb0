/*
 * Declares a COM interface for a field's value: its value type, its string and typed readings,
 * validity and emptiness, warning and error string collections, and verification state. The
 * date-time, integer, double and boolean accessors can be read or written, while the text, choice
 * and picture views come back as separate interfaces. Verified has only a getter, and SetVerified
 * is a separate method with no parameters. Members are bound by order for vtable calls and by
 * dispatch ID for late-bound calls, so neither the order nor the IDs may be changed.
 */
namespace FCEngine
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;

    [TypeLibType(4288)]
    [ComImport]
    [Guid("80002017-0000-48FF-9197-57B7554849BA")]
    public interface IFCFieldValue
    {
        [DispId(1), ComAliasName("FCEngine.FieldValueTypeEnum")]
        FieldValueTypeEnum Type { [MethodImpl(MethodImplOptions.InternalCall), DispId(1)] [return: ComAliasName("FCEngine.FieldValueTypeEnum")] get; }
        /// <summary>
        /// StringValue has only a getter, so values are written through the typed setters further
        /// down.
        /// </summary>
        [DispId(2)]
        string StringValue { [MethodImpl(MethodImplOptions.InternalCall), DispId(2)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(4)]
        bool IsValid { [MethodImpl(MethodImplOptions.InternalCall), DispId(4)] get; }
        [DispId(5)]
        bool IsEmpty { [MethodImpl(MethodImplOptions.InternalCall), DispId(5)] get; }
        [DispId(6)]
        IFCStringsCollection Warnings { [MethodImpl(MethodImplOptions.InternalCall), DispId(6)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(7)]
        IFCStringsCollection Errors { [return: MarshalAs(UnmanagedType.Interface)][MethodImpl(MethodImplOptions.InternalCall), DispId(7)] get; }
        /// <summary>
        /// IsEqual is a method, not a property, and receives the other value as a COM interface
        /// pointer.
        /// </summary>
        [DispId(8), MethodImpl(MethodImplOptions.InternalCall)]
        bool IsEqual([In, MarshalAs(UnmanagedType.Interface)] IFCFieldValue Value);

        /// <summary>
        /// Suspicious can be both read and set, unlike Verified and NeedsVerification below, which
        /// have only getters.
        /// </summary>
        [DispId(9)]
        bool Suspicious { [MethodImpl(MethodImplOptions.InternalCall), DispId(9)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(9)] [param: In] set; }
        [DispId(10)]
        bool Verified { [MethodImpl(MethodImplOptions.InternalCall), DispId(10)] get; }
        [MethodImpl(MethodImplOptions.InternalCall), DispId(11)]
        void SetVerified();
        [DispId(12)]
        bool NeedsVerification { [MethodImpl(MethodImplOptions.InternalCall), DispId(12)] get; }
        [ComAliasName("FCEngine.LanguageIdEnum")]
        [DispId(13)]
        LanguageIdEnum LanguageID { [MethodImpl(MethodImplOptions.InternalCall), DispId(13)] [return: ComAliasName("FCEngine.LanguageIdEnum")] get; [param: In] [param: ComAliasName("FCEngine.LanguageIdEnum")] [MethodImpl(MethodImplOptions.InternalCall), DispId(13)] set; }
        [DispId(14)]
        bool TreatConstraintsAsWarnings { [MethodImpl(MethodImplOptions.InternalCall), DispId(14)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(14)] [param: In] set; }
        [DispId(15)]
        IFCText TextValue { [MethodImpl(MethodImplOptions.InternalCall), DispId(15)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// The dispatch IDs from here on are written in hex: 0x10 through 0x15 are 16 through 21,
        /// with ID 20 written in decimal in the middle of that run.
        /// </summary>
        [DispId(0x10)]
        DateTime DateTimeValue { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x10)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x10)] [param: In] set; }
        /// <summary>
        /// LongValue is declared as a 32-bit int, so it can only hold values from -2147483648 to
        /// 2147483647.
        /// </summary>
        [DispId(0x11)]
        int LongValue { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x11)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x11)] [param: In] set; }
        [DispId(0x12)]
        double DoubleValue { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x12)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x12)] [param: In] set; }
        [DispId(0x13)]
        bool BooleanValue { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x13)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x13)] [param: In] set; }
        [DispId(20)]
        IFCFieldChoiceValue ChoiceValue { [MethodImpl(MethodImplOptions.InternalCall), DispId(20)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x15)]
        IFCFieldPictureValue PictureValue { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x15)] [return: MarshalAs(UnmanagedType.Interface)] get; }
    }
}
