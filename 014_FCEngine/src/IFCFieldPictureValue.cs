/*
 * Declares a read-only COM interface that describes a picture value by its file format, color
 * type, compression type and compression ratio, with each enum getter tied to its type-library
 * alias.
 */
namespace FCEngine
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;

    [TypeLibType(4288)]
    [Guid("8000201D-0000-48FF-9197-57B7554849BA"), ComImport]
    public interface IFCFieldPictureValue
    {
        [DispId(1), ComAliasName("FCEngine.ImageFileFormatEnum")]
        ImageFileFormatEnum FileFormat { [return: ComAliasName("FCEngine.ImageFileFormatEnum")] [MethodImpl(MethodImplOptions.InternalCall), DispId(1)] get; }
        [DispId(2), ComAliasName("FCEngine.ImageColorTypeEnum")]
        ImageColorTypeEnum ColorType { [return: ComAliasName("FCEngine.ImageColorTypeEnum")] [MethodImpl(MethodImplOptions.InternalCall), DispId(2)] get; }
        /// <summary>
        /// This property is spelled compressionType, starting with a lower-case letter, and C#
        /// callers must use that exact spelling; its dispatch ID is 3.
        /// </summary>
        [DispId(3), ComAliasName("FCEngine.ImageCompressionTypeEnum")]
        ImageCompressionTypeEnum compressionType { [return: ComAliasName("FCEngine.ImageCompressionTypeEnum")] [MethodImpl(MethodImplOptions.InternalCall), DispId(3)] get; }
        /// <summary>
        /// CompressionRatio is returned as a plain 32-bit int.
        /// </summary>
        [DispId(4)]
        int CompressionRatio { [MethodImpl(MethodImplOptions.InternalCall), DispId(4)] get; }
    }
}
