' Provides application-wide shared state and small helpers used from startup onward. The shared
' state includes the security and application objects, six ADODB connections, open-form
' references, and display and selection settings. Startup support appends to a load log under
' csApp.Path and empties its temp folder, so both need csApp to be assigned first. Entity handles
' are built from the current time plus a pseudo-random suffix; when adding an entity to a
' collection fails, it is given a fresh handle and the add is retried. A separate helper totals
' the file sizes in a folder.
Imports System.Data.Odbc
Imports System.Net.Mail
Imports System.Globalization
Imports WW.Math
Imports System.Drawing.Imaging
Imports WW.Cad.Model
Imports WW.Cad.Base
Imports WW.Cad.Model.Entities
Imports System.Web
Imports WinForms = System.Windows.Forms
Imports System.Collections.ObjectModel
Imports System.Windows.Media
Imports System.Printing
Imports System.IO
Imports IrriCalc
Imports IrriCalc.Utilities
Imports IrriCalc.Objects
Imports System.Windows
Imports WW.Cad.Drawing.GDI
Imports WW.Cad.IO
Imports WW.Cad.Drawing.Wpf
Imports System.Windows.Xps.Packaging

Module modMain

#Region "Objects"
    Friend csSec As CsSecurity
    Friend csApp As CsApplication
    Public iConn As ADODB.Connection
    Public lConn As ADODB.Connection
    Public liConn As ADODB.Connection
    Public dConn As ADODB.Connection
    Public mConn As ADODB.Connection
    Public sConn As ADODB.Connection
    Public ApplicationCommandLineArgs() As String
    Public DpiScaleFactor As Double
#End Region

    Friend icApp As New Irricalc_4.IcApplication
    Friend usCulture As CultureInfo = CultureInfo.CreateSpecificCulture("en-us")

#Region "Forms"
    Friend PageSetupForm As CsPageSetupForm
    Friend symbolBrowserOpen As Boolean = False
    Friend TextForm As CsTextForm
    Friend FillForm As CsFillForm
    Friend PipeForm As CsPipeForm
    Friend ZoningForm As CsZoningForm
    Friend PropertiesForm As CsPropertyForm
    Friend PointPolarForm As CsPointPolarForm
    Friend PointRelativeForm As CsPointRelativeForm
    Friend SprinklerForm As CsSprinklerForm
    Friend PlantForm As CsPlantsForm
    Friend ShadowForm As CsShadowForm
    Friend QuantityLabelForm As CsQuantityLabelForm
    Friend WaterSourceForm As CsWaterSourceForm
    Friend EvalForm As CsNetworkEvaluation
    Friend HydraulicsForm As CsHydraulicsForm
    Friend HydraulicsSummary As CsHydraulicsSummary
    ''' <summary>
    ''' These three objects are created when the module initialises, unlike the other form fields,
    ''' which stay Nothing until assigned.
    ''' </summary>
    Friend RotateScaleForm As New CsRotateScaleForm
    Friend LayerForm As New CsLayerManager
    Friend breakTrimCombine As New CsBreakTrimCombine
    Friend ArrayForm As CsArray
    Friend TextScaleFactors As New Microsoft.VisualBasic.Collection
    Friend LightingCalculationViewer As CsLightingCalculationViewer
    Friend DrawingBackupManager As CsDrawingBackupManager
    Friend LightingCalculations As New CsLightingCalculations
    Friend SubscriptionWindow As CsSubscriptionWindow
    Friend UpdateWindow As CsUpdateWindow
#If DEBUG = false Then
    ''' <summary>
    ''' This field exists only in non-debug builds, so any code that refers to it must sit under the
    ''' same conditional.
    ''' </summary>
    Friend ImageArrayWindow As CsImageArrayWindow
#End If
#End Region

#Region "Constants"
    Public pipeConnectionDistance As Double = 0.5
    Friend selDistance As Double = 7
    Friend selColor As Brush = Brushes.Magenta
    ''' <summary>
    ''' Holds the same magenta as selColor, but as a Color value rather than a Brush.
    ''' </summary>
    Friend selColorColor As Media.Color = Media.Colors.Magenta
    Friend gripSize As Double = 3
    Friend selGripStrokeThickness As Double = 1
    Friend selGripStrokeColor As Brush = Brushes.Blue
    Friend selGripFillColor As Brush = Nothing
    Friend selArrowStrokeColor As Brush = Brushes.Blue
    ''' <summary>
    ''' An alpha of 150 out of 255 makes this green fill about 59% opaque.
    ''' </summary>
    Friend selArrowFillColor As Brush = New SolidColorBrush(Media.Color.FromArgb(150, 0, 255, 0))
    Friend selBoundsColor As Brush = Brushes.LightGreen
    Friend selWindowColor As Brush = Brushes.Green
    Friend selWindowMinSize As Integer = 5
    Friend polarSnapDistance As Double = 5
    Friend polarSnapAngleTolerance As Double = 4
    Friend extensionSnapLineColor As Brush = Brushes.Orange
    Friend polarSnapLineColor As Brush = Brushes.Orange
    Friend polarSnapLineThickness As Double = 1
    Friend baseRenderScale As Double = 0.1
    Friend curveTolerance As Double = 0.3
    Friend rubberbandColor As Media.Color = Media.Color.FromArgb(150, 0, 255, 0) 'opacity color - transparent green
    Friend rubberBandThickness As Double = 1
    Friend documentIndex As Integer = 1
    ''' <summary>
    ''' This module-wide counter is only ever increased; addEntityToEntitiesCollection appends it to
    ''' regenerated handles so that each retry yields a different handle.
    ''' </summary>
    Friend entityNumber As Integer = 0
    Friend lastRegistrySetting As String = ""
#End Region

    ''' <summary>
    ''' Appends message to data\IXRORIO_load_log.txt under csApp.Path. If csApp is not set yet, that
    ''' error is caught and reported like a write failure.
    ''' </summary>
    Public Function setLog(ByVal message As String, Optional ByVal startNewLoad As Boolean = False) As Boolean

        Dim logMessage As String = ""
        Dim tempPath As String = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)

        Try

            ' A new load gets a banner of asterisk lines with the current short date and time
            ' ahead of the message, which marks where each startup begins in the shared log.
            If startNewLoad Then
                logMessage = "*****************************************************************************************" & vbCrLf
                logMessage = logMessage & "IXRORIO Loading " & DateTime.Now.ToShortDateString & " " & DateTime.Now.ToShortTimeString & vbCrLf
                logMessage = logMessage & "*****************************************************************************************" & vbCrLf
            End If

            logMessage = logMessage & message & vbCrLf

            If startNewLoad Then
                File.AppendAllText(csApp.Path & "\data\IXRORIO_load_log.txt", logMessage)
            Else
                File.AppendAllText(csApp.Path & "\data\IXRORIO_load_log.txt", logMessage)
            End If

            Return True

        Catch ex As Exception
            Dim message1 As String = "Error writing log file:  " & ex.Message

            ' When logging fails at the start of a load, the message says loading cannot continue,
            ' and the caller gets False.
            If startNewLoad Then
                message1 = message1 & vbCrLf & vbCrLf & "QuavaVio cannot continue loading."
            End If

            MsgBox(message1, MsgBoxStyle.OkOnly, "Error Loading QuavaVio")
            Return False
        End Try

    End Function

    Friend Sub cleanTemp()

        Try

            ' Only files directly in the temp folder are deleted; subfolders are left alone. The
            ' first failure stops the loop, so any later files stay in place.
            Dim fileArray() As String = System.IO.Directory.GetFiles(csApp.Path & "\temp")
            Dim index As Integer

            For index = 0 To fileArray.Length - 1
                File.Delete(fileArray(index))
            Next

        Catch ex As Exception
            MsgBox("Unable to clean the QuavaVio temp folder:  " & ex.Message & vbCrLf & vbCrLf & "QuavaVio will continue to load.  Please check folder permissions for the QuavaVio folder so that the temporary files can be cleaned up to reduce hard disk space.")
        End Try

    End Sub

    Friend Function generateHandle() As String

        With DateTime.Now
            ' The time parts are joined without padding, so 9:05:07.042 gives "95742", followed by
            ' 12 characters from generateRandomString.
            Dim tempHandle As String = .Hour & .Minute & .Second & .Millisecond & generateRandomString(12)
            generateHandle = tempHandle
            ' The value Rnd returns here is discarded; the call only advances the generator before
            ' the next use.
            Rnd()
        End With

    End Function

    Friend Function generateRandomString(ByVal sLength As Integer) As String

        Dim index As Integer

        With DateTime.Now

            ' The first character's index scales the current millisecond into 0 to 35; for
            ' example, millisecond 500 gives 500/999*35 ≈ 17.52, which CInt rounds to 18.
            generateRandomString &= getRandomCharacter(CInt(.Millisecond / 999 * 35))
            Dim sMaster As Double = .Millisecond

            ' Characters 2 to sLength come from this loop, so an sLength of 1 or less yields just
            ' the first character.
            For index = 2 To sLength
                Dim seed As Double = sMaster
                ' Each pass reseeds from the same millisecond value before drawing.
                Randomize(seed)

                ' Rnd returns a value in [0, 1), so after scaling by 35 and rounding the index
                ' also falls in 0 to 35.
                Dim rndNumber As Integer = CInt(Rnd(CSng(seed)) * 35)
                Randomize(seed)
                generateRandomString &= getRandomCharacter(rndNumber)
            Next

        End With

    End Function

    Friend Function getRandomFactor() As Double

        getRandomFactor = DateTime.Now.Millisecond / 999

    End Function

    Friend Function getRandomCharacter(ByVal index As Integer) As String
        ' Returns the element of alphaList at index; the callers in this module pass values from 0
        ' to 35.
        getRandomCharacter = alphaList(index)
    End Function

    Friend Sub addEntityToEntitiesCollection(ByRef ent As CsEntity, ByRef eCollection As CsEntities)
        Dim added As Boolean = False

        ' The loop ends only when Add succeeds. Any exception from Add, not just a duplicate,
        ' increments entityNumber and gives ent a new handle before the next attempt.
        While Not added
            Try
                eCollection.Add(ent)
                added = True
            Catch ex As Exception
                entityNumber += 1
                ent.Handle = generateHandle() & entityNumber
            End Try
        End While

    End Sub

    Friend Function GetDirectorySize(ByVal directoryPath As String, Optional ByVal recursive As Boolean = False) As Long

        ' With recursive False, only files directly in directoryPath are summed, and an empty
        ' folder returns 0. Exceptions from the directory or file calls are not caught here.
        Dim fileArray As String() = System.IO.Directory.GetFiles(directoryPath)
        Dim index As Integer
        Dim directorySize As Long

        For index = 0 To fileArray.Length - 1
            Dim directoryInfo As New FileInfo(fileArray(index))
            directorySize += directoryInfo.Length
        Next

        If recursive = True Then
            Dim subDirectoryArray() As String = System.IO.Directory.GetDirectories(directoryPath)

            For index = 0 To subDirectoryArray.Length - 1
                ' Each subfolder is summed with recursive True, so the total covers the whole tree
                ' below directoryPath.
                directorySize += GetDirectorySize(subDirectoryArray(index), True)
            Next
        End If

        Return directorySize

    End Function

End Module
