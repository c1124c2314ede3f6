Namespace esmp_installer
''' <summary>
''' The × button of the title strip: a ButtonD with the hhover, hactive and hnormal images.
''' </summary>
Public Class ButtonH
    Inherits ButtonD

    Public Sub New()
        Hover = My.Resources.hhover
        Active = My.Resources.hactive
        Normal = My.Resources.hnormal
    End Sub
End Class
End Namespace
