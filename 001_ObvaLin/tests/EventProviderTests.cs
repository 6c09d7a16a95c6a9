using System;
using System.Collections.Generic;
using System.Reflection;
using System.Runtime.InteropServices;
using Xunit;

namespace ObvaLin.Tests
{
    /// <summary>
    /// The interop's event provider and sink helpers, as the stand-in server's events join them.
    /// Off Windows the last handler of a provider is never removed: Marshal.ReleaseComObject
    /// throws there.
    /// </summary>
    public class EventProviderTests
    {
        [Fact]
        public void StartCopyDeliversEachEventOnlyToItsOwnHandlers()
        {
            EllemexInFDiscCopyServer server = new Stubs.DiscCopyServer();
            List<string> heard = new List<string>();
            server.CreateMsgPopUp += (text, caption, type) =>
            {
                heard.Add("pop-up: " + text);
                server.SetMsgPopUpResult(1);
            };
            server.DestroyMsgPopUp += () => heard.Add("close");
            server.CopyFinished += errorCode => heard.Add("finish " + (errorCode != 0));
            server.Progress += progress => heard.Add("progress");

            server.StartCopy(true);

            // Three entries: the pop-up, its close and the finish. The Progress handler adds
            // nothing because the unlicensed stub never raises Progress.
            Assert.Equal(3, heard.Count);
            Assert.Contains("not licensed", heard[0]);
            Assert.Equal(new[] { "close", "finish True" }, heard.GetRange(1, 2));
        }

        [Fact]
        public void HandlerAddedTwiceIsCalledPerSubscriptionAndRemovedOncePerCall()
        {
            EllemexInFDiscCopyServer server = new Stubs.DiscCopyServer();
            int calls = 0;
            IEllemexInFDiscCopyEvents_CopyFinishedEventHandler handler = errorCode => calls++;
            server.CopyFinished += handler;
            server.CopyFinished += handler;

            server.StartCopy(true);
            // Two subscriptions give two calls. After one removal one subscription remains, so
            // calls goes from 2 to 3. Removing a fresh lambda, a delegate that was never added,
            // removes nothing, and the remaining subscription takes calls to 4.
            Assert.Equal(2, calls);

            server.CopyFinished -= handler;
            server.StartCopy(true);
            Assert.Equal(3, calls);

            server.CopyFinished -= errorCode => calls += 100;
            server.StartCopy(true);
            Assert.Equal(4, calls);
        }

        [Fact]
        public void RemovedHandlerIsNoLongerCalledWhileTheOtherStays()
        {
            EllemexInFDiscCopyServer server = new Stubs.DiscCopyServer();
            int removedCalls = 0;
            int keptCalls = 0;
            IEllemexInFDiscCopyEvents_CopyFinishedEventHandler removed = errorCode => removedCalls++;
            server.CopyFinished += removed;
            server.CopyFinished += errorCode => keptCalls++;

            server.CopyFinished -= removed;
            server.StartCopy(true);

            Assert.Equal(0, removedCalls);
            Assert.Equal(1, keptCalls);
        }

        [Fact]
        public void DisposedProviderDetachesEverySinkStillAdvised()
        {
            EllemexInFDiscCopyServer server = new Stubs.DiscCopyServer();
            Type providerType = typeof(IEllemexInFDiscCopyEvents_Event).GetCustomAttribute<ComEventInterfaceAttribute>().EventProvider;
            // A second provider is built directly on the same server. Its sinks are advised on the
            // server's single connection point, so events that the server raises reach them.
            IEllemexInFDiscCopyEvents_Event provider = (IEllemexInFDiscCopyEvents_Event)Activator.CreateInstance(providerType, BindingFlags.Instance | BindingFlags.Public, null, new object[] { server }, null);
            int calls = 0;
            provider.CopyFinished += errorCode => calls++;
            provider.CopyFinished += errorCode => calls++;

            // Off Windows the release of the connection point after the Unadvise calls throws.
            Record.Exception(() => ((IDisposable)provider).Dispose());
            // Raising after Dispose shows that both sinks were unadvised even if the release step
            // threw, since Unadvise runs before that step.
            server.StartCopy(true);

            Assert.Equal(0, calls);
        }
    }
}
