Imports Xunit

''' <summary>What both programs' borderless windows do alike.</summary>
Public Class WindowTests
    <Theory>
    <InlineData("uninstaller", "PictureBox1")>
    <InlineData("uninstaller", "Label2")>
    <InlineData("installer", "PictureBox1")>
    <InlineData("installer", "Label2")>
    Public Sub DraggingTheStripMovesTheWindow(program As String, strip As String)
        Using form = Shown(program)
            Dim handle = form.Controls(strip)
            Dim start = form.Location
            ' The press is at (50, 10) from the form's corner.
            Cursor.Position = New Point(start.X + 50, start.Y + 10)
            Raise(handle, "OnMouseDown")
            Cursor.Position = New Point(start.X + 80, start.Y + 30)
            ' Raise always passes a MouseEventArgs at (5, 5), so the form can only follow
            ' Cursor.Position here. Moving the cursor by (30, 20) must move the form by the same
            ' amount.
            Raise(handle, "OnMouseMove")
            Assert.Equal(New Point(start.X + 30, start.Y + 20), form.Location)
            Raise(handle, "OnMouseUp")
            ' After the release, a further cursor move must leave the form where it was.
            Cursor.Position = New Point(start.X + 200, start.Y + 200)
            Raise(handle, "OnMouseMove")
            Assert.Equal(New Point(start.X + 30, start.Y + 20), form.Location)
        End Using
    End Sub

    <Theory>
    <InlineData("uninstaller", "ButtonD2")>
    <InlineData("uninstaller", "ButtonH1")>
    <InlineData("installer", "ButtonD2")>
    <InlineData("installer", "ButtonH1")>
    Public Sub ExitAndCloseEndTheProgram(program As String, button As String)
        Dim form = Shown(program)
        Click(form, button)
        ' Not wrapped in Using, because the click already disposed the form.
        Assert.True(form.IsDisposed)
        Application.DoEvents() ' takes the quit message that Application.Exit leaves, which would end later message boxes at once
    End Sub

    <Theory>
    <InlineData("uninstaller", "ButtonD1")>
    <InlineData("uninstaller", "ButtonH1")>
    <InlineData("installer", "ButtonD1")>
    <InlineData("installer", "ButtonH1")>
    Public Sub ButtonsChangeTheirImageWithTheMouse(program As String, name As String)
        Using form = Shown(program)
            Dim button = form.Controls(name)
            ' The first pixel is enough to tell the three background images apart.
            Dim color = Function() CType(button.BackgroundImage, Bitmap).GetPixel(0, 0)
            ' Read before any event, so the button must show its normal image as soon as the form
            ' opens.
            Dim normal = color()
            Raise(button, "OnMouseEnter", EventArgs.Empty)
            Dim hover = color()
            Raise(button, "OnMouseDown")
            Dim active = color()
            Raise(button, "OnMouseLeave", EventArgs.Empty)
            ' Three distinct colours mean that enter and press each swapped the image; leaving
            ' while still pressed then restores normal, with no mouse up needed.
            Assert.Equal(3, {normal, hover, active}.Distinct().Count())
            Assert.Equal(normal, color())
        End Using
    End Sub
End Class
