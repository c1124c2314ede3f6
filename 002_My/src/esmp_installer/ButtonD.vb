Namespace esmp_installer
''' <summary>
''' Flat button whose background image follows the mouse: hover when it enters, active while it is
''' pressed, normal when it leaves.
''' </summary>
Public Class ButtonD
    Inherits Button

    Protected Hover As Image = My.Resources.hover
    Protected Active As Image = My.Resources.active
    Protected Normal As Image = My.Resources.normal

    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        BackgroundImage = Hover
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        BackgroundImage = Active
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        BackgroundImage = Hover
        MyBase.OnMouseUp(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        BackgroundImage = Normal
        MyBase.OnMouseLeave(e)
    End Sub
End Class
End Namespace
