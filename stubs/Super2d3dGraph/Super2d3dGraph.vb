' STAND-IN: a small replacement for the Super2d3dGraph chart control, which no package registry
' serves. It keeps only the members the add-in sets and calls; its drawing hands on to ZedGraph.
' Series are drawn as columns, bars, pie slices or points by Style (a 3D style draws as its 2D
' kind), and the drawing is Image, which the control also shows. Properties that change nothing
' visible are plain properties.
Imports System.Drawing.Drawing2D
Imports ZedGraph

Namespace Super2d3dGraphLibrary

    Public Enum STYLE2D3D
        Bar2D = 0
        VerticalBar2D = 1
        Pie2D = 2
        MultiCylinder3D = 3
        Pie3D = 4
        STYLEColumn3D = 5
        STYLEBar3D = 6
        STYLEPie3D = 7
        STYLECone3D = 8
        STYLEStackedColumn3D = 9
        STYLEPoint3D = 10
    End Enum

    Public Enum SCALEMODE
        AutoScale = 0
        ManualScale = 1
        SCALEMODEMINMAX = 2
    End Enum

    Public Enum STYLEBACKGROUND
        STYLEBACKGROUNDSOLID = 0
        STYLEBACKGROUNDTRANSPARENT = 1
    End Enum

    Public Enum STYLEPOINT
        STYLEPOINTSPHERE = 0
        STYLEPOINTREGULARCUBE = 1
    End Enum

    Public Enum STYLEWALLBACKGROUND
        STYLEWALLBACKGROUNDSOLID = 0
        STYLEWALLBACKGROUNDNONE = 1
    End Enum

    Public Enum STYLEWALLS
        STYLEWALLDEFAULT = 0
        STYLEWALLNONE = 1
    End Enum

    Public Enum STYLECAPTION
        STYLECAPTIONNONE = 0
        STYLECAPTIONVALUE = 1
    End Enum

    Public Enum STYLECAPTIONLOCATION
        STYLECAPTIONLOCATIONINSIDEEND = 0
        STYLECAPTIONLOCATIONOUTSIDEEND = 1
    End Enum

    Public Enum STYLEALIGNMENT
        STYLEALIGNMENTDEFAULT = 0
    End Enum

    Public Enum STYLEYAXISLOCATION
        STYLEYAXISLOCATIONLEFT = 0
    End Enum

    Public Enum LANGUAGE
        LANGUAGEENGLISH = 0
    End Enum

    Public Enum CALCULATION
        CALCULATIONNONE = 0
    End Enum

    ''' <summary>
    ''' Builds point series for the point style: AddPoint adds to the current series, NewSerie
    ''' starts the next one.
    ''' </summary>
    Public Class SeriesFactory
        Private ReadOnly Series As New List(Of ArrayList) From {New ArrayList}

        Public Sub AddPoint(ByVal X As Double, ByVal Y As Double)
            Series(Series.Count - 1).Add(New PointF(CSng(X), CSng(Y)))
        End Sub

        Public Sub NewSerie()
            Series.Add(New ArrayList)
        End Sub

        Public Sub ApplyTo(ByVal Graph As Super2d3dGraph)
            Graph.Series = Series.ToArray()
        End Sub
    End Class

    Public Class Super2d3dGraph
        Inherits UserControl

        Private pAutoRefresh As Boolean

        ''' <summary>
        ''' One ArrayList of values a series (PointF values for the point style).
        ''' </summary>
        Public Property Series As ArrayList()
        ''' <summary>
        ''' One ArrayList of colours a series, a colour an item.
        ''' </summary>
        Public Property ItemColors As ArrayList()
        Public Property SeriesColor As Color()
        Public Property ItemsLegend As String()
        Public Property SeriesLegend As String()
        Public Property Style As STYLE2D3D
        Public Property Title As String
        Public Property TitleFont As Font = New Font("Arial", 24)
        Public Property ShowLegend As Boolean
        Public Property ShowItemsLegend As Boolean
        Public Property ShowValues As Boolean
        Public Property ValuesFormat As String = "N"
        Public Property ValuesFont As Font = New Font("Arial", 18)
        Public Property ShowXAxis As Boolean
        Public Property ShowYAxis As Boolean
        Public Property YAxisNumericFormat As String = "N"
        Public Property YAxisScaleMode As SCALEMODE
        Public Property YAxisScaleMinimum As Single
        Public Property YAxisScaleMaximum As Single
        Public Property XAxisScaleMode As SCALEMODE
        Public Property XAxisScaleMinimum As Single
        Public Property XAxisScaleMaximum As Single
        Public Property XAxisLabelsRotated90 As Boolean
        Public Property SeriesPointSize As Integer()
        Public Property Image As Image

        Public Property BackStyle As STYLEBACKGROUND
        Public Property BorderColor As Color
        Public Property BubbleMaxRadius As Integer
        Public Property BuiltinDialogAllowed As Boolean
        Public Property BuiltinDialogLanguage As LANGUAGE
        Public Property Calculation As CALCULATION
        Public Property CastShadows As Boolean
        Public Property ChartInnerRectangle As Rectangle
        Public Property CompositeMode As Boolean
        Public Property DataTableBackColor As Color
        Public Property DataTableColor As Color
        Public Property DataTableFont As Font
        Public Property DataTableLastIndex As Integer
        Public Property DataTableStartIndex As Integer
        Public Property DataTableText As String
        Public Property Depth As Integer
        Public Property GanttSetToday As Date
        Public Property GanttSetTodayLabel As String
        Public Property GaugeBackStyle As Object
        Public Property GaugeBigTickStyle As Object
        Public Property GaugeBorderStyle As Object
        Public Property GaugeCentralCircleBackStyle As Object
        Public Property GaugeCentralCircleBorderStyle As Object
        Public Property GaugeCentralCircleRadius As Object
        Public Property GaugeMarginFactor As Single
        Public Property GaugeNeedleStyle As Object
        Public Property GaugeSmallTickStyle As Object
        Public Property GridBackgroundImage As Image
        Public Property GridBackgroundImageTransparency As Integer
        Public Property HoleSize As Integer
        Public Property HotSpotBackColor As Color
        Public Property HotSpotColor As Color
        Public Property HotSpotDateTimeFormat As String
        Public Property HotSpotNumericFormat As String
        Public Property HotSpotsEnabled As Boolean
        Public Property HotSpotShowCross As Boolean
        Public Property HotSpotTooltips As Object
        Public Property ItemsHighlight As Object
        Public Property LegendAlignment As STYLEALIGNMENT
        Public Property LegendBackColor As Color
        Public Property LegendColor As Color
        Public Property LegendFont As Font
        Public Property LegendText As String
        Public Property LicenseeIdentifier As String
        Public Property MarginBottom As Integer
        Public Property MarginLeft As Integer
        Public Property MarginRight As Integer
        Public Property MarginTop As Integer
        Public Property MarkHighest As Boolean
        Public Property MarkLowest As Boolean
        Public Property PointSize As Integer
        Public Property PointStyle As STYLEPOINT
        Public Property Quality As SmoothingMode
        Public Property Resolution As Integer
        Public Property SeriesBorderStyle As Object
        Public Property SeriesFillStyle As Object
        Public Property SeriesLineStyle As Object
        Public Property SeriesPictures As Object
        Public Property SeriesPointStyle As STYLEPOINT()
        Public Property ShadowColored As Boolean
        Public Property ShadowOffset As Integer
        Public Property ShadowSmooth As Boolean
        Public Property ShowDataTable As Boolean
        Public Property ShowDividersX As Boolean
        Public Property ShowDividersZ As Boolean
        Public Property ShowLegendInDataTable As Boolean
        Public Property ShowPoints As Boolean
        Public Property ShowSolidColors As Boolean
        Public Property ShowSurface As Boolean
        Public Property ShowValuesMax As Double
        Public Property ShowValuesMin As Double
        Public Property ShowZAxis As Boolean
        Public Property SlantX As Single
        Public Property SlantY As Single
        Public Property Thickness As Single
        Public Property TitleColor As Color
        Public Property ValuesAlignment As StringAlignment
        Public Property ValuesBackColor As Color
        Public Property ValuesCaptions As String()
        Public Property ValuesColor As Color
        Public Property ValuesLocationStyle As STYLECAPTIONLOCATION
        Public Property ValuesStyle As STYLECAPTION
        Public Property WallsBackColorPrincipal As Color
        Public Property WallsBackColorSecondary As Color
        Public Property WallsBackStyle As STYLEWALLBACKGROUND
        Public Property WallStyle As STYLEWALLS
        Public Property XAxisAngle As Single
        Public Property XAxisColor As Color
        Public Property XAxisDividersCount As Long
        Public Property XAxisHeight As Integer
        Public Property XAxisLabelsRotated As Boolean
        Public Property XAxisNumericFormat As String
        Public Property XAxisScaleMaximumDateTime As Date
        Public Property XAxisScaleMinimumDateTime As Date
        Public Property XAxisTickLength As Integer
        Public Property XAxisTitle As String
        Public Property XAxisTitleFont As Font
        Public Property XAxisValuesFont As Font
        Public Property YAxisAngle As Single
        Public Property YAxisColor As Color
        Public Property YAxisDividersCount As Long
        Public Property YAxisIndicators As Object
        Public Property YAxisLabelsRotated As Boolean
        Public Property YAxisLeftWidth As Integer
        Public Property YAxisLocation As STYLEYAXISLOCATION
        Public Property YAxisRightWidth As Integer
        Public Property YAxisShowDividers As Boolean
        Public Property YAxisTickLength As Integer
        Public Property YAxisTitle As String
        Public Property YAxisTitleFont As Font
        Public Property YAxisValuesFont As Font
        Public Property ZAxisAngle As Single
        Public Property ZAxisColor As Color
        Public Property ZAxisDividersCount As Long
        Public Property ZAxisNumericFormat As String
        Public Property ZAxisScaleMaximum As Single
        Public Property ZAxisScaleMinimum As Single
        Public Property ZAxisScaleMode As SCALEMODE
        Public Property ZAxisShowDividers As Boolean
        Public Property ZAxisTickLength As Integer
        Public Property ZAxisTitle As String
        Public Property ZAxisTitleFont As Font
        Public Property ZAxisValuesFont As Font

        ''' <summary>
        ''' Setting it to True draws the chart at once.
        ''' </summary>
        Public Property AutoRefresh As Boolean
            Get
                Return pAutoRefresh
            End Get
            Set(ByVal value As Boolean)
                pAutoRefresh = value
                If value Then RefreshChart()
            End Set
        End Property

        Public Sub Reset(ByVal All As Boolean)
            Series = Nothing
            ItemColors = Nothing
            SeriesColor = Nothing
            ItemsLegend = Nothing
            SeriesLegend = Nothing
        End Sub

        Private ReadOnly Property IsPie() As Boolean
            Get
                Return Style = STYLE2D3D.Pie2D Or Style = STYLE2D3D.Pie3D Or Style = STYLE2D3D.STYLEPie3D
            End Get
        End Property

        Private ReadOnly Property IsHorizontal() As Boolean
            Get
                Return Style = STYLE2D3D.VerticalBar2D Or Style = STYLE2D3D.STYLEBar3D
            End Get
        End Property

        ''' <summary>
        ''' Draws Series into Image at the control's size and shows it.
        ''' </summary>
        Public Sub RefreshChart()
            If Width < 1 Or Height < 1 Then Exit Sub
            Dim Pane As New GraphPane(New RectangleF(0, 0, Width, Height), If(Title, "").Trim, "", "")
            Pane.IsFontsScaled = False
            Pane.Title.FontSpec.Size = TitleFont.Size
            Pane.Legend.IsVisible = ShowLegend Or (IsPie And ShowItemsLegend)
            Pane.XAxis.IsVisible = ShowXAxis
            Pane.YAxis.IsVisible = ShowYAxis
            If Series IsNot Nothing Then
                If IsPie Then
                    AddSlices(Pane)
                ElseIf Style = STYLE2D3D.STYLEPoint3D Then
                    AddPoints(Pane)
                Else
                    AddBars(Pane)
                End If
            End If
            Dim Picture As New Bitmap(Width, Height)
            Using G As Graphics = Graphics.FromImage(Picture)
                Pane.AxisChange(G)
                Pane.Draw(G)
            End Using
            Image = Picture
            Invalidate()
        End Sub

        Private Function ValueText(ByVal Value As Object) As String
            Return CDbl(Value).ToString(ValuesFormat)
        End Function

        Private Function ColorOf(ByVal Colors As IList, ByVal Index As Integer) As Color
            If Colors IsNot Nothing AndAlso Index < Colors.Count Then Return CType(Colors(Index), Color)
            Return Color.SteelBlue
        End Function

        Private Sub AddSlices(ByVal Pane As GraphPane)
            For Index As Integer = 0 To Series(0).Count - 1
                Dim Label As String = If(ItemsLegend IsNot Nothing AndAlso Index < ItemsLegend.Length, ItemsLegend(Index), "")
                If ShowValues Then Label = Label & " " & ValueText(Series(0)(Index))
                Dim Slice As PieItem = Pane.AddPieSlice(CDbl(Series(0)(Index)), ColorOf(SeriesColor, Index), 0, Label)
                Slice.LabelType = PieLabelType.Name
            Next
        End Sub

        Private Sub AddPoints(ByVal Pane As GraphPane)
            For Index As Integer = 0 To Series.Length - 1
                Dim Points As New PointPairList
                For Each Point As PointF In Series(Index)
                    Points.Add(Point.X, Point.Y)
                Next
                Dim Line As LineItem = Pane.AddCurve("", Points, ColorOf(SeriesColor, Index), If(Index = 0, SymbolType.Circle, SymbolType.Square))
                Line.Line.IsVisible = False
                Line.Symbol.Fill = New Fill(ColorOf(SeriesColor, Index))
                If SeriesPointSize IsNot Nothing AndAlso Index < SeriesPointSize.Length Then Line.Symbol.Size = SeriesPointSize(Index)
            Next
            Pane.XAxis.Scale.Min = XAxisScaleMinimum
            Pane.XAxis.Scale.Max = XAxisScaleMaximum
            Pane.YAxis.Scale.Min = YAxisScaleMinimum
            Pane.YAxis.Scale.Max = YAxisScaleMaximum
        End Sub

        ''' <summary>
        ''' Each item takes its colour from ItemColors, else its series from SeriesColor.
        ''' </summary>
        Private Sub AddBars(ByVal Pane As GraphPane)
            Dim ValueAxis As Axis = If(IsHorizontal, CType(Pane.XAxis, Axis), Pane.YAxis)
            Dim LabelAxis As Axis = If(IsHorizontal, CType(Pane.YAxis, Axis), Pane.XAxis)
            Pane.BarSettings.Base = If(IsHorizontal, BarBase.Y, BarBase.X)
            If Style = STYLE2D3D.STYLEStackedColumn3D Then Pane.BarSettings.Type = BarType.Stack
            LabelAxis.Type = AxisType.Text
            LabelAxis.Scale.TextLabels = ItemsLegend
            ValueAxis.Scale.Format = YAxisNumericFormat
            If YAxisScaleMaximum > YAxisScaleMinimum Then
                ValueAxis.Scale.Min = YAxisScaleMinimum
                ValueAxis.Scale.Max = YAxisScaleMaximum
            End If
            For SeriesIndex As Integer = 0 To Series.Length - 1
                If Series(SeriesIndex) Is Nothing Then Continue For
                Dim Points As New PointPairList
                Dim Colors As New List(Of Color)
                For Index As Integer = 0 To Series(SeriesIndex).Count - 1
                    Dim Value As Double = CDbl(Series(SeriesIndex)(Index))
                    Points.Add(If(IsHorizontal, Value, Index + 1), If(IsHorizontal, Index + 1, Value), Index)
                    If ItemColors IsNot Nothing AndAlso SeriesIndex < ItemColors.Length Then
                        Colors.Add(ColorOf(ItemColors(SeriesIndex), Index))
                    Else
                        Colors.Add(ColorOf(SeriesColor, SeriesIndex))
                    End If
                    If ShowValues Then
                        Dim Caption As New TextObj(ValueText(Value), Points(Index).X, Points(Index).Y)
                        Caption.Location.AlignH = If(IsHorizontal, AlignH.Left, AlignH.Center)
                        Caption.Location.AlignV = If(IsHorizontal, AlignV.Center, AlignV.Bottom)
                        Caption.FontSpec.Size = ValuesFont.Size
                        Caption.FontSpec.Border.IsVisible = False
                        Pane.GraphObjList.Add(Caption)
                    End If
                Next
                Dim Legend As String = If(SeriesLegend IsNot Nothing AndAlso SeriesIndex < SeriesLegend.Length, SeriesLegend(SeriesIndex), "")
                Dim Bars As BarItem = Pane.AddBar(Legend, Points, ColorOf(SeriesColor, SeriesIndex))
                If Colors.Count = 1 Then Colors.Add(Colors(0))
                Bars.Bar.Fill = New Fill(Colors.ToArray())
                Bars.Bar.Fill.Type = FillType.GradientByZ
                Bars.Bar.Fill.SecondaryValueGradientColor = Color.Empty
                Bars.Bar.Fill.RangeMin = 0
                Bars.Bar.Fill.RangeMax = Math.Max(1, Colors.Count - 1)
            Next
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If Image IsNot Nothing Then e.Graphics.DrawImage(Image, 0, 0)
        End Sub
    End Class

End Namespace
