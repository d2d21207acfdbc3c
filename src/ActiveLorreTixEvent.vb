''' <summary>
''' An event source that the server has enabled for real-time alerts, with the names of its parameters in
''' the order page script passes their values.
''' </summary>
Public Class ActiveLorreTixEvent
    Public LorreTixEventSource As String
    Public Parameter() As ActiveLorreTixEventParameter
End Class

Public Class ActiveLorreTixEventParameter
    Public Name As String
End Class
