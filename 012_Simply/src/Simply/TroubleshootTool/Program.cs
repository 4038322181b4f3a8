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
         Application.EnableVisualStyles();
         Application.SetCompatibleTextRenderingDefault(false);
         Application.Run(new MainForm(args));
      }
   }
}
