' Stand-in for Microsoft Project's own window, the host program that loads the add-in:
' "MSProject.exe PROJECT.csv" opens the file as the active project, starts the add-in and shows a
' window whose toolbar holds the command bars' buttons. A click on one presses that button.
Module Host
    <STAThread>
    Sub Main(ByVal args As String())
        Dim app As New Microsoft.Office.Interop.MSProject.Application
        app.FileOpen(args(0))
        Dim addIn As New EarnedValue.ThisAddIn With {.Application = app}
        addIn.ThisAddIn_Startup(addIn, EventArgs.Empty)

        Dim window As New Form With {.Text = "Project - " & IO.Path.GetFileName(args(0)), .Size = New Size(900, 600)}
        Dim toolbar As New ToolStrip
        For Each bar As Microsoft.Office.Core.CommandBar In app.CommandBars
            For Each button As Microsoft.Office.Core.CommandBarButton In bar.Controls
                toolbar.Items.Add(button.Caption, Nothing, AddressOf button.Execute)
            Next
        Next
        window.Controls.Add(toolbar)
        Application.Run(window)
    End Sub
End Module
