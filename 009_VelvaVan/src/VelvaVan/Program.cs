using System;
using System.Windows.Forms;

namespace Velvavan
{
    /// <summary>
    /// Runs Form1 as the single main window; the application ends when it closes.
    /// </summary>
    static class Program
    {
        /// <summary>
        /// The main entry point for the application.
        /// </summary>
        [MTAThread]
        static void Main()
        {
            // Create form instance
            Form1 proj = new Form1();

            // Run app with form
            Application.Run(proj);
        }
    }
}
