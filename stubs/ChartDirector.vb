' Stand-in for the ChartDirector charting library, which no package registry serves: the members
' that the earned value window calls, drawing a real line chart with System.Drawing. It cannot
' check a licence code, so every image carries an "unregistered" banner whatever code is set.
Namespace ChartDirector

    Public Class Chart
        ''' <summary>Colours are &amp;HRRGGBB; this one draws nothing.</summary>
        Public Const Transparent As Integer = &HFF000000

        ''' <summary>
        ''' Real ChartDirector uses the licence code to drop the unregistered notice from its
        ''' images, but this stub ignores the code, and makeImage always draws its own yellow
        ''' banner.
        ''' </summary>
        Public Shared Sub setLicenseCode(ByVal licenseCode As String)
        End Sub

        ''' <summary>The glass effect is drawn as a plain fill.</summary>
        Public Shared Function glassEffect() As Integer
            ' Real ChartDirector returns an effect code that gives a glossy gradient, but here it
            ' is 0. Every raisedEffect argument is ignored, so backgrounds are plain fills.
            Return 0
        End Function
    End Class

    Public Class TextBox
        Friend Text As String, TextFont As Font, X, Y As Integer
        Friend Background As Integer = Chart.Transparent, Edge As Integer = Chart.Transparent

        ''' <summary>The font is a family name with " Bold" or " Italic" after it, sized in points.</summary>
        Friend Sub New(ByVal text As String, ByVal font As String, ByVal fontSize As Double, ByVal x As Integer, ByVal y As Integer)
            Dim style As FontStyle = If(font.Contains(" Bold"), FontStyle.Bold, FontStyle.Regular) Or If(font.Contains(" Italic"), FontStyle.Italic, FontStyle.Regular)
            TextFont = New Font(font.Replace(" Bold", "").Replace(" Italic", ""), CSng(fontSize), style)
            Me.Text = text
            Me.X = x
            Me.Y = y
        End Sub

        Public Sub setBackground(ByVal color As Integer, Optional ByVal edgeColor As Integer = Chart.Transparent, Optional ByVal raisedEffect As Integer = 0)
            Background = color
            Edge = edgeColor
        End Sub
    End Class

    Public Class Axis
        Friend Title As String, Labels As String() = {}, LabelStep As Integer = 1
        Friend ReadOnly Marks As New Dictionary(Of Double, Integer)

        Public Sub setTitle(ByVal text As String)
            Title = text
        End Sub

        Public Sub setLabels(ByVal text As String())
            Labels = text
        End Sub

        ''' <summary>
        ''' The minor tick step is ignored, so no minor ticks are drawn, unlike ChartDirector, which
        ''' draws them at that step.
        ''' </summary>
        Public Sub setLabelStep(ByVal majorTickStep As Integer, Optional ByVal minorTickStep As Integer = 0)
            LabelStep = majorTickStep
        End Sub

        Public Sub addMark(ByVal value As Double, ByVal lineColor As Integer)
            Marks(value) = lineColor
        End Sub
    End Class

    Public Class LineLayer
        Friend LineWidth As Integer = 1
        Friend ReadOnly DataSets As New List(Of Tuple(Of Double(), Integer, String))

        Public Sub setLineWidth(ByVal width As Integer)
            LineWidth = width
        End Sub

        Public Sub addDataSet(ByVal data As Double(), ByVal color As Integer, ByVal name As String)
            DataSets.Add(Tuple.Create(data, color, name))
        End Sub
    End Class

    Public Class XYChart
        Private ReadOnly size As Size, bgColor, edgeColor As Integer
        Private plotArea As Rectangle, plotBgColor, plotEdgeColor, hGridColor, vGridColor As Integer
        Private title, legend As TextBox
        Private ReadOnly horizontalAxis As New Axis, verticalAxis As New Axis
        Private ReadOnly layers As New List(Of LineLayer)
        ''' <summary>The colour and pattern of each dashLineColor, whose colour is &amp;H80000000 plus the index.</summary>
        Private ReadOnly dashes As New List(Of Integer())
        ''' <summary>Each drawn point's rectangle, data set name, x label and value, for the image map.</summary>
        Private ReadOnly points As New List(Of Tuple(Of Rectangle, String, String, Double))

        Public Sub New(ByVal width As Integer, ByVal height As Integer, Optional ByVal bgColor As Integer = &HFFFFFF, Optional ByVal edgeColor As Integer = Chart.Transparent, Optional ByVal raisedEffect As Integer = 0)
            size = New Size(width, height)
            Me.bgColor = bgColor
            Me.edgeColor = edgeColor
        End Sub

        ''' <summary>The frame is drawn with square corners.</summary>
        Public Sub setRoundedFrame()
        End Sub

        Public Sub setPlotArea(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal bgColor As Integer, ByVal altBgColor As Integer, ByVal edgeColor As Integer, ByVal hGridColor As Integer, ByVal vGridColor As Integer)
            plotArea = New Rectangle(x, y, width, height)
            plotBgColor = bgColor
            plotEdgeColor = edgeColor
            Me.hGridColor = hGridColor
            Me.vGridColor = vGridColor
        End Sub

        ''' <summary>
        ''' The vertical flag is ignored, and entries always run in one row from x to the plot
        ''' area's right edge, whereas ChartDirector stacks them when it is true.
        ''' </summary>
        Public Function addLegend(ByVal x As Integer, ByVal y As Integer, ByVal vertical As Boolean, ByVal font As String, ByVal fontSize As Double) As TextBox
            legend = New TextBox("", font, fontSize, x, y)
            Return legend
        End Function

        Public Function addTitle(ByVal text As String, ByVal font As String, ByVal fontSize As Double) As TextBox
            title = New TextBox(text, font, fontSize, 0, 0)
            Return title
        End Function

        Public Function xAxis() As Axis
            Return horizontalAxis
        End Function

        Public Function yAxis() As Axis
            Return verticalAxis
        End Function

        Public Function dashLineColor(ByVal color As Integer, ByVal patternCode As Integer) As Integer
            dashes.Add(New Integer() {color, patternCode})
            Return &H80000000 + dashes.Count - 1
        End Function

        Public Function addLineLayer2() As LineLayer
            addLineLayer2 = New LineLayer
            layers.Add(addLineLayer2)
        End Function

        Private Shared Function ColorOf(ByVal color As Integer) As Color
            Return Drawing.Color.FromArgb(&HFF000000 Or color)
        End Function

        ''' <summary>A pen of the colour, dashed for a dashLineColor, or Nothing for a transparent one.</summary>
        Private Function MakePen(ByVal color As Integer, Optional ByVal width As Single = 1) As Pen
            Dim pattern As Integer = 0
            If color < Chart.Transparent Then
                pattern = dashes(color - &H80000000)(1)
                color = dashes(color - &H80000000)(0)
            ElseIf color < 0 Then
                Return Nothing
            End If
            MakePen = New Pen(ColorOf(color), width)
            ' Each byte of the pattern, from the lowest, is a dash or a gap, in pixels.
            If pattern <> 0 Then MakePen.DashPattern = {(pattern And &HFF) / width, (pattern >> 8 And &HFF) / width}
        End Function

        Private Sub DrawBox(ByVal g As Graphics, ByVal box As TextBox, ByVal bounds As Rectangle)
            If box.Background >= 0 Then g.FillRectangle(New SolidBrush(ColorOf(box.Background)), bounds)
            If box.Edge >= 0 Then g.DrawRectangle(MakePen(box.Edge), bounds)
            g.DrawString(box.Text, box.TextFont, Brushes.Black, bounds, New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center})
        End Sub

        Public Function makeImage() As Image
            Dim image As New Bitmap(size.Width, size.Height)
            Dim g As Graphics = Graphics.FromImage(image)
            Dim labelFont As New Font("Arial", 8), titleFont As New Font("Arial", 9, FontStyle.Bold)
            Dim centered As New StringFormat With {.Alignment = StringAlignment.Center}
            Dim rightAligned As New StringFormat With {.Alignment = StringAlignment.Far, .LineAlignment = StringAlignment.Center}
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            g.Clear(ColorOf(bgColor))
            If edgeColor >= 0 Then g.DrawRectangle(MakePen(edgeColor), 0, 0, size.Width - 1, size.Height - 1)
            If title IsNot Nothing Then DrawBox(g, title, New Rectangle(0, 0, size.Width - 1, CInt(title.TextFont.GetHeight(g)) + 8))

            ' The y axis runs from 0 to a round value at or above the largest point; point i sits at x index i.
            Dim labels As String() = horizontalAxis.Labels
            Dim sets = layers.SelectMany(Function(layer) layer.DataSets).ToList()
            Dim largest As Double = sets.SelectMany(Function(s) s.Item1).DefaultIfEmpty(0).Max()
            ' The y scale is not ChartDirector's own choice of round ticks: the largest value is
            ' rounded up at its leading digit and split into five steps. For example, a largest
            ' value of 360 gives unit 100, top 400 and labels 0, 80, 160, 240, 320, 400.
            Dim unit As Double = 10 ^ Math.Floor(Math.Log10(Math.Max(largest, 1)))
            Dim top As Double = Math.Max(Math.Ceiling(largest / unit), 1) * unit
            Dim slots As Integer = sets.Select(Function(s) s.Item1.Length).Concat({labels.Length}).Max()
            Dim xOf = Function(i As Double) CSng(plotArea.Left + plotArea.Width * i / Math.Max(slots - 1, 1))
            Dim yOf = Function(v As Double) CSng(plotArea.Bottom - plotArea.Height * v / top)

            If plotBgColor >= 0 Then g.FillRectangle(New SolidBrush(ColorOf(plotBgColor)), plotArea)
            If plotEdgeColor >= 0 Then g.DrawRectangle(MakePen(plotEdgeColor), plotArea)
            For i As Integer = 0 To 5
                If hGridColor >= 0 Then g.DrawLine(MakePen(hGridColor), plotArea.Left, yOf(top * i / 5), plotArea.Right, yOf(top * i / 5))
                g.DrawString((top * i / 5).ToString(), labelFont, Brushes.Black, plotArea.Left - 3, yOf(top * i / 5), rightAligned)
            Next
            For i As Integer = 0 To labels.Length - 1 Step horizontalAxis.LabelStep
                If vGridColor >= 0 Then g.DrawLine(MakePen(vGridColor), xOf(i), plotArea.Top, xOf(i), plotArea.Bottom)
                If labels(i) IsNot Nothing Then g.DrawString(labels(i), labelFont, Brushes.Black, xOf(i), plotArea.Bottom + 3, centered)
            Next
            For Each mark As KeyValuePair(Of Double, Integer) In horizontalAxis.Marks
                g.DrawLine(MakePen(mark.Value, 2), xOf(mark.Key), plotArea.Top, xOf(mark.Key), plotArea.Bottom)
            Next

            points.Clear()
            For Each layer As LineLayer In layers
                For Each dataSet As Tuple(Of Double(), Integer, String) In layer.DataSets
                    Dim line As PointF() = dataSet.Item1.Select(Function(v, i) New PointF(xOf(i), yOf(v))).ToArray()
                    If line.Length > 1 Then g.DrawLines(MakePen(dataSet.Item2, layer.LineWidth), line)
                    For i As Integer = 0 To line.Length - 1
                        Dim label As String = If(i < labels.Length, labels(i), "")
                        points.Add(Tuple.Create(New Rectangle(CInt(line(i).X) - 4, CInt(line(i).Y) - 4, 8, 8), dataSet.Item3, label, dataSet.Item1(i)))
                    Next
                Next
            Next

            If legend IsNot Nothing Then
                Dim x As Single = legend.X, height As Single = legend.TextFont.GetHeight(g)
                DrawBox(g, legend, New Rectangle(legend.X, legend.Y, plotArea.Right - legend.X, CInt(height)))
                For Each layer As LineLayer In layers
                    For Each dataSet As Tuple(Of Double(), Integer, String) In layer.DataSets
                        g.DrawLine(MakePen(dataSet.Item2, layer.LineWidth), x, legend.Y + height / 2, x + 20, legend.Y + height / 2)
                        g.DrawString(dataSet.Item3, legend.TextFont, Brushes.Black, x + 24, legend.Y)
                        x += 34 + g.MeasureString(dataSet.Item3, legend.TextFont).Width
                    Next
                Next
            End If

            g.DrawString(horizontalAxis.Title, titleFont, Brushes.Black, plotArea.Left + plotArea.Width \ 2, plotArea.Bottom + 20, centered)
            g.TranslateTransform(8, plotArea.Top + plotArea.Height \ 2)
            g.RotateTransform(-90)
            g.DrawString(verticalAxis.Title, titleFont, Brushes.Black, 0, 0, centered)
            g.ResetTransform()

            ' No licence code can be checked here, so every image is unregistered.
            g.FillRectangle(Brushes.Yellow, 0, size.Height - 16, 230, 16)
            g.DrawString("ChartDirector stand-in: unregistered", labelFont, Brushes.Black, 4, size.Height - 15)
            g.Dispose()
            Return image
        End Function

        ''' <summary>An area a point drawn by makeImage, with {dataSetName}, {xLabel} and {value} filled in extraAttr.</summary>
        Public Function getHTMLImageMap(ByVal url As String, ByVal queryFormat As String, ByVal extraAttr As String) As String
            Dim map As New Text.StringBuilder
            For Each point As Tuple(Of Rectangle, String, String, Double) In points
                Dim r As Rectangle = point.Item1
                map.AppendFormat("<area shape=""rect"" coords=""{0},{1},{2},{3}"" href=""{4}{5}"" {6}>", r.Left, r.Top, r.Right, r.Bottom, url, queryFormat,
                                 extraAttr.Replace("{dataSetName}", point.Item2).Replace("{xLabel}", point.Item3).Replace("{value}", point.Item4)).AppendLine()
            Next
            Return map.ToString()
        End Function
    End Class

    ''' <summary>Shows the chart and, while the mouse is over an area of ImageMap, that area's title as a tool tip.</summary>
    Public Class WinChartViewer
        Inherits PictureBox
        Public ImageMap As String
        Private ReadOnly tip As New ToolTip
        Private shownTitle As String

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            Dim title As String = Nothing
            For Each area As Match In Regex.Matches(ImageMap & "", "coords=""(\d+),(\d+),(\d+),(\d+)""[^>]*title=(['""])(.*?)\5")
                Dim c As GroupCollection = area.Groups
                If e.X >= CInt(c(1).Value) AndAlso e.Y >= CInt(c(2).Value) AndAlso e.X <= CInt(c(3).Value) AndAlso e.Y <= CInt(c(4).Value) Then
                    title = c(6).Value ' as in HTML, the first area that holds the point
                    Exit For
                End If
            Next
            If title = shownTitle Then Return
            shownTitle = title
            If title Is Nothing Then tip.Hide(Me) Else tip.Show(title, Me, e.X + 12, e.Y + 16)
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            MyBase.OnMouseLeave(e)
            shownTitle = Nothing
            tip.Hide(Me)
        End Sub
    End Class
End Namespace
