namespace FCEngine {
    using System;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    ///<para>Wrapper class for COM class  Interface</para>
    ///<para>Collection of HotFolder profiles</para>
    ///</summary>
    [ComImport()]
    [Guid("80002051-0000-48FF-9197-57B7554849BA")]
    [TypeLibType(((short)(4304)))]
    public interface IFCHotFolderProfiles {
        
        /// <summary>
        ///<para>MemberName:Count</para>
        ///<para>Total number of profiles in the collection</para>
        ///</summary>
        [DispId(1)]
        int Count {
            // Count bounds the indexes that Item and Delete can use.
            [DispId(1)]
            get;
        }
        
        /// <summary>
        ///<para>MemberName:Item</para>
        ///<para>Gets a HotFolder profile by index</para>
        ///</summary>
        [DispId(2)]
        [return: MarshalAs(UnmanagedType.Interface)]
        FCEngine.IFCHotFolderProfile Item([In()] int Index);
        
        /// <summary>
        ///<para>MemberName:Add</para>
        ///<para>Creates new hotFolder profile with given name and input folder. New profile is added to the collection just after this call.</para>
        ///</summary>
        [DispId(3)]
        [return: MarshalAs(UnmanagedType.Interface)]
        FCEngine.IFCHotFolderProfile Add([In()] [MarshalAs(UnmanagedType.BStr)] string Name, 
                                         [In()] [MarshalAs(UnmanagedType.BStr)] string Folder);
        
        /// <summary>
        ///<para>MemberName:Delete</para>
        ///<para>Deletes hotFolder profile at given index. If a hotFolder monitoring is turned on, it will be off before the deletion.</para>
        ///</summary>
        [DispId(4)]
        void Delete([In()] int Index);
    }
}
