using System;
using System.Windows.Forms;

namespace TMS_Sample
{
    static class Program
    {
        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            Application.Run(new TMS_SampleForm());
        }
    }
}
