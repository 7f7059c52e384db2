' Builds a plant care report for doc and hands it to a GalnoVik.ReportDocument. The form hides
' itself and opens a progress window. It then has CsReportWorker gather the plants, converts each
' plant's coded attributes into readable text on a ReportPlant, and fills the document with three
' groups of data: company details from application settings, project details from doc, and layout
' choices from the settings and this form's combo boxes. Most multi-valued plant attributes are
' flag strings read by position, where a "1" at index i selects the label for i. The steps run in
' a fixed order: gather, decode, assign, then CalculateReport, and only then are the progress
' window and the form closed.
Imports GalnoVik

Partial Public Class CsMaterialEstimateForm
    Inherits System.Windows.Forms.Form

#Region "   Plant Care"

    ''' <summary>
    ''' Takes no arguments and reads doc, csApp and the form's combo boxes directly. The loop
    ''' variables and string buffers declared below are shared by every plant and every decoding
    ''' section, so each section resets them before use.
    ''' </summary>
    Private Sub viewPlantCare()

        ' Collects the plants for the report. The decoding loop below reads its Plants collection
        ' only after GatherItems has filled it.
        Dim oResults As New CsReportWorker
        Dim oReportDoc As New GalnoVik.ReportDocument
        ' Receives one ReportPlant per gathered plant, in the order oResults.Plants yields them,
        ' and is attached to the report only after the loop ends.
        Dim oPlants As New System.Collections.ObjectModel.Collection(Of GalnoVik.ReportPlant)
        Dim oItemPlant As GalnoVik.ReportPlant
        Dim sItem As String
        Dim sBindStr As String
        Dim sTemp As String
        Dim oPlant As CsPlant
        Dim i As Integer
        Dim iStartRange As Integer
        Dim iEndRange As Integer
        Dim currentPaperSize As SizeF

        ' In the climate zone decoding a value of 0 means no run of zones is open. Zone numbers
        ' are stored as index + 1, so a real run never starts at 0.
        iStartRange = 0
        iEndRange = 0

        ' The form is hidden before the progress window opens, and it is closed rather than shown
        ' again at the end.
        Me.Hide()
        OpenProgress()

        'get results
        oResults.ReportType = CsReportWorker.CsReportType.PlantCare
        ' Fills oResults.Plants for doc. The numeric arguments are passed through exactly as
        ' written.
        oResults.GatherItems(doc, False, 0, 70)

        For Each oPlant In oResults.Plants

            ' A fresh ReportPlant for each source plant means no decoded value carries over from
            ' the previous plant. A field whose Select Case below matches nothing keeps whatever
            ' the new object starts with.
            oItemPlant = New GalnoVik.ReportPlant

            oItemPlant.CategoryName = oPlant.PlantCategoryName
            oItemPlant.CommonName = oPlant.CommonName
            oItemPlant.BotanicalName = oPlant.BotanicalName

            ' Called before any care attribute below is read, so those reads see its result. The
            ' three name fields above are copied before this call.
            oPlant.UpdatePlantCareData()

            'climate zone
            Try
                ' Reset for every plant because these variables are shared across plants. A
                ' leftover open run would otherwise merge into the next plant's zones.
                sBindStr = ""
                iStartRange = 0
                iEndRange = 0
                ' The zone string is a flag per position, where "1" at index i means zone i + 1.
                ' Runs of consecutive zones collapse into a range. Example: "0111010011" gives
                ' zones 2-4 (indices 1 to 3), 6 (index 5) and 9-10 (indices 8 and 9, flushed after
                ' the loop), so the result is "2-4, 6, 9-10".
                sTemp = oPlant.ClimateZone
                ' If sTemp is Nothing, reading Length throws and the Catch below leaves
                ' ClimateZone empty. Any character other than "1" ends the current run.
                For i = 0 To sTemp.Length - 1
                    If sTemp.Substring(i, 1) = "1" Then
                        ' Opens a run at this zone. The run's end starts equal to its start, so a
                        ' lone zone prints without a dash.
                        If iStartRange = 0 Then 'no range in progress 
                            iStartRange = i + 1
                            iEndRange = iStartRange
                        Else 'increment the range
                            iEndRange = i + 1
                        End If
                    Else
                        ' A non-"1" character closes any open run. A one-zone run is written as a
                        ' single number, and a longer run as start-end, joined to earlier entries
                        ' with ", ".
                        If iStartRange > 0 Then
                            If iStartRange = iEndRange Then
                                If sBindStr = "" Then
                                    sBindStr = sBindStr & iStartRange
                                Else
                                    sBindStr = sBindStr & ", " & iStartRange
                                End If
                            Else
                                If sBindStr = "" Then
                                    sBindStr = sBindStr & iStartRange & "-" & iEndRange
                                Else
                                    sBindStr = sBindStr & ", " & iStartRange & "-" & iEndRange
                                End If
                            End If
                        End If
                        ' Cleared after every non-"1" character, whether or not a run was open, so
                        ' the next "1" starts a new run.
                        iStartRange = 0
                        iEndRange = 0
                    End If
                Next i
                'Take care of last range
                If iStartRange > 0 Then
                    ' Flushes a run that reaches the last character, because no following "0"
                    ' closed it inside the loop. Without this flush, a string ending in "11" would
                    ' drop those zones.
                    If iStartRange = iEndRange Then
                        If sBindStr = "" Then
                            sBindStr = sBindStr & iStartRange
                        Else
                            sBindStr = sBindStr & ", " & iStartRange
                        End If
                    Else
                        If sBindStr = "" Then
                            sBindStr = sBindStr & iStartRange & "-" & iEndRange
                        Else
                            sBindStr = sBindStr & ", " & iStartRange & "-" & iEndRange
                        End If
                    End If
                End If
                oItemPlant.ClimateZone = sBindStr
            Catch ex As Exception
                ' Any failure discards the partly built text, so the report shows an empty zone
                ' field rather than a truncated list.
                oItemPlant.ClimateZone = ""
            End Try

            'flower color
            Try
                sBindStr = ""
                ' Indices 0 to 9 map to the labels below, and any later index maps to "" and is
                ' skipped. Labels come out in index order. Example: "1000100001" gives "Blue,
                ' Pink, Other".
                sTemp = oPlant.FlowerColor
                For i = 0 To sTemp.Length - 1
                    If sTemp.Substring(i, 1) = "1" Then
                        Select Case i
                            Case 0 : sItem = "Blue"
                            Case 1 : sItem = "Magenta"
                            Case 2 : sItem = "MultiColored"
                            Case 3 : sItem = "Orange"
                            Case 4 : sItem = "Pink"
                            Case 5 : sItem = "Red"
                            Case 6 : sItem = "Violet"
                            Case 7 : sItem = "White"
                            Case 8 : sItem = "Yellow"
                            Case 9 : sItem = "Other"
                            Case Else : sItem = ""
                        End Select
                        ' Unmapped positions are skipped, so they add neither an empty entry nor a
                        ' stray separator.
                        If sItem <> "" Then
                            If sBindStr = "" Then
                                sBindStr = sBindStr & sItem
                            Else
                                sBindStr = sBindStr & ", " & sItem
                            End If
                        End If
                    End If
                Next i
                oItemPlant.FlowerColor = sBindStr
            Catch ex As Exception
                oItemPlant.FlowerColor = ""
            End Try

            'foliage color
            Try
                sBindStr = ""
                ' Decoded the same way as flower color but with its own table, indices 0 to 7. A
                ' "1" beyond index 7 is ignored. Example: "01010000" gives "Dark Green, Light
                ' Green".
                sTemp = oPlant.FoliageColor
                For i = 0 To sTemp.Length - 1
                    If sTemp.Substring(i, 1) = "1" Then
                        Select Case i
                            Case 0 : sItem = "Brown"
                            Case 1 : sItem = "Dark Green"
                            Case 2 : sItem = "Gray"
                            Case 3 : sItem = "Light Green"
                            Case 4 : sItem = "Red"
                            Case 5 : sItem = "Variegated"
                            Case 6 : sItem = "Yellow"
                            Case 7 : sItem = "Other"
                            Case Else : sItem = ""
                        End Select
                        If sItem <> "" Then
                            If sBindStr = "" Then
                                sBindStr = sBindStr & sItem
                            Else
                                sBindStr = sBindStr & ", " & sItem
                            End If
                        End If
                    End If
                Next i
                oItemPlant.FoliageColor = sBindStr
            Catch ex As Exception
                oItemPlant.FoliageColor = ""
            End Try

            'fall color
            Try
                sBindStr = ""
                ' Uses the same positional decoding with a separate table. An index does not mean
                ' the same color here as in the foliage table; index 1 is "Brown" here, while in
                ' the foliage table "Brown" is index 0.
                sTemp = oPlant.FallColor
                For i = 0 To sTemp.Length - 1
                    If sTemp.Substring(i, 1) = "1" Then
                        Select Case i
                            Case 0 : sItem = "Bronze"
                            Case 1 : sItem = "Brown"
                            Case 2 : sItem = "Gray"
                            Case 3 : sItem = "Green"
                            Case 4 : sItem = "Orange"
                            Case 5 : sItem = "Red"
                            Case 6 : sItem = "Yellow"
                            Case 7 : sItem = "Other"
                            Case Else : sItem = ""
                        End Select
                        If sItem <> "" Then
                            If sBindStr = "" Then
                                sBindStr = sBindStr & sItem
                            Else
                                sBindStr = sBindStr & ", " & sItem
                            End If
                        End If
                    End If
                Next i
                oItemPlant.FallColor = sBindStr
            Catch ex As Exception
                oItemPlant.FallColor = ""
            End Try

            'plant type
            Try
                sBindStr = ""
                ' Plant type allows several flags at once, indices 0 to 20, so a plant can list
                ' more than one type. Example: "001010" gives "Deciduous Tree, Evergreen Tree".
                sTemp = oPlant.PlantType
                For i = 0 To sTemp.Length - 1
                    If sTemp.Substring(i, 1) = "1" Then
                        Select Case i
                            Case 0 : sItem = "Annual"
                            Case 1 : sItem = "Coniferous"
                            Case 2 : sItem = "Deciduous Tree"
                            Case 3 : sItem = "Deciduous Shrub"
                            Case 4 : sItem = "Evergreen Tree"
                            Case 5 : sItem = "Evergreen Shrub"
                            Case 6 : sItem = "Evergreen"
                            Case 7 : sItem = "Fruit Tree"
                            Case 8 : sItem = "Ground Cover"
                            Case 9 : sItem = "Juniper"
                            Case 10 : sItem = "Ornamental Tree"
                            Case 11 : sItem = "Ornamental Shrub"
                            Case 12 : sItem = "Palm"
                            Case 13 : sItem = "Perennial"
                            Case 14 : sItem = "Shade Tree"
                            Case 15 : sItem = "Turfgrass"
                            Case 16 : sItem = "Succulent"
                            Case 17 : sItem = "Cactus"
                            Case 18 : sItem = "Herb"
                            Case 19 : sItem = "Bulb"
                            Case 20 : sItem = "Vine/Vine-like"
                            Case Else : sItem = ""
                        End Select
                        If sItem <> "" Then
                            If sBindStr = "" Then
                                sBindStr = sBindStr & sItem
                            Else
                                sBindStr = sBindStr & ", " & sItem
                            End If
                        End If
                    End If
                Next i
                oItemPlant.PlantType = sBindStr
            Catch ex As Exception
                oItemPlant.PlantType = ""
            End Try

            'soil preference
            Try
                sBindStr = ""
                ' Texture, fertility and pH labels share one flag string, indices 0 to 12, so a
                ' single plant can show, for example, "Loam, Rich, Acidic" from flags at indices
                ' 4, 8 and 11.
                sTemp = oPlant.SoilPreference
                For i = 0 To sTemp.Length - 1
                    If sTemp.Substring(i, 1) = "1" Then
                        Select Case i
                            Case 0 : sItem = "Clay"
                            Case 1 : sItem = "Silt"
                            Case 2 : sItem = "Silty Clay"
                            Case 3 : sItem = "Sandy Clay"
                            Case 4 : sItem = "Loam"
                            Case 5 : sItem = "Sandy"
                            Case 6 : sItem = "Sandy Loam"
                            Case 7 : sItem = "Humus"
                            Case 8 : sItem = "Rich"
                            Case 9 : sItem = "Average"
                            Case 10 : sItem = "Poor"
                            Case 11 : sItem = "Acidic"
                            Case 12 : sItem = "Alkaline"
                            Case Else : sItem = ""
                        End Select
                        If sItem <> "" Then
                            If sBindStr = "" Then
                                sBindStr = sBindStr & sItem
                            Else
                                sBindStr = sBindStr & ", " & sItem
                            End If
                        End If
                    End If
                Next i
                oItemPlant.SoilPreference = sBindStr
            Catch ex As Exception
                oItemPlant.SoilPreference = ""
            End Try

            'flower season
            Try
                sBindStr = ""
                ' "None" at index 0 is treated as just another label. Nothing stops it appearing
                ' next to a season, so "110" gives "None, Spring".
                sTemp = oPlant.FlowerSeason
                For i = 0 To sTemp.Length - 1
                    If sTemp.Substring(i, 1) = "1" Then
                        Select Case i
                            Case 0 : sItem = "None"
                            Case 1 : sItem = "Spring"
                            Case 2 : sItem = "Summer"
                            Case 3 : sItem = "Fall"
                            Case 4 : sItem = "Winter"
                            Case 5 : sItem = "Annual"
                            Case Else : sItem = ""
                        End Select
                        If sItem <> "" Then
                            If sBindStr = "" Then
                                sBindStr = sBindStr & sItem
                            Else
                                sBindStr = sBindStr & ", " & sItem
                            End If
                        End If
                    End If
                Next i
                oItemPlant.FlowerSeason = sBindStr
            Catch ex As Exception
                oItemPlant.FlowerSeason = ""
            End Try

            'Mature diameter
            oItemPlant.MatureDiameter = Math.Round(convFeetToUnits(oPlant.MatureDiameter), 2) & " " & getUnitLabel(False)
            'Mature height
            oItemPlant.MatureHeight = Math.Round(convFeetToUnits(oPlant.MatureHeight), 2) & " " & getUnitLabel(False)
            'length of season
            oItemPlant.LengthSeason = oPlant.LengthSeason
            'flower size
            oItemPlant.FlowerSize = Math.Round(convInchesToInCm(oPlant.FlowerSize), 2) & " " & getInCmLabel(False)
            'life span
            oItemPlant.LifeSpan = oPlant.LifeSpan
            'growth rate
            Select Case oPlant.GrowthRate
                ' Growth rate and the single-valued attributes below are plain integer codes
                ' rather than flag strings. A code outside the listed cases assigns nothing, and
                ' the field keeps its initial value.
                Case 0 : oItemPlant.GrowthRate = "Slow"
                Case 1 : oItemPlant.GrowthRate = "Moderate"
                Case 2 : oItemPlant.GrowthRate = "Fast"
            End Select
            'fragrance
            Select Case oPlant.Fragrance
                ' Codes 0 to 3 only. Any other value leaves Fragrance unassigned for this plant.
                Case 0 : oItemPlant.Fragrance = "None"
                Case 1 : oItemPlant.Fragrance = "Slight"
                Case 2 : oItemPlant.Fragrance = "Moderate"
                Case 3 : oItemPlant.Fragrance = "Strong"
            End Select
            'fire resistance
            Select Case oPlant.FireResistance
                ' Codes 0 to 2 map low to high. Any other value leaves FireResistance unassigned.
                Case 0 : oItemPlant.FireResistance = "Low"
                Case 1 : oItemPlant.FireResistance = "Medium"
                Case 2 : oItemPlant.FireResistance = "High"
            End Select
            'exposure
            Select Case oPlant.Exposure
                ' Codes 3 and 4 are combined ranges rather than separate flags, so a plant carries
                ' exactly one exposure code.
                Case 0 : oItemPlant.Exposure = "Full Sun"
                Case 1 : oItemPlant.Exposure = "Partial Sun"
                Case 2 : oItemPlant.Exposure = "Full Shade"
                Case 3 : oItemPlant.Exposure = "Full Sun to Part Sun"
                Case 4 : oItemPlant.Exposure = "Part Sun to Full Shade"
            End Select
            'water requirement
            Select Case oPlant.WaterRequirement
                ' Codes 0 to 2 only. Any other value leaves WaterRequirement unassigned.
                Case 0 : oItemPlant.WaterRequirement = "Light"
                Case 1 : oItemPlant.WaterRequirement = "Moderate"
                Case 2 : oItemPlant.WaterRequirement = "Heavy"
            End Select

            'general notes
            oItemPlant.GeneralNotes = oPlant.GeneralNotes
            'plant care
            oItemPlant.PlantCare = oPlant.PlantCare

            ' Copied as stored, with no check that the path exists.
            oItemPlant.ImagePath = oPlant.ImagePath

            ' Added only after every field above has been set, so each entry in the collection is
            ' complete.
            oPlants.Add(oItemPlant)

        Next

        ' Attached once, after the loop, so the report receives the full list in gathering order.
        oReportDoc.PlantCareItems = oPlants

        'project information**************************************************************
        'general
        oReportDoc.CompanyInformation.ShowCompanyInformation = csApp.Settings.MeShowCompanyInformation
        oReportDoc.CompanyInformation.CompanyLogo = csApp.Settings.CompanyLogo
        oReportDoc.CompanyInformation.CompanyName = csApp.Settings.CompanyName
        oReportDoc.CompanyInformation.Address = csApp.Settings.CompanyAddress
        oReportDoc.CompanyInformation.City = csApp.Settings.CompanyCity
        oReportDoc.CompanyInformation.State = csApp.Settings.CompanyState
        oReportDoc.CompanyInformation.Zip = csApp.Settings.CompanyZip
        oReportDoc.CompanyInformation.Phone = csApp.Settings.CompanyPhone
        oReportDoc.CompanyInformation.Fax = csApp.Settings.CompanyFax
        oReportDoc.CompanyInformation.Email = csApp.Settings.CompanyEmail
        ' Property names differ between the two sides: JobNumber feeds SiteJobNumber, the Contact
        ' fields feed the Project fields, and Fees feeds FeesPermits.
        oReportDoc.ProjectInformation.SiteJobNumber = doc.ProjectInformation.JobNumber
        oReportDoc.ProjectInformation.SiteName = doc.ProjectInformation.SiteName
        oReportDoc.ProjectInformation.SiteAddress = doc.ProjectInformation.SiteAddress
        oReportDoc.ProjectInformation.SiteCity = doc.ProjectInformation.SiteCity
        oReportDoc.ProjectInformation.SiteState = doc.ProjectInformation.SiteState
        oReportDoc.ProjectInformation.SiteZip = doc.ProjectInformation.SiteZip
        oReportDoc.ProjectInformation.ProjectContactName = doc.ProjectInformation.ContactName
        oReportDoc.ProjectInformation.ProjectAddress = doc.ProjectInformation.ContactAddress
        oReportDoc.ProjectInformation.ProjectCity = doc.ProjectInformation.ContactCity
        oReportDoc.ProjectInformation.ProjectState = doc.ProjectInformation.ContactState
        oReportDoc.ProjectInformation.ProjectZip = doc.ProjectInformation.ContactZip
        oReportDoc.ProjectInformation.ProjectPhone = doc.ProjectInformation.ContactPhone
        oReportDoc.ProjectInformation.ProjectEmail = doc.ProjectInformation.ContactEmail
        oReportDoc.ProjectInformation.OverheadLabor = doc.ProjectInformation.OverheadLabor
        oReportDoc.ProjectInformation.OverheadMaterials = doc.ProjectInformation.OverheadMaterials
        oReportDoc.ProjectInformation.SalesTax = doc.ProjectInformation.SalesTax
        oReportDoc.ProjectInformation.Profit = doc.ProjectInformation.Profit
        oReportDoc.ProjectInformation.FeesPermits = doc.ProjectInformation.Fees
        oReportDoc.ProjectInformation.DirectLabor = doc.ProjectInformation.DirectLabor
        oReportDoc.ProjectInformation.ContractLabor = doc.ProjectInformation.ContractLabor
        ' Exactly seven custom expense slots, 0 to 6, are copied one to one, descriptions first
        ' and amounts after. Both sides must hold at least seven entries for these indexed
        ' assignments to succeed.
        oReportDoc.ProjectInformation.CustomExpensesDescription(0) = doc.ProjectInformation.CustomExpenseDescription(0)
        oReportDoc.ProjectInformation.CustomExpensesDescription(1) = doc.ProjectInformation.CustomExpenseDescription(1)
        oReportDoc.ProjectInformation.CustomExpensesDescription(2) = doc.ProjectInformation.CustomExpenseDescription(2)
        oReportDoc.ProjectInformation.CustomExpensesDescription(3) = doc.ProjectInformation.CustomExpenseDescription(3)
        oReportDoc.ProjectInformation.CustomExpensesDescription(4) = doc.ProjectInformation.CustomExpenseDescription(4)
        oReportDoc.ProjectInformation.CustomExpensesDescription(5) = doc.ProjectInformation.CustomExpenseDescription(5)
        oReportDoc.ProjectInformation.CustomExpensesDescription(6) = doc.ProjectInformation.CustomExpenseDescription(6)
        oReportDoc.ProjectInformation.CustomExpenses(0) = doc.ProjectInformation.CustomExpense(0)
        oReportDoc.ProjectInformation.CustomExpenses(1) = doc.ProjectInformation.CustomExpense(1)
        oReportDoc.ProjectInformation.CustomExpenses(2) = doc.ProjectInformation.CustomExpense(2)
        oReportDoc.ProjectInformation.CustomExpenses(3) = doc.ProjectInformation.CustomExpense(3)
        oReportDoc.ProjectInformation.CustomExpenses(4) = doc.ProjectInformation.CustomExpense(4)
        oReportDoc.ProjectInformation.CustomExpenses(5) = doc.ProjectInformation.CustomExpense(5)
        oReportDoc.ProjectInformation.CustomExpenses(6) = doc.ProjectInformation.CustomExpense(6)


        'report settings******************************************************************
        oReportDoc.ReportSettings.ReportType = ReportType.PlantCare
        ' The combo box SelectedIndex is passed straight through, so the order of items in each
        ' combo box must match the values the report settings expect.
        oReportDoc.ReportSettings.ReportFormat = cmbReportFormat.SelectedIndex
        oReportDoc.ReportSettings.ReportOutput = cmbReportOutput.SelectedIndex

        ' Report output is based in a temp folder under the application path.
        oReportDoc.BasePath = csApp.Path & "\temp"
        ' A drawing never saved has no folder: Save to File then starts where Save As would.
        oReportDoc.DrawingFileName = If(csApp.ActiveDocument.Path = "", csApp.Settings.LastDrawingPath & "\", "") & csApp.ActiveDocument.FullPath

        'report fields to display
        For i = 0 To 8
            ' Only checked slots add a field, in slot order, so column order follows the slot
            ' order in settings. A key that matches no case below adds nothing.
            If csApp.Settings.MeFieldChecked(i) Then
                Select Case csApp.Settings.MeFieldKey(i)
                    Case "Quantity" : oReportDoc.ReportSettings.Fields.Add(New ReportField(ReportFieldType.Quantity))
                    Case "Description" : oReportDoc.ReportSettings.Fields.Add(New ReportField(ReportFieldType.Description))
                    Case "Part Number" : oReportDoc.ReportSettings.Fields.Add(New ReportField(ReportFieldType.PartNumber))
                    Case "List Price" : oReportDoc.ReportSettings.Fields.Add(New ReportField(ReportFieldType.ListPrice))
                    Case "Discount Rate" : oReportDoc.ReportSettings.Fields.Add(New ReportField(ReportFieldType.DiscountRate))
                    Case "Labor Rate" : oReportDoc.ReportSettings.Fields.Add(New ReportField(ReportFieldType.LaborRate))
                    Case "Wholesale Cost" : oReportDoc.ReportSettings.Fields.Add(New ReportField(ReportFieldType.WholesaleCost))
                    Case "Subtotal" : oReportDoc.ReportSettings.Fields.Add(New ReportField(ReportFieldType.Subtotal))
                    Case "Total" : oReportDoc.ReportSettings.Fields.Add(New ReportField(ReportFieldType.Total))
                End Select
            End If
        Next
        ' The remaining display options are copied from settings as stored, including the switch
        ' for showing plant care general notes.
        oReportDoc.ReportSettings.LandscapeNameDisplay = csApp.Settings.PlantNameType
        oReportDoc.ReportSettings.TaxDirectLabor = csApp.Settings.MeTaxDirectLabor
        oReportDoc.ReportSettings.ApplyDiscountRate = csApp.Settings.MeApplyDiscountRate
        oReportDoc.ReportSettings.ShowPartNumberInMaterialList = csApp.Settings.MeShowPartNumberInMaterialList
        oReportDoc.ReportSettings.ShowPlantCareGeneralNotes = csApp.Settings.MeShowPlantCareGeneralNotes
        'paper size
        If cmbPaperUnits.SelectedIndex = 0 Then
            ' When the paper units combo is at index 0, the stored width and height are used
            ' directly. Otherwise they are treated as millimetres and passed through
            ' convMmToInches first.
            currentPaperSize.Width = csApp.Settings.MePaperWidth
            currentPaperSize.Height = csApp.Settings.MePaperHeight
        Else
            currentPaperSize.Width = convMmToInches(csApp.Settings.MePaperWidth)
            currentPaperSize.Height = convMmToInches(csApp.Settings.MePaperHeight)
        End If
        ' A new SizeF is built from the two components chosen above.
        oReportDoc.ReportSettings.PaperSize = New SizeF(currentPaperSize.Width, currentPaperSize.Height)
        Select Case csApp.Settings.MePaperOrientation
            ' Only 0 and 1 are mapped. Any other stored orientation leaves PaperOrientation as the
            ' report settings already hold it.
            Case 0 : oReportDoc.ReportSettings.PaperOrientation = ReportPaperOrientation.Portrait
            Case 1 : oReportDoc.ReportSettings.PaperOrientation = ReportPaperOrientation.Landscape
        End Select
        ' Font and every title, group, column, item-type and item color are copied unchanged from
        ' settings.
        oReportDoc.ReportSettings.ReportFontName = csApp.Settings.MeFont
        oReportDoc.ReportSettings.TitleBackgroundColor = csApp.Settings.MeTitleBackgroundColor
        oReportDoc.ReportSettings.TitleTextColor = csApp.Settings.MeTitleTextColor
        oReportDoc.ReportSettings.GroupBackgroundColor = csApp.Settings.MeGroupBackgroundColor
        oReportDoc.ReportSettings.GroupTextColor = csApp.Settings.MeGroupTextColor
        oReportDoc.ReportSettings.ColumnBackgroundColor = csApp.Settings.MeColumnBackgroundColor
        oReportDoc.ReportSettings.ColumnTextColor = csApp.Settings.MeColumnTextColor
        oReportDoc.ReportSettings.ItemTypeBackgroundColor = csApp.Settings.MeItemTypeBackgroundColor
        oReportDoc.ReportSettings.ItemTypeTextColor = csApp.Settings.MeItemTypeTextColor
        oReportDoc.ReportSettings.ItemBackgroundColor = csApp.Settings.MeItemBackgroundColor
        oReportDoc.ReportSettings.ItemTextColor = csApp.Settings.MeItemTextColor
        oReportDoc.ReportSettings.HighlightAlternatingItems = csApp.Settings.MeHighlightAlternatingItems
        oReportDoc.ReportSettings.ItemHighlightColor = csApp.Settings.MeItemHighlightColor
        oReportDoc.ReportSettings.ShowGrid = csApp.Settings.MeShowGrid
        'for other field label options
        oReportDoc.ReportSettings.FieldLabels.MaterialTakeoff = csApp.Settings.MeFieldLabelMaterialTakeoff
        ' The full set of labels is copied, including estimate and cost labels that have nothing
        ' to do with plant care, so the report settings always carry every label.
        oReportDoc.ReportSettings.FieldLabels.EstimateProposal = csApp.Settings.MeFieldLabelEstimateProposal
        oReportDoc.ReportSettings.FieldLabels.PlantCareTitle = csApp.Settings.MeFieldLabelPlantCareTitle
        oReportDoc.ReportSettings.FieldLabels.Irrigation = csApp.Settings.MeFieldLabelIrrigation
        oReportDoc.ReportSettings.FieldLabels.Landscape = csApp.Settings.MeFieldLabelLandscape
        oReportDoc.ReportSettings.FieldLabels.Lighting = csApp.Settings.MeFieldLabelLighting
        oReportDoc.ReportSettings.FieldLabels.Drainage = csApp.Settings.MeFieldLabelDrainage
        oReportDoc.ReportSettings.FieldLabels.General = csApp.Settings.MeFieldLabelGeneral
        oReportDoc.ReportSettings.FieldLabels.Quantity = csApp.Settings.MeFieldLabelQuantity
        oReportDoc.ReportSettings.FieldLabels.Description = csApp.Settings.MeFieldLabelDescription
        oReportDoc.ReportSettings.FieldLabels.PartNumber = csApp.Settings.MeFieldLabelPartNumber
        oReportDoc.ReportSettings.FieldLabels.ListPrice = csApp.Settings.MeFieldLabelListPrice
        oReportDoc.ReportSettings.FieldLabels.DiscountRate = csApp.Settings.MeFieldLabelDiscountRate
        oReportDoc.ReportSettings.FieldLabels.LaborRate = csApp.Settings.MeFieldLabelLaborRate
        oReportDoc.ReportSettings.FieldLabels.WholesaleCost = csApp.Settings.MeFieldLabelWholesaleCost
        oReportDoc.ReportSettings.FieldLabels.Subtotal = csApp.Settings.MeFieldLabelSubtotal
        oReportDoc.ReportSettings.FieldLabels.Total = csApp.Settings.MeFieldLabelTotal
        oReportDoc.ReportSettings.FieldLabels.MaterialCost = csApp.Settings.MeFieldLabelMaterialCost
        oReportDoc.ReportSettings.FieldLabels.OverheadForMaterials = csApp.Settings.MeFieldLabelOverheadForMaterials
        oReportDoc.ReportSettings.FieldLabels.DirectLabor = csApp.Settings.MeFieldLabelDirectLabor
        oReportDoc.ReportSettings.FieldLabels.ContractLabor = csApp.Settings.MeFieldLabelContractLabor
        oReportDoc.ReportSettings.FieldLabels.OverheadForLabor = csApp.Settings.MeFieldLabelOverheadForLabor
        oReportDoc.ReportSettings.FieldLabels.FeesPermits = csApp.Settings.MeFieldLabelFeesPermits
        oReportDoc.ReportSettings.FieldLabels.SalesTax = csApp.Settings.MeFieldLabelSalesTax
        oReportDoc.ReportSettings.FieldLabels.FooterSubtotal = csApp.Settings.MeFieldLabelFooterSubtotal
        oReportDoc.ReportSettings.FieldLabels.Profit = csApp.Settings.MeFieldLabelProfit
        oReportDoc.ReportSettings.FieldLabels.GrandTotal = csApp.Settings.MeFieldLabelGrandTotal
        ' The plant-specific labels head the fields decoded in the loop above.
        oReportDoc.ReportSettings.FieldLabels.CommonName = csApp.Settings.MeFieldLabelCommonName
        oReportDoc.ReportSettings.FieldLabels.BotanicalName = csApp.Settings.MeFieldLabelBotanicalName
        oReportDoc.ReportSettings.FieldLabels.ClimateZone = csApp.Settings.MeFieldLabelClimateZone
        oReportDoc.ReportSettings.FieldLabels.PlantType = csApp.Settings.MeFieldLabelPlantType
        oReportDoc.ReportSettings.FieldLabels.WaterRequirement = csApp.Settings.MeFieldLabelWaterRequirement
        oReportDoc.ReportSettings.FieldLabels.Exposure = csApp.Settings.MeFieldLabelExposure
        oReportDoc.ReportSettings.FieldLabels.SoilPreference = csApp.Settings.MeFieldLabelSoilPreference
        oReportDoc.ReportSettings.FieldLabels.MatureHeight = csApp.Settings.MeFieldLabelMatureHeight
        oReportDoc.ReportSettings.FieldLabels.MatureDiameter = csApp.Settings.MeFieldLabelMatureDiameter
        oReportDoc.ReportSettings.FieldLabels.GrowthRate = csApp.Settings.MeFieldLabelGrowthRate
        oReportDoc.ReportSettings.FieldLabels.LifeSpan = csApp.Settings.MeFieldLabelLifeSpan
        oReportDoc.ReportSettings.FieldLabels.FireResistance = csApp.Settings.MeFieldLabelFireResistance
        oReportDoc.ReportSettings.FieldLabels.FoliageColor = csApp.Settings.MeFieldLabelFoliageColor
        oReportDoc.ReportSettings.FieldLabels.FallColor = csApp.Settings.MeFieldLabelFallColor
        oReportDoc.ReportSettings.FieldLabels.FlowerColor = csApp.Settings.MeFieldLabelFlowerColor
        oReportDoc.ReportSettings.FieldLabels.FlowerSize = csApp.Settings.MeFieldLabelFlowerSize
        oReportDoc.ReportSettings.FieldLabels.FlowerSeason = csApp.Settings.MeFieldLabelFlowerSeason
        oReportDoc.ReportSettings.FieldLabels.Fragrance = csApp.Settings.MeFieldLabelFragrance


        ' Runs only after the plant list, company, project and report settings have all been
        ' assigned.
        oReportDoc.CalculateReport()

        ' The progress bar is set to full and then closed.
        SetProgress(100, "")
        CloseProgress()
        ' The form, hidden since the start, is closed instead of being shown again.
        Me.Close()

    End Sub

#End Region

End Class
