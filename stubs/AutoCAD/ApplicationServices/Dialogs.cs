// Stands in for the parts of Autodesk.AutoCAD.ApplicationServices that 008 TopoWebMaps calls: modal dialogs,
// the main window, partial menus (cuix), document close events and queued command strings; and
// Autodesk.AutoCAD.ApplicationServices.Core.Application (accoremgd's face of the same application).
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using Autodesk.AutoCAD.EditorInput;

namespace Autodesk.AutoCAD.ApplicationServices
{
    public static partial class Application
    {
        private static readonly List<string> partialMenus = new List<string>();

        /// <summary>The CAD's main window (no frame here: handle zero).</summary>
        public static Windows.Window MainWindow { get; } = new Windows.Window();

        /// <summary>Shows the form as a modal dialog of the CAD and returns its result.</summary>
        public static DialogResult ShowModalDialog(Form formToShow) => formToShow.ShowDialog();
        public static DialogResult ShowModalDialog(IWin32Window owner, Form formToShow) => formToShow.ShowDialog(owner);
        public static DialogResult ShowModalDialog(IWin32Window owner, Form formToShow, bool persistSizeAndPosition) => formToShow.ShowDialog(owner);
        public static void ShowModelessDialog(Form formToShow) => formToShow.Show();

        /// <summary>Loads a partial menu (cuix) file: the stand-in records it and says so.</summary>
        public static void LoadPartialMenu(string fileName)
        {
            if (!System.IO.File.Exists(fileName)) throw new Runtime.Exception(Runtime.ErrorStatus.InvalidInput, "menu file not found: " + fileName);
            if (!partialMenus.Contains(fileName)) partialMenus.Add(fileName);
            CommandLine.Out.WriteLine("\nMenu loaded: " + fileName);
        }

        /// <summary>Stand-in only: the partial menus loaded so far.</summary>
        public static IList<string> PartialMenus => partialMenus.AsReadOnly();
    }

    public delegate void DocumentBeginCloseEventHandler(object sender, DocumentBeginCloseEventArgs e);

    public class DocumentBeginCloseEventArgs : EventArgs
    {
        public void Veto() { }
    }

    public sealed partial class Document
    {
        public event DocumentBeginCloseEventHandler BeginDocumentClose;

        /// <summary>Stand-in only: raises BeginDocumentClose, as closing the drawing would.</summary>
        public void CloseAndDiscard() => BeginDocumentClose?.Invoke(this, new DocumentBeginCloseEventArgs());

        /// <summary>Queues a command string; the stand-in writes it to the command line.</summary>
        public void SendStringToExecute(string command, bool activate, bool wrapUpInactiveDoc, bool echoCommand) =>
            CommandLine.Out.WriteLine("\n[queued] " + command.Replace("\n", "\\n"));
    }
}

namespace Autodesk.AutoCAD.ApplicationServices.Core
{
    public static class Application
    {
        public static DocumentCollection DocumentManager => ApplicationServices.Application.DocumentManager;
        public static Windows.Window MainWindow => ApplicationServices.Application.MainWindow;
        public static void UpdateScreen() => ApplicationServices.Application.UpdateScreen();
        public static object GetSystemVariable(string name) => ApplicationServices.Application.GetSystemVariable(name);
        public static void SetSystemVariable(string name, object value) => ApplicationServices.Application.SetSystemVariable(name, value);
        public static void ShowAlertDialog(string message) => ApplicationServices.Application.ShowAlertDialog(message);
    }
}

namespace Autodesk.AutoCAD.Windows
{
    public class Window : IWin32Window
    {
        private System.Windows.Forms.Form form;

        public IntPtr Handle => IntPtr.Zero;

        /// <summary>The title of a hidden form that stands for the CAD's window among the open forms, so that
        /// VB's AppActivate(MainWindow.Text) finds it.</summary>
        public string Text
        {
            get { return Form.Text; }
            set { Form.Text = value; }
        }

        private System.Windows.Forms.Form Form
        {
            get
            {
                if (form == null)
                {
                    form = new System.Windows.Forms.Form { Text = "AutoCAD", ShowInTaskbar = false };
                    form.Show();
                    form.Hide();
                }
                return form;
            }
        }
    }
}
