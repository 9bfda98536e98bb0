namespace FCEngine {
    using System;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    ///<para>Wrapper class for COM class  Interface</para>
    ///<para>Rapresentation of an image which belong an image document</para>
    ///</summary>
    [ComImport()]
    [Guid("80002058-0000-48FF-9197-57B7554849BA")]
    [TypeLibType(((short)(4304)))]
    public interface IFCImage {
        
        /// <summary>
        ///<para>MemberName:ImageDocument</para>
        ///<para>Parent image document which image belongs.</para>
        ///</summary>
        [DispId(1)]
        FCEngine.IFCImageDocument ImageDocument {
            // Gives back the parent document, so code holding only an image can still reach the
            // document it belongs to.
            [DispId(1)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        ///<para>MemberName:Width</para>
        ///<para>Specifies image width in pixels.</para>
        ///</summary>
        [DispId(2)]
        int Width {
            // Width and Height are in pixels; with Resolution in DPI, a width of 2480 at 300 DPI
            // is about 8.27 inches.
            [DispId(2)]
            get;
        }
        
        /// <summary>
        ///<para>MemberName:Height</para>
        ///<para>Specifies the image height in pixels.</para>
        ///</summary>
        [DispId(3)]
        int Height {
            [DispId(3)]
            get;
        }
        
        /// <summary>
        ///<para>MemberName:Resolution</para>
        ///<para>Specifies the image resolution in DPI.</para>
        ///</summary>
        [DispId(4)]
        int Resolution {
            [DispId(4)]
            get;
        }
        
        /// <summary>
        ///<para>MemberName:ImageColorType</para>
        ///<para>Specifies image color type.</para>
        ///</summary>
        [DispId(5)]
        [ComAliasName("FCEngine.ImageColorTypeEnum")]
        FCEngine.ImageColorTypeEnum ImageColorType {
            // The color type is read-only; a different color output comes from the format and
            // compression chosen when writing, not from changing this value.
            [DispId(5)]
            [return: ComAliasName("FCEngine.ImageColorTypeEnum")]
            get;
        }
        
        /// <summary>
        ///<para>MemberName:WriteToFile</para>
        ///<para>Writes a (possibly modified) image to a file.</para>
        ///</summary>
        [DispId(6)]
        void WriteToFile([In()] [MarshalAs(UnmanagedType.BStr)] string FileName, 
                         [In()] [ComAliasName("FCEngine.ImageFileFormatEnum")] FCEngine.ImageFileFormatEnum Format, 
                         [In()] [ComAliasName("FCEngine.ImageCompressionTypeEnum")] FCEngine.ImageCompressionTypeEnum compressionType, 
                         [In()] [MarshalAs(UnmanagedType.Interface)] FCEngine.IFCImageModification Modification = null);
        
        /// <summary>
        ///<para>MemberName:GetPicture</para>
        ///<para>Gets handle and references of the bitmap corresponding to the image (or image modification).</para>
        ///</summary>
        [DispId(7)]
        int GetPicture([In()] [MarshalAs(UnmanagedType.Interface)] FCEngine.IFCImageModification Modification, 
                       [In()] int Mode);
        
        /// <summary>
        ///<para>MemberName:EstimateBitmapSize</para>
        ///<para>Estimates the size of the bitmap corresponding to the image.</para>
        ///</summary>
        [DispId(8)]
        int EstimateBitmapSize([In()] [MarshalAs(UnmanagedType.Interface)] FCEngine.IFCImageModification Modification, 
                               [In()] int Mode);
    }
}
