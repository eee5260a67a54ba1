/*
 * Starts the Windows Forms application and passes FormMain the first command-line argument, or an
 * empty string when none is given.
 */
using System;
using System.Windows.Forms;



namespace Brimeto.Ssi.NewBrimetoFunctions
{
    static class Program
    {
        /// <summary>
        /// Point d'entrée principal de l'application.
        /// </summary>
        [STAThread]
        static void Main(string[] args)
        {
            string sParams = "";
            if (args.Length > 0) sParams = args[0];

            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            Application.Run(new FormMain(sParams));
        }
    }
}
