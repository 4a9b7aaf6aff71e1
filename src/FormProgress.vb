''' <summary>
''' Progress window that the analysis command fills, shows and closes while counting objects.
''' </summary>
Public Class FormProgress

End Class
