' A water source of meter or pump type, with meter flow/loss data, a service line pipe, pressures
' and pump pricing. Its SymbolReference ties DataVisual into that reference's EntityVisual, and
' RecommendedFlow picks the maximum flow that matches Type. Save writes a type tag followed by a
' fixed field sequence, including the nested pipe block, and Load reads the same sequence back
' after the tag, with UseRecommendedFlow only for revisions above 74. Update and PrintGDIPlus draw
' nothing.
#Region " Option Statements "

Option Explicit On
Option Strict On

#End Region

Imports Xceed.Wpf.Toolkit
Imports System.Windows.Media
Imports System.Math
Imports System.Collections.ObjectModel

Public Class CsWaterSource

    Inherits CsDataObject

#Region "Declarations"

    Public WaterSourceId As Integer = 1
    Public Type As CsWaterSourceType = CsWaterSourceType.Meter
    Public Symbol As String = "1"
    Public Color As System.Windows.Media.Color = Colors.Black
    Public Meter As New CsMeter
    Public StaticPressure As Double
    Public Elevation As Double
    Public ServiceLinePipe As New CsPipe
    Public ServiceLineLength As Double
    Public OverrideFlow As Boolean
    Public MaximumMeterFlow As Double
    Public MeterPressure As Double
    Public Velocity As Double = 5 'default value
    Public PumpListPrice As Double
    Public PumpDiscountRate As Double
    Public PumpLaborRate As Double
    Public PumpPartNumber As String = ""
    Public PumpTiedAssembly As String = ""
    Public MaximumPumpFlow As Double
    Public PumpPressure As Double
    Public Flow As Double
    Public ActualPressure As Double
    Public PressureLoss As Double
    Public UseRecommendedFlow As Boolean
    Private pSymRef As CsSymbolReference

#End Region

#Region "Constructor"

    Public Sub New()
        'set default transformation
        DataVisual.Transform = New ScaleTransform(1, -1, 0, 0)
    End Sub

#End Region

#Region "Public Properties"

    Public Property SymbolReference() As CsSymbolReference
        Get
            Return pSymRef
        End Get
        Set(ByVal value As CsSymbolReference)
            ' The visual is removed from the current reference before the new one is stored,
            ' because a WPF visual can have only one parent; setting Nothing detaches it, and the
            ' Add in the Try then fails silently.
            If pSymRef IsNot Nothing Then pSymRef.EntityVisual.Children.Remove(DataVisual)
            pSymRef = value
            Try
                'add visual to entity visual collection
                pSymRef.EntityVisual.Children.Add(DataVisual)
            Catch ex As Exception
            End Try
        End Set
    End Property

    Public ReadOnly Property Point() As System.Windows.Point
        Get
            Return SymbolReference.InsertionPoint
        End Get
    End Property

    ''' <summary>
    ''' Meter sources give MaximumMeterFlow; every other type gives MaximumPumpFlow.
    ''' </summary>
    Public ReadOnly Property RecommendedFlow() As Double
        Get
            If Type = CsWaterSourceType.Meter Then
                Return MaximumMeterFlow
            Else
                Return MaximumPumpFlow
            End If
        End Get
    End Property

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' The fields must stay in the order Load reads them; the numbered comments mark the matching
    ''' reads there. Flow, ActualPressure and PressureLoss are not stored.
    ''' </summary>
    Friend Overrides Sub Save(ByRef bw As System.IO.BinaryWriter)
        bw.Write("CsWaterSource")           '00
        bw.Write(Key)                       '01
        bw.Write(Description)               '02
        bw.Write(WaterSourceId)             '03
        ' With Option Strict On, the enum is written through its integer value, which Load reads
        ' back as Int32 and casts.
        bw.Write(Type)                      '04
        bw.Write(Symbol)                    '05
        bw.Write(Color.R)                   '06
        bw.Write(Color.G)                   '07
        bw.Write(Color.B)                   '08
        bw.Write(Meter.Key)
        bw.Write(Meter.Description)
        ' The count comes before the flow/loss triples so Load knows how many to read; a count of
        ' zero writes none.
        bw.Write(Meter.Performance.Count)
        For Each fl As CsFlowLoss In Meter.Performance
            bw.Write(fl.Key)
            bw.Write(fl.Flow)
            bw.Write(fl.Loss)
        Next
        bw.Write(StaticPressure)
        bw.Write(Elevation)
        ServiceLinePipe.Save(bw)
        bw.Write(ServiceLineLength)
        bw.Write(OverrideFlow)
        bw.Write(MaximumMeterFlow)
        bw.Write(MeterPressure)
        bw.Write(Velocity)
        bw.Write(PumpListPrice)
        bw.Write(PumpDiscountRate)
        bw.Write(PumpLaborRate)
        bw.Write(PumpPartNumber)
        bw.Write(PumpTiedAssembly)
        bw.Write(MaximumPumpFlow)
        bw.Write(PumpPressure)
        bw.Write(UseRecommendedFlow)
    End Sub

    Friend Overrides Sub Load(ByRef br As System.IO.BinaryReader, ByVal rev As Integer)
        Key = br.ReadString                         '01
        Description = br.ReadString                 '02
        WaterSourceId = br.ReadInt32                '03
        Type = CType(br.ReadInt32, CsWaterSourceType) '04
        Symbol = br.ReadString                      '05
        Color = System.Windows.Media.Color.FromRgb(br.ReadByte, br.ReadByte, br.ReadByte) '06-08
        Meter.Key = br.ReadString                   '09
        Meter.Description = br.ReadString           '10
        Dim cnt As Integer = br.ReadInt32           '11
        For j As Integer = 1 To cnt
            Dim fl As New CsFlowLoss
            fl.Key = br.ReadString
            fl.Flow = br.ReadDouble
            fl.Loss = br.ReadDouble
            Meter.Performance.Add(fl)
        Next
        StaticPressure = br.ReadDouble
        Elevation = br.ReadDouble
        ' Reads and discards one string before passing the stream to ServiceLinePipe.Load, so the
        ' pipe's block must begin with a string that its own Load does not read.
        br.ReadString()
        ServiceLinePipe.Load(br, rev)
        ServiceLineLength = br.ReadDouble
        OverrideFlow = br.ReadBoolean
        MaximumMeterFlow = br.ReadDouble
        MeterPressure = br.ReadDouble
        Velocity = br.ReadDouble
        PumpListPrice = br.ReadDouble
        PumpDiscountRate = br.ReadDouble
        PumpLaborRate = br.ReadDouble
        PumpPartNumber = br.ReadString
        PumpTiedAssembly = br.ReadString
        MaximumPumpFlow = br.ReadDouble
        PumpPressure = br.ReadDouble
        ' Older files lack this Boolean, so it keeps its current value, False on a new object.
        If rev > 74 Then
            UseRecommendedFlow = br.ReadBoolean
        End If
    End Sub

    ''' <summary>
    ''' Key, Description, UseRecommendedFlow, the hydraulic results and SymbolReference are not
    ''' copied. Meter goes through Meter.Clone(), but ServiceLinePipe is assigned directly.
    ''' </summary>
    Public Function Clone() As CsWaterSource
        Dim n As New CsWaterSource
        n.WaterSourceId = WaterSourceId
        n.Type = Type
        n.Symbol = Symbol
        n.Color = Color
        n.Meter = Meter.Clone()
        n.StaticPressure = StaticPressure
        n.Elevation = Elevation
        n.ServiceLinePipe = ServiceLinePipe
        n.ServiceLineLength = ServiceLineLength
        n.OverrideFlow = OverrideFlow
        n.MaximumMeterFlow = MaximumMeterFlow
        n.MeterPressure = MeterPressure
        n.Velocity = Velocity
        n.PumpListPrice = PumpListPrice
        n.PumpDiscountRate = PumpDiscountRate
        n.PumpLaborRate = PumpLaborRate
        n.PumpPartNumber = PumpPartNumber
        n.PumpTiedAssembly = PumpTiedAssembly
        n.MaximumPumpFlow = MaximumPumpFlow
        n.PumpPressure = PumpPressure
        n.LegendColor = LegendColor
        n.LegendLineStyle = LegendLineStyle
        n.LegendLineThickness = LegendLineThickness
        n.LegendLineScale = LegendLineScale
        Return n
    End Function

    ''' <summary>
    ''' Both drawing overrides have empty bodies, so a water source renders nothing through them.
    ''' </summary>
    Friend Overrides Sub Update(ByRef dc As System.Windows.Media.DrawingContext, ByVal UpdateType As CsUpdateType)
    End Sub

    Public Overrides Sub PrintGDIPlus(ByRef g As System.Drawing.Graphics)
    End Sub

#End Region

End Class
