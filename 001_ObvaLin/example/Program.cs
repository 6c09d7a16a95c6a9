using System;
using ObvaLin;

namespace DiscCopyExample
{
    /// <summary>
    /// Runs one copy through the interop against the stand-in server from stubs/, since the
    /// registered COM server cannot be created here.
    /// </summary>
    internal static class Program
    {
        private static int Main(string[] args)
        {
            // Exit code 2 marks bad arguments; any run that gets past parsing returns 0, whatever
            // finish code the copy reports.
            if (args.Length != 3)
            {
                Console.Error.WriteLine("usage: <reader drive> <burner drive> <copies>");
                return 2;
            }
            uint copies;
            // TryParse refuses negatives, fractions and values above uint.MaxValue, so "-1" and
            // "4294967296" both end here.
            if (!uint.TryParse(args[2], out copies))
            {
                Console.Error.WriteLine("copies must be a whole number from 0 to " + uint.MaxValue + ": " + args[2]);
                return 2;
            }

            EllemexInFDiscCopyServer server = new Stubs.DiscCopyServer();
            server.Initialize("copy", "en", (uint)Environment.ProcessId);
            Console.WriteLine("server version " + server.GetServerVersion(0) + "." + server.GetServerVersion(1) + "." + server.GetServerVersion(2) + "." + server.GetServerVersion(3));
            Console.WriteLine("API version " + server.GetEllemexAPIVersion(0) + "." + server.GetEllemexAPIVersion(1) + "." + server.GetEllemexAPIVersion(2) + "." + server.GetEllemexAPIVersion(3));
            Console.WriteLine("licensed: " + server.IsLicensed());

            server.SetReaderDrive(args[0]);
            server.SetBurnerDrive(args[1]);
            server.SetOptionNumberOfCopies(copies);
            Console.WriteLine("reader drive: " + server.GetReaderDrive());
            Console.WriteLine("burner drive: " + server.GetBurnerDrive());
            Console.WriteLine("copies: " + server.GetOptionNumberOfCopies());

            uint finishCode = 0;
            server.CopyState += state => Console.WriteLine("copy state " + state);
            server.Progress += progress => Console.WriteLine("progress " + progress);
            server.CreateMsgPopUp += (text, caption, type) =>
            {
                Console.WriteLine("pop-up \"" + caption + "\": " + text);
                // The reply is set from inside the handler, while the server is still raising
                // CreateMsgPopUp.
                server.SetMsgPopUpResult(1);
            };
            server.DestroyMsgPopUp += () => Console.WriteLine("pop-up closed");
            server.CopyFinished += errorCode =>
            {
                finishCode = errorCode;
                Console.WriteLine("copy finished");
            };

            server.StartCopy(true);
            Console.WriteLine("copy state: " + server.GetCopyState());
            Console.WriteLine("actual copies: " + server.GetNumberOfActualCopy());
            Console.WriteLine("finish code: " + finishCode);
            return 0;
        }
    }
}
