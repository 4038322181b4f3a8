namespace Simply.TroubleshootTool
{
   using System;
   using System.Windows.Forms;

   static class Program
   {
      /// <summary>
      /// Starts the tool: [locale ("", "en", "fr" or "sp") [topic id]]
      /// </summary>
      [STAThread]
      static void Main(string[] args)
      {
         // a second start hands its arguments to the running tool and ends
         SingleInstanceManager manager = new SingleInstanceManager();
         if (!manager.IsFirstInstance())
         {
            manager.HandOver(args);
            return;
         }

         Application.EnableVisualStyles();
         Application.SetCompatibleTextRenderingDefault(false);
         MainForm form = new MainForm(args);
         manager.Listen(form);
         Application.Run(form);
      }
   }
}
