' Stand-in for Microsoft Project's object model (Microsoft.Office.Interop.MSProject), which comes
' with Project itself. A project is a CSV file: "StatusDate,yyyy-MM-dd" (or NA), the header
' "Date,BaselineWork,Work,BCWS,BCWP,ACWP", then one row a day, work in hours and costs in money.
Namespace Microsoft.Office.Interop.MSProject

    Public Enum PjTimescaleUnit
        pjTimescaleMonths = 2
        pjTimescaleWeeks = 3
        pjTimescaleDays = 4
    End Enum

    Public Enum PjTaskTimescaledData
        pjTaskTimescaledWork
        pjTaskTimescaledBaselineWork
        pjTaskTimescaledBCWS
        pjTaskTimescaledBCWP
        pjTaskTimescaledACWP
    End Enum

    Public Class Application
        Public ActiveProject As Project
        Public ReadOnly CommandBars As New Microsoft.Office.Core.CommandBars

        Public Sub New()
            CommandBars.Add(New Microsoft.Office.Core.CommandBar With {.Name = "Standard"})
        End Sub

        Public Sub FileOpen(ByVal Name As String)
            ActiveProject = New Project(IO.File.ReadAllLines(Name))
        End Sub
    End Class

    Public Class Project
        ''' <summary>A Date, or "NA" when no status date is set.</summary>
        Public StatusDate As Object
        Public ProjectSummaryTask As Task

        Friend Sub New(ByVal lines As String())
            StatusDate = lines(0).Split(","c)(1)
            If StatusDate <> "NA" Then StatusDate = Date.Parse(StatusDate, Globalization.CultureInfo.InvariantCulture)
            ProjectSummaryTask = New Task(lines, If(IsDate(StatusDate), StatusDate, Today))
        End Sub
    End Class

    Public Class Task
        Public Start, Finish As Object
        Public SV, CV, SPI, CPI, SVPercent, CVPercent, EAC As Double
        Private ReadOnly header As String()
        Private ReadOnly days As New List(Of Date)
        Private ReadOnly rows As New List(Of String())

        Friend Sub New(ByVal lines As String(), ByVal statusDate As Date)
            header = lines(1).Split(","c)
            For Each line As String In lines.Skip(2)
                rows.Add(line.Split(","c))
                days.Add(Date.Parse(rows.Last()(0), Globalization.CultureInfo.InvariantCulture))
            Next
            Start = days.First()
            Finish = days.Last()

            Dim bcws As Double = Val(Total("BCWS", statusDate)), bcwp As Double = Val(Total("BCWP", statusDate))
            Dim acwp As Double = Val(Total("ACWP", statusDate)), bac As Double = Val(Total("BCWS", Date.MaxValue))
            SV = bcwp - bcws
            CV = bcwp - acwp
            SPI = Ratio(bcwp, bcws)
            CPI = Ratio(bcwp, acwp)
            SVPercent = Ratio(SV, bcws) * 100
            CVPercent = Ratio(CV, bcwp) * 100
            EAC = If(CPI = 0, bac, acwp + (bac - bcwp) / CPI)
        End Sub

        Private Shared Function Ratio(ByVal part As Double, ByVal whole As Double) As Double
            Return If(whole = 0, 0, part / whole)
        End Function

        ''' <summary>The field summed over the days from first through last, or "" when no day falls there.</summary>
        Private Function Total(ByVal field As String, ByVal last As Date, Optional ByVal first As Date = Nothing) As Object
            Dim column As Integer = Array.IndexOf(header, field)
            Total = ""
            For i As Integer = 0 To days.Count - 1
                If days(i) >= first AndAlso days(i) <= last Then Total = Val(Total) + Val(rows(i)(column))
            Next
        End Function

        ''' <summary>One value a bucket, from the bucket holding StartDate to the one holding EndDate. Work is in minutes.</summary>
        Public Function TimeScaleData(ByVal StartDate As Object, ByVal EndDate As Object, ByVal Type As PjTaskTimescaledData, ByVal TimeScaleUnit As PjTimescaleUnit) As TimeScaleValues
            Dim field As String = Type.ToString().Substring("pjTaskTimescaled".Length)
            Dim interval As DateInterval = DateInterval.Month
            Dim bucket As Date = CDate(StartDate).Date
            If TimeScaleUnit = PjTimescaleUnit.pjTimescaleDays Then
                interval = DateInterval.Day
            ElseIf TimeScaleUnit = PjTimescaleUnit.pjTimescaleWeeks Then
                interval = DateInterval.WeekOfYear
                ' Weeks here always start on the Sunday at or before StartDate, while real Project
                ' starts them on the project's start-of-week setting. Any unit other than days or
                ' weeks is bucketed by calendar month.
                bucket = bucket.AddDays(-bucket.DayOfWeek)
            Else : bucket = New Date(bucket.Year, bucket.Month, 1)
            End If

            TimeScaleData = New TimeScaleValues
            Do While bucket <= CDate(EndDate)
                Dim value As Object = Total(field, DateAdd(interval, 1, bucket).AddDays(-1), bucket)
                If TypeOf value Is Double AndAlso field.EndsWith("Work") Then value *= 60
                TimeScaleData.Add(New TimeScaleValue With {.StartDate = bucket, .Value = value})
                bucket = DateAdd(interval, 1, bucket)
            Loop
        End Function
    End Class

    Public Class TimeScaleValues
        Inherits List(Of TimeScaleValue)
    End Class

    Public Class TimeScaleValue
        Public StartDate As Date
        Public Value As Object
    End Class
End Namespace
