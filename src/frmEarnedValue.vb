' Builds an earned-value summary window for the active Microsoft Project plan. On load it samples
' the project summary task's timescaled baseline work, work, BCWS, BCWP and ACWP into arrays,
' plots them as line series with ChartDirector, and fills text boxes with the summary task's CPI,
' CV, EAC, SPI and SV figures. getEVData must run before displayChart, because the chart reads
' only the cached arrays, date labels and status-date index. That is also why Redraw can re-plot
' the checked series after the project reference has been cleared. Printing captures the on-screen
' form into a bitmap and sends it to the printer through the PrintDocument created during loading.
Imports Microsoft.Office.Interop.MSProject
Imports System.Drawing
Imports System.Drawing.Image
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices

Public Class frmEarnedValue
    ''' <summary>
    ''' Project reference, held only during Load and set to Nothing once the arrays and text boxes
    ''' are filled.
    ''' </summary>
    Dim proj As Project

    ''' <summary>
    ''' Created in getEVData, so printing depends on Load having run first.
    ''' </summary>
    Private WithEvents pd As PrintDocument

    ''' <summary>
    ''' Last captured form image; GetFormImage disposes it before replacing it, and pd_PrintPage
    ''' draws it.
    ''' </summary>
    Dim formImage As Bitmap

    ''' <summary>
    ''' BT and PT hold running totals in hours, while PV, EV and AC hold per-bucket values as
    ''' returned. Each series is trimmed after its last non-zero bucket, so the five lengths can
    ''' differ.
    ''' </summary>
    Dim BT(), PT(), PV(), EV(), AC() As Double
    ''' <summary>
    ''' Bucket start dates, parallel to sDate, which supplies the x-axis labels.
    ''' </summary>
    Dim dDate() As Date
    Dim sDate() As String
    ''' <summary>
    ''' Calendar days from summary start to finish; it picks both the sampling unit in getEVData and
    ''' the label step in displayChart.
    ''' </summary>
    Dim dDuration As Integer
    ''' <summary>
    ''' Bucket index whose start date equals the status date, or -1 when no bucket matches, in which
    ''' case no mark is drawn.
    ''' </summary>
    Dim statusDateIndex As Integer
    Dim dateData() As String

    ''' <summary>
    ''' Win32 block transfer that copies a rectangle of pixels from one device context to another;
    ''' used by GetFormImage.
    ''' </summary>
    Private Declare Function BitBlt Lib "gdi32.dll" (ByVal hdcDest As IntPtr, ByVal nXDest As Integer, ByVal nYDest As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hdcSrc As IntPtr, ByVal nXSrc As Integer, ByVal nYSrc As Integer, ByVal dwRop As Integer) As Long

    Private Sub frmEarnedValue_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Takes whichever project is active in the host application when the form opens.
        proj = Globals.ThisAddIn.Application.ActiveProject

        getEVData()
        displayChart()

        ' CVPercent and SVPercent come back as whole percents, while FormatPercent multiplies by
        ' 100. For example, 12.5 is divided down to 0.125 and shows as 12.50%.
        txtCPI.Text = FormatNumber(proj.ProjectSummaryTask.CPI, 3)
        txtCV.Text = FormatCurrency(proj.ProjectSummaryTask.CV, 0)
        txtCVP.Text = FormatPercent(proj.ProjectSummaryTask.CVPercent / 100, 2)
        txtEAC.Text = FormatCurrency(proj.ProjectSummaryTask.EAC, 0)
        txtSPI.Text = FormatNumber(proj.ProjectSummaryTask.SPI, 3)
        txtSV.Text = FormatCurrency(proj.ProjectSummaryTask.SV, 0)
        txtSVP.Text = FormatPercent(proj.ProjectSummaryTask.SVPercent / 100, 2)

        ' displayChart uses only the cached arrays, so later redraws still work after this
        ' reference is dropped.
        proj = Nothing
    End Sub

    Private Sub getEVData()
        pd = New PrintDocument
        Me.StartPosition = FormStartPosition.CenterScreen
        ' Reset so that a stale match cannot survive if no bucket lands on the status date.
        statusDateIndex = -1

        Dim dStatusDate As Date
        ' Falls back to today's date when the project has no valid status date set.
        If IsDate(proj.StatusDate) Then
            dStatusDate = proj.StatusDate
        Else : dStatusDate = Today
        End If

        dDuration = DateDiff(DateInterval.Day, CDate(proj.ProjectSummaryTask.Start), CDate(proj.ProjectSummaryTask.Finish))

        Dim timeUnits As PjTimescaleUnit
        ' Chooses the bucket size so the chart stays readable. For example, a 20-day span is
        ' sampled by days, a 100-day span by weeks and a 600-day span by months.
        If (dDuration < 32) Then
            timeUnits = PjTimescaleUnit.pjTimescaleDays
        ElseIf (dDuration < 547) Then
            timeUnits = PjTimescaleUnit.pjTimescaleWeeks
        Else : timeUnits = PjTimescaleUnit.pjTimescaleMonths
        End If


        ' Baseline work per bucket across the whole summary span; its bucket count also sizes the
        ' date arrays.
        Dim retBT As TimeScaleValues = proj.ProjectSummaryTask.TimeScaleData(proj.ProjectSummaryTask.Start, proj.ProjectSummaryTask.Finish, PjTaskTimescaledData.pjTaskTimescaledBaselineWork, timeUnits)

        ' Filling up BT 
        ReDim BT(retBT.Count - 1)
        ReDim dDate(retBT.Count - 1)
        ReDim sDate(retBT.Count - 1)

        Dim iCnt As Integer
        Dim tsv As TimeScaleValue


        iCnt = 0

        For Each tsv In retBT
            Dim bucketValue As Double
            ' Value.ToString throws on a Nothing value, and the Catch then records the bucket as
            ' zero.
            Try
                ' TryParse sets bucketValue to 0 when it fails, so a blank bucket counts as zero.
                Double.TryParse(tsv.Value.ToString, bucketValue)
                ' Work values are divided by 60 to turn minutes into hours.
                BT(iCnt) = bucketValue / 60.0 'hours
            Catch ex As Exception
                BT(iCnt) = 0.0
            End Try

            ' Forces collection and finalizers after each bucket so the COM wrappers for the
            ' enumerated TimeScaleValue objects are released as the loop goes, not later.
            GC.Collect()
            GC.WaitForPendingFinalizers()

            Try
                ' A failing date read leaves that slot at its default, and the loop still moves on
                ' to the next bucket.
                dDate(iCnt) = tsv.StartDate
                sDate(iCnt) = dDate(iCnt).ToString("MM/dd/yyyy")

                ' Compares date parts only, so only a bucket whose start falls on the status date
                ' marks it. With weeks or months this happens only when the status date is a
                ' bucket start.
                If (dDate(iCnt).Date = dStatusDate.Date) Then
                    statusDateIndex = iCnt
                End If
            Catch
            End Try

            iCnt += 1

            GC.Collect()
            GC.WaitForPendingFinalizers()
        Next tsv

        'remove data if not used
        For iCnt = BT.Length - 1 To 0 Step -1
            ' Walks back to the last non-zero bucket. If every bucket is zero the loop ends with
            ' iCnt at -1, and the ReDim below leaves an empty array.
            If BT(iCnt) <> 0 Then Exit For
        Next

        ' Turns per-bucket hours into a cumulative curve up to the last used bucket. For example,
        ' 8, 8, 0, 4, 0, 0 trims at index 3 and becomes 8, 16, 16, 20.
        If (iCnt > 0) Then
            For jCnt As Integer = 1 To iCnt
                BT(jCnt) = BT(jCnt) + BT(jCnt - 1)
            Next
        End If

        ' Keeps indices 0 to iCnt, dropping the trailing zero buckets.
        ReDim Preserve BT(iCnt)


        ' Current-plan work over the same span and units, handled exactly like the baseline
        ' series.
        Dim retPT As TimeScaleValues = proj.ProjectSummaryTask.TimeScaleData(proj.ProjectSummaryTask.Start, proj.ProjectSummaryTask.Finish, PjTaskTimescaledData.pjTaskTimescaledWork, timeUnits)

        ' Filling up PT
        ReDim PT(retPT.Count - 1)

        iCnt = 0

        For Each tsv In retPT
            Dim bucketValue As Double
            ' A Dim inside a loop keeps its value between passes in VB, so the value is reset here
            ' for each bucket.
            bucketValue = 0

            Try
                Double.TryParse(tsv.Value.ToString, bucketValue)
                PT(iCnt) = bucketValue / 60.0 'hours
            Catch ex As Exception
                PT(iCnt) = 0.0
            End Try

            iCnt += 1

            GC.Collect()
            GC.WaitForPendingFinalizers()
        Next tsv

        'remove data if not used
        For iCnt = PT.Length - 1 To 0 Step -1
            If PT(iCnt) <> 0 Then Exit For
        Next

        If (iCnt > 0) Then
            For jCnt As Integer = 1 To iCnt
                PT(jCnt) = PT(jCnt) + PT(jCnt - 1)
            Next
        End If

        ReDim Preserve PT(iCnt)

        ' When the work series has more buckets than the baseline, the date labels are rebuilt
        ' from it. statusDateIndex still comes from the baseline pass.
        If retPT.Count > retBT.Count Then

            ReDim dDate(retPT.Count - 1)
            ReDim sDate(retPT.Count - 1)

            iCnt = 0

            ' Refills dates only; the PT values were already read above.
            For Each tsv In retPT
                Try
                    dDate(iCnt) = tsv.StartDate
                    sDate(iCnt) = dDate(iCnt).ToString("MM/dd/yyyy")

                Catch
                End Try

                iCnt += 1

                GC.Collect()
                GC.WaitForPendingFinalizers()

            Next tsv

        End If

        '  ===============================================================================

        Dim retPV As TimeScaleValues = proj.ProjectSummaryTask.TimeScaleData(proj.ProjectSummaryTask.Start, proj.ProjectSummaryTask.Finish, PjTaskTimescaledData.pjTaskTimescaledBCWS, timeUnits)

        ' Filling up PV
        ReDim PV(retPV.Count - 1)

        iCnt = 0

        For Each tsv In retPV
            Dim bucketValue As Double

            Try
                Double.TryParse(tsv.Value.ToString, bucketValue)
                ' Cost values are stored unchanged, with no minute conversion and no running
                ' total.
                PV(iCnt) = bucketValue
            Catch ex As Exception
                PV(iCnt) = 0.0
            End Try

            iCnt += 1

            GC.Collect()
            GC.WaitForPendingFinalizers()

        Next tsv

        'remove data if not used
        For iCnt = PV.Length - 1 To 0 Step -1
            If PV(iCnt) <> 0 Then Exit For
        Next

        ' PV is trimmed like the work series but not accumulated, so it plots the values as
        ' returned per bucket.
        ReDim Preserve PV(iCnt)
        '  ===============================================================================

        Dim retEV As TimeScaleValues


        ' BCWP is sampled over the same span and units as the other series.
        retEV = proj.ProjectSummaryTask.TimeScaleData(proj.ProjectSummaryTask.Start, proj.ProjectSummaryTask.Finish, PjTaskTimescaledData.pjTaskTimescaledBCWP, timeUnits)


        ' Filling up EV
        ReDim EV(retEV.Count - 1)

        iCnt = 0

        For Each tsv In retEV
            Dim bucketValue As Double

            Try
                Double.TryParse(tsv.Value.ToString, bucketValue)
                EV(iCnt) = bucketValue
            Catch ex As Exception
                EV(iCnt) = 0.0
            End Try

            iCnt += 1

            GC.Collect()
            GC.WaitForPendingFinalizers()
        Next tsv

        'remove data if not used
        For iCnt = EV.Length - 1 To 0 Step -1
            If EV(iCnt) <> 0 Then Exit For
        Next

        ' Same trailing trim as PV; a series with no non-zero bucket becomes empty.
        ReDim Preserve EV(iCnt)

        ' =========================================================================================

        Dim retAC As TimeScaleValues = proj.ProjectSummaryTask.TimeScaleData(proj.ProjectSummaryTask.Start, proj.ProjectSummaryTask.Finish, PjTaskTimescaledData.pjTaskTimescaledACWP, timeUnits)

        ' Filling up AC
        ReDim AC(retAC.Count - 1)

        iCnt = 0

        For Each tsv In retAC
            Dim bucketValue As Double

            Try
                Double.TryParse(tsv.Value.ToString, bucketValue)
                AC(iCnt) = bucketValue
            Catch ex As Exception
                AC(iCnt) = 0.0
            End Try

            iCnt += 1

            GC.Collect()
            GC.WaitForPendingFinalizers()
        Next tsv

        'remove data if not used
        For iCnt = AC.Length - 1 To 0 Step -1
            If AC(iCnt) <> 0 Then Exit For
        Next

        ' AC is the last series filled; after this the arrays are final until the form is
        ' reloaded.
        ReDim Preserve AC(iCnt)

        ' =========================================================================================
    End Sub
    Private Sub displayChart()
        ' How many data points?
        Dim iNumDataPts As Integer = 0

        ' Registers the license string with ChartDirector before any chart object is built.
        ChartDirector.Chart.setLicenseCode("YOUR-CHARTDIRECTOR-LICENSE-CODE")


        ' Create an XYChart object 800 pixels wide by 400 pixels high
        Dim c As New ChartDirector.XYChart(800, 400, &HEEEEFF, 0, 1)

        c.setRoundedFrame()
        ' Set the plotarea at (55, 58) with size 720 x 295 pixels, and white background. Turn on horizontal
        ' and vertical grid lines with light grey color (0xcccccc)  
        c.setPlotArea(55, 58, 720, 295, &HFFFFFF, -1, -1, &HCCCCCC, &HCCCCCC)
        ' Add a legend box at (50, 30) (top left corner) using 9 pts Arial Bold font with transparent
        ' background.
        c.addLegend(50, 30, False, "Arial Bold", 9).setBackground( _
          ChartDirector.Chart.Transparent)

        ' Add a title box to the chart using 15 pts Times New Roman Bold Italic font, on a light blue
        ' (CCCCFF) background with glass effect and a black border.
        c.addTitle("Earned Value", "Times New Roman Bold Italic", 15). _
            setBackground(&HCCCCFF, &H0, ChartDirector.Chart.glassEffect())

        ' Add a title to the y axis
        c.yAxis().setTitle("Value")

        ' One variable is reused for two layers, the thick cost lines and then the thin work
        ' lines.
        Dim res As ChartDirector.LineLayer

        ' The label count is the length of the longest checked series. If nothing is checked it
        ' stays 0 and dateData becomes empty.
        If (chkAC.Checked And AC.Length > iNumDataPts) Then iNumDataPts = AC.Length
        If (chkPV.Checked And PV.Length > iNumDataPts) Then iNumDataPts = PV.Length
        If (chkEV.Checked And EV.Length > iNumDataPts) Then iNumDataPts = EV.Length
        If (chkBT.Checked And BT.Length > iNumDataPts) Then iNumDataPts = BT.Length
        If (chkPT.Checked And PT.Length > iNumDataPts) Then iNumDataPts = PT.Length

        ' Copies labels by index, so sDate must hold at least as many entries as the longest
        ' checked series.
        ReDim dateData(iNumDataPts - 1)
        For iCnt As Integer = 0 To iNumDataPts - 1
            dateData(iCnt) = sDate(iCnt)
        Next

        ' Set the x axis labels
        c.xAxis().setLabels(dateData)

        ' Mirrors the thresholds in getEVData, labelling every 7th day, every 4th week or every
        ' 3rd month.
        If dDuration < 32 Then ' days
            c.xAxis().setLabelStep(7, 1)
        ElseIf dDuration < 547 Then
            c.xAxis().setLabelStep(4, 1)
        Else : c.xAxis().setLabelStep(3, 1)
        End If

        c.xAxis().setTitle("Time")

        ' Draws a dashed red vertical line at the status-date bucket, but only when getEVData
        ' found an exact match.
        If statusDateIndex >= 0 Then
            c.xAxis().addMark(statusDateIndex, c.dashLineColor(&HFF0000, &H505))

        End If

        'create a new line layer for real
        res = c.addLineLayer2()
        ' The thick layer carries the cost series AC, EV and PV, and only checked ones are added.
        res.setLineWidth(6)

        If (chkAC.Checked = True) Then
            res.addDataSet(AC, c.dashLineColor(&H3333FF, &H505), "AC")
        End If

        If (chkEV.Checked = True) Then
            res.addDataSet(EV, &H8800, "EV")
        End If

        If (chkPV.Checked = True) Then
            res.addDataSet(PV, &HFF0000, "PV")
        End If

        'create a new line layer for real
        res = c.addLineLayer2()
        ' The thin layer carries the hour series BT and PT. These share the Value axis with the
        ' cost series, without separate scaling.
        res.setLineWidth(2)

        If (chkBT.Checked = True) Then
            res.addDataSet(BT, &H0, "BT")
        End If

        If (chkPT.Checked = True) Then
            res.addDataSet(PT, &HFF0000, "PT")
        End If

        ' Output the chart
        WinChartViewer1.Image = c.makeImage()

        'Include tool tip for the chart
        WinChartViewer1.ImageMap = c.getHTMLImageMap("clickable", "", _
        "title='[{dataSetName}] {xLabel}: Value={value}'")

    End Sub

    ''' <summary>
    ''' Draws the captured form 100 units right and down from the page origin.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles pd.PrintPage
        e.Graphics.DrawImage(formImage, 100, 100)
    End Sub

    ''' <summary>
    ''' Each click recaptures the form, so the print shows the chart as currently drawn.
    ''' </summary>
    Private Sub btnPrintForm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintForm.Click
        'Execute the printform function 
        GetFormImage()
        'Print the form image
        'Set landscape to true to print in landscape mode 
        pd.DefaultPageSettings.Landscape = True
        ' The page orientation is set just before printing, so every print comes out landscape.
        pd.Print()
    End Sub

    ''' <summary>
    ''' Copies the form's current screen pixels, frame included, into formImage.
    ''' </summary>
    Private Sub GetFormImage()
        'This function is used to save the visible portions of the form as a bitmap image
        'Create a graphics instance
        Dim mygraphics As Graphics = Me.CreateGraphics()
        'Create an empty bitmap image the same dimensions as the form 
        If formImage IsNot Nothing Then formImage.Dispose()
        ' The bitmap is sized to the outer window and takes its resolution from the screen
        ' graphics.
        formImage = New Bitmap(Me.Size.Width, Me.Size.Height, mygraphics)
        'Create a target graphics to perform the save
        Dim formGraphics As Graphics = Graphics.FromImage(formImage)
        'Get the device context of this graphics
        Dim dc1 As IntPtr = mygraphics.GetHdc
        'Get the device context of the target image 
        Dim dc2 As IntPtr = formGraphics.GetHdc
        ' The frame and title bar sizes come from the gap between the window size and the client
        ' area.
        Dim FormBorderWidth As Integer
        Dim FormBorderHeight As Integer
        'Account for the windows border width and height 
        FormBorderWidth = Me.Width - Me.ClientRectangle.Width
        FormBorderHeight = Me.Height - Me.ClientRectangle.Height
        Dim offsetX As Integer
        Dim offsetY As Integer
        ' Assumes equal left and right borders, so each side is half the width gap. offsetY is
        ' then the title bar plus the top border. For example, widths 816 and 800 give offsetX 8,
        ' and heights 639 and 600 give offsetY 31.
        offsetX = FormBorderWidth \ 2
        offsetY = FormBorderHeight - offsetX

        ' Copying from the negative offsets of the client DC pulls in the window frame as well.
        BitBlt(dc2, 0, 0, Me.ClientRectangle.Width + FormBorderWidth, Me.ClientRectangle.Height + FormBorderHeight, dc1, 0 - offsetX, 0 - offsetY, CopyPixelOperation.SourceCopy)
        'Clean up 
        mygraphics.ReleaseHdc(dc1)
        ' Both device contexts must be released before their Graphics objects are disposed.
        formGraphics.ReleaseHdc(dc2)
        mygraphics.Dispose()
        formGraphics.Dispose()
    End Sub

    ''' <summary>
    ''' Re-plots from the cached arrays using the current checkbox states, without querying the
    ''' project again.
    ''' </summary>
    Private Sub btnRedraw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRedraw.Click
        displayChart()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Shows a fixed help text describing the buttons and each plotted series.
    ''' </summary>
    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        MsgBox("The Earned Value Summary add-in for Microsoft Office Project 2007 provides an easy to use summary of earned value." & vbNewLine & vbNewLine & _
               "                              --- FUNCTIONS ---" & vbNewLine & vbNewLine & _
               "Chart Options – Select the desired chart data lines and click the Redraw button to apply the change." & vbNewLine & vbNewLine & _
               "Redraw – Click this button to redraw the chart after changing Chart Options.  The chart timeline will be adjusted to match the selected options." & vbNewLine & vbNewLine & _
               "Help – Displays this popup window." & vbNewLine & vbNewLine & _
               "Print – Sends the Earned Value Summary window to the default system printer as a bit mapped image." & vbNewLine & vbNewLine & _
               "Exit – Closes the Earned Value Summary window." & vbNewLine & vbNewLine & _
               "                              --- VALUES ---" & vbNewLine & vbNewLine & _
               "BT – Baseline Time – The number of Work hours saved in the project baseline." & vbNewLine & vbNewLine & _
               "PT – Planned Time – The number of Work hour in the current project plan." & vbNewLine & vbNewLine & _
               "PV – Planned Value – BCWS – The value of assigned work up to the current project status date.  If the project status date has not been set, the current date is used." & vbNewLine & vbNewLine & _
               "EV – Earned Value – BCWP – The value of work performed up to the current project status date." & vbNewLine & vbNewLine & _
               "AC – Actual Cost – ACWP – The actual cost value of work performed up to the current project status date." & vbNewLine & vbNewLine & _
               "                              --- LICENSE ---" & vbNewLine & vbNewLine & _
               "The Earned Value Summary add-in for Microsoft Office Project 2007 is the property of GalneVel LLC." & vbNewLine & vbNewLine & _
               "GalneVel LLC grants free license for the use of this tool to all users with the provisions that A) GalneVel LLC accepts no liability of any kind for anything related to this tool, B) this license is invalid anywhere provision 'A' is prohibited or mitigated by law, C) this tool is provided as is and is provided without support of any kind, D) may not be modified, sold or redistributed as part of another sale.", , "Earned Value Summary - Help")
    End Sub
End Class
