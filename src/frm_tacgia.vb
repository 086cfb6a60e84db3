''' <summary>
''' An empty class with no fields, handlers or methods of its own.
''' </summary>
Public Class frm_tacgia

End Class
