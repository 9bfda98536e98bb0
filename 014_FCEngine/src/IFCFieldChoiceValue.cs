/*
 * Declares a COM interface for a choice value: Choices can only be read, while SelectedChoices can
 * be read or replaced by assigning another IFCFieldValues collection.
 */
namespace FCEngine
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;

    [TypeLibType(4288)]
    [ComImport]
    [Guid("8000201C-0000-48FF-9197-57B7554849BA")]
    public interface IFCFieldChoiceValue
    {
        [DispId(1)]
        IFCFieldValues Choices { [MethodImpl(MethodImplOptions.InternalCall), DispId(1)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// The setter passes the new collection in as a COM interface pointer.
        /// </summary>
        [DispId(2)]
        IFCFieldValues SelectedChoices { [MethodImpl(MethodImplOptions.InternalCall), DispId(2)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(2)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
    }
}
