' Converts between the application's drawing document and a DWG/DXF model from the WW.Cad library,
' in both directions. Export builds a fresh DxfModel in a fixed order: line types, then layers,
' then symbol blocks, then the entities of the active sheet (plus master-sheet entities when
' shown). It then writes the model with the writer matching the file extension. Import takes a
' model that has already been read and converts layers, then blocks, then entities, then purges
' unused DWG layers. It can then scale and offset the new entities, and shows a log built from
' counters. The fields doc and mdl hold the document and model that every helper reads, while pi
' and pc carry one progress count across all import phases.
Imports WW.Cad.Drawing
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports WW.Cad.Model.Tables
Imports WW.Math
Imports System.Math
Imports System.Windows.Media

Public Class CsTranslateDwg
    Private doc As CsDocument
    Private mdl As DxfModel
    Private hdr As DxfHeader
    Private blockReferenceNotFound As Boolean
    ''' <summary>
    ''' Set by the caller before Import. Any value other than 1 makes Import scale every entity
    ''' flagged newImport about the origin by this factor and divide its line thickness by it.
    ''' </summary>
    Public UnitConversionFactor As Double
    ''' <summary>
    ''' Offset in source-drawing units, applied after scaling and multiplied by
    ''' UnitConversionFactor. For example, an offset (120, 0) with factor 1/12 moves each new entity
    ''' by (10, 0).
    ''' </summary>
    Public EntityOffset As Windows.Point
    ''' <summary>
    ''' Running count of layers, blocks and entities visited so far during Import; divided by pc to
    ''' give the progress percentage.
    ''' </summary>
    Private pi As Integer
    ''' <summary>
    ''' Total item count for the import progress bar: the sum of the model's layers, blocks and
    ''' entities, so one bar runs from 0 to 100 across all three phases.
    ''' </summary>
    Private pc As Integer
    ''' <summary>
    ''' Accumulates one line per purged block or layer; Import appends it to the purge log.
    ''' </summary>
    Private purgeDetails As String = ""

    ' Import Report Data
    Private cLayers As Integer
    ''' <summary>
    ''' Report counters: c* count items seen, iLayers counts disabled or frozen layers, and r* count
    ''' removed or skipped items. They are only ever incremented, so one instance reports on one
    ''' import.
    ''' </summary>
    Private iLayers As Integer
    Private cBlocks As Integer
    Private cEntities As Integer
    Private rLayers As Integer
    Private rBlocks As Integer
    Private rEntities As Integer

    ''' <summary>
    ''' Reads the pattern file under the application path into the library's global pattern store,
    ''' so hatches that refer to these patterns by name can be resolved when models are read or
    ''' written.
    ''' </summary>
    Public Sub New()
        ' Make sure Acad Patterns are Loaded
        WW.Cad.Model.Entities.DxfPatternStore.Add(WW.Cad.IO.PatternReader.ReadPatterns(csApp.Path & "\data\acad.pat"))
    End Sub
    ''' <summary>
    ''' The order of the steps matters: exportLayers looks up each layer's line type by name in
    ''' mdl.LineTypes, so setLineStyles must run first, and layers exist before any entity is
    ''' exported onto them.
    ''' </summary>
    Public Sub Export(ByVal fileName As String)
        '// This function will export the drawing model to an DWG file.

        '// Setup document and new DxfModel
        doc = csApp.ActiveDocument
        ' Takes the text after the last dot and lowercases it, so "Plan.DWG" gives "dwg". A name
        ' with no dot gives LastIndexOf = -1, so the whole name is taken and neither writer branch
        ' matches.
        Dim fileExt As String = fileName.Substring((fileName.LastIndexOf(".") + 1)).ToLower
        mdl = New DxfModel()

        '// Set layer and line styles in DXF model
        setLineStyles()

        '// Export Layers
        exportLayers()

        '// Export blocks
        exportBlocks()

        '// Export Sheet Entities
        exportEntities()

        '// Write file
        Try
            ' Only "dwg" and "dxf" select a writer. Any exception from writing is caught and shown
            ' in the exception form instead of being thrown to the caller.
            If fileExt = "dwg" Then
                WW.Cad.IO.DwgWriter.Write(fileName, mdl)
            ElseIf fileExt = "dxf" Then
                WW.Cad.IO.DxfWriter.Write(fileName, mdl)
            Else
                MsgBox("")
            End If
        Catch ex As Exception
            ShowExceptionForm("Error Writing " & fileExt.ToUpper & " File", ex)
        End Try


    End Sub
    ''' <summary>
    ''' Copies every document layer into mdl. Layer "0" is not created again: the existing model
    ''' layer is taken and overwritten, because a new DxfModel already holds it and adding a second
    ''' one is avoided.
    ''' </summary>
    Private Sub exportLayers()
        For Each lyr As CsLayer In doc.Layers
            '// Check to see if layer 0 was already create and use that if it is
            Dim dlyr As DxfLayer
            If lyr.Name = "0" Then
                dlyr = mdl.Layers("0")
            Else
                dlyr = New DxfLayer
            End If

            dlyr.Name = lyr.Name
            dlyr.Color = ConvDxfColor(lyr.Color)
            dlyr.Enabled = lyr.Visible
            dlyr.Locked = lyr.Locked
            ' Every exported layer gets this same fixed lineweight value regardless of the
            ' document layer's thickness.
            dlyr.LineWeight = -3
            ' Looks the line type up by the name returned for the layer's style, so the name must
            ' match one already present in mdl.LineTypes.
            dlyr.LineType = mdl.LineTypes(getDxfLineStyleName(lyr.LineStyle, False))

            '// Add Layer if not Layer 0
            If lyr.Name <> "0" Then
                ' Any exception from adding the layer is ignored, so that layer is left out and
                ' the loop carries on with the next one.
                Try
                    mdl.Layers.Add(dlyr)
                Catch ex As Exception

                End Try
            End If

        Next
    End Sub
    Private Sub exportBlocks()
        Dim acadBlock As DxfBlock
        ' Each symbol exports itself against mdl. The returned block is kept in acadBlock, and
        ' this loop does not add it to mdl.Blocks itself.
        For Each sym As CsSymbol In doc.Symbols
            acadBlock = sym.Export(mdl)
            Try
            Catch ex As Exception

            End Try
        Next
    End Sub
    ''' <summary>
    ''' Walks every document entity, keeps only those on the visible sheet set, and dispatches on
    ''' the EntityType string. Types with no Case are silently not exported.
    ''' </summary>
    Private Sub exportEntities()
        Dim pipeLayersCreated As Boolean
        Dim leadersExported As Boolean
        For Each ent As CsEntity In doc.Entities
            ' An entity is exported if it sits on the active sheet, or on a master sheet while the
            ' active sheet shows its master sheet. For example, with active sheet 2 showing the
            ' master and an entity on master sheet 1, it is exported. VB's Or and And evaluate
            ' both sides, so Sheets(ent.SheetNumber) is indexed even when the first test is
            ' already true.
            If ent.SheetNumber = doc.ActiveSheetNumber Or (doc.Sheets(ent.SheetNumber).IsMasterSheet = True And doc.Sheets(doc.ActiveSheetNumber).ShowMasterSheet = True) Then
                Dim acadEnt As DxfEntity
                Select Case ent.EntityType

                    Case "CsPolyline"
                        Dim pline As CsPolyline = ent

                        '// Export any doors/windows into the door/window symbol
                        Dim doorWindowExported As Boolean = False
                        If Not ent.DataObject Is Nothing Then
                            ' A door/window data object replaces the plain outline with the
                            ' door/window entity set further down.
                            If ent.DataObject.ObjectType = CsDataObjectType.CsDoorWindow Then doorWindowExported = True
                        End If

                        '// Check to see if there is a data object
                        Dim forceHatchExport As Boolean = False
                        If Not ent.DataObject Is Nothing Then
                            Select Case ent.DataObject.ObjectType
                                Case CsDataObjectType.CsPipe
                                    '// Check to see if Pipe layers have been created yet, if not create them.
                                    If Not pipeLayersCreated Then
                                        ' The two pipe label layers are created once per export,
                                        ' on the first pipe met. Because this happens before
                                        ' pipe.Export further down, the layers already exist when
                                        ' the first pipe writes its labels.
                                        setDxfLayer(mdl, "Pipe Label Leaders", csApp.ActiveDocument.DocumentSettings.PipeLeaderColor, CsLineStyle.Continuous, True)
                                        setDxfLayer(mdl, "Pipe Label Text", csApp.ActiveDocument.DocumentSettings.PipeLabelColor, CsLineStyle.Continuous, True)
                                        pipeLayersCreated = True
                                    End If
                                Case CsDataObjectType.CsDripTubing
                                    Dim dripTubing As CsDripTubing = ent.DataObject
                                    ' Area and boundary drip tubing get a hatch even when the
                                    ' entity's fill type is neither solid nor hatch.
                                    If dripTubing.Type = CsDripTubingType.Area Or dripTubing.Type = CsDripTubingType.Boundary Then forceHatchExport = True
                            End Select
                        End If

                        '// Export Hatch
                        If ent.Fill.Type = CsFillType.Solid Or ent.Fill.Type = CsFillType.Hatch Or forceHatchExport Then
                            ' The hatch is added to mdl.Entities before the outline, so for filled
                            ' polylines the outline follows the hatch in the entity list.
                            acadEnt = pline.ExportHatch(pline.Points, mdl)
                            mdl.Entities.Add(acadEnt)
                        End If

                        '// Only export outline if the door window option is not set
                        If Not doorWindowExported Then
                            ' The outline-hiding option is only checked for ordinary polylines.
                            ' Door/window polylines always export their door/window entities
                            ' instead.
                            If Not ent.Fill.HideEntityOutline Then
                                acadEnt = pline.ExportPolyline(mdl)
                                mdl.Entities.Add(acadEnt)
                            End If
                        Else
                            Dim doorWindowEntitites As DxfEntityCollection = pline.ExportDoorWindow(mdl)
                            For Each e As DxfEntity In doorWindowEntitites
                                acadEnt = e
                                mdl.Entities.Add(acadEnt)
                            Next
                        End If

                        '// If there is a pipe, export the pipe.
                        If Not ent.DataObject Is Nothing Then
                            Select Case ent.DataObject.ObjectType
                                Case CsDataObjectType.CsPipe
                                    Dim pipe As CsPipe = ent.DataObject
                                    pipe.Export(mdl)
                                Case CsDataObjectType.CsDripTubing
                                    Dim tubing As CsDripTubing = ent.DataObject
                                    tubing.Export(mdl)
                                Case CsDataObjectType.CsDoorWindow
                                    Dim doorWindow As CsDoorsWindows = ent.DataObject
                                    doorWindow.Export(mdl)
                            End Select
                        End If
                    Case "CsRevisionCloud"
                        Dim revCloud As CsRevisionCloud = ent
                        Dim cloudEntities As New Collection

                        '// Export Hatch
                        If ent.Fill.Type = CsFillType.Solid Or ent.Fill.Type = CsFillType.Hatch Then
                            acadEnt = revCloud.ExportHatch(mdl)
                            mdl.Entities.Add(acadEnt)
                        End If

                        '// Export Revision Cloud (Lines and Arcs)
                        If Not ent.Fill.HideEntityOutline Then
                            ' Export returns a VB Collection of the cloud's line and arc pieces.
                            ' Each item is treated as a DxfEntity and added on its own.
                            cloudEntities = revCloud.Export(mdl)
                            For Each item As DxfEntity In cloudEntities
                                acadEnt = item
                                mdl.Entities.Add(acadEnt)

                            Next
                        End If
                    Case "CsCurve"
                        Dim crv As CsCurve = ent

                        '// Export Hatch
                        If ent.Fill.Type = CsFillType.Solid Or ent.Fill.Type = CsFillType.Hatch Then
                            acadEnt = crv.ExportHatch(mdl)
                            mdl.Entities.Add(acadEnt)
                        End If

                        '// Export Curve
                        If Not ent.Fill.HideEntityOutline Then
                            acadEnt = crv.Export(mdl)
                            mdl.Entities.Add(acadEnt)
                        End If
                    Case "CsArc"
                        Dim arc As CsArc = ent

                        '// Export Hatch
                        If ent.Fill.Type = CsFillType.Solid Or ent.Fill.Type = CsFillType.Hatch Then
                            acadEnt = CType(arc.ExportHatch(mdl), DxfHatch)
                            mdl.Entities.Add(acadEnt)
                        End If

                        '// Update Arc Points
                        arc.Update(CsUpdateType.Redraw)


                        '// Export Arc
                        If Not ent.Fill.HideEntityOutline Then
                            acadEnt = arc.Export(mdl)
                            mdl.Entities.Add(acadEnt)
                        End If
                    Case "CsEllipse"
                        Dim ell As CsEllipse = ent

                        '// Export Hatch
                        If ent.Fill.Type = CsFillType.Solid Or ent.Fill.Type = CsFillType.Hatch Then
                            acadEnt = CType(ell.ExportHatch(mdl), DxfHatch)
                            mdl.Entities.Add(acadEnt)
                        End If

                        If Not ent.Fill.HideEntityOutline Then
                            acadEnt = ell.Export(mdl)
                            mdl.Entities.Add(acadEnt)
                        End If
                    Case "CsRectangle"
                        Dim rect As CsRectangle = ent

                        '// Export Hatch
                        If ent.Fill.Type = CsFillType.Solid Or ent.Fill.Type = CsFillType.Hatch Then
                            acadEnt = CType(rect.ExportHatch(mdl), DxfHatch)
                            mdl.Entities.Add(acadEnt)
                        End If

                        If Not ent.Fill.HideEntityOutline Then
                            acadEnt = rect.Export(mdl)
                            mdl.Entities.Add(acadEnt)
                        End If
                    Case "CsText"
                        Dim tstr As CsText = ent
                        acadEnt = tstr.Export(mdl)
                        mdl.Entities.Add(acadEnt)
                    Case "CsLeader"
                        ' The flag is only set here; exporting leaders does not depend on it.
                        If Not leadersExported Then
                            leadersExported = True
                        End If
                        Dim ldr As CsLeader = ent
                        ' A leader exports as a collection of entities, each added to the model
                        ' separately.
                        Dim ents As DxfEntityCollection = ldr.Export(mdl)
                        For Each item As DxfEntity In ents
                            acadEnt = item
                            mdl.Entities.Add(acadEnt)
                        Next
                    Case "CsDimension"
                        Dim dim1 As CsDimension = ent
                        Dim dimEnt As DxfEntityCollection = dim1.Export(mdl)
                        For Each item As DxfEntity In dimEnt
                            acadEnt = item
                            mdl.Entities.Add(acadEnt)
                        Next
                    Case "CsSymbolReference"
                        Dim ref As CsSymbolReference = ent
                        ' The block reference itself is added first; sprinkler or valve data then
                        ' exports its extra entities into mdl.
                        acadEnt = ref.Export(mdl)
                        mdl.Entities.Add(acadEnt)

                        '// Check to see if there is a data object
                        If Not ref.DataObject Is Nothing Then
                            Select Case ref.DataObject.ObjectType
                                Case CsDataObjectType.CsSprinkler
                                    Dim spkrData As CsSprinkler = ref.DataObject
                                    spkrData.Export(mdl)
                                Case CsDataObjectType.CsValve
                                    Dim valveData As CsValve = ref.DataObject
                                    valveData.Export(mdl)
                            End Select

                        End If
                End Select
            End If

        Next
    End Sub
    ''' <summary>
    ''' Adds the seven dashed or dotted document styles as model line types, all converted with the
    ''' same False flag that exportLayers passes to getDxfLineStyleName. This keeps the names
    ''' created here and the names looked up there in step.
    ''' </summary>
    Private Sub setLineStyles()
        Dim ls As DxfLineType
        '// Create Dot line style
        ls = convDxfLineStyle(CsLineStyle.Dot, False)
        mdl.LineTypes.Add(ls)
        '// Create Dash line style
        ls = convDxfLineStyle(CsLineStyle.Dash, False)
        mdl.LineTypes.Add(ls)
        '// Create Long Dash line style
        ls = convDxfLineStyle(CsLineStyle.LongDash, False)
        mdl.LineTypes.Add(ls)
        '// Create Long Dash Dash (pen) line style
        ls = convDxfLineStyle(CsLineStyle.LongDashDash, False)
        mdl.LineTypes.Add(ls)
        '// Create Dash Dot line style
        ls = convDxfLineStyle(CsLineStyle.DashDot, False)
        mdl.LineTypes.Add(ls)
        '// Create Dash Dot X2 (dash dot dot dash line style)
        ls = convDxfLineStyle(CsLineStyle.DashDotX2, False)
        mdl.LineTypes.Add(ls)
        '// Create Dash Dot X3 (dash dot dot dot dash dash line style)
        ls = convDxfLineStyle(CsLineStyle.DashDotX3, False)
        mdl.LineTypes.Add(ls)
    End Sub
    ''' <summary>
    ''' Builds two leader arrowhead blocks in mdl, one open and one filled, from the same three
    ''' points. The tip is at the origin, pt1 is 1 unit away at the given angle, and pt2 and pt3 lie
    ''' 1/3 unit on either side of pt1 at right angles. With angle 0 this gives an arrowhead 1 long
    ''' and 2/3 wide.
    ''' </summary>
    Private Sub setLeaderBlocks()
        Dim newBlock As DxfBlock
        Dim newHatch As New DxfHatch
        Dim boundryPath As New DxfHatch.BoundaryPath
        Dim pl As DxfLwPolyline
        Dim angle As Double = 0
        Dim pt1 As Windows.Point = getPointPolar(New Windows.Point(0, 0), 1, angle)
        Dim pt2 As Windows.Point = getPointPolar(pt1, 1 / 3, angle + 90)
        Dim pt3 As Windows.Point = getPointPolar(pt1, 1 / 3, angle - 90)

        '// Create non-filled arrow block
        newBlock = New DxfBlock("IXRORIOLeaderArrowNonFilled")
        ' The open arrow is a three-vertex polyline from one wing, through the tip, to the other
        ' wing, left unclosed.
        pl = New DxfLwPolyline
        pl.Vertices.Add(New WW.Math.Point2D(pt2.X, pt2.Y))
        pl.Vertices.Add(New WW.Math.Point2D(0, 0))
        pl.Vertices.Add(New WW.Math.Point2D(pt3.X, pt3.Y))
        newBlock.Entities.Add(pl)
        mdl.Blocks.Add(newBlock)

        '// Create filled arrow block
        newBlock = New DxfBlock("IXRORIOLeaderArrowFilled")
        newHatch = New DxfHatch()
        ' ByBlock colour makes the fill take the colour of whatever insert places the block.
        newHatch.Color = EntityColor.ByBlock
        newBlock.Entities.Add(newHatch)
        boundryPath.Type = BoundaryPathType.Default
        ' The three line edges run pt2 to tip, tip to pt3, and pt3 back to pt2, forming a closed
        ' triangle as the hatch boundary.
        boundryPath.Edges.Add(New DxfHatch.BoundaryPath.LineEdge(New Point2D(pt2.X, pt2.Y), New Point2D(0, 0)))
        boundryPath.Edges.Add(New DxfHatch.BoundaryPath.LineEdge(New Point2D(0, 0), New Point2D(pt3.X, pt3.Y)))
        boundryPath.Edges.Add(New DxfHatch.BoundaryPath.LineEdge(New Point2D(pt3.X, pt3.Y), New Point2D(pt2.X, pt2.Y)))
        newHatch.BoundaryPaths.Add(boundryPath)
        newBlock.Entities.Add(newHatch)
        ' The same open polyline as the non-filled arrow is drawn over the fill, so both blocks
        ' share an identical outline.
        pl = New DxfLwPolyline
        pl.Vertices.Add(New WW.Math.Point2D(pt2.X, pt2.Y))
        pl.Vertices.Add(New WW.Math.Point2D(0, 0))
        pl.Vertices.Add(New WW.Math.Point2D(pt3.X, pt3.Y))
        newBlock.Entities.Add(pl)
        mdl.Blocks.Add(newBlock)
    End Sub
    ''' <summary>
    ''' Both arguments are stored in the shared fields, so every helper below works on this document
    ''' and model. The report counters must start at zero for the log to describe only this model.
    ''' </summary>
    Public Sub Import(ByRef document As CsDocument, ByRef model As DxfModel)
        doc = document
        mdl = model
        blockReferenceNotFound = False

        '// Import the model
        OpenProgress()
        pi = 0
        ' Example: 10 layers, 5 blocks and 85 entities give pc = 100, so the bar reaches 10% once
        ' the layers are done. Blocks that are not referenced still advance pi without updating
        ' the bar.
        pc = mdl.Layers.Count + mdl.Blocks.Count + mdl.Entities.Count
        '// Import Layers
        importLayers()
        '// Import Blocks into Symbols
        importBlocks()
        '// Import Entities into Entities
        importEntities()
        ' Purge runs after entities are imported, so a layer counts as used if any document or
        ' symbol entity refers to it, whether old or new.
        purgeLayers()

        ' Scaling and offset only run when the factor differs from 1 or the offset is non-zero.
        ' Only entities flagged newImport are touched, so entities already in the document keep
        ' their geometry.
        If UnitConversionFactor <> 1 Or EntityOffset.X <> 0 Or EntityOffset.Y <> 0 Then
            '// Scale and offset entities if that is the units used.
            Dim i As Integer = 0
            Dim uMax As Integer = doc.Entities.Count
            OpenProgress()
            For Each newEntity As CsEntity In doc.Entities
                i += 1
                If newEntity.newImport = True Then
                    If newEntity.EntityType = "CsSymbolReference" Then
                        ' Symbol references use the two-axis scale call with equal factors. All
                        ' other entities use the single-factor call, always about the origin.
                        newEntity.ScaleEntity2(New Windows.Point(0, 0), UnitConversionFactor, UnitConversionFactor)
                    Else
                        newEntity.ScaleEntity(New Windows.Point(0, 0), UnitConversionFactor)
                    End If
                    '// Adjust Line Thickness
                    newEntity.LineThickness.Thickness = newEntity.LineThickness.Thickness * (1.0 / UnitConversionFactor)
                    '// Offset Entities if offset is not 0
                    If EntityOffset.X <> 0 Or EntityOffset.Y <> 0 Then newEntity.OffsetEntity(New Windows.Point(EntityOffset.X * UnitConversionFactor, EntityOffset.Y * UnitConversionFactor))
                    newEntity.Update(CsUpdateType.Redraw)
                End If
                ' Progress here is measured against all document entities, including untouched
                ' ones, so it reaches 100% at the end of the loop.
                SetProgress((i / uMax) * 100, "")
            Next
            CloseProgress()
        End If
        ' Closes the progress window opened before the layer phase. The scaling pass above opens
        ' and closes its own window inside it.
        CloseProgress()
        Dim log As New CsImportLog
        log.ImportLog = "Imported DWG File:  " & mdl.Filename & vbCrLf & vbCrLf
        ' Example: 12 layers with 3 disabled or frozen give "9 / 12 layers imported". The 3 hidden
        ' layers are still added to the document, only with Visible set to False.
        log.ImportLog = log.ImportLog & (cLayers - iLayers) & " / " & cLayers & " layers imported." & vbCrLf
        If iLayers > 0 Then log.ImportLog = log.ImportLog & iLayers & " layers were not marked for import" & vbCrLf
        If rLayers > 0 Then log.PurgeLog = log.PurgeLog & rLayers & " layers were unused and purged" & vbCrLf
        log.ImportLog = log.ImportLog & vbCrLf & (cBlocks - rBlocks) & " / " & cBlocks & " symbol definitions imported." & vbCrLf
        If rBlocks > 0 Then log.PurgeLog = log.PurgeLog & rBlocks & " symbol definitions were unused and purged" & vbCrLf
        ' cEntities - rEntities counts entities on enabled, unfrozen layers, including types the
        ' import has no Case for.
        log.ImportLog = log.ImportLog & vbCrLf & (cEntities - rEntities) & " / " & cEntities & " entities imported." & vbCrLf
        If rEntities > 0 Then log.PurgeLog = log.PurgeLog & rEntities & " entities were not on layers marked for import" & vbCrLf
        log.PurgeLog = log.PurgeLog & vbCrLf & purgeDetails
        log.DwgSuccess = True
        log.ShowDialog()
    End Sub
    ''' <summary>
    ''' Reads the file itself through a dialog and imports it with the same three phases, but
    ''' without purging, offsetting or an import log. Afterwards it offers an inches-to-feet
    ''' conversion and the entity locator.
    ''' </summary>
    Public Sub Import_Backup()
        '// Get DXF/DWG FileName
        Dim ofd As New OpenFileDialog
        Dim fileName As String

        doc = csApp.ActiveDocument
        ofd.Filter = "AutoCAD DWG (*.dwg)|*.dwg|DXF (*.dxf)|*.dxf"
        ofd.InitialDirectory = csApp.Settings.LastDWGImportPath
        If ofd.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            fileName = ofd.FileName
            ' Keeps the folder part, the text before the last backslash, as the next starting
            ' directory.
            csApp.Settings.LastDWGImportPath = fileName.Substring(0, fileName.LastIndexOf("\"))
        Else
            Exit Sub
        End If

        '// Read DXF/DWG File into MODEL
        Dim fileExt As String = ofd.FileName.Substring((ofd.FileName.LastIndexOf(".") + 1)).ToLower
        Try
            If fileExt = "dwg" Then
                mdl = WW.Cad.IO.DwgReader.Read(fileName)
            ElseIf fileExt = "dxf" Then
                mdl = WW.Cad.IO.DxfReader.Read(fileName)
            Else
                MsgBox("")
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox("Error reading " & fileExt.ToUpper & " file:  " & ex.Message)
            Exit Sub
        End Try
        blockReferenceNotFound = False


        '// Import the model
        OpenProgress()
        pi = 0
        pc = mdl.Layers.Count + mdl.Blocks.Count + mdl.Entities.Count
        '// Import Layers
        importLayers()
        '// Import Blocks into Symbols
        importBlocks()
        '// Import Entities into Entities
        importEntities()
        CloseProgress()

        '// Determine Units
        If mdl.Header.LinearUnitFormat = LinearUnitFormat.Architectural Then
            ' This conversion loop does not check newImport, so it scales every entity in the
            ' document. The factor 0.08333333333 is 1/12, turning inches into feet as the message
            ' describes.
            If MsgBox("The imported DWG file was drawn using architectural units which is based on inches. You will need to scale the drawing to feet to be able to use it correctly.  Would you like QuavaVio to automatically convert it to feet?", MsgBoxStyle.YesNoCancel, "Architectural Units Detected") = MsgBoxResult.Yes Then
                '// Scale New Entities to feet
                Dim i As Integer = 0
                Dim uMax As Integer = doc.Entities.Count
                OpenProgress()
                For Each newEntity As CsEntity In doc.Entities
                    i += 1
                    If newEntity.EntityType = "CsSymbolReference" Then
                        newEntity.ScaleEntity2(New Windows.Point(0, 0), 0.08333333333, 0.08333333333)
                    Else
                        newEntity.ScaleEntity(New Windows.Point(0, 0), 0.08333333333)
                    End If

                    newEntity.Update(CsUpdateType.Redraw)
                    SetProgress((i / uMax) * 100, "")
                Next
                CloseProgress()
            End If
        End If

        '// Open Entity Locator if the user needs to set the drawing scale have adjust paper position
        If MsgBox("Do you want to open the entity locator to locate and set your drawing to match the paper?", MsgBoxStyle.YesNoCancel) = MsgBoxResult.Yes Then
            Dim eloc As New CsEntityLocator
            OpenForm(eloc)
        End If

    End Sub
    ''' <summary>
    ''' Creates a document layer for each model layer whose name is not already in doc.Layers.
    ''' Existing document layers keep their own settings and are not updated from the file.
    ''' </summary>
    Private Sub importLayers()
        For Each lyr As DxfLayer In mdl.Layers
            pi += 1
            '// Update Export Report
            cLayers += 1
            ' Disabled or frozen layers are counted as not marked for import, yet they are still
            ' created below as hidden layers.
            If lyr.Enabled = False Or lyr.Frozen = True Then iLayers += 1

            ' Any exception while building or adding a layer is ignored, so that layer is skipped
            ' and progress still advances.
            Try
                '// Check to see if the layer is already created
                If Not doc.Layers.Contains(lyr.Name) Then
                    Dim newLayer As New CsLayer(doc)

                    newLayer.Name = lyr.Name
                    newLayer.Color = GetCsColorFromDxfLayer(lyr)
                    newLayer.LineScale = 1.0
                    ' A BYBLOCK line type maps to Continuous. Any failure while converting,
                    ' including a missing line type object, also falls back to Continuous.
                    Try
                        If lyr.LineType.Name.ToUpper = "BYBLOCK" Then
                            newLayer.LineStyle = CsLayerLineStyle.Continuous
                        Else
                            newLayer.LineStyle = convDxfLineStyle(lyr.LineType)
                        End If
                    Catch ex As Exception
                        newLayer.LineStyle = CsLayerLineStyle.Continuous
                    End Try
                    newLayer.LineThickness = convDxfLineThickness(doc, lyr.LineWeight).Thickness
                    newLayer.Locked = lyr.Locked
                    If lyr.Enabled = False Or lyr.Frozen = True Then
                        newLayer.Visible = False
                    Else
                        newLayer.Visible = True
                    End If
                    ' Every layer except "0" is flagged as coming from DWG, and only flagged
                    ' layers can later be removed by purgeLayers.
                    If Not newLayer.Name = "0" Then newLayer.IsDWGLayer = True
                    doc.Layers.Add(newLayer)
                End If
            Catch ex As Exception

            End Try

            SetProgress((pi / pc) * 100, "Importing layers...")
        Next
    End Sub
    ''' <summary>
    ''' Imports only blocks named by an INSERT in the model's top-level entities. Blocks used only
    ''' inside other blocks are reached through the recursion in importBlockDefinition.
    ''' </summary>
    Private Sub importBlocks()
        ' Keep collection of referenced blocks for header purge section
        Dim referencedBlocks As New Collection
        Dim acadEnt As DxfEntity
        Dim acadIns As DxfInsert
        For Each acadEnt In mdl.Entities
            If acadEnt.EntityType = "INSERT" Then
                acadIns = acadEnt
                If Not acadIns.Block Is Nothing Then
                    ' The block name is used as the VB Collection key, which prevents duplicate
                    ' entries; Collection keys compare case-insensitively.
                    If Not referencedBlocks.Contains(acadIns.Block.Name) Then
                        referencedBlocks.Add(acadIns.Block.Name, acadIns.Block.Name)
                    End If
                End If
            End If
        Next
        For Each acadBlock As DxfBlock In mdl.Blocks
            pi += 1
            '// Update Export Report
            cBlocks += 1
            If referencedBlocks.Contains(acadBlock.Name) Then
                importBlockDefinition(acadBlock)
                SetProgress((pi / pc) * 100, "Importing blocks...")
            Else
                ' Blocks that are not referenced are recorded in the purge details and counted in
                ' rBlocks instead of being converted.
                purgeDetails = purgeDetails & "Removed unused block """ & acadBlock.Name & """" & vbCrLf
                rBlocks += 1
            End If
        Next
    End Sub
    ''' <summary>
    ''' Converts one DXF block into a document symbol. Each supported entity is turned into a symbol
    ''' entity with ParentBlock set to the block, then shifted by the negative base point so the
    ''' symbol's geometry is relative to that point. For example, base (5, 2) moves a vertex at (7,
    ''' 3) to (2, 1). If a symbol with the block's name already exists, nothing happens.
    ''' </summary>
    Private Sub importBlockDefinition(ByRef acBlock As DxfBlock)
        If Not doc.Symbols.Contains(acBlock.Name) Then
            Dim acadEnt As DxfEntity
            Dim newSymbol As New CsSymbol(doc)
            newSymbol.Name = acBlock.Name
            newSymbol.dxfBlock = acBlock
            For Each acadEnt In acBlock.Entities
                Select Case acadEnt.EntityType
                    Case "LWPOLYLINE"
                        '// Check to see if there is a bulge
                        Dim lwPLine As DxfLwPolyline = acadEnt
                        Dim withBulge As Boolean = False
                        Dim vTemp As DxfLwPolyline.Vertex
                        '// Loop through collection of vertices, checking to see if any bulge is present
                        For Each vTemp In lwPLine.Vertices
                            ' A single non-zero bulge marks an arc segment, which the polyline
                            ' import cannot represent, so the whole polyline is flattened into
                            ' points instead.
                            If vTemp.Bulge <> 0 Then
                                withBulge = True
                                Exit For
                            End If
                        Next vTemp

                        If withBulge = False Then
                            Dim sympline As New CsPolyline(newSymbol)
                            sympline.ParentBlock = acBlock
                            sympline.Import(doc, acadEnt, False)

                            If acBlock.BasePoint.X <> 0 Or acBlock.BasePoint.Y <> 0 Then sympline.OffsetEntity(New Windows.Point(-acBlock.BasePoint.X, -acBlock.BasePoint.Y))

                            ' Polylines that end up with fewer than two points are deleted rather
                            ' than added to the symbol.
                            If sympline.Points.Count > 1 Then
                                addEntityToEntitiesCollection(sympline, newSymbol.Entities)
                            Else
                                sympline.Delete(False)
                            End If
                        Else
                            ' Flattening receives the negative base point as its offset, so
                            ' flattened pieces are shifted the same way as directly imported ones.
                            flattenDXFEntityToPolyline(newSymbol, acadEnt, True, -acBlock.BasePoint.X, -acBlock.BasePoint.Y)
                        End If
                    Case "LINE"
                        Dim sLine As New CsPolyline(newSymbol)
                        sLine.ParentBlock = acBlock
                        sLine.Import(doc, acadEnt, False)

                        If acBlock.BasePoint.X <> 0 Or acBlock.BasePoint.Y <> 0 Then sLine.OffsetEntity(New Windows.Point(-acBlock.BasePoint.X, -acBlock.BasePoint.Y))

                        If sLine.Points.Count > 1 Then
                            addEntityToEntitiesCollection(sLine, newSymbol.Entities)
                        Else
                            sLine.Delete(False)
                        End If
                    Case "POLYLINE"

                        ' Polyline subtypes are told apart by the lowercased .NET class name of
                        ' the entity object. Only the 2D, 3D and 2D-spline class names are
                        ' handled.
                        Dim plinetype As String = acadEnt.GetType.Name.ToLower
                        Select Case plinetype
                            Case "dxfpolyline2d"
                                Dim pline2D As DxfPolyline2D = CType(acadEnt, DxfPolyline2D)
                                Dim withBulge As Boolean = False
                                Dim vTemp As DxfVertex2D
                                '// Loop through collection of vertices, checking to see if any bulge is present
                                For Each vTemp In pline2D.Vertices
                                    If vTemp.Bulge <> 0 Then
                                        withBulge = True
                                        Exit For
                                    End If
                                Next vTemp

                                If withBulge = False Then
                                    Dim sympline As New CsPolyline(newSymbol)
                                    sympline.ParentBlock = acBlock
                                    sympline.Import(doc, acadEnt, False)

                                    If acBlock.BasePoint.X <> 0 Or acBlock.BasePoint.Y <> 0 Then sympline.OffsetEntity(New Windows.Point(-acBlock.BasePoint.X, -acBlock.BasePoint.Y))

                                    If sympline.Points.Count > 1 Then
                                        addEntityToEntitiesCollection(sympline, newSymbol.Entities)
                                    Else
                                        sympline.Delete(False)
                                    End If
                                Else
                                    flattenDXFEntityToPolyline(newSymbol, acadEnt, True, -acBlock.BasePoint.X, -acBlock.BasePoint.Y)
                                End If
                            Case "dxfpolyline3d"
                                Dim sympline As New CsPolyline(newSymbol)
                                sympline.ParentBlock = acBlock
                                sympline.Import(doc, acadEnt, False)

                                If acBlock.BasePoint.X <> 0 Or acBlock.BasePoint.Y <> 0 Then sympline.OffsetEntity(New Windows.Point(-acBlock.BasePoint.X, -acBlock.BasePoint.Y))

                                If sympline.Points.Count > 1 Then
                                    addEntityToEntitiesCollection(sympline, newSymbol.Entities)
                                Else
                                    sympline.Delete(False)
                                End If
                            Case "dxfpolyline2dspline"
                                flattenDXFEntityToPolyline(newSymbol, acadEnt, True, -acBlock.BasePoint.X, -acBlock.BasePoint.Y)
                        End Select

                    Case "ARC"
                        Dim sArc As New CsArc(newSymbol)
                        sArc.Type = CsArcType.CenterPoint
                        sArc.ParentBlock = acBlock
                        sArc.Import(doc, acadEnt)

                        If acBlock.BasePoint.X <> 0 Or acBlock.BasePoint.Y <> 0 Then sArc.OffsetEntity(New Windows.Point(-acBlock.BasePoint.X, -acBlock.BasePoint.Y))

                        addEntityToEntitiesCollection(sArc, newSymbol.Entities)
                    Case "CIRCLE"
                        Dim sEllipse As New CsEllipse(newSymbol)
                        sEllipse.ParentBlock = acBlock
                        sEllipse.Import(doc, acadEnt)

                        If acBlock.BasePoint.X <> 0 Or acBlock.BasePoint.Y <> 0 Then sEllipse.OffsetEntity(New Windows.Point(-acBlock.BasePoint.X, -acBlock.BasePoint.Y))

                        addEntityToEntitiesCollection(sEllipse, newSymbol.Entities)
                    Case "SPLINE", "ELLIPSE"
                        ' Splines, ellipses and regions are flattened with skipPoints False, and
                        ' the same call is made for all three.
                        flattenDXFEntityToPolyline(newSymbol, acadEnt, False, -acBlock.BasePoint.X, -acBlock.BasePoint.Y)
                    Case "REGION"
                        flattenDXFEntityToPolyline(newSymbol, acadEnt, False, -acBlock.BasePoint.X, -acBlock.BasePoint.Y)
                    Case "HATCH"
                        Dim hpline As New CsPolyline(newSymbol)
                        ' Right now we are not importing the TRIM layer for symbols.  Only ImportEntities does that.
                        If acadEnt.Layer.Name = "L-SYMB-TRIM" Then

                        Else
                            hpline.ParentBlock = acBlock
                            hpline.ImportHatch(doc, acadEnt)

                            If acBlock.BasePoint.X <> 0 Or acBlock.BasePoint.Y <> 0 Then hpline.OffsetEntity(New Windows.Point(-acBlock.BasePoint.X, -acBlock.BasePoint.Y))

                            If hpline.Points.Count > 1 Then addEntityToEntitiesCollection(hpline, newSymbol.Entities)
                        End If

                    Case "INSERT"
                        ' Insert entities if there is a symbol reference in a dwg Symbol and the name being imported is not the same as the symbol name itself.
                        Dim insEnt As DxfInsert = acadEnt
                        ' The name check stops a block from inserting itself. Otherwise the nested
                        ' block is first converted into its own symbol through recursion.
                        If insEnt.Block IsNot Nothing AndAlso newSymbol.Name <> insEnt.Block.Name Then
                            Dim blck As DxfBlock = insEnt.Block
                            importBlockDefinition(blck)
                            insEnt.Block = blck
                            ' A temporary symbol reference is built and placed by moving it to the
                            ' insertion point and scaling it about that same point. It is then
                            ' rotated from radians to degrees and redrawn, so its Entities hold
                            ' the nested geometry already transformed.
                            Dim csSR As New CsSymbolReference(newSymbol, insEnt.Block.Name, False)
                            csSR.ParentBlock = insEnt.Block
                            csSR.Layer = insEnt.Layer.Name
                            csSR.OffsetEntity(convDxfPoint(insEnt.InsertionPoint))
                            csSR.ScaleEntity2(convDxfPoint(insEnt.InsertionPoint), insEnt.ScaleFactor.X, insEnt.ScaleFactor.Y)
                            csSR.Rotation = convRadianToDegree(insEnt.Rotation)
                            csSR.Update(CsUpdateType.Redraw)

                            For Each seEnt As CsEntity In csSR.Entities
                                Dim csSymEnt As CsEntity
                                ' The transformed entities are cloned into the new symbol, which
                                ' copies the nested block's geometry into it. They are then
                                ' shifted by this block's base point like every other entity.
                                csSymEnt = seEnt.Clone(newSymbol)

                                If acBlock.BasePoint.X <> 0 Or acBlock.BasePoint.Y <> 0 Then csSymEnt.OffsetEntity(New Windows.Point(-acBlock.BasePoint.X, -acBlock.BasePoint.Y))

                                addEntityToEntitiesCollection(csSymEnt, newSymbol.Entities)
                            Next

                        End If
                    Case "TEXT", "MTEXT", "ATTDEF"
                        ' Don't import invisible attributes
                        Dim invisible As Boolean = False
                        ' Attribute definitions flagged invisible are skipped; TEXT and MTEXT are
                        ' always converted.
                        If acadEnt.EntityType = "ATTDEF" Then
                            Dim dxfAttr As DxfAttributeDefinition = acadEnt
                            If dxfAttr.Invisible Then invisible = True
                        End If
                        If invisible = False Then
                            Dim t As New CsText(newSymbol)
                            t.ParentBlock = acBlock
                            t.Import(doc, acadEnt, False)
                            If acBlock.BasePoint.X <> 0 Or acBlock.BasePoint.Y <> 0 Then t.OffsetEntity(New Windows.Point(-acBlock.BasePoint.X, -acBlock.BasePoint.Y))

                            ' Text entities with neither text nor an attribute ID are not added to
                            ' the symbol.
                            If t.Text <> "" Or t.AttributeID <> "" Then
                                addEntityToEntitiesCollection(t, newSymbol.Entities)
                            End If
                        End If
                    Case Else

                End Select
            Next
            ' The symbol is added only after all its entities are converted, so the Contains check
            ' at the top does not see it while its own nested inserts are being processed.
            doc.Symbols.Add(newSymbol)
        End If

    End Sub
    ''' <summary>
    ''' Converts each top-level model entity into a document entity and flags it newImport, so
    ''' Import's scaling and offset pass can find it. The conversions mirror importBlockDefinition
    ''' but work against doc with no base-point shift.
    ''' </summary>
    Private Sub importEntities()
        For Each acadEnt As DxfEntity In mdl.Entities
            pi += 1

            '// Update Export Report
            cEntities += 1

            ' Entities on disabled or frozen layers are skipped and counted in rEntities. Both
            ' layer properties are read on every entity, because VB's And does not short-circuit.
            If acadEnt.Layer.Enabled = True And acadEnt.Layer.Frozen = False Then
                Select Case acadEnt.EntityType
                    Case "LWPOLYLINE"
                        '// Check to see if there is a bulge
                        Dim lwPLine As DxfLwPolyline = acadEnt
                        Dim withBulge As Boolean = False
                        Dim vTemp As DxfLwPolyline.Vertex
                        '// Loop through collection of vertices, checking to see if any bulge is present
                        For Each vTemp In lwPLine.Vertices
                            If vTemp.Bulge <> 0 Then
                                withBulge = True
                                Exit For
                            End If
                        Next vTemp

                        If withBulge = False Then
                            Dim pline As New CsPolyline(doc)
                            pline.Import(doc, acadEnt, False)
                            If pline.Points.Count > 1 Then
                                pline.newImport = True
                                addEntityToEntitiesCollection(pline, doc.Entities)
                            Else
                                pline.Delete(False)
                            End If
                        Else
                            flattenDXFEntityToPolyline(doc, acadEnt, True, 0, 0)
                        End If
                    Case "LINE"
                        Dim pline As New CsPolyline(doc)
                        pline.Import(doc, acadEnt, False)
                        If pline.Points.Count > 1 Then
                            pline.newImport = True
                            addEntityToEntitiesCollection(pline, doc.Entities)
                        Else
                            pline.Delete(False)
                        End If
                    Case "POLYLINE"
                        Dim plinetype As String = acadEnt.GetType.Name.ToLower
                        Select Case plinetype
                            Case "dxfpolyline2d"
                                ' Can have a bulge if produced in Visio
                                Dim pline2D As DxfPolyline2D = CType(acadEnt, DxfPolyline2D)
                                Dim withBulge As Boolean = False
                                Dim vTemp As DxfVertex2D
                                '// Loop through collection of vertices, checking to see if any bulge is present
                                For Each vTemp In pline2D.Vertices
                                    If vTemp.Bulge <> 0 Then
                                        withBulge = True
                                        Exit For
                                    End If
                                Next vTemp


                                If withBulge = False Then
                                    Dim pline As New CsPolyline(doc)
                                    pline.Import(doc, acadEnt, False)
                                    If pline.Points.Count > 1 Then
                                        pline.newImport = True
                                        addEntityToEntitiesCollection(pline, doc.Entities)
                                    Else
                                        pline.Delete(False)
                                    End If
                                Else
                                    flattenDXFEntityToPolyline(doc, acadEnt, True, 0, 0)
                                End If
                            Case "dxfpolyline3d"
                                Dim pline As New CsPolyline(doc)
                                pline.Import(doc, acadEnt, False)
                                If pline.Points.Count > 1 Then
                                    pline.newImport = True
                                    addEntityToEntitiesCollection(pline, doc.Entities)
                                Else
                                    pline.Delete(False)
                                End If
                            Case "dxfpolyline2dspline"
                                flattenDXFEntityToPolyline(doc, acadEnt, True, 0, 0)
                        End Select

                    Case "MLINE"
                        ' Multilines have no direct counterpart and are always flattened into
                        ' polylines.
                        flattenDXFEntityToPolyline(doc, acadEnt, True, 0, 0)
                    Case "ARC"
                        Dim sArc As New CsArc(doc)
                        sArc.Type = CsArcType.CenterPoint
                        sArc.Import(doc, acadEnt)
                        sArc.newImport = True
                        addEntityToEntitiesCollection(sArc, doc.Entities)
                    Case "CIRCLE"
                        Dim sEllipse As New CsEllipse(doc)
                        sEllipse.Import(doc, acadEnt)
                        sEllipse.newImport = True
                        addEntityToEntitiesCollection(sEllipse, doc.Entities)
                    Case "SPLINE", "ELLIPSE"
                        flattenDXFEntityToPolyline(doc, acadEnt, False, 0, 0)
                    Case "REGION"
                        flattenDXFEntityToPolyline(doc, acadEnt, False, 0, 0)
                    Case "HATCH"
                        Dim hpline As New CsPolyline(doc)
                        hpline.ImportHatch(doc, acadEnt)
                        If hpline.Points.Count > 1 Then
                            hpline.newImport = True
                            addEntityToEntitiesCollection(hpline, doc.Entities)
                        End If
                    Case "INSERT"
                        Dim insEnt As DxfInsert = acadEnt
                        If insEnt.Block IsNot Nothing Then
                            ' The symbol reference imports its own placement from the insert. It
                            ' refers to the symbol created by importBlocks under the same block
                            ' name.
                            Dim csSR As New CsSymbolReference(doc, insEnt.Block.Name, False)
                            csSR.Import(doc, insEnt)
                            csSR.newImport = True
                            addEntityToEntitiesCollection(csSR, doc.Entities)
                        End If


                    Case "TEXT", "MTEXT"
                        Dim t As New CsText(doc)
                        t.Import(doc, acadEnt, False)
                        If t.Text <> "" Or t.AttributeID <> "" Then
                            t.newImport = True
                            addEntityToEntitiesCollection(t, doc.Entities)
                        End If
                    Case "LEADER"
                        Dim ldr As New CsLeader(doc)
                        ldr.Import(doc, acadEnt)
                        ldr.newImport = True
                        addEntityToEntitiesCollection(ldr, doc.Entities)
                    Case "DIMENSION"
                        Dim dim1 As New CsDimension(doc)
                        dim1.Import(doc, acadEnt)
                        dim1.newImport = True
                        addEntityToEntitiesCollection(dim1, doc.Entities)
                    Case "IMAGE"
                        ' Images are only cast; nothing is added to the document for them.
                        Dim img As DxfImage = acadEnt
                End Select
            Else
                rEntities += 1
            End If
            SetProgress((pi / pc) * 100, "Importing entities...")
        Next
    End Sub
    ''' <summary>
    ''' Gathers every layer name used by a symbol entity or a document entity into a keyed
    ''' Collection. It then removes DWG-flagged layers that no entity uses, recording each removal
    ''' in purgeDetails and rLayers.
    ''' </summary>
    Private Sub purgeLayers()
        ' Purge unused layers
        Dim usedLayers As New Collection
        For Each csSym As CsSymbol In doc.Symbols
            For Each csEnt As CsEntity In csSym.Entities
                If Not usedLayers.Contains(csEnt.Layer) Then usedLayers.Add(csEnt.Layer, csEnt.Layer)
            Next
        Next
        For Each csEnt As CsEntity In doc.Entities
            If Not usedLayers.Contains(csEnt.Layer) Then usedLayers.Add(csEnt.Layer, csEnt.Layer)
        Next
        purgeDetails &= vbCrLf
        ' Walks the layers backwards so RemoveAt does not shift layers not yet visited. With 3
        ' layers, removing index 2 and then index 0 leaves index 1 untouched.
        For i As Integer = doc.Layers.Count - 1 To 0 Step -1
            If usedLayers.Contains(doc.Layers(i).Name) = False And doc.Layers(i).IsDWGLayer = True Then
                purgeDetails = purgeDetails & "Removed unused layer """ & doc.Layers(i).Name & """" & vbCrLf
                doc.Layers.RemoveAt(i)
                rLayers += 1
            End If
        Next


    End Sub

    ' Flatten Difficult DXF Entity To Polyline 
    Private Sub flattenDXFEntityToPolyline(ParentObject As Object, ByVal ent As DxfEntity, Optional skipPoints As Boolean = False, Optional offsetX As Double = 0, Optional offsetY As Double = 0)
        ' This local mdl hides the class field, so the entity is drawn into a scratch model. The
        ' class field doc is still the one passed to the Import calls below.
        Dim mdl As New DxfModel
        Dim cfg As New WW.Cad.Drawing.GraphicsConfig

        Dim lineTypeName As String
        Dim skipped As Boolean = False

        '// Convert the Spline entity to a set of lines.
        If ent.LineType IsNot Nothing Then
            lineTypeName = ent.LineType.Name
        Else
            lineTypeName = "Continuous"
        End If
        cfg.ShowSplineInterpolatedPoints = True
        cfg.ShowSplineControlPoints = True
        cfg.ShowSplineApproximationPoints = True
        ' The entity is drawn with a plain continuous line type so the collector receives unbroken
        ' point runs rather than dash pieces. Afterwards a new line type carrying only the
        ' original name is assigned back to the entity.
        ent.LineType = New WW.Cad.Model.Tables.DxfLineType("Continuous", {})
        mdl.Entities.Add(ent)
        Dim gfx As CoordinatesCollector = New CoordinatesCollector
        Dim mspace As WW.Cad.Drawing.DrawContext.Wireframe.ModelSpace = New WW.Cad.Drawing.DrawContext.Wireframe.ModelSpace(mdl, WW.Cad.Drawing.GraphicsConfig.BlackBackground, WW.Math.Matrix4D.Identity)
        ' Drawing into the coordinates collector fills FlattenedPoints with one point collection
        ' per drawn run. Each collection becomes a separate polyline or curve below.
        mdl.Draw(mspace, gfx)
        ent.LineType = New WW.Cad.Model.Tables.DxfLineType(lineTypeName, {})

        '// If the Spline's Control Points = 0 Then don't create polyline
        If ent.EntityType = "SPLINE" Then
            Dim spline As DxfSpline = ent
            ' A spline with no control points takes the curve branch below instead of becoming a
            ' polyline.
            If spline.ControlPoints.Count = 0 Then skipped = True
        End If

        ' This loop variable pc hides the progress-total field for the rest of the method.
        For Each pc As Windows.Media.PointCollection In gfx.FlattenedPoints
            If skipped = False Then
                Dim newPLine As New CsPolyline(ParentObject)
                If ParentObject.GetType().Name = "CsSymbol" Then
                    ' ParentObject is typed Object, so dxfBlock and Entities are resolved at run
                    ' time through late binding. A CsSymbol parent links the new polyline to its
                    ' DXF block.
                    newPLine.ParentBlock = ParentObject.dxfBlock
                End If
                Dim pt As Windows.Point
                For Each pt In pc
                    newPLine.Points.Add(pt)
                Next pt
                ' Points are added before Import, which receives skipPoints. Flattened bulged
                ' polylines pass True, while splines, ellipses and regions pass False.
                newPLine.Import(doc, ent, skipPoints)
                ' The offset is applied after Import, so for symbols it moves the flattened
                ' geometry relative to the block's base point.
                If offsetX <> 0 Or offsetY <> 0 Then newPLine.OffsetEntity(New Windows.Point(offsetX, offsetY))
                newPLine.Update(CsUpdateType.Redraw)
                If newPLine.Points.Count > 1 Then
                    If ParentObject.GetType().Name = "CsDocument" Then
                        addEntityToEntitiesCollection(newPLine, ParentObject.Entities)
                    ElseIf ParentObject.GetType().Name = "CsSymbol" Then
                        addEntityToEntitiesCollection(newPLine, ParentObject.Entities)
                    Else
                        ' Parents other than a document or symbol get a direct add. If that
                        ' throws, a newly generated handle is assigned and the add is tried once
                        ' more.
                        Try
                            ParentObject.Entities.Add(newPLine)
                        Catch ex As Exception
                            newPLine.Handle = generateHandle()
                            ParentObject.Entities.Add(newPLine)
                        End Try

                    End If
                    ' newImport is set only on pieces with at least two points that were actually
                    ' added.
                    newPLine.newImport = True
                End If
            Else
                Dim newPCurve As New CsCurve(ParentObject)

                If ParentObject.GetType().Name = "CsSymbol" Then
                    newPCurve.ParentBlock = ParentObject.dxfBlock
                End If

                Dim pt As Windows.Point
                For Each pt In pc
                    newPCurve.Points.Add(pt)
                Next pt

                ' Curves always import with skipPoints True, whatever the caller passed, so the
                ' flattened points gathered above are the ones the curve keeps.
                newPCurve.Import(doc, ent, True)
                If offsetX <> 0 Or offsetY <> 0 Then newPCurve.OffsetEntity(New Windows.Point(offsetX, offsetY))
                newPCurve.Update(CsUpdateType.Redraw)
                If newPCurve.Points.Count > 1 Then
                    If ParentObject.GetType().Name = "CsDocument" Then
                        addEntityToEntitiesCollection(newPCurve, ParentObject.Entities)
                    ElseIf ParentObject.GetType().Name = "CsSymbol" Then
                        addEntityToEntitiesCollection(newPCurve, ParentObject.Entities)
                    Else

                        Try
                            ParentObject.Entities.Add(newPCurve)
                        Catch ex As Exception
                            newPCurve.Handle = generateHandle()
                            ParentObject.Entities.Add(newPCurve)
                        End Try

                    End If
                    ' Marks the curve so Import's scaling and offset pass treats it like the other
                    ' new entities.
                    newPCurve.newImport = True
                End If
            End If
        Next pc
    End Sub


End Class
