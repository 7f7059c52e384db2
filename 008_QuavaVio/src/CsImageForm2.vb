' Declares the fields of a Windows Forms designer form for editing an image or a PDF page. The
' controls cover menu commands for paste, open, save, zoom, rotate, crop, resize and PDF, a PDF
' page and DPI picker, an opacity slider, and a status strip for file name, size and pixel
' dimensions. The private fields keep the image as a WPF BitmapSource with its rotation, a crop
' rectangle, view scale, offset and pan point, and a loaded Spire.Pdf document. Both WPF media and
' System.Drawing are imported, so shared type names are written in full below.
Imports System.Runtime.InteropServices
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports IrriCalc4.irrigation
Imports Spire.Pdf
Imports System.Drawing

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class CsImageForm2
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblPdf As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    ''' <summary>
    ''' Combo box for the DPI, next to the PDF page picker.
    ''' </summary>
    Friend WithEvents cmbPdfDpi As System.Windows.Forms.ComboBox
    Friend WithEvents panelMenu As System.Windows.Forms.Panel
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents menuPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuZoomExtents As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuRotateCCW As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuRotateCW As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuCrop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuResize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents panelOpacity As System.Windows.Forms.Panel
    ''' <summary>
    ''' Opacity slider of the project's own CsSliderNumBox type, not a stock WinForms control.
    ''' </summary>
    Friend WithEvents sliderOpacity As CsSliderNumBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents menuPdf As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents panelPdfPage As System.Windows.Forms.Panel
    Friend WithEvents cmbPdfPage As System.Windows.Forms.ComboBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents lblLoading As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents statusEditImageProperties As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel6 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusFileName As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel8 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusImageWidth As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel7 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusImageHeight As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusMegapixels As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel11 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel12 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusFileSize As System.Windows.Forms.ToolStripStatusLabel

    ''' <summary>
    ''' These Boolean flags have no initializer, so each starts False.
    ''' </summary>
    Private cancelEvents As Boolean
    Private cancelOpacityEvents As Boolean
    Private hasLoaded As Boolean


    'Edit Image Properties
    Private pFileName As String
    ''' <summary>
    ''' Defaults to Rotate0, the zero value of the WPF Rotation enum.
    ''' </summary>
    Private pRotation As System.Windows.Media.Imaging.Rotation
    Private pImage As System.Windows.Media.Imaging.BitmapSource
    ''' <summary>
    ''' Second BitmapSource slot beside pImage; both start as Nothing.
    ''' </summary>
    Private imageHold As System.Windows.Media.Imaging.BitmapSource
    Private imageLoadType As CsImageLoadTypeEnum
    Private pIsCropping As Boolean
    Private pIsResizing As Boolean
    Private movingGrip As Boolean
    Private cancelNewImageSettings As Boolean
    Private pImageNeedsSaving As Boolean
    Private ImageFromClipboard As Boolean

    'status and controls 
    Private scale As Double
    ''' <summary>
    ''' The full System.Windows name picks the WPF Point with Double coordinates, because the
    ''' imported System.Drawing also defines a Point.
    ''' </summary>
    Private offset As System.Windows.Point
    Private panPoint As System.Windows.Point

    ''' <summary>
    ''' WPF Rect, with Double X, Y, Width and Height, written in full to match the view fields
    ''' above.
    ''' </summary>
    Private cropRect As System.Windows.Rect


    'pdf variables
    Private pdfDoc As PdfDocument
    Private pdfFileName As String

End Class
