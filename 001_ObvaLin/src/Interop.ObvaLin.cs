/*
 * Declares the COM interface for calling a server object, the callback interface that server
 * raises, and the managed plumbing that turns those callbacks into .NET events. A client
 * subscribes to an event through the coclass interface, and the runtime routes that through
 * IEllemexInFDiscCopyEvents_EventProvider. On the first subscription, the provider finds the
 * server's connection point for IEllemexInFDiscCopyEvents. It then creates and advises one
 * IEllemexInFDiscCopyEvents_SinkHelper per handler. Each callback from the server lands on every
 * advised sink, and a sink forwards it only if it holds a delegate for that event. Removing the
 * last sink unadvises and releases the connection point, so the next subscription starts over
 * through Init.
 */
using System;
using System.Collections;
using System.Runtime.InteropServices;
using System.Threading;

namespace ObvaLin
{
    /// <summary>
    /// The runtime calls this interface through its vtable, so member order must match the server's
    /// layout. The DispId values fix each member's dispatch identity, so reordering members or
    /// changing an ID sends a call to a different server method. BStr marshaling converts between
    /// .NET strings and COM BSTRs in both directions.
    /// </summary>
    [Guid("EE1576AF-93FF-4818-8149-04C54F31A222")]
    [TypeLibType(4288)]
    [ComImport]
    public interface IEllemexInFDiscCopyServer
    {
        [DispId(1)]
        void Initialize([In] [MarshalAs(UnmanagedType.BStr)] string pstrScenario, [In] [MarshalAs(UnmanagedType.BStr)] string pstrLanguage, [In] uint uClientProcID);
        [DispId(2)]
        bool IsLicensed();
        [DispId(3)]
        int GetServerVersion([In] int lIndex);
        [DispId(4)]
        int GetEllemexAPIVersion([In] int lIndex);
        [DispId(5)]
        void StartCopy([In] bool bStart);
        [DispId(6)]
        int GetCopyState();
        [DispId(7)]
        uint GetNumberOfActualCopy();
        [DispId(8)]
        void SetMsgPopUpResult([In] int lResult);
        [DispId(9)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetIntermImagePath();
        [DispId(10)]
        void SetIntermImagePath([In] [MarshalAs(UnmanagedType.BStr)] string pstrPath);
        [DispId(11)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetReaderDrive();
        [DispId(12)]
        void SetReaderDrive([In] [MarshalAs(UnmanagedType.BStr)] string pstrDrive);
        [DispId(13)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetReaderImagePath();
        [DispId(14)]
        void SetReaderImagePath([In] [MarshalAs(UnmanagedType.BStr)] string pstrPath);
        [DispId(15)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetBurnerDrive();
        [DispId(16)]
        void SetBurnerDrive([In] [MarshalAs(UnmanagedType.BStr)] string pstrDrive);
        [DispId(17)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetBurnerImagePath();
        [DispId(18)]
        void SetBurnerImagePath([In] [MarshalAs(UnmanagedType.BStr)] string pstrPath);
        [DispId(19)]
        bool GetOptionVerifyAfterBurn();
        [DispId(20)]
        void SetOptionVerifyAfterBurn([In] bool bVerify);
        [DispId(21)]
        uint GetOptionNumberOfCopies();
        [DispId(22)]
        void SetOptionNumberOfCopies([In] uint uCopies);
        [DispId(23)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetOptionBurningSpeed();
        [DispId(24)]
        void SetOptionBurningSpeed([In] [MarshalAs(UnmanagedType.BStr)] string pstrSpeed);
        [DispId(25)]
        bool GetOptionQuickCopy();
        [DispId(26)]
        void SetOptionQuickCopy([In] bool bQuickCopy);
        [DispId(27)]
        bool GetOptionSimulate();
        [DispId(28)]
        void SetOptionSimulate([In] bool bSimulate);
    }

    /// <summary>
    /// Carries the same IID as IEllemexInFDiscCopyServer and also inherits the event interface, so
    /// one reference exposes both the calls and the events. The CoClass attribute lets C# code
    /// write new EllemexInFDiscCopyServer() and receive an EllemexInFDiscCopyServerClass instance
    /// typed as this interface.
    /// </summary>
    [Guid("EE1576AF-93FF-4818-8149-04C54F31A222")]
    [CoClass(typeof(EllemexInFDiscCopyServerClass))]
    [ComImport]
    public interface EllemexInFDiscCopyServer : IEllemexInFDiscCopyServer, IEllemexInFDiscCopyEvents_Event
    {
    }

    /// <summary>
    /// Callback interface that the server invokes on every advised sink, implemented here by
    /// IEllemexInFDiscCopyEvents_SinkHelper. Its GUID is the key Init passes to
    /// FindConnectionPoint, and its DispIds 1 to 5 must match the server's event IDs.
    /// </summary>
    [Guid("DCCDBE80-BB27-4F3E-AB5B-B5D7DCDC0DF8")]
    [TypeLibType(4288)]
    [ComImport]
    public interface IEllemexInFDiscCopyEvents
    {
        [DispId(1)]
        void CopyFinished([In] uint uErrorCode);
        [DispId(2)]
        void CopyState([In] uint uState);
        [DispId(3)]
        void Progress([In] uint uProgress);
        [DispId(4)]
        void CreateMsgPopUp([In] [MarshalAs(UnmanagedType.BStr)] string pstrText, [In] [MarshalAs(UnmanagedType.BStr)] string pstrCaption, [In] uint uType);
        [DispId(5)]
        void DestroyMsgPopUp();
    }

    #region _IEllemexInFDiscCopyEvents_Event

    /// <summary>
    /// ComEventInterface links the source interface to the provider class. Adding or removing one
    /// of these events on a COM object reference makes the runtime create an
    /// IEllemexInFDiscCopyEvents_EventProvider for that object and call the matching add_ or
    /// remove_ method.
    /// </summary>
    [ComEventInterface(typeof(IEllemexInFDiscCopyEvents), typeof(IEllemexInFDiscCopyEvents_EventProvider))]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComVisible(false)]
    public interface IEllemexInFDiscCopyEvents_Event
    {
        event IEllemexInFDiscCopyEvents_CopyFinishedEventHandler CopyFinished;
        event IEllemexInFDiscCopyEvents_CopyStateEventHandler CopyState;
        event IEllemexInFDiscCopyEvents_ProgressEventHandler Progress;
        event IEllemexInFDiscCopyEvents_CreateMsgPopUpEventHandler CreateMsgPopUp;
        event IEllemexInFDiscCopyEvents_DestroyMsgPopUpEventHandler DestroyMsgPopUp;
    }

    /// <summary>
    /// Each delegate mirrors one IEllemexInFDiscCopyEvents method parameter for parameter, so a
    /// sink can pass a callback's arguments straight through without conversion.
    /// </summary>
    [ComVisible(false)]
    public delegate void IEllemexInFDiscCopyEvents_ProgressEventHandler([In] uint uProgress);

    [ComVisible(false)]
    public delegate void IEllemexInFDiscCopyEvents_CreateMsgPopUpEventHandler([In] [MarshalAs(UnmanagedType.BStr)] string pstrText, [In] [MarshalAs(UnmanagedType.BStr)] string pstrCaption, [In] uint uType);

    [ComVisible(false)]
    public delegate void IEllemexInFDiscCopyEvents_DestroyMsgPopUpEventHandler();

    [ComVisible(false)]
    public delegate void IEllemexInFDiscCopyEvents_CopyFinishedEventHandler([In] uint uErrorCode);

    [ComVisible(false)]
    public delegate void IEllemexInFDiscCopyEvents_CopyStateEventHandler([In] uint uState);

    /// <summary>
    /// The COM-callable object handed to IConnectionPoint.Advise. ClassInterfaceType.None means COM
    /// sees only IEllemexInFDiscCopyEvents. The provider builds one sink per subscription and sets
    /// exactly one delegate field, so callbacks for the other four events reach the sink and are
    /// dropped.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class IEllemexInFDiscCopyEvents_SinkHelper : IEllemexInFDiscCopyEvents
    {
        /// <summary>
        /// Cookie returned by Advise for this sink; the remove_ methods pass it to Unadvise so that
        /// only this sink is detached.
        /// </summary>
        public int m_dwCookie;
        /// <summary>
        /// For a sink built by the provider, only one of these five fields is non-null: the handler
        /// the sink was created for.
        /// </summary>
        public IEllemexInFDiscCopyEvents_CopyFinishedEventHandler m_CopyFinishedDelegate;
        public IEllemexInFDiscCopyEvents_CopyStateEventHandler m_CopyStateDelegate;
        public IEllemexInFDiscCopyEvents_ProgressEventHandler m_ProgressDelegate;
        public IEllemexInFDiscCopyEvents_CreateMsgPopUpEventHandler m_CreateMsgPopUpDelegate;
        public IEllemexInFDiscCopyEvents_DestroyMsgPopUpEventHandler m_DestroyMsgPopUpDelegate;

        public void CopyFinished(uint uErrorCode)
        {
            // Null when this sink was created for a different event. The server still calls every
            // method on every advised sink, so the call simply returns.
            if (this.m_CopyFinishedDelegate == null)
            {
                return;
            }
            this.m_CopyFinishedDelegate(uErrorCode);
        }

        /// <summary>
        /// Same forwarding rule as CopyFinished: the state value reaches the handler unchanged, or
        /// nothing happens if this sink serves another event.
        /// </summary>
        public void CopyState(uint uState)
        {
            if (this.m_CopyStateDelegate == null)
            {
                return;
            }
            this.m_CopyStateDelegate(uState);
        }

        /// <summary>
        /// Forwards the progress value as received; no range check or scaling happens here.
        /// </summary>
        public void Progress(uint uProgress)
        {
            if (this.m_ProgressDelegate == null)
            {
                return;
            }
            this.m_ProgressDelegate(uProgress);
        }

        /// <summary>
        /// The interop marshaler has already converted both BSTR arguments to .NET strings before
        /// this method runs.
        /// </summary>
        public void CreateMsgPopUp(string pstrText, string pstrCaption, uint uType)
        {
            if (this.m_CreateMsgPopUpDelegate == null)
            {
                return;
            }
            this.m_CreateMsgPopUpDelegate(pstrText, pstrCaption, uType);
        }

        /// <summary>
        /// Forwards a callback with no arguments, again only when this sink was created for this
        /// event.
        /// </summary>
        public void DestroyMsgPopUp()
        {
            if (this.m_DestroyMsgPopUpDelegate == null)
            {
                return;
            }
            this.m_DestroyMsgPopUpDelegate();
        }

        /// <summary>
        /// The constructor is internal, so only code in this assembly, such as the provider's add_
        /// methods, can create sinks. The assignments match the field defaults and leave a sink
        /// that ignores every callback until a delegate is set.
        /// </summary>
        internal IEllemexInFDiscCopyEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_CopyFinishedDelegate = null;
            this.m_CopyStateDelegate = null;
            this.m_ProgressDelegate = null;
            this.m_CreateMsgPopUpDelegate = null;
            this.m_DestroyMsgPopUpDelegate = null;
        }
    }

    internal sealed partial class IEllemexInFDiscCopyEvents_EventProvider : IEllemexInFDiscCopyEvents_Event, IDisposable
    {
        /// <summary>
        /// Set once by the constructor from the COM object and kept for the provider's lifetime, so
        /// Init can look up the connection point again after a full teardown.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Holds every live sink across all five events, in subscription order. It is null before
        /// the first add and again after the last remove.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Null doubles as the not-initialized flag that every add_ method tests before advising.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Looks up the connection point by the IID of IEllemexInFDiscCopyEvents and starts an
        /// empty sink list. Both fields are set together, so remove_ can use m_ConnectionPoint
        /// whenever the list is non-null. FindConnectionPoint throws on a failing HRESULT; in that
        /// case neither field changes and the caller's finally still releases the lock.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint ppCP = null;
            Guid riid = typeof(IEllemexInFDiscCopyEvents).GUID;
            this.m_ConnectionPointContainer.FindConnectionPoint(ref riid, out ppCP);
            this.m_ConnectionPoint = ppCP;
            this.m_aEventSinkHelpers = new ArrayList();
        }

        /// <summary>
        /// Locks on the provider so that concurrent subscriptions cannot both run Init or
        /// interleave list changes. Every call advises a new sink, so adding the same handler twice
        /// creates two sinks and delivers each callback twice.
        /// </summary>
        public void add_CopyFinished(IEllemexInFDiscCopyEvents_CopyFinishedEventHandler value)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                IEllemexInFDiscCopyEvents_SinkHelper sinkHelper = new IEllemexInFDiscCopyEvents_SinkHelper();
                int dwCookie = 0;
                // If Advise throws, nothing is added to the list. A callback arriving between
                // Advise and the delegate assignment finds a null delegate and is ignored.
                this.m_ConnectionPoint.Advise(sinkHelper, out dwCookie);
                sinkHelper.m_dwCookie = dwCookie;
                sinkHelper.m_CopyFinishedDelegate = value;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Finds the first sink whose CopyFinished delegate equals value, detaches it, and stops,
        /// so one remove undoes exactly one add. Removing a handler that was never added, or
        /// removing before any add, changes nothing.
        /// </summary>
        public void remove_CopyFinished(IEllemexInFDiscCopyEvents_CopyFinishedEventHandler value)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IEllemexInFDiscCopyEvents_SinkHelper sinkHelper = (IEllemexInFDiscCopyEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        // Delegate equality compares target and method, so a handler created again
                        // from the same method on the same object still matches. The null check
                        // skips sinks that serve other events.
                        if (sinkHelper.m_CopyFinishedDelegate != null && sinkHelper.m_CopyFinishedDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // count holds the size before RemoveAt, so 1 means the list is now
                            // empty. Example: with two handlers added, the first remove sees count
                            // 2 and keeps the connection point; the second sees count 1, releases
                            // it, and nulls both fields so the next add_ runs Init again.
                            if (count == 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // Leaving at once also keeps the loop from indexing past the list,
                            // which shrank by one while count did not.
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same steps as add_CopyFinished, except the new sink's handler goes in
        /// m_CopyStateDelegate, so only CopyState callbacks reach it.
        /// </summary>
        public void add_CopyState(IEllemexInFDiscCopyEvents_CopyStateEventHandler value)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                IEllemexInFDiscCopyEvents_SinkHelper sinkHelper = new IEllemexInFDiscCopyEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out dwCookie);
                sinkHelper.m_dwCookie = dwCookie;
                sinkHelper.m_CopyStateDelegate = value;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Matches only sinks whose CopyState delegate equals value. Teardown when count was 1
        /// works as it does in remove_CopyFinished.
        /// </summary>
        public void remove_CopyState(IEllemexInFDiscCopyEvents_CopyStateEventHandler value)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IEllemexInFDiscCopyEvents_SinkHelper sinkHelper = (IEllemexInFDiscCopyEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        if (sinkHelper.m_CopyStateDelegate != null && sinkHelper.m_CopyStateDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count == 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same steps as add_CopyFinished, storing the handler in m_ProgressDelegate on a newly
        /// advised sink.
        /// </summary>
        public void add_Progress(IEllemexInFDiscCopyEvents_ProgressEventHandler value)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                IEllemexInFDiscCopyEvents_SinkHelper sinkHelper = new IEllemexInFDiscCopyEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out dwCookie);
                sinkHelper.m_dwCookie = dwCookie;
                sinkHelper.m_ProgressDelegate = value;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes the first sink whose Progress delegate equals value. A matching handler added
        /// twice needs two removes before its sinks are gone.
        /// </summary>
        public void remove_Progress(IEllemexInFDiscCopyEvents_ProgressEventHandler value)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IEllemexInFDiscCopyEvents_SinkHelper sinkHelper = (IEllemexInFDiscCopyEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        if (sinkHelper.m_ProgressDelegate != null && sinkHelper.m_ProgressDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count == 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same steps as add_CopyFinished, storing the three-argument handler in
        /// m_CreateMsgPopUpDelegate.
        /// </summary>
        public void add_CreateMsgPopUp(IEllemexInFDiscCopyEvents_CreateMsgPopUpEventHandler value)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                IEllemexInFDiscCopyEvents_SinkHelper sinkHelper = new IEllemexInFDiscCopyEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out dwCookie);
                sinkHelper.m_dwCookie = dwCookie;
                sinkHelper.m_CreateMsgPopUpDelegate = value;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Matches on the CreateMsgPopUp delegate only, so a sink holding the same method under
        /// another event is never detached here.
        /// </summary>
        public void remove_CreateMsgPopUp(IEllemexInFDiscCopyEvents_CreateMsgPopUpEventHandler value)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IEllemexInFDiscCopyEvents_SinkHelper sinkHelper = (IEllemexInFDiscCopyEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        if (sinkHelper.m_CreateMsgPopUpDelegate != null && sinkHelper.m_CreateMsgPopUpDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count == 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same steps as add_CopyFinished, storing the handler in m_DestroyMsgPopUpDelegate.
        /// </summary>
        public void add_DestroyMsgPopUp(IEllemexInFDiscCopyEvents_DestroyMsgPopUpEventHandler value)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                IEllemexInFDiscCopyEvents_SinkHelper sinkHelper = new IEllemexInFDiscCopyEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out dwCookie);
                sinkHelper.m_dwCookie = dwCookie;
                sinkHelper.m_DestroyMsgPopUpDelegate = value;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes the first matching DestroyMsgPopUp sink. If it was the last sink of any event,
        /// the shared connection point is released.
        /// </summary>
        public void remove_DestroyMsgPopUp(IEllemexInFDiscCopyEvents_DestroyMsgPopUpEventHandler value)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        IEllemexInFDiscCopyEvents_SinkHelper sinkHelper = (IEllemexInFDiscCopyEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                        if (sinkHelper.m_DestroyMsgPopUpDelegate != null && sinkHelper.m_DestroyMsgPopUpDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count == 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// The cast throws InvalidCastException if the object does not implement
        /// IConnectionPointContainer. No connection point is looked up until the first add_ call.
        /// </summary>
        public IEllemexInFDiscCopyEvents_EventProvider(object container)
        {
            this.m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)container;
        }

        /// <summary>
        /// Detaches every remaining sink when the provider is disposed.
        /// </summary>
        public void Dispose()
        {
            this.UnadviseAll();
            // Runs after the sinks are detached, so no finalizer pass is needed for this provider.
            GC.SuppressFinalize(this);
        }
    }
    #endregion
}
