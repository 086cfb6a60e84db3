''' <summary>
''' Declares an empty Maths class with no members.
''' </summary>
Public Class Maths

End Class
