' Loads two filtered row sets from SampleTable into separate DataTables, one for location '1' and
' one for '2'. Each table gets a data-bind model that maps column "date" to X and "total" to Y,
' and each model feeds one line series. Both series share series_PrepareStyle for label settings.
' The X axis gets a fixed date-time range, and the chart is added to the form at load.
Imports Syncfusion
Imports Syncfusion.Windows.Forms
Imports Syncfusion.Windows.Forms.Chart
Imports System.Data.SqlClient


Public Class Form1

    Private chart As Syncfusion.Windows.Forms.Chart.ChartControl = New Chart.ChartControl

    Public Sub New()

        InitializeComponent()

    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        chart.Height = 500
        chart.Width = 1000
        Dim conn As New SqlConnection("Data Source=dbserver.example;Integrated Security=True")
        Dim cmd As New SqlCommand("SELECT * FROM [SampleTable] WHERE location = '1' ", conn)
        Dim cmd2 As New SqlCommand("SELECT * FROM [SampleTable] WHERE location = '2' ", conn)
        ' Both adapters fill through this one open connection, and the Finally block closes it
        ' even when a Fill throws.
        conn.Open()
        Dim adapter As New SqlDataAdapter(cmd)
        Dim adapter2 As New SqlDataAdapter(cmd2)
        Dim table As New DataTable("ChartSeries")
        Dim table2 As New DataTable("ChartSeries")
        Try
            adapter.Fill(table)
            adapter2.Fill(table2)
        Finally
            conn.Close()
        End Try
        ' The query selects all columns, so its results must include the "total" and "date"
        ' columns that these names refer to.
        Dim model As New Syncfusion.Windows.Forms.Chart.ChartDataBindModel(table)
        model.YNames = {"total"}
        model.XName = "date"

        Dim model2 As New Syncfusion.Windows.Forms.Chart.ChartDataBindModel(table2)
        model2.YNames = {"total"}
        model2.XName = "date"
        Dim date1 As DateTime = #1/7/2016#

        Dim s As New ChartSeries("Market Toll 16")
        s.SeriesModel = model
        s.SmartLabels = Me.AllowDrop
        s.Style.TextOrientation = ChartTextOrientation.UpLeft
        s.Style.Border.Width = 4
        s.SmartLabels = True
        s.Type = ChartSeriesType.Line
        s.Style.Font.Facename = "Segoe UI"
        s.Style.Font.Size = 7
        s.SmartLabelsBorderColor = Color.FromArgb(255, 27, 161, 226)
        s.SmartLabelsBorderWidth = 1


        ' Both series use this handler, so any change to it affects the point labels of both
        ' lines.
        AddHandler s.PrepareStyle, AddressOf series_PrepareStyle

        chart.Series.Add(s)

        Dim s2 = New ChartSeries("Market Roll 14")
        s2.SeriesModel = model2
        s2.SmartLabels = Me.AllowDrop
        s2.SmartLabels = True
        s2.Style.TextOrientation = ChartTextOrientation.UpLeft
        s2.Style.Border.Width = 4
        s2.Type = ChartSeriesType.Line
        s2.Style.Font.Facename = "Segoe UI"
        s2.Style.Font.Size = 7
        s2.SmartLabelsBorderColor = Color.FromArgb(255, 27, 161, 226)
        s2.SmartLabelsBorderWidth = 1
        AddHandler s2.PrepareStyle, AddressOf series_PrepareStyle
        chart.Series.Add(s2)



        chart.PrimaryXAxis.ValueType = ChartValueType.DateTime
        ' Set makes the axis use the DateTimeRange given below rather than one taken from the
        ' data, and padding None keeps the axis ends exactly on those dates.
        chart.PrimaryXAxis.RangeType = ChartAxisRangeType.Set
        chart.PrimaryXAxis.RangePaddingType = ChartAxisRangePaddingType.None
        ' The axis runs from date1 to three months after date1, with one interval every 4 days.
        chart.PrimaryXAxis.DateTimeRange = New ChartDateTimeRange(date1, date1.AddMonths(3), 4, ChartDateTimeIntervalType.Days)
        chart.PrimaryXAxis.LabelRotate = True
        chart.PrimaryXAxis.LabelRotateAngle = 90
        ' The chart joins the form only after its series and axes are configured.
        Me.Controls.Add(chart)

    End Sub

    Private Sub series_PrepareStyle(sender As Object, args As ChartPrepareStyleInfoEventArgs)
        args.Style.DisplayText = True
        ' Smart replaces the UpLeft orientation set on each series style.
        args.Style.TextOrientation = ChartTextOrientation.Smart



    End Sub


End Class
