/*
 * Declares the managed view of a COM document-definition interface, through which .NET code reads
 * identity and version numbers, edits name, description, enabled flag, languages, text type and
 * parameter objects, runs a check, and loads, unloads, locks and saves. Every member is marked
 * InternalCall with a DispId, so the runtime forwards each call to the COM object instead of
 * running managed code. Strings cross as BSTRs, and object-typed members cross as COM interface
 * pointers that the runtime wraps.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
namespace FCEngine
{
    /// <summary>
    /// ComImport with no InterfaceType attribute makes this a dual interface, so declaration order
    /// fixes the vtable slots. Each getter, setter and method takes one slot in the order written,
    /// and reordering, inserting or removing a member shifts every later slot and misroutes
    /// early-bound calls.
    /// </summary>
    [Guid("80002004-0000-48FF-9197-57B7554849BA")]
    [TypeLibType(4288)]
    [ComImport]
    public interface IFCDocumentDefinition
    {
        /// <summary>
        /// DispIds serve late-bound IDispatch callers and must equal the numbers in the type
        /// library. They need not be consecutive, and early-bound calls go by vtable order, not by
        /// DispId.
        /// </summary>
        [DispId(1)]
        int ID
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1)]
            get;
        }
        [DispId(2)]
        string GUID
        {
            // For a BStr return, the runtime converts the returned BSTR to a managed string and
            // frees the native copy.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(2)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        [DispId(3)]
        int Version
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(3)]
            get;
        }
        [DispId(4)]
        int Modification
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(4)]
            get;
        }
        [DispId(5)]
        string Name
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(5)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            // A read-write property takes two slots, getter first as declared. In marks the value
            // as passed to the object only, and it is marshaled as a BSTR for the call.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(5)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        [DispId(6)]
        string Description
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(6)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(6)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        [DispId(7)]
        bool Enabled
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(7)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(7)]
            [param: In]
            set;
        }
        /// <summary>
        /// Returns an IFCDocumentDefinitions, the collection type whose indexer, Item, Add and
        /// FindByName hand back this interface.
        /// </summary>
        [DispId(8)]
        IFCDocumentDefinitions DocumentDefinitions
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(8)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        [DispId(9)]
        IFCLayoutSections Sections
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(9)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        [DispId(10)]
        IFCLayoutPages Pages
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(10)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        [DispId(11)]
        IFCLanguage DefaultLanguage
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(11)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(11)]
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }
        /// <summary>
        /// ComAliasName records the enum's type-library alias for tools. It changes no marshaling,
        /// and the value crosses as the enum's underlying integer.
        /// </summary>
        [ComAliasName("FCEngine.LanguageIdEnum")]
        [DispId(12)]
        LanguageIdEnum DefaultWritingStyle
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(12)]
            [return: ComAliasName("FCEngine.LanguageIdEnum")]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(12)]
            [param: In]
            [param: ComAliasName("FCEngine.LanguageIdEnum")]
            set;
        }
        /// <summary>
        /// The setter takes an IFCExportParams, the type IFCEngine.CreateExportParams returns.
        /// PageAnalysisParams below pairs the same way with CreatePageAnalysisParams.
        /// </summary>
        [DispId(13)]
        IFCExportParams ExportParams
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(13)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(13)]
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }
        [DispId(14)]
        bool Valid
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(14)]
            get;
        }
        /// <summary>
        /// Valid is a read-only property and Check is a method, though both yield a bool. Check's
        /// slot must stay between the Valid getter and the Errors getter.
        /// </summary>
        [DispId(15)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Check();
        [DispId(16)]
        IFCStringsCollection Errors
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(16)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        [DispId(17)]
        IFCStringsCollection Warnings
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(17)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        [DispId(18)]
        IFCPageAnalysisParams PageAnalysisParams
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(18)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(18)]
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }
        [DispId(19)]
        IFCCustomLanguages CustomLanguages
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(19)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        [DispId(20)]
        [ComAliasName("FCEngine.TextTypeEnum")]
        TextTypeEnum TextType
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(20)]
            [return: ComAliasName("FCEngine.TextTypeEnum")]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(20)]
            [param: In]
            [param: ComAliasName("FCEngine.TextTypeEnum")]
            set;
        }
        [DispId(23)]
        bool CanEditLicenseInfo
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(23)]
            get;
        }
        [DispId(24)]
        string LicenseInfo
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(24)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// Optional with DefaultParameterValue(true) lets C# callers write Load() and still pass
        /// true for QueryChangeLock. Unload and SaveChanges below default their flags to false
        /// instead.
        /// </summary>
        [DispId(30)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Load([In, Optional, DefaultParameterValue(true)] bool QueryChangeLock);

        [DispId(31)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Unload([In, Optional, DefaultParameterValue(false)] bool DiscardChanges);
        /// <summary>
        /// A change lock appears both as this parameterless method and as a flag on Load. LockType
        /// at the end reports the lock as a LockTypeEnum.
        /// </summary>
        [DispId(32)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void QueryChangeLock();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(33)]
        void SaveChanges([In, Optional, DefaultParameterValue(false)] bool ReleaseChangeLock);
        [ComAliasName("FCEngine.LockTypeEnum")]
        [DispId(34)]
        LockTypeEnum LockType
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(34)]
            [return: ComAliasName("FCEngine.LockTypeEnum")]
            get;
        }
    }
}
