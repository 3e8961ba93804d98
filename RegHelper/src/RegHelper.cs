namespace RegHelper
{
    using System;
    using Microsoft.VisualBasic;

    internal sealed class RegHelper
    {
        [STAThread]
        public static void Main()
        {
            // Starts regsvr32 silently in a hidden window and returns at once without waiting.
            Interaction.Shell("regsvr32 TwainControlX.ocx /s", AppWinStyle.Hide, false, -1);
        }
    }
}
