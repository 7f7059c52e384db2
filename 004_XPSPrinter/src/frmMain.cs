/*
 * Prints an XPS file to a printer the user picks, then exits. The Load handler takes the file path
 * from the first command-line argument or from a file dialog, and the Shown handler then calls
 * printDocument. printDocument asks for a printer, shows the form minimized with the document name
 * and start time, creates a writer for the chosen queue and sends the file's fixed document
 * sequence to it. The writer's completion handler and the end of printDocument both call
 * Application.Exit.
 */
namespace XPS_Printer
{
    using System;
    using System.CodeDom.Compiler;
    using System.ComponentModel;
    using System.Diagnostics.CodeAnalysis;
    using System.IO;
    using System.IO.Packaging;
    using System.Printing;
    using System.Windows.Documents.Serialization;
    using System.Windows.Forms;
    using System.Windows.Xps;
    using System.Windows.Xps.Packaging;
    using Microsoft.VisualBasic.CompilerServices;
    
    public partial class frmMain
    {
        public frmMain()
        {
            // Load runs before Shown, so fileName is set before printDocument reads it.
            this.Shown += new EventHandler(this.frmMain_Shown);
            this.Load += new EventHandler(this.frmMain_Load);
            this.pd = new System.Windows.Controls.PrintDialog();
            InitializeComponent();
        }

        private System.Windows.Controls.PrintDialog pd;
        private string fileName;

        private XpsDocumentWriter _dw;

        /// <summary>
        /// The setter moves the WritingCompleted subscription from the old writer to the new one,
        /// so only the current writer's completion can end the application.
        /// </summary>
        private XpsDocumentWriter dw
        {
            get
            {
                return _dw;
            }
            set
            {
                if (_dw != null)
                {
                    _dw.WritingCompleted -= new WritingCompletedEventHandler(dw_WritingCompleted);
                }
                _dw = value;
                if (_dw != null)
                {
                    _dw.WritingCompleted += new WritingCompletedEventHandler(dw_WritingCompleted);
                }
            }
        }

        private DateTime startTime;
        private DateTime endTime;

        private void frmMain_Load(object sender, EventArgs e)
        {
            this.Visible = false;

            // Only the first argument is used as the path; any others are ignored.
            if (XPS_Printer.My.MyProject.Application.CommandLineArgs.Count > 0)
            {
                fileName = XPS_Printer.My.MyProject.Application.CommandLineArgs[0];
            }
            else
            {

                OpenFileDialog fd = new OpenFileDialog();
                fd.InitialDirectory = Application.StartupPath;
                fd.Filter = "XPS Document (*.xps)|*.xps|All Files (*.*)|*.*";
                if (fd.ShowDialog() == DialogResult.OK)
                {
                    fileName = fd.FileName;
                }
                else
                {
                    Application.Exit();
                }

            }
        }

        private void frmMain_Shown(object sender, EventArgs e)
        {     
            printDocument();
        }


        private void printDocument()
        {
            // The form stays hidden while the print dialog is open.
            this.Visible = false;
            if (pd.ShowDialog() == true)
            {
            
                try
                {


                    this.Visible = true;
                    WindowState = FormWindowState.Minimized;

                    // Example: "C:\jobs\Invoice-42.xps" becomes "Invoice-42.xps", then
                    // "Invoice-42", then "Invoice". If there is no backslash, LastIndexOf returns
                    // -1 and the whole string is kept.
                    string docname = fileName.Substring(fileName.LastIndexOf(@"\") + 1);
                    int dot = docname.LastIndexOf(".");
                    if (dot >= 0)
                        docname = docname.Substring(0, dot);
                    docname = docname.Split('-')[0];

                    lblDocument.Text = docname;
                    this.Text = docname;

                    startTime = DateTime.Now;
                    lblStartTime.Text = startTime.ToShortTimeString();

                    // Repaints the labels now, before the synchronous write below keeps this
                    // thread busy.
                    this.Refresh();

                    PrintQueue selectedPrinter = pd.PrintQueue;

                    // Applies the settings chosen in the dialog to the job and names the job after
                    // the shortened document name.
                    selectedPrinter.CurrentJobSettings.CurrentPrintTicket = pd.PrintTicket;
                    selectedPrinter.CurrentJobSettings.Description = docname;

                    dw = PrintQueue.CreateXpsDocumentWriter(selectedPrinter);

                    
                }

                catch (Exception ex)
                {
                    // After a setup failure, Exit is requested but the print attempt below still
                    // runs.
                    Microsoft.VisualBasic.Interaction.MsgBox("Error setting print job:  " + ex.Message);
                    Application.Exit();
                }

                try
                {
                    XpsDocument document = new XpsDocument(fileName, FileAccess.Read, CompressionOption.Normal);

                    dw.Write(document.GetFixedDocumentSequence(), pd.PrintTicket);

                    document.Close();
                }
                catch (Exception ex)
                {
                    Microsoft.VisualBasic.Interaction.MsgBox("Error printing document:  " + ex.Message);
                }
            }
            else
            {
                Application.Exit();
            }

            // Exit runs whether printing succeeded or failed.
            Application.Exit();
        }



        private void dw_WritingCompleted(object sender, WritingCompletedEventArgs e)
        {
            Application.Exit();
          
        }
 
    
    }
}
