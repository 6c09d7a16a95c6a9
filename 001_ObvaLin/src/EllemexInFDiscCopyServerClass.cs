/*
 * Wraps a COM class so that managed code can create it with new and run a disc copy job through
 * it. Each method is an extern stub that the runtime forwards to the COM object, so no copy logic
 * lives here. Settings go in through the Set calls and StartCopy takes a flag. Results come back
 * through GetCopyState, GetNumberOfActualCopy and the five events.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;

namespace ObvaLin
{
    /// <summary>
    /// The GUID is the class ID the runtime uses to create the COM object. ClassInterfaceType.None
    /// means no class interface is generated, so calls go through the listed interfaces. The
    /// ComSourceInterfaces string is a null-separated list ended by a double null, so another
    /// source interface would have to go before that terminator.
    /// </summary>
    [Guid("CC956901-F2FF-492E-AFA8-214AFC267C15")]
    [ComSourceInterfaces("ObvaLin.IEllemexInFDiscCopyEvents\0\0")]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ComImport]
    public class EllemexInFDiscCopyServerClass : IEllemexInFDiscCopyServer, EllemexInFDiscCopyServer, IEllemexInFDiscCopyEvents_Event
    {
        /// <summary>
        /// Each DispId is the number that late-bound IDispatch callers use to invoke a member, so
        /// changing one breaks any client that calls by number. The process ID crosses as an
        /// unsigned 32-bit value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1)]
        public virtual extern void Initialize([In, MarshalAs(UnmanagedType.BStr)] string pstrScenario, [In, MarshalAs(UnmanagedType.BStr)] string pstrLanguage, [In] uint uClientProcID);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(2)]
        public virtual extern bool IsLicensed();

        /// <summary>
        /// One int comes back per call for the index passed, so a caller that needs several parts
        /// of a version calls this once per index.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        public virtual extern int GetServerVersion([In] int lIndex);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(4)]
        public virtual extern int GetEllemexAPIVersion([In] int lIndex);

        /// <summary>
        /// With no MarshalAs on bool, the COM default VARIANT_BOOL is used here and in the boolean
        /// option getters and setters below.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(5)]
        public virtual extern void StartCopy([In] bool bStart);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(6)]
        public virtual extern int GetCopyState();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(7)]
        public virtual extern uint GetNumberOfActualCopy();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(8)]
        public virtual extern void SetMsgPopUpResult([In] int lResult);

        /// <summary>
        /// Strings cross in both directions as BSTRs. For returned values the marshaler builds a
        /// managed string and frees the BSTR, so callers need no cleanup.
        /// </summary>
        [DispId(9)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetIntermImagePath();

        [DispId(10)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SetIntermImagePath([MarshalAs(UnmanagedType.BStr), In] string pstrPath);

        [DispId(11)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern string GetReaderDrive();

        [DispId(12)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SetReaderDrive([MarshalAs(UnmanagedType.BStr), In] string pstrDrive);

        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(13)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern string GetReaderImagePath();

        [DispId(14)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SetReaderImagePath([MarshalAs(UnmanagedType.BStr), In] string pstrPath);

        [DispId(15)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetBurnerDrive();

        [DispId(16)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SetBurnerDrive([In, MarshalAs(UnmanagedType.BStr)] string pstrDrive);

        [DispId(17)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetBurnerImagePath();

        [DispId(18)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SetBurnerImagePath([MarshalAs(UnmanagedType.BStr), In] string pstrPath);

        [DispId(19)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool GetOptionVerifyAfterBurn();

        [DispId(20)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SetOptionVerifyAfterBurn([In] bool bVerify);

        /// <summary>
        /// The copy count is unsigned, so negative counts cannot be passed in from C#. Its range is
        /// otherwise checked only by the COM object.
        /// </summary>
        [DispId(21)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern uint GetOptionNumberOfCopies();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(22)]
        public virtual extern void SetOptionNumberOfCopies([In] uint uCopies);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(23)]
        public virtual extern string GetOptionBurningSpeed();

        [DispId(24)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SetOptionBurningSpeed([In, MarshalAs(UnmanagedType.BStr)] string pstrSpeed);

        [DispId(25)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool GetOptionQuickCopy();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(26)]
        public virtual extern void SetOptionQuickCopy([In] bool bQuickCopy);

        [DispId(27)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool GetOptionSimulate();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(28)]
        public virtual extern void SetOptionSimulate([In] bool bSimulate);

        /// <summary>
        /// The runtime connects these extern events to the COM object's event source for
        /// IEllemexInFDiscCopyEvents. Adding a handler lets the object call back into managed code,
        /// and removing it ends that callback.
        /// </summary>
        public virtual extern event IEllemexInFDiscCopyEvents_CopyFinishedEventHandler CopyFinished;

        public virtual extern event IEllemexInFDiscCopyEvents_CopyStateEventHandler CopyState;

        public virtual extern event IEllemexInFDiscCopyEvents_ProgressEventHandler Progress;

        public virtual extern event IEllemexInFDiscCopyEvents_CreateMsgPopUpEventHandler CreateMsgPopUp;

        public virtual extern event IEllemexInFDiscCopyEvents_DestroyMsgPopUpEventHandler DestroyMsgPopUp;
    }
}
