''' <summary>
''' A panel that, brought in front, takes the mouse clicks meant for the controls behind it.
''' </summary>
Public Class MouseBlock
    Inherits System.Windows.Forms.Panel
End Class
