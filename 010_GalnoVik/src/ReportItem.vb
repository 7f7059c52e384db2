''' <summary>
''' Holds one priced line of a report and works out its money values each time they are read. The
''' value is the list price, less the discount when the shared setting applies it, plus labor, times
''' quantity. Nothing is cached, so changing an input field changes every total at once.
''' </summary>
Public Class ReportItem
	Public GroupId As Integer
	Public ItemType As Integer
	Public ItemTypeName As String = ""
	Public ItemRecordKey As String = ""
	Public SType As Integer

	Public Quantity As Double
	Public QuantityUnitLabel As String = ""

	Private pDescription As String = ""
	Public PartNumber As String = ""
	Public ListPrice As Single
	Public DiscountRate As Single
	Public LaborRate As Single

	Private pWholesaleCost As Single
	Private pSubTotalWithLabor As Single
	Private pSubTotalWithoutLabor As Single
	Private pTotalWithLabor As Single
	Private pTotalWithoutLabor As Single

	Public ReadOnly Property QuantityDescription() As String
		Get
			' Rounds to two places and converts to text implicitly, so 2.456 with the label "ft"
			' reads "2.46 ft".
			Dim quantityStr As String = Math.Round(Quantity, 2)
			If QuantityUnitLabel <> "" Then quantityStr &= " " & QuantityUnitLabel
			Return quantityStr
		End Get
	End Property

	Public Property Description() As String
		Get
			Description = pDescription
		End Get
		Set(ByVal value As String)
			pDescription = value
		End Set
	End Property

	Public ReadOnly Property WholesaleCost()
		Get
			' The discount is a percentage, so a list price of 100 at rate 15 gives 85. A zero or
			' negative rate, or the setting turned off, leaves the list price unchanged.
			Select Case modMain.Settings.ApplyDiscountRate
				Case True
					If DiscountRate > 0 Then
						Return ListPrice - (ListPrice * (DiscountRate / 100))
					Else
						Return ListPrice
					End If
				Case False
					Return ListPrice
			End Select
		End Get
	End Property

	'Price
	Public ReadOnly Property SubTotalWithoutLabor()
		Get
			SubTotalWithoutLabor = WholesaleCost
		End Get
	End Property

	Public ReadOnly Property SubTotalWithLabor()
		Get
			SubTotalWithLabor = LaborRate + WholesaleCost
		End Get
	End Property

	'Price * Quantity
	Public ReadOnly Property TotalWithoutLabor()
		Get
			TotalWithoutLabor = SubTotalWithoutLabor * Quantity
		End Get
	End Property

	Public ReadOnly Property TotalWithLabor()
		Get
			' Labor is added per unit before multiplying, so labor 10, cost 85 and quantity 3 give
			' 285.
			TotalWithLabor = SubTotalWithLabor * Quantity
		End Get
	End Property

	Public Function makeCopy() As ReportItem
		'Used to duplicate this ReportItem so values such as Quantity can be modified in a scope created copy
		makeCopy = New ReportItem
		' Only the input fields are copied, and every derived price is worked out again from them
		' on the copy.
		makeCopy.GroupId = Me.GroupId
		makeCopy.ItemType = Me.ItemType
		makeCopy.ItemTypeName = Me.ItemTypeName
		makeCopy.ItemRecordKey = Me.ItemRecordKey
		makeCopy.SType = Me.SType
		makeCopy.Quantity = Me.Quantity
		makeCopy.QuantityUnitLabel = Me.QuantityUnitLabel
		makeCopy.Description = Me.Description
		makeCopy.PartNumber = Me.PartNumber
		makeCopy.ListPrice = Me.ListPrice
		makeCopy.DiscountRate = Me.DiscountRate
		makeCopy.LaborRate = Me.LaborRate
	End Function

End Class
