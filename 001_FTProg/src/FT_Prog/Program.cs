using System;
using System.Windows.Forms;

namespace FT_Prog
{
    static class Program
    {
        /// <summary>
        /// The main entry point of the window program.
        /// </summary>
        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            Application.Run(new FTDIreprogrammer());
        }
    }
}
