namespace FCEngine {
    using System;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    ///<para>Wrapper class for COM class  Interface</para>
    ///<para>This class provides properties that help the user to verify how action belongs to group questionaries.</para>
    ///<para>Particularly, this interface provides the image which is referenced by the group questionary, its coordinates and its coordinates on the context image.</para>
    ///<para>The user can also set a symbol which will be checked by the supervisor.</para>
    ///</summary>
    [ComImport()]
    [Guid("80002056-0000-48FF-9197-57B7554849BA")]
    [TypeLibType(((short)(4304)))]
    public interface IFCGroupVerificationProperties {
        
        /// <summary>
        ///<para>MemberName:Symbol</para>
        ///<para>Symbol which will be checked by the supervisor.</para>
        ///</summary>
        [DispId(1)]
        string Symbol {
            // Symbol is the only writable member here; the image and rectangles are read-only.
            [DispId(1)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [DispId(1)]
            [param: MarshalAs(UnmanagedType.BStr)]
            [param: In()]
            set;
        }
        
        /// <summary>
        ///<para>MemberName:Image</para>
        ///<para>Image which is referenced by the group questionary.</para>
        ///</summary>
        [DispId(2)]
        int Image {
            // The image comes back as an int identifier rather than an interface, so it cannot be
            // used directly as an IFCImage.
            [DispId(2)]
            get;
        }
        
        /// <summary>
        ///<para>MemberName:ObjectRect</para>
        ///<para>Coordinates of the object.</para>
        ///</summary>
        [DispId(3)]
        FCEngine.IFCRectangle ObjectRect {
            [DispId(3)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        ///<para>MemberName:ObjectRectOnContextImage</para>
        ///<para>Coordinates of the object on the context image.</para>
        ///</summary>
        [DispId(4)]
        FCEngine.IFCRectangle ObjectRectOnContextImage {
            // This rectangle is in context-image coordinates and ObjectRect is in the referenced
            // image's coordinates; do not mix the two without converting.
            [DispId(4)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
    }
}
