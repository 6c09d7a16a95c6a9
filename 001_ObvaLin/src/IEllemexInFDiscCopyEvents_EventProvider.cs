/*
 * Implements the events interface on top of a COM connection point and tears that connection down
 * again. Each of the five events forwards its add and remove to the provider's add_ or remove_
 * method of the same name, and UnadviseAll detaches every remaining sink while holding the
 * provider's lock.
 */
using System.Runtime.InteropServices;
using System.Threading;

namespace ObvaLin
{
    internal sealed partial class IEllemexInFDiscCopyEvents_EventProvider
    {
        /// <summary>
        /// Explicit implementation, so the event is reachable only through an
        /// IEllemexInFDiscCopyEvents_Event reference; the delegate is passed on unchanged, as in
        /// the four events below.
        /// </summary>
        event IEllemexInFDiscCopyEvents_CopyFinishedEventHandler IEllemexInFDiscCopyEvents_Event.CopyFinished
        {
            add
            {
                this.add_CopyFinished(value);
            }
            remove
            {
                this.remove_CopyFinished(value);
            }
        }

        event IEllemexInFDiscCopyEvents_CopyStateEventHandler IEllemexInFDiscCopyEvents_Event.CopyState
        {
            add
            {
                this.add_CopyState(value);
            }
            remove
            {
                this.remove_CopyState(value);
            }
        }

        event IEllemexInFDiscCopyEvents_ProgressEventHandler IEllemexInFDiscCopyEvents_Event.Progress
        {
            add
            {
                this.add_Progress(value);
            }
            remove
            {
                this.remove_Progress(value);
            }
        }

        event IEllemexInFDiscCopyEvents_CreateMsgPopUpEventHandler IEllemexInFDiscCopyEvents_Event.CreateMsgPopUp
        {
            add
            {
                this.add_CreateMsgPopUp(value);
            }
            remove
            {
                this.remove_CreateMsgPopUp(value);
            }
        }

        event IEllemexInFDiscCopyEvents_DestroyMsgPopUpEventHandler IEllemexInFDiscCopyEvents_Event.DestroyMsgPopUp
        {
            add
            {
                this.add_DestroyMsgPopUp(value);
            }
            remove
            {
                this.remove_DestroyMsgPopUp(value);
            }
        }

        /// <summary>
        /// Called by Dispose: detaches every sink still advised, each with its own cookie, then
        /// releases the connection point and drops it and the list, as removing the last handler does.
        /// </summary>
        private void UnadviseAll()
        {
            Monitor.Enter(this);
            try
            {
                // With no connection point there is nothing to detach; after one full run both
                // fields are null, so another call does nothing.
                if (this.m_ConnectionPoint != null)
                {
                    foreach (IEllemexInFDiscCopyEvents_SinkHelper sinkHelper in this.m_aEventSinkHelpers)
                    {
                        // If Unadvise or the release below throws, the finally block still frees
                        // the lock, but the connection point and the list stay set.
                        this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                    }
                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                    this.m_ConnectionPoint = null;
                    this.m_aEventSinkHelpers = null;
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
    }
}
