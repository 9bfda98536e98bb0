namespace FCEngine {
    using System;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    ///<para>Wrapper class for COM class  Interface</para>
    ///<para>Description is either a file path or name. </para>
    ///</summary>
    [ComImport()]
    [Guid("80002039-0000-48FF-9197-57B7554849BA")]
    [TypeLibType(((short)(4288)))]
    public interface IFCFlexibleDescription {
        
        /// <summary>
        ///<para>MemberName:Source</para>
        ///<para>Specifies a template definition source.</para>
        ///</summary>
        [DispId(1)]
        string Source {
            // Source is write-only, so code cannot read back what was assigned; keep your own copy
            // if it is needed later.
            [DispId(1)]
            [param: MarshalAs(UnmanagedType.BStr)]
            [param: In()]
            set;
        }
        
        /// <summary>
        ///<para>MemberName:Name</para>
        ///<para>Specifies the template definition name stored in internal library.</para>
        ///</summary>
        [DispId(2)]
        string Name {
            // Name, Comment, Version and Recompiled are read-only and reflect the definition the
            // engine compiled from Source.
            [DispId(2)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        ///<para>MemberName:Comment</para>
        ///<para>Saves some user comment to help distinguish between different template versions.</para>
        ///</summary>
        [DispId(3)]
        string Comment {
            [DispId(3)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        ///<para>MemberName:Version</para>
        ///<para>Specifies the current version of the template definition.</para>
        ///</summary>
        [DispId(4)]
        int Version {
            [DispId(4)]
            get;
        }
        
        /// <summary>
        ///<para>MemberName:Recompiled</para>
        ///<para>Returns TRUE if the source file was modified after the last compilation.</para>
        ///</summary>
        [DispId(5)]
        bool Recompiled {
            // Reading this tells whether the definition was rebuilt because the source file
            // changed after the last compilation, which can explain a Version change.
            [DispId(5)]
            get;
        }
        
        /// <summary>
        ///<para>MemberName:MatchAndAdjustTemplate</para>
        ///<para>Performs matching of the template definition with an image in contextImage to find out corrections that make template fit document.</para>
        ///</summary>
        [DispId(6)]
        void MatchAndAdjustTemplate();
    }
}
