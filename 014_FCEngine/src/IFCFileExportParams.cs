namespace FCEngine {
    using System;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    ///<para>Wrapper class for COM class  Interface</para>
    ///<para>Functions to manage main export params such as Files and Folders Assembling</para>
    ///</summary>
    [ComImport()]
    [Guid("8000202B-0000-48FF-9197-57B7554849BA")]
    [TypeLibType(((short)(4288)))]
    public interface IFCFileExportParams {
        
        /// <summary>
        ///<para>MemberName:FileFormat</para>
        ///<para>Specifies file format for export.</para>
        ///</summary>
        [DispId(1)]
        [ComAliasName("FCEngine.FileExportFormatEnum")]
        FCEngine.FileExportFormatEnum FileFormat {
            // The getter and setter share one dispatch id, so COM resolves them as the get and put
            // of a single property; giving either accessor a different id splits it into two
            // members.
            [DispId(1)]
            [return: ComAliasName("FCEngine.FileExportFormatEnum")]
            get;
            // Values crossing here are the engine's enumeration, marshalled as its integer value,
            // so adding or reordering members on the managed side would shift what the engine
            // receives.
            [DispId(1)]
            [param: ComAliasName("FCEngine.FileExportFormatEnum")]
            [param: In()]
            set;
        }
        
        /// <summary>
        ///<para>MemberName:RootPath</para>
        ///<para>Specifies the folder which should be a root for all created folders.</para>
        ///</summary>
        [DispId(3)]
        string RootPath {
            // Strings travel as BStr in both directions; the interop layer allocates and frees the
            // BSTR, so callers pass and receive ordinary managed strings.
            [DispId(3)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [DispId(3)]
            [param: MarshalAs(UnmanagedType.BStr)]
            [param: In()]
            set;
        }
        
        /// <summary>
        ///<para>MemberName:FileAssemblingRule</para>
        ///</summary>
        [DispId(4)]
        [ComAliasName("FCEngine.FileAssemblingRuleEnum")]
        FCEngine.FileAssemblingRuleEnum FileAssemblingRule {
            // Assembling and folder rules are set independently here; nothing in this wrapper
            // checks that a chosen combination is one the engine accepts.
            [DispId(4)]
            [return: ComAliasName("FCEngine.FileAssemblingRuleEnum")]
            get;
            [DispId(4)]
            [param: ComAliasName("FCEngine.FileAssemblingRuleEnum")]
            [param: In()]
            set;
        }
        
        /// <summary>
        ///<para>MemberName:FolderCreationRule</para>
        ///</summary>
        [DispId(5)]
        [ComAliasName("FCEngine.FolderCreationRuleEnum")]
        FCEngine.FolderCreationRuleEnum FolderCreationRule {
            [DispId(5)]
            [return: ComAliasName("FCEngine.FolderCreationRuleEnum")]
            get;
            [DispId(5)]
            [param: ComAliasName("FCEngine.FolderCreationRuleEnum")]
            [param: In()]
            set;
        }
        
        /// <summary>
        ///<para>MemberName:CreateSeparateFilesForRepeatableItems</para>
        ///<para>Specifies if single or multiple files have to be created per document for each repeatable item.</para>
        ///</summary>
        [DispId(6)]
        bool CreateSeparateFilesForRepeatableItems {
            [DispId(6)]
            get;
            [DispId(6)]
            [param: In()]
            set;
        }
        
        /// <summary>
        ///<para>MemberName:FileOverwriteRule</para>
        ///<para>Specifies the rule to determine what to do if a file being exported already exists.</para>
        ///</summary>
        [DispId(7)]
        [ComAliasName("FCEngine.FileOverwriteRuleEnum")]
        FCEngine.FileOverwriteRuleEnum FileOverwriteRule {
            // This decides what happens when the target file already exists, so it matters
            // whenever RootPath and FileNamePattern can produce the same name twice.
            [DispId(7)]
            [return: ComAliasName("FCEngine.FileOverwriteRuleEnum")]
            get;
            [DispId(7)]
            [param: ComAliasName("FCEngine.FileOverwriteRuleEnum")]
            [param: In()]
            set;
        }
        
        /// <summary>
        ///<para>MemberName:ExportFieldNames</para>
        ///<para>Specifies if vertical fields names have to be exported or not for DBF, TXT, XLS, and XML.</para>
        ///</summary>
        [DispId(8)]
        bool ExportFieldNames {
            [DispId(8)]
            get;
            [DispId(8)]
            [param: In()]
            set;
        }
        
        /// <summary>
        ///<para>MemberName:ColumnSeparator</para>
        ///<para>Specifies the column separator for Fixed, Tabulated, and CSV TXT file formats. Not used for other file formats.</para>
        ///</summary>
        [DispId(9)]
        string ColumnSeparator {
            // Only the TXT formats read this separator, so setting it while FileFormat is another
            // format has no effect on output.
            [DispId(9)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [DispId(9)]
            [param: MarshalAs(UnmanagedType.BStr)]
            [param: In()]
            set;
        }
        
        /// <summary>
        ///<para>MemberName:RowSeparator</para>
        ///<para>Specifies the row separator for Fixed, Tabulated, and CSV TXT file formats. Not used for other file formats.</para>
        ///</summary>
        [DispId(10)]
        string RowSeparator {
            [DispId(10)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [DispId(10)]
            [param: MarshalAs(UnmanagedType.BStr)]
            [param: In()]
            set;
        }
        
        /// <summary>
        ///<para>MemberName:ExportOriginalImages</para>
        ///<para>Specifies if the original full-resolution images should be exported.</para>
        ///</summary>
        [DispId(11)]
        bool ExportOriginalImages {
            [DispId(11)]
            get;
            [DispId(11)]
            [param: In()]
            set;
        }
        
        /// <summary>
        ///<para>MemberName:TextParams</para>
        ///<para>Params which are used for TXT export.</para>
        ///</summary>
        [DispId(12)]
        FCEngine.IFCTextExportParams TextParams {
            // Sub-parameter objects are read-only: callers change settings through the returned
            // interface rather than by replacing it.
            [DispId(12)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        ///<para>MemberName:ExcelParams</para>
        ///<para>Params for XLS, XML, and Excel 2007 export.</para>
        ///</summary>
        [DispId(13)]
        FCEngine.IFCExcelExportParams ExcelParams {
            [DispId(13)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        ///<para>MemberName:DBFParams</para>
        ///<para>Params for DBF export.</para>
        ///</summary>
        [DispId(14)]
        FCEngine.IFCDBFExportParams DBFParams {
            [DispId(14)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        ///<para>MemberName:XMLParams</para>
        ///<para>Params for XML export.</para>
        ///</summary>
        [DispId(15)]
        FCEngine.IFCXMLExportParams XMLParams {
            // XML settings live in two places, here and in ExcelParams, which also covers XML;
            // keep both in mind when changing XML output.
            [DispId(15)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        ///<para>MemberName:ImageExportParams</para>
        ///<para>Params for exporting the whole images in proper format.</para>
        ///</summary>
        [DispId(16)]
        FCEngine.IFCImageExportParams ImageExportParams {
            [DispId(16)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        ///<para>MemberName:FileNamePattern</para>
        ///<para>Specifies a relative pattern to determine what the exported file name should look like.</para>
        ///</summary>
        [DispId(17)]
        string FileNamePattern {
            // The pattern is relative, so the final file path depends on RootPath and the folder
            // rule as well as on this value.
            [DispId(17)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [DispId(17)]
            [param: MarshalAs(UnmanagedType.BStr)]
            [param: In()]
            set;
        }
    }
}
