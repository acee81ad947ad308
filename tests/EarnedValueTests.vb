''' <summary>
''' Opens the earned value window as Project does: FileOpen of a project file, the add-in's startup,
''' then a press of the button that it adds to the Standard command bar.
''' </summary>
Public Class EarnedValueTests
    Const Header As String = "Date,BaselineWork,Work,BCWS,BCWP,ACWP"
    ReadOnly project As String() = {"StatusDate,2026-01-07", Header, "2026-01-05,8,8,100,120,90",
        "2026-01-06,8,8,100,120,90", "2026-01-07,8,8,100,120,90", "2026-01-08,8,16,100,0,0"}

    Private Shared Function OpenWindow(ByVal lines As String()) As Form
        ' The en-US culture fixes how the window formats dates (MM/dd/yyyy) and money ($) in the
        ' asserted texts and titles.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Dim file As String = IO.Path.GetTempFileName()
        IO.File.WriteAllLines(file, lines)
        Dim app As New Microsoft.Office.Interop.MSProject.Application
        app.FileOpen(file)
        Dim addIn As New EarnedValue.ThisAddIn With {.Application = app}
        addIn.ThisAddIn_Startup(addIn, EventArgs.Empty)
        ' Single also checks that the startup added exactly one such button. Each call builds a
        ' new Application, so buttons from earlier tests never pile up on this bar.
        app.CommandBars("Standard").Controls.Single(Function(b) b.Caption = "Earned Value Summary").Execute()
        ' Execute shows the window without waiting, so the test fetches the most recently opened
        ' one from the open forms.
        Return Application.OpenForms.OfType(Of EarnedValue.frmEarnedValue)().Last()
    End Function

    Private Shared Function Find(ByVal window As Form, ByVal name As String) As Control
        Return window.Controls.Find(name, True).Single()
    End Function

    ''' <summary>The tool tip titles of the chart's image map, in the order drawn.</summary>
    Private Shared Function Titles(ByVal window As Form) As String()
        Dim map As String = CType(Find(window, "WinChartViewer1"), ChartDirector.WinChartViewer).ImageMap
        Return Text.RegularExpressions.Regex.Matches(map, "title='([^']*)'").Cast(Of Text.RegularExpressions.Match)().Select(Function(m) m.Groups(1).Value).ToArray()
    End Function

    <Fact>
    Public Sub OpeningTheWindowFillsTheFiguresAndTheChart()
        Dim window As Form = OpenWindow(project)
        Dim figures As String() = {"txtSPI", "txtCPI", "txtSV", "txtSVP", "txtCV", "txtCVP", "txtEAC"}
        ' The expected figures follow from the three days through the status date and all four
        ' days for the budget. BCWS 300, BCWP 360, ACWP 270 and budget 400 give SPI 360/300, CPI
        ' 360/270, SV 60 (60/300 = 20%), CV 90 (90/360 = 25%), and EAC 270 + (400 - 360) / 1.333 =
        ' 300.
        Assert.Equal({"1.200", "1.333", "$60", "20.00%", "$90", "25.00%", "$300"}, figures.Select(Function(name) Find(window, name).Text))
        Assert.Contains("[EV] 01/06/2026: Value=120", Titles(window))
        ' Baseline and planned work are checked as running totals in hours: 8 × 4 = 32, and 8 + 8
        ' + 8 + 16 = 40.
        Assert.Contains("[BT] 01/08/2026: Value=32", Titles(window))
        Assert.Contains("[PT] 01/08/2026: Value=40", Titles(window))

        ' The status date, 01/07/2026, starts the third of four x slots: a red dashed mark at x = 55 + 720 * 2 / 3.
        Dim chart As Bitmap = CType(Find(window, "WinChartViewer1"), PictureBox).Image
        ' This counts the pure red pixels in one chart column from y = 58 through y = 352. A
        ' dashed line fills only part of that height, hence a range rather than the full count.
        Dim red As Func(Of Integer, Integer) = Function(x) Enumerable.Range(58, 295).Count(Function(y) chart.GetPixel(x, y).ToArgb() = Color.Red.ToArgb())
        Assert.InRange(red(535), 100, 200)
        ' Column 415 lies halfway between the second and third slots (295 and 535), where no mark
        ' should fall.
        Assert.InRange(red(415), 0, 10)
        window.Close()
    End Sub

    <Fact>
    Public Sub RedrawShowsOnlyTheTickedSeries()
        Dim window As Form = OpenWindow(project)
        For Each box As String In {"chkBT", "chkPT", "chkAC"}
            CType(Find(window, box), CheckBox).Checked = False
        Next
        CType(Find(window, "btnRedraw"), Button).PerformClick()
        ' The check keeps only the four-character series tag of each title, so it passes only if
        ' every point that remains belongs to EV or PV.
        Assert.Equal({"[EV]", "[PV]"}, Titles(window).Select(Function(title) title.Substring(0, 4)).Distinct())
        window.Close()
    End Sub

    <Fact>
    Public Sub HelpShowsItsMessageBox()
        Dim window As Form = OpenWindow(project)
        Dim shown As String = Nothing
        ' The button's message box is modal, so PerformClick does not return until the box closes.
        ' The timer still ticks inside that modal loop, records the box's caption and closes every
        ' form other than the window.
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot window).ToList()
                                       shown = box.Text
                                       box.Close()
                                   Next
                               End Sub
        timer.Start()
        CType(Find(window, "btnHelp"), Button).PerformClick()
        timer.Stop()
        Assert.Equal("Earned Value Summary - Help", shown)
        window.Close()
    End Sub

    <Fact>
    Public Sub ExitClosesTheWindow()
        Dim window As Form = OpenWindow(project)
        CType(Find(window, "btnExit"), Button).PerformClick()
        ' A form opened with Show is disposed when it closes, so IsDisposed shows the exit button
        ' closed it.
        Assert.True(window.IsDisposed)
    End Sub

    <Fact>
    Public Sub PrintSendsTheWindowToTheDefaultPrinter()
        Dim folder As String = IO.Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")
        IO.Directory.CreateDirectory(folder)
        ' Files already in the folder are listed first, so only a PDF that appears after the click
        ' counts. The loop below polls every 200 ms for up to 30 seconds.
        Dim before As String() = IO.Directory.GetFiles(folder, "*.pdf")
        Dim window As Form = OpenWindow(project)
        CType(Find(window, "btnPrintForm"), Button).PerformClick()
        Dim waited As Stopwatch = Stopwatch.StartNew()
        Do Until IO.Directory.GetFiles(folder, "*.pdf").Except(before).Any() OrElse waited.Elapsed.TotalSeconds > 30
            Threading.Thread.Sleep(200)
        Loop
        Assert.NotEmpty(IO.Directory.GetFiles(folder, "*.pdf").Except(before))
        window.Close()
    End Sub

    ''' <summary>Day buckets below 32 days, weeks from Sunday below 547, else months; BT and PT run up and stop at the last work.</summary>
    <Theory>
    <InlineData("2026-01-05", "2026-01-06", "2026-01-20", "01/05/2026", "01/06/2026")>
    <InlineData("2026-01-07", "2026-01-14", "2026-04-30", "01/04/2026", "01/11/2026")>
    <InlineData("2026-01-07", "2026-02-10", "2027-12-31", "01/01/2026", "02/01/2026")>
    Public Sub BucketsFollowTheProjectLengthAndWorkRunsUp(ByVal first As String, ByVal second As String, ByVal finish As String, ByVal firstBucket As String, ByVal secondBucket As String)
        ' A zero row on the finish date sets the project's length, which picks the bucket unit.
        ' The spans are 15 days (days), 113 days (weeks) and 723 days (months). The second row
        ' falls in the next bucket, so its work is added to the first: 1 + 2 = 3 baseline and 2 +
        ' 2 = 4 planned.
        Dim window As Form = OpenWindow({"StatusDate,NA", Header, first & ",1,2,0,0,0", second & ",2,2,0,0,0", finish & ",0,0,0,0,0"})
        ' Equal on the whole array means no other titles appear, including none for buckets after
        ' the second row.
        Assert.Equal({"[BT] " & firstBucket & ": Value=1", "[BT] " & secondBucket & ": Value=3",
                      "[PT] " & firstBucket & ": Value=2", "[PT] " & secondBucket & ": Value=4"}, Titles(window))
        window.Close()
    End Sub
End Class
