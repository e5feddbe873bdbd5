using System;
using System.Windows.Forms;

namespace Wsjt_I
{
    /// <summary>
    /// Window of the program; myDelegate adds the handler's debug text (sDebug) to it.
    /// </summary>
    public class Form1 : Form
    {
        public MethodInvoker myDelegate;
        private readonly TextBox text = new TextBox { Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Vertical, Dock = DockStyle.Fill };

        public Form1()
        {
            Text = "Wsjt_I";
            Controls.Add(text);
            myDelegate = () => text.AppendText(WriteMessageToConsoleAsJsonHandler.sDebug + Environment.NewLine);
        }
    }
}
