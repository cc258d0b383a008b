''' <summary>
''' A ToolStrip renderer that keeps the professional look but replaces menu item background drawing:
''' a selected item whose BackColor equals the forecolor passed to the constructor gets a light blue
''' fill, and the base background drawing is skipped for every item.
''' </summary>
Friend Class EVRETIXToolStripRenderer

    Inherits System.Windows.Forms.ToolStripProfessionalRenderer

    Private selectedBGColor As Color
    Private selectedForeColor As Color


    Public Sub New(ByVal forecolor As Color, ByVal bgcolor As Color)
        selectedBGColor = bgcolor
        selectedForeColor = forecolor
    End Sub

    Protected Overrides Sub OnRenderMenuItemBackground(ByVal e As System.Windows.Forms.ToolStripItemRenderEventArgs)
        If (e.Item.Selected And e.Item.BackColor = selectedForeColor) Then
            Dim rc As New Rectangle(Point.Empty, e.Item.Size)
            Using b As Brush = New SolidBrush(Color.LightBlue)
                e.Graphics.FillRectangle(b, rc)
            End Using
        End If

    End Sub
End Class
