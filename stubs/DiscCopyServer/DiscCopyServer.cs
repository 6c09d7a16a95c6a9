// Stand-in for the registered disc copy COM server, which this machine lacks (there is no COM and
// no burner here), and for the runtime's event wiring of a COM object. It keeps what it is given,
// is never licensed, and so copies nothing: StartCopy(true) reports the refusal through its events.
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using ObvaLin;

namespace Stubs
{
    public class DiscCopyServer : EllemexInFDiscCopyServer, IConnectionPointContainer
    {
        /// <summary>
        /// The copy state the server answers while no copy runs.
        /// </summary>
        private const int IdleState = 0;

        /// <summary>
        /// CopyFinished's error code when a copy is refused for want of a licence.
        /// </summary>
        private const uint NotLicensedError = 1;

        private const int CONNECT_E_NOCONNECTION = unchecked((int)0x80040200);

        private readonly EventsConnectionPoint connectionPoint;
        private IEllemexInFDiscCopyEvents_Event eventProvider;
        private string scenario = "";
        private string language = "";
        private uint clientProcessId;
        private int msgPopUpResult;
        private string intermImagePath = "";
        private string readerDrive = "";
        private string readerImagePath = "";
        private string burnerDrive = "";
        private string burnerImagePath = "";
        private bool verifyAfterBurn;
        private uint numberOfCopies = 1;
        private string burningSpeed = "";
        private bool quickCopy;
        private bool simulate;

        public DiscCopyServer()
        {
            this.connectionPoint = new EventsConnectionPoint();
        }

        public void Initialize(string pstrScenario, string pstrLanguage, uint uClientProcID)
        {
            this.scenario = pstrScenario;
            this.language = pstrLanguage;
            this.clientProcessId = uClientProcID;
        }

        public bool IsLicensed()
        {
            return false;
        }

        public int GetServerVersion(int lIndex)
        {
            return this.GetVersionPart(lIndex);
        }

        public int GetEllemexAPIVersion(int lIndex)
        {
            return this.GetVersionPart(lIndex);
        }

        private int GetVersionPart(int lIndex)
        {
            Version version = typeof(DiscCopyServer).Assembly.GetName().Version;
            return new int[] { version.Major, version.Minor, version.Build, version.Revision }[lIndex];
        }

        public void StartCopy(bool bStart)
        {
            if (!bStart || this.IsLicensed())
            {
                return;
            }
            this.connectionPoint.Raise(sink => sink.CreateMsgPopUp("The disc copy server is not licensed; nothing was copied.", "Disc copy", 0));
            this.connectionPoint.Raise(sink => sink.DestroyMsgPopUp());
            this.connectionPoint.Raise(sink => sink.CopyFinished(NotLicensedError));
        }

        public int GetCopyState()
        {
            return IdleState;
        }

        public uint GetNumberOfActualCopy()
        {
            return 0;
        }

        public void SetMsgPopUpResult(int lResult)
        {
            this.msgPopUpResult = lResult;
        }

        public string GetIntermImagePath()
        {
            return this.intermImagePath;
        }

        public void SetIntermImagePath(string pstrPath)
        {
            this.intermImagePath = pstrPath;
        }

        public string GetReaderDrive()
        {
            return this.readerDrive;
        }

        public void SetReaderDrive(string pstrDrive)
        {
            this.readerDrive = pstrDrive;
        }

        public string GetReaderImagePath()
        {
            return this.readerImagePath;
        }

        public void SetReaderImagePath(string pstrPath)
        {
            this.readerImagePath = pstrPath;
        }

        public string GetBurnerDrive()
        {
            return this.burnerDrive;
        }

        public void SetBurnerDrive(string pstrDrive)
        {
            this.burnerDrive = pstrDrive;
        }

        public string GetBurnerImagePath()
        {
            return this.burnerImagePath;
        }

        public void SetBurnerImagePath(string pstrPath)
        {
            this.burnerImagePath = pstrPath;
        }

        public bool GetOptionVerifyAfterBurn()
        {
            return this.verifyAfterBurn;
        }

        public void SetOptionVerifyAfterBurn(bool bVerify)
        {
            this.verifyAfterBurn = bVerify;
        }

        public uint GetOptionNumberOfCopies()
        {
            return this.numberOfCopies;
        }

        public void SetOptionNumberOfCopies(uint uCopies)
        {
            this.numberOfCopies = uCopies;
        }

        public string GetOptionBurningSpeed()
        {
            return this.burningSpeed;
        }

        public void SetOptionBurningSpeed(string pstrSpeed)
        {
            this.burningSpeed = pstrSpeed;
        }

        public bool GetOptionQuickCopy()
        {
            return this.quickCopy;
        }

        public void SetOptionQuickCopy(bool bQuickCopy)
        {
            this.quickCopy = bQuickCopy;
        }

        public bool GetOptionSimulate()
        {
            return this.simulate;
        }

        public void SetOptionSimulate(bool bSimulate)
        {
            this.simulate = bSimulate;
        }

        /// <summary>
        /// What the runtime does for a COM object's events: the provider named by the events
        /// interface's ComEventInterface attribute, created once with this server as its container.
        /// </summary>
        private IEllemexInFDiscCopyEvents_Event Events
        {
            get
            {
                if (this.eventProvider == null)
                {
                    ComEventInterfaceAttribute attribute = typeof(IEllemexInFDiscCopyEvents_Event).GetCustomAttribute<ComEventInterfaceAttribute>();
                    this.eventProvider = (IEllemexInFDiscCopyEvents_Event)Activator.CreateInstance(attribute.EventProvider, BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic, null, new object[] { this }, null);
                }
                return this.eventProvider;
            }
        }

        public event IEllemexInFDiscCopyEvents_CopyFinishedEventHandler CopyFinished
        {
            add
            {
                this.Events.CopyFinished += value;
            }
            remove
            {
                this.Events.CopyFinished -= value;
            }
        }

        public event IEllemexInFDiscCopyEvents_CopyStateEventHandler CopyState
        {
            add
            {
                this.Events.CopyState += value;
            }
            remove
            {
                this.Events.CopyState -= value;
            }
        }

        public event IEllemexInFDiscCopyEvents_ProgressEventHandler Progress
        {
            add
            {
                this.Events.Progress += value;
            }
            remove
            {
                this.Events.Progress -= value;
            }
        }

        public event IEllemexInFDiscCopyEvents_CreateMsgPopUpEventHandler CreateMsgPopUp
        {
            add
            {
                this.Events.CreateMsgPopUp += value;
            }
            remove
            {
                this.Events.CreateMsgPopUp -= value;
            }
        }

        public event IEllemexInFDiscCopyEvents_DestroyMsgPopUpEventHandler DestroyMsgPopUp
        {
            add
            {
                this.Events.DestroyMsgPopUp += value;
            }
            remove
            {
                this.Events.DestroyMsgPopUp -= value;
            }
        }

        public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP)
        {
            if (riid != typeof(IEllemexInFDiscCopyEvents).GUID)
            {
                throw new COMException("No connection point for this interface.", CONNECT_E_NOCONNECTION);
            }
            ppCP = this.connectionPoint;
        }

        public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum)
        {
            throw new NotSupportedException();
        }

        /// <summary>
        /// The one connection point, for IEllemexInFDiscCopyEvents: keeps each advised sink under
        /// its own cookie, and raises an event by calling it on every sink.
        /// </summary>
        private sealed class EventsConnectionPoint : IConnectionPoint
        {
            private readonly SortedDictionary<int, IEllemexInFDiscCopyEvents> sinks = new SortedDictionary<int, IEllemexInFDiscCopyEvents>();
            private int lastCookie;

            public void Advise(object pUnkSink, out int pdwCookie)
            {
                pdwCookie = ++this.lastCookie;
                // A sink that does not implement IEllemexInFDiscCopyEvents fails here with
                // InvalidCastException. A COM connection point answers such a sink with
                // CONNECT_E_CANNOTCONNECT instead.
                this.sinks.Add(pdwCookie, (IEllemexInFDiscCopyEvents)pUnkSink);
            }

            public void Unadvise(int dwCookie)
            {
                if (!this.sinks.Remove(dwCookie))
                {
                    throw new COMException("No sink is advised under this cookie.", CONNECT_E_NOCONNECTION);
                }
            }

            public void Raise(Action<IEllemexInFDiscCopyEvents> call)
            {
                foreach (IEllemexInFDiscCopyEvents sink in new List<IEllemexInFDiscCopyEvents>(this.sinks.Values))
                {
                    call(sink);
                }
            }

            public void GetConnectionInterface(out Guid pIID)
            {
                // This stub throws NotSupportedException, whereas a COM connection point gives
                // back the IID of its outgoing interface, here IEllemexInFDiscCopyEvents.
                throw new NotSupportedException();
            }

            public void GetConnectionPointContainer(out IConnectionPointContainer ppCPC)
            {
                // This stub throws NotSupportedException, whereas a COM connection point gives
                // back the container it came from, here the server.
                throw new NotSupportedException();
            }

            public void EnumConnections(out IEnumConnections ppEnum)
            {
                throw new NotSupportedException();
            }
        }
    }
}
