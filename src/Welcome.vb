''' <summary>
''' Holds no members, so it adds no state or behaviour of its own.
''' </summary>
Public Class Welcome
End Class
