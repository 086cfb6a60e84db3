' Defines serializable records for saved form state: a StateControl pairs a control's name, kind
' and value, and VersionState groups a list of them under a form name and ID.
Imports System.Xml.Serialization
<Serializable>
Public Class StateControl
   Public Property ControlType As ControlType
   Public Property Name As String
   Public Property Data As Object
End Class

Public Enum ControlType
   TEXTBOX
   CHECKBOX
   RADIOBUTTON
   COMBOBOX
   LISTBOX
   LISTVIEW
End Enum

<Serializable>
Public Class VersionState
   Public Property Name As String
   Public Property KyHieu As String
   Public Property FormName As String
   Public Property ID As Integer
   Public Property ListVersion As List(Of StateControl)
End Class
