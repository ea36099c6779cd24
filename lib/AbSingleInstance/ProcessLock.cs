using System;
using System.Net;
using System.Net.Sockets;
using System.Windows.Forms;

namespace AbSingleInstance
{
    /// <summary>
    /// Held by the first running instance of a program: a listener on a port of this machine derived from the name
    /// (named mutexes are not shared between processes under Mono). The first instance brings its window to the
    /// front when a later one sends it an activate message.
    /// </summary>
    public class ProcessLock : IDisposable
    {
        internal static int lastPort;
        private readonly TcpListener listener;

        public ProcessLock(string name)
        {
            lastPort = PortOf(name);
            try
            {
                listener = new TcpListener(IPAddress.Loopback, lastPort);
                listener.ExclusiveAddressUse = true;
                listener.Start();
                listener.BeginAcceptTcpClient(OnActivate, null);
            }
            catch (SocketException)
            {
                listener = null;
                AlreadyExists = true;
            }
        }

        /// <summary>True when another instance holds the lock.</summary>
        public bool AlreadyExists { get; private set; }

        internal static int PortOf(string name)
        {
            int hash = 17;
            foreach (char c in name)
            {
                hash = unchecked(hash * 31 + c);
            }
            return 40000 + (int)((uint)hash % 20000);
        }

        private void OnActivate(IAsyncResult result)
        {
            try
            {
                using (TcpClient client = listener.EndAcceptTcpClient(result))
                {
                    // Waits for the sender to close first, so that this port is not left in TIME_WAIT.
                    client.GetStream().Read(new byte[1], 0, 1);
                }
                listener.BeginAcceptTcpClient(OnActivate, null);
            }
            catch (Exception)
            {
                // The lock was released.
                return;
            }
            if (Application.OpenForms.Count > 0)
            {
                Form form = Application.OpenForms[0];
                form.BeginInvoke((MethodInvoker)delegate
                {
                    if (form.WindowState == FormWindowState.Minimized)
                    {
                        form.WindowState = FormWindowState.Normal;
                    }
                    form.Activate();
                });
            }
        }

        public void Dispose()
        {
            if (listener != null)
            {
                listener.Stop();
            }
        }
    }
}
