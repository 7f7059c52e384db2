// The My.MyProject class that Visual Basic writes for a program built on WindowsFormsApplicationBase:
// the one application object that Main runs, and the default instance of each form it opens.
namespace XPS_Printer.My
{
    internal static class MyProject
    {
        private static MyApplication _application;

        internal static MyApplication Application
        {
            get { return _application ?? (_application = new MyApplication()); }
        }

        internal static MyForms Forms { get; } = new MyForms();

        internal sealed class MyForms
        {
            private frmMain _frmMain;

            // A closed form is made anew on the next read, as Visual Basic's default instances are.
            public frmMain frmMain
            {
                get
                {
                    if (_frmMain == null || _frmMain.IsDisposed) _frmMain = new frmMain();
                    return _frmMain;
                }
            }
        }
    }
}
