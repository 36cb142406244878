''' <summary>
''' Empty form class that declares no members or handlers.
''' </summary>
Public Class DebugForm

End Class
