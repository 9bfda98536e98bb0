/*
 * Declares the COM contracts through which managed code reaches the engine. Coclass interfaces
 * pair an engine interface with its event interface, so `new FCBatch()` creates the coclass named
 * in CoClass. Event interfaces stay empty because providers add handlers with add_/remove_
 * methods. Delegates describe the callback shapes, and the GUIDs identify each interface to COM.
 */
namespace FCEngine {
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The coclass interfaces join an engine interface with its event interface, as tlbimp does.
    /// </summary>
    [ComImport, Guid("80002002-0000-48FF-9197-57B7554849BA"), CoClass(typeof(FCBatchClass))]
    public interface FCBatch : IFCBatch, IFCBatchEvents_Event { }

    /// <summary>
    /// Same pairing as FCBatch. FCProject callers get both the project methods and its event hookup
    /// through one reference.
    /// </summary>
    [ComImport, Guid("80002001-0000-48FF-9197-57B7554849BA"), CoClass(typeof(FCProjectClass))]
    public interface FCProject : IFCProject, IFCProjectEvents_Event { }

    /// <summary>
    /// .NET event interfaces of the connection points. The providers implement them with add_/remove_ methods,
    /// so they declare no events of their own.
    /// </summary>
    [ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface IFCBatchEvents_Event { }

    /// <summary>
    /// The dispinterface counterpart of the batch events. It is empty for the same reason.
    /// </summary>
    [ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface DIFCBatchEvents_Event { }

    [ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface IFCProjectEvents_Event { }

    [ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface DIFCProjectEvents_Event { }

    /// <summary>
    /// Sender arrives as the coclass interface rather than the raw engine interface. The BStr tip
    /// is marshaled into a managed string.
    /// </summary>
    [ComVisible(false)]
    public delegate void DIFCBatchEvents_OnRecognizerTipEventHandler([In, MarshalAs(UnmanagedType.Interface)] FCBatch Sender, [In, MarshalAs(UnmanagedType.Interface)] IFCPage Page, [In, MarshalAs(UnmanagedType.BStr)] string RecognizerTip);

    /// <summary>
    /// MessageBoxResult is by reference, so the value the handler leaves in it is what the engine
    /// reads back. Type is passed through as a plain int.
    /// </summary>
    [ComVisible(false)]
    public delegate void DIFCBatchEvents_OnWarningEventHandler([In, MarshalAs(UnmanagedType.Interface)] FCBatch Sender, [In, MarshalAs(UnmanagedType.Interface)] IFCPage Page, [In, MarshalAs(UnmanagedType.BStr)] string Text, [In, MarshalAs(UnmanagedType.BStr)] string Title, [In] int Type, ref int MessageBoxResult);

    /// <summary>
    /// Setting ShouldTerminate in the handler is returned to the engine through the reference.
    /// </summary>
    [ComVisible(false)]
    public delegate void DIFCProjectEvents_OnErrorEventHandler([In, MarshalAs(UnmanagedType.Interface)] FCProject Sender, [In, MarshalAs(UnmanagedType.Interface)] IFCPage Page, [In, MarshalAs(UnmanagedType.BStr)] string ErrorMessage, ref bool ShouldTerminate);

    [ComVisible(false)]
    public delegate void DIFCProjectEvents_OnRecognizerTipEventHandler([In, MarshalAs(UnmanagedType.Interface)] FCProject Sender, [In, MarshalAs(UnmanagedType.Interface)] IFCPage Page, [In, MarshalAs(UnmanagedType.BStr)] string RecognizerTip);

    /// <summary>
    /// This has the same shape as the batch warning delegate, but the sender is typed as FCProject.
    /// </summary>
    [ComVisible(false)]
    public delegate void DIFCProjectEvents_OnWarningEventHandler([In, MarshalAs(UnmanagedType.Interface)] FCProject Sender, [In, MarshalAs(UnmanagedType.Interface)] IFCPage Page, [In, MarshalAs(UnmanagedType.BStr)] string Text, [In, MarshalAs(UnmanagedType.BStr)] string Title, [In] int Type, ref int MessageBoxResult);

    /// <summary>A document of a batch (returned by IFCDocuments, IFCField.Document).</summary>
    [ComImport, Guid("800020A0-0000-48FF-9197-57B7554849BA"), TypeLibType((short)4288)]
    public interface IFCDocument {
        /// <summary>
        /// Read-only. The getter is dispatched by id 1, and the runtime supplies its
        /// implementation.
        /// </summary>
        [DispId(1)] int ID { [MethodImpl(MethodImplOptions.InternalCall)] get; }
    }

    /// <summary>
    /// Declares no members, so a reference can only be held, passed back to the engine or queried
    /// for another interface.
    /// </summary>
    [ComImport, Guid("800020A1-0000-48FF-9197-57B7554849BA"), TypeLibType((short)4288)]
    public interface IFCCharParams { }

    [ComImport, Guid("800020A2-0000-48FF-9197-57B7554849BA"), TypeLibType((short)4288)]
    public interface IFCConverter { }

    [ComImport, Guid("800020A3-0000-48FF-9197-57B7554849BA"), TypeLibType((short)4288)]
    public interface IFCCustomLanguages { }

    [ComImport, Guid("800020A4-0000-48FF-9197-57B7554849BA"), TypeLibType((short)4288)]
    public interface IFCDBFExportParams {
        /// <summary>
        /// Both accessors use dispatch id 1, so reading and writing go through the same engine
        /// property.
        /// </summary>
        [DispId(1)] DBFVersionEnum Version { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
    }

    [ComImport, Guid("800020A5-0000-48FF-9197-57B7554849BA"), TypeLibType((short)4288)]
    public interface IFCContextVerificationProperties { }

    [ComImport, Guid("800020A6-0000-48FF-9197-57B7554849BA"), TypeLibType((short)4288)]
    public interface IFCCheckmarkBlock { }

    [ComImport, Guid("800020A7-0000-48FF-9197-57B7554849BA"), TypeLibType((short)4288)]
    public interface IFCCheckmarkGroupBlock { }

    [ComImport, Guid("800020A8-0000-48FF-9197-57B7554849BA"), TypeLibType((short)4288)]
    public interface IFCCheckmarkRecognitionParams { }

    /// <summary>
    /// Like the other empty interfaces above, it is only an opaque handle.
    /// </summary>
    [ComImport, Guid("800020A9-0000-48FF-9197-57B7554849BA"), TypeLibType((short)4288)]
    public interface IFCCheckmarkGroupRecognitionParams { }
}
