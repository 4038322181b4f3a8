namespace Simply.TroubleshootTool
{
   using System.IO;
   using System.Net;
   using System.Net.Sockets;
   using System.Threading;

   /// <summary>
   /// Manager of singleinstance: the first instance of the tool owns a port on
   /// this machine; a later instance hands its arguments to it there and ends.
   /// </summary>
   public class SingleInstanceManager
   {
      private const int PORT = 3012;

      /// <summary>
      /// Listener of the first instance
      /// </summary>
      private TcpListener m_listener;

      /// <summary>
      /// Whether this is the first instance (it then owns the port).
      /// </summary>
      public bool IsFirstInstance()
      {
         try
         {
            m_listener = new TcpListener(IPAddress.Loopback, PORT);
            m_listener.Start();
            return true;
         }
         catch (SocketException)
         {
            return false;
         }
      }

      /// <summary>
      /// Hands the arguments of this instance to the first one.
      /// </summary>
      public void HandOver(string[] args)
      {
         using (TcpClient client = new TcpClient("127.0.0.1", PORT))
         using (StreamWriter writer = new StreamWriter(client.GetStream()))
         {
            writer.Write(string.Join("\n", args));
         }
      }

      /// <summary>
      /// Once the form shows, passes the arguments of every later instance to its
      /// ProcessParameters, on the form's thread.
      /// </summary>
      public void Listen(MainForm form)
      {
         MainForm.ProcessParametersDelegate process = form.ProcessParameters;
         Thread thread = new Thread(delegate()
         {
            while (true)
            {
               using (TcpClient client = m_listener.AcceptTcpClient())
               using (StreamReader reader = new StreamReader(client.GetStream()))
               {
                  form.BeginInvoke(process, this, reader.ReadToEnd().Split('\n'));
               }
            }
         });
         thread.IsBackground = true;
         form.Shown += delegate { thread.Start(); };
      }
   }
}
