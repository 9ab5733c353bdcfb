''' <summary>
''' Checks Form1 against the stub chart and server. The first test calls Refresh because the stub
''' builds curves and labels only in OnPaint. It then compares both series' names, each point as
''' month-day and value, the date axis range, step and label angle, and one text label per point
''' that holds its Y value in order. The second test clears the SqlClient pools after showing a form
''' and expects no established connection to port 1433 to remain, so Form1 must have closed its
''' connection by then.
''' </summary>
Public Class ChartTest

    <Fact>
    Public Sub Form1DrawsLocations1And2OnTheDateAxis()
        Dim form As New Form1
        form.Show()
        Dim chart = form.Controls.OfType(Of ChartControl)().Single()
        chart.Refresh()
        Dim pane = chart.GraphPane, scale = pane.XAxis.Scale, points = pane.CurveList.Select(Function(c) CType(c.Points, PointPairList))
        Assert.Equal({"Market Toll 16", "Market Roll 14"}, pane.CurveList.Select(Function(c) c.Label.Text))
        Assert.Equal({"0108=120.5 0125=134 0212=128.25 0301=151 0320=146.5 0405=162", "0112=98 0202=110.5 0222=104 0314=117.75 0402=125"},
                     points.Select(Function(l) String.Join(" ", l.Select(Function(p) $"{XDate.XLDateToDateTime(p.X):MMdd}={p.Y}"))))
        Assert.Equal("Date 2016-01-07 2016-04-07 4 90",
                     $"{pane.XAxis.Type} {XDate.XLDateToDateTime(scale.Min):yyyy-MM-dd} {XDate.XLDateToDateTime(scale.Max):yyyy-MM-dd} {scale.MajorStep} {scale.FontSpec.Angle}")
        Assert.Equal(points.SelectMany(Function(l) l.Select(Function(p) p.Y.ToString())), pane.GraphObjList.Cast(Of TextObj).Select(Function(t) t.Text))
    End Sub

    <Fact>
    Public Sub Form1HandsItsConnectionBackToThePool()
        Call New Form1().Show()
        SqlConnection.ClearAllPools()
        Assert.Empty(IPGlobalProperties.GetIPGlobalProperties().GetActiveTcpConnections().Where(Function(c) c.RemoteEndPoint.Port = 1433 AndAlso c.State = TcpState.Established))
    End Sub

End Class
