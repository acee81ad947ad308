''' <summary>
''' The add-in's start. Project sets Application and calls ThisAddIn_Startup when it loads the
''' add-in; the button that startup adds to the Standard toolbar opens the earned value window.
''' </summary>
Public Class ThisAddIn
    Public Application As Microsoft.Office.Interop.MSProject.Application

    Private WithEvents btnEarnedValue As Office.CommandBarButton

    Public Sub ThisAddIn_Startup(ByVal sender As Object, ByVal e As System.EventArgs)
        Globals.ThisAddIn = Me
        btnEarnedValue = Application.CommandBars("Standard").Controls.Add(Office.MsoControlType.msoControlButton)
        btnEarnedValue.Caption = "Earned Value Summary"
    End Sub

    Private Sub btnEarnedValue_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnEarnedValue.Click
        Dim frm As New frmEarnedValue
        frm.Show()
    End Sub
End Class

Friend Module Globals
    Friend ThisAddIn As ThisAddIn
End Module
