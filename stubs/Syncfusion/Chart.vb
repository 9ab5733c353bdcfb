' Stand-in for Syncfusion's Windows Forms chart, which no registry here serves: only what Form1 calls,
' drawn by ZedGraph.
Namespace Syncfusion.Windows.Forms.Chart

    Public Class ChartControl
        Inherits ZedGraphControl

        Public ReadOnly Series As New List(Of ChartSeries)
        Public ReadOnly PrimaryXAxis As New ChartAxis

        Protected Overrides Sub OnPaint(e As System.Windows.Forms.PaintEventArgs)
            Dim pane = GraphPane, a = PrimaryXAxis, isDate = a.ValueType = ChartValueType.DateTime, colors As New ColorSymbolRotator
            pane.CurveList.Clear()
            pane.GraphObjList.Clear()
            For Each s In Series
                Dim m = s.SeriesModel, points As New PointPairList
                For Each r As DataRow In m.Table.Rows
                    Dim x = If(isDate, XDate.DateTimeToXLDate(r(m.XName)), CDbl(r(m.XName))), y = CDbl(r(m.YNames(0)))
                    points.Add(x, y)
                    Dim args As New ChartPrepareStyleInfoEventArgs With {.Style = s.Style.Clone()}
                    s.OnPrepareStyle(args)
                    If args.Style.DisplayText Then
                        Dim t As New TextObj(y.ToString(), x, y, CoordType.AxisXYScale,
                            If(args.Style.TextOrientation = ChartTextOrientation.UpLeft, AlignH.Right, AlignH.Center), AlignV.Bottom)
                        t.FontSpec = New FontSpec(args.Style.Font.Facename, args.Style.Font.Size, Color.Black, False, False, False)
                        ' SmartLabels only turns on a border around each value label here;
                        ' Syncfusion uses SmartLabels to move labels so they do not overlap, which
                        ' this stub never does.
                        t.FontSpec.Border.IsVisible = s.SmartLabels
                        t.FontSpec.Border.Color = s.SmartLabelsBorderColor
                        t.FontSpec.Border.Width = s.SmartLabelsBorderWidth
                        pane.GraphObjList.Add(t)
                    End If
                Next
                ' The series Type is never read, so every series is drawn as a line with no point
                ' markers, and its colour comes from ZedGraph's rotator.
                pane.AddCurve(s.Name, points, colors.NextColor, SymbolType.None).Line.Width = s.Style.Border.Width
            Next
            pane.XAxis.Type = If(isDate, AxisType.Date, AxisType.Linear)
            Dim scale = pane.XAxis.Scale
            If a.RangeType = ChartAxisRangeType.Set Then
                scale.Min = XDate.DateTimeToXLDate(a.DateTimeRange.Start)
                scale.Max = XDate.DateTimeToXLDate(a.DateTimeRange.End)
                scale.MajorStep = a.DateTimeRange.Interval
                scale.MajorUnit = DateUnit.Day
            End If
            If a.RangePaddingType = ChartAxisRangePaddingType.None Then scale.MinGrace = 0 : scale.MaxGrace = 0
            scale.FontSpec.Angle = If(a.LabelRotate, a.LabelRotateAngle, 0)
            AxisChange()
            MyBase.OnPaint(e)
        End Sub
    End Class

    Public Class ChartAxis
        Public ValueType As ChartValueType
        Public RangeType As ChartAxisRangeType
        Public RangePaddingType As ChartAxisRangePaddingType
        Public DateTimeRange As ChartDateTimeRange
        Public LabelRotate As Boolean
        Public LabelRotateAngle As Single
    End Class

    Public Class ChartDateTimeRange
        Public ReadOnly Start, [End] As DateTime, Interval As Double, Type As ChartDateTimeIntervalType

        Public Sub New(start As DateTime, [end] As DateTime, interval As Double, type As ChartDateTimeIntervalType)
            Me.Start = start : Me.End = [end] : Me.Interval = interval : Me.Type = type
        End Sub
    End Class

    Public Class ChartDataBindModel
        Public ReadOnly Table As DataTable
        Public YNames As String(), XName As String

        Public Sub New(table As DataTable)
            Me.Table = table
        End Sub
    End Class

    Public Class ChartSeries
        Public ReadOnly Name As String, Style As New ChartStyleInfo
        Public SeriesModel As ChartDataBindModel, Type As ChartSeriesType
        Public SmartLabels As Boolean, SmartLabelsBorderColor As Color, SmartLabelsBorderWidth As Single
        Public Event PrepareStyle(sender As Object, args As ChartPrepareStyleInfoEventArgs)

        Public Sub New(name As String)
            Me.Name = name
        End Sub

        Friend Sub OnPrepareStyle(args As ChartPrepareStyleInfoEventArgs)
            RaiseEvent PrepareStyle(Me, args)
        End Sub
    End Class

    Public Class ChartStyleInfo
        Public TextOrientation As ChartTextOrientation, DisplayText As Boolean
        Public Border As ChartLineInfo, Font As ChartFontInfo

        Public Function Clone() As ChartStyleInfo
            Return MemberwiseClone()
        End Function
    End Class

    Public Structure ChartLineInfo
        Public Width As Single
    End Structure

    Public Structure ChartFontInfo
        Public Facename As String, Size As Single
    End Structure

    Public Class ChartPrepareStyleInfoEventArgs
        Inherits EventArgs
        Public Style As ChartStyleInfo
    End Class

    Public Enum ChartValueType
        [Double]
        DateTime
    End Enum

    Public Enum ChartAxisRangeType
        Auto
        [Set]
    End Enum

    Public Enum ChartAxisRangePaddingType
        Calculate
        None
    End Enum

    Public Enum ChartDateTimeIntervalType
        Days
    End Enum

    Public Enum ChartSeriesType
        Line
    End Enum

    Public Enum ChartTextOrientation
        Smart
        UpLeft
    End Enum

End Namespace
