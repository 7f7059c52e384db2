namespace XPS_Printer
{
    using System.Windows.Forms;
    
    public partial class frmExceptionDetails : Form
    {
    }
}
