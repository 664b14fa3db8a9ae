using System;

namespace WellaBex.OutlookManager
{
    static class Program
    {
        /// <summary>
        /// The tray process that hosts the Outlook worker services. The first argument, when given, is the
        /// file whose "QUIT" ending closes the process (see ProgramHost).
        /// </summary>
        [STAThread]
        static void Main(string[] args)
        {
            ProgramHost.Run(args);
        }
    }
}
