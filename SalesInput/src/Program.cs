/*
 * Starts the Windows Forms app and shows the sales slip form as a modal dialog, opening an
 * existing slip when a number is passed on the command line.
 */
using System;
using System.Windows.Forms;
using SalesInput;

namespace PayMaster
{
    static class Program
    {
        /// <summary>
        /// 売上伝票を開く。引数に伝票番号があればその伝票、なければ新規伝票。
        /// </summary>
        [STAThread]
        static void Main(string[] args)
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);

            if (args.Length > 0)
            {
                // Only the first argument is read, and int.Parse throws if it is not a whole
                // number.
                new SalesInputForm().ShowDialog(int.Parse(args[0]));
            }
            else
            {
                new SalesInputForm().ShowDialog();
            }
        }
    }
}
