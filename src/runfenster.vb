''' <summary>
''' Declares runfenster as an empty class with no members or state.
''' </summary>
Public Class runfenster

End Class
