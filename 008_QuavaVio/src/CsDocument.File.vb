Imports System.IO
Imports System.Windows

''' <summary>
''' Starting a drawing, reading and writing .ixrorio files, import and export of DWG/DXF, and
''' printing. Save and print are refused while the subscription is in trial mode.
''' </summary>
Partial Public Class CsDocument

    Friend Const DrawingExtension As String = ".ixrorio"

    ''' <summary>Set up shared by new and loaded drawings, once their sheets and layers exist (or are about to).</summary>
    Public Sub initDocument()
        pMode = CsMode.Selection
        AutoSaveTime = 0
        ' The session starts with the first input on the drawing.
        SessionLive = False
        SessionAutoStopped = True
        lastActivity = Date.Now
        If Sheets.Count > 0 Then
            MasterDrawing.Opacity = If(ActiveSheet.IsMasterSheet, 1, 0.5)
            ActiveSheet.Paper.Update()
            Grid.Update(False)
        End If
        setModeControls()
    End Sub

    ''' <summary>A new drawing: layer "0", one sheet, the default units and a new name.</summary>
    Public Sub initNewDocument()
        Name = "Drawing" & documentIndex
        documentIndex += 1
        Path = ""
        Units = csApp.Settings.DefaultUnits
        Dim lyr As New CsLayer(Me)
        lyr.Name = "0"
        Layers.Add(lyr)
        ActiveLayer = lyr
        addSheet("Sheet 1")
        pActiveSheetNumber = 0
        MasterDrawing.Opacity = 0.5
        savedUndo = Nothing
    End Sub

#Region "Subscription"
    ''' <summary>
    ''' Saving and printing need a subscription in force: time left, the offline grace not used
    ''' up and not disabled (the same rule as the subscription window's status). Otherwise the
    ''' program runs in trial mode and cannot save or print.
    ''' </summary>
    Friend Shared Function SubscriptionAllowsSaveAndPrint() As Boolean
        If csApp Is Nothing OrElse csApp.Subscription Is Nothing Then Return False
        With csApp.Subscription
            Return .HasTimeLeft And .HasOfflineTimeLeft And Not .Disabled
        End With
    End Function

    Private Shared Function checkTrialMode(ByVal action As String) As Boolean
        If SubscriptionAllowsSaveAndPrint() Then Return True
        MsgBox("QuavaVio is running in trial mode: your subscription needs to be validated before you can " & action & " drawings." & vbNewLine & vbNewLine & "Open Help > Subscription to validate it.", MsgBoxStyle.Exclamation, "Trial Mode")
        Return False
    End Function
#End Region

#Region "Load and save"
    ''' <summary>
    ''' Reads the drawing. Normal opens keep the file's name and folder; a template opens as a new
    ''' unnamed drawing and a backup as an unsaved copy (Save asks where to put it).
    ''' </summary>
    Public Function LoadDocument(ByVal fileName As String, ByVal loadType As CsDrawingLoadType) As Boolean
        Select Case loadType
            Case CsDrawingLoadType.Normal
                Path = IO.Path.GetDirectoryName(fileName)
                Name = IO.Path.GetFileNameWithoutExtension(fileName)
            Case CsDrawingLoadType.Template
                Path = ""
                Name = "Drawing" & documentIndex
                documentIndex += 1
                IsNewDocument = True
            Case Else
                Path = ""
                Name = IO.Path.GetFileNameWithoutExtension(fileName)
        End Select
        skipBrokenImageReferences = False
        OpenProgress()
        Try
            LoadDocument = LoadDocumentWorker(Me, fileName, loadType)
        Catch ex As Exception
            CloseProgress()
            ShowExceptionForm("Error Opening Drawing", ex)
            Return False
        End Try
        CloseProgress()
        savedUndo = Nothing
    End Function

    ''' <summary>
    ''' Writes the drawing, asking for a file when it has none or for Save As. The file being
    ''' replaced is first copied to the drawing backups. Returns False when nothing was written.
    ''' </summary>
    Public Function SaveDocument(ByVal saveType As CsSaveType) As Boolean
        If Not checkTrialMode("save") Then Return False
        If saveType = CsSaveType.SaveAs Or Path = "" Then
            Dim sfd As New System.Windows.Forms.SaveFileDialog
            sfd.Filter = "QuavaVio Drawing (*.ixrorio)|*.ixrorio"
            sfd.InitialDirectory = If(Path <> "", Path, csApp.Settings.LastDrawingPath)
            sfd.FileName = Name & DrawingExtension
            If sfd.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Return False
            Path = IO.Path.GetDirectoryName(sfd.FileName)
            Name = IO.Path.GetFileNameWithoutExtension(sfd.FileName)
            csApp.Settings.LastDrawingPath = Path
        End If
        If Not writeFile(True) Then Return False
        IsNewDocument = False
        If DocumentHeader IsNot Nothing Then DocumentHeader.Header = FileName
        csApp.SetTitleBar()
        Return True
    End Function

    ''' <summary>Saves a drawing that has a file, without asking; trial mode skips it.</summary>
    Private Sub autoSave()
        If isSymbolSource OrElse Path = "" OrElse Not SubscriptionAllowsSaveAndPrint() Then Exit Sub
        writeFile(False)
    End Sub

    Private Function writeFile(ByVal showErrors As Boolean) As Boolean
        Dim full As String = FullPath
        Try
            If File.Exists(full) Then CsBackup.CreateDrawingBackup(full)
            ' Written beside the drawing first, so a failed save leaves the old file whole.
            Dim tmp As String = full & ".tmp"
            SaveDocumentWorker(Me, tmp)
            If File.Exists(full) Then File.Delete(full)
            File.Move(tmp, full)
        Catch ex As Exception
            If showErrors Then ShowExceptionForm("Error Saving Drawing", ex)
            Return False
        End Try
        AutoSaveTime = 0
        savedUndo = If(Undos.Count > 0, Undos(Undos.Count - 1), Nothing)
        Return True
    End Function

    Private savedUndo As CsUndoData

    ''' <summary>True when undoable edits were made since the drawing was loaded or saved.</summary>
    Public ReadOnly Property IsModified As Boolean
        Get
            Dim top As CsUndoData = If(Undos.Count > 0, Undos(Undos.Count - 1), Nothing)
            Return top IsNot savedUndo OrElse (IsNewDocument And Entities.Count > 0)
        End Get
    End Property
#End Region

#Region "Import, export, print"
    ''' <summary>
    ''' Reads a DWG or DXF file through the import dialog (layers, units, paper, where the sheet
    ''' sits) and adds its entities as one undo step.
    ''' </summary>
    Public Sub Import()
        Dim ofd As New System.Windows.Forms.OpenFileDialog
        ofd.Filter = "AutoCAD Drawing (*.dwg;*.dxf)|*.dwg;*.dxf|All files (*.*)|*.*"
        If ofd.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        Dim frm As New CsImportDwg
        frm.FileName = ofd.FileName
        If frm.ShowDialog() <> System.Windows.Forms.DialogResult.OK OrElse frm.Model Is Nothing Then Exit Sub
        ' The active sheet takes the paper chosen in the dialog, as Page Setup sets it.
        copyPaper(frm.Sheet.Paper, ActiveSheet.Paper)
        ActiveSheet.Paper.Update()
        ActiveSheet.UpdateDocument()
        ActiveSheet.UpdateClipping()
        Grid.Update(False)
        ZoomPaper()
        Dim t As New CsTranslateDwg
        Dim f As Double = frm.UnitConversionFactor
        t.UnitConversionFactor = f
        ' The dialog places the sheet over the file (file units); that part lands on the sheet.
        t.EntityOffset = New Point(ActiveSheet.Offset.X / f - frm.Sheet.Offset.X, ActiveSheet.Offset.Y / f - frm.Sheet.Offset.Y)
        t.Import(Me, frm.Model)
        Dim added As New List(Of CsEntity)
        For Each ent As CsEntity In Entities
            If ent.newImport Then
                ent.newImport = False
                added.Add(ent)
            End If
        Next
        addUndoAdd(added.ToArray)
        frm.Dispose()
    End Sub

    ''' <summary>Writes the drawing to a DWG or DXF file.</summary>
    Public Sub Export()
        Dim sfd As New System.Windows.Forms.SaveFileDialog
        sfd.Filter = "AutoCAD Drawing (*.dwg)|*.dwg|AutoCAD DXF (*.dxf)|*.dxf"
        sfd.FileName = Name & ".dwg"
        If Path <> "" Then sfd.InitialDirectory = Path
        If sfd.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        Dim t As New CsTranslateDwg
        t.Export(sfd.FileName)
    End Sub

    ''' <summary>Prints the active sheet through the print dialog.</summary>
    Public Sub Print()
        If Not checkTrialMode("print") Then Exit Sub
        ClearCurrentEntity()
        Selection.Clear()
        Dim prn As New CsPrintingGDIPlus
        prn.Print(Me)
    End Sub
#End Region

End Class

''' <summary>
''' The .ixrorio layout. After a signature and the revision number come the document values,
''' layers, sheets, symbol definitions, entities, groups, run sets and the view. Sheets, entities
''' and the data objects inside them are written by their own Save and read back by their own Load,
''' which take the revision so older files still read.
''' </summary>
Partial Module modDocumentSaveAndLoad

    Friend Const FileSignature As String = "QuavaVio Drawing"
    ''' <summary>The revision written; the entities' Load reads every field up to it.</summary>
    Friend Const FileRevision As Integer = 76

    Friend Sub SaveDocumentWorker(ByVal doc As CsDocument, ByVal fileName As String)
        Using bw As New BinaryWriter(File.Open(fileName, FileMode.Create))
            bw.Write(FileSignature)
            bw.Write(FileRevision)
            With doc
                bw.Write(CInt(.Units))
                bw.Write(.SessionTime)
                writeProjectInformation(bw, .ProjectInformation)
                writeFields(bw, .DocumentSettings)
                For Each flag As Boolean In {.ShowFills, .ShowRender, .ShowPipeLeaders, .ShowWireLeaders, .ShowValveZoneLabels, .ShowSprinklerZoneLabels, .ShowSprinklerArcs, .MultiValveOperation}
                    bw.Write(flag)
                Next
                bw.Write(CInt(.HopType))
                writeColor(bw, .ActiveColor)
                bw.Write(CInt(.ActiveLineStyle))
                bw.Write(.ActiveLineThickness.Inherited)
                bw.Write(.ActiveLineThickness.Thickness)

                bw.Write(.Layers.Count)
                For Each l As CsLayer In .Layers
                    bw.Write(l.Name)
                    bw.Write(CInt(l.Type))
                    bw.Write(l.Color.A) : bw.Write(l.Color.R) : bw.Write(l.Color.G) : bw.Write(l.Color.B)
                    bw.Write(CInt(l.LineStyle))
                    bw.Write(l.LineScale)
                    bw.Write(l.LineThickness)
                    bw.Write(l.Visible)
                    bw.Write(l.Locked)
                    bw.Write(l.IsDWGLayer)
                Next
                bw.Write(If(.ActiveLayer Is Nothing, "0", .ActiveLayer.Name))

                bw.Write(.Sheets.Count)
                For Each sh As CsSheet In .Sheets
                    sh.Save(bw)
                Next
                bw.Write(.ActiveSheetNumber)

                bw.Write(.Symbols.Count)
                For Each sym As CsSymbol In .Symbols
                    bw.Write(sym.Name)
                    bw.Write(sym.Entities.Count)
                    For Each ent As CsEntity In sym.Entities
                        ent.Save(bw)
                    Next
                Next

                bw.Write(.Entities.Count)
                For Each ent As CsEntity In .Entities
                    ent.Save(bw)
                Next

                bw.Write(.Groups.Count)
                For Each g As CsGroup In .Groups
                    bw.Write(g.Handle)
                    bw.Write(g.Entities.Count)
                    For Each ent As CsEntity In g.Entities
                        bw.Write(ent.Handle)
                    Next
                Next

                bw.Write(.Runsets.Count)
                For Each rs As CsRunset In .Runsets
                    bw.Write(rs.Zones.Count)
                    For Each z As Integer In rs.Zones
                        bw.Write(z)
                    Next
                Next

                Dim center As Point = .GetDrawingPoint(New Point(.viewSize.Width / 2, .viewSize.Height / 2))
                bw.Write(.Scale)
                bw.Write(center.X)
                bw.Write(center.Y)
            End With
        End Using
    End Sub

    ''' <summary>
    ''' Reads a drawing file into doc. With LoadSymbol, doc is a hidden document whose entities
    ''' become a symbol of parentDoc, and layers the symbol uses are added to parentDoc.
    ''' </summary>
    Friend Function LoadDocumentWorker(ByVal doc As CsDocument, ByVal fileName As String, ByVal loadType As CsDrawingLoadType, Optional ByVal parentDoc As CsDocument = Nothing) As Boolean
        Using br As New BinaryReader(File.OpenRead(fileName))
            If br.ReadString() <> FileSignature Then Throw New InvalidDataException("The file is not a QuavaVio drawing:  " & fileName)
            Dim rev As Integer = br.ReadInt32
            If rev > FileRevision Then Throw New InvalidDataException("The drawing was saved by a newer version of QuavaVio (file revision " & rev & ").")
            With doc
                .Units = CType(br.ReadInt32, CsUnits)
                .SessionTime = br.ReadInt32
                readProjectInformation(br, .ProjectInformation)
                readFields(br, .DocumentSettings)
                .ShowFills = br.ReadBoolean
                .ShowRender = br.ReadBoolean
                .ShowPipeLeaders = br.ReadBoolean
                .ShowWireLeaders = br.ReadBoolean
                .ShowValveZoneLabels = br.ReadBoolean
                .ShowSprinklerZoneLabels = br.ReadBoolean
                .ShowSprinklerArcs = br.ReadBoolean
                .MultiValveOperation = br.ReadBoolean
                .HopType = CType(br.ReadInt32, CsHopType)
                readColor(br, .ActiveColor)
                .ActiveLineStyle = CType(br.ReadInt32, CsLineStyle)
                .ActiveLineThickness.Inherited = br.ReadBoolean
                .ActiveLineThickness.Thickness = br.ReadDouble

                .Layers.Clear()
                Dim n As Integer = br.ReadInt32
                For i As Integer = 1 To n
                    Dim l As New CsLayer(doc)
                    l.Name = br.ReadString
                    l.Type = CType(br.ReadInt32, CsLayer.CsLayerType)
                    l.Color = Media.Color.FromArgb(br.ReadByte, br.ReadByte, br.ReadByte, br.ReadByte)
                    l.LineStyle = CType(br.ReadInt32, CsLayerLineStyle)
                    l.LineScale = br.ReadDouble
                    l.LineThickness = br.ReadDouble
                    l.Visible = br.ReadBoolean
                    l.Locked = br.ReadBoolean
                    l.IsDWGLayer = br.ReadBoolean
                    .Layers.Add(l)
                Next
                Dim activeName As String = br.ReadString
                .ActiveLayer = If(.Layers.Contains(activeName), .Layers(activeName), .Layers(0))

                .Sheets.Clear()
                n = br.ReadInt32
                For i As Integer = 1 To n
                    Dim sh As New CsSheet(doc)
                    sh.Load(br, rev)
                    .Sheets.Add(sh)
                Next
                Dim activeSheet As Integer = br.ReadInt32
                ' Entities are built on the first sheet, then shown on their own.
                .ActiveSheetNumber = 0

                n = br.ReadInt32
                For i As Integer = 1 To n
                    Dim sym As New CsSymbol(doc)
                    sym.Name = br.ReadString
                    Dim m As Integer = br.ReadInt32
                    For j As Integer = 1 To m
                        addEntityToEntitiesCollection(readEntity(br, rev, sym), sym.Entities)
                    Next
                    If Not .Symbols.Contains(sym.Name) Then .Symbols.Add(sym)
                Next

                n = br.ReadInt32
                For i As Integer = 1 To n
                    addEntityToEntitiesCollection(readEntity(br, rev, doc), .Entities)
                Next

                n = br.ReadInt32
                For i As Integer = 1 To n
                    Dim g As New CsGroup
                    g.Handle = br.ReadString
                    Dim m As Integer = br.ReadInt32
                    For j As Integer = 1 To m
                        Dim h As String = br.ReadString
                        If .Entities.Contains(h) Then g.Entities.Add(.Entities(h))
                    Next
                    g.UpdateEntityGroupHandles()
                    .Groups.Add(g)
                Next

                .Runsets.Clear()
                n = br.ReadInt32
                For i As Integer = 1 To n
                    Dim rs As New CsRunset
                    Dim m As Integer = br.ReadInt32
                    For j As Integer = 1 To m
                        rs.Zones.Add(br.ReadInt32)
                    Next
                    .Runsets.Add(rs)
                Next

                Dim viewScale As Double = br.ReadDouble
                Dim center As New Point(br.ReadDouble, br.ReadDouble)

                If loadType = CsDrawingLoadType.LoadSymbol Then
                    If parentDoc IsNot Nothing Then
                        For Each l As CsLayer In .Layers
                            If Not parentDoc.Layers.Contains(l.Name) Then
                                Dim nl As CsLayer = l.Clone
                                nl.Document = parentDoc
                                parentDoc.Layers.Add(nl)
                            End If
                        Next
                    End If
                    Return True
                End If

                .setLoadedSheet(activeSheet)
                .Scale = viewScale
                .ZoomToPoint(center)
            End With
        End Using
        Return True
    End Function

    ''' <summary>
    ''' One entity written by its Save: its type tag, then (for images and symbol references) the
    ''' values its constructor needs, then the fields its Load reads.
    ''' </summary>
    Private Function readEntity(ByVal br As BinaryReader, ByVal rev As Integer, ByVal parent As Object) As CsEntity
        Dim tag As String = br.ReadString
        Dim ent As CsEntity
        Select Case tag
            Case "CsPolyline" : ent = New CsPolyline(parent)
            Case "CsArc" : ent = New CsArc(parent)
            Case "CsCurve" : ent = New CsCurve(parent)
            Case "CsDimension" : ent = New CsDimension(parent)
            Case "CsEllipse" : ent = New CsEllipse(parent)
            Case "CsLeader" : ent = New CsLeader(parent)
            Case "CsRectangle" : ent = New CsRectangle(parent)
            Case "CsRevisionCloud" : ent = New CsRevisionCloud(parent)
            Case "CsText" : ent = New CsText(parent)
            Case "CsSymbolReference"
                ent = New CsSymbolReference(parent, br.ReadString)
            Case "CsImage"
                Dim imageType As CsImageType = CType(br.ReadInt32, CsImageType)
                Dim imageFile As String = br.ReadString
                If br.ReadBoolean Then
                    Dim img As New CsImage(parent, imageType, True)
                    img.ImageEmbedded = True
                    img.FileName = imageFile
                    ent = img
                Else
                    ent = New CsImage(parent, imageType, imageFile)
                End If
            Case Else
                Throw New InvalidDataException("Unknown drawing entity """ & tag & """.")
        End Select
        ent.Load(br, rev)
        Return ent
    End Function

    Private Sub writeColor(ByVal bw As BinaryWriter, ByVal c As CsColor)
        bw.Write(c.Inherited)
        bw.Write(c.Color.A) : bw.Write(c.Color.R) : bw.Write(c.Color.G) : bw.Write(c.Color.B)
    End Sub

    Private Sub readColor(ByVal br As BinaryReader, ByVal c As CsColor)
        c.Inherited = br.ReadBoolean
        c.Color = Media.Color.FromArgb(br.ReadByte, br.ReadByte, br.ReadByte, br.ReadByte)
    End Sub

    Private Sub writeProjectInformation(ByVal bw As BinaryWriter, ByVal pi As CsProjectInformation)
        writeFields(bw, pi)
        bw.Write(pi.CustomExpense.Length)
        For i As Integer = 0 To pi.CustomExpense.Length - 1
            bw.Write(If(pi.CustomExpenseDescription(i), ""))
            bw.Write(pi.CustomExpense(i))
        Next
    End Sub

    Private Sub readProjectInformation(ByVal br As BinaryReader, ByVal pi As CsProjectInformation)
        readFields(br, pi)
        Dim n As Integer = br.ReadInt32
        For i As Integer = 0 To n - 1
            Dim d As String = br.ReadString
            Dim v As Double = br.ReadDouble
            If i < pi.CustomExpense.Length Then
                pi.CustomExpenseDescription(i) = d
                pi.CustomExpense(i) = v
            End If
        Next
    End Sub

    ''' <summary>
    ''' The plain value fields of a settings object (text, numbers, yes/no, enums, colours), each
    ''' written with its name and kind, so a field added later reads as its default and a field
    ''' dropped later is skipped.
    ''' </summary>
    Private Sub writeFields(ByVal bw As BinaryWriter, ByVal obj As Object)
        Dim fields = valueFields(obj)
        bw.Write(fields.Count)
        For Each f As Reflection.FieldInfo In fields
            bw.Write(f.Name)
            Dim v As Object = f.GetValue(obj)
            Select Case True
                Case f.FieldType Is GetType(String) : bw.Write(0) : bw.Write(If(CStr(v), ""))
                Case f.FieldType Is GetType(Double) : bw.Write(1) : bw.Write(CDbl(v))
                Case f.FieldType Is GetType(Boolean) : bw.Write(2) : bw.Write(CBool(v))
                Case f.FieldType Is GetType(Media.Color)
                    Dim c As Media.Color = CType(v, Media.Color)
                    bw.Write(3) : bw.Write(c.A) : bw.Write(c.R) : bw.Write(c.G) : bw.Write(c.B)
                Case Else : bw.Write(4) : bw.Write(Convert.ToInt32(v))
            End Select
        Next
    End Sub

    Private Sub readFields(ByVal br As BinaryReader, ByVal obj As Object)
        Dim fields = valueFields(obj)
        Dim n As Integer = br.ReadInt32
        For i As Integer = 1 To n
            Dim name As String = br.ReadString
            Dim v As Object
            Select Case br.ReadInt32
                Case 0 : v = br.ReadString
                Case 1 : v = br.ReadDouble
                Case 2 : v = br.ReadBoolean
                Case 3 : v = Media.Color.FromArgb(br.ReadByte, br.ReadByte, br.ReadByte, br.ReadByte)
                Case Else : v = br.ReadInt32
            End Select
            Dim f As Reflection.FieldInfo = fields.Find(Function(x) x.Name = name)
            If f Is Nothing Then Continue For
            If f.FieldType.IsEnum Then v = [Enum].ToObject(f.FieldType, v)
            f.SetValue(obj, v)
        Next
    End Sub

    Private Function valueFields(ByVal obj As Object) As List(Of Reflection.FieldInfo)
        Dim list As New List(Of Reflection.FieldInfo)
        For Each f As Reflection.FieldInfo In obj.GetType.GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance)
            Dim t As Type = f.FieldType
            If t Is GetType(String) Or t Is GetType(Double) Or t Is GetType(Boolean) Or t Is GetType(Integer) Or t Is GetType(Media.Color) Or t.IsEnum Then list.Add(f)
        Next
        Return list
    End Function

End Module
