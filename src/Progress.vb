''' <summary>
''' The window fillTemplate shows while it fills the agenda.
''' </summary>
Public Class Progress

End Class
