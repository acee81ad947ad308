' Stand-in for the Office command bars (Microsoft.Office.Core), part of the Office host: named bars
' whose buttons the host window shows, and a button that raises Click when it is pressed.
Namespace Microsoft.Office.Core

    Public Enum MsoControlType
        msoControlButton = 1
    End Enum

    Public Class CommandBars
        Inherits System.Collections.ObjectModel.KeyedCollection(Of String, CommandBar)

        Protected Overrides Function GetKeyForItem(ByVal item As CommandBar) As String
            Return item.Name
        End Function
    End Class

    Public Class CommandBar
        Public Name As String
        Public ReadOnly Controls As New CommandBarControls
    End Class

    Public Class CommandBarControls
        Inherits List(Of CommandBarButton)

        Public Overloads Function Add(ByVal Type As MsoControlType) As CommandBarButton
            Add = New CommandBarButton
            MyBase.Add(Add)
        End Function
    End Class

    Public Class CommandBarButton
        Public Caption As String
        Public Event Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean)

        ''' <summary>Presses the button, as the host does when it is clicked.</summary>
        Public Sub Execute()
            RaiseEvent Click(Me, False)
        End Sub
    End Class
End Namespace
