/*
 * Declares the top-level COM engine interface. It holds session settings such as the message
 * language, an integer parent window value and an application title, and it opens projects from a
 * path. It also acts as the factory for helper objects that other interfaces accept, from string
 * and long collections to export, page analysis, image and barcode parameters, regions and
 * rectangles, and it starts and stops logging to a file. Created objects come back as COM
 * interface pointers wrapped by the runtime.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;

namespace FCEngine
{
    [Guid("80002000-0000-48FF-9197-57B7554849BA")]
    [ComImport]
    [TypeLibType(4288)]
    public interface IFCEngine
    {
        [DispId(1)]
        [ComAliasName("FCEngine.MessagesLanguageEnum")]
        MessagesLanguageEnum MessagesLanguage
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1)]
            [return: ComAliasName("FCEngine.MessagesLanguageEnum")]
            get;
            [DispId(1)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            [param: ComAliasName("FCEngine.MessagesLanguageEnum")]
            set;
        }

        [DispId(2)]
        int ParentWindow
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(2)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(2)]
            [param: In]
            set;
        }
        [DispId(3)]
        string ApplicationTitle
        {
            [DispId(3)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            [DispId(3)]
            set;
        }

        /// <summary>
        /// OpenProject returns FCProject, the same type IFCDocumentDefinitions.Project exposes, and
        /// the path crosses as a BSTR.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(4)]
        FCProject OpenProject([In][MarshalAs(UnmanagedType.BStr)]string Path);
        [DispId(5)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFCStringsCollection CreateStringsCollection();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(6)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFCLongsCollection CreateLongsCollection();


        [DispId(7)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        IFCCharParams CreateCharParams();
        /// <summary>
        /// The ExportDestinationTypeEnum crosses as its integer value. The IFCExportParams returned
        /// is the type the IFCDocumentDefinition.ExportParams setter accepts.
        /// </summary>
        [DispId(8)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        IFCExportParams CreateExportParams([In][ComAliasName("FCEngine.ExportDestinationTypeEnum")]ExportDestinationTypeEnum Type);
        [DispId(9)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFCLayoutSections CreateLayoutSections();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(10)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFCConverter CreateConverter();

        /// <summary>
        /// Produces the type the PageAnalysisParams setter on IFCDocumentDefinition takes.
        /// </summary>
        [DispId(12)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        IFCPageAnalysisParams CreatePageAnalysisParams();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(13)]
        IFCImageLoadingParams CreateImageLoadingParams();
        [DispId(14)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        IFCImageGroupingParams CreateImageGroupingParams();
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(15)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        IFCFieldValues CreateFieldValues();

        [DispId(16)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        IFCImageModification CreateImageModification();
        [DispId(17)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        IFCRegion CreateRegion();
        /// <summary>
        /// Corners are passed, not position and size. For example, a box from (10, 20) to (110, 70)
        /// is CreateRectangle(10, 20, 110, 70), not a width of 100 and a height of 50.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(18)]
        IFCRectangle CreateRectangle([In] int Left, [In] int Top, [In] int Right, [In] int Bottom);
        [DispId(19)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFCImageProcessingParams CreateImageProcessingParams();

        /// <summary>
        /// WriteMethodCalls is optional and defaults to true, so StartLogging(path) passes true.
        /// StopLogging takes no arguments.
        /// </summary>
        [DispId(20)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void StartLogging([In][MarshalAs(UnmanagedType.BStr)]string LogFileName, [In][Optional][DefaultParameterValue(true)] bool WriteMethodCalls);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(21)]
        void StopLogging();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(22)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFCBarcodeParams CreateBarcodeParams();
    }
}
