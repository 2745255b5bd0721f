''' <summary>
''' Declares a public class whose body is empty, defining no fields, methods or events.
''' </summary>
Public Class ConnectSeriesForm

End Class
