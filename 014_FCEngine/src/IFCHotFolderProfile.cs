namespace FCEngine {
    using System;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    ///<para>Wrapper class for COM class  Interface</para>
    ///<para>Representation of a hotFolder profile.</para>
    ///<para>Contains params for importing images from hotFolder location and specifies settings for automatic import of images from monitored hotFolder.</para>
    ///</summary>
    [ComImport()]
    [Guid("80002050-0000-48FF-9197-57B7554849BA")]
    [TypeLibType(((short)(4304)))]
    public interface IFCHotFolderProfile {
        
        /// <summary>
        ///<para>MemberName:ImageImportParams</para>
        ///<para>Params which are used for imported images.</para>
        ///</summary>
        [DispId(1)]
        FCEngine.IFCImageImportParams ImageImportParams {
            // Read-only: import settings are changed through the returned object, not by assigning
            // a new one.
            [DispId(1)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        ///<para>MemberName:InputFolder</para>
        ///<para>Folder to monitor and get new images from.</para>
        ///</summary>
        [DispId(2)]
        string InputFolder {
            [DispId(2)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [DispId(2)]
            [param: MarshalAs(UnmanagedType.BStr)]
            [param: In()]
            set;
        }
        
        /// <summary>
        ///<para>MemberName:ExceptionsFolder</para>
        ///<para>Folder where images should be moved when there are exceptions.</para>
        ///</summary>
        [DispId(3)]
        string ExceptionsFolder {
            [DispId(3)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [DispId(3)]
            [param: MarshalAs(UnmanagedType.BStr)]
            [param: In()]
            set;
        }
        
        /// <summary>
        ///<para>MemberName:DeleteProcessedImages</para>
        ///<para>Specifies if images should be deleted from the hot folder after successful import or moved to processedImagesFolder. </para>
        ///</summary>
        [DispId(4)]
        bool DeleteProcessedImages {
            // When this is true, ProcessedImagesFolder is not used, because processed images are
            // deleted rather than moved.
            [DispId(4)]
            get;
            [DispId(4)]
            [param: In()]
            set;
        }
        
        /// <summary>
        ///<para>MemberName:ProcessedImagesFolder</para>
        ///<para>Folder in which successfully processed images should be moved, when no deletion of such images needed.</para>
        ///</summary>
        [DispId(5)]
        string ProcessedImagesFolder {
            [DispId(5)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [DispId(5)]
            [param: MarshalAs(UnmanagedType.BStr)]
            [param: In()]
            set;
        }
        
        /// <summary>
        ///<para>MemberName:CheckPeriod</para>
        ///<para>Period of time in seconds between check operations.</para>
        ///</summary>
        [DispId(6)]
        int CheckPeriod {
            // The period is in seconds, so 60 means one check per minute.
            [DispId(6)]
            get;
            [DispId(6)]
            [param: In()]
            set;
        }
        
        /// <summary>
        ///<para>MemberName:CreateNewBatches</para>
        ///<para>Specifies whether the import process should create new batches by schedule or wait for the new images to be added to existing batches.</para>
        ///</summary>
        [DispId(7)]
        bool CreateNewBatches {
            // Whether new batches are created changes how the minimum, maximum and wait values
            // below apply.
            [DispId(7)]
            get;
            [DispId(7)]
            [param: In()]
            set;
        }
        
        /// <summary>
        ///<para>MemberName:MinimumImagesPerBatch</para>
        ///<para>Minimum number of images that should be placed in hotFolder for a new batch to be created automatically.</para>
        ///</summary>
        [DispId(8)]
        int MinimumImagesPerBatch {
            // This minimum and MaximumImagesPerBatch are separate setters; nothing here checks
            // that the minimum is not greater than the maximum.
            [DispId(8)]
            get;
            [DispId(8)]
            [param: In()]
            set;
        }
        
        /// <summary>
        ///<para>MemberName:MaximumImagesPerBatch</para>
        ///<para>Maximum number of images that should be placed in hotFolder for a new batch to be created automatically.</para>
        ///</summary>
        [DispId(9)]
        int MaximumImagesPerBatch {
            [DispId(9)]
            get;
            [DispId(9)]
            [param: In()]
            set;
        }
        
        /// <summary>
        ///<para>MemberName:MaximumWaitPeriod</para>
        ///<para>Maximum inactivity time in seconds for new batch creation.</para>
        ///</summary>
        [DispId(10)]
        int MaximumWaitPeriod {
            // Measured in seconds, so 300 allows five minutes of inactivity before a new batch is
            // created.
            [DispId(10)]
            get;
            [DispId(10)]
            [param: In()]
            set;
        }
    }
}
